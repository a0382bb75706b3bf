' Adds or edits one row of the Information_Line table through a small form. When Edit_Type is
' "Update", loading reads the row for Line_ID into the two text boxes; any other value starts a
' blank new entry. Confirming rejects a blank name or one already in Line_DT, builds an insert or
' update with single quotes doubled, and hands it to ToServer. ToServer then runs the SQL, reloads
' the line data, reports success and asks the owning Setting_Line form to refresh its list.
Imports System.Data.OleDb
Public Class Modify_Line
    '編輯類型
    Public Edit_Type As String
    ''' <summary>
    ''' Always read through Val, so non-numeric text becomes 0.
    ''' </summary>
    Public Line_ID As String
    Private Msg_Err_1 As String = "資料庫查詢失敗"
    Private Msg_Err_2 As String = "路線名稱不能為空白"
    Private Msg_Err_3 As String = "路線名稱不能重複"
    Private Msg_Over_1 As String = "路線："
    Private Msg_Over_2 As String = "完成"
    Private MyTitle As String = "路線基本資料設定"

    Private Sub Modify_Line_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        If Edit_Type <> "Update" Then
            '新增
        Else
            If Edit_Type = "Update" Then Btn_Yes.Text = "修改"
            '查詢資料庫資料
            Dim Oda_360 As New OleDb.OleDbDataAdapter("Select * from Information_Line where Line_ID = " & Val(Line_ID), Connection)
            Dim Odt_360 As New DataTable
            Oda_360.Fill(Odt_360)
            ' No matching row means the query failed for this ID, so the form closes before any
            ' field is filled.
            If Odt_360.Rows.Count <= 0 Then
                MessageBox.Show(Msg_Err_1)
                Me.Close()
                Exit Sub
            Else
                Line_Name.Text = Odt_360.Rows(0)("Line_Name").ToString
                Line_Desc.Text = Odt_360.Rows(0)("Line_Desc").ToString
            End If
        End If
    End Sub

    Private Sub Btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Yes.Click
        If Trim(Line_Name.Text) = "" Then
            MessageBox.Show(Msg_Err_2)
            Exit Sub
        End If
        If Edit_Type <> "Update" Then
            ' The duplicate check runs against the in-memory Line_DT, not the database, and
            ' doubles quotes for the filter expression.
            If Line_DT.Select("Line_Name = '" & Replace(Line_Name.Text, "'", "''") & "'").Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            Dim StrSQL1 As String
            StrSQL1 = "insert into information_line (line_name,line_desc) values ("
            StrSQL1 = StrSQL1 & "'" & Replace(Line_Name.Text, "'", "''") & "',"
            StrSQL1 = StrSQL1 & "'" & Replace(Line_Desc.Text, "'", "''") & "')"
            Call ToServer(StrSQL1, Msg_Class_1)
            ' Only the name is cleared after an insert, so the form stays open for the next entry,
            ' while an update closes it.
            Line_Name.Text = ""
        Else
            ' The edited row's own ID is excluded, so saving without renaming passes.
            If Line_DT.Select("Line_Name = '" & Replace(Line_Name.Text, "'", "''") & "' AND Line_ID <> " & Val(Line_ID)).Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            Dim StrSQL2 As String
            StrSQL2 = "update information_line set "
            StrSQL2 = StrSQL2 & "Line_Name='" & Replace(Line_Name.Text, "'", "''") & "',"
            StrSQL2 = StrSQL2 & "Line_Desc='" & Replace(Line_Desc.Text, "'", "''") & "' "
            StrSQL2 = StrSQL2 & "where Line_ID = " & Val(Line_ID)
            Call ToServer(StrSQL2, Msg_Class_2)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' For example, "" gives the bare word Null and "A" gives 'A'.
    ''' </summary>
    Function SetStrSQL(ByVal datas As String) As String
        If datas = "" Then
            Return "Null"
        Else
            Return "'" & datas & "'"
        End If
    End Function

    Sub ToServer(ByVal StrSQL As String, ByVal Type As String)
        Dim Datacommand_1 As New OleDbCommand(StrSQL, Connection)
        Datacommand_1.ExecuteNonQuery()
        Fill_Line_Data()
        MessageBox.Show(Msg_Over_1 & Line_Name.Text & " " & Type & Msg_Over_2)
        ' Owner must be a Setting_Line form, or this cast fails.
        Call CType(Owner, Setting_Line).UpdateLV()
    End Sub

    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        Me.Close()
    End Sub
End Class
