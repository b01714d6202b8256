Imports Syncfusion.UI.Xaml.Charts
Imports System.Reflection

Module ChartExtremes

    ''' <summary>
    ''' Sets maxY and minY to the largest and smallest Y value, NaN skipped, at the indices from
    ''' startX to endX of every series on the axis. Both are NaN when there is no such value.
    ''' </summary>
    Public Sub GetExtremes(startX As Double, endX As Double, ByRef maxY As Double, ByRef minY As Double, area As SfChart, axis As ChartAxis)
        maxY = Double.NaN
        minY = Double.NaN
        For Each series As ChartSeries In area.Series
            If series.YAxis IsNot axis Then Continue For

            ' YValues is non-public, so it is read by reflection, as MainWindow writes it.
            Dim yValues = CType(series.GetType().GetProperty("YValues", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(series), IList(Of Double))
            Dim lastIndex As Integer = Math.Min(Math.Floor(endX), yValues.Count - 1)
            For index As Integer = Math.Max(Math.Ceiling(startX), 0) To lastIndex
                Dim value As Double = yValues(index)
                If Double.IsNaN(value) Then Continue For
                If Double.IsNaN(maxY) OrElse value > maxY Then maxY = value
                If Double.IsNaN(minY) OrElse value < minY Then minY = value
            Next
        Next
    End Sub

End Module
