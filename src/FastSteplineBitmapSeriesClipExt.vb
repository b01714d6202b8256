' Step-line bitmap series that renders through a single FastStepLineBitmapSegmentEx and flags its
' Y axis for refitting whenever a point is set. CreateSegments replaces all segments with one new
' custom segment built from the current X and Y values. It then gives that segment the non-public
' ActualData as its item and sets DataCount to the Y value count, both by reflection.
Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Documents
Imports Syncfusion.UI.Xaml.Charts
Imports System.Diagnostics

Public Class FastSteplineBitmapSeriesClipExt
    Inherits FastStepLineBitmapSeries
    Private customSegment As FastStepLineBitmapSegmentEx

    Public IsCustomSegmentCreated As Boolean

    Public Sub New()

    End Sub

    Protected Overrides Sub SetIndividualPoint(index As Integer, obj As Object, replace As Boolean)

        MyBase.SetIndividualPoint(index, obj, replace)
        CObj(Me.YAxis).IsUpdateNeeded = True

    End Sub

    Public Overrides Sub CreateSegments()
        Dim sw As Stopwatch = Stopwatch.StartNew()

        Segments.Clear()
        If Segments.Count = 0 Then

            ' The segment copies the Y values when constructed, so each CreateSegments call
            ' captures the data current at that moment.
            customSegment = New FastStepLineBitmapSegmentEx(ActualXValues, YValues, Me)
            Segments.Add(customSegment)

            Dim xValues As List(Of Double) = GetXValues()
            customSegment.SetData(xValues, Me.YValues)
            Dim item As Object = GetType(ChartSeriesBase).GetProperty("ActualData", BindingFlags.Instance Or BindingFlags.GetProperty Or BindingFlags.NonPublic).GetValue(Me)
            customSegment.Item = item
            GetType(ChartSeriesBase).GetProperty("DataCount", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.GetProperty).SetValue(Me, Me.YValues.Count)
        End If
        sw.[Stop]()
        Console.WriteLine("CreateSegments completed in " & sw.ElapsedMilliseconds & " milliseconds")

    End Sub

    ''' <summary>
    ''' Left empty, so the base's removal of unused segments does not run.
    ''' </summary>
    Protected Overrides Sub ClearUnUsedSegments(ByVal startIndex As Integer)

    End Sub

End Class
