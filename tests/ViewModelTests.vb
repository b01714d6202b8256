Imports sfChartTest
Imports Xunit

Public Class ViewModelTests
    ''' <summary>
    ''' Shared, so both facts read the one ViewModel built when the class is first used; neither
    ''' fact changes it.
    ''' </summary>
    Private Shared ReadOnly Model As New ViewModel()

    <Fact>
    Public Sub NewViewModelHasOneTickerWithAMinuteEachSince2018()
        Dim ticker As Ticker = Assert.Single(Model.Tickers)
        Dim data As TimeData = ticker.MinuteTimeData
        Dim firstMinute As New Date(2018, 1, 1)
        ' Date.Today is a midnight, so this is a whole count, e.g. one full day after the first
        ' minute gives 1440.
        Dim minuteCount As Integer = CInt((Date.Today - firstMinute).TotalMinutes)

        Assert.Equal("A", ticker.Name)
        Assert.Equal(minuteCount, data.DateTimeList.Count)
        Assert.Equal(minuteCount, data.SingleLists(0).Count)
        Assert.Equal(minuteCount, ticker.Minutes.Count)
        Assert.Equal((Date.Today - firstMinute).Days, ticker.TotalDays)
        For index As Integer = 0 To minuteCount - 1
            Dim minute As Date = firstMinute.AddMinutes(index)
            Assert.Equal(minute, data.DateTimeList(index))
            ' Within each day only the 23:59 minute is expected to hold a NaN price.
            Assert.Equal(minute.Hour = 23 AndAlso minute.Minute = 59, Single.IsNaN(ticker.Minutes(index).Price))
        Next
    End Sub

    <Fact>
    Public Sub EachMinuteMovesAtMostFivePercentAndEachDayStartsFrom100()
        Dim data As TimeData = Model.Tickers(0).MinuteTimeData
        Dim prices As List(Of Single) = data.SingleLists(0)
        For index As Integer = 0 To prices.Count - 1
            ' VB's If() evaluates only the chosen branch, so index 0, a midnight, never reads
            ' prices(-1).
            Dim previous As Double = If(data.DateTimeList(index).TimeOfDay = TimeSpan.Zero, 100, prices(index - 1))
            ' The small slack absorbs rounding from holding prices as Single.
            Assert.InRange(prices(index) / previous, 0.95 - 0.000001, 1.05 + 0.000001)
        Next
    End Sub
End Class
