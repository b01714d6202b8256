' Plain stand-in for the chart control library's series and segments, which the package registry
' here does not serve. It holds only the members that sfChartTest uses; the program's own series
' and segment draw the data.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace Syncfusion.UI.Xaml.Charts

    Public Class ChartSeriesBase
        Inherits Control

        Public Property Interior As Brush
        Public Property DataCount As Integer
        Public ReadOnly Property Segments As New ObservableCollection(Of ChartSegment)
        Protected Friend Property ActualXValues As IEnumerable = New List(Of Double)
        Protected Friend Property YValues As IList(Of Double) = New List(Of Double)
        Friend ReadOnly Property ActualData As IList = New List(Of Object)

        ''' <summary>
        ''' The category index of each Y value, 0 to count - 1.
        ''' </summary>
        Protected Friend Function GetXValues() As List(Of Double)
            Return Enumerable.Range(0, YValues.Count).Select(Function(index) CDbl(index)).ToList()
        End Function

        ''' <summary>
        ''' Segments are made only by the series' own override; the chart's update pass makes none.
        ''' </summary>
        Public Overridable Sub CreateSegments()
        End Sub

        ''' <summary>
        ''' The stand-in calls neither this nor SetIndividualPoint; they are there to be overridden.
        ''' </summary>
        Protected Overridable Sub ClearUnUsedSegments(startIndex As Integer)
        End Sub

        Protected Overridable Sub SetIndividualPoint(index As Integer, obj As Object, replace As Boolean)
        End Sub

    End Class

    Public Class ChartSeries
        Inherits ChartSeriesBase

        Public Property Area As SfChart
        Public Property YAxis As ChartAxis
        Public Property StrokeThickness As Double

        ''' <summary>
        ''' x is the category index nearest to point.X within the data, y and stackedYValue its Y
        ''' value.
        ''' </summary>
        Public Sub FindNearestChartPoint(point As Point, ByRef x As Double, ByRef y As Double, ByRef stackedYValue As Double)
            x = Math.Min(Math.Max(Math.Round(Area.PointToValue(Area.PrimaryAxis, point)), 0), YValues.Count - 1)
            y = YValues(CInt(x))
            stackedYValue = y
        End Sub

    End Class

    Public Class AdornmentSeries
        Inherits ChartSeries
    End Class

    Public Class FastStepLineBitmapSeries
        Inherits AdornmentSeries
    End Class

    Public Class AreaSeries
        Inherits AdornmentSeries
    End Class

    Public Class FastRangeAreaBitmapSeries
        Inherits AdornmentSeries
    End Class

    Public Class ChartSegment
        Protected xValues As IList(Of Double)
        Protected yValues As IList(Of Double)

        Public Property Series As ChartSeriesBase
        Public Property Item As Object

        Public Overridable Sub Update(transformer As IChartTransformer)
        End Sub

        Public Sub SetData(xValues As IList(Of Double), yValues As IList(Of Double))
            Me.xValues = xValues
            Me.yValues = yValues
        End Sub

    End Class

    Public Class FastStepLineBitmapSegment
        Inherits ChartSegment

        Public Sub New(series As ChartSeriesBase)
            Me.Series = series
        End Sub

        Public Sub New(xVals As IList(Of Double), yVals As IList(Of Double), series As AdornmentSeries)
            Me.New(series)
            SetData(xVals, yVals)
        End Sub

    End Class

    Public Interface IChartTransformer
    End Interface

    Public Class ChartTransform

        ''' <summary>
        ''' Maps values on the X axis and Y axis to pixels of the plot.
        ''' </summary>
        Public Class ChartCartesianTransformer
            Implements IChartTransformer

            Public Property XAxis As ChartAxis
            Public Property YAxis As ChartAxis

            ''' <summary>
            ''' x to a pixel column from the left, y to a pixel row from the bottom of the plot; a NaN
            ''' value gives NaN.
            ''' </summary>
            Public Function TransformToVisible(x As Double, y As Double) As Point
                Return New Point(XAxis.ArrangeRect.Width * XAxis.ValueToFraction(x),
                                 YAxis.ArrangeRect.Height * (1 - YAxis.ValueToFraction(y)))
            End Function

        End Class

    End Class

End Namespace
