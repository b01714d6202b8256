' Logarithmic Y axis whose visible range is set only by ZoomY and otherwise held fixed.
' CalculateVisibleRange overwrites the base result with prevVisibleRange. It sets IsUpdateNeeded
' when the primary axis's zoomed X window differs from the last one seen. The X axis then calls
' ZoomY, which takes the Y extremes over that window through GetExtremes and stores their
' logarithms as the new visible range.
Imports Syncfusion.UI.Xaml.Charts
Imports System.Reflection
Imports System.Xaml
Imports System.Diagnostics
Imports System.Console

Public Class CustomLogarithmicYAxis
    Inherits LogarithmicAxis

    Public prevXVisibleRange As DoubleRange
    Public prevVisibleRange As DoubleRange
    Public IsUpdateNeeded As Boolean = True

    Public MainWindow As MainWindow

    Protected Overrides Sub CalculateVisibleRange(avalableSize As System.Windows.Size)

        MyBase.CalculateVisibleRange(avalableSize)

        ' The base calculation is discarded in favour of the range last stored by ZoomY.
        Me.VisibleRange = prevVisibleRange

        'get associated area
        Dim chartArea As SfChart = DirectCast(Me.GetType().GetProperty("Area", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(Me), SfChart)

        'check associated axis 
        Dim primaryAxis As ChartAxisBase2D = chartArea.PrimaryAxis

        'get actual xRange
        Dim actualXRange = DirectCast(primaryAxis.GetType().GetProperty("ActualRange", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(primaryAxis), DoubleRange)

        ' Without an actual X range there is no window to compare, so the flag is left as it is.
        If actualXRange.IsEmpty Then Return

        'get visibleX Range
        Dim visibleXRange = CalculatePrimaryAxisRange(chartArea, primaryAxis, actualXRange)

        ' An unchanged X window keeps the current Y range and flag.
        If visibleXRange = prevXVisibleRange Then
            Return
        End If
        IsUpdateNeeded = True
        prevXVisibleRange = visibleXRange

    End Sub

    Private Function CalculatePrimaryAxisRange(area As SfChart, primaryAxis As ChartAxisBase2D, ByRef actualXRange As DoubleRange) As DoubleRange
        ' This gives the zoomed window of the full X range: 0..1000 with ZoomPosition 0.25 and
        ' ZoomFactor 0.5 gives 250..750.
        Dim start As Double = actualXRange.Start + actualXRange.Delta * primaryAxis.ZoomPosition
        Dim [end] As Double = start + primaryAxis.ZoomFactor * actualXRange.Delta

        Return New DoubleRange(start, [end])
    End Function

    Public Sub ZoomY(visibleXRange As DoubleRange, area As SfChart)
        Dim logMin As Double, logMax As Double, maxY As Double, minY As Double

        Dim sw As Stopwatch = Stopwatch.StartNew()

        ' Only windows wider than one X unit are refitted.
        If GlobalVariables.MainWindowInstance IsNot Nothing And visibleXRange.Delta > 1 Then
            GetExtremes(visibleXRange.Start, visibleXRange.End, maxY, minY, area, Me)

            ' These are logarithms in GlobalVariables.LogBase: base 10 with minY 10 and maxY 1000
            ' gives 1..3. A minY of zero gives negative infinity, and a negative minY gives NaN.
            logMin = Math.Log(minY, GlobalVariables.LogBase)
            logMax = Math.Log(maxY, GlobalVariables.LogBase)
            VisibleRange = New DoubleRange(logMin, logMax)

            If Double.IsNaN(VisibleRange.Start) Then
                MsgBox("ZoomY error")
            End If

            ' Stored so that later CalculateVisibleRange passes restore this range.
            prevVisibleRange = VisibleRange

            WriteLine("ZoomY method for {0} completed in {1} milliseconds.", Name, sw.ElapsedMilliseconds)
        End If

    End Sub


End Class
