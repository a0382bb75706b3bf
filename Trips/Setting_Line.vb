''' <summary>
''' Lists the line records held in the shared Line_DT table and lets the user add, edit or delete
''' them. Add and Edit open Modify_Line as a modal dialog, passing an Edit_Type and, for Edit, the
''' selected Line_ID, then rebuild the list once the dialog closes. Delete removes the row from
''' information_Line, moves cars that used that ID to Line_ID 1, then calls All_Data before
''' rebuilding the list. Closing the form clears the shared SettingLine reference.
''' </summary>
Public Class Setting_Line
    Dim MyTitle As String = "路線基本資料設定"

    Private Sub Setting_Line_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        UpdateLV()
    End Sub
    Public Sub UpdateLV()
        Dim DistinctRow As Boolean = True
        Dim SingleFlags As Boolean = False
        Dim imgl As New ImageList       '高度設定
        With imgl
            ' A 1×25 image list is used only to force every ListView row to be 25 pixels tall.
            .ImageSize = New Size(1, 25)
        End With
        Dim oldImageList As ImageList = Line_ListView.SmallImageList
        Line_ListView.SmallImageList = imgl
        ' The new list is attached before the old one is disposed, so the ListView never holds a
        ' disposed image list.
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        Line_ListView.Items.Clear()

        For Each ROW As DataRow In Line_DT.Rows
            ' Line_ID 1 is the ID that Del_Click gives to cars of a deleted line, so it is never
            ' listed and so can never be edited or deleted here.
            If ROW("Line_ID").ToString = "1" Then
            Else
                Dim MLVitem As ListViewItem = Line_ListView.Items.Add(ROW("Line_Name").ToString)
                MLVitem.SubItems.Add(ROW("Line_Desc").ToString)
                ' The ID is kept as a string in Tag, and Edit_Click and Del_Click read it back
                ' from there.
                MLVitem.Tag = (ROW("Line_ID").ToString)
                MLVitem.SubItems.Add("")

                ' The rows alternate colours: with SingleFlags starting False, the first row gets
                ' 226 grey, the second gets 238 (the True case, via DistinctRow), the third gets
                ' 226 again, and so on.
                Select Case SingleFlags
                    Case False
                        MLVitem.BackColor = Color.FromArgb(226, 226, 226)
                        SingleFlags = True
                    Case DistinctRow
                        MLVitem.BackColor = Color.FromArgb(238, 238, 238)
                        SingleFlags = False
                End Select

            End If

        Next

    End Sub

    Private Sub Setting_Line_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SettingLine = Nothing
    End Sub

    Public Function GetFrmType(Types As String) As Object
        ' Any value other than "Add", including "Edit", yields "Update".
        If Types = "Add" Then
            Return "Insert"
        Else
            Return "Update"
        End If
    End Function
    Private Sub Add_Click(sender As Object, e As EventArgs) Handles Add.Click
        ' The button name is split on "_", so a button named "Add" gives Names(0) = "Add", which
        ' GetFrmType maps to "Insert".
        Dim Names As Array = Split(sender.Name, "_")
        Dim Modified_Line As New Modify_Line
        With Modified_Line
            .Edit_Type = GetFrmType(Names(0).ToString)
            .Owner = Me
            .ShowDialog()
            ' ShowDialog blocks until the dialog closes, so the dialog is disposed and the list
            ' rebuilt only afterwards.
            .Dispose()
        End With
        UpdateLV()
    End Sub

    Private Sub Edit_Click(sender As Object, e As EventArgs) Handles Edit.Click
        Dim Names As Array = Split(sender.Name, "_")
        If Line_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Dim Modified_Line As New Modify_Line
        With Modified_Line
            If Names(0).ToString = "Edit" Then
                ' Only the first selected item is used, even if more than one is selected.
                .Line_ID = Line_ListView.SelectedItems(0).Tag
            End If
            .Edit_Type = GetFrmType(Names(0).ToString)
            .Owner = Me
            .ShowDialog()
            .Dispose()
        End With
        UpdateLV()
    End Sub

    Private Sub Del_Click(sender As Object, e As EventArgs) Handles Del.Click
        Dim df_SQL As String, Field As String = "", Full_Field As String = "", ID As String = "", Name As String = ""
        If Line_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Field = "Line"
        Full_Field = "路線"
        ID = Line_ListView.SelectedItems(0).Tag
        Name = Line_ListView.SelectedItems(0).Text
        ' With Field = "Line" this becomes "Delete from information_Line where Line_ID = ?", and
        ' the ID is bound as the positional OleDb parameter.
        df_SQL = "Delete from information_" & Field & " where " & Field & "_ID = ?"

        If MessageBox.Show(Msg1 & Full_Field & "：" & Name & " ?", Msg2 & Full_Field, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim Command As New OleDb.OleDbCommand(df_SQL, Connection)
            Command.Parameters.AddWithValue("?", ID)
            Command.ExecuteNonQuery()
            ' Cars that pointed at the deleted line are set to Line_ID 1, the entry that UpdateLV
            ' hides.
            Command = New OleDb.OleDbCommand("Update Information_Car set " & Field & "_ID = 1 Where " & Field & "_ID = ?", Connection)
            Command.Parameters.AddWithValue("?", ID)
            Command.ExecuteNonQuery()

            All_Data()
            UpdateLV()
        End If

    End Sub
End Class
