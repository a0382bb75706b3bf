''' <summary>
''' The curve windows create it when they load a file and set OpenFile; they never show it.
''' </summary>
Public Class Curve_Time_Select
    Public OpenFile As Boolean
    Dim MyTitle As String = "時間選擇"

    Private Sub Curve_Time_Select_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Trips_Module.Set_Icon(Trips_Module.TripsTypeName1)
        Me.Text = Trips_Module.TripsTypeName1 & " - " & Trips_Module.TripsTypeName2 & " - " & MyTitle
    End Sub

End Class
