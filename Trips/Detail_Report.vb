''' <summary>
''' A trip report form with two stages. Cal_Data queries the trips table over OleDb for the chosen
''' cars, lines or drivers and date range. It then writes trip rows, optional daily subtotal rows,
''' one total row per selected item and a grand total row into Detail_DT, and copies the rows with a
''' nonzero drive time into Abridge_DT. Reset_DataGridView shows one of those two tables in
''' DataGridView1, colours the summary rows and rebuilds the shared Print_Table "Detail_Report" from
''' the visible cells. Initial_DataGrid must run before the tables are filled, because it recreates
''' the grid columns and both tables to match. Another form can set TargetID and CheckDate
''' (yyyyMMdd) before showing this one so that Load runs the report straight away, and the event
''' count cells open Detail_Abnormal in the same way.
''' </summary>
Public Class Detail_Report

    ''' <summary>
    ''' DV keeps the last filtered view that Set_Target built to fill Target_ListBox.
    ''' </summary>
    Private DV As DataView, Show_Event_Grid_Status As Boolean = True
    ''' <summary>
    ''' Load_Data is True only while Cal_Data rebuilds the tables, so the Detail/Abridge menu items
    ''' ignore clicks during a build. Btn_Report_Click sets Target_ID to a quoted list such as
    ''' 'A','B' and uses it to check that something is selected.
    ''' </summary>
    Private Load_Data As Boolean = False, Target_ID As String = ""
    ''' <summary>
    ''' Msg_3, Msg_4 and Msg_5 are written into column 1 to mark a daily subtotal, a per-item total
    ''' and the grand total. Reset_DataGridView colours rows by comparing with them, and the grid
    ''' click handlers skip those rows.
    ''' </summary>
    Private Msg_1 As String = "yyyy 年 MM 月 dd 日", Msg_2 As String = "行車趟次明細表", Msg_3 As String = "小計", Msg_4 As String = "合計", Msg_5 As String = "總計", Msg_Title01 As String = "車輛", Msg_Title02 As String = "路線", Msg_Title03 As String = "駕駛員", Msg_Title04 As String = "開始時間", Msg_Title05 As String = "結束時間", Msg_Title06 As String = "驅動時間", Msg_Title07 As String = "怠速時間", Msg_Title08 As String = "趟次里程", Msg_Title09 As String = "異常累計", Msg_Title10 As String = "最高速度", Msg_Title11 As String = "開始經度", Msg_Title12 As String = "開始緯度", Msg_Title13 As String = "結束經度", Msg_Title14 As String = "結束緯度", Msg_Title15 As String = "跨天行駛"
    ''' <summary>
    ''' NowDT is "Detail" or "Abridge" and picks the table that Reset_DataGridView shows, so the
    ''' chosen view is kept across new queries. Both tables get one column per grid column, named by
    ''' header text.
    ''' </summary>
    Private MyTitle As String = "趟次明細表", NowDT As String = "Detail", Detail_DT As New DataTable, Abridge_DT As New DataTable
    ''' <summary>
    ''' A caller sets these before Show. CheckDate must start with eight digits in yyyyMMdd order,
    ''' because Run_Query slices it by position.
    ''' </summary>
    Public TargetID As String = "", CheckDate As String = ""

    Private Sub Detail_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any error from here to the end of Load is skipped and the next line runs. For example,
        ' if Com_Station has no items, the Items(0) read fails and Load goes on.
        On Error Resume Next
        '-----設定ICON位置-----
        Me.Icon = Set_Icon(Trips.TripsTypeName1)
        Me.Text = Trips.TripsTypeName1 & " - " & Trips.TripsTypeName2 & " - " & MyTitle

        ' Both pickers start at yesterday. Formatting to "yyyy-MM-dd" and converting back drops
        ' the time of day.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")

        ' Dt_1 feeds Com_Station. Each value carries a "station_" or "co_" prefix, and
        ' Com_Station_SelectedIndexChanged and Set_Target split on it to decide how to fill the
        ' target list.
        Dim Dt_1 As New DataTable
        Dt_1.Columns.Add("display")
        Dt_1.Columns.Add("value")

        For Each DR_1 As DataRow In Station_DT.Rows
            Dim DR_2 As DataRow = Dt_1.NewRow
            If DR_1("station_name").ToString = "不顯示" Then
                DR_2(0) = "場站 - " & DR_1("station_name").ToString
            Else
                DR_2(0) = DR_1("station_name").ToString
            End If
            DR_2(1) = "station_" & DR_1("station_id").ToString
            Dt_1.Rows.Add(DR_2)
        Next
        ' For "Trips S" only station entries are offered, so the "co" branch of Set_Target is
        ' never reached there.
        If Trips.TripsTypeName1 <> "Trips S" Then
            For Each DR_1 As DataRow In Co_DT.Rows
                Dim DR_2 As DataRow = Dt_1.NewRow
                If DR_1("co_name").ToString = "不顯示" Then
                    DR_2(0) = "主管機關 - " & DR_1("co_name").ToString
                Else
                    DR_2(0) = DR_1("co_name").ToString
                End If
                DR_2(1) = "co_" & DR_1("co_id").ToString
                Dt_1.Rows.Add(DR_2)
            Next
        End If

        Com_Station.DisplayMember = "display"
        Com_Station.ValueMember = "value"
        Com_Station.DataSource = Dt_1
        Dim A() = Split(Com_Station.Items(0).Row.Itemarray(1).ToString, "_")

        ' Com_Target index 0 lists cars, 1 lines and 2 drivers, which is how Set_Target, Cal_Data
        ' and Initial_DataGrid read it. Item 2 is removed before item 1 so that index 1 still
        ' points at the intended item, leaving cars only.
        Com_Target.SelectedIndex = 0
        If Trips.TripsTypeName1 = "Trips S" Then
            Com_Target.Items.Remove(Com_Target.Items(2))
            Com_Target.Items.Remove(Com_Target.Items(1))
        End If

        ' The grid columns depend on Com_Target.SelectedIndex, so this call must come after the
        ' index is set.
        Call Initial_DataGrid()

        ' Column 0 and columns 9 to 15 are hidden. They still hold values: the click handlers read
        ' column 15 and the column named "Car_ID". Reset_DataGridView hides the same set after
        ' each refill.
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(9).Visible = False
        DataGridView1.Columns(10).Visible = False
        DataGridView1.Columns(11).Visible = False
        DataGridView1.Columns(12).Visible = False
        DataGridView1.Columns(13).Visible = False
        DataGridView1.Columns(14).Visible = False
        DataGridView1.Columns(15).Visible = False

        ' An empty TargetID means the form was opened normally and waits for the user.
        If TargetID <> "" Then Run_Query(sender, e)

    End Sub

    Sub Run_Query(ByVal sender As Object, ByVal e As EventArgs)

        ' CheckDate is cut into year, month and day by position. Both pickers get the same day, so
        ' Cal_Data runs in single-day mode without daily subtotal rows.
        DateTimePicker1.Value = CheckDate.Substring(0, 4) & "-" & CheckDate.Substring(4, 2) & "-" & CheckDate.Substring(6, 2)
        DateTimePicker2.Value = CheckDate.Substring(0, 4) & "-" & CheckDate.Substring(4, 2) & "-" & CheckDate.Substring(6, 2)

        Dim Target_DR() As DataRow, Station_ID As String = ""
        ' Single quotes in the car ID are doubled so that the DataTable.Select expression stays
        ' valid.
        Target_DR = Car_DT.Select("Car_ID = '" & Replace(TargetID, "'", "''") & "'")

        If Target_DR.Length > 0 Then
            Station_ID = Target_DR(0)("Station_ID").ToString
            ' Changing the station fires Com_Station_SelectedIndexChanged, which refills
            ' Target_ListBox through Set_Target, so the car is listed before it is selected by
            ' text. If it is not listed, nothing is selected and Btn_Report_Click exits early.
            Com_Station.SelectedValue = "station_" & Station_ID
            Target_ListBox.SelectedItem = TargetID
            Btn_Report_Click(sender, e)
        Else
            MessageBox.Show("抱歉, 查無 " & TargetID & " 該車資料。")
        End If

    End Sub

    Private Sub Btn_Report_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Report.Click
        ' Each selected item is quoted and followed by a comma, and Mid then drops the last comma.
        ' With no selection the method returns and leaves the grid as it was.
        Target_ID = ""
        For Each Target As String In Target_ListBox.SelectedItems
            Target_ID = Target_ID & "'" & Target & "',"
        Next
        If Target_ID = "" Then Exit Sub
        Target_ID = Mid(Target_ID, 1, Target_ID.Length - 1)
        ' The heading is cleared here and rewritten by Cal_Data.
        Label1.Text = ""
        Call Cal_Data()
    End Sub


    Sub Cal_Data()
        Dim Myda As OleDb.OleDbDataAdapter, T_DT As DataTable, n As Integer
        Dim NDR As DataRow, Show_Dgv As Boolean = True
        Dim Total_Second As Integer = 0, Total_Idle As Integer = 0, Total_Distance As Double = 0, Total_Event As Integer = 0

        ' Initial_DataGrid recreates the columns and both tables, so every run starts from empty
        ' tables. Load_Data stays True until the grid is refilled at the end.
        Call Initial_DataGrid()
        Load_Data = True
        Label1.Text = Format(DateTimePicker1.Value, Msg_1) & " ～ " & Format(DateTimePicker2.Value, Msg_1) & "　　" & Msg_2

        Dim Sort As String = ""
        Dim D1 As Date = DateTimePicker1.Value
        Dim SS As String = ""
        ' One "?" per selected item, for example "?,?,?" for three items. Each branch below turns
        ' the commas into "or Column=" to get "Column=? or Column=? or Column=?". The OleDb
        ' parameters are positional and are added later in the same list order.
        Dim Target_Param As String = String.Join(",", Enumerable.Repeat("?", Target_ListBox.SelectedItems.Count))

        SS = "SELECT "
        SS = SS & "Trips_Table.Car_ID, "
        SS = SS & "Trips_Table.Driver_ID, "
        SS = SS & "Information_Driver.Driver_Name, "
        SS = SS & "Trips_Table.Line_ID, "
        SS = SS & "Information_Line.Line_Name, "
        SS = SS & "Information_Car.Station_ID, "
        SS = SS & "Information_Station.Station_Name, "
        SS = SS & "Trips_Table.Start_DateTime, "
        SS = SS & "Trips_Table.End_DateTime, "
        SS = SS & "Trips_Table.Idle_Time, "
        SS = SS & "Trips_Table.Trip_Distance, "
        SS = SS & "Trips_Table.Max_Speed, "
        SS = SS & "Trips_Table.Start_Lon, "
        SS = SS & "Trips_Table.Start_Lan, "
        SS = SS & "Trips_Table.End_Lon, "
        SS = SS & "Trips_Table.End_Lan, "
        SS = SS & "Trips_Table.Abnormal_Count, "
        SS = SS & "Trips_Table.Over_Day "
        SS = SS & "FROM "
        SS = SS & "(((Trips_Table "
        SS = SS & "Left Outer Join Information_Car On Trips_Table.Car_ID = Information_Car.Car_ID) "
        SS = SS & "Left Outer Join Information_Station On Information_Car.Station_ID = Information_Station.Station_ID) "
        SS = SS & "LEFT JOIN Information_Driver ON Trips_Table.Driver_ID = Information_Driver.Driver_ID) "
        SS = SS & "LEFT JOIN Information_Line ON Trips_Table.Line_ID = Information_Line.Line_ID "
        SS = SS & "Where "

        ' The WHERE column follows the target kind, and the sort puts that column first, then the
        ' other two grouping columns, then start time.
        Select Case Com_Target.SelectedIndex
            Case 0
                SS = SS & "(Trips_Table.Car_ID=" & Target_Param.Replace(",", " or Trips_Table.Car_ID=") & ") "
                Sort = "Trips_Table.Car_ID, Trips_Table.Driver_ID, Trips_Table.Line_ID"
            Case 1
                SS = SS & "(Information_Line.Line_Name=" & Target_Param.Replace(",", " or Information_Line.Line_Name=") & ") "
                Sort = "Trips_Table.Line_ID, Trips_Table.Car_ID, Trips_Table.Driver_ID"
            Case 2
                SS = SS & "(Information_Driver.Driver_Name=" & Target_Param.Replace(",", " or Information_Driver.Driver_Name=") & ") "
                Sort = "Trips_Table.Driver_ID, Trips_Table.Car_ID, Trips_Table.Line_ID"
        End Select

        SS = SS & "And "
        ' The start time is compared as text in 'yyyy-mm-dd hh:nn:ss' form, where nn means minutes
        ' in this SQL. The window runs from 00:00:01 on the first day to 00:00:00 on the day after
        ' the last, so a trip starting exactly at midnight falls into the previous day.
        SS = SS & "(trim(format(Trips_Table.Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between '" & Format(DateTimePicker1.Value, "yyyy-MM-dd") & " 00:00:01' And '" & Format(DateAdd(DateInterval.Day, 1, DateTimePicker2.Value), "yyyy-MM-dd") & " 00:00:00') "
        SS = SS & "And "
        ' Trip_Min_Time is in minutes and is turned into seconds to compare with datediff. A
        ' setting of 2 keeps only trips longer than 120 s. The distance filter is also strictly
        ' greater than its setting.
        SS = SS & "datediff('s',Trips_Table.Start_DateTime,Trips_Table.End_DateTime) > " & 60 * My.Settings.Trip_Min_Time & " "
        SS = SS & "And "
        SS = SS & "CVar(Trips_Table.Trip_Distance) > " & My.Settings.Trip_Min_Distance & " "
        SS = SS & "ORDER BY " & Sort & ", Trips_Table.Start_DateTime"

        Myda = New OleDb.OleDbDataAdapter(SS, Connection)
        For Each Target As String In Target_ListBox.SelectedItems
            Myda.SelectCommand.Parameters.AddWithValue("?", Target)
        Next
        T_DT = New DataTable
        Myda.Fill(T_DT)

        ' With a one-day range no daily subtotal rows are written, since the item total row
        ' already covers that day.
        If DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value) = 0 Then Show_Dgv = False


        ' The outer loop visits the selected items in list order. The inner loop covers every day
        ' including both ends, so a three-day range gives D2 = 0, 1, 2.
        For Each Target In Target_ListBox.SelectedItems
            Dim SubT_Second As Integer = 0, SubT_Idle As Integer = 0, SubT_Distance As Double = 0, SubT_Event As Integer = 0

            For D2 As Integer = 0 To DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value)
                Dim Day_Second As Integer = 0, Day_Idle As Integer = 0, Day_Distance As Double = 0, Day_Event As Integer = 0

                Dim A As Date = DateAdd(DateInterval.Day, D2, DateTimePicker1.Value)
                Dim Target_DR() As DataRow = Nothing, CDT_DR() As DataRow = Nothing
                Dim Target_Column As String = "", CChk_Target As String = "", CDT_Column As String = ""
                Dim Chk_Target As String = "", CChk_Sort As String = "", Chk_Sort As String = ""
                Dim Target_Next_Column As String = ""
                ' Target_Column is the column filtered in T_DT. CChk_Target and CChk_Sort fill
                ' grid columns 1 and 2 and set the Select sort, in the same order Initial_DataGrid
                ' gave those columns.
                Select Case Com_Target.SelectedIndex
                    Case 0
                        Target_Column = "Car_ID"
                        CChk_Target = "Driver_Name"
                        CDT_Column = "Driver_ID"
                        Target_Next_Column = ""
                        CChk_Sort = "Line_Name"
                        Chk_Target = "Line_ID"
                        Chk_Sort = ""
                    Case 1
                        Target_Column = "Line_Name"
                        CChk_Target = "Car_ID"
                        CDT_Column = "Car_ID"
                        Target_Next_Column = ""
                        CChk_Sort = "Driver_Name"
                        Chk_Target = "Driver_ID"
                        Chk_Sort = ""
                    Case 2
                        Target_Column = "Driver_Name"
                        CChk_Target = "Car_ID"
                        CDT_Column = "Car_ID"
                        Target_Next_Column = ""
                        CChk_Sort = "Line_Name"
                        Chk_Target = "Line_ID"
                        Chk_Sort = ""
                End Select

                ' This picks one item's trips for day A from the rows already fetched, using the
                ' same 00:00:01 to next 00:00:00 window as the SQL, with both ends inclusive.
                Target_DR = T_DT.Select(Target_Column & " = '" & Replace(Target.ToString, "'", "''") & "' And Start_DateTime >= '" & Format(A, "yyyy-MM-dd 00:00:01") & "' And Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, A), "yyyy-MM-dd 00:00:00") & "'", CChk_Target & ", " & CChk_Sort, DataViewRowState.CurrentRows)
                Target_Next_Column = ""
                Chk_Sort = ""

                ' In multi-day mode a day with no trips still gets a subtotal row. Its "--:--" in
                ' column 5 keeps it out of Abridge_DT.
                If Target_DR.Length <= 0 Then
                    If Show_Dgv = True Then
                        NDR = Detail_DT.NewRow
                        NDR(0) = ""
                        NDR(1) = Msg_3
                        NDR(2) = Target
                        NDR(3) = ""
                        NDR(4) = Format(A, "yyyy-MM-dd")
                        NDR(5) = "--:--"
                        NDR(6) = "--:--"
                        NDR(7) = "0"
                        NDR(8) = "0"
                        NDR(9) = "0"
                        NDR(10) = "000.000000"
                        NDR(11) = "00.000000"
                        NDR(12) = "000.000000"
                        NDR(13) = "00.000000"
                        NDR(14) = "0"
                        NDR(15) = "--:--"
                        Detail_DT.Rows.Add(NDR)
                    End If
                Else
                    For Each DR As DataRow In Target_DR
                        ' Only rows whose Over_Day text is "0" are shown, and only those are added
                        ' to the sums. Rows with any other value are left out of every total.
                        If DR("Over_Day").ToString = "0" Then
                            NDR = Detail_DT.NewRow
                            With NDR
                                .Item(0) = DR(Target_Column).ToString
                                .Item(1) = DR(CChk_Target).ToString
                                .Item(2) = DR(CChk_Sort).ToString
                                .Item(3) = Format(DR("Start_DateTime"), "HH:mm:ss")
                                .Item(4) = Format(DR("End_DateTime"), "HH:mm:ss")
                                ' Drive time is shown as HH:mm from the hours and minutes of the
                                ' span. 5430 s gives 01:30. Whole days are not part of Hours, so
                                ' 90000 s gives 01:00.
                                .Item(5) = Format(TimeSpan.FromSeconds(DateDiff(DateInterval.Second, CDate(DR("Start_DateTime")), CDate(DR("End_DateTime")))).Hours, "00") & ":" & Format(TimeSpan.FromSeconds(DateDiff(DateInterval.Second, CDate(DR("Start_DateTime")), CDate(DR("End_DateTime")))).Minutes, "00")
                                ' Idle seconds become a TimeSpan string "hh:mm:ss" with the last
                                ' three characters cut off. 330 gives "00:05:30", then "00:05". A
                                ' span of a day or more keeps its day part, as in "1.02:00".
                                .Item(6) = Mid(TimeSpan.FromSeconds(Val(DR("Idle_Time").ToString)).ToString, 1, TimeSpan.FromSeconds(Val(DR("Idle_Time").ToString)).ToString.Length - 3)
                                ' "###0.###" shows at most three decimals with no trailing zeros,
                                ' so 12.5 gives "12.5" and 0 gives "0".
                                .Item(7) = Format(Val(DR("Trip_Distance").ToString), "###0.###")
                                .Item(8) = DR("Abnormal_Count").ToString
                                .Item(9) = DR("Max_Speed").ToString
                                .Item(10) = DR("Start_Lon").ToString
                                .Item(11) = DR("Start_Lan").ToString
                                .Item(12) = DR("End_Lon").ToString
                                .Item(13) = DR("End_Lan").ToString
                                .Item(14) = DR("Over_Day").ToString
                                ' The hidden column 15 keeps the trip date as yyyy-MM-dd for the
                                ' click handlers, which turn it into yyyyMMdd.
                                .Item(15) = Format(DR("Start_DateTime"), "yyyy-MM-dd")
                            End With
                            Detail_DT.Rows.Add(NDR)

                            ' Each value goes into three sums: grand total, per-item total and
                            ' this day.
                            Total_Second += DateDiff(DateInterval.Second, CDate(DR("Start_DateTime")), CDate(DR("End_DateTime")))
                            SubT_Second += DateDiff(DateInterval.Second, CDate(DR("Start_DateTime")), CDate(DR("End_DateTime")))
                            Day_Second += DateDiff(DateInterval.Second, CDate(DR("Start_DateTime")), CDate(DR("End_DateTime")))
                            ' Val reads the leading number in the text, so empty or non-numeric
                            ' text adds 0. A fractional value added to an Integer sum is rounded.
                            Total_Idle += Val(DR("Idle_Time").ToString)
                            SubT_Idle += Val(DR("Idle_Time").ToString)
                            Day_Idle += Val(DR("Idle_Time").ToString)
                            Total_Distance += Val(DR("Trip_Distance").ToString)
                            SubT_Distance += Val(DR("Trip_Distance").ToString)
                            Day_Distance += Val(DR("Trip_Distance").ToString)
                            Total_Event += Val(DR("Abnormal_Count").ToString)
                            SubT_Event += Val(DR("Abnormal_Count").ToString)
                            Day_Event += Val(DR("Abnormal_Count").ToString)
                        End If
                    Next
                    ' The daily subtotal follows that day's trip rows and carries the date in
                    ' column 3. A zero drive time shows "--:--", which also leaves the row out of
                    ' Abridge_DT.
                    If Show_Dgv = True Then
                        NDR = Detail_DT.NewRow
                        NDR(0) = ""
                        NDR(1) = Msg_3
                        NDR(2) = Target
                        NDR(3) = Format(A, "yyyy-MM-dd")
                        NDR(4) = ""
                        If Day_Second = 0 Then
                            NDR(5) = "--:--"
                        Else
                            ' This uses the same cut of the TimeSpan string as the trip rows: 9000
                            ' s gives "02:30:00", then "02:30".
                            NDR(5) = Mid(TimeSpan.FromSeconds(Day_Second).ToString, 1, TimeSpan.FromSeconds(Day_Second).ToString.Length - 3)
                        End If
                        If Day_Idle = 0 Then
                            NDR(6) = "--:--"
                        Else
                            NDR(6) = Mid(TimeSpan.FromSeconds(Day_Idle).ToString, 1, TimeSpan.FromSeconds(Day_Idle).ToString.Length - 3)
                        End If
                        NDR(7) = Format(Day_Distance, "###0.###")
                        NDR(8) = CStr(Day_Event) & " 次"
                        NDR(9) = ""
                        NDR(10) = ""
                        NDR(11) = ""
                        NDR(12) = ""
                        NDR(13) = ""
                        NDR(14) = ""
                        NDR(15) = "--:--"
                        Detail_DT.Rows.Add(NDR)
                    End If
                End If
            Next
            ' Every selected item gets one total row marked Msg_4 after its days, even when it had
            ' no trips.
            NDR = Detail_DT.NewRow
            NDR(0) = ""
            NDR(1) = Msg_4
            NDR(2) = Target
            NDR(3) = ""
            NDR(4) = ""
            If SubT_Second = 0 Then
                NDR(5) = "--:--"
            Else
                NDR(5) = Mid(TimeSpan.FromSeconds(SubT_Second).ToString, 1, TimeSpan.FromSeconds(SubT_Second).ToString.Length - 3)
            End If
            If SubT_Idle = 0 Then
                NDR(6) = "--:--"
            Else
                NDR(6) = Mid(TimeSpan.FromSeconds(SubT_Idle).ToString, 1, TimeSpan.FromSeconds(SubT_Idle).ToString.Length - 3)
            End If
            NDR(7) = Format(SubT_Distance, "###0.###")
            NDR(8) = CStr(SubT_Event) & " 次"
            NDR(9) = ""
            NDR(10) = ""
            NDR(11) = ""
            NDR(12) = ""
            NDR(13) = ""
            NDR(14) = ""
            NDR(15) = "--:--"
            Detail_DT.Rows.Add(NDR)
        Next

        ' A single grand total row marked Msg_5 closes the table.
        NDR = Detail_DT.NewRow
        NDR(0) = ""
        NDR(1) = Msg_5
        NDR(2) = ""
        NDR(3) = ""
        NDR(4) = ""
        If Total_Second = 0 Then
            NDR(5) = "--:--"
        Else
            NDR(5) = Mid(TimeSpan.FromSeconds(Total_Second).ToString, 1, TimeSpan.FromSeconds(Total_Second).ToString.Length - 3)
        End If
        If Total_Idle = 0 Then
            NDR(6) = "--:--"
        Else
            NDR(6) = Mid(TimeSpan.FromSeconds(Total_Idle).ToString, 1, TimeSpan.FromSeconds(Total_Idle).ToString.Length - 3)
        End If
        NDR(7) = Format(Total_Distance, "###0.###")
        NDR(8) = CStr(Total_Event) & " 次"
        NDR(9) = ""
        NDR(10) = ""
        NDR(11) = ""
        NDR(12) = ""
        NDR(13) = ""
        NDR(14) = ""
        NDR(15) = "--:--"
        Detail_DT.Rows.Add(NDR)

        ' Abridge_DT gets every row whose drive time in column 5 is not "--:--". That covers trip
        ' rows and summary rows with time, copied field by field with the same column positions.
        If Not (Detail_DT Is Nothing) AndAlso Detail_DT.Rows.Count > 0 Then
            For Each DR As DataRow In Detail_DT.Rows
                If DR(5).ToString <> "--:--" Then
                    Dim NewABDR As DataRow = Abridge_DT.NewRow()
                    For i As Integer = 0 To DR.ItemArray.Length - 1
                        NewABDR(i) = DR(i)
                    Next
                    Abridge_DT.Rows.Add(NewABDR)
                End If
            Next
        End If

        ' Whichever view NowDT names is shown. Load_Data is cleared only after the grid and print
        ' table are rebuilt.
        Call Reset_DataGridView(NowDT)
        Load_Data = False

    End Sub

    Private Sub Com_Station_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Com_Station.SelectedIndexChanged
        ' A value such as "co_5" splits to "co". "co" entries force car mode and lock the target
        ' kind, because Set_Target lists only cars for them. Set_Target clears the list first, so
        ' a second call from Com_Target's handler does not duplicate items.
        Dim A() = Split(Com_Station.SelectedValue.ToString, "_")

        If A(0).ToString = "co" Then
            Com_Target.SelectedIndex = 0
            Com_Target.Enabled = False
        Else
            Com_Target.Enabled = True
        End If

        Set_Target(A(0).ToString)
    End Sub

    Sub Set_Target(ByVal Type As String)

        ' The button is enabled here and disabled again at the end if no items were listed.
        Target_ListBox.Items.Clear()
        Btn_Report.Enabled = True

        If Type = "station" Then
            ' Val turns the ID into a number before it goes into the filter, so "007" becomes '7'.
            Dim Station_ID As String = Replace(Com_Station.SelectedValue.ToString, "station_", "")

            Select Case Com_Target.SelectedIndex
                Case 0
                    DV = New DataView(Car_DT, "Station_ID = '" & Val(Station_ID) & "'", "Car_ID", DataViewRowState.CurrentRows)
                    For Each DR_1 As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(DR_1("Car_ID").ToString)
                    Next
                Case 1
                    ' Lines are not filtered by station. Every row of Line_DT is listed, in table
                    ' order.
                    DV = New DataView(Line_DT, "", "", DataViewRowState.CurrentRows)
                    For Each DR_1 As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(DR_1("Line_Name").ToString)
                    Next
                Case 2
                    DV = New DataView(Driver_DT, "Station_ID = '" & Val(Station_ID) & "'", "Driver_ID", DataViewRowState.CurrentRows)
                    For Each DR_1 As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(DR_1("Driver_Name").ToString)
                    Next
            End Select
        ElseIf Type = "co" Then
            Dim Co_ID As String = Replace(Com_Station.SelectedValue.ToString, "co_", "")
            ' For a "co" entry only cars with a matching CO_ID are listed, sorted by Car_ID.
            DV = New DataView(Car_DT, "CO_ID = '" & Val(Co_ID) & "'", "Car_ID", DataViewRowState.CurrentRows)
            For Each DR_1 As DataRow In DV.ToTable.Rows
                Target_ListBox.Items.Add(DR_1("Car_ID").ToString)
            Next
        End If
        If Target_ListBox.Items.Count = 0 Then Btn_Report.Enabled = False
    End Sub

    Private Sub Com_Target_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Com_Target.SelectedIndexChanged
        ' Errors are skipped, for example when Com_Station has no selected value yet and
        ' SelectedValue.ToString fails.
        On Error Resume Next

        Dim A() = Split(Com_Station.SelectedValue.ToString, "_")
        Set_Target(A(0).ToString)

    End Sub

    Private Sub Detail_Report_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Print_Forms and Print_Title are shared with other code. They name this report and its
        ' heading while the form is active, and Deactivate clears Print_Forms.
        Print_Forms = "Detail_Report"
        Print_Title = Label1.Text
    End Sub

    Private Sub Detail_Report_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Print_Forms = ""
    End Sub

    Private Sub DataGridView1_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' The hand cursor marks column 8 (the underlined event count) and anything to its right.
        ' Columns 9 to 15 are hidden, so in practice only column 8 shows it.
        If e.ColumnIndex < 8 Then
            DataGridView1.Cursor = Cursors.Default
        Else
            DataGridView1.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub DataGridView1_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        DataGridView1.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' HyperLink = 1 opens the abnormal-event form on a single click. Any other value uses the
        ' double-click handler below, which makes the same checks.
        If My.Settings.HyperLink = 1 Then
            If sender.Currentcelladdress.X < 8 Then Exit Sub
            ' A zero count opens nothing, and subtotal, item total and grand total rows are
            ' refused by their column 1 marker.
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells.Item(sender.Currentcelladdress.X).Value = "0" Then Exit Sub
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_3 Then
                MessageBox.Show("不提供小計查詢.")
                Exit Sub
            ElseIf DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_4 Then
                MessageBox.Show("不提供合計查詢.")
                Exit Sub
            ElseIf DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_5 Then
                MessageBox.Show("不提供總計查詢.")
                Exit Sub
            End If
            ' Every target kind gives the grid a column named "Car_ID", so it can be read by name.
            ' Removing the hyphens from the hidden date gives yyyyMMdd, the shape Run_Query
            ' expects of CheckDate.
            Dim A As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
            Dim B1 As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(15).Value
            B1 = B1.Replace("-", "")
            Dim Detail_Report_Abnormal As New Detail_Abnormal
            Detail_Report_Abnormal.TargetID = A
            Detail_Report_Abnormal.CheckDate = B1
            Detail_Report_Abnormal.Show()

        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If My.Settings.HyperLink <> 1 Then
            If sender.Currentcelladdress.X < 8 Then Exit Sub
            ' These are the same checks as in CellClick, applied on double click when HyperLink is
            ' not 1.
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells.Item(sender.Currentcelladdress.X).Value = "0" Then Exit Sub
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_3 Then
                MessageBox.Show("不提供小計查詢.")
                Exit Sub
            ElseIf DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_4 Then
                MessageBox.Show("不提供合計查詢.")
                Exit Sub
            ElseIf DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_5 Then
                MessageBox.Show("不提供總計查詢.")
                Exit Sub
            End If
            Dim A As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
            Dim B1 As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(15).Value
            B1 = B1.Replace("-", "")
            Dim Detail_Report_Abnormal As New Detail_Abnormal
            Detail_Report_Abnormal.TargetID = A
            Detail_Report_Abnormal.CheckDate = B1
            Detail_Report_Abnormal.Show()
        End If
    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' The Apps (context menu) key opens the menu in the grid centre.
        If e.KeyValue = Keys.Apps AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(CInt(DataGridView1.Width / 2), CInt(DataGridView1.Height / 2)))
        End If
    End Sub

    Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        ' The menu opens only for a right click on a grid that has rows, at the pointer position.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Sub Print_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Print_ToolStrip.Click
        ' The print form is modal, so this form waits until it closes.
        Dim PF = New Print_Form
        PF.ShowDialog()
    End Sub

    Private Sub Detail_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail_ToolStrip.Click
        ' Clicks are ignored during Cal_Data. The two menu items toggle, so the item for the view
        ' on screen is disabled.
        If Load_Data = True Then Exit Sub
        Detail_ToolStrip.Enabled = False
        Abridge_ToolStrip.Enabled = True
        NowDT = "Detail"
        Call Reset_DataGridView(NowDT)
    End Sub

    Private Sub Abridge_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abridge_ToolStrip.Click
        If Load_Data = True Then Exit Sub
        Abridge_ToolStrip.Enabled = False
        Detail_ToolStrip.Enabled = True
        NowDT = "Abridge"
        Call Reset_DataGridView(NowDT)
    End Sub

    Sub Reset_DataGridView(ByVal Type As String)

        ' The grid is refilled from a copy of the chosen table, with every cell holding a string.
        DataGridView1.Rows.Clear()

        Dim D_Table As DataTable

        If Type = "Detail" Then
            D_Table = Detail_DT.Copy
        Else
            D_Table = Abridge_DT.Copy

        End If

        For Each DR_3 As DataRow In D_Table.Rows
            DataGridView1.Rows.Add()

            With DataGridView1.Rows(DataGridView1.Rows.Count - 1)
                .Cells(0).Value = DR_3(0).ToString
                .Cells(1).Value = DR_3(1).ToString
                .Cells(2).Value = DR_3(2).ToString
                .Cells(3).Value = DR_3(3).ToString
                .Cells(4).Value = DR_3(4).ToString
                .Cells(5).Value = DR_3(5).ToString
                .Cells(6).Value = DR_3(6).ToString
                .Cells(7).Value = DR_3(7).ToString
                .Cells(8).Value = DR_3(8).ToString
                .Cells(9).Value = DR_3(9).ToString
                .Cells(10).Value = DR_3(10).ToString
                .Cells(11).Value = DR_3(11).ToString
                .Cells(12).Value = DR_3(12).ToString
                .Cells(13).Value = DR_3(13).ToString
                .Cells(14).Value = DR_3(14).ToString
                .Cells(15).Value = DR_3(15).ToString
            End With

            ' Subtotal rows turn blue, item totals green and the grand total red. MakeColor
            ' colours the last grid row, so it must be called right after that row is added.
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_3 Then MakeColor(1)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_4 Then MakeColor(2)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_5 Then MakeColor(3)

        Next

        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(9).Visible = False
        DataGridView1.Columns(10).Visible = False
        DataGridView1.Columns(11).Visible = False
        DataGridView1.Columns(12).Visible = False
        DataGridView1.Columns(13).Visible = False
        DataGridView1.Columns(14).Visible = False
        DataGridView1.Columns(15).Visible = False
        ' Mono shares the width among the Fill columns again only on a layout, not when some are hidden.
        DataGridView1.PerformLayout()

        ' The hex strings carry no alpha, so FromArgb(Int32) gives a transparent colour. The loop
        ' below rebuilds each colour with alpha 255. Even rows (0, 2, …) take Color2 and odd rows
        ' take Color1.
        Dim Color1 As String = "#FEFFEF"
        Dim Color2 As String = "#E7E7DF"
        Dim sBgcolor1 As Color = System.Drawing.Color.FromArgb(Convert.ToInt32(Color1.Replace("#", ""), 16))
        Dim sBgcolor2 As Color = System.Drawing.Color.FromArgb(Convert.ToInt32(Color2.Replace("#", ""), 16))

        For Row As Integer = 0 To DataGridView1.Rows.Count - 1
            If Row Mod 2 = 0 Then
                For Col As Integer = 0 To DataGridView1.Rows(Row).Cells.Count - 1
                    DataGridView1.Rows(Row).Cells(Col).Style.BackColor = Drawing.Color.FromArgb(255, sBgcolor2.R, sBgcolor2.G, sBgcolor2.B)
                Next
            Else
                For Col As Integer = 0 To DataGridView1.Rows(Row).Cells.Count - 1
                    DataGridView1.Rows(Row).Cells(Col).Style.BackColor = Drawing.Color.FromArgb(255, sBgcolor1.R, sBgcolor1.G, sBgcolor1.B)
                Next
            End If
        Next

        ' The shared "Detail_Report" table is replaced on every refill. It gets one column per
        ' visible grid column, named by header text, in grid order.
        Print_Title = Label1.Text
        If Print_Table.Tables("Detail_Report") Is Nothing = False Then Print_Table.Tables.Remove("Detail_Report")
        Print_Table.Tables.Add("Detail_Report")

        For Each Col As DataGridViewColumn In DataGridView1.Columns
            If Col.Visible = True Then Print_Table.Tables("Detail_Report").Columns.Add(Col.HeaderText)
        Next

        For Row As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim Print_DR_1 As DataRow = Print_Table.Tables("Detail_Report").NewRow
            ' Start counts only visible cells, so with columns 0 and 9 to 15 hidden, grid columns
            ' 1 to 8 land in print columns 0 to 7.
            Dim Start As Integer = 0
            For Col As Integer = 0 To DataGridView1.Rows(Row).Cells.Count - 1
                If DataGridView1.Rows(Row).Cells(Col).Visible = True Then
                    Print_DR_1(Start) = DataGridView1.Rows(Row).Cells(Col).Value
                    Start += 1
                End If
            Next
            Print_Table.Tables("Detail_Report").Rows.Add(Print_DR_1)
        Next

    End Sub

    Sub MakeColor(ByVal type As Integer)
        ' Types outside 1 to 3 leave Font_Color at its default value.
        Dim Font_Color As Color
        Select Case type
            Case 1
                Font_Color = System.Drawing.Color.Blue
            Case 2
                Font_Color = System.Drawing.Color.Green
            Case 3
                Font_Color = System.Drawing.Color.Red
        End Select

        With DataGridView1.Rows(DataGridView1.RowCount - 1)
            For Each Cell As DataGridViewCell In .Cells
                Cell.Style.ForeColor = Font_Color
            Next
        End With
    End Sub

    Sub Initial_DataGrid()

        ' The first three columns follow the target kind. The target comes first, and the order
        ' matches the one Cal_Data uses to fill columns 0 to 2.
        DataGridView1.Columns.Clear()

        Select Case Com_Target.SelectedIndex
            Case 0
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
            Case 1
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
            Case 2
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
        End Select

        DataGridView1.Columns.Add("Trip_Start_DateTime", Msg_Title04)
        DataGridView1.Columns.Add("Trip_EndTime", Msg_Title05)
        DataGridView1.Columns.Add("Work_Time", Msg_Title06)
        DataGridView1.Columns.Add("Trip_Idle_Time", Msg_Title07)
        DataGridView1.Columns.Add("Trip_Distance", Msg_Title08)
        DataGridView1.Columns.Add("Trip_Event_Count", Msg_Title09)
        ' The event count column is underlined to look like a link, matching the hand cursor and
        ' the click handlers.
        DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New System.Drawing.Font(DataGridView1.Font.Name, DataGridView1.Font.Size, System.Drawing.FontStyle.Underline)
        DataGridView1.Columns.Add("Trip_Max_Speed", Msg_Title10)
        DataGridView1.Columns.Add("Trip_Start_Lon", Msg_Title11)
        DataGridView1.Columns.Add("Trip_Start_Lan", Msg_Title12)
        DataGridView1.Columns.Add("Trip_End_Lon", Msg_Title13)
        DataGridView1.Columns.Add("Trip_End_Lan", Msg_Title14)
        DataGridView1.Columns.Add("Trip_Over_Day", Msg_Title15)
        DataGridView1.Columns.Add("Data_Date", "日期")

        ' Sorting is turned off so that summary rows stay below the trips they sum.
        For Each Col As DataGridViewColumn In DataGridView1.Columns
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' New tables are built with one column per grid column, because Cal_Data and
        ' Reset_DataGridView address them by position.
        Detail_DT = New DataTable
        Abridge_DT = New DataTable
        For Each Col As DataGridViewColumn In DataGridView1.Columns
            Detail_DT.Columns.Add(Col.HeaderText)
            Abridge_DT.Columns.Add(Col.HeaderText)
        Next

    End Sub

    Private Sub Btn_Day1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day1.Click
        ' Yesterday only.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day2.Click
        ' The day before yesterday only.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day3.Click
        ' A two-day range, from the day before yesterday to yesterday.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day4.Click
        ' Today only.
        DateTimePicker1.Value = Format(Now, "yyyy-MM-dd")
        DateTimePicker2.Value = Format(Now, "yyyy-MM-dd")
    End Sub

End Class
