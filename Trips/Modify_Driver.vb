' A form for adding a driver record or editing an existing one, chosen by Edit_Type; in update
' mode the Load handler fills the controls from the Information_Driver row for Driver_ID. Btn_Yes
' checks the name for blank and duplicate values against Driver_DT, then builds a parameterized
' insert or update. It passes the command to ToServer, which runs it and refreshes the owning
' Setting_Driver list. Edit_Type and Driver_ID must therefore be set before the form loads.
Imports System.Data.OleDb
Public Class Modify_Driver
    Public Edit_Type As String
    Public Driver_ID As String
    Private Msg_Err_1 As String = "資料庫查詢失敗"
    Private Msg_Err_2 As String = "駕駛名稱不能為空白"
    Private Msg_Err_3 As String = "駕駛名稱不能重複"
    Private Msg_Over_1 As String = "駕駛："
    Private Msg_Over_2 As String = "完成"
    Private MyTitle As String = "駕駛員基本資料設定"

    Private Sub Modify_Driver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        Station_ID.DisplayMember = "Station_Name"
        Station_ID.ValueMember = "Station_ID"
        Station_ID.DataSource = Station_DT
        '設定BirthDay為今天
        Driver_Birthday.Value = Format(Now, "yyyy-MM-dd 00:00:00")
        Driver_Work_Date.Value = Format(Now, "yyyy-MM-dd 00:00:00")
        ' In the "Trips S" variant the station picker and its label are hidden.
        If TripsTypeName1 = "Trips S" Then
            Label6.Visible = False
            Station_ID.Visible = False
        End If
        ' Any Edit_Type other than "Update" leaves the controls at their defaults, ready for a new
        ' driver.
        If Not Edit_Type = "Update" Then
        Else
            If Edit_Type = "Update" Then
                Me.Btn_Yes.Text = "修改"
            End If
            Dim Driver_DA As New OleDb.OleDbDataAdapter("Select * from Information_Driver where Driver_ID = ?", Connection)
            Driver_DA.SelectCommand.Parameters.AddWithValue("@Driver_ID", Me.Driver_ID)
            Dim Output As New DataTable
            Driver_DA.Fill(Output)
            ' If no row matches Driver_ID, the form reports the query failure and closes instead
            ' of editing an empty record.
            If Output.Rows.Count <= 0 Then
                MessageBox.Show(Msg_Err_1)
                Me.Close()
                Exit Sub
            Else
                Me.Driver_Number.Text = Output.Rows(0)("Driver_Number").ToString
                Me.Driver_Name.Text = Output.Rows(0)("Driver_Name").ToString
                ' An empty birthday in the row leaves the picker at today rather than assigning an
                ' empty value.
                If Not Output.Rows(0)("Driver_Birthday").ToString = "" Then Driver_Birthday.Value = Output.Rows(0)("Driver_Birthday")
                Me.Driver_Address.Text = Output.Rows(0)("Driver_Address").ToString
                Me.Driver_Phone.Text = Output.Rows(0)("Driver_Phone").ToString
                If Not Output.Rows(0)("Driver_Work_Date").ToString = "" Then Driver_Work_Date.Value = Output.Rows(0)("Driver_Work_Date")
                ' The combo is bound to Station_DT by Station_ID, so this selects the station
                ' whose key matches the row's value.
                Station_ID.SelectedValue = Output.Rows(0)("Station_ID")
            End If
        End If
    End Sub

    Private Sub Btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Yes.Click
        If Trim(Driver_Name.Text) = "" Then
            MessageBox.Show(Msg_Err_2)
            Exit Sub
        End If
        Dim StrSQL As String
        ''''新增
        If Not Edit_Type = "Update" Then
            ' The duplicate check runs against the in-memory Driver_DT, not the database. Quotes
            ' are doubled for the filter expression, so O'Neil becomes 'O''Neil'.
            If Driver_DT.Select("Driver_Name = '" & Driver_Name.Text.Replace("'", "''") & "'").Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            Else
                StrSQL = "insert into information_driver (Driver_Number,Driver_Name,Driver_Birthday,Driver_Address,Driver_phone,Driver_Work_Date,Station_ID) values (?,?,?,?,?,?,?)"
                Dim InsertCMD As New OleDbCommand(StrSQL, Connection)
                ' OleDb binds ? placeholders by position, not by name, so these AddWithValue calls
                ' must stay in the same order as the column list.
                InsertCMD.Parameters.AddWithValue("@Driver_Number", SetParamValue(Driver_Number.Text))
                InsertCMD.Parameters.AddWithValue("@Driver_Name", SetParamValue(Driver_Name.Text))
                InsertCMD.Parameters.AddWithValue("@Driver_Birthday", SetDateParam(Driver_Birthday.Value))
                InsertCMD.Parameters.AddWithValue("@Driver_Address", SetParamValue(Driver_Address.Text))
                InsertCMD.Parameters.AddWithValue("@Driver_Phone", SetParamValue(Driver_Phone.Text))
                InsertCMD.Parameters.AddWithValue("@Driver_Work_Date", SetDateParam(Driver_Work_Date.Value))
                If Station_ID.Text = "" Then
                    InsertCMD.Parameters.AddWithValue("@Station_ID", DBNull.Value)
                Else
                    InsertCMD.Parameters.AddWithValue("@Station_ID", Station_ID.SelectedValue)
                End If
                ' After an insert the form stays open; only number and name are cleared, so the
                ' other fields carry over to the next entry.
                ToServer(InsertCMD, Msg_Class_1)
                Fill_Data()
                Driver_Number.Text = ""
                Driver_Name.Text = ""
            End If
            ''''修改
        Else
            ' The current driver is excluded by its numeric ID. For example, Driver_ID "12" gives
            ' the filter Driver_Name = 'Li' AND Driver_ID <> 12.
            If Driver_DT.Select("Driver_Name = '" & Driver_Name.Text.Replace("'", "''") & "' AND Driver_ID <> " & Val(Driver_ID)).Length > 0 Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            StrSQL = "update information_driver set "
            StrSQL &= "Driver_Number=?,"
            StrSQL &= "Driver_Name=?,"
            StrSQL &= "Driver_Birthday = ?,"
            StrSQL &= "Driver_Address=?,"
            StrSQL &= "Driver_Phone=?,"
            StrSQL &= "Driver_Work_Date = ?,"
            ' When the combo is empty or hidden, the SQL writes the literal 1 and no station
            ' parameter is added. The update then has seven placeholders instead of eight, and the
            ' positional order still lines up.
            Dim UseStation As Boolean = Not (Station_ID.Text = "" OrElse TripsTypeName1 = "Trips S")
            If Not UseStation Then
                StrSQL &= "Station_ID = 1 "
            Else
                StrSQL &= "Station_ID = ? "
            End If
            StrSQL &= "where Driver_ID = ?"
            Dim UpdateCMD As New OleDbCommand(StrSQL, Connection)
            UpdateCMD.Parameters.AddWithValue("@Driver_Number", SetParamValue(Driver_Number.Text))
            UpdateCMD.Parameters.AddWithValue("@Driver_Name", SetParamValue(Driver_Name.Text))
            UpdateCMD.Parameters.AddWithValue("@Driver_Birthday", SetDateParam(Driver_Birthday.Value))
            UpdateCMD.Parameters.AddWithValue("@Driver_Address", SetParamValue(Driver_Address.Text))
            UpdateCMD.Parameters.AddWithValue("@Driver_Phone", SetParamValue(Driver_Phone.Text))
            UpdateCMD.Parameters.AddWithValue("@Driver_Work_Date", SetDateParam(Driver_Work_Date.Value))
            If UseStation Then
                UpdateCMD.Parameters.AddWithValue("@Station_ID", Station_ID.SelectedValue)
            End If
            UpdateCMD.Parameters.AddWithValue("@Driver_ID", Me.Driver_ID)
            ToServer(UpdateCMD, Msg_Class_2)
            Fill_Data()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' An empty string becomes the SQL keyword Null; any other value is quoted with its inner
    ''' quotes doubled.
    ''' </summary>
    Function SetStrSQL(ByVal datas As String) As String
        If datas = "" Then
            Return "Null"
        Else
            Return "'" & datas.Replace("'", "''") & "'"
        End If
    End Function

    Private Function SetParamValue(ByVal datas As String) As Object
        If datas = "" Then
            Return DBNull.Value
        Else
            Return datas
        End If
    End Function

    ''' <summary>
    ''' A picker date of 2099-09-09 is stored as NULL. Any other date is sent as a yyyy-MM-dd
    ''' string, which drops the time.
    ''' </summary>
    Private Function SetDateParam(ByVal datas As Date) As Object
        If Format(datas, "yyyy-MM-dd") = "2099-09-09" Then
            Return DBNull.Value
        Else
            Return Format(datas, "yyyy-MM-dd")
        End If
    End Function

    Sub ToServer(ByVal StrSQL As String, ByVal Type As String)
        ToServer(New OleDbCommand(StrSQL, Connection), Type)
    End Sub

    ''' <summary>
    ''' The Owner must be a Setting_Driver, because its UpdateLV is called after every successful
    ''' command. If the owner is missing or of another type, the cast or the call fails after the
    ''' data has already been written.
    ''' </summary>
    Private Sub ToServer(ByVal ConnectionCMD As OleDbCommand, ByVal Type As String)
        ConnectionCMD.ExecuteNonQuery()
        Fill_Data()
        MessageBox.Show(Msg_Over_1 & Me.Driver_Name.Text & " " & Type & Msg_Over_2)
        Dim MyOwner As Setting_Driver = Owner
        MyOwner.UpdateLV()
    End Sub

    Private Sub Btn_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_No.Click
        Me.Close()
    End Sub
End Class
