''' <summary>
''' Shows driver records from the shared Driver_DT table in a ListView and lets the user add, edit
''' or delete them. Add and Edit open Modify_Driver as a modal dialog, with an Edit_Type taken from
''' the clicked button's name, then rebuild the list. Delete runs a parameterized OleDb DELETE,
''' reloads data through All_Data, then rebuilds. Closing the form clears the shared SettingDriver
''' reference.
''' </summary>
Public Class Setting_Driver
    Dim MyTitle As String = "駕駛員基本資料設定"
    '開啟Load------------------------------
    Private Sub Setting_Driver_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        UpdateLV()
    End Sub
    '-----ListView更新-----
    Public Sub UpdateLV()
        Dim bl As Boolean = True
        Dim bk As Boolean = False

        ' A 1-pixel-wide image list sets each row's height to 25 pixels.
        Dim iml As New ImageList
        iml.ImageSize = New System.Drawing.Size(1, 25)
        ' The new list is attached before the old one is disposed, so repeated rebuilds don't
        ' leave image lists undisposed.
        Dim oldImageList As ImageList = Driver_ListView.SmallImageList
        Driver_ListView.SmallImageList = iml
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        Driver_ListView.Items.Clear()
        For Each row As DataRow In Driver_DT.Rows
            Dim li As ListViewItem = Driver_ListView.Items.Add(row("Driver_Name").ToString)
            li.SubItems.Add(row("Driver_Number").ToString)
            li.SubItems.Add(row("Driver_Birthday").ToString)
            li.SubItems.Add(row("Driver_Address").ToString)
            li.SubItems.Add(row("Driver_Phone").ToString)
            li.SubItems.Add(row("Driver_Work_date").ToString)
            ' The Tag holds Driver_ID as a string, and Edit and Del use it to identify the
            ' selected record.
            li.Tag = row("Driver_ID").ToString

            li.SubItems.Add("")
            ' bk starts False, so rows alternate: first 226 grey, second 238, third 226 again.
            ' Case bl matches because bl is True.
            Select Case bk
                Case False
                    li.BackColor = Color.FromArgb(226, 226, 226)
                    bk = True
                Case bl
                    li.BackColor = Color.FromArgb(238, 238, 238)
                    bk = False
            End Select

        Next
    End Sub

    '-----關閉-----
    Private Sub Setting_Driver_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SettingDriver = Nothing
    End Sub

    '-----尋找Type所需Value-----
    Public Function GetFrmType(ByVal Types As String)
        ' Only "Add" gives "Insert"; any other prefix, such as "Edit", gives "Update".
        Select Case Types
            Case "Add"
                Return "Insert"
            Case Else
                Return "Update"
        End Select
    End Function

    Private Sub Add_Click(sender As Object, e As EventArgs) Handles Add.Click
        ' The first "_"-separated part of the button name picks the mode, so a button named "Add"
        ' gives "Insert".
        Dim Tag_Str As System.Array = Split(sender.Name, "_")
        Dim Editor As New Modify_Driver
        Editor.Edit_Type = GetFrmType(Tag_Str(0).ToString)
        Editor.Owner = Me
        Editor.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Editor.Dispose()
        UpdateLV()
    End Sub
    Private Sub Edit_Click(sender As Object, e As EventArgs) Handles Edit.Click
        Dim Tag_Str As System.Array = Split(sender.Name, "_")
        ' Nothing happens when no row is selected.
        If Driver_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Dim Editor As New Modify_Driver
        ' Driver_ID is set only in Edit mode.
        If Tag_Str(0).ToString = "Edit" Then Editor.Driver_ID = Driver_ListView.SelectedItems(0).Tag
        Editor.Edit_Type = GetFrmType(Tag_Str(0).ToString)
        Editor.Owner = Me
        Editor.ShowDialog()
        Editor.Dispose()
        UpdateLV()
    End Sub


    Private Sub Del_Click(sender As Object, e As EventArgs) Handles Del.Click
        Dim MTF As String = "", MTFTitle As String = ""
        Dim tmpID As String = "", tmpTitle As String = ""
        If Driver_ListView.SelectedItems.Count <= 0 Then Exit Sub
        MTF = "Driver"
        MTFTitle = "駕駛"
        tmpID = Driver_ListView.SelectedItems(0).Tag
        tmpTitle = Driver_ListView.SelectedItems(0).Text
        ' This builds "Delete from information_Driver where Driver_ID = ?". OleDb matches "?"
        ' placeholders by position, so the parameter name is not used.
        Dim Access_Command As String = "Delete from information_" & MTF & " where " & MTF & "_ID = "
        Access_Command = Access_Command & "?"
        If MessageBox.Show(Msg1 & MTFTitle & "：" & tmpTitle & " ?", Msg2 & MTFTitle, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            Dim Cc As New OleDb.OleDbCommand(Access_Command, Connection)
            Cc.Parameters.AddWithValue("?", tmpID)
            Cc.ExecuteNonQuery()
            ' All_Data runs first because UpdateLV reads only Driver_DT, not the database.
            All_Data()
            UpdateLV()
        End If
    End Sub

End Class
