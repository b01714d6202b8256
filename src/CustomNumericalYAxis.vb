' Numerical Y axis whose visible range stays at the last value set by ZoomY. That range runs from
' 0 to the largest Y that GetExtremes finds in the given X range. CalculateVisibleRange restores
' it after the base calculation.
Imports Syncfusion.UI.Xaml.Charts

Public Class CustomNumericalYAxis
    Inherits NumericalAxis

    Public prevVisibleRange As DoubleRange
    Public IsUpdateNeeded As Boolean = True

    Protected Overrides Sub CalculateVisibleRange(avalableSize As System.Windows.Size)

        MyBase.CalculateVisibleRange(avalableSize)

        Me.VisibleRange = prevVisibleRange

    End Sub

    Public Sub ZoomY(visibleXRange As DoubleRange, area As SfChart)
        Dim minY, maxY As Double

        GetExtremes(visibleXRange.Start, visibleXRange.End, maxY, minY, area, Me)
        Me.VisibleRange = New DoubleRange(0, maxY)

        prevVisibleRange = Me.VisibleRange

    End Sub

End Class
