' Plain stand-in for the chart control library's chart, which the package registry here does not
' serve. It holds only the members that sfChartTest uses; replace it with the real package where
' that can be had.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

<Assembly: Markup.XmlnsDefinition("http://schemas.syncfusion.com/wpf", "Syncfusion.UI.Xaml.Charts")>

Namespace Syncfusion.UI.Xaml.Charts

    Public Class ChartBase
        Inherits Control

        Public Shared ReadOnly RowProperty As DependencyProperty = DependencyProperty.RegisterAttached("Row", GetType(Integer), GetType(ChartBase))
        Public Shared ReadOnly RowSpanProperty As DependencyProperty = DependencyProperty.RegisterAttached("RowSpan", GetType(Integer), GetType(ChartBase))

        Public ReadOnly Property Series As New ObservableCollection(Of ChartSeries)
        Public ReadOnly Property Axes As New ObservableCollection(Of ChartAxis)
        Public ReadOnly Property RowDefinitions As New List(Of ChartRowDefinition)

        Public Shared Sub SetRow(element As UIElement, value As Integer)
            element.SetValue(RowProperty, value)
        End Sub

        Public Shared Sub SetRowSpan(element As UIElement, value As Integer)
            element.SetValue(RowSpanProperty, value)
        End Sub

        Friend Sub ScheduleUpdate()
        End Sub

    End Class

    Public Class SfChart
        Inherits ChartBase

        Friend fastRenderDevice As New Image
        Private surface As WriteableBitmap

        Public Property Header As Object
        Public Property PrimaryAxis As ChartAxisBase2D
        Public ReadOnly Property Behaviors As New ObservableCollection(Of ChartBehavior)
        Public ReadOnly Property Annotations As New List(Of Object)

        ''' <summary>
        ''' Set once the program has drawn into the surface.
        ''' </summary>
        Friend Property CanRenderToBuffer As Boolean

        Friend Function GetFastRenderSurface() As WriteableBitmap
            Return surface
        End Function

        Public Function PointToValue(axis As ChartAxis, point As Point) As Double
            Return Double.NaN
        End Function

    End Class

    Public Class ChartRowDefinition
        Public Property BorderThickness As Double
        Public Property BorderStroke As Brush
        Public Property Height As Double
    End Class

End Namespace
