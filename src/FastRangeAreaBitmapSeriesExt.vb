' Fast range-area series that, after each point is set by the base series, flags its Y axis to
' refit.
Imports System
Imports Syncfusion.UI.Xaml.Charts

Class FastRangeAreaBitmapSeriesExt
    Inherits FastRangeAreaBitmapSeries
    Public Sub New()

    End Sub

    Protected Overrides Sub SetIndividualPoint(ByVal index As Integer, ByVal obj As Object, ByVal replace As Boolean)
        MyBase.SetIndividualPoint(index, obj, replace)
        CObj(Me.YAxis).IsUpdateNeeded = True
    End Sub

End Class
