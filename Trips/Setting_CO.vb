' Lists records from the shared CO_DT table in a ListView and lets the user add, edit or delete
' them. Add and Edit open a Modify_CO dialog modally, passing an insert or update mode and, for
' edits, the selected record's ID. Delete removes the record from information_CO and moves any
' Information_Car rows that pointed to it onto ID 1. After each of these actions, UpdateLV
' rebuilds the list.
Imports System.Data.OleDb

Public Class Setting_CO

    Dim MyTitle As String = "主管機關基本資料設定"

    Private Sub Setting_CO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        Call UpdateLV()
    End Sub

    Public Sub UpdateLV()
        Dim RowColor As Boolean = False
        Dim miniImgList As New ImageList
        With miniImgList
            ' A 1x25 image list sets each row to 25 pixels high without showing any image; the
            ' previous list is disposed once it has been swapped out.
            .ImageSize = New Size(1, 25)
        End With
        Dim oldImageList As ImageList = CO_ListView.SmallImageList
        CO_ListView.SmallImageList = miniImgList
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        CO_ListView.Items.Clear()
        For Each DR As DataRow In CO_DT.Rows
            ' Row ID 1 is never listed. Deleted records' cars are reassigned to it, so it stays
            ' out of reach of Edit and Del.
            If DR("CO_ID").ToString = "1" Then Continue For
            Dim item As ListViewItem = CO_ListView.Items.Add(DR("CO_Name").ToString)
            item.SubItems.Add(DR("CO_Desc").ToString)
            ' Edit and Del read the record ID from the selected item's Tag.
            item.Tag = DR("CO_ID").ToString
            item.SubItems.Add("")
            ' Rows alternate shades: the first gets 226, the second 238, the third 226 again.
            Select Case RowColor
                Case False
                    item.BackColor = Color.FromArgb(226, 226, 226)
                    RowColor = True
                Case True
                    item.BackColor = Color.FromArgb(238, 238, 238)
                    RowColor = False
            End Select
        Next
    End Sub

    Private Sub Setting_CO_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SettingCO = Nothing
    End Sub

    Public Function GetFrmType(ByVal Types As String)
        ' Any value other than "Add", such as "Edit", gives "Update".
        If Types = "Add" Then Return "Insert" Else Return "Update"
    End Function

    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add.Click
        ' The mode comes from the part of the button name before the first underscore.
        Dim Names As Array = Split(sender.Name, "_")
        Dim Modify_CO As New Modify_CO
        With Modify_CO
            .Edit_Type = GetFrmType(Names(0).ToString)
            .Owner = Me
            .ShowDialog()
            .Dispose()
        End With
        Call UpdateLV()
    End Sub

    Private Sub Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit.Click
        Dim Names As Array = Split(sender.Name, "_")
        If CO_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Dim Modify_CO As New Modify_CO
        With Modify_CO
            ' Only the first selected item is used.
            If Names(0).ToString = "Edit" Then .CO_ID = CO_ListView.SelectedItems(0).Tag
            .Edit_Type = GetFrmType(Names(0).ToString)
            .Owner = Me
            .ShowDialog()
            .Dispose()
        End With
        Call UpdateLV()
    End Sub

    Private Sub Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del.Click
        Dim DelType As String = "" '要刪除的資料類型
        Dim DelType_Ch As String = "" '要刪除的資料類型(中文)

        Dim Del_ID As String = ""
        Dim Del_Text As String = ""

        Dim SQL As String '要執行的SQL語法
        Dim Cmd As OleDbCommand

        If CO_ListView.SelectedItems.Count <= 0 Then Exit Sub
        DelType = "CO"
        DelType_Ch = "主管機關"
        Del_ID = CO_ListView.SelectedItems(0).Tag
        Del_Text = CO_ListView.SelectedItems(0).Text

        ' With DelType "CO", this gives "Delete from information_CO where CO_ID = ?".
        SQL = "Delete from information_" & DelType & " where " & DelType & "_ID = ?"

        If MessageBox.Show(Msg1 & DelType_Ch & "：" + Del_Text + " ?", Msg2 & DelType_Ch, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Cmd = New OleDbCommand(SQL, Connection)
            Cmd.Parameters.AddWithValue("?", Del_ID)
            Cmd.ExecuteNonQuery()

            ' Cars that referenced the deleted ID are pointed at ID 1, the row hidden from the
            ' list.
            Cmd = New OleDbCommand("Update Information_Car set " & DelType & "_ID = 1 Where " & DelType & "_ID = ?", Connection)
            Cmd.Parameters.AddWithValue("?", Del_ID)
            Cmd.ExecuteNonQuery()

            ' All_Data runs before UpdateLV, so the list is rebuilt only after it has run.
            Call All_Data()
            Call UpdateLV()
        End If
    End Sub
End Class
