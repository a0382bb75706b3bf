' Adds or edits one row of information_car through a form. On load, the combo boxes are bound to
' the shared tables CO_DT, Station_DT and Line_DT. In Update mode the row named by Car_IDs is then
' copied into the controls. Btn_Yes_Click validates the input and checks for duplicates in Car_DT.
' It builds an insert or update statement with SetStrSQL1 and SetStrSQL2 and runs it through
' ToServer, which calls InsertServer and then refreshes the owner form. Callers must set Edit_Type
' and Car_IDs before the form loads.
Imports System.Data.OleDb
Public Class Modify_Car
    ''' <summary>
    ''' Only the exact value "Update" selects edit mode; any other value, including Nothing, means
    ''' add mode.
    ''' </summary>
    Public Edit_Type As String
    ''' <summary>
    ''' The Car_ID of the row to edit. After saving, it is compared with the new Car_ID text to
    ''' decide whether the rename must be copied to related tables.
    ''' </summary>
    Public Car_IDs As String
    Private Msg_Err_1 As String = "資料庫查詢失敗"
    Private Msg_Err_2 As String = "車號不能為空白"
    Private Msg_Err_3 As String = "車號不能重複"
    Private Msg_Err_4 As String = "引擎號碼不能為空白"
    Private Msg_Err_5 As String = "引擎號碼不能重複"
    Private Msg_Err_6 As String = "無任何路線資料, 請先新增路線"
    Private Msg_Err_7 As String = "路線不能為空白"
    Private Msg_Err_8 As String = "無任何主管機關資料, 請先新增主管機關"
    Private Msg_Err_9 As String = "主管機關不能為空白"
    Private Msg_Err_10 As String = "場站不能為空白"
    Private Msg_Over_1 As String = "車號："
    Private Msg_Over_2 As String = "完成"
    Private MyTitle As String = "車輛基本資料設定"

    Private Sub Modify_Car_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        CO_ID.DisplayMember = "CO_Name"
        CO_ID.ValueMember = "CO_ID"
        CO_ID.DataSource = CO_DT
        Station_ID.DisplayMember = "Station_Name"
        Station_ID.ValueMember = "Station_ID"
        Station_ID.DataSource = Station_DT
        Line_ID.DisplayMember = "Line_Name"
        Line_ID.ValueMember = "Line_ID"
        Line_ID.DataSource = Line_DT
        Power_ID.SelectedIndex = 0
        If Edit_Type = "Update" Then
            ' Apostrophes are doubled so that a Car_ID containing one stays inside the SQL string
            ' literal.
            Dim DA As OleDbDataAdapter = New OleDbDataAdapter("Select * from Information_Car where Car_ID = '" & Replace(Car_IDs, "'", "''") & "'", Connection)
            Dim DT As DataTable = New DataTable()
            DA.Fill(DT)
            ' When no row matches, the form closes before any control is filled, so nothing can be
            ' saved.
            If DT.Rows.Count <= 0 Then
                MessageBox.Show(Msg_Err_1)
                Me.Close()
                Exit Sub
            End If

            Car_ID.Text = Car_IDs
            ' Set Station_ID before Manager. Its SelectedIndexChanged handler rebuilds the Manager
            ' list, so the driver set below must come after it or the driver list will not match
            ' the station.
            Station_ID.SelectedValue = DT.Rows(0).Item("Station_ID")
            CO_ID.SelectedValue = DT.Rows(0).Item("CO_ID")
            Line_ID.SelectedValue = DT.Rows(0).Item("Line_ID")
            ' Null database values turn into "" through ToString, so the picker keeps its default
            ' instead of failing on conversion.
            If DT.Rows(0).Item("Car_Made_Date").ToString <> "" Then
                Car_Made_Date.Value = DT.Rows(0).Item("Car_Made_Date")
            End If
            ' The stored driver ID is looked up in the Manager list that the Station_ID change has
            ' just rebuilt.
            If DT.Rows(0).Item("Manager").ToString <> "" Then
                Manager.SelectedValue = DT.Rows(0).Item("Manager")
            End If
            If DT.Rows(0).Item("Car_Examine").ToString <> "" Then
                Car_Examine.Value = DT.Rows(0).Item("Car_Examine")
            End If
            Car_Engine.Text = DT.Rows(0).Item("Car_Engine").ToString
            ' car_power is stored as the position in Power_ID (see Btn_Yes_Click). Changing the order of the
            ' items changes the meaning of saved values.
            Power_ID.SelectedIndex = CInt(DT.Rows(0).Item("car_power"))
            Fuel_Kind.Text = DT.Rows(0).Item("Fuel_Kind").ToString
            Fuel_Cost.Text = DT.Rows(0).Item("Fuel_Cost").ToString
            RPM_Limit.Text = DT.Rows(0).Item("RPM_Limit").ToString
            Speed_Limit.Text = DT.Rows(0).Item("Speed_Limit").ToString

            ' Car_Engine is locked in edit mode because the update's WHERE clause and the rename
            ' propagation both find rows by engine number.
            Car_Engine.Enabled = False
            Btn_Yes.Text = "修改"
        End If

        ' The "Trips S" variant only hides these controls, and their current values are still
        ' written on save. In that variant, add mode also skips the reset of Car_Made_Date.
        If TripsTypeName1 = "Trips S" Then
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            Label9.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            Label12.Visible = False
            Label13.Visible = False
            Power_ID.Visible = False
            Line_ID.Visible = False
            CO_ID.Visible = False
            Car_Made_Date.Visible = False
            Car_Examine.Visible = False
            Station_ID.Visible = False
            Fuel_Kind.Visible = False
            Fuel_Cost.Visible = False
            RPM_Limit.Visible = False
            Speed_Limit.Visible = False
        ElseIf Edit_Type <> "Update" Then
            ' In add mode outside "Trips S", the production date defaults to today at midnight.
            Car_Made_Date.Value = Format(Now, "yyyy-MM-dd 00:00:00")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the Manager list from the drivers of the selected station, sorted by name. A blank
    ''' row with Driver_ID 0 is put first so that no driver can be chosen; SetStrSQL2 later turns
    ''' that 0 into Null.
    ''' </summary>
    Private Sub Station_ID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Station_ID.SelectedIndexChanged
        On Error Resume Next
        If Station_ID.Text = "" Then
            Manager.DataSource = Nothing
            Manager.Items.Clear()
        End If
        Manager.Text = ""
        Dim RowDF As New DataView(Driver_DT, "Station_ID = " & Station_ID.SelectedValue, "Driver_Name", DataViewRowState.CurrentRows)
        Dim DTDF As DataTable = RowDF.ToTable
        ' ToTable returns a separate table, so inserting the blank row leaves Driver_DT unchanged.
        Dim drNew As DataRow = DTDF.NewRow()
        drNew("Driver_ID") = 0
        drNew("Driver_Name") = ""
        DTDF.Rows.InsertAt(drNew, 0)
        Manager.DataSource = DTDF
        Manager.DisplayMember = "Driver_Name"
        Manager.ValueMember = "Driver_ID"
        Manager.Text = ""
    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failing one shows its message and stops before any SQL is
    ''' built.
    ''' </summary>
    Private Sub Btn_Yes_Click(sender As Object, e As EventArgs) Handles Btn_Yes.Click
        If Trim(Car_ID.Text) = "" Then
            MessageBox.Show(Msg_Err_2)
            Exit Sub
        ElseIf Trim(Car_Engine.Text) = "" Then
            MessageBox.Show(Msg_Err_4)
            Exit Sub
        ElseIf Not (Line_DT IsNot Nothing AndAlso Line_DT.Rows.Count > 0) Then
            MessageBox.Show(Msg_Err_6)
            Exit Sub
        ElseIf Line_ID.Text = "" Then
            MessageBox.Show(Msg_Err_7)
            Exit Sub
        ElseIf Not (CO_DT IsNot Nothing AndAlso CO_DT.Rows.Count > 0) Then
            MessageBox.Show(Msg_Err_8)
            Exit Sub
        ElseIf CO_ID.Text = "" Then
            MessageBox.Show(Msg_Err_9)
            Exit Sub
        ElseIf Station_ID.SelectedValue Is Nothing OrElse Station_ID.SelectedValue.ToString = "" Then
            MessageBox.Show(Msg_Err_10)
            Exit Sub
        End If

        Dim Manager_Name As String = Manager.Text
        If Me.Edit_Type <> "Update" Then
            ' In add mode, both the car number and the engine number must be new. They are checked
            ' against the cached Car_DT, not the database.
            Dim AnulJZ As Boolean = (Car_DT.Select("Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "'").Length > 0)
            If AnulJZ Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If
            AnulJZ = (Car_DT.Select("Car_Engine = '" & Replace(Car_Engine.Text, "'", "''") & "'").Length > 0)
            If AnulJZ Then
                MessageBox.Show(Msg_Err_5)
                Exit Sub
            End If

            Dim strSQL As String = "insert into information_car (car_id,car_made_date,manager,car_examine,car_engine,car_power,fuel_kind,fuel_cost,rpm_limit,speed_limit,Line_ID,CO_ID,Station_ID) values ("
            strSQL += SetStrSQL1(Car_ID.Text) & ","
            ' A date that formats as 2099-09-09 is saved as Null; any other date is saved as
            ' yyyy-MM-dd text.
            AnulJZ = (Format(Car_Made_Date.Value, "yyyy-MM-dd") = "2099-09-09")
            If AnulJZ Then
                strSQL += "Null,"
            Else
                strSQL += "'" & Format(Car_Made_Date.Value, "yyyy-MM-dd") & "',"
            End If
            ' The blank driver row has ID 0, and SetStrSQL2 turns that into Null.
            strSQL += SetStrSQL2(Manager.SelectedValue) & ","
            AnulJZ = (Format(Car_Examine.Value, "yyyy-MM-dd") = "2099-09-09")
            If AnulJZ Then
                strSQL += "Null,"
            Else
                strSQL += "'" & Format(Car_Examine.Value, "yyyy-MM-dd") & "',"
            End If
            strSQL += SetStrSQL1(Car_Engine.Text) & ","
            strSQL += Power_ID.SelectedIndex & ","
            strSQL += SetStrSQL1(Fuel_Kind.Text) & ","
            strSQL += SetStrSQL2(Fuel_Cost.Text) & ","
            strSQL += SetStrSQL2(RPM_Limit.Text) & ","
            strSQL += SetStrSQL2(Speed_Limit.Text) & ","
            ' Line, company and station IDs are appended unquoted, as numbers.
            strSQL += Line_ID.SelectedValue & ","
            strSQL += CO_ID.SelectedValue & ","
            strSQL += Station_ID.SelectedValue & ")"

            ToServer(strSQL, Msg_Class_1)
            ' After an insert, Car_ID is cleared and the form stays open for the next entry; an
            ' update closes the form instead.
            Car_ID.Text = ""
            Fill_Data()
        Else
            ' A conflict is another row with the same Car_ID but a different engine. The edited
            ' row shares its own engine and never matches. For example, renaming engine E1's car
            ' to B when B belongs to engine E2 is refused, while keeping its own number matches
            ' nothing.
            Dim AnulJZ As Boolean = (Car_DT.Select("Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "' and Car_Engine <> '" & Replace(Car_Engine.Text, "'", "''") & "'").Length > 0)
            If AnulJZ Then
                MessageBox.Show(Msg_Err_3)
                Exit Sub
            End If

            Dim strSQL As String = "update information_car set "
            strSQL += "Car_ID=" & SetStrSQL1(Car_ID.Text) & ","
            AnulJZ = (Format(Car_Made_Date.Value, "yyyy-MM-dd") = "2099-09-09")
            If AnulJZ Then
                strSQL += "Car_Made_Date=Null,"
            Else
                strSQL += "Car_Made_Date='" & Format(Car_Made_Date.Value, "yyyy-MM-dd") & "',"
            End If
            strSQL += "Manager=" & SetStrSQL2(Manager.SelectedValue) & ","
            AnulJZ = (Format(Car_Examine.Value, "yyyy-MM-dd") = "2099-09-09")
            If AnulJZ Then
                strSQL += "Car_Examine=Null,"
            Else
                strSQL += "Car_Examine='" & Format(Car_Examine.Value, "yyyy-MM-dd") & "',"
            End If
            strSQL += "car_power=" & Power_ID.SelectedIndex & ","
            strSQL += "Fuel_Kind=" & SetStrSQL1(Fuel_Kind.Text) & ","
            strSQL += "Fuel_Cost=" & SetStrSQL2(Fuel_Cost.Text) & ","
            strSQL += "RPM_Limit=" & SetStrSQL2(RPM_Limit.Text) & ","
            strSQL += "Speed_Limit=" & SetStrSQL2(Speed_Limit.Text) & ","
            strSQL += "Line_ID=" & Line_ID.SelectedValue & ","
            strSQL += "CO_ID=" & CO_ID.SelectedValue & ","
            strSQL += "Station_ID=" & Station_ID.SelectedValue & " "
            ' The row is found by Car_Engine, which is what allows Car_ID itself to change in this
            ' statement.
            strSQL += "Where Car_Engine ='" & Replace(Car_Engine.Text, "'", "''") & "'"

            ToServer(strSQL, Msg_Class_2)
            ' When the car number changed, the new Car_ID is written into four related tables by
            ' engine. Each runs as a separate command after the main update.
            If Car_ID.Text <> Car_IDs Then
                InsertServer("Update All_Data set Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "' where Car_Engine = '" & Replace(Car_Engine.Text, "'", "''") & "'")
                InsertServer("Update Events_Table set Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "' where Car_Engine = '" & Replace(Car_Engine.Text, "'", "''") & "'")
                InsertServer("Update File_Trans set Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "' where Car_Engine = '" & Replace(Car_Engine.Text, "'", "''") & "'")
                InsertServer("Update Trips_Table set Car_ID = '" & Replace(Car_ID.Text, "'", "''") & "' where Car_Engine = '" & Replace(Car_Engine.Text, "'", "''") & "'")
            End If
            Fill_Data()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Empty text becomes Null; any other text is quoted with apostrophes doubled, for example
    ''' O'Neil becomes 'O''Neil'. Text of only spaces is not empty and is stored as given.
    ''' </summary>
    Public Function SetStrSQL1(ByVal datas As String) As String
        If datas = "" Then
            Return "Null"
        Else
            Return "'" & Replace(datas, "'", "''") & "'"
        End If
    End Function
    ''' <summary>
    ''' Val reads the leading numeric part, so "12.5km" gives '12.5'. "", "abc" and "0" all give
    ''' Null, so a zero can never be stored. The number is written as a quoted literal.
    ''' </summary>
    Public Function SetStrSQL2(ByVal datas As String) As String
        If Val(datas) = 0 Then
            Return "Null"
        Else
            Return "'" & Val(datas) & "'"
        End If
    End Function
    ''' <summary>
    ''' Runs the statement, then shows a message built from Car_ID.Text and Type before the caller
    ''' clears the field. It then casts Owner to the list form type chosen by TripsTypeName1 and
    ''' calls UpdateLV, so the owner must be of that type.
    ''' </summary>
    Public Sub ToServer(ByVal StrSQL As String, ByVal Type As String)
        InsertServer(StrSQL)
        MessageBox.Show(Msg_Over_1 & Car_ID.Text & " " & Type & Msg_Over_2)

        If TripsTypeName1 = "Trips S" Then
            Dim sub_page As Setting_Car_S = Me.Owner
            sub_page.UpdateLV()
        Else
            Dim sub_page As Setting_Car = Me.Owner
            sub_page.UpdateLV()
        End If
    End Sub

    ''' <summary>
    ''' Runs the statement on the shared Connection, which must already be open. Exceptions are not
    ''' caught here and reach the calling handler.
    ''' </summary>
    Public Sub InsertServer(ByVal StrSQL As String)
        Dim DC As OleDbCommand = New OleDbCommand(StrSQL, Connection)
        DC.ExecuteNonQuery()
    End Sub

    Private Sub Btn_No_Click(sender As Object, e As EventArgs) Handles Btn_No.Click
        Me.Close()
    End Sub
End Class
