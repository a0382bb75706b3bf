''' <summary>
''' Edits eight stored user settings, D0 to D7, through matching text boxes: loading the form fills
''' each box, Button3 writes the boxes back and saves them, and Button2 closes the form. Any close
''' clears Trips_Module.SettingIO, so the module stops holding this form.
''' </summary>
Public Class Setting_IO
    Dim Msg_1 As String = "參數設定完成"
    Dim Msg_2 As String = "參數設定"
    Dim MyTitle As String = "系統設定"

    Private Sub Setting_IO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Trips_Module.Set_Icon(Trips_Module.TripsTypeName1)
        Me.Text = Trips_Module.TripsTypeName1 & " - " & Trips_Module.TripsTypeName2 & " - " & MyTitle

        TextBox_D0.Text = My.Settings.D0
        TextBox_D1.Text = My.Settings.D1
        TextBox_D2.Text = My.Settings.D2
        TextBox_D3.Text = My.Settings.D3
        TextBox_D4.Text = My.Settings.D4
        TextBox_D5.Text = My.Settings.D5
        TextBox_D6.Text = My.Settings.D6
        TextBox_D7.Text = My.Settings.D7
    End Sub
    Private Sub Setting_IO_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Trips_Module.SettingIO = Nothing
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Text is copied as typed, with no checks; without Save below, the changes would last only
        ' for this run.
        My.Settings.D0 = TextBox_D0.Text
        My.Settings.D1 = TextBox_D1.Text
        My.Settings.D2 = TextBox_D2.Text
        My.Settings.D3 = TextBox_D3.Text
        My.Settings.D4 = TextBox_D4.Text
        My.Settings.D5 = TextBox_D5.Text
        My.Settings.D6 = TextBox_D6.Text
        My.Settings.D7 = TextBox_D7.Text
        My.Settings.Save()
        MessageBox.Show(Msg_1, Msg_2, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' FormClosing clears this too, so clearing it here first does no harm.
        Trips_Module.SettingIO = Nothing
        Me.Close()
    End Sub

End Class
