' Plain stand-in for the chart control library's series and segments, which the package registry
' here does not serve. It holds only the members that sfChartTest uses.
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

        Protected Friend Function GetXValues() As List(Of Double)
            Return New List(Of Double)
        End Function

        Public Overridable Sub CreateSegments()
        End Sub

        Protected Overridable Sub ClearUnUsedSegments(startIndex As Integer)
        End Sub

        Protected Overridable Sub SetIndividualPoint(index As Integer, obj As Object, replace As Boolean)
        End Sub

        Public Sub FindNearestChartPoint(point As Point, ByRef x As Double, ByRef y As Double, ByRef stackedYValue As Double)
        End Sub

    End Class

    Public Class ChartSeries
        Inherits ChartSeriesBase

        Public Property Area As SfChart
        Public Property YAxis As ChartAxis
        Public Property StrokeThickness As Double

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

            Public Function TransformToVisible(x As Double, y As Double) As Point
                Return New Point(x, y)
            End Function

        End Class

    End Class

End Namespace
