' Plain stand-in for the chart control library's axes, which the package registry here does not
' serve. It holds only the members that sfChartTest uses and the plain ranges that the chart's
' update pass gives them.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls

Namespace Syncfusion.UI.Xaml.Charts

    Public Class ChartAxis
        Inherits Control

        Public Property VisibleRange As DoubleRange
        Public ReadOnly Property VisibleLabels As New ObservableCollection(Of ChartAxisLabel)
        Public Property ArrangeRect As Rect
        Public Property Header As Object
        Public Property ShowGridLines As Boolean
        Friend Property Area As SfChart
        Friend Property ActualRange As DoubleRange

        ''' <summary>
        ''' VisibleRange is ActualRange, or 0 to 1 while that is empty.
        ''' </summary>
        Protected Friend Overridable Sub CalculateVisibleRange(availableSize As Size)
            VisibleRange = If(ActualRange.IsEmpty, New DoubleRange(0, 1), ActualRange)
        End Sub

        ''' <summary>
        ''' The stand-in adds no labels of its own.
        ''' </summary>
        Protected Friend Overridable Sub GenerateVisibleLabels()
        End Sub

        ''' <summary>
        ''' Where a value lies in VisibleRange: 0 at its Start, 1 at its End.
        ''' </summary>
        Friend Overridable Function ValueToFraction(value As Double) As Double
            Return (value - VisibleRange.Start) / VisibleRange.Delta
        End Function

        Friend Overridable Function FractionToValue(fraction As Double) As Double
            Return VisibleRange.Start + fraction * VisibleRange.Delta
        End Function

    End Class

    Public Class ChartAxisBase2D
        Inherits ChartAxis

        Friend sfChartResizableBar As New SfChartResizableBar
        Private zoomPositionValue As Double
        Private zoomFactorValue As Double = 1

        Public Property EnableScrollBar As Boolean

        Public Property ZoomPosition As Double
            Get
                Return zoomPositionValue
            End Get
            Set(value As Double)
                zoomPositionValue = value
                Area?.ScheduleUpdate()
            End Set
        End Property

        Public Property ZoomFactor As Double
            Get
                Return zoomFactorValue
            End Get
            Set(value As Double)
                zoomFactorValue = value
                Area?.ScheduleUpdate()
            End Set
        End Property

        ''' <summary>
        ''' Narrows the base range to the zoomed part, e.g. 0..1000 with ZoomPosition 0.2 and
        ''' ZoomFactor 0.5 gives 200..700.
        ''' </summary>
        Protected Friend Overrides Sub CalculateVisibleRange(availableSize As Size)
            MyBase.CalculateVisibleRange(availableSize)
            Dim start As Double = VisibleRange.Start + VisibleRange.Delta * ZoomPosition
            VisibleRange = New DoubleRange(start, start + VisibleRange.Delta * ZoomFactor)
        End Sub

    End Class

    Public Class NumericalAxis
        Inherits ChartAxisBase2D
    End Class

    Public Class LogarithmicAxis
        Inherits ChartAxisBase2D

        Public Property LogarithmicBase As Double = 10

        ''' <summary>
        ''' VisibleRange is in log units, so a value is first taken as its log to LogarithmicBase.
        ''' </summary>
        Friend Overrides Function ValueToFraction(value As Double) As Double
            Return MyBase.ValueToFraction(Math.Log(value, LogarithmicBase))
        End Function

        Friend Overrides Function FractionToValue(fraction As Double) As Double
            Return Math.Pow(LogarithmicBase, MyBase.FractionToValue(fraction))
        End Function

    End Class

    Public Class DateTimeCategoryAxis
        Inherits ChartAxisBase2D

        Private intervalTypeValue As DateTimeIntervalType

        Public Property Interval As Double
        Public Property LabelFormat As String

        Public Property IntervalType As DateTimeIntervalType
            Get
                Return intervalTypeValue
            End Get
            Set(value As DateTimeIntervalType)
                intervalTypeValue = value
                Area?.ScheduleUpdate()
            End Set
        End Property

    End Class

    Public Enum DateTimeIntervalType
        Auto
        Years
        Months
        Days
    End Enum

    Public Class ChartAxisLabel
        Public Property Position As Double
        Public Property LabelContent As Object
    End Class

    Public Class DateTimeAxisLabel
        Inherits ChartAxisLabel

        ''' <summary>
        ''' actualValue is the value the label stands for; the stand-in places the label by position.
        ''' </summary>
        Public Sub New(position As Double, labelContent As Object, actualValue As Double)
            Me.Position = position
            Me.LabelContent = labelContent
        End Sub

    End Class

    ''' <summary>
    ''' The axis' scrollbar; RangeEnd is held, nothing is drawn.
    ''' </summary>
    Public Class SfChartResizableBar
        Public Property RangeEnd As Double
    End Class

    ''' <summary>
    ''' A range from Start to End. The default value is empty; any range made with New is not.
    ''' </summary>
    Public Structure DoubleRange
        Private ReadOnly hasValue As Boolean

        Public Sub New(start As Double, [end] As Double)
            Me.Start = start
            Me.End = [end]
            hasValue = True
        End Sub

        Public ReadOnly Property Start As Double
        Public ReadOnly Property [End] As Double

        Public ReadOnly Property Delta As Double
            Get
                Return [End] - Start
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Not hasValue
            End Get
        End Property

        Public Shared Operator =(left As DoubleRange, right As DoubleRange) As Boolean
            Return left.hasValue = right.hasValue AndAlso left.Start = right.Start AndAlso left.End = right.End
        End Operator

        Public Shared Operator <>(left As DoubleRange, right As DoubleRange) As Boolean
            Return Not left = right
        End Operator

    End Structure

End Namespace
