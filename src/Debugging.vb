''' <summary>
''' Traces the main window's chart to the console for the Debug button.
''' </summary>
Module Debugging

    Public Sub Start()
        Dim window As MainWindow = GlobalVariables.MainWindowInstance
        With window.XAxis
            Console.WriteLine("XAxis VisibleRange: {0} to {1}, ZoomPosition: {2}, ZoomFactor: {3}, IntervalType: {4}",
                              .VisibleRange.Start, .VisibleRange.End, .ZoomPosition, .ZoomFactor, .IntervalType)
        End With
        Console.WriteLine("YAxisPrice VisibleRange: {0} to {1}", window.YAxisPrice.VisibleRange.Start, window.YAxisPrice.VisibleRange.End)
        Console.WriteLine("SeriesPrice DataCount: {0}", window.SeriesPrice.DataCount)
    End Sub

End Module
