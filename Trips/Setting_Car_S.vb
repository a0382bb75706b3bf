''' <summary>
''' Shows the car records in Trips_Module.Car_DT in a list view and opens a Modify_Car dialog to add
''' or edit them. A selected car is deleted with a parameterized OLE DB command after the user
''' confirms. Load sets the icon and title, then fills the list. Every add, edit or confirmed delete
''' ends by rebuilding the list, and a delete first calls Trips_Module.All_Data. Closing the form
''' sets Trips_Module.SettingCarS to Nothing.
''' </summary>
Public Class Setting_Car_S
    Private MyTitle As String = "車輛基本資料設定"
    Private Sub Setting_Car_S_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Trips_Module.Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        UpdateLV()
    End Sub
    Public Sub UpdateLV()
        Dim textR As Boolean = True
        Dim Ck As Boolean = False
        Dim imageListSmall As New ImageList
        ' A 1-pixel-wide, 25-pixel-tall image list sets the row height without showing any icon.
        ' The old list is disposed only after the new one is assigned, so the view never holds a
        ' disposed list.
        imageListSmall.ImageSize = New System.Drawing.Size(1, 25)
        Dim oldImageList As ImageList = Me.Car_ListView.SmallImageList
        Me.Car_ListView.SmallImageList = imageListSmall
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        Me.Car_ListView.Items.Clear()

        For Each p As DataRow In Trips_Module.Car_DT.Rows
            Dim itmX As ListViewItem
            itmX = Me.Car_ListView.Items.Add(p.Item("Car_ID").ToString())
            itmX.SubItems.Add(p.Item("Driver_Name").ToString())
            itmX.SubItems.Add(p.Item("car_engine").ToString)
            ' Tag keeps the Car_ID string, and Edit and Del read it to find the record.
            itmX.Tag = p.Item("Car_ID").ToString()
            itmX.SubItems.Add("")


            ' Ck flips on each row, so row colors alternate 226, 238, 226 and so on. Case textR
            ' matches True because textR is always True.
            Select Case Ck
                Case False
                    itmX.BackColor = System.Drawing.Color.FromArgb(226, 226, 226)
                    Ck = True
                Case textR
                    itmX.BackColor = System.Drawing.Color.FromArgb(238, 238, 238)
                    Ck = False
            End Select
        Next

    End Sub
    Private Sub Setting_Car_S_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Trips_Module.SettingCarS = Nothing
    End Sub
    ''' <summary>
    ''' Only "Add" gives "Insert"; any other text, such as "Edit", gives "Update".
    ''' </summary>
    Public Function GetFrmType(ByVal Types As String)
        If Types = "Add" Then
            Return "Insert"
        Else
            Return "Update"
        End If
    End Function
#Region " 新增 修改 刪除 "
    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add.Click
        Dim TempS As Array
        ' The part of the button name before the first "_" picks the mode. A button named "Add"
        ' gives TempS(0) = "Add", which becomes "Insert".
        TempS = Split(sender.Name, "_")
        Dim tmp As New Modify_Car
        tmp.Edit_Type = GetFrmType(TempS(0).ToString())
        tmp.Owner = Me
        tmp.ShowDialog()
        tmp.Dispose()
        ' The list is rebuilt after the dialog closes, whatever its result.
        UpdateLV()
    End Sub

    Private Sub Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit.Click
        Dim TempS As Array
        TempS = Split(sender.Name, "_")
        If Car_ListView.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        Dim tmp As New Modify_Car
        ' Only an Edit-prefixed sender passes the selected row's Car_ID to the dialog.
        If TempS(0).ToString() = "Edit" Then
            tmp.Car_IDs = Car_ListView.SelectedItems(0).Tag
        End If

        tmp.Edit_Type = GetFrmType(TempS(0).ToString())
        tmp.Owner = Me
        tmp.ShowDialog()
        tmp.Dispose()

        UpdateLV()
    End Sub

    Private Sub Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del.Click
        Dim SqlStr As String
        Dim tmpType As String = ""
        Dim tmpName As String = ""
        Dim tmpID As String = ""
        Dim tmpIDName As String = ""

        If Car_ListView.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        tmpType = "Car"
        tmpName = "車輛"
        tmpID = Car_ListView.SelectedItems(0).Tag
        tmpIDName = Car_ListView.SelectedItems(0).Text

        ' With tmpType "Car" the text becomes "Delete from information_Car where Car_ID = ?". OLE
        ' DB binds ? by position, so the @ID name is not matched.
        SqlStr = "Delete from information_" & tmpType & " where " & tmpType & "_ID = "

        If tmpType = "Car" Then
            SqlStr = SqlStr & "?"
        Else
            SqlStr = SqlStr & tmpID
        End If

        If MessageBox.Show(Msg1 & tmpName & "：" & tmpIDName & " ?", Msg2 & tmpName, MessageBoxButtons.YesNo) = DialogResult.Yes Then

            ' The shared Connection must already be open for ExecuteNonQuery to run.
            Dim cmd As New OleDb.OleDbCommand(SqlStr, Connection)
            If tmpType = "Car" Then
                cmd.Parameters.AddWithValue("@ID", tmpID)
            End If
            cmd.ExecuteNonQuery()

            Trips_Module.All_Data()
            UpdateLV()
        End If
    End Sub
#End Region

End Class
