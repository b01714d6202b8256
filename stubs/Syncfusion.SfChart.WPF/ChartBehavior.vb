' Plain stand-in for the chart control library's behaviours and helpers, which the package registry
' here does not serve. It holds only the members that sfChartTest uses.
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace Syncfusion.UI.Xaml.Charts

    Public Class ChartBehavior
    End Class

    Public Class ChartCrossHairBehavior
        Inherits ChartBehavior

        Protected Friend Overridable Sub OnSizeChanged(e As SizeChangedEventArgs)
        End Sub

        Protected Overridable Sub GenerateLabel(pointInfo As ChartPointInfo, axis As ChartAxis)
        End Sub

        Protected Friend Overridable Sub SetPosition(point As Point)
        End Sub

    End Class

    Public Class ChartPointInfo
        Public Property ValueY As String
        Public Property X As Double
        Public Property Y As Double
    End Class

    Public NotInheritable Class ChartExtensionUtils

        Public Shared Function FromOADate(value As Double) As DateTime
            Return DateTime.FromOADate(value)
        End Function

    End Class

End Namespace

Namespace Syncfusion.UI.Xaml.Charts.Internals

    ''' <summary>
    ''' Drawing straight into the chart's render surface.
    ''' </summary>
    Public Module WriteableBitmapExtensions

        <Extension>
        Public Sub BeginWrite(bitmap As WriteableBitmap)
        End Sub

        <Extension>
        Public Sub EndWrite(bitmap As WriteableBitmap)
        End Sub

        <Extension>
        Public Sub DrawLineDDA(bitmap As WriteableBitmap, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, color As Color)
        End Sub

    End Module

End Namespace
