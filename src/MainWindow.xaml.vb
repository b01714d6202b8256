' Hosts a Syncfusion SfChart that plots generated per-minute prices for one ticker on a
' logarithmic Y axis, with buttons that zoom the time axis. The constructor builds the axes, then
' the series that use them, strips the chart's axes down to XAxis and adds the price and hidden
' annotation axes back. Loading data bypasses ItemsSource: it writes the series' non-public X and
' Y value lists through reflection, builds segments and asks the chart to redraw. Zoom state lives
' in zoomMinutes, which ZoomX turns into a zoom factor and position; zooming in needs both the
' scroll bar captured in chart_Loaded and a loaded ticker.
Imports Syncfusion.UI.Xaml.Charts
Imports System.Windows
Imports System.Reflection
Imports System.Windows.Media

Class MainWindow
    Dim TestColl As ViewModel
    Public BaseTicker As Ticker
    Public XAxis As CustomDateTimeCategoryXAxis
    Public YAxisPrice As CustomLogarithmicYAxis
    Public YAxisAnnotation As NumericalAxis
    Public SeriesPrice As New FastSteplineBitmapSeriesClipExt
    Private SeriesAnnotation As New FastSteplineBitmapSeriesClipExt
    Public scrollBar As SfChartResizableBar
    ''' <summary>
    ''' Number of minutes (data points) to show at the right end of the X axis; 0 means show the
    ''' whole range.
    ''' </summary>
    Dim zoomMinutes As Integer
    Private BaseBrush As New SolidColorBrush(Color.FromArgb(255, 100, 200, 255))

    Public Sub New()
        GlobalVariables.MainWindowInstance = Me
        ' This call is required by the designer.
        InitializeComponent()
        Me.DataContext = Me
        CreateAxes()
        CreateSeries()

        ' This runs after the series are set up and before the two Add methods, so afterwards the
        ' chart holds only XAxis plus the two axes added next.
        ClearAxes()
        AddPriceRow()
        AddAnnotationRow()

        chart.Behaviors.Add(New ChartCrossHairBehaviorEx(chart))

        'set nearestneighbor
        Dim fastRenderDevice = GetPrivateField(chart, "fastRenderDevice")
        If fastRenderDevice IsNot Nothing Then
            RenderOptions.SetBitmapScalingMode(
                        fastRenderDevice, BitmapScalingMode.NearestNeighbor)
        End If

        ZoomX()
    End Sub

    ''' <summary>
    ''' Reads a non-public instance field by name through reflection and returns Nothing when no
    ''' such field exists; CType throws if the field holds something other than an Image.
    ''' </summary>
    Private Function GetPrivateField(
            ByVal chart As SfChart, ByVal name As String) As Controls.Image
        'to get the private field
        Dim field As FieldInfo = chart.GetType().GetField(name,
                BindingFlags.NonPublic Or
                BindingFlags.Instance Or
                BindingFlags.Public)
        If field IsNot Nothing Then
            Return CType(field.GetValue(chart), Controls.Image)
        End If
        Return Nothing
    End Function

    Public Sub CreateAxes()

        'make yaxis Logarithmic and add it as with separate row area 
        XAxis = CType(chart.PrimaryAxis, CustomDateTimeCategoryXAxis)
        With XAxis
            .Name = "XAxis"
            .LabelFormat = "M/d/yy"
            .Interval = 1
            .MainWindow = Me
        End With

        YAxisPrice = New CustomLogarithmicYAxis
        With YAxisPrice
            .Name = "YAxisPrice"
            .LogarithmicBase = GlobalVariables.LogBase
            .FontSize = 12
            .ShowGridLines = False
            .Header = "Price"
            .MainWindow = Me
        End With

        YAxisAnnotation = New NumericalAxis
        With YAxisAnnotation
            .Name = "YAxisAnnotation"
            .ShowGridLines = False
            .Visibility = Visibility.Collapsed
        End With

    End Sub

    Public Sub CreateSeries()
        'create series for main chart
        With SeriesPrice
            .Name = "SeriesPrice"
            .Interior = New SolidColorBrush(Color.FromArgb(255, 0, 255, 0))
            .StrokeThickness = 1
            .YAxis = YAxisPrice
        End With
        chart.Series.Add(SeriesPrice)

        With SeriesAnnotation
            .Name = "SeriesAnnotation"
            .YAxis = YAxisAnnotation
        End With
        chart.Series.Add(SeriesAnnotation)

    End Sub

    Public Sub ClearAxes()
        'only leave defined axes
        For iterator = chart.Axes.Count - 1 To 0 Step -1
            If chart.Axes(iterator) IsNot XAxis Then
                chart.Axes.RemoveAt(iterator)
            End If
        Next
    End Sub

    Public Sub AddPriceRow()
        'add a row for the Y axis
        Dim rowx As ChartRowDefinition
        With chart.RowDefinitions
            rowx = New ChartRowDefinition
            With rowx
                .BorderThickness = 1
                .BorderStroke = New SolidColorBrush(Colors.Red)
                .Height = 1
            End With
            .Add(rowx)
        End With
        chart.Axes.Add(YAxisPrice)
        ChartBase.SetRow(YAxisPrice, 2)
    End Sub
    Public Sub AddAnnotationRow()
        'add a row for the Y axis
        ChartBase.SetRow(YAxisAnnotation, 0)
        ChartBase.SetRowSpan(YAxisAnnotation, 3)
        chart.Axes.Add(YAxisAnnotation)
    End Sub

    Private Sub btZoomAll_Click(sender As Object, e As RoutedEventArgs) Handles btZoomAll.Click
        zoomMinutes = 0
        ZoomX()
    End Sub

    Private Sub btZoom1day_Click(sender As Object, e As RoutedEventArgs) Handles btZoom1day.Click
        zoomMinutes = 1440
        ZoomX()
    End Sub

    ''' <summary>
    ''' Example: with 100,000 minutes loaded and zoomMinutes set to 1440, ZoomFactor is 0.0144 and
    ''' ZoomPosition is 0.9856, so the view shows the last 1,440 points and the scroll bar is pushed
    ''' to its end.
    ''' </summary>
    Public Sub ZoomX()
        Console.WriteLine("ZoomX")
        'show zoom in X
        ' Before LoadData there is no ticker, so the full range is shown until LoadData reapplies
        ' the zoom.
        If zoomMinutes > 0 AndAlso BaseTicker IsNot Nothing Then
            XAxis.ZoomPosition = 1 - zoomMinutes / BaseTicker.MinuteTimeData.DateTimeList.Count
            XAxis.ZoomFactor = zoomMinutes / BaseTicker.MinuteTimeData.DateTimeList.Count
            XAxis.EnableScrollBar = True
            scrollBar.RangeEnd = 1
            ' Views under 5,000 minutes are labelled by day and larger ones by month; the full
            ' view is labelled by year.
            If zoomMinutes < 5000 Then
                XAxis.IntervalType = DateTimeIntervalType.Days
                chart.Header = "Days"
            Else
                XAxis.IntervalType = DateTimeIntervalType.Months
                chart.Header = "Months"
            End If
        Else
            XAxis.ZoomPosition = 0
            XAxis.ZoomFactor = 1
            XAxis.EnableScrollBar = False
            XAxis.IntervalType = DateTimeIntervalType.Years
            chart.Header = "Years"
        End If
    End Sub

    ''' <summary>
    ''' Captures the X axis's private resizable scroll bar once the chart is loaded; ZoomX uses it
    ''' only in its zoomed branch, which requires a loaded ticker.
    ''' </summary>
    Private Sub chart_Loaded(sender As Object, e As RoutedEventArgs) Handles chart.Loaded
        Dim field = chart.PrimaryAxis.[GetType]().GetField(
         "sfChartResizableBar", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetField)

        scrollBar = CType(field.GetValue(chart.PrimaryAxis), SfChartResizableBar)
    End Sub

    Private Sub BtLoadData_Click(sender As Object, e As RoutedEventArgs) Handles btLoadData.Click
        ' Each click builds a fresh ViewModel, regenerating all minute data, and plots only the
        ' first ticker.
        TestColl = New ViewModel()
        BaseTicker = TestColl.Tickers(0)
        Dim watch As Stopwatch = Stopwatch.StartNew
        Dim tempList As New List(Of Double)
        ' Dates are stored as OLE Automation doubles so they can be written straight into the
        ' series' ActualXValues list.
        For cnt = 0 To BaseTicker.MinuteTimeData.DateTimeList.Count - 1
            tempList.Add(BaseTicker.MinuteTimeData.DateTimeList(cnt).ToOADate)
        Next
        ' Both value lists come from the same generation loop, so they have equal length and pair
        ' up by index: date i goes with price i.
        SeriesPrice.GetType.GetProperty("ActualXValues", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).SetValue(SeriesPrice, tempList)


        Dim priceList As New List(Of Double)
        For cnt = 0 To BaseTicker.MinuteTimeData.SingleLists(0).Count - 1
            priceList.Add(BaseTicker.MinuteTimeData.SingleLists(0)(cnt))
        Next
        SeriesPrice.GetType.GetProperty("YValues", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).SetValue(SeriesPrice, priceList)

        ' With the values in place, segments are built directly and the chart's non-public
        ' ScheduleUpdate is invoked to trigger a redraw; the Stopwatch times the whole step.
        SeriesPrice.CreateSegments()

        'prepare and call Scheduleupdate
        Dim myMethodInfo As MethodInfo = (GetType(ChartBase)).GetMethod("ScheduleUpdate", BindingFlags.Instance Or BindingFlags.NonPublic)
        myMethodInfo.Invoke(chart, Nothing)
        watch.Stop()
        Console.WriteLine("Set itemssource completed in " & watch.ElapsedMilliseconds & " milliseconds")

        ' Reapplies the current zoom now that BaseTicker supplies a point count.
        ZoomX()
    End Sub
    Private Sub BtDebug_Click(sender As Object, e As RoutedEventArgs) Handles btDebug.Click
        Debugging.Start()
    End Sub


    Private Sub BtZoom100min_Click(sender As Object, e As RoutedEventArgs) Handles btZoom100min.Click
        zoomMinutes = 100
        ZoomX()
    End Sub

    Private Sub BtZoom10min_Click(sender As Object, e As RoutedEventArgs) Handles btZoom10min.Click
        zoomMinutes = 10
        ZoomX()
    End Sub

    Private Sub BtZoom1000days_Click(sender As Object, e As RoutedEventArgs) Handles btZoom1000days.Click
        ' 24,000 hours, that is, 1,000 days expressed in minutes.
        zoomMinutes = 24000 * 60
        ZoomX()
    End Sub
End Class
