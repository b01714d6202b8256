' Fast step-line series that, after each point is set by the base series, flags its Y axis to
' refit.
Imports System
Imports System.Windows
Imports Syncfusion.UI.Xaml.Charts

Public Class FastSteplineBitmapSeriesExt
    Inherits FastStepLineBitmapSeries
    Protected Overrides Sub SetIndividualPoint(ByVal index As Integer, ByVal obj As Object, ByVal replace As Boolean)
        MyBase.SetIndividualPoint(index, obj, replace)
        CObj(Me.YAxis).IsUpdateNeeded = True
    End Sub

End Class
