' Category date-time X axis that places labels only where the dates cross an interval boundary.
' When its range is recalculated, it also refits the custom Y axes that are flagged for update.
' GenerateVisibleLabels samples the price series' X values once per pixel column of the chart's
' fast render surface. It adds a label each time a sample reaches the next date from GetNextDate.
' CalculateVisibleRange rounds the visible range to whole indexes and calls ZoomY on each flagged
' CustomLogarithmicYAxis or CustomNumericalYAxis, then clears its flag. The MainWindow field must
' be set before the axis is laid out.
Imports Syncfusion.UI.Xaml.Charts
Imports System.Globalization
Imports System.Windows
Imports System.Reflection

Public Class CustomDateTimeCategoryXAxis
    Inherits DateTimeCategoryAxis

    Public MainWindow As MainWindow

    Protected Overrides Sub GenerateVisibleLabels()
        ' Before the axis has been arranged it has no width, so no labels are produced.
        If MainWindow.chart.PrimaryAxis.ArrangeRect.Width = 0 Then
            Return
        End If

        Dim sw As Stopwatch = Stopwatch.StartNew()

        Dim axisWidth As Double = MainWindow.chart.PrimaryAxis.ArrangeRect.Width

        Dim valuesPerPixel As Integer = CInt((Me.VisibleRange.End - Me.VisibleRange.Start) / axisWidth)
        If valuesPerPixel < 1 Then
            valuesPerPixel = 1
        End If

        ' Area is looked up by reflection as a non-public instance property. Its annotations are
        ' cleared on every label pass.
        Dim chartArea = CType(Me.GetType().GetProperty("Area", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(Me), SfChart)
        chartArea.Annotations.Clear()

        Dim SP As ChartSeriesBase = MainWindow.SeriesPrice

        ' Category positions are indexes into this list of OLE Automation date values taken from
        ' the price series.
        Dim xList As List(Of Double) = CType(SP.GetType().GetProperty("ActualXValues", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(SP), List(Of Double))

        If xList IsNot Nothing AndAlso xList.Count > 0 Then

            Dim labelInterval = Me.Interval
            ' The visible start is rounded down to a multiple of Interval: start 137 with Interval
            ' 50 gives index 100.
            Dim startLabelIndex = CInt(Me.VisibleRange.Start - (Me.VisibleRange.Start Mod labelInterval))
            Dim firstDate As DateTime = ChartExtensionUtils.FromOADate(xList(startLabelIndex))

            Dim surface = CType(GetType(SfChart).GetMethod("GetFastRenderSurface", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.InvokeMethod).Invoke(GlobalVariables.MainWindowInstance.chart, Nothing), Media.Imaging.WriteableBitmap)
            ' This is the number of indexes per surface pixel and may be fractional: 1000 visible
            ' indexes across 500 pixels advance 2 indexes per column.
            Dim step_size As Double = (Me.VisibleRange.End - Me.VisibleRange.Start) / surface.PixelWidth

            ' The first label goes on the first sample on or after one step past the first date,
            ' not on that date itself.
            Dim NextDate As DateTime = GetNextDate(firstDate.Date)

            For i As Integer = 0 To surface.PixelWidth - 1
                Dim index As Integer = Me.VisibleRange.Start + CInt(i * step_size)
                Dim labelDate As DateTime = ChartExtensionUtils.FromOADate(xList(index))

                ' Samples still before NextDate are skipped, so each pixel column adds at most one
                ' label.
                If (labelDate.Date < NextDate) Then
                    Continue For
                Else
                    Dim label As String = labelDate.ToString(Me.LabelFormat, CultureInfo.CurrentCulture)
                    ' The label's position and value are both the data index, which matches the
                    ' axis's index-based coordinates.
                    Me.VisibleLabels.Add(New DateTimeAxisLabel(index, label, index))

                    ' The next boundary is measured from the labelled date. With Months and
                    ' Interval 1, a label on 15 March sets NextDate to 1 April.
                    NextDate = GetNextDate(labelDate)

                End If
            Next
        End If

        Console.WriteLine(Name + " GenerateVisibleLabels completed in {0} milliseconds", sw.ElapsedMilliseconds)

    End Sub

    ''' <summary>
    ''' Adds Interval units of IntervalType to a date, and Months snaps to the first of the month:
    ''' 20 January with Interval 2 gives 1 March. Other interval types return Nothing, which is
    ''' DateTime.MinValue, so every sampled column would then get a label.
    ''' </summary>
    Public Function GetNextDate(inDate As DateTime) As DateTime

        Select Case IntervalType
            Case DateTimeIntervalType.Years
                Return inDate.Date.AddYears(CInt(Interval)).Date
            Case DateTimeIntervalType.Months
                Return New DateTime(inDate.Year, inDate.Month, 1).Date.AddMonths(CInt(Interval)).Date
            Case DateTimeIntervalType.Days
                Return inDate.Date.AddDays(CInt(Interval)).Date
            Case Else
                Return Nothing
        End Select

    End Function

    Protected Overrides Sub CalculateVisibleRange(avalableSize As System.Windows.Size)
        MyBase.CalculateVisibleRange(avalableSize)

        ' Start and end are rounded to whole numbers so that label sampling and the Y-axis refit
        ' work on whole category indexes.
        Me.VisibleRange = New DoubleRange(CInt(Me.VisibleRange.Start), CInt(Me.VisibleRange.End))

        Dim chartArea As SfChart = DirectCast(Me.GetType().GetProperty("Area", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).GetValue(Me), SfChart)

        ' Only Y axes flagged by a changed point or a changed X window are refitted. Resetting the
        ' flag makes later layout passes skip them until they are flagged again.
        For Each axis As ChartAxis In chartArea.Axes
            Dim logYAxis = TryCast(axis, CustomLogarithmicYAxis)
            If logYAxis IsNot Nothing OrElse TypeOf axis Is CustomNumericalYAxis Then
                Dim numericalYAxis = TryCast(axis, CustomNumericalYAxis)
                If logYAxis IsNot Nothing AndAlso logYAxis.IsUpdateNeeded Then
                    logYAxis.ZoomY(Me.VisibleRange, chartArea)
                    logYAxis.IsUpdateNeeded = False
                End If
                If numericalYAxis IsNot Nothing AndAlso numericalYAxis.IsUpdateNeeded Then
                    numericalYAxis.ZoomY(Me.VisibleRange, chartArea)
                    numericalYAxis.IsUpdateNeeded = False
                End If

            End If
        Next

    End Sub

End Class
