Public Class Login
    ''' <summary>
    ''' Sets up the form from the stored Role setting, and only non-"Trips S" builds ask for a
    ''' password.
    ''' </summary>
    Private Sub Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '====================================================================================================
        ' 設定軟體版本
        '====================================================================================================
        Label_Version.Text = String.Format(Label_Version.Text, Major, Minor, Build, Revision)

        '====================================================================================================
        ' 讀取軟體-類型設定
        '====================================================================================================
        Select Case My.Settings.Role
            ' Role 5 selects the "Trips P2" build and role -5 the "Trips P1" build; any other role
            ' value falls to "Trips S", which hides the account and password controls.
            Case 5 : TripsTypeName1 = "Trips P2" : Me.BackgroundImage = My.Resources.Trips_P2 : AccountTextBox1.SelectedIndex = 0
            Case -5 : TripsTypeName1 = "Trips P1" : Me.BackgroundImage = My.Resources.Trips_P1 : AccountTextBox1.SelectedIndex = 0
            Case Else : TripsTypeName1 = "Trips S" : Me.BackgroundImage = My.Resources.Trips_S : Label1.Visible = False : Label2.Visible = False : MaskedTextBox1.Visible = False : AccountTextBox1.Visible = False
        End Select
        ' Build label without the revision; for example, Major 1, Minor 2, Build 3 gives "V1.2.3".
        TripsTypeName2 = "V" & Major & "." & Minor & "." & Build

        '====================================================================================================
        ' 設定ICON、標題
        '====================================================================================================
        Me.Icon = Set_Icon(TripsTypeName1)
        ' The title joins both names; with the values above it reads "Trips P2 - V1.2.3".
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2

        '====================================================================================================
        ' 設定 檔案開啟/儲存 預設路徑
        '====================================================================================================
        If My.Settings.File_OpenPath = "" Then My.Settings.File_OpenPath = "C:\"
        ' An empty save path falls back to the Car_Data folder beside the executable.
        If My.Settings.File_SavePath = "" Then My.Settings.File_SavePath = My.Application.Info.DirectoryPath & "\Car_Data"
        ' P1 and P2 restore the last saved account here, which overrides the index 0 chosen in the
        ' Select.
        If Not TripsTypeName1 = "Trips S" Then
            '====================================================================================================
            ' 讀取設定
            '====================================================================================================
            AccountTextBox1.SelectedIndex = My.Settings.Login_Account
            ' An interval of 0 is treated as unset and becomes 30.
            If My.Settings.MTF_Interval = 0 Then My.Settings.MTF_Interval = 30
            If My.Settings.Analysis_List = 0 Then My.Settings.Analysis_List = 0
        End If
    End Sub

    Private Sub Btn_Login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Login.Click
        ' "Trips S" skips the password check and goes straight to the main form.
        If Not TripsTypeName1 = "Trips S" Then
            Dim Access As Boolean = False
            ' Account index 0 is checked against the admin password and also sets UserAdmin; every
            ' other index uses the user password.
            If AccountTextBox1.SelectedIndex = 0 Then '開發者
                If MaskedTextBox1.Text = My.Settings.Password_Admin Then Access = True : UserAdmin = True
            Else
                If MaskedTextBox1.Text = My.Settings.Password_User Then Access = True
            End If
            ' A wrong password leaves this form open, so the user can try again.
            If Not Access Then
                MessageBox.Show("密碼錯誤，請重新確認。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Hand) : Exit Sub
            Else
                ' Saving the account lets the next load preselect it.
                My.Settings.Login_Account = AccountTextBox1.SelectedIndex
                My.Settings.Save()
            End If
        End If

        ' The main form is shown before this form closes.
        Me.Hide()
        Dim MainForm As New Form_Main
        MainForm.Show()
        Me.Close()
    End Sub

    Private Sub Btn_Leave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Leave.Click
        Me.Close()
    End Sub

End Class
