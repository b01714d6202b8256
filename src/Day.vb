' Holds a day's Minute entries in one list, created empty.
Imports System.Collections.Generic

Public Class Day

    Public Sub New()
        ' Starts empty so a new Day never exposes a null list.
        Minutes = New List(Of Minute)
    End Sub

    Public Property Minutes As List(Of Minute)
End Class
