' Plain stand-in for the chart control library's behaviours and helpers, which the package registry
' here does not serve. It holds only the members that sfChartTest uses.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace Syncfusion.UI.Xaml.Charts

    Public Class ChartBehavior
        Friend Property Area As SfChart
    End Class

    Public Class ChartCrossHairBehavior
        Inherits ChartBehavior

        Protected Friend Overridable Sub OnSizeChanged(e As SizeChangedEventArgs)
        End Sub

        Protected Overridable Sub GenerateLabel(pointInfo As ChartPointInfo, axis As ChartAxis)
        End Sub

        ''' <summary>
        ''' Called for a mouse move over the plot; generates a label on each visible vertical axis.
        ''' </summary>
        Protected Friend Overridable Sub SetPosition(point As Point)
            For Each axis In Area.Axes
                If axis IsNot Area.PrimaryAxis AndAlso axis.Visibility = Visibility.Visible Then
                    Dim pointInfo As New ChartPointInfo With {.X = point.X, .Y = point.Y, .ValueY = Area.PointToValue(axis, point).ToString()}
                    GenerateLabel(pointInfo, axis)
                End If
            Next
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
            bitmap.Lock()
        End Sub

        <Extension>
        Public Sub EndWrite(bitmap As WriteableBitmap)
            bitmap.AddDirtyRect(New Int32Rect(0, 0, bitmap.PixelWidth, bitmap.PixelHeight))
            bitmap.Unlock()
        End Sub

        ''' <summary>
        ''' Sets the pixels of the line from (x1, y1) to (x2, y2), between BeginWrite and EndWrite.
        ''' Pixels outside the bitmap are passed over.
        ''' </summary>
        <Extension>
        Public Sub DrawLineDDA(bitmap As WriteableBitmap, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, color As Color)
            ' The surface is Pbgra32, so the colour is premultiplied by its alpha.
            Dim pixel As Integer = (CInt(color.A) << 24) Or (CInt(color.R) * color.A \ 255 << 16) Or
                                   (CInt(color.G) * color.A \ 255 << 8) Or (CInt(color.B) * color.A \ 255)
            Dim steps As Integer = Math.Max(Math.Abs(x2 - x1), Math.Abs(y2 - y1))
            For i As Integer = 0 To steps
                Dim x As Integer = x1 + CInt((x2 - x1) * i / Math.Max(steps, 1))
                Dim y As Integer = y1 + CInt((y2 - y1) * i / Math.Max(steps, 1))
                If x >= 0 AndAlso x < bitmap.PixelWidth AndAlso y >= 0 AndAlso y < bitmap.PixelHeight Then
                    Marshal.WriteInt32(bitmap.BackBuffer, y * bitmap.BackBufferStride + x * 4, pixel)
                End If
            Next
        End Sub

    End Module

End Namespace
