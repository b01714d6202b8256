' Plain stand-in for the chart control library's axes, which the package registry here does not
' serve. It holds only the members that sfChartTest uses.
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

        Protected Friend Overridable Sub CalculateVisibleRange(availableSize As Size)
        End Sub

        Protected Friend Overridable Sub GenerateVisibleLabels()
        End Sub

    End Class

    Public Class ChartAxisBase2D
        Inherits ChartAxis

        Friend sfChartResizableBar As New SfChartResizableBar

        Public Property ZoomPosition As Double
        Public Property ZoomFactor As Double = 1
        Public Property EnableScrollBar As Boolean

    End Class

    Public Class NumericalAxis
        Inherits ChartAxisBase2D
    End Class

    Public Class LogarithmicAxis
        Inherits ChartAxisBase2D

        Public Property LogarithmicBase As Double = 10

    End Class

    Public Class DateTimeCategoryAxis
        Inherits ChartAxisBase2D

        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property LabelFormat As String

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
