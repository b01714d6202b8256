' Crosshair behavior for an SfChart that records values under the pointer instead of building the
' base labels. GenerateLabel converts the pointer position through the given axis into YValue.
' SetPosition stores the X value of the first series' nearest point in MousePointX. Both read the
' chart passed to the constructor, so that chart must have at least one series.
Imports Syncfusion.UI.Xaml.Charts
Imports System.Windows
Imports System.Windows.Controls
Imports System.Diagnostics

Public Class ChartCrossHairBehaviorEx
    Inherits ChartCrossHairBehavior
    Public chart As SfChart
    Public Sub New(inChart As SfChart)
        MyBase.New
        '  Called to setup Zoom extension
        Me.chart = inChart
    End Sub
    ''' <summary>
    ''' Left empty so the base size-change handling does not run.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.Windows.SizeChangedEventArgs)
    End Sub

    Protected Overrides Sub GenerateLabel(ByVal pointInfo As Syncfusion.UI.Xaml.Charts.ChartPointInfo, ByVal axis As Syncfusion.UI.Xaml.Charts.ChartAxis)
        If pointInfo.ValueY IsNot Nothing Then
            Me.YValue = chart.PointToValue(axis, New Point(pointInfo.X, pointInfo.Y))
        End If
    End Sub

    Public Property MousePointX As Integer
    Public Property YValue As Double

    Protected Overrides Sub SetPosition(ByVal point As System.Windows.Point)
        MyBase.SetPosition(point)
        ' With no data there is no nearest point to look up.
        If chart.Series(0).DataCount = 0 Then
            Return
        End If
        Try
            Dim itemX As Double
            Dim itemY As Double
            Dim itemY1 As Double

            chart.Series(0).FindNearestChartPoint(New Point(point.X, point.Y), itemX, itemY, itemY1)
            If Not Double.IsNaN(itemX) Then
                ' MousePointX is an Integer, so the Double X is rounded on assignment: 12.5
                ' becomes 12 and 13.5 becomes 14.
                MousePointX = itemX
                Console.WriteLine(MousePointX)
            End If
        Catch oEx As Exception
            Debug.WriteLine(oEx.Message)
        End Try
    End Sub

End Class
