''' <summary>
''' Edits the curve title. On OK it writes NewDate, NewCarID, NewStationName, NewLineName,
''' NewDriverName and NewDriverNumber into its Owner (a Draw_Curve1 or a Draw_Curve2), which
''' rebuilds its title from them.
''' </summary>
Public Class Curve_Change_Title
    Public Dates As Date
    Public CarID As String
    Public StationName As String
    Public LineName As String
    Public DriverName As String
    Public DriverNumber As String
    Dim MyTitle As String = "編輯註解"

    Private Sub Curve_Change_Title_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Trips_Module.Set_Icon(Trips_Module.TripsTypeName1)
        Me.Text = Trips_Module.TripsTypeName1 & " - " & Trips_Module.TripsTypeName2 & " - " & MyTitle

        ' Values the caller did not pass are Nothing and show as empty boxes.
        DateTimePicker1.Value = Dates
        TextBox_CarID.Text = CarID
        TextBox_Station.Text = StationName
        TextBox_Line.Text = LineName
        TextBox_DriverName.Text = DriverName
        TextBox_DriverNumber.Text = DriverNumber
    End Sub

    Private Sub Btn_Yes_Click(sender As Object, e As EventArgs) Handles Btn_Yes.Click
        ' The two curve windows share no base class, so the owner is reached through late binding.
        Dim OwnerForm As Object = Me.Owner
        With OwnerForm
            .NewDate = DateTimePicker1.Value.Date
            .NewCarID = TextBox_CarID.Text
            .NewStationName = TextBox_Station.Text
            .NewLineName = TextBox_Line.Text
            .NewDriverName = TextBox_DriverName.Text
            .NewDriverNumber = TextBox_DriverNumber.Text
        End With
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
