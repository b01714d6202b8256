' Plain stand-in for the chart control library's chart, which the package registry here does not
' serve. It holds only the members that sfChartTest uses and runs the program's chart code in a
' plain update pass; it is no chart renderer. Replace it with the real package where that can be
' had.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

<Assembly: Markup.XmlnsDefinition("http://schemas.syncfusion.com/wpf", "Syncfusion.UI.Xaml.Charts")>

Namespace Syncfusion.UI.Xaml.Charts

    Public MustInherit Class ChartBase
        Inherits Control

        Private Shared ReadOnly RowProperty As DependencyProperty = DependencyProperty.RegisterAttached("Row", GetType(Integer), GetType(ChartBase))
        Private Shared ReadOnly RowSpanProperty As DependencyProperty = DependencyProperty.RegisterAttached("RowSpan", GetType(Integer), GetType(ChartBase))

        Private isUpdateScheduled As Boolean

        Public ReadOnly Property Series As New ObservableCollection(Of ChartSeries)
        Public ReadOnly Property Axes As New ObservableCollection(Of ChartAxis)
        Public ReadOnly Property RowDefinitions As New List(Of ChartRowDefinition)

        ''' <summary>
        ''' Rows are held as values; the stand-in lays out no rows.
        ''' </summary>
        Public Shared Sub SetRow(element As UIElement, value As Integer)
            element.SetValue(RowProperty, value)
        End Sub

        Public Shared Sub SetRowSpan(element As UIElement, value As Integer)
            element.SetValue(RowSpanProperty, value)
        End Sub

        ''' <summary>
        ''' Queues one update pass on the dispatcher; calls made before it runs give that one pass.
        ''' </summary>
        Friend Sub ScheduleUpdate()
            If isUpdateScheduled Then Return
            isUpdateScheduled = True
            Dispatcher.InvokeAsync(
                Sub()
                    isUpdateScheduled = False
                    UpdateArea()
                End Sub)
        End Sub

        Friend MustOverride Sub UpdateArea()

    End Class

    ''' <summary>
    ''' Shows the header above the plot, the plot as the fastRenderDevice image of the render surface,
    ''' and the primary axis' labels below it.
    ''' </summary>
    Public Class SfChart
        Inherits ChartBase

        Friend fastRenderDevice As New Image With {.Stretch = Stretch.None, .HorizontalAlignment = HorizontalAlignment.Left, .VerticalAlignment = VerticalAlignment.Top}
        Private surface As WriteableBitmap
        Private primaryAxisValue As ChartAxisBase2D
        Private headerValue As Object
        Private ReadOnly layout As New DockPanel
        Private ReadOnly headerText As New TextBlock With {.HorizontalAlignment = HorizontalAlignment.Center}
        Private ReadOnly labelCanvas As New Canvas With {.Height = 20, .ClipToBounds = True}
        ' Transparent rather than empty, so that the mouse is seen over all of the plot.
        Private WithEvents plot As New Grid With {.Background = Brushes.Transparent}

        Public ReadOnly Property Behaviors As New ObservableCollection(Of ChartBehavior)
        Public ReadOnly Property Annotations As New List(Of Object)

        ''' <summary>
        ''' Set once the program has drawn into the surface.
        ''' </summary>
        Friend Property CanRenderToBuffer As Boolean

        Public Sub New()
            DockPanel.SetDock(headerText, Dock.Top)
            DockPanel.SetDock(labelCanvas, Dock.Bottom)
            plot.Children.Add(fastRenderDevice)
            layout.Children.Add(headerText)
            layout.Children.Add(labelCanvas)
            layout.Children.Add(plot)
            AddVisualChild(layout)

            ' What is added to the chart is joined to it.
            AddHandler Axes.CollectionChanged,
                Sub()
                    For Each axis In Axes
                        axis.Area = Me
                    Next
                End Sub
            AddHandler Series.CollectionChanged,
                Sub()
                    For Each chartSeries In Series
                        chartSeries.Area = Me
                    Next
                End Sub
            AddHandler Behaviors.CollectionChanged,
                Sub()
                    For Each behavior In Behaviors
                        behavior.Area = Me
                    Next
                End Sub
        End Sub

        Public Property Header As Object
            Get
                Return headerValue
            End Get
            Set(value As Object)
                headerValue = value
                headerText.Text = Convert.ToString(value)
                ScheduleUpdate()
            End Set
        End Property

        ''' <summary>
        ''' The horizontal axis; setting it also puts it into Axes.
        ''' </summary>
        Public Property PrimaryAxis As ChartAxisBase2D
            Get
                Return primaryAxisValue
            End Get
            Set(value As ChartAxisBase2D)
                primaryAxisValue = value
                Axes.Add(value)
            End Set
        End Property

        Friend Function GetFastRenderSurface() As WriteableBitmap
            Return surface
        End Function

        ''' <summary>
        ''' The value at a point of the plot: along X for the primary axis, along Y for the others.
        ''' </summary>
        Public Function PointToValue(axis As ChartAxis, point As Point) As Double
            If axis Is PrimaryAxis Then
                Return axis.FractionToValue(point.X / axis.ArrangeRect.Width)
            End If
            Return axis.FractionToValue(1 - point.Y / axis.ArrangeRect.Height)
        End Function

        ''' <summary>
        ''' Clears the surface, gives the axes their ranges and labels, then has each series' segments
        ''' draw. The vertical axes calculate first, so that the primary axis can rezoom a vertical
        ''' axis that flagged itself in the same pass.
        ''' </summary>
        Friend Overrides Sub UpdateArea()
            Dim width As Integer = CInt(Math.Floor(plot.ActualWidth))
            Dim height As Integer = CInt(Math.Floor(plot.ActualHeight))
            If width < 1 OrElse height < 1 Then Return

            If surface Is Nothing OrElse surface.PixelWidth <> width OrElse surface.PixelHeight <> height Then
                surface = New WriteableBitmap(width, height, 96, 96, PixelFormats.Pbgra32, Nothing)
                fastRenderDevice.Source = surface
            Else
                surface.WritePixels(New Int32Rect(0, 0, width, height), New Integer(width * height - 1) {}, width * 4, 0)
            End If

            Dim plotRect As New Rect(0, 0, width, height)
            Dim pointCount As Integer = If(Series.Count = 0, 0, Series(0).YValues.Count)
            For Each axis In Axes
                axis.ArrangeRect = plotRect
            Next
            PrimaryAxis.ActualRange = If(pointCount = 0, New DoubleRange, New DoubleRange(0, pointCount - 1))

            For Each axis In Axes
                If axis IsNot PrimaryAxis Then axis.CalculateVisibleRange(plotRect.Size)
            Next
            PrimaryAxis.CalculateVisibleRange(plotRect.Size)
            For Each axis In Axes
                axis.VisibleLabels.Clear()
                axis.GenerateVisibleLabels()
            Next

            For Each chartSeries In Series
                chartSeries.Clip = New RectangleGeometry(plotRect)
                Dim transformer As New ChartTransform.ChartCartesianTransformer With {.XAxis = PrimaryAxis, .YAxis = chartSeries.YAxis}
                For Each segment In chartSeries.Segments
                    segment.Update(transformer)
                Next
            Next

            labelCanvas.Children.Clear()
            For Each label In PrimaryAxis.VisibleLabels
                Dim labelText As New TextBlock With {.Text = Convert.ToString(label.LabelContent)}
                Canvas.SetLeft(labelText, width * PrimaryAxis.ValueToFraction(label.Position))
                labelCanvas.Children.Add(labelText)
            Next
        End Sub

        Private Sub SfChart_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
            ScheduleUpdate()
        End Sub

        Private Sub SfChart_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
            For Each behavior In Behaviors.OfType(Of ChartCrossHairBehavior)()
                behavior.OnSizeChanged(e)
            Next
            ScheduleUpdate()
        End Sub

        Private Sub Plot_MouseMove(sender As Object, e As Input.MouseEventArgs) Handles plot.MouseMove
            Dim point As Point = e.GetPosition(plot)
            For Each behavior In Behaviors.OfType(Of ChartCrossHairBehavior)()
                behavior.SetPosition(point)
            Next
        End Sub

        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property

        Protected Overrides Function GetVisualChild(index As Integer) As Visual
            Return layout
        End Function

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            layout.Measure(constraint)
            Return layout.DesiredSize
        End Function

        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            layout.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function

    End Class

    Public Class ChartRowDefinition
        Public Property BorderThickness As Double
        Public Property BorderStroke As Brush
        Public Property Height As Double
    End Class

End Namespace
