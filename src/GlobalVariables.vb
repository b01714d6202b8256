''' <summary>
''' Values that the window and its custom axes share.
''' </summary>
Module GlobalVariables
    ''' <summary>
    ''' Set by MainWindow.New before the chart is built.
    ''' </summary>
    Public MainWindowInstance As MainWindow
    ''' <summary>
    ''' The base of the price axis' logarithm, e.g. 10 puts a price of 100 at 2.
    ''' </summary>
    Public LogBase As Double = 10
End Module
