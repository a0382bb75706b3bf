' Adds a new CO record to Information_CO or edits an existing one, depending on the Edit_Type and
' CO_ID values the caller sets before the form loads. Confirming checks the name, rejects
' duplicates and passes an insert or update command to ToServer. ToServer runs the command,
' reloads the shared CO data, shows a completion message and refreshes the owning Setting_CO
' form's list.
Imports System.Data.OleDb
Public Class Modify_CO
    ''' <summary>
    ''' Any value other than "Update" puts the form in add mode.
    ''' </summary>
    Public Edit_Type As String
    Public CO_ID As String
    Private Msg_Err_1 As String = "資料庫查詢失敗"
    Private Msg_Err_2 As String = "主管機關名稱不能為空白"
    Private Msg_Err_3 As String = "主管機關名稱不能重複"
    Private Msg_Over_1 As String = "路線："
    Private Msg_Over_2 As String = "完成"
    Private MyTitle As String = "主管機關基本資料設定"
    Private Sub Modify_CO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        If Edit_Type <> "Update" Then
        Else
            If Edit_Type = "Update" Then
                Me.Btn_Yes.Text = "修改"
            End If

            ' If no row matches CO_ID, the form reports a query failure and closes.
            Dim da As New OleDbDataAdapter("Select * from Information_CO where CO_ID = ?", Connection)
            da.SelectCommand.Parameters.AddWithValue("@CO_ID", CO_ID)
            Dim dt As New DataTable
            da.Fill(dt)
            If dt.Rows.Count <= 0 Then
                MessageBox.Show(Msg_Err_1)
                Me.Close()
                Exit Sub
            End If
            Me.CO_Name.Text = dt.Rows(0)("CO_Name").ToString
            Me.CO_Desc.Text = dt.Rows(0)("CO_Desc").ToString
        End If
    End Sub
    Private Sub Btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Yes.Click
        If Trim(Me.CO_Name.Text) = "" Then
            MessageBox.Show(Msg_Err_2)
            Exit Sub
        End If

        Dim command As OleDbCommand
        If Edit_Type <> "Update" Then
            ' Add mode checks the cached CO_DT table, not the database, and doubles single quotes
            ' so the name fits in the filter expression.
            If CO_DT.Select("CO_Name = '" & CO_Name.Text.Replace("'", "''") & "'").Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            command = New OleDbCommand("insert into information_co (co_name,co_desc) values (?,?)", Connection)
            command.Parameters.AddWithValue("@co_name", Me.CO_Name.Text)
            command.Parameters.AddWithValue("@co_desc", Me.CO_Desc.Text)
            ToServer(command, Msg_Class_1)
            ' The box is cleared only after ToServer, because its message reads the name from
            ' here, and the form stays open for another entry.
            Me.CO_Name.Text = ""
        Else
            ' A matching name counts as a duplicate only when it belongs to another CO_ID, so
            ' saving a record under its own name passes.
            Dim dup As New OleDbDataAdapter("Select CO_ID from Information_CO where CO_Name = ?", Connection)
            dup.SelectCommand.Parameters.AddWithValue("@CO_Name", Me.CO_Name.Text)
            Dim dupDt As New DataTable
            dup.Fill(dupDt)
            For Each row As DataRow In dupDt.Rows
                If row("CO_ID").ToString <> CO_ID Then
                    MessageBox.Show(Msg_Err_3)
                    Exit Sub
                End If
            Next
            ' OleDb binds the ? placeholders by position, so parameters must be added in the order
            ' name, description, ID.
            command = New OleDbCommand("update information_co set CO_Name=?,CO_Desc=? where CO_ID = ?", Connection)
            command.Parameters.AddWithValue("@CO_Name", Me.CO_Name.Text)
            command.Parameters.AddWithValue("@CO_Desc", Me.CO_Desc.Text)
            command.Parameters.AddWithValue("@CO_ID", CO_ID)
            ToServer(command, Msg_Class_2)
            Me.Close()
        End If
    End Sub
    Function SetStrSQL(ByVal datas As String) As String
        If datas = "" Then
            Return "Null"
        Else
            Return "'" & datas & "'"
        End If
    End Function
    Sub ToServer(ByVal StrSQL As String, ByVal Type As String)
        ToServer(New OleDbCommand(StrSQL, Connection), Type)
    End Sub
    Private Sub ToServer(ByVal command As OleDbCommand, ByVal Type As String)
        command.ExecuteNonQuery()
        Fill_CO_Data()
        Dim Owner1 As Setting_CO
        MessageBox.Show((Msg_Over_1 & Me.CO_Name.Text & " " & Type & Msg_Over_2))
        ' The owner must be a Setting_CO form, or this cast fails.
        Owner1 = CType(Owner, Setting_CO)
        Owner1.UpdateLV()
    End Sub
    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        Me.Close()
    End Sub
End Class
