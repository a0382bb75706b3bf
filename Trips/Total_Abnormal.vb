' Builds a per-day report of abnormal driving events (Speed, RPM1, Acc, Brake, Idle, RPM2) for the
' cars, lines, drivers or stations picked in Target_ListBox over a date range, and shows it in
' DataGridView1. Com_Station and Com_Target decide what Set_Target lists. Btn_Report hands the
' selection to Cal_Data, which queries the events once, splits them in memory by item and by day
' into Detail_DT, and adds each day's mileage from Trips_Table. Abridge_DT keeps the same rows
' minus those whose total is zero, and Reset_DataGridView shows either table and copies the
' visible grid into the shared print table. The six enable flags read from Events_Setting control
' both what is counted and which event columns show, and Load_Data blocks the menu actions while a
' report is being built.
Imports System.Drawing.Printing

Public Class Total_Abnormal
    Dim DV As DataView
    Dim Show_Event_Grid_Status As Boolean = True
    ''' <summary>
    ''' Cal_Data sets this to True when it starts and back to False when it ends. While it is True,
    ''' the report button and the view, print and pie-chart menu items return at once.
    ''' </summary>
    Dim Load_Data As Boolean = False
    ''' <summary>
    ''' Btn_Report rebuilds this as a quoted, comma-separated list of the selected items. For
    ''' example, items A and B give 'A','B'.
    ''' </summary>
    Dim Target_ID As String = ""

    ''' <summary>
    ''' Date pattern for the range shown in the report heading. Msg_3 to Msg_5 are the labels put in
    ''' the first column of subtotal, per-item total and grand total rows. Reset_DataGridView,
    ''' CellClick and the pie chart find those rows by comparing the first cell with these labels.
    ''' </summary>
    Dim Msg_1 As String = "yyyy 年 MM 月 dd 日"
    Dim Msg_2 As String = "異常事件表"
    Dim Msg_3 As String = "小計"
    Dim Msg_4 As String = "合計"
    Dim Msg_5 As String = "總計"

    ''' <summary>
    ''' Header texts for the grid columns. Initial_DataGrid also uses them as the column names of
    ''' Detail_DT and Abridge_DT. A DataTable rejects duplicate column names, so the headers used in
    ''' one layout must stay distinct.
    ''' </summary>
    Dim Msg_Title01 As String = "日期"
    Dim Msg_Title02 As String = "車輛"
    Dim Msg_Title03 As String = "路線"
    Dim Msg_Title04 As String = "駕駛員"
    Dim Msg_Title05 As String = "超速"
    Dim Msg_Title06 As String = "超轉"
    Dim Msg_Title07 As String = "急加速"
    Dim Msg_Title08 As String = "急減速"
    Dim Msg_Title09 As String = "怠速"
    Dim Msg_Title10 As String = "油電車超轉"
    Dim Msg_Title11 As String = "合計"
    Dim Msg_Title12 As String = "累計里程"

    Dim MyTitle As String = "異常事件統計表"
    ''' <summary>
    ''' One flag per event type: sb follows the Speed setting, rb1 RPM1, ib Idle, ab Acc, bb Brake
    ''' and rb2 RPM2. A flag turns False when Events_Setting has Enable "0" for that event. A False
    ''' flag hides the event's grid column and stops that event from being counted.
    ''' </summary>
    Dim sb As Boolean = True
    Dim rb1 As Boolean = True
    Dim ib As Boolean = True
    Dim ab As Boolean = True
    Dim bb As Boolean = True
    Dim rb2 As Boolean = True
    ''' <summary>
    ''' Chooses which table Reset_DataGridView shows, "Detail" or "Abridge". Only the two
    ''' context-menu items change it, so the chosen view is kept across report runs.
    ''' </summary>
    Dim NowDT As String = "Detail"

    ''' <summary>
    ''' Initial_DataGrid recreates both tables with one untyped text column per grid column, so
    ''' their column order always matches the grid. Cal_Data fills Detail_DT and then derives
    ''' Abridge_DT from it.
    ''' </summary>
    Dim Detail_DT As New DataTable
    Dim Abridge_DT As New DataTable
    ''' <summary>
    ''' False only when both pickers fall on the same calendar day. It decides the print table name,
    ''' whether column 1 is shown, and whether a per-item total row is added.
    ''' </summary>
    Dim MultiDay As Boolean = True   '決定是否為單日資料


    ''' <summary>
    ''' The whole handler runs under On Error Resume Next. Any statement that fails, such as a query
    ''' on a missing table, is skipped and the steps after it still run.
    ''' </summary>
    Private Sub Total_Abnormal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        ' Both pickers start at yesterday, the same preset as Btn_Day1.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now()), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now()), "yyyy-MM-dd")


        ' Fills Com_Station. The first entry is an all-stations entry with value station_0. Then
        ' comes one entry per station, with value station_<station_id>, and one per CO_DT row,
        ' with value co_<co_id>. The selection handlers split this value on "_" to get the prefix
        ' and the id back.
        If Not (Station_DT Is Nothing) AndAlso Station_DT.Rows.Count > 0 Then
            Dim DT4 As New DataTable
            Dim NewRow As DataRow
            Dim Itemarray As Array
            DT4.Columns.Add("display")
            DT4.Columns.Add("value")
            NewRow = DT4.NewRow
            NewRow(0) = "全部場站"
            NewRow(1) = "station_0"
            DT4.Rows.Add(NewRow)

            For Each DR As DataRow In Station_DT.Rows
                NewRow = DT4.NewRow
                ' The prefix is added to the display text only when the name equals that exact
                ' literal. Every other name is shown unchanged.
                If DR("station_name").ToString = "不顯示" Then
                    NewRow(0) = "場站 - " & DR("station_name").ToString
                Else
                    NewRow(0) = DR("station_name").ToString
                End If
                NewRow(1) = "station_" & DR("station_id").ToString
                DT4.Rows.Add(NewRow)
            Next
            For Each DR As DataRow In CO_DT.Rows
                NewRow = DT4.NewRow
                If DR("co_name").ToString = "不顯示" Then
                    NewRow(0) = "主管機關 - " & DR("co_name").ToString
                Else
                    NewRow(0) = DR("co_name").ToString
                End If
                NewRow(1) = "co_" & DR("co_id").ToString
                DT4.Rows.Add(NewRow)
            Next

            Com_Station.DisplayMember = "display"
            Com_Station.ValueMember = "value"
            Com_Station.DataSource = DT4

            Itemarray = Split(Com_Station.Items.Item(0).Row.Itemarray(1).ToString, "_")
            ' Index 1 is the first real station, so the all-stations entry is not the default.
            ' Changing SelectedIndex raises SelectedIndexChanged, which fills Target_ListBox
            ' through Set_Target before the grid columns are built below.
            Com_Station.SelectedIndex = 1
            Com_Target.SelectedIndex = 0
        End If

        Dim SelectString As String
        Dim Ada As OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim NewDR As DataRow

        ' The event switches are read here so the first empty grid already hides disabled event
        ' columns. Cal_Data reads them again for each report.
        SelectString = "Select * from Events_Setting"
        Ada = New OleDb.OleDbDataAdapter(SelectString, Connection)
        DT = New DataTable
        Ada.Fill(DT)

        ' Only a row whose Enable is exactly "0" clears a flag. An event missing from
        ' Events_Setting, or set to any other value, keeps its flag True.
        For Each NewDR In DT.Rows
            'Get_Events 
            Select Case NewDR("Event_Name").ToString
                Case "Speed"
                    If NewDR("Enable").ToString = "0" Then
                        sb = False
                    End If
                Case "RPM1"
                    If NewDR("Enable").ToString = "0" Then
                        rb1 = False
                    End If
                Case "Acc"
                    If NewDR("Enable").ToString = "0" Then
                        ab = False
                    End If
                Case "Brake"
                    If NewDR("Enable").ToString = "0" Then
                        bb = False
                    End If
                Case "Idle"
                    If NewDR("Enable").ToString = "0" Then
                        ib = False
                    End If
                Case "RPM2"
                    If NewDR("Enable").ToString = "0" Then
                        rb2 = False
                    End If
            End Select
        Next

        ' Initial_DataGrid chooses the column layout from Com_Station and Com_Target, so both must
        ' already hold their selections.
        Initial_DataGrid()
        If Com_Station.SelectedIndex = 0 Then
            ' In the all-station layout, column 3 is Line_Name, which Cal_Data never fills there.
            DataGridView1.Columns(3).Visible = False
        End If

        DataGridView1.Columns(4).Visible = sb
        DataGridView1.Columns(5).Visible = rb1
        DataGridView1.Columns(6).Visible = ab
        DataGridView1.Columns(7).Visible = bb
        DataGridView1.Columns(8).Visible = ib
        DataGridView1.Columns(9).Visible = rb2

    End Sub

    ''' <summary>
    ''' Ignores the click while a report is still being built, and when no item is selected.
    ''' </summary>
    Private Sub Btn_Report_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Report.Click
        Dim TmpID As String

        If Load_Data = True Then
            Exit Sub
        End If
        Target_ID = ""
        ' For example, selecting A and B gives "'A','B',". The trailing comma is cut off below
        ' with the 1-based Mid, which leaves "'A','B'".
        For Each TmpID In Target_ListBox.SelectedItems
            Target_ID = Target_ID & "'" & TmpID & "',"
        Next
        If Target_ID = "" Then
            Exit Sub
        End If

        Target_ID = Mid(Target_ID, 1, Target_ID.Length - 1)
        Label1.Text = ""
        Cal_Data()

    End Sub

    ''' <summary>
    ''' Builds the whole report in one pass. It resets the flags and the tables, queries the events
    ''' in the range, then walks each selected item and each day, turning the matching events into
    ''' Detail rows with mileage. It adds total rows, derives Abridge_DT, and finally redisplays the
    ''' grid. It uses the same Connection for every query and reader.
    ''' </summary>
    Sub Cal_Data()
        ' There are three levels of counters for the six event types. EventCount_All_* covers the
        ' whole report and fills the grand total row. EventCount_* restarts for each selected item
        ' and fills that item's total row. EventCount_Day_* restarts for each output row. A
        ' counter rises only while that event's flag is True.
        Dim EventCount_All_Speed As Integer = 0   '全部事件超速合計
        Dim EventCount_All_RPM1 As Integer = 0   '全部事件超轉1合計
        Dim EventCount_All_Acc As Integer = 0   '全部事件急加速合計
        Dim EventCount_All_Brake As Integer = 0   '全部事件急減速合計
        Dim EventCount_All_Idle As Integer = 0   '全部事件怠速過久合計
        Dim EventCount_All_RPM2 As Integer = 0   '全部事件超轉2合計

        Dim EventCount_Speed As Integer = 0   '事件超速合計
        Dim EventCount_RPM1 As Integer = 0   '事件超轉1合計
        Dim EventCount_Acc As Integer = 0   '事件急加速合計
        Dim EventCount_Brake As Integer = 0   '事件急減速合計
        Dim EventCount_Idle As Integer = 0   '事件怠速過久合計
        Dim EventCount_RPM2 As Integer = 0   '事件超轉2合計

        Dim EventCount_Day_Speed As Integer = 0   '每天事件超速合計
        Dim EventCount_Day_RPM1 As Integer = 0   '每天事件超轉1合計
        Dim EventCount_Day_Acc As Integer = 0   '每天事件急加速合計
        Dim EventCount_Day_Brake As Integer = 0   '每天事件急減速合計
        Dim EventCount_Day_Idle As Integer = 0   '每天事件怠速過久合計
        Dim EventCount_Day_RPM2 As Integer = 0   '每天事件超轉2合計

        Dim ID As Object
        Dim Checkvalue As String

        Dim start_date, End_date As DateTime
        Dim SelectString, OrderString As String
        Dim Ada As OleDb.OleDbDataAdapter
        Dim DT_Event As DataTable
        Dim NewDR, tmpdr As DataRow
        Dim TmpEvent_DT As DataTable   '單車,某日,某事件資料表
        Dim Distance_SQL As String

        ' All flags go back to True before Events_Setting is read again. This way, an event
        ' enabled since the last report is counted and shown again.
        sb = True
        rb1 = True
        ab = True
        bb = True
        ib = True
        rb2 = True
        Load_Data = True

        ' Rebuilds the grid columns and replaces Detail_DT and Abridge_DT with empty tables, so
        ' rows from an earlier report never carry over.
        Initial_DataGrid()
        Label1.Text = Format(DateTimePicker1.Value, Msg_1) & " ～ " & Format(DateTimePicker2.Value, Msg_1) & "　　" & Msg_2

        start_date = DateTimePicker1.Value
        End_date = DateTimePicker2.Value
        SelectString = "Select * from Events_Setting"
        Ada = New OleDb.OleDbDataAdapter(SelectString, Connection)
        DT_Event = New DataTable
        Ada.Fill(DT_Event)

        For Each NewDR In DT_Event.Rows
            'Get_Events 
            Select Case NewDR("Event_Name").ToString
                Case "Speed"
                    If NewDR("Enable").ToString = "0" Then
                        sb = False
                    End If
                Case "RPM1"
                    If NewDR("Enable").ToString = "0" Then
                        rb1 = False
                    End If
                Case "Acc"
                    If NewDR("Enable").ToString = "0" Then
                        ab = False
                    End If
                Case "Brake"
                    If NewDR("Enable").ToString = "0" Then
                        bb = False
                    End If
                Case "Idle"
                    If NewDR("Enable").ToString = "0" Then
                        ib = False
                    End If
                Case "RPM2"
                    If NewDR("Enable").ToString = "0" Then
                        rb2 = False
                    End If
            End Select
        Next
        DataGridView1.Rows.Clear()

        OrderString = ""
        ' One "?" per selected item, so three items give "?,?,?". Replacing each comma below turns
        ' this into "(Events_Table.Car_ID=? or Events_Table.Car_ID=? or Events_Table.Car_ID=?)".
        Dim ParamMarks As String = String.Join(",", Enumerable.Repeat("?", Target_ListBox.SelectedItems.Count))

        SelectString = "Select "
        SelectString &= "Events_Table.Car_ID, "
        SelectString &= "Events_Table.Driver_ID, "
        SelectString &= "Information_Driver.Driver_Name, "
        SelectString &= "Events_Table.Line_ID, "
        SelectString &= "Information_Line.Line_Name, "
        SelectString &= "Events_Table.Start_DateTime, "
        SelectString &= "Events_Table.Event_ID, "
        SelectString &= "Events_Index.Event_Name, "
        SelectString &= "Information_Car.Station_ID, "
        SelectString &= "Information_Station.Station_Name "
        SelectString &= "From "
        ' Every join is a left outer join, so an event stays in the result even when its car,
        ' station, driver, event name or line has no match. Its name fields then arrive empty, and
        ' the grouping below puts such events in the "0" bucket.
        SelectString &= "((((Events_Table "
        SelectString &= "Left Outer Join Information_Car On Events_Table.Car_ID = Information_Car.Car_ID) "
        SelectString &= "Left Outer Join Information_Station On Information_Car.Station_ID = Information_Station.Station_ID) "
        SelectString &= "Left Outer Join Information_Driver On Events_Table.Driver_ID = Information_Driver.Driver_ID) "
        SelectString &= "Left Outer Join Events_Index On Events_Table.Event_ID = Events_Index.Event_ID) "
        SelectString &= "Left Outer Join Information_Line On Events_Table.Line_ID = Information_Line.Line_ID "
        SelectString &= "Where "
        ' With one station or one co chosen, only the selected items are read, matched by car id,
        ' line name or driver name according to Com_Target. A co entry always uses car id, because
        ' it forces Com_Target to 0. In all-station mode there is no item filter, so every event
        ' in the date range is read.
        If Com_Station.SelectedIndex > 0 Then
            Select Case Com_Target.SelectedIndex
                Case 0
                    SelectString &= "(Events_Table.Car_ID=" & ParamMarks.Replace(",", " or Events_Table.Car_ID=") & ") "
                    ' The sort keys start with the target column, which matches the order Cal_Data
                    ' groups the rows in memory.
                    OrderString = "Events_Table.Car_ID, Events_Table.Driver_ID, Events_Table.Line_ID"
                Case 1
                    SelectString &= "(Information_Line.Line_Name=" & ParamMarks.Replace(",", " or Information_Line.Line_Name=") & ") "
                    OrderString = "Events_Table.Line_ID, Events_Table.Car_ID, Events_Table.Driver_ID"
                Case 2
                    SelectString &= "(Information_Driver.Driver_Name=" & ParamMarks.Replace(",", " or Information_Driver.Driver_Name=") & ") "
                    OrderString = "Events_Table.Driver_ID, Events_Table.Car_ID, Events_Table.Line_ID"
            End Select
            SelectString &= "AND "
        End If
        ' The start time is compared as formatted text. The fixed-width yyyy-mm-dd hh:nn:ss form
        ' sorts in time order, so Between works on the strings. For a range from day D to day E,
        ' the window runs from D 00:00:01 to E+1 00:00:00, so an event at exactly midnight counts
        ' toward the day before it.
        SelectString &= "(trim(format(Events_Table.Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between '" & Format(DateTimePicker1.Value, "yyyy-MM-dd 00:00:01") & "' And '" & Format(DateAdd(DateInterval.Day, 1, DateTimePicker2.Value), "yyyy-MM-dd 00:00:00") & "') " '因為結束日期必須包含 起始日+1 0:0:0 所以必須要多一個日期


        If Com_Station.SelectedIndex = 0 Then
            SelectString &= "Order by Information_Station.Station_ID, Start_DateTime, Events_Table.Event_ID"
        Else
            SelectString &= "Order by " & OrderString & ", Events_Table.Event_ID, Start_DateTime"
        End If

        ' OleDb parameters are positional, so they are added in the same order that SelectedItems
        ' produced the "?" marks. In all-station mode the query has no marks, and no parameters
        ' are added.
        Ada = New OleDb.OleDbDataAdapter(SelectString, Connection)
        If Com_Station.SelectedIndex > 0 Then
            For Each SelItem As Object In Target_ListBox.SelectedItems
                Ada.SelectCommand.Parameters.AddWithValue("?", SelItem.ToString)
            Next
        End If
        DT_Event = New DataTable
        Ada.Fill(DT_Event)

        ' DateDiff in days is 0 when both pickers are on the same calendar day, whatever their
        ' time of day.
        If DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value) = 0 Then
            MultiDay = False
        Else
            MultiDay = True
        End If

        ' The outer loop makes one pass per selected item, in list order. Each pass adds that
        ' item's rows for every day and, for a multi-day range, one total row.
        For Each ID In Target_ListBox.SelectedItems
            EventCount_Speed = 0
            EventCount_RPM1 = 0
            EventCount_Acc = 0
            EventCount_Brake = 0
            EventCount_Idle = 0
            EventCount_RPM2 = 0

            ' The day loop includes both ends. A range of three days gives j = 0, 1 and 2, and
            ' Star moves to each of those days in turn.
            For j As Integer = 0 To DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value)
                Dim Star, Stop_Time As DateTime
                Star = DateAdd(DateInterval.Day, j, DateTimePicker1.Value)

                Dim DRR() As DataRow = Nothing
                Dim DRR2() As DataRow = Nothing

                Dim Select_Target, Group1_Name, Group1_ID, Group1_List As String
                Dim Group2_Name, Group2_ID, Group2_List As String
                Select_Target = ""
                Group1_Name = ""
                Group1_ID = ""
                Group1_List = ""
                Group2_Name = ""
                Group2_ID = ""
                Group2_List = ""

                ' In all-station mode, the item is a station name and its events are taken in
                ' start-time order. The other modes take the target column from Com_Target and set
                ' two grouping dimensions, each as a name column plus its id column. The item's
                ' events are split into rows by these two dimensions.
                If Com_Station.SelectedIndex = 0 Then
                    Select_Target = "Station_Name"
                    DRR = DT_Event.Select(Select_Target & " = '" & ID.ToString.Replace("'", "''") & "' And " & "Start_DateTime >= '" & Format(Star, "yyyy-MM-dd 00:00:01") & "' And " & "Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, Star), "yyyy-MM-dd 00:00:00") & "'", "Start_DateTime", DataViewRowState.CurrentRows)
                Else
                    Select Case Com_Target.SelectedIndex
                        Case 0
                            Select_Target = "Car_ID"
                            Group1_Name = "Driver_Name"
                            Group1_ID = "Driver_ID"
                            Group1_List = ""
                            Group2_Name = "Line_Name"
                            Group2_ID = "Line_ID"
                            Group2_List = ""

                        Case 1
                            Select_Target = "Line_Name"
                            Group1_Name = "Car_ID"
                            Group1_ID = "Car_ID"
                            Group1_List = ""
                            Group2_Name = "Driver_Name"
                            Group2_ID = "Driver_ID"
                            Group2_List = ""

                        Case 2
                            Select_Target = "Driver_Name"
                            Group1_Name = "Car_ID"
                            Group1_ID = "Car_ID"
                            Group1_List = ""
                            Group2_Name = "Line_Name"
                            Group2_ID = "Line_ID"
                            Group2_List = ""
                    End Select
                    ' Applies the same daily window as the SQL, D 00:00:01 to D+1 00:00:00, to the
                    ' rows already loaded. Single quotes in the item are doubled so the filter
                    ' expression stays valid.
                    DRR = DT_Event.Select(Select_Target & " = '" & ID.ToString.Replace("'", "''") & "' And " & "Start_DateTime >= '" & Format(Star, "yyyy-MM-dd 00:00:01") & "' And " & "Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, Star), "yyyy-MM-dd 00:00:00") & "'", Group1_Name & ", " & Group2_Name, DataViewRowState.CurrentRows)
                End If
                Group1_List = ""
                Group2_List = ""

                ' A day with no events still gets a row, with zero counts and "------" in both
                ' grouping columns. This way, every day in the range appears in the Detail view.
                If DRR.Length <= 0 Then
                    NewDR = Detail_DT.NewRow
                    NewDR(0) = Format(Star, "yyyy-MM-dd")
                    NewDR(1) = ID
                    NewDR(2) = "------"
                    NewDR(3) = "------"
                    NewDR(4) = "0"
                    NewDR(5) = "0"
                    NewDR(6) = "0"
                    NewDR(7) = "0"
                    NewDR(8) = "0"
                    NewDR(9) = "0"
                    NewDR(10) = "0"
                    'Query Today Trip_Distance
                    Distance_SQL = "SELECT SUM (Trip_Distance) FROM Trips_Table Where Car_ID" & If(Com_Station.SelectedIndex = 0, " IN (SELECT Car_ID FROM Information_Car Where Station_ID IN (SELECT Station_ID FROM Information_Station Where Station_Name=?)) ", "=? ")
                    ' The mileage window is the calendar day from 00:00:00 to 23:59:59, not the
                    ' event window, and the selected item is passed as Car_ID, or as the cars'
                    ' station in all-station mode. SUM over no trips returns Null, which shows as
                    ' an empty cell.
                    Distance_SQL &= "And Start_DateTime between #" & Format(Star, "yyyy-MM-dd 00:00:00") & "# and #" & Format(Star, "yyyy-MM-dd 23:59:59") & "#"
                    Dim Comd_Trip As New OleDb.OleDbCommand(Distance_SQL, Connection)
                    Comd_Trip.Parameters.AddWithValue("?", ID.ToString)
                    Dim DReader As OleDb.OleDbDataReader = Comd_Trip.ExecuteReader
                    Do While DReader.Read
                        NewDR(11) = DReader.Item(0).ToString
                    Loop
                    DReader.Close()
                    Comd_Trip.Dispose()
                    Detail_DT.Rows.Add(NewDR)

                Else

                    ' All-station mode gives one row per station per day. That row counts every
                    ' enabled event in DRR and leaves both grouping columns empty.
                    If Com_Station.SelectedIndex = 0 Then
                        EventCount_Day_Speed = 0
                        EventCount_Day_RPM1 = 0
                        EventCount_Day_Acc = 0
                        EventCount_Day_Brake = 0
                        EventCount_Day_Idle = 0
                        EventCount_Day_RPM2 = 0
                        For Each tmpdr In DRR
                            Checkvalue = tmpdr("Event_Name").ToString
                            Select Case Checkvalue
                                Case "Speed"
                                    If sb = True Then
                                        EventCount_All_Speed += 1
                                        EventCount_Speed += 1
                                        EventCount_Day_Speed += 1
                                    End If
                                Case "RPM1"
                                    If rb1 = True Then
                                        EventCount_All_RPM1 += 1
                                        EventCount_RPM1 += 1
                                        EventCount_Day_RPM1 += 1
                                    End If
                                Case "Acc"
                                    If ab = True Then
                                        EventCount_All_Acc += 1
                                        EventCount_Acc += 1
                                        EventCount_Day_Acc += 1
                                    End If
                                Case "Brake"
                                    If bb = True Then
                                        EventCount_All_Brake += 1
                                        EventCount_Brake += 1
                                        EventCount_Day_Brake += 1
                                    End If

                                Case "Idle"
                                    If ib = True Then
                                        EventCount_All_Idle += 1
                                        EventCount_Idle += 1
                                        EventCount_Day_Idle += 1
                                    End If
                                Case "RPM2"
                                    If rb2 = True Then
                                        EventCount_All_RPM2 += 1
                                        EventCount_RPM2 += 1
                                        EventCount_Day_RPM2 += 1
                                    End If
                            End Select
                        Next

                        Dim TmpDR3 As DataRow
                        TmpDR3 = Detail_DT.NewRow
                        With TmpDR3
                            .Item(0) = Format(Star, "yyyy-MM-dd")
                            .Item(1) = ID
                            .Item(2) = ""
                            .Item(3) = ""
                            .Item(4) = EventCount_Day_Speed
                            .Item(5) = EventCount_Day_RPM1
                            .Item(6) = EventCount_Day_Acc
                            .Item(7) = EventCount_Day_Brake
                            .Item(8) = EventCount_Day_Idle
                            .Item(9) = EventCount_Day_RPM2
                            .Item(10) = EventCount_Day_Speed + EventCount_Day_RPM1 + EventCount_Day_Acc + EventCount_Day_Brake + EventCount_Day_Idle + EventCount_Day_RPM2
                            .Item(11) = 0
                            'Query Today Trip_Distance
                            Distance_SQL = "SELECT SUM (Trip_Distance) FROM Trips_Table Where Car_ID IN (SELECT Car_ID FROM Information_Car Where Station_ID IN (SELECT Station_ID FROM Information_Station Where Station_Name=?)) "
                            Distance_SQL &= "And Start_DateTime between #" & Format(Star, "yyyy-MM-dd 00:00:00") & "# and #" & Format(Star, "yyyy-MM-dd 23:59:59") & "#"
                            Dim Comd_Trip As New OleDb.OleDbCommand(Distance_SQL, Connection)
                            Comd_Trip.Parameters.AddWithValue("?", ID.ToString)
                            Dim DReader As OleDb.OleDbDataReader = Comd_Trip.ExecuteReader
                            ' SUM returns a single row. When there were no trips the sum is Null,
                            ' and ToString turns it into an empty string that replaces the 0 set
                            ' above.
                            Do While DReader.Read
                                .Item(11) = DReader.Item(0).ToString
                            Loop
                            DReader.Close()
                            Comd_Trip.Dispose()
                        End With
                        Detail_DT.Rows.Add(TmpDR3)
                    Else
                        ' In the other modes, the code first collects the distinct first and
                        ' second grouping ids found in the day's events. It then emits one row for
                        ' each pair of those ids.
                        Dim Driver_ID As String
                        Dim Line_ID As String
                        For Each Tmpdr In DRR
                            ' Driver_ID holds whichever column Group1_ID names, a driver id or a
                            ' car id. An event whose Group1 name is empty goes into the "0" bucket
                            ' instead of using its id.
                            Driver_ID = "0"
                            If Not (Tmpdr(Group1_Name).ToString = "") Then
                                Driver_ID = Tmpdr(Group1_ID).ToString
                            End If
                            ' The lists are comma-joined strings without duplicates. For example,
                            ' events with group ids 5, 7 and 5 build "5,7".
                            If Not (Group1_List = "") Then  '第一維度在第二維度的內容若相同就不用在加入到變數中
                                Dim Sum_Chk1 As Array
                                Dim Check As Boolean = False
                                Sum_Chk1 = Split(Group1_List, ",")
                                For Each Tmp1 As String In Sum_Chk1
                                    If Tmp1 = Driver_ID Then
                                        Check = True
                                        Exit For
                                    End If
                                Next
                                If Check = False Then
                                    Group1_List = Group1_List & "," & Driver_ID
                                End If
                            Else
                                Group1_List = Driver_ID
                            End If

                            ' Applies the same de-duplication to the second dimension. Line_ID
                            ' holds whichever column Group2_ID names, a line id or a driver id.
                            Line_ID = "0"
                            If Not (Tmpdr(Group2_Name).ToString = "") Then
                                Line_ID = Tmpdr(Group2_ID).ToString
                            End If
                            If Not (Group2_List = "") Then  '第一維度在第二維度的內容若相同就不用在加入到變數中
                                Dim Sum_Chk2 As Array
                                Dim Check As Boolean = False
                                Sum_Chk2 = Split(Group2_List, ",")
                                For Each Tmp1 As String In Sum_Chk2
                                    If Tmp1 = Line_ID Then
                                        Check = True
                                        Exit For
                                    End If
                                Next
                                If Check = False Then
                                    Group2_List = Group2_List & "," & Line_ID
                                End If
                            Else
                                Group2_List = Line_ID
                            End If
                        Next

                        ' Rows are built for every pair of ids from the two lists. With
                        ' Group1_List "5,7" and Group2_List "2,3", four rows are emitted: (5,2),
                        ' (5,3), (7,2) and (7,3), even when a pair had no events. Rows with a zero
                        ' total are later left out of Abridge_DT.
                        If Not (Group1_List = "") Then
                            Dim DD As String
                            Dim SC1 As Array

                            SC1 = Split(Group1_List, ",")
                            For Each DD In SC1
                                Dim SC11 As Array
                                Dim DDD As String

                                SC11 = Split(Group2_List, ",")
                                For Each DDD In SC11
                                    EventCount_Day_Speed = 0
                                    EventCount_Day_RPM1 = 0
                                    EventCount_Day_Acc = 0
                                    EventCount_Day_Brake = 0
                                    EventCount_Day_Idle = 0
                                    EventCount_Day_RPM2 = 0

                                    Dim TmpDR2 As DataRow
                                    TmpDR2 = Detail_DT.NewRow
                                    With TmpDR2
                                        .Item(0) = Format(Star, "yyyy-MM-dd")
                                        .Item(1) = ID

                                        ' The display name is looked up in the whole DT_Event
                                        ' result, not only this day's rows, using the first
                                        ' matching row. The "0" bucket and ids with no match show
                                        ' "------".
                                        If DD = "0" Then
                                            .Item(2) = "------"
                                        Else
                                            DRR2 = DT_Event.Select(Group1_ID & " = '" & DD & "'")
                                            If DRR2.Length > 0 Then
                                                .Item(2) = DRR2(0).Item(Group1_Name).ToString
                                            Else
                                                .Item(2) = "------"
                                            End If
                                        End If

                                        If DDD = "0" Then
                                            .Item(3) = "------"
                                        Else
                                            DRR2 = DT_Event.Select(Group2_ID & " = '" & DDD & "'")
                                            If DRR2.Length > 0 Then
                                                .Item(3) = DRR2(0).Item(Group2_Name).ToString
                                            Else
                                                .Item(3) = "------"
                                            End If
                                        End If

                                        For Each tmpdr1 As DataRow In DRR
                                            ' For the "0" bucket a row is matched by an empty name
                                            ' column, the same test that put it in the bucket.
                                            Dim Flag As Boolean = False
                                            If DD = "0" Then
                                                If DDD = "0" Then
                                                    If tmpdr1(Select_Target).ToString = ID AndAlso tmpdr1(Group1_Name).ToString = "" AndAlso tmpdr1(Group2_Name).ToString = "" Then
                                                        Flag = True
                                                    End If
                                                Else
                                                    If tmpdr1(Select_Target).ToString = ID AndAlso tmpdr1(Group1_Name).ToString = "" AndAlso tmpdr1(Group2_ID).ToString = DDD Then
                                                        Flag = True
                                                    End If
                                                End If
                                            Else
                                                If DDD = "0" Then
                                                    If tmpdr1(Select_Target).ToString = ID AndAlso tmpdr1(Group1_ID).ToString = DD AndAlso tmpdr1(Group2_Name).ToString = "" Then
                                                        Flag = True
                                                    End If
                                                Else
                                                    If tmpdr1(Select_Target).ToString = ID AndAlso tmpdr1(Group1_ID).ToString = DD AndAlso tmpdr1(Group2_ID).ToString = DDD Then
                                                        Flag = True
                                                    End If
                                                End If
                                            End If
                                            ' Only events whose target, first and second dimension
                                            ' match the current pair reach the counters. Disabled
                                            ' event types are still skipped, so they never enter
                                            ' any level of total.
                                            If Flag = True Then
                                                Checkvalue = tmpdr1("Event_Name").ToString
                                                Select Case Checkvalue
                                                    Case "Speed"
                                                        If sb = True Then
                                                            EventCount_All_Speed += 1
                                                            EventCount_Speed += 1
                                                            EventCount_Day_Speed += 1
                                                        End If
                                                    Case "RPM1"
                                                        If rb1 = True Then
                                                            EventCount_All_RPM1 += 1
                                                            EventCount_RPM1 += 1
                                                            EventCount_Day_RPM1 += 1
                                                        End If
                                                    Case "Acc"
                                                        If ab = True Then
                                                            EventCount_All_Acc += 1
                                                            EventCount_Acc += 1
                                                            EventCount_Day_Acc += 1
                                                        End If
                                                    Case "Brake"
                                                        If bb = True Then
                                                            EventCount_All_Brake += 1
                                                            EventCount_Brake += 1
                                                            EventCount_Day_Brake += 1
                                                        End If
                                                    Case "Idle"
                                                        If ib = True Then
                                                            EventCount_All_Idle += 1
                                                            EventCount_Idle += 1
                                                            EventCount_Day_Idle += 1
                                                        End If
                                                    Case "RPM2"
                                                        If rb2 = True Then
                                                            EventCount_All_RPM2 += 1
                                                            EventCount_RPM2 += 1
                                                            EventCount_Day_RPM2 += 1
                                                        End If
                                                End Select
                                            End If
                                        Next
                                        ' Column 10 is the sum of the six day counters. Disabled
                                        ' events keep their counters at 0, so they add nothing to
                                        ' the row total.
                                        .Item(4) = EventCount_Day_Speed
                                        .Item(5) = EventCount_Day_RPM1
                                        .Item(6) = EventCount_Day_Acc
                                        .Item(7) = EventCount_Day_Brake
                                        .Item(8) = EventCount_Day_Idle
                                        .Item(9) = EventCount_Day_RPM2
                                        .Item(10) = EventCount_Day_Speed + EventCount_Day_RPM1 + EventCount_Day_Acc + EventCount_Day_Brake + EventCount_Day_Idle + EventCount_Day_RPM2
                                        .Item(11) = 0

                                        'Query Today Trip_Distance
                                        Distance_SQL = "SELECT SUM (Trip_Distance) FROM Trips_Table Where Car_ID=? "
                                        Distance_SQL &= "And Start_DateTime between #" & Format(Star, "yyyy-MM-dd 00:00:00") & "# and #" & Format(Star, "yyyy-MM-dd 23:59:59") & "#"
                                        Dim Comd_Trip As New OleDb.OleDbCommand(Distance_SQL, Connection)
                                        ' In line and driver modes, Group1 is Car_ID, so the row's
                                        ' own car DD is queried. In car mode, the selected item is
                                        ' the car itself.
                                        Comd_Trip.Parameters.AddWithValue("?", If(Group1_ID = "Car_ID", DD, ID.ToString))
                                        Dim DReader As OleDb.OleDbDataReader = Comd_Trip.ExecuteReader
                                        Do While DReader.Read
                                            .Item(11) = DReader.Item(0).ToString
                                        Loop
                                        DReader.Close()
                                        Comd_Trip.Dispose()
                                    End With
                                    Detail_DT.Rows.Add(TmpDR2)
                                Next
                            Next
                        End If
                    End If
                End If
            Next
            Dim TmpDR0 As DataRow
            ' A per-item total row is added only for multi-day ranges. Msg_4 goes in the date
            ' column and the item in column 2, and the mileage column stays empty.
            If MultiDay = True Then
                TmpDR0 = Detail_DT.NewRow
                With TmpDR0
                    .Item(0) = Msg_4
                    .Item(1) = ""
                    .Item(2) = ID
                    .Item(3) = ""
                    .Item(4) = EventCount_Speed
                    .Item(5) = EventCount_RPM1
                    .Item(6) = EventCount_Acc
                    .Item(7) = EventCount_Brake
                    .Item(8) = EventCount_Idle
                    .Item(9) = EventCount_RPM2
                    .Item(10) = EventCount_Speed + EventCount_RPM1 + EventCount_Acc + EventCount_Brake + EventCount_Idle + EventCount_RPM2
                End With

                Detail_DT.Rows.Add(TmpDR0)
            End If
        Next

        ' The grand total row is always added last, even when no events matched, so Detail_DT
        ' always holds at least this row.
        NewDR = Detail_DT.NewRow
        With NewDR
            .Item(0) = Msg_5
            .Item(1) = ""
            .Item(2) = ""
            .Item(3) = ""
            .Item(4) = EventCount_All_Speed
            .Item(5) = EventCount_All_RPM1
            .Item(6) = EventCount_All_Acc
            .Item(7) = EventCount_All_Brake
            .Item(8) = EventCount_All_Idle
            .Item(9) = EventCount_All_RPM2
            .Item(10) = EventCount_All_Speed + EventCount_All_RPM1 + EventCount_All_Acc + EventCount_All_Brake + EventCount_All_Idle + EventCount_All_RPM2
        End With
        Detail_DT.Rows.Add(NewDR)

        ' Abridge keeps only rows whose total column is not "0". The table's columns are text, so
        ' an Integer 0 is stored as "0" and matches. The grand total row also drops out when
        ' nothing was counted.
        If Not (Detail_DT Is Nothing) AndAlso Detail_DT.Rows.Count > 0 Then
            For Each detaildr As DataRow In Detail_DT.Rows
                Dim AbridgeDr As DataRow
                If Not (detaildr(10).ToString = "0") Then
                    AbridgeDr = Abridge_DT.NewRow
                    For j As Integer = 0 To detaildr.ItemArray.Length - 1
                        AbridgeDr(j) = detaildr(j)
                    Next
                    Abridge_DT.Rows.Add(AbridgeDr)
                End If
            Next
        End If

        ' Shows whichever view was chosen last. Load_Data is cleared only after the grid and the
        ' print table have been rebuilt.
        Reset_DataGridView(NowDT)
        Load_Data = False

    End Sub

    ''' <summary>
    ''' Refills the grid from a copy of the chosen table, colors the total rows, and sets column
    ''' visibility and alternating backgrounds. It then mirrors the visible grid into Print_Table
    ''' under the name in Print_Forms. Cal_Data calls it after each report, and the view menu items
    ''' call it when the user switches views.
    ''' </summary>
    Sub Reset_DataGridView(ByVal Type As String) 'Type Detail/Abridge

        Dim DT As DataTable
        If Type = "Detail" Then DT = Detail_DT.Copy Else DT = Abridge_DT.Copy
        DataGridView1.Rows.Clear()
        For Each DR As DataRow In DT.Rows
            DataGridView1.Rows.Add()
            With DataGridView1.Rows(DataGridView1.Rows.Count - 1)
                .Cells(0).Value = DR(0).ToString
                .Cells(1).Value = DR(1).ToString
                .Cells(2).Value = DR(2).ToString
                .Cells(3).Value = DR(3).ToString
                .Cells(4).Value = DR(4).ToString
                .Cells(5).Value = DR(5).ToString
                .Cells(6).Value = DR(6).ToString
                .Cells(7).Value = DR(7).ToString
                .Cells(8).Value = DR(8).ToString
                .Cells(9).Value = DR(9).ToString
                .Cells(10).Value = DR(10).ToString
                .Cells(11).Value = DR(11).ToString
            End With

            ' The first cell decides the color of each row just added. Msg_3 rows become blue,
            ' Msg_4 rows green and Msg_5 rows red, through MakeColor, which colors the grid's last
            ' row.
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_3 Then   '小計粗體字
                MakeColor(1)
            End If

            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_4 Then  '合計粗體字
                MakeColor(2)
            End If

            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_5 Then  '總計粗體字
                MakeColor(3)
            End If
        Next

        '重新判斷列印表格
        If MultiDay = False Then
            ' Single-day reports show column 1 and print as "Total_Abnormal_1". Multi-day reports
            ' hide column 1 and print as "Total_Abnormal_0", the same choice the Activated handler
            ' makes.
            Print_Forms = "Total_Abnormal_1"
            DataGridView1.Columns(1).Visible = True
        Else
            Print_Forms = "Total_Abnormal_0"
            DataGridView1.Columns(1).Visible = False
        End If

        '重新判斷資料顯示方式
        If Com_Station.SelectedIndex = 0 Then
            DataGridView1.Columns(3).Visible = False
        End If

        ' These are the same flags Cal_Data used for counting, so a column is hidden exactly when
        ' its event was not counted.
        DataGridView1.Columns(4).Visible = sb
        DataGridView1.Columns(5).Visible = rb1
        DataGridView1.Columns(6).Visible = ab
        DataGridView1.Columns(7).Visible = bb
        DataGridView1.Columns(8).Visible = ib
        DataGridView1.Columns(9).Visible = rb2


        '隔行顏色
        Dim color1 As String = "#FEFFEF"
        Dim color2 As String = "#E7E7DF"
        ' Each hex color is parsed into an ARGB integer whose alpha is 0, so the loop below
        ' rebuilds it with alpha 255. Rows with an even index (0, 2, ...) get the second color,
        ' and odd rows get the first.
        Dim col1 As System.Drawing.Color = System.Drawing.Color.FromArgb(System.Convert.ToInt32(color1.Replace("#", ""), 16))
        Dim col2 As System.Drawing.Color = System.Drawing.Color.FromArgb(System.Convert.ToInt32(color2.Replace("#", ""), 16))
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            If i Mod 2 = 0 Then
                For j As Integer = 0 To DataGridView1.Rows.Item(i).Cells.Count - 1
                    DataGridView1.Rows.Item(i).Cells(j).Style.BackColor = System.Drawing.Color.FromArgb(255, col2.R, col2.G, col2.B)
                Next
            Else
                For j As Integer = 0 To DataGridView1.Rows.Item(i).Cells.Count - 1
                    DataGridView1.Rows.Item(i).Cells(j).Style.BackColor = System.Drawing.Color.FromArgb(255, col1.R, col1.G, col1.B)
                Next
            End If
        Next

        '列印轉檔
        Print_Title = Label1.Text
        ' Any earlier table with this name is removed, so each refresh starts with freshly built
        ' columns.
        If Not (Print_Table.Tables(Print_Forms) Is Nothing) Then
            Print_Table.Tables.Remove(Print_Forms)
        End If
        Print_Table.Tables.Add(Print_Forms)

        '列印標題
        For Each coll As DataGridViewColumn In DataGridView1.Columns
            ' Only visible columns become print columns, kept in grid order.
            If coll.Visible = True Then
                Print_Table.Tables(Print_Forms).Columns.Add(coll.HeaderText)
            End If
        Next

        Dim DR1 As DataRow
        Dim ColIndex As Integer
        ' Cells are copied in the same column order, and ColIndex counts only visible cells. This
        ' way, each value lands under its own header, and hidden columns are skipped in both
        ' loops.
        For i As Integer = 0 To (DataGridView1.Rows.Count - 1)
            DR1 = Print_Table.Tables(Print_Forms).NewRow()
            ColIndex = 0
            For k As Integer = 0 To DataGridView1.Rows(i).Cells.Count - 1
                If DataGridView1.Rows(i).Cells(k).Visible = True Then
                    DR1(ColIndex) = DataGridView1.Rows(i).Cells(k).Value
                    ColIndex += 1
                End If
            Next
            Print_Table.Tables(Print_Forms).Rows.Add(DR1)
        Next

    End Sub

    ''' <summary>
    ''' Sets the text color of every cell in the grid's last row: type 1 gives blue, 2 green and 3
    ''' red. Any other value leaves Fcolor at the default Color value.
    ''' </summary>
    Public Sub MakeColor(ByVal type As Integer)
        Dim Fcolor As Drawing.Color
        Select Case type
            Case 1
                Fcolor = Drawing.Color.Blue
            Case 2
                Fcolor = Drawing.Color.Green
            Case 3
                Fcolor = Drawing.Color.Red
        End Select

        Dim GridDataRow As DataGridViewRow = DataGridView1.Rows(DataGridView1.RowCount - 1)

        For Each datacell As DataGridViewCell In GridDataRow.Cells
            datacell.Style.ForeColor = Fcolor
        Next

        GridDataRow = Nothing
    End Sub

    ''' <summary>
    ''' Lays out 12 grid columns whose order depends on the mode. Column 0 is the date, then come
    ''' three descriptive columns, then six event counts (indexes 4 to 9), the total (10) and the
    ''' mileage (11). Cal_Data and Reset_DataGridView address cells by these indexes.
    ''' </summary>
    Sub Initial_DataGrid()

        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add("Event_Date", Msg_Title01)
        ' In the all-station layout, Cal_Data puts the station name in column 1. Columns 2 and 3
        ' hold only empty strings, "------" placeholders or, on total rows, the station.
        If Com_Station.SelectedIndex = 0 Then
            DataGridView1.Columns.Add("Car_ID", Msg_Title02)
            DataGridView1.Columns.Add("Station_Name", "場站")
            DataGridView1.Columns.Add("Line_Name", Msg_Title03)

            DataGridView1.Columns.Add("Event_Speed", Msg_Title05)
            DataGridView1.Columns.Add("Event_RPM1", Msg_Title06)
            DataGridView1.Columns.Add("Event_Acc", Msg_Title07)
            DataGridView1.Columns.Add("Event_Brake", Msg_Title08)
            DataGridView1.Columns.Add("Event_Idle", Msg_Title09)
            DataGridView1.Columns.Add("Event_RPM2", Msg_Title10)
            DataGridView1.Columns.Add("Event_Total", Msg_Title11)
            DataGridView1.Columns.Add("Distance", Msg_Title12)
        Else
            ' In the other modes, the selected target comes first. The next two columns follow the
            ' order of Cal_Data's Group1 and Group2 for that target.
            Select Case Com_Target.SelectedIndex
                Case 0
                    DataGridView1.Columns.Add("Car_ID", Msg_Title02)
                    DataGridView1.Columns.Add("Driver_Name", Msg_Title04)
                    DataGridView1.Columns.Add("Line_Name", Msg_Title03)

                Case 1
                    DataGridView1.Columns.Add("Line_Name", Msg_Title03)
                    DataGridView1.Columns.Add("Car_ID", Msg_Title02)
                    DataGridView1.Columns.Add("Driver_Name", Msg_Title04)

                Case 2
                    DataGridView1.Columns.Add("Driver_Name", Msg_Title04)
                    DataGridView1.Columns.Add("Car_ID", Msg_Title02)
                    DataGridView1.Columns.Add("Line_Name", Msg_Title03)
            End Select

            DataGridView1.Columns.Add("Event_Speed", Msg_Title05)
            DataGridView1.Columns.Add("Event_RPM1", Msg_Title06)
            DataGridView1.Columns.Add("Event_Acc", Msg_Title07)
            DataGridView1.Columns.Add("Event_Brake", Msg_Title08)
            DataGridView1.Columns.Add("Event_Idle", Msg_Title09)
            DataGridView1.Columns.Add("Event_RPM2", Msg_Title10)
            DataGridView1.Columns.Add("Event_Total", Msg_Title11)
            ' The underlined total and mileage columns are the two that CellClick opens detail
            ' forms from.
            DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New Font(DataGridView1.Font.Name, DataGridView1.Font.Size, FontStyle.Underline)
            DataGridView1.Columns.Add("Distance", Msg_Title12)
            DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New Font(DataGridView1.Font.Name, DataGridView1.Font.Size, FontStyle.Underline)
        End If

        For Each coll As DataGridViewColumn In DataGridView1.Columns
            coll.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' New tables are created on every call, so the old Detail and Abridge data is discarded
        ' whenever the layout is rebuilt.
        Detail_DT = New DataTable 'Detail 

        Abridge_DT = New DataTable


        For Each coll As DataGridViewColumn In DataGridView1.Columns
            Detail_DT.Columns.Add(coll.HeaderText)
            Abridge_DT.Columns.Add(coll.HeaderText)
        Next

    End Sub

    Private Sub Com_Station_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Com_Station.SelectedIndexChanged
        Dim items As Array
        ' A value such as "station_3" splits into "station" and "3".
        items = Split(Com_Station.SelectedValue.ToString, "_")

        ' The all-stations entry and every co entry force Com_Target to cars (index 0) and lock
        ' it. Only a single station lets the user choose car, line or driver.
        If items(1).ToString = "0" Then '0=全部
            Com_Target.SelectedIndex = 0
            Com_Target.Enabled = False
        Else
            If items(0).ToString = "co" Then
                Com_Target.SelectedIndex = 0
                Com_Target.Enabled = False
            Else
                Com_Target.Enabled = True
            End If
        End If
        ' Setting Com_Target.SelectedIndex above can raise its own handler, which also calls
        ' Set_Target. This call still refills the list for the final selection.
        Set_Target(items(0).ToString, items(1).ToString)
    End Sub

    ''' <summary>
    ''' Refills Target_ListBox for the chosen entry. flag is the id after the prefix, converted from
    ''' text to Integer. The report button ends up disabled only when the list is empty.
    ''' </summary>
    Sub Set_Target(ByVal type As String, ByVal flag As Integer)

        Btn_Report.Enabled = True

        Target_ListBox.Items.Clear()

        If type = "station" Then
            If flag = 0 Then 'flag=0 選全部
                ' flag 0 lists every station name, and Cal_Data then matches events by
                ' Station_Name.
                DV = New DataView(Station_DT, "", "", DataViewRowState.CurrentRows)
                For Each DR As DataRow In DV.ToTable.Rows
                    Target_ListBox.Items.Add(DR("Station_Name").ToString)
                Next
            Else
                ' Cars and drivers are filtered to the station's id and sorted by id. Lines come
                ' from all of Line_DT with no station filter.
                Select Case Com_Target.SelectedIndex
                    Case 0
                        DV = New DataView(Car_DT, "Station_ID = '" & flag & "'", "Car_ID", DataViewRowState.CurrentRows)
                        For Each DR As DataRow In DV.ToTable.Rows
                            Target_ListBox.Items.Add(DR("Car_ID").ToString)
                        Next
                    Case 1
                        DV = New DataView(Line_DT, "", "", DataViewRowState.CurrentRows)
                        For Each DR As DataRow In DV.ToTable.Rows
                            Target_ListBox.Items.Add(DR("Line_Name").ToString)
                        Next
                    Case 2
                        DV = New DataView(Driver_DT, "Station_ID = '" & flag & "'", "Driver_ID", DataViewRowState.CurrentRows)
                        For Each DR As DataRow In DV.ToTable.Rows
                            Target_ListBox.Items.Add(DR("Driver_Name").ToString)
                        Next
                End Select
            End If
        ElseIf type = "co" Then
            ' A co entry lists the cars whose CO_ID equals the id, sorted by Car_ID.
            DV = New DataView(Car_DT, "CO_ID = '" & flag & "'", "Car_ID", DataViewRowState.CurrentRows)
            For Each DR As DataRow In DV.ToTable.Rows
                Target_ListBox.Items.Add(DR("Car_ID").ToString)
            Next
        End If

        If Target_ListBox.Items.Count = 0 Then
            Btn_Report.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs under On Error Resume Next. When Com_Station has no selected value, the failing steps
    ''' are skipped instead of raising an error.
    ''' </summary>
    Private Sub Com_Target_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Com_Target.SelectedIndexChanged
        On Error Resume Next
        Dim items As Array
        items = Split(Com_Station.SelectedValue.ToString, "_")
        Set_Target(items(0).ToString, items(1).ToString)

    End Sub

    ''' <summary>
    ''' Each time the form becomes active, it sets the shared print name and title, using the same
    ''' MultiDay rule as Reset_DataGridView. Deactivate clears the name again.
    ''' </summary>
    Private Sub Total_Abnormal_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If MultiDay = True Then
            Print_Forms = "Total_Abnormal_0"
        Else
            Print_Forms = "Total_Abnormal_1"
        End If
        Print_Title = Label1.Text
    End Sub

    Private Sub Total_Abnormal_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Print_Forms = ""
    End Sub

    Private Sub DataGridView1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' The Apps key opens the context menu at the grid's centre, and a right click opens it at
        ' the pointer. Both work only when the grid has rows.
        If e.KeyValue = Keys.Apps AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True

            ContextMenuStrip1.Show(DataGridView1, New Point(CInt(DataGridView1.Width / 2), CInt(DataGridView1.Height / 2)))
        End If
    End Sub
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True

            ContextMenuStrip1.Show(DataGridView1, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub Print_ToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles Print_ToolStrip.Click
        ' Blocked while a report is being built, because Print_Table is rebuilt only at its end.
        If Load_Data = True Then Exit Sub
        Dim Print_Form As New Print_Form
        Print_Form.ShowDialog()
    End Sub


    Private Sub Detail_ToolStrip_Click(sender As Object, e As EventArgs) Handles Detail_ToolStrip.Click
        If Load_Data = True Then
            Exit Sub
        End If
        ' Switching views only redisplays the stored table and queries nothing again. The menu
        ' item for the current view is disabled.
        Detail_ToolStrip.Enabled = False
        Abridge_ToolStrip.Enabled = True
        NowDT = "Detail"
        Reset_DataGridView(NowDT)
    End Sub

    Private Sub Abridge_ToolStrip_Click(sender As Object, e As EventArgs) Handles Abridge_ToolStrip.Click
        If Load_Data = True Then
            Exit Sub
        End If
        Abridge_ToolStrip.Enabled = False
        Detail_ToolStrip.Enabled = True
        NowDT = "Abridge"
        Reset_DataGridView(NowDT)
    End Sub

    Private Sub PieChart_ToolStrip_Click(sender As Object, e As EventArgs) Handles PieChart_ToolStrip.Click

        If Load_Data = True Then
            Exit Sub
        End If
        Dim showForm As New PieChart
        ' The slices are the 總計 row's six event types; with no such row shown, all are 0.
        showForm.pieProducts = New Integer(5) {}
        For Each Row As DataGridViewRow In DataGridView1.Rows
            If Row.Cells(0).Value = Msg_5 Then
                For i As Integer = 0 To 5
                    ' Cells 4 to 9 are the six event columns, in Speed, RPM1, Acc, Brake, Idle and
                    ' RPM2 order. Val reads an empty cell as 0.
                    showForm.pieProducts(i) = Val(Row.Cells(i + 4).Value)
                Next
            End If
        Next
        showForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prints the text of the grid's top-left cell across as many pages as it needs. Each page
    ''' measures how many characters fit in the margins, draws from the current offset, and moves
    ''' the offset on.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Static, so the offset survives between PrintPage calls of one print job. It returns to 0
        ' after the last page, so the next job starts from the beginning.
        Static CurrentChar As Integer
        Dim Index_Y As Integer
        Dim Index_X As Integer = 0
        Dim Index_Y1 As Integer = 0

        Dim strToPrint As String = DataGridView1.Item(Index_X, Index_Y1).Value

        'The font to be used for printing
        Dim printFont As New Font("標楷體", 12)
        Dim CharsFitted As Integer = 0
        Dim LinesFilled As Integer = 0
        Dim CharsPrinted As Integer = 0

        Dim slayout As New StringFormat(StringFormatFlags.LineLimit)

        With PrintDocument1.DefaultPageSettings
            Dim temp As Integer
            Dim height_y As Integer
            Dim width_x As Integer
            Dim X_S As Integer
            Dim Y_S As Integer
            Dim rect As RectangleF

            height_y = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            width_x = .PaperSize.Width - .Margins.Left - .Margins.Right

            X_S = .Margins.Left
            Y_S = .Margins.Top

            ' In landscape, the usable width and height are swapped before measuring.
            If PrintDocument1.DefaultPageSettings.Landscape Then
                temp = height_y
                height_y = width_x
                width_x = temp
            End If
            LinesFilled = height_y / printFont.Height
            rect = New RectangleF(X_S, Y_S, width_x, height_y)

            ' CharsFitted reports how many characters fit on the page. While some text remains,
            ' HasMorePages asks for another page. For example, 2500 characters at 1000 per page
            ' print from offsets 0, 1000 and 2000.
            e.Graphics.MeasureString(Mid(strToPrint, CurrentChar + 1), printFont, New SizeF(width_x, height_y), slayout, CharsFitted, LinesFilled)
            e.Graphics.DrawString(Mid(strToPrint, CurrentChar + 1), printFont, System.Drawing.Brushes.Black, rect, slayout)
            CurrentChar = CurrentChar + CharsFitted
            If CurrentChar < strToPrint.Length Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                CurrentChar = 0
            End If
        End With
    End Sub

    Sub Printing_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Prints only when the dialog closes with OK.
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If
    End Sub

    Sub printPreview_Click(sender As Object, e As System.EventArgs)
        ' Any exception raised by the preview is shown in a message box instead of being passed
        ' on.
        Try
            PrintPreviewDialog1.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ' Acts only when the HyperLink setting is 1. It opens Detail_Report from the mileage
        ' column (11) or Detail_Abnormal from the total column (10), passing the row's car and
        ' date.
        If My.Settings.HyperLink = 1 Then
            ' Columns before 6 never open anything. Of the rest, only 10 and 11 are handled below.
            If sender.Currentcelladdress.X < 6 Then
                Exit Sub
            End If
            ' In all-station mode the Car_ID column holds station names, so there is no vehicle to open.
            If DataGridView1.Columns.Contains("Station_Name") Then Exit Sub
            Dim cell As System.Windows.Forms.DataGridViewCellCollection = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells
            ' A count of "0" has no events to show.
            If cell.Item(sender.Currentcelladdress.X).Value = "0" Then
                Exit Sub
            End If

            ' Total rows carry a label in the date column instead of a day, so there is no single
            ' day to open.
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(0).Value = Msg_3 Then
                MessageBox.Show("不提供小計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(0).Value = Msg_4 Then
                MessageBox.Show("不提供合計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(0).Value = Msg_5 Then
                MessageBox.Show("不提供總計查詢.")
                Exit Sub
            End If

            ' The Car_ID cell is read by name. In car mode it holds the target, and in line and
            ' driver modes it holds the car grouping column.
            Dim TargetID As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
            Dim CheckDate As String = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Event_Date").Value
            ' "yyyy-MM-dd" becomes "yyyyMMdd" once the dashes are removed.
            CheckDate = CheckDate.Replace("-", "")
            Select Case sender.Currentcelladdress.X
                Case 11 '總里程
                    Dim Report_Form As New Detail_Report
                    Report_Form.TargetID = TargetID
                    Report_Form.CheckDate = CheckDate
                    Report_Form.Show()
                Case 10
                    Dim Abnormal_Form As New Detail_Abnormal
                    Abnormal_Form.TargetID = TargetID
                    Abnormal_Form.CheckDate = CheckDate
                    Abnormal_Form.Show()

            End Select

        End If
    End Sub


    ''' <summary>
    ''' Preset for yesterday only, the same as the form's starting range.
    ''' </summary>
    Private Sub Btn_Day1_Click(sender As Object, e As EventArgs) Handles Btn_Day1.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now()), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now()), "yyyy-MM-dd")
    End Sub
    ''' <summary>
    ''' Preset for the day before yesterday only.
    ''' </summary>
    Private Sub Btn_Day2_Click(sender As Object, e As EventArgs) Handles Btn_Day2.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now()), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -2, Now()), "yyyy-MM-dd")
    End Sub
    ''' <summary>
    ''' Preset for a two-day range: the day before yesterday through yesterday, so MultiDay becomes
    ''' True.
    ''' </summary>
    Private Sub Btn_Day3_Click(sender As Object, e As EventArgs) Handles Btn_Day3.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now()), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now()), "yyyy-MM-dd")
    End Sub
    ''' <summary>
    ''' Preset for today only.
    ''' </summary>
    Private Sub Btn_Day4_Click(sender As Object, e As EventArgs) Handles Btn_Day4.Click
        DateTimePicker1.Value = Format(Now, "yyyy-MM-dd")
        DateTimePicker2.Value = Format(Now, "yyyy-MM-dd")
    End Sub


End Class
