' Step-line segment that draws the series straight into the chart's fast render surface as one
' vertical line per pixel column. Update fetches the surface and calls CalculatePoints, which
' reduces the visible Y values to a pair of pixel rows per column. UpdateVisual then draws each
' column's span, joined to the previous column and clipped to the series' clip bounds. A column
' with no drawable value is stored as a pair of Integer.MinValue and skipped. The three-argument
' constructor copies the Y values and interior colour used for drawing.
Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Documents
Imports Syncfusion.UI.Xaml.Charts
Imports System.Diagnostics
Imports Syncfusion.UI.Xaml.Charts.ChartTransform
Imports Syncfusion.UI.Xaml.Charts.Internals
Imports System.Linq
Imports System.IO

Public Class FastStepLineBitmapSegmentEx
    Inherits FastStepLineBitmapSegment

    Dim bitmap As WriteableBitmap
    ''' <summary>
    ''' Holds one pair of pixel rows per column. Each CalculatePoints call rebuilds it and
    ''' UpdateVisual reads it.
    ''' </summary>
    Dim yMinMaxPixelPoints As List(Of Integer()) = New List(Of Integer())()
    Private Color As Color
    Private yChartValsArr As Double()

    Public Sub New(ByVal series As Syncfusion.UI.Xaml.Charts.ChartSeriesBase)
        MyBase.New(series)
    End Sub
    Public Sub New(ByVal xVals As IList(Of Double), ByVal yVals As IList(Of Double), ByVal series As ChartSeriesBase)
        MyBase.New(xVals, yVals, DirectCast(series, AdornmentSeries))

        yChartValsArr = yVals.ToArray()

        ' Interior must be a SolidColorBrush, and its colour is used for every line drawn.
        Color = DirectCast(series.Interior, SolidColorBrush).Color
    End Sub

    Public Overrides Sub Update(ByVal transformer As IChartTransformer)

        ' The chart's own render surface is fetched by reflection through a non-public SfChart
        ' method on every update.
        bitmap = DirectCast(GetType(SfChart).GetMethod("GetFastRenderSurface", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.InvokeMethod).Invoke(DirectCast(Me.Series, ChartSeries).Area, Nothing), WriteableBitmap)

        ' With no transformer or no data nothing is drawn, and the previous column list is kept.
        If transformer IsNot Nothing And Me.Series.DataCount > 0 Then
            Dim cartesianTransformer As ChartCartesianTransformer = DirectCast(transformer, ChartCartesianTransformer)
            Dim sw As Stopwatch = Stopwatch.StartNew()
            CalculatePoints(cartesianTransformer)
            Console.WriteLine("CalculatePoints method for {0} completed in {1} milliseconds.", Me.Series.Name, sw.ElapsedMilliseconds)

            sw = Stopwatch.StartNew()
            UpdateVisual()
            Console.WriteLine("UpdateVisual method for {0} completed in {1} milliseconds.", Me.Series.Name, sw.ElapsedMilliseconds)

        End If
    End Sub

    Private Sub CalculatePoints(ByVal cartesianTransformer As ChartCartesianTransformer)

        Dim xAxis = cartesianTransformer.XAxis

        Dim seriesStart As Integer = 0
        Dim seriesEnd As Integer = 0

        yMinMaxPixelPoints.Clear()

        '  calculate the number of segs for the full series   adjusted for data buffer, 
        '  variables needed
        '      seriesStart    series start index
        '      seriesNum      total number of indexes to calculate
        '      intsPerPixel   apprx number of ints per pixel

        '  also, we need both min and max values because we are plotting vertical lines
        '  method
        '      iterate through each pixel in each segment
        '      at the pixel, 
        '          note that the intindex is the xval
        '          find the min and max values 
        '          store these values in an array
        seriesStart = CInt(Math.Floor(xAxis.VisibleRange.Start))
        ' The visible X range is widened to whole indexes and later clamped to the stored values:
        ' 10.4..99.6 gives 10..100.
        seriesEnd = CInt(Math.Ceiling(xAxis.VisibleRange.End))
        Console.WriteLine("xAxis.VisibleRange.Start: " & xAxis.VisibleRange.Start)
        Console.WriteLine("cartesianTransformer.YAxis.VisibleRange.Start: " & cartesianTransformer.YAxis.VisibleRange.Start)

        If seriesStart < 0 Then
            seriesStart = 0
        End If

        If seriesEnd > yChartValsArr.Count() - 1 Then
            seriesEnd = yChartValsArr.Count() - 1
        End If

        ' This is the number of indexes per pixel column: indexes 0..5000 over 1000 pixels give 5.
        Dim intsPerPixel As Double = (seriesEnd - seriesStart) / bitmap.PixelWidth

        ' When there are more indexes than columns, each column takes the min and max of its
        ' slice. Otherwise each column samples a single index.
        If seriesEnd - seriesStart > bitmap.PixelWidth Then

            For px As Integer = 0 To bitmap.PixelWidth - 1

                Dim valMax As Double = Double.MinValue
                Dim valMin As Double = Double.MaxValue

                ' Assigning to Integer rounds half to even: with 2.5 indexes per pixel, column 1
                ' starts at seriesStart+2 and ends at seriesStart+4.
                Dim intStart As Integer = seriesStart + px * intsPerPixel
                Dim intEnd As Integer = intStart + intsPerPixel
                ' Rounding can carry the last column's end one index past seriesEnd.
                If intEnd > seriesEnd Then
                    intEnd = seriesEnd
                End If

                ' NaN fails both comparisons. An all-NaN slice therefore leaves valMin at
                ' Double.MaxValue and is marked empty below.
                For intIdx As Integer = intEnd To intStart Step -1
                    '      find the min and max values 
                    If yChartValsArr(intIdx) > valMax Then valMax = yChartValsArr(intIdx)
                    If yChartValsArr(intIdx) < valMin Then valMin = yChartValsArr(intIdx)
                Next

                ' The marker Integer.MinValue lies below any real row, and UpdateVisual tests for
                ' it with a greater-than comparison.
                If valMin = Double.MaxValue Then
                    yMinMaxPixelPoints.Add({Integer.MinValue, Integer.MinValue})
                Else
                    Dim yPixelMin As Double
                    Dim yPixelMax As Double
                    Try
                        ' Only the vertical pixel is needed, so X is passed as NaN.
                        yPixelMin = cartesianTransformer.TransformToVisible(Double.NaN, valMin).Y
                        yPixelMax = cartesianTransformer.TransformToVisible(Double.NaN, valMax).Y
                        ' A NaN row cannot be stored as an Integer, so the column is left empty.
                        If Double.IsNaN(yPixelMin) Or Double.IsNaN(yPixelMax) Then
                            yMinMaxPixelPoints.Add({Integer.MinValue, Integer.MinValue})
                        Else
                            ' The Double rows are rounded to Integer to fit the list's element
                            ' type.
                            yMinMaxPixelPoints.Add({yPixelMin, yPixelMax})
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        yMinMaxPixelPoints.Add({Integer.MinValue, Integer.MinValue})
                    End Try

                End If

            Next

        Else
            For pixel As Integer = 0 To bitmap.PixelWidth - 1
                ' The nearest index is sampled and both rows are equal. With 50 indexes over 500
                ' pixels the step is 0.1, so about ten neighbouring columns share each index.
                Dim xIndex As Integer = seriesStart + CInt(pixel * intsPerPixel)

                If Double.IsNaN(cartesianTransformer.TransformToVisible(Double.NaN, yChartValsArr(xIndex)).Y) Then
                    yMinMaxPixelPoints.Add({Integer.MinValue, Integer.MinValue})
                Else
                    Dim yPixelMinMax As Integer = CInt(cartesianTransformer.TransformToVisible(Double.NaN, yChartValsArr(xIndex)).Y)
                    yMinMaxPixelPoints.Add({yPixelMinMax, yPixelMinMax})
                End If

            Next

        End If

    End Sub

    Private Sub UpdateVisual()

        ' Nothing is drawn until CalculatePoints has filled the columns.
        If (bitmap Is Nothing) Or (yMinMaxPixelPoints.Count = 0) Then
            Return
        End If

        Dim yMin As Integer
        Dim yMax As Integer
        Dim xMin As Integer
        Dim xMax As Integer
        ' These are the vertical drawing limits from the series clip. Bottom sits two rows above
        ' the clip's bottom edge.
        Dim Top As Integer = CInt(Me.Series.Clip.Bounds.Top)
        Dim Bottom As Integer = CInt(Me.Series.Clip.Bounds.Bottom) - 2

        ' BeginWrite and EndWrite bracket every pixel write to the surface.
        bitmap.BeginWrite()

        ' Column 0 is never drawn; it only serves as the previous column for column 1.
        For px As Integer = 1 To yMinMaxPixelPoints.Count - 1

            If yMinMaxPixelPoints(px)(0) > Integer.MinValue Then

                ' When the previous column has data, the span is stretched to meet it. For
                ' example, previous {100,90} and current {80,70} draw from row 90 to row 69. If
                ' neither joining case applies, only this column's own span is drawn.
                If (yMinMaxPixelPoints(px - 1)(0) > Integer.MinValue) Then
                    If yMinMaxPixelPoints(px)(0) < yMinMaxPixelPoints(px - 1)(1) Then
                        xMin = px
                        yMin = yMinMaxPixelPoints(px - 1)(1)
                        xMax = px
                        yMax = yMinMaxPixelPoints(px)(1) - 1
                    Else
                        If yMinMaxPixelPoints(px)(1) > yMinMaxPixelPoints(px - 1)(0) Then
                            xMin = px
                            yMin = yMinMaxPixelPoints(px - 1)(0)
                            xMax = px
                            yMax = yMinMaxPixelPoints(px)(0) + 1
                        Else
                            xMin = px
                            yMin = yMinMaxPixelPoints(px)(0)
                            xMax = px
                            yMax = yMinMaxPixelPoints(px)(1) - 1
                        End If
                    End If

                Else

                    ' Without a previous column, only this column's span is drawn, ending one row
                    ' short of its second row.
                    xMin = px
                    yMin = yMinMaxPixelPoints(px)(0)
                    xMax = px
                    yMax = yMinMaxPixelPoints(px)(1) - 1

                End If

                ' A start inside Top..Bottom is drawn to yMax or to the limit it passes. A start
                ' past a limit is moved onto it: with Top 0 and Bottom 398, a span from 420 to 300
                ' is drawn from 398 to 300.
                If yMin <= Bottom AndAlso yMin >= Top Then
                    If yMax > Bottom Then
                        bitmap.DrawLineDDA(xMax, yMin, xMax, Bottom, Color)
                    Else
                        If yMax < Top Then
                            bitmap.DrawLineDDA(xMax, yMin, xMax, Top, Color)
                        Else

                            bitmap.DrawLineDDA(xMax, yMin, xMax, yMax, Color)
                        End If
                    End If
                ElseIf yMin > Bottom Then
                    If yMax < Bottom AndAlso yMax > Top Then
                        bitmap.DrawLineDDA(xMax, Bottom, xMax, yMax, Color)
                    ElseIf yMax < Top Then
                        bitmap.DrawLineDDA(xMax, Bottom, xMax, Top, Color)
                    End If
                ElseIf yMin < Top Then
                    If yMax < Bottom AndAlso yMax > Top Then
                        bitmap.DrawLineDDA(xMax, Top, xMax, yMax, Color)
                    ElseIf yMax > Bottom Then
                        bitmap.DrawLineDDA(xMax, Top, xMax, Bottom, Color)
                    End If
                End If
            End If

        Next


        ' The render flag below is set only on passes that reach drawing, because the early return
        ' above skips it.
        bitmap.EndWrite()

        '  allow re-render of the chart
        GetType(SfChart).GetProperty("CanRenderToBuffer", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.GetProperty).SetValue(DirectCast(Me.Series, ChartSeries).Area, True)

    End Sub

    ''' <summary>
    ''' Saves a bitmap as a PNG file and replaces any existing file. A null image or an empty file
    ''' name does nothing.
    ''' </summary>
    Private Sub CreateThumbnail(filename As String, image As BitmapSource)

        If image Is Nothing Then
            Return
        End If

        If filename <> String.Empty Then
            Using stream As Stream = New FileStream(filename, FileMode.Create)
                Dim encoder As BitmapEncoder = New PngBitmapEncoder()
                encoder.Frames.Add(BitmapFrame.Create(image))
                encoder.Save(stream)
            End Using
        End If
    End Sub

End Class
