' Holds one ticker's generated data in two shapes: a list of Minute objects and the parallel lists
' in TimeData, which ViewModel.AddMinutes fills in step.
Imports System.ComponentModel

Public Class Ticker
    Implements INotifyPropertyChanged
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Name As String
    Public MinuteTimeData As New TimeData
    Public Minutes As New List(Of Minute)
    Public TotalDays As Integer
    Public StartPrice As Single
    Public StartDay As Date
    Private Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
End Class

Public Class Minute
    Public Property DateTime As Date
    Public Property Price As Single
End Class

Public Class TimeData
    Public DateTimeList As New List(Of Date)
    ''' <summary>
    ''' Holds one Single list per value series; index i of each list belongs to DateTimeList(i).
    ''' </summary>
    Public SingleLists As New List(Of List(Of Single))
End Class
