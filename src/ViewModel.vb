' Builds sample data: one ticker starting at price 100 on 1/1/2018, then one random-walk price per
' minute from that day up to today's midnight. Because the generator has a fixed seed, each new
' ViewModel repeats the same price sequence. At the end of each day the price is reset to 100.
Imports System.Collections.ObjectModel

Public Class ViewModel

    Public Property Tickers As New ObservableCollection(Of Ticker)
    Public RandomGenerator As New Random(0)

    Public Sub New()
        Dim newTicker As New Ticker
        With newTicker
            .Name = "A"
            .StartPrice = 100
            .StartDay = Date.Parse("01/01/2018")
        End With
        Tickers.Add(newTicker)
        AddMinutes(newTicker)
    End Sub

    Public Sub AddMinutes(ByVal inTicker As Ticker)

        Console.WriteLine("Creating Minute data...")
        Dim watch As Stopwatch = Stopwatch.StartNew

        Dim mydate As Date = inTicker.StartDay

        inTicker.MinuteTimeData.SingleLists.Add(New List(Of Single))
        Dim price As Single = inTicker.StartPrice
        Do

            ' GetRandomInteger(0, 1) yields 0 or 1, and GetRandomDouble(5) a value in [0, 5), so
            ' each minute moves the price by up to 5% either way; for example, up = 1 and volx =
            ' 2.5 turn 100 into 100 × 0.975 = 97.5.
            Dim up As Integer = GetRandomInteger(0, 1)
            Dim volx As Double = GetRandomDouble(5)
            Select Case up
                Case 0
                    volx = volx
                Case 1
                    volx = -volx
            End Select
            price *= (volx / 100 + 1)

            Dim newMinute As New Minute
            newMinute.DateTime = mydate
            newMinute.Price = price

            inTicker.Minutes.Add(newMinute)
            inTicker.MinuteTimeData.DateTimeList.Add(mydate)
            inTicker.MinuteTimeData.SingleLists(0).Add(price)

            ' True only for the 23:59 minute, when adding one minute crosses midnight; the next
            ' day then starts again from 100, and the finished day is counted in TotalDays.
            If mydate.Date < (mydate.AddMinutes(1)).Date Then
                price = 100
                inTicker.TotalDays += 1
                newMinute.Price = Single.NaN 'add a NaN value between two successive days so that the price line is not plotted
            End If
            mydate = mydate.AddMinutes(1)
        Loop While mydate <> Today

        Console.WriteLine("Creating Minute data completed in {0} milliseconds", watch.ElapsedMilliseconds)
    End Sub

    Public Function GetRandomInteger(ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' Random.Next excludes its upper bound, hence Max + 1 so that Max itself can be returned.
        Return RandomGenerator.Next(Min, Max + 1)
    End Function
    Public Function GetRandomDouble(ByVal Max As Integer) As Double
        Return RandomGenerator.NextDouble * Max
    End Function
End Class
