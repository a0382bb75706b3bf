''' <summary>
''' Shows every vehicle record in a list and lets the user add, edit or delete vehicles. On load and
''' after each change, UpdateLV rebuilds the list from Car_DT, looking up line and company names in
''' Line_DT and CO_DT. Each row's Tag holds its Car_ID, which Edit and Delete read from the first
''' selected row. Add and Edit open Modify_Car as a modal dialog, passing an Edit_Type chosen by
''' GetFrmType from the button name, then redraw the list when the dialog closes. Delete removes the
''' row from the database after the user confirms, and calls All_Data before redrawing.
''' </summary>
Public Class Setting_Car
    Dim MyTitle As String = "車輛基本資料設定"

    Private Sub Setting_Car_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = Set_Icon(TripsTypeName1)
        Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        UpdateLV()
    End Sub

    Public Sub UpdateLV()
        With Car_ListView
            Dim TrueValue As Boolean = True
            Dim oddLine As Boolean = False
            Dim Viewer As New ImageList()
            ' An image list of 1x25 pixel images sets the row height to 25 pixels without showing
            ' any visible icon.
            Viewer.ImageSize = New Size(1, 25)
            Dim oldImageList As ImageList = Car_ListView.SmallImageList
            Car_ListView.SmallImageList = Viewer
            ' The previous image list is disposed only after the new one is attached, so the
            ' control never points to a disposed list.
            If oldImageList IsNot Nothing Then oldImageList.Dispose()
            .Items.Clear()
            Dim MyRow As DataRow
            For Each MyRow In Car_DT.Rows
                Dim MyLI As ListViewItem = .Items.Add(MyRow("Car_ID").ToString)
                Dim DTC_Rows() As DataRow
                Dim DTCName As String = ""
                If MyRow("Line_ID").ToString <> "" Then
                    ' The filter is built by joining text, so it matches when Line_ID holds a
                    ' plain number. An empty ID skips the lookup, and no match leaves the column
                    ' blank.
                    DTC_Rows = Line_DT.Select("Line_ID=" & MyRow("Line_ID").ToString)
                    If DTC_Rows.Length > 0 Then
                        DTCName = DTC_Rows(0).Item("Line_Name").ToString
                    End If
                End If
                MyLI.SubItems.Add(DTCName)
                MyLI.SubItems.Add(MyRow("Driver_Name").ToString)
                Dim CO_Name As String = ""
                If MyRow("CO_ID").ToString <> "" Then
                    DTC_Rows = CO_DT.Select("CO_ID=" & MyRow("CO_ID").ToString)
                    If DTC_Rows.Length > 0 Then
                        CO_Name = DTC_Rows(0).Item("CO_Name").ToString
                    End If
                End If
                MyLI.SubItems.Add(CO_Name)
                MyLI.SubItems.Add(MyRow("Car_Examine").ToString)
                MyLI.SubItems.Add(MyRow("Fuel_Kind").ToString)
                MyLI.SubItems.Add(MyRow("Fuel_Cost").ToString)
                MyLI.SubItems.Add(MyRow("RPM_Limit").ToString)
                MyLI.SubItems.Add(MyRow("Speed_Limit").ToString)
                MyLI.SubItems.Add(MyRow("car_engine").ToString)
                MyLI.SubItems.Add("燃油車")
                MyLI.SubItems.Add(MyRow("Speed_Limit").ToString)
                ' Edit and Delete read this Tag as the key, while the visible text is used only in
                ' the confirm message.
                MyLI.Tag = MyRow("Car_ID").ToString
                MyLI.SubItems.Add("")
                ' Rows alternate shades, starting with 226 gray: row 1 gets 226, row 2 gets 238,
                ' row 3 gets 226 again.
                Select Case oddLine
                    Case False
                        MyLI.BackColor = Color.FromArgb(226, 226, 226)
                        oddLine = True
                    Case TrueValue
                        MyLI.BackColor = Color.FromArgb(238, 238, 238)
                        oddLine = False
                End Select
            Next
        End With
    End Sub

    Private Sub Setting_Car_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SettingCar = Nothing
    End Sub

    ''' <summary>
    ''' Only the exact text "Add" maps to "Insert"; any other text, including "Edit", maps to
    ''' "Update".
    ''' </summary>
    Public Function GetFrmType(ByVal Types As String)
        If Types = "Add" Then
            Return "Insert"
        Else : Return "Update"
        End If
    End Function

    Private Sub Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add.Click
        ' The text before the first underscore in the button name chooses the mode. For example, a
        ' button named "Add" gives "Add", which becomes "Insert".
        Dim SenderS() As String = Split(sender.Name, "_")
        Dim MC As New Modify_Car()
        MC.Edit_Type = GetFrmType(SenderS(0).ToString)
        MC.Owner = Me
        MC.ShowDialog()
        MC.Dispose()
        UpdateLV()
    End Sub

    Private Sub Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit.Click
        Dim SenderS() As String = Split(sender.Name, "_")
        If Car_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Dim MC As New Modify_Car()
        ' Car_IDs is set only in Edit mode, so Modify_Car knows which record to load.
        If SenderS(0).ToString = "Edit" Then MC.Car_IDs = Car_ListView.SelectedItems.Item(0).Tag
        MC.Edit_Type = GetFrmType(SenderS(0).ToString)
        MC.Owner = Me
        MC.ShowDialog()
        MC.Dispose()
        UpdateLV()
    End Sub

    Private Sub Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Del.Click
        Dim Types As String = ""
        Dim TypeNames As String = ""
        Dim TypeIDs As String = ""
        Dim TypeSeqs As String = ""
        If Car_ListView.SelectedItems.Count <= 0 Then Exit Sub
        Types = "Car" : TypeNames = "車輛"
        TypeIDs = Car_ListView.SelectedItems(0).Tag
        TypeSeqs = Car_ListView.SelectedItems(0).Text
        ' OleDb binds "?" placeholders by position, so the "@ID" name given below has no effect.
        ' With Types = "Car", the statement deletes from information_Car where Car_ID matches.
        Dim strODB As String = "Delete from information_" & Types & " where " & Types & "_ID = ?"
        If MessageBox.Show(Msg1 & TypeNames & "：" & TypeSeqs & " ?", Msg2 & TypeNames, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Dim ODCMD As New OleDb.OleDbCommand(strODB, Connection)
            ODCMD.Parameters.AddWithValue("@ID", TypeIDs)
            ODCMD.ExecuteNonQuery()
            ' All_Data runs before UpdateLV, so the list is rebuilt only after it returns.
            All_Data()
            UpdateLV()
        End If
    End Sub

End Class
