' Adds or edits one station record in the Information_Station table. In "Update" mode, loading the
' form reads the row for Station_ID into the text boxes; in any other mode the fields start empty.
' The Yes button rejects a blank name or a duplicate name found in the cached Station_DT, then
' builds an INSERT or UPDATE using SetStrSQL quoting. ToServer runs that statement, reloads the
' cached station data and refreshes the owning Setting_Station list. Callers must set Edit_Type
' and Station_ID before showing the form.
Imports System.Data.OleDb
Public Class Modify_Station
    Public Edit_Type As String
    ''' <summary>
    ''' Station_ID is concatenated unquoted into both the SQL and the DataTable filter, so it must
    ''' hold a numeric ID.
    ''' </summary>
    Public Station_ID As String
    Private Msg_Err_1 As String = "資料庫查詢失敗"
    Private Msg_Err_2 As String = "場站名稱不能為空白"
    Private Msg_Err_3 As String = "場站名稱不能重複"
    Private Msg_Over_1 As String = "場站："
    Private Msg_Over_2 As String = "完成"
    Private MyTitle As String = "場站基本資料設定"
    Private Sub Modify_Station_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        ' Any mode other than "Update" skips the lookup, leaving every field blank for a new
        ' entry.
        If Edit_Type <> "Update" Then
            Exit Sub
        Else
            If Edit_Type = "Update" Then
                Me.Btn_Yes.Text = "修改"
            End If

            Dim CarStay_DA As New OleDbDataAdapter("Select * from Information_Station where Station_ID = " & Station_ID, Connection)
            Dim CarStay_DT As New DataTable
            CarStay_DA.Fill(CarStay_DT)
            ' If no row matches Station_ID, the form shows the query-failure message and closes.
            If CarStay_DT.Rows.Count <= 0 Then
                MessageBox.Show(Msg_Err_1)
                Me.Close()
                Exit Sub
            End If

            Station_Name.Text = CarStay_DT.Rows(0)("Station_Name").ToString
            Station_Address.Text = CarStay_DT.Rows(0)("Station_Address").ToString
            Station_Phone.Text = CarStay_DT.Rows(0)("Station_Phone").ToString
            Station_Fax.Text = CarStay_DT.Rows(0)("Station_Fax").ToString
            Station_Contact.Text = CarStay_DT.Rows(0)("Station_Contact").ToString
        End If
    End Sub

    Private Sub Btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Yes.Click
        If Trim(Station_Name.Text) = "" Then
            MessageBox.Show(Msg_Err_2)
            Exit Sub
        End If

        If Edit_Type = "Insert" Then
            ' The duplicate check reads the in-memory Station_DT rather than the database, and
            ' single quotes are doubled so a name containing one does not break the filter
            ' expression.
            If Station_DT.Select("Station_Name = '" & Replace(Station_Name.Text, "'", "''") & "'").Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            Dim StrSQL As String
            StrSQL = "Insert into information_station (Station_Name,Station_Address,Station_Phone,Station_Fax,Station_Contact) values ("
            StrSQL = StrSQL & SetStrSQL(Station_Name.Text) & ","
            StrSQL = StrSQL & SetStrSQL(Station_Address.Text) & ","
            StrSQL = StrSQL & SetStrSQL(Station_Phone.Text) & ","
            StrSQL = StrSQL & SetStrSQL(Station_Fax.Text) & ","
            StrSQL = StrSQL & SetStrSQL(Station_Contact.Text) & ")"
            ToServer(StrSQL, Msg_Class_1)
            ' Only the name is cleared after an insert, so the form stays open for another entry
            ' while the other fields keep their text.
            Station_Name.Text = ""
        ElseIf Edit_Type = "Update" Then
            ' This excludes the row being edited, so saving without renaming it is not reported as
            ' a duplicate.
            If Station_DT.Select("Station_Name = '" & Replace(Station_Name.Text, "'", "''") & "' AND Station_ID <> " & Station_ID).Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            Dim StrSQL As String
            StrSQL = "update information_station Set "
            StrSQL = StrSQL & "Station_Name=" & SetStrSQL(Station_Name.Text) & ","
            StrSQL = StrSQL & "Station_Address=" & SetStrSQL(Station_Address.Text) & ","
            StrSQL = StrSQL & "Station_Phone=" & SetStrSQL(Station_Phone.Text) & ","
            StrSQL = StrSQL & "Station_Fax=" & SetStrSQL(Station_Fax.Text) & ","
            StrSQL = StrSQL & "Station_Contact=" & SetStrSQL(Station_Contact.Text) & " "
            StrSQL = StrSQL & "Where Station_ID = " & Station_ID
            ToServer(StrSQL, Msg_Class_2)
            Me.Close()
        End If
    End Sub

    Public Function SetStrSQL(ByVal datas As String) As String
        ' Empty text becomes SQL Null rather than ''; for example, "" gives Null and A'B gives
        ' 'A''B'.
        If datas = "" Then
            SetStrSQL = "Null"
        Else
            SetStrSQL = "'" & Replace(datas, "'", "''") & "'"
        End If
    End Function

    Public Sub ToServer(ByVal StrSQL As String, ByVal Type As String)
        Dim sqlcmd As New OleDbCommand(StrSQL, Connection)
        sqlcmd.ExecuteNonQuery()
        ' Station_DT is reloaded here so that later duplicate checks include this change. The
        ' message that follows uses the name before the insert branch clears it.
        Fill_Station_Data()
        MessageBox.Show(Msg_Over_1 & Station_Name.Text & " " & Type & Msg_Over_2)
        Dim LV_Station As Setting_Station
        ' Owner is assigned to a Setting_Station variable, so the form must be shown with a
        ' Setting_Station as its owner.
        LV_Station = Owner
        LV_Station.UpdateLV()
    End Sub

    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        Me.Close()
    End Sub
End Class
