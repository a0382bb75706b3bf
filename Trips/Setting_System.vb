''' <summary>
''' Edits the data storage settings: the folder where analysed logs are archived and listed, and
''' whether the source log is kept after archiving.
''' </summary>
Public Class Setting_System
    Dim Msg_1 As String = "參數設定完成"
    Dim Msg_2 As String = "參數設定"
    Dim MyTitle As String = "系統設定"

    Private Sub Setting_System_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Trips_Module.Set_Icon(Trips_Module.TripsTypeName1)
        Me.Text = Trips_Module.TripsTypeName1 & " - " & Trips_Module.TripsTypeName2 & " - " & MyTitle

        TextBox_Path.Text = My.Settings.File_SavePath
        CheckBox_SaveFile.Checked = My.Settings.Save_File
    End Sub
    Private Sub Setting_System_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Trips_Module.SettingSystem = Nothing
    End Sub

    Private Sub Btn_Path_Click(sender As Object, e As EventArgs) Handles Btn_Path.Click
        Dim SelectedPath_folder As New FolderBrowserDialog
        SelectedPath_folder.SelectedPath = TextBox_Path.Text
        If SelectedPath_folder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            TextBox_Path.Text = SelectedPath_folder.SelectedPath
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The main window's data list reads File_SavePath on its next reload.
        My.Settings.File_SavePath = TextBox_Path.Text
        My.Settings.Save_File = CheckBox_SaveFile.Checked
        My.Settings.Save()
        MessageBox.Show(Msg_1, Msg_2, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Trips_Module.SettingSystem = Nothing
        Me.Close()
    End Sub

End Class
