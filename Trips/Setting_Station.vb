''' <summary>
''' A form that lists stations from Station_DT in a ListView, leaving out the row whose ID is "1",
''' and lets the user add, edit or delete them. Add and Edit open a modal Modify_Station dialog. The
''' mode comes from the clicked control's name, and for an edit the station ID comes from the
''' selected item's Tag. The list is rebuilt once the dialog closes. Delete asks for confirmation
''' and removes the station row. It then moves cars that used that station to ID 1, calls All_Data,
''' and rebuilds the list.
''' </summary>
Public Class Setting_Station
    Dim MyTitle As String = "場站基本資料設定"
    Private Sub Setting_Station_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = Set_Icon(TripsTypeName1)

        Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        '抓取轉入的資料庫欄位
        UpdateLV()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from Station_DT on every call, so it must run again after any change to
    ''' that table.
    ''' </summary>
    Sub UpdateLV()
        Dim Even As Boolean = True
        Dim E1 As Boolean = False

        Dim ImageList As New ImageList
        Dim DR As DataRow
        Dim LI As ListViewItem

        ' Row height follows the SmallImageList height, so a 1×25 image list makes rows 25 pixels
        ' tall without showing an icon.
        ImageList.ImageSize = New Size(1, 25)

        ' The new list is attached before the old one is disposed, so the ListView never holds a
        ' disposed image list.
        Dim oldImageList As Windows.Forms.ImageList = Station_ListView.SmallImageList
        Station_ListView.SmallImageList = ImageList
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        Station_ListView.Items.Clear()

        For Each DR In Station_DT.Rows
            ' ID "1" is where Del_Click moves orphaned cars, so it is hidden here and can't be
            ' edited or deleted.
            If Not DR("Station_ID").ToString = "1" Then
                LI = Station_ListView.Items.Add(DR("Station_Name").ToString)
                LI.SubItems.Add(DR("Station_Address").ToString)
                LI.SubItems.Add(DR("Station_Phone").ToString)
                LI.SubItems.Add(DR("Station_Fax").ToString)
                LI.SubItems.Add(DR("Station_Contact").ToString)

                ' Edit_Click and Del_Click read the station ID from this Tag.
                LI.Tag = DR("Station_ID").ToString

                LI.SubItems.Add("")

                'Grid顏色交叉顯示
                Select Case E1
                    ' E1 flips on every shown row, giving &HE2, &HEE, &HE2 and so on. Even is
                    ' True, so this case matches when E1 is True.
                    Case False
                        LI.BackColor = Color.FromArgb(&HE2, &HE2, &HE2)
                        E1 = True
                    Case Even
                        LI.BackColor = Color.FromArgb(&HEE, &HEE, &HEE)
                        E1 = False
                End Select
            End If
        Next
    End Sub

    Private Sub Setting_Station_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SettingStation = Nothing
    End Sub

    ''' <summary>
    ''' "Add" returns "Insert", and any other value, including "Edit", returns "Update".
    ''' </summary>
    Function GetFrmType(ByVal Types As String)
        If Types = "Add" Then
            Return "Insert"
        Else
            Return "Update"
        End If
    End Function

    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add.Click
        ' The first "_"-separated part of the control name picks the mode, so "Add" becomes
        ' "Insert".
        Dim Temp As Array = Split(sender.Name, "_")


        With New Modify_Station
            .Edit_Type = GetFrmType(Temp(0).ToString)
            .Owner = Me
            .ShowDialog()
            .Dispose()
        End With

        UpdateLV()
    End Sub

    Private Sub Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit.Click
        Dim Temp As Array = Split(sender.Name, "_")

        ' If no row is selected, nothing happens.
        If Station_ListView.SelectedItems.Count > 0 Then
            With New Modify_Station
                If Temp(0).ToString = "Edit" Then
                    ' The station ID is passed only in edit mode.
                    .Station_ID = Station_ListView.SelectedItems.Item(0).Tag
                End If

                .Edit_Type = GetFrmType(Temp(0).ToString)

                .Owner = Me
                .ShowDialog()
                .Dispose()
            End With

            UpdateLV()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del.Click
        Dim CmdText As String = ""
        Dim TypeName As String = ""
        Dim TypeName_CHT As String = ""
        Dim ID As String = ""
        Dim Name As String = ""

        If Station_ListView.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        TypeName = "Station"
        TypeName_CHT = "場站"

        ID = Station_ListView.SelectedItems.Item(0).Tag
        Name = Station_ListView.SelectedItems.Item(0).Text

        ' This gives "Delete from information_Station where Station_ID = ?". OleDb binds "?" by
        ' position, so the "@ID" name is not used for matching.
        CmdText = "Delete from information_" & TypeName & " where " & TypeName & "_ID = "
        If TypeName = "Car" Then
            CmdText &= "?"
        Else
            CmdText &= "?"
        End If

        If MessageBox.Show(Msg1 & TypeName_CHT & "：" & Name & " ?", Msg2 & TypeName_CHT, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim ADOCMD As New OleDb.OleDbCommand(CmdText, Connection)
            ADOCMD.Parameters.AddWithValue("@ID", ID)
            ADOCMD.ExecuteNonQuery()

            ' Cars that used the deleted station are moved to ID 1.
            ADOCMD = New OleDb.OleDbCommand("Update Information_Car set " & TypeName & "_ID = 1 Where " & TypeName & "_ID = ?", Connection)
            ADOCMD.Parameters.AddWithValue("@ID", ID)
            ADOCMD.ExecuteNonQuery()

            ' All_Data runs before UpdateLV, which rebuilds from Station_DT.
            All_Data()
            UpdateLV()
        End If
    End Sub
End Class
