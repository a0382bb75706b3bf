' Builds a trip statistics report. The user picks a station, all stations or an authority entry in
' Com_Station, a grouping in Com_Target, items in Target_ListBox and a date range. Cal_Data loads
' the matching trips over OleDb into one table. It then sums work time, running time, distance and
' abnormal counts per target, day and id pair into Detail_DT, adds per-target and grand total
' rows, and copies the rows that have work time into Abridge_DT. Reset_DataGridView draws one of
' the two tables and mirrors its visible columns into the shared Print_Table; Initial_DataGrid
' must run first, since both tables take their columns from the grid.
Imports System.Data.OleDb
Imports System.Data.Common

Public Class Total_Report
    ''' <summary>
    ''' Rebuilt by every Set_Target call; only the rows it yields through ToTable are read.
    ''' </summary>
    Private DV As DataView
    Private Show_Event_Grid_Status As Boolean = True
    ''' <summary>
    ''' Set while Cal_Data runs and checked by the report, print and view-switch handlers, which
    ''' then do nothing; it is cleared only when Cal_Data reaches its end.
    ''' </summary>
    Private Load_Data As Boolean = False
    ''' <summary>
    ''' Built from the selection by Btn_Report_Click, which uses it to stop when nothing is
    ''' selected.
    ''' </summary>
    Private Target_ID As String = ""

    ''' <summary>
    ''' Date format for the report heading in Label1, which later also becomes Print_Title.
    ''' </summary>
    Private Msg_1 As String = "yyyy 年 MM 月 dd 日"
    Private Msg_2 As String = "行車統計表"
    ''' <summary>
    ''' Msg_3 to Msg_5 also act as markers: a grid row whose first cell equals one of them is
    ''' coloured by MakeColor and refused by the cell click handlers.
    ''' </summary>
    Private Msg_3 As String = "小計"
    Private Msg_4 As String = "合計"
    Private Msg_5 As String = "總計"

    ''' <summary>
    ''' Header texts; they also become the column names of Detail_DT, Abridge_DT and the print
    ''' table.
    ''' </summary>
    Private Msg_Title01 As String = "日期"
    Private Msg_Title02 As String = "車輛"
    Private Msg_Title03 As String = "路線"
    Private Msg_Title04 As String = "駕駛員"
    Private Msg_Title05 As String = "累計驅動時間"
    Private Msg_Title06 As String = "累計行車時間"
    Private Msg_Title07 As String = "累計里程"
    Private Msg_Title08 As String = "累計異常"

    Private MyTitle As String = "趟次統計表"
    ''' <summary>
    ''' Chooses the table that Reset_DataGridView shows: "Detail" selects Detail_DT, any other value
    ''' Abridge_DT. It is kept across runs, so a new report keeps the chosen view.
    ''' </summary>
    Private NowDT As String = "Detail"
    ''' <summary>
    ''' Detail_DT and Abridge_DT are replaced in Initial_DataGrid with one column per grid column,
    ''' and Cal_Data fills them by position 0 to 7.
    ''' </summary>
    Private Detail_DT As New DataTable
    Private Abridge_DT As New DataTable
    ''' <summary>
    ''' True when the date range spans more than one day. It decides whether per-target 合計 rows are
    ''' added, whether grid column 1 is shown and which print table name is used; Cal_Data sets it
    ''' after the query.
    ''' </summary>
    Private MultiDay As Boolean = True

    Public TargetID As String = ""
    Public CheckDate As String = ""

    Private Sub Total_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors in the rest of the handler are skipped and execution goes on with the next
        ' statement, so a failed step leaves the form partly set up instead of stopping the load.
        On Error Resume Next
        Dim MyDR As DataRow
        Dim ColArr As Array
        Dim OutTable As DataTable
        Dim OutRow As DataRow
        Icon = Set_Icon(TripsTypeName1)
        Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        ' Both pickers start at yesterday; the formatted string is converted back to a date at
        ' midnight on assignment.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        ' The combo box is filled only when station data exists. Otherwise Target_ListBox stays
        ' empty and Btn_Report is disabled at the end of this handler.
        If (Station_DT IsNot Nothing) AndAlso (Station_DT.Rows.Count > 0) Then
            OutTable = New DataTable
            OutTable.Columns.Add("display")
            OutTable.Columns.Add("value")
            ' The first entry, value station_0, is the all-stations choice; the 0 after the
            ' underscore is what the selection handler and Set_Target treat as all.
            OutRow = OutTable.NewRow
            OutRow(0) = "全部場站"
            OutRow(1) = "station_0"
            OutTable.Rows.Add(OutRow)
            For Each MyDR In Station_DT.Rows
                OutRow = OutTable.NewRow
                ' A name equal to 不顯示 is shown with a type prefix; other names are shown as they
                ' are.
                If MyDR("station_name").ToString = "不顯示" Then
                    OutRow(0) = "場站 - " & MyDR("station_name").ToString
                Else
                    OutRow(0) = MyDR("station_name").ToString
                End If
                ' Values take the form type_id, for example station_3, which
                ' Com_Station_SelectedIndexChanged splits on the underscore.
                OutRow(1) = "station_" & MyDR("station_id").ToString
                OutTable.Rows.Add(OutRow)
            Next
            ' Authority entries follow the stations with a co_ prefix; picking one limits the
            ' target list to that authority's cars.
            For Each MyDR In CO_DT.Rows
                OutRow = OutTable.NewRow
                If MyDR("co_name").ToString = "不顯示" Then
                    OutRow(0) = "主管機關 - " & MyDR("co_name").ToString
                Else
                    OutRow(0) = MyDR("co_name").ToString
                End If
                OutRow(1) = "co_" & MyDR("co_id").ToString
                OutTable.Rows.Add(OutRow)
            Next
            ' DisplayMember and ValueMember are set before DataSource, so SelectedValue yields the
            ' type_id string from the first binding on.
            Com_Station.DisplayMember = "display"
            Com_Station.ValueMember = "value"
            Com_Station.DataSource = OutTable
            ColArr = Split(Com_Station.Items(0).Row.Itemarray(1).ToString, "_")
            ' Index 1 is the first real station, not all stations. Changing the index raises
            ' Com_Station_SelectedIndexChanged, which fills Target_ListBox.
            Com_Station.SelectedIndex = 1
            Com_Target.SelectedIndex = 0
        End If
        ' The columns depend on the combo selections just made. MultiDay still holds its initial
        ' True here, so column 1 starts hidden.
        Call Initial_DataGrid()
        If MultiDay = False Then
            Print_Forms = "Total_Report_1"
            DataGridView1.Columns(1).Visible = True
        Else
            Print_Forms = "Total_Report_0"
            DataGridView1.Columns(1).Visible = False
        End If
        If Com_Station.SelectedIndex = 0 Then DataGridView1.Columns(3).Visible = False
        If Target_ListBox.Items.Count = 0 Then
            Btn_Report.Enabled = False
        End If
    End Sub

    Private Sub Btn_Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Report.Click
        Dim MyItems As String
        ' Ignores clicks while a report is being built.
        If Load_Data = True Then Exit Sub
        Target_ID = ""
        For Each MyItems In Target_ListBox.SelectedItems
            Target_ID = Target_ID & "'" & MyItems & "',"
        Next
        If Target_ID = "" Then
            Exit Sub
        End If
        ' Drops the trailing comma, so 'A','B', becomes 'A','B'.
        Target_ID = Mid(Target_ID, 1, Target_ID.Length - 1)
        Label1.Text = ""
        Call Cal_Data()
    End Sub

    ''' <summary>
    ''' Runs the report. One query covers the whole range and all selected targets; in-memory
    ''' selects per target and day then build the Detail_DT rows, followed by the totals and the
    ''' abridged copy, and finally the grid and print table are redrawn.
    ''' </summary>
    Public Sub Cal_Data()
        Dim Adp As OleDbDataAdapter, Temp_DT As DataTable, Distance As Single = 0, Number As Integer = 0
        Dim SQLStr As String, GroupField As String = ""
        Dim i As Integer, M As Integer, S As Integer
        Dim Target_Item As Object, result_arr() As DataRow, NowDate As DateTime
        Dim TargetCol1 As String, TargetCol2 As String
        Dim TargetC_L As String, TargetC_R As String, TargetC_Road As String, TargetLineName As String, TargetLine_R As String
        Dim LineId As String, LineIdArr As Array
        Dim LineFind As Boolean
        Dim Running_Second As Integer, Total_RunningTime As Integer
        Dim Total_WorkTime As Integer, Total_Distance As Single, Total_Abnormal As Integer
        Dim Trip_Row As DataRow
        Dim TotalWork_Series As Integer, Day_Distance As Single, Day_Abnormal As Integer
        Dim TmpArr As Array, TmpBoolean As Boolean, Total_DriverId As String, Total_LineId As String
        Dim Row_Small As DataRow, TmpStr As String, DetailRow As DataRow
        Dim TargetID_DT_Arr() As DataRow
        Dim TmpFor As Integer
        Dim TargetParams As String = "", ParamItem As Object
        Load_Data = True
        ' Recreates the grid columns and both tables, so results of an earlier run are discarded
        ' and the column order matches the current Com_Target choice.
        Call Initial_DataGrid()
        Label1.Text = Format(DateTimePicker1.Value, Msg_1) & " ～ " & Format(DateTimePicker2.Value, Msg_1) & "　　" & Msg_2
        DataGridView1.Rows.Clear()
        NowDate = DateTimePicker1.Value
        GroupField = ""
        ' One ? placeholder per selected item, so three items give ?,?,?. The same items are bound
        ' in the same order below, since OleDb parameters are positional.
        For Each ParamItem In Target_ListBox.SelectedItems
            TargetParams = TargetParams & "?,"
        Next
        If TargetParams <> "" Then TargetParams = Mid(TargetParams, 1, TargetParams.Length - 1)
        SQLStr = "Select "
        SQLStr += "Trips_Table.Car_ID, "
        SQLStr += "Trips_Table.Start_DateTime, "
        SQLStr += "Trips_Table.End_DateTime, "
        SQLStr += "Information_Driver.Driver_ID, "
        SQLStr += "Information_Driver.Driver_Name, "
        SQLStr += "Trips_Table.Line_ID, "
        SQLStr += "Information_Line.Line_Name, "
        SQLStr += "Information_Station.Station_ID, "
        SQLStr += "Information_Station.Station_Name, "
        SQLStr += "DateDiff('s', Trips_Table.Start_DateTime, Trips_Table.End_DateTime) as Work_Time, "
        ' Work_Time refers to the alias defined on the line before; running time is the trip
        ' length in seconds minus Idle_Time.
        SQLStr += "(Work_Time - Idle_Time) as Running_Time, "
        SQLStr += "Trips_Table.Trip_Distance, "
        SQLStr += "Trips_Table.Abnormal_Count, "
        SQLStr += "Trips_Table.Over_Day "
        SQLStr += "FROM "
        SQLStr += "(((Trips_Table "
        SQLStr += "Left Outer Join Information_Car On Trips_Table.Car_ID = Information_Car.Car_ID) "
        SQLStr += "Left Outer Join Information_Station On Information_Car.Station_ID = Information_Station.Station_ID) "
        SQLStr += "LEFT JOIN Information_Driver ON Trips_Table.Driver_ID = Information_Driver.Driver_ID) "
        SQLStr += "LEFT JOIN Information_Line ON Trips_Table.Line_ID = Information_Line.Line_ID "
        SQLStr += "WHERE "
        ' The target filter is added only for a specific station or authority. In all-stations
        ' mode every trip in the range is loaded, and stations are picked later by name.
        If Com_Station.SelectedIndex > 0 Then
            Select Case Com_Target.SelectedIndex
                Case 0
                    ' Replacing each comma turns ?,? into (Trips_Table.Car_ID=? or
                    ' Trips_Table.Car_ID=?). GroupField then orders the trips by the target and
                    ' then by the other two ids.
                    SQLStr += "(Trips_Table.Car_ID=" & TargetParams.Replace(",", " or Trips_Table.Car_ID=") & ") "
                    GroupField = "Trips_Table.Car_ID, Trips_Table.Driver_ID, Trips_Table.Line_ID"
                Case 1
                    SQLStr += "(Information_Line.Line_Name=" & TargetParams.Replace(",", " or Information_Line.Line_Name=") & ") "
                    GroupField = "Trips_Table.Line_ID, Trips_Table.Car_ID, Trips_Table.Driver_ID"
                Case 2
                    SQLStr += "(Information_Driver.Driver_Name=" & TargetParams.Replace(",", " or Information_Driver.Driver_Name=") & ") "
                    GroupField = "Trips_Table.Driver_ID, Trips_Table.Car_ID, Trips_Table.Line_ID"
            End Select
            SQLStr += "AND "
        End If
        ' Start times are compared as formatted text, from 00:00:01 of the first day up to and
        ' including 00:00:00 after the last day. A trip starting exactly at midnight is therefore
        ' counted for the day before.
        SQLStr = SQLStr & "(trim(format(Trips_Table.Start_DateTime,'yyyy-mm-dd hh:nn:ss')) BETWEEN '" & Format(DateTimePicker1.Value, "yyyy-MM-dd 00:00:01") & "' AND '" & Format(DateAdd(DateInterval.Day, 1, DateTimePicker2.Value), "yyyy-MM-dd 00:00:00") & "') "
        SQLStr += "And "
        ' Trip_Min_Time is in minutes, hence the factor 60 against DateDiff seconds; a setting of
        ' 3 keeps only trips longer than 180 seconds. Both thresholds are strict greater-than
        ' tests.
        SQLStr = SQLStr & "datediff('s',Trips_Table.Start_DateTime,Trips_Table.End_DateTime) > " & 60 * My.Settings.Trip_Min_Time & " "
        SQLStr += "And "
        SQLStr = SQLStr & "CVar(Trips_Table.Trip_Distance) > " & My.Settings.Trip_Min_Distance & " "
        If Com_Station.SelectedIndex = 0 Then
            SQLStr += "Order by Information_Station.Station_ID, Start_DateTime"
        Else
            SQLStr = SQLStr & "ORDER BY " & GroupField & ", Trips_Table.Start_DateTime"
        End If
        Adp = New OleDbDataAdapter(SQLStr, Connection)
        ' Parameters are bound only when the WHERE clause holds placeholders, matching the branch
        ' above.
        If Com_Station.SelectedIndex > 0 Then
            For Each ParamItem In Target_ListBox.SelectedItems
                Adp.SelectCommand.Parameters.AddWithValue("?", ParamItem.ToString)
            Next
        End If
        Temp_DT = New DataTable
        ' All filtering by day and id below works on this one in-memory result, so the database is
        ' queried once per report.
        Adp.Fill(Temp_DT)
        ' DateDiff counts calendar days between the pickers, so a range within one day gives 0 and
        ' a single-day report.
        If DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value) = 0 Then
            MultiDay = False
        Else
            MultiDay = True
        End If
        ' Target_Item is the list text (a station name, car id, line name or driver name) and is
        ' matched against TargetCol1.
        For Each Target_Item In Target_ListBox.SelectedItems
            ' S, M, Distance and Number sum one target over all days for its 合計 row. The Total_
            ' counters are never reset inside the loop and feed the 總計 row.
            S = 0
            M = 0
            Distance = 0
            Number = 0
            ' Runs once per calendar day, including both ends. If the end date is before the
            ' start, the count is negative and no day rows are made.
            For i = 0 To DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value)
                NowDate = DateAdd(DateInterval.Day, i, DateTimePicker1.Value)
                result_arr = Nothing
                TargetID_DT_Arr = Nothing
                TargetCol1 = ""
                TargetCol2 = ""
                TargetC_L = ""
                TargetC_R = ""
                TargetC_Road = ""
                TargetLineName = ""
                TargetLine_R = ""
                If Com_Station.SelectedIndex = 0 Then
                    TargetCol1 = "Station_Name"
                    ' The same day window as in the SQL filter, applied in memory; the DataTable
                    ' expression converts the string bounds to the Start_DateTime column type.
                    ' Quotes in the item are doubled for the expression.
                    result_arr = Temp_DT.Select(TargetCol1 & " = '" & Target_Item.ToString.Replace("'", "''") & "' And Start_DateTime >= '" & Format(NowDate, "yyyy-MM-dd 00:00:01") & "' And Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, NowDate), "yyyy-MM-dd 00:00:00") & "'", "Start_DateTime", DataViewRowState.CurrentRows)
                Else
                    ' TargetCol1 is the column that must match the selected item. TargetCol2 and
                    ' TargetC_Road are the name columns shown in grid columns 2 and 3, and
                    ' TargetC_L and TargetLineName hold the matching id columns used for grouping.
                    ' In line mode Car_ID serves as both name and id.
                    Select Case Com_Target.SelectedIndex
                        Case 0
                            TargetCol1 = "Car_ID"
                            TargetCol2 = "Driver_Name"
                            TargetC_L = "Driver_ID"
                            TargetC_R = ""
                            TargetC_Road = "Line_Name"
                            TargetLineName = "Line_ID"
                            TargetLine_R = ""
                        Case 1
                            TargetCol1 = "Line_Name"
                            TargetCol2 = "Car_ID"
                            TargetC_L = "Car_ID"
                            TargetC_R = ""
                            TargetC_Road = "Driver_Name"
                            TargetLineName = "Driver_ID"
                            TargetLine_R = ""
                        Case 2
                            TargetCol1 = "Driver_Name"
                            TargetCol2 = "Car_ID"
                            TargetC_L = "Car_ID"
                            TargetC_R = ""
                            TargetC_Road = "Line_Name"
                            TargetLineName = "Line_ID"
                            TargetLine_R = ""
                    End Select
                    ' The sort sets the order in which ids are first seen below, and so the order
                    ' of the output rows.
                    result_arr = Temp_DT.Select(TargetCol1 & " = '" & Target_Item.ToString.Replace("'", "''") & "' And Start_DateTime >= '" & Format(NowDate, "yyyy-MM-dd 00:00:01") & "' And Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, NowDate), "yyyy-MM-dd 00:00:00") & "'", TargetCol2 & ", " & TargetC_Road, DataViewRowState.CurrentRows)
                End If
                ' TargetC_R and TargetLine_R become comma-joined lists of the distinct ids seen
                ' this day, starting empty for each day.
                TargetC_R = ""
                TargetLine_R = ""

                If result_arr.Length <= 0 Then
                    ' 如果該日沒有資料需要也有一筆該日資料,只是數值空白或是歸0...
                    DetailRow = Detail_DT.NewRow
                    ' The --:-- marker in column 4 keeps this row out of Abridge_DT.
                    DetailRow(0) = Format(NowDate, "yyyy-MM-dd")
                    DetailRow(1) = Target_Item
                    DetailRow(2) = "------"
                    DetailRow(3) = "------"
                    DetailRow(4) = "--:--"
                    DetailRow(5) = "--:--"
                    DetailRow(6) = "0"
                    DetailRow(7) = "0"
                    Detail_DT.Rows.Add(DetailRow)
                Else
                    ' All-stations mode makes one row per station and day, with both name columns
                    ' left as dashes.
                    If Com_Station.SelectedIndex = 0 Then
                        TotalWork_Series = 0
                        Running_Second = 0
                        Day_Distance = 0
                        Day_Abnormal = 0
                        For Each Trip_Row In result_arr
                            ' Only trips whose Over_Day reads 0 are counted, even though other
                            ' trips were loaded and selected.
                            If Trip_Row("Over_Day").ToString = "0" Then
                                ' Each value goes into three sums at once: the grand total, the
                                ' target's 合計 total and this row. Val turns an empty or null field
                                ' into 0.
                                Total_WorkTime = Total_WorkTime + Val(Trip_Row("work_time").ToString)
                                S = S + Val(Trip_Row("work_time").ToString)
                                TotalWork_Series = TotalWork_Series + Val(Trip_Row("work_time").ToString)
                                Total_RunningTime = Total_RunningTime + Val(Trip_Row("running_time").ToString)
                                M = M + Val(Trip_Row("running_time").ToString)
                                Running_Second = Running_Second + Val(Trip_Row("running_time").ToString)
                                Total_Distance = Total_Distance + Val(Trip_Row("trip_distance").ToString)
                                Distance = Distance + Val(Trip_Row("trip_distance").ToString)
                                Day_Distance = Day_Distance + Val(Trip_Row("trip_distance").ToString)
                                Total_Abnormal = Total_Abnormal + Val(Trip_Row("abnormal_count").ToString)
                                Number = Number + Val(Trip_Row("abnormal_count").ToString)
                                Day_Abnormal = Day_Abnormal + Val(Trip_Row("abnormal_count").ToString)
                            End If
                        Next
                        DetailRow = Detail_DT.NewRow
                        With DetailRow
                            .Item(0) = Format(NowDate, "yyyy-MM-dd")
                            .Item(1) = Target_Item
                            .Item(2) = "------"
                            .Item(3) = "------"
                            ' Removing the last three characters of the TimeSpan text drops the
                            ' seconds: 3725 s gives 01:02:05 and then 01:02. A day or more adds a
                            ' d. prefix, so 90000 s gives 1.01:00.
                            .Item(4) = Mid(TimeSpan.FromSeconds(TotalWork_Series).ToString, 1, TimeSpan.FromSeconds(TotalWork_Series).ToString.Length - 3)
                            .Item(5) = Mid(TimeSpan.FromSeconds(Running_Second).ToString, 1, TimeSpan.FromSeconds(Running_Second).ToString.Length - 3)
                            .Item(6) = Day_Distance
                            .Item(7) = Day_Abnormal
                        End With
                        Detail_DT.Rows.Add(DetailRow)
                    Else
                        ' The first pass collects the distinct ids for the second and third
                        ' columns. A trip with an empty name column gets id 0, so trips without a
                        ' joined record form their own group.
                        For Each Trip_Row In result_arr
                            Total_DriverId = "0"
                            If Trip_Row(TargetCol2).ToString <> "" Then Total_DriverId = Trip_Row(TargetC_L).ToString

                            ' Duplicates are found by splitting the list and scanning it; ids 5, 7
                            ' and 5 leave TargetC_R as 5,7.
                            If TargetC_R <> "" Then
                                TmpArr = Split(TargetC_R, ",")
                                TmpBoolean = False
                                For Each TmpStr In TmpArr
                                    If TmpStr = Total_DriverId Then
                                        TmpBoolean = True
                                        Exit For
                                    End If
                                Next
                                If TmpBoolean = False Then
                                    TargetC_R = TargetC_R & "," & Total_DriverId
                                End If
                            Else
                                TargetC_R = Total_DriverId
                            End If

                            Total_LineId = "0"
                            If Trip_Row(TargetC_Road).ToString <> "" Then Total_LineId = Trip_Row(TargetLineName).ToString

                            If TargetLine_R <> "" Then
                                TmpArr = Split(TargetLine_R, ",")
                                TmpBoolean = False
                                For Each TmpStr In TmpArr
                                    If TmpStr = Total_LineId Then
                                        TmpBoolean = True
                                        Exit For
                                    End If
                                Next
                                If TmpBoolean = False Then
                                    TargetLine_R = TargetLine_R & "," & Total_LineId
                                End If
                            Else
                                TargetLine_R = Total_LineId
                            End If
                        Next

                        If TargetC_R <> "" Then
                            TmpArr = Split(TargetC_R, ",")
                            For Each TmpStr In TmpArr
                                LineIdArr = Split(TargetLine_R, ",")
                                For Each LineId In LineIdArr
                                    TotalWork_Series = 0
                                    Running_Second = 0
                                    Day_Distance = 0
                                    Day_Abnormal = 0
                                    DetailRow = Detail_DT.NewRow
                                    With DetailRow
                                        .Item(0) = Format(NowDate, "yyyy-MM-dd")
                                        .Item(1) = Target_Item
                                        If TmpStr = "0" Then
                                            .Item(2) = "------"
                                        Else
                                            ' The name is looked up across all loaded trips, not
                                            ' only this day's, and the first row found supplies
                                            ' it; no match shows dashes.
                                            TargetID_DT_Arr = Temp_DT.Select(TargetC_L & " = '" & TmpStr & "'")
                                            If TargetID_DT_Arr.Length > 0 Then
                                                .Item(2) = TargetID_DT_Arr(0).Item(TargetCol2).ToString
                                            Else
                                                .Item(2) = "------"
                                            End If
                                        End If
                                        If LineId = "0" Then
                                            .Item(3) = "------"
                                        Else
                                            TargetID_DT_Arr = Temp_DT.Select(TargetLineName & " = '" & LineId & "'")
                                            If TargetID_DT_Arr.Length > 0 Then
                                                .Item(3) = TargetID_DT_Arr(0).Item(TargetC_Road).ToString
                                            Else
                                                .Item(3) = "------"
                                            End If
                                        End If
                                        ' The second pass sums the trips of the current target
                                        ' that carry this id pair.
                                        For Each Trip_Row In result_arr
                                            If Trip_Row("Over_Day").ToString = "0" Then
                                                ' The placeholder id "0" is matched by an empty name
                                                ' column, the same test that made it.
                                                LineFind = False
                                                If TmpStr = "0" Then
                                                    If LineId = "0" Then
                                                        If Trip_Row(TargetCol1).ToString = Target_Item AndAlso Trip_Row(TargetCol2).ToString = "" AndAlso Trip_Row(TargetC_Road).ToString = "" Then LineFind = True
                                                    Else
                                                        If Trip_Row(TargetCol1).ToString = Target_Item AndAlso Trip_Row(TargetCol2).ToString = "" AndAlso Trip_Row(TargetLineName).ToString = LineId Then LineFind = True
                                                    End If
                                                Else
                                                    If LineId = "0" Then
                                                        If Trip_Row(TargetCol1).ToString = Target_Item AndAlso Trip_Row(TargetC_L).ToString = TmpStr AndAlso Trip_Row(TargetC_Road).ToString = "" Then LineFind = True
                                                    Else
                                                        If Trip_Row(TargetCol1).ToString = Target_Item AndAlso Trip_Row(TargetC_L).ToString = TmpStr AndAlso Trip_Row(TargetLineName).ToString = LineId Then LineFind = True
                                                    End If
                                                End If
                                                ' A matched trip adds to the same three levels of
                                                ' sums as in all-stations mode.
                                                If LineFind Then
                                                    Total_WorkTime = Total_WorkTime + Val(Trip_Row("work_time").ToString)
                                                    S = S + Val(Trip_Row("work_time").ToString)
                                                    TotalWork_Series = TotalWork_Series + Val(Trip_Row("work_time").ToString)
                                                    Total_RunningTime = Total_RunningTime + Val(Trip_Row("running_time").ToString)
                                                    M = M + Val(Trip_Row("running_time").ToString)
                                                    Running_Second = Running_Second + Val(Trip_Row("running_time").ToString)
                                                    Total_Distance = Total_Distance + Val(Trip_Row("trip_distance").ToString)
                                                    Distance = Distance + Val(Trip_Row("trip_distance").ToString)
                                                    Day_Distance = Day_Distance + Val(Trip_Row("trip_distance").ToString)
                                                    Total_Abnormal = Total_Abnormal + Val(Trip_Row("abnormal_count").ToString)
                                                    Number = Number + Val(Trip_Row("abnormal_count").ToString)
                                                    Day_Abnormal = Day_Abnormal + Val(Trip_Row("abnormal_count").ToString)
                                                End If
                                            End If
                                        Next
                                        .Item(4) = Mid(TimeSpan.FromSeconds(TotalWork_Series).ToString, 1, TimeSpan.FromSeconds(TotalWork_Series).ToString.Length - 3)
                                        .Item(5) = Mid(TimeSpan.FromSeconds(Running_Second).ToString, 1, TimeSpan.FromSeconds(Running_Second).ToString.Length - 3)
                                        .Item(6) = Day_Distance
                                        .Item(7) = Day_Abnormal
                                    End With
                                    Detail_DT.Rows.Add(DetailRow)
                                Next
                            Next
                        End If
                    End If
                End If
            Next

            ' The per-target 合計 row is added only for ranges of several days. Column 1 is hidden
            ' then, so the target name goes into column 2, where it stays visible.
            If MultiDay = True Then
                DetailRow = Detail_DT.NewRow
                With DetailRow
                    .Item(0) = Msg_4
                    .Item(1) = ""
                    .Item(2) = Target_Item
                    .Item(3) = ""
                    .Item(4) = Mid(TimeSpan.FromSeconds(S).ToString, 1, TimeSpan.FromSeconds(S).ToString.Length - 3)
                    .Item(5) = Mid(TimeSpan.FromSeconds(M).ToString, 1, TimeSpan.FromSeconds(M).ToString.Length - 3)
                    .Item(6) = Distance
                    .Item(7) = Number
                End With
                Detail_DT.Rows.Add(DetailRow)
            End If
        Next

        ' The 總計 row is always added, even when no target produced data.
        DetailRow = Detail_DT.NewRow
        With DetailRow
            .Item(0) = Msg_5
            .Item(1) = ""
            .Item(2) = ""
            .Item(3) = ""
            .Item(4) = Mid(TimeSpan.FromSeconds(Total_WorkTime).ToString, 1, TimeSpan.FromSeconds(Total_WorkTime).ToString.Length - 3)
            .Item(5) = Mid(TimeSpan.FromSeconds(Total_RunningTime).ToString, 1, TimeSpan.FromSeconds(Total_RunningTime).ToString.Length - 3)
            .Item(6) = Total_Distance
            .Item(7) = Total_Abnormal
        End With
        Detail_DT.Rows.Add(DetailRow)
        ' Abridge_DT keeps only rows with work time, so dash rows, 00:00 rows and zero-time totals
        ' are left out. Cells are copied by position.
        If Not Detail_DT Is Nothing AndAlso Detail_DT.Rows.Count > 0 Then
            For Each DetailRow In Detail_DT.Rows
                If DetailRow(4).ToString <> "--:--" AndAlso DetailRow(4).ToString <> "00:00" Then
                    Row_Small = Abridge_DT.NewRow
                    For TmpFor = 0 To DetailRow.ItemArray.Length - 1
                        Row_Small(TmpFor) = DetailRow(TmpFor)
                    Next
                    Abridge_DT.Rows.Add(Row_Small)
                End If
            Next
        End If

        ' Redraws in whichever view was last chosen from the context menu; Detail is the starting
        ' view.
        Call Reset_DataGridView(NowDT)
        Load_Data = False
    End Sub

    ''' <summary>
    ''' Fills the grid from a copy of Detail_DT or Abridge_DT and colours the total rows and the
    ''' alternating backgrounds. It then rebuilds the Print_Forms table in Print_Table from the
    ''' visible cells, so Print_Forms must be set before that last step, as the MultiDay check below
    ''' does.
    ''' </summary>
    Public Sub Reset_DataGridView(ByVal Type As String)
        Dim ForeRow As DataRow, ForeCol As DataGridViewColumn
        Dim Row_L As DataRow
        Dim Row_O As DataGridViewRow, ForeC As Integer, ForeC2 As Integer, ForeC3 As Integer
        Dim Odd_Row_Hex As String, Even_Row_Hex As String
        Dim Odd_Row_Color As Color, Even_Row_Color As Color
        Dim Outt As DataTable
        DataGridView1.Rows.Clear()
        If Type = "Detail" Then
            ' "Detail" shows the full table; any other value shows Abridge_DT.
            Outt = Detail_DT.Copy
        Else
            Outt = Abridge_DT.Copy
        End If
        For Each ForeRow In Outt.Rows
            DataGridView1.Rows.Add()
            ' Rows.Add() appends an empty row, which is taken as the last row and filled; every
            ' value is shown as text.
            Row_O = DataGridView1.Rows.Item(DataGridView1.Rows.Count - 1)
            Row_O.Cells(0).Value = ForeRow(0).ToString
            Row_O.Cells(1).Value = ForeRow(1).ToString
            Row_O.Cells(2).Value = ForeRow(2).ToString
            Row_O.Cells(3).Value = ForeRow(3).ToString
            Row_O.Cells(4).Value = ForeRow(4).ToString
            Row_O.Cells(5).Value = ForeRow(5).ToString
            Row_O.Cells(6).Value = ForeRow(6).ToString
            Row_O.Cells(7).Value = ForeRow(7).ToString
            Row_O = Nothing

            ' MakeColor colours the last grid row, so it must run right after that row is added;
            ' the first cell identifies total rows.
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_3 Then Call MakeColor(1)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_4 Then Call MakeColor(2)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Value = Msg_5 Then Call MakeColor(3)

        Next

        ' The same visibility rules as in the load handler, applied again because Initial_DataGrid
        ' recreates the columns. Cal_Data fills column 3 only with dashes or blanks in
        ' all-stations mode.
        If MultiDay = False Then
            Print_Forms = "Total_Report_1"
            DataGridView1.Columns(1).Visible = True
        Else
            Print_Forms = "Total_Report_0"
            DataGridView1.Columns(1).Visible = False
        End If
        If Com_Station.SelectedIndex = 0 Then DataGridView1.Columns(3).Visible = False

        Odd_Row_Hex = "#FEFFEF"
        Even_Row_Hex = "#E7E7DF"

        ' Parsing the hex text yields an int with a zero alpha byte, so the cells below rebuild
        ' each colour with alpha 255.
        Odd_Row_Color = System.Drawing.Color.FromArgb(Convert.ToInt32(Odd_Row_Hex.Replace("#", ""), 16))
        Even_Row_Color = System.Drawing.Color.FromArgb(Convert.ToInt32(Even_Row_Hex.Replace("#", ""), 16))

        For ForeC = 0 To DataGridView1.Rows.Count - 1

            ' Rows at index 0, 2, 4 get Even_Row_Color and rows at 1, 3, 5 get Odd_Row_Color,
            ' counting from the top of the grid.
            If (ForeC Mod 2) = 0 Then

                For ForeC2 = 0 To DataGridView1.Rows.Item(ForeC).Cells.Count - 1
                    DataGridView1.Rows.Item(ForeC).Cells(ForeC2).Style.BackColor = Color.FromArgb(255, Even_Row_Color.R, Even_Row_Color.G, Even_Row_Color.B)

                Next
            Else
                For ForeC2 = 0 To DataGridView1.Rows.Item(ForeC).Cells.Count - 1
                    DataGridView1.Rows.Item(ForeC).Cells(ForeC2).Style.BackColor = Color.FromArgb(255, Odd_Row_Color.R, Odd_Row_Color.G, Odd_Row_Color.B)
                Next

            End If
        Next

        Print_Title = Me.Label1.Text
        ' Adding a name already present in the DataSet would fail, so the old copy is removed
        ' first.
        If Not Print_Table.Tables(Print_Forms) Is Nothing Then Print_Table.Tables.Remove(Print_Forms)
        Print_Table.Tables.Add(Print_Forms)
        ' Only visible columns are copied, so the print table follows the current view.
        For Each ForeCol In DataGridView1.Columns
            If ForeCol.Visible Then Print_Table.Tables(Print_Forms).Columns.Add(ForeCol.HeaderText)
        Next
        For ForeC = 0 To DataGridView1.Rows.Count - 1
            Row_L = Print_Table.Tables(Print_Forms).NewRow
            ' ForeC3 counts visible cells only, packing them into consecutive print columns.
            ForeC3 = 0
            For ForeC2 = 0 To DataGridView1.Rows.Item(ForeC).Cells.Count - 1
                ' A cell's Visible follows its column's Visible, so cells in hidden columns are
                ' skipped.
                If DataGridView1.Rows.Item(ForeC).Cells(ForeC2).Visible = True Then
                    Row_L(ForeC3) = DataGridView1.Rows.Item(ForeC).Cells(ForeC2).Value
                    ForeC3 = ForeC3 + 1
                End If
            Next
            Print_Table.Tables(Print_Forms).Rows.Add(Row_L)
        Next

    End Sub

    ''' <summary>
    ''' 取代原標色程序
    ''' </summary>
    ''' <param name="type">樣式種類, 1=小計(blue), 2=合計(green), 3=總計(red)</param>
    Public Sub MakeColor(ByVal type As Integer)
        Dim MyColor As System.Drawing.Color
        Dim DG_Cell As DataGridViewCell, Row_O As DataGridViewRow

        Select Case type
            Case 1
                MyColor = Color.Blue
            Case 2
                MyColor = Color.Green
            Case 3
                MyColor = Color.Red
            ' Any other type leaves MyColor at its default empty value.
            Case Else
        End Select

        ' 變更小計,合計,總計的三行顏色
        Row_O = DataGridView1.Rows.Item(DataGridView1.RowCount - 1)
        ' Only the fore colour changes; Reset_DataGridView sets the backgrounds later, after all
        ' rows are added.
        For Each DG_Cell In Row_O.Cells
            DG_Cell.Style.ForeColor = MyColor
        Next
        Row_O = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the eight grid columns for the current Com_Station and Com_Target choice and
    ''' creates fresh Detail_DT and Abridge_DT with the headers as columns. Every branch yields
    ''' eight columns, with work, running, distance and abnormal at positions 4 to 7, which
    ''' Cal_Data's positional writes and the click handlers depend on.
    ''' </summary>
    Public Sub Initial_DataGrid()
        Dim DG_Column As DataGridViewColumn
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add("DateTime", Msg_Title01)
        ' All-stations mode keeps the Car_ID name for column 1, but Cal_Data fills it with station
        ' names; the click handlers test whether the Station_Name column is present.
        If Com_Station.SelectedIndex = 0 Then
            DataGridView1.Columns.Add("Car_ID", Msg_Title02)
            DataGridView1.Columns.Add("Station_Name", "場站")
            DataGridView1.Columns.Add("Line_Name", Msg_Title03)
            DataGridView1.Columns.Add("Work_Time", Msg_Title05)
            DataGridView1.Columns.Add("Running_Time", Msg_Title06)
            DataGridView1.Columns.Add("Distance", Msg_Title07)
            DataGridView1.Columns.Add("Abnormal_Count", Msg_Title08)
        Else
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
            DataGridView1.Columns.Add("Work_Time", Msg_Title05)
            DataGridView1.Columns.Add("Running_Time", Msg_Title06)
            DataGridView1.Columns.Add("Distance", Msg_Title07)
            ' Distance and abnormal are underlined only for a specific station or authority,
            ' matching the click handlers, which open details only in that mode.
            DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New Font(DataGridView1.Font.Name, DataGridView1.Font.Size, FontStyle.Underline)
            DataGridView1.Columns.Add("Abnormal_Count", Msg_Title08)
            DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New Font(DataGridView1.Font.Name, DataGridView1.Font.Size, FontStyle.Underline)
        End If
        ' Sorting is disabled, so total rows stay below the rows they sum.
        For Each DG_Column In DataGridView1.Columns
            DG_Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Detail_DT = New DataTable
        Abridge_DT = New DataTable
        For Each DG_Column In DataGridView1.Columns
            ' Header texts are distinct within each branch, so they can serve as column names.
            Detail_DT.Columns.Add(DG_Column.HeaderText)
            Abridge_DT.Columns.Add(DG_Column.HeaderText)
        Next
    End Sub

    Private Sub Com_Station_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Com_Station.SelectedIndexChanged
        Dim MyColl As Array
        ' SelectedValue has the form type_id, so station_3 splits into station and 3.
        MyColl = Split(Com_Station.SelectedValue.ToString, "_")
        ' For all stations or an authority entry, the grouping is forced to index 0 and locked;
        ' only specific stations allow choosing lines or drivers.
        If MyColl(1).ToString = "0" Then
            ' Setting the index can raise Com_Target_SelectedIndexChanged, which fills the list;
            ' the Set_Target call below fills it again.
            Com_Target.SelectedIndex = 0
            Com_Target.Enabled = False
        Else
            If MyColl(0).ToString = "co" Then
                Com_Target.SelectedIndex = 0
                Com_Target.Enabled = False
            Else
                Com_Target.Enabled = True
            End If
        End If
        Call Set_Target(MyColl(0).ToString, MyColl(1).ToString)
    End Sub

    ''' <summary>
    ''' Refills Target_ListBox for a Com_Station entry: type is station or co and flag is its id,
    ''' with station and 0 meaning all stations. Cal_Data later matches the added strings against
    ''' station, car, line or driver names from the trip query.
    ''' </summary>
    Public Sub Set_Target(ByVal type As String, ByVal flag As Integer)
        Dim MyDR As DataRow
        ' Enabled on every refill, even if the list ends up empty; Btn_Report_Click then stops
        ' because nothing is selected.
        Btn_Report.Enabled = True
        Target_ListBox.Items.Clear()
        If type = "station" Then
            If flag = 0 Then
                DV = New DataView(Station_DT, "", "", DataViewRowState.CurrentRows)
                For Each MyDR In DV.ToTable.Rows
                    Target_ListBox.Items.Add(MyDR("Station_Name").ToString)
                Next
            Else
                Select Case Com_Target.SelectedIndex
                    Case 0
                        ' Cars and drivers are filtered by the station id, while lines are listed
                        ' for all stations.
                        DV = New DataView(Car_DT, "Station_ID = '" & flag & "'", "Car_ID", DataViewRowState.CurrentRows)
                        For Each MyDR In DV.ToTable.Rows
                            Target_ListBox.Items.Add(MyDR("Car_ID").ToString)
                        Next
                    Case 1
                        DV = New DataView(Line_DT, "", "", DataViewRowState.CurrentRows)
                        For Each MyDR In DV.ToTable.Rows
                            Target_ListBox.Items.Add(MyDR("Line_Name").ToString)
                        Next
                    Case 2
                        DV = New DataView(Driver_DT, "Station_ID = '" & flag & "'", "Driver_ID", DataViewRowState.CurrentRows)
                        For Each MyDR In DV.ToTable.Rows
                            Target_ListBox.Items.Add(MyDR("Driver_Name").ToString)
                        Next
                End Select
            End If
        ElseIf type = "co" Then
            ' An authority entry always lists cars, matching the forced grouping index 0.
            DV = New DataView(Car_DT, "CO_ID = '" & flag & "'", "Car_ID", DataViewRowState.CurrentRows)
            For Each MyDR In DV.ToTable.Rows
                Target_ListBox.Items.Add(MyDR("Car_ID").ToString)
            Next
        End If
    End Sub

    Private Sub Com_Target_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Com_Target.SelectedIndexChanged
        Dim MyColl As Array
        ' Errors are skipped, for instance when Com_Station has no selected value yet during
        ' setup.
        On Error Resume Next
        MyColl = Split(Com_Station.SelectedValue.ToString, "_")
        ' Only the target list changes here; the grid columns follow the new grouping when the
        ' next report runs Initial_DataGrid.
        Set_Target(MyColl(0).ToString, MyColl(1).ToString)
    End Sub

    ''' <summary>
    ''' While this form is active, the shared Print_Forms and Print_Title point at its print table,
    ''' whose name depends on MultiDay; deactivating the form clears Print_Forms.
    ''' </summary>
    Private Sub Driving_Report_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If MultiDay = True Then
            Print_Forms = "Total_Report_0"
        Else
            Print_Forms = "Total_Report_1"
        End If
        Print_Title = Me.Label1.Text
    End Sub

    Private Sub Driving_Report_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Print_Forms = ""
    End Sub

    Private Sub DataGridView1_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' Shows a hand cursor over columns 6 and 7, the distance and abnormal cells that can open
        ' details; the row header column has index -1 and keeps the default cursor.
        If e.ColumnIndex < 6 Then
            DataGridView1.Cursor = Cursors.Default
        Else
            DataGridView1.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub DataGridView1_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        DataGridView1.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Dim TargetDate As String, TargetID As String
        Dim DetailReport As Detail_Report, AbnormalList As Detail_Abnormal

        ' A single click opens details only when HyperLink is 1, and otherwise CellDoubleClick
        ' does it, so exactly one of the two handlers acts.
        If My.Settings.HyperLink <> 1 Then Exit Sub
        If sender.Currentcelladdress.X < 6 Then Exit Sub
        ' In all-station mode the Car_ID column holds station names, so there is no vehicle to open.
        If DataGridView1.Columns.Contains("Station_Name") Then Exit Sub
        ' A zero distance or zero abnormal count has nothing to show; values were stored as
        ' strings, so 0 is compared as text.
        If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(sender.Currentcelladdress.X).Value = "0" Then Exit Sub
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

        ' Car_ID is looked up by name, since its position differs by grouping. The date loses its
        ' dashes, turning yyyy-MM-dd into yyyyMMdd, before it is passed on.
        TargetID = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
        TargetDate = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("DateTime").Value
        TargetDate = TargetDate.Replace("-", "")

        ' Column 6, distance, opens the trip detail form, and column 7, abnormal count, opens the
        ' abnormal list for that car and day.
        Select Case sender.Currentcelladdress.X
            Case 6
                DetailReport = New Detail_Report
                DetailReport.TargetID = TargetID
                DetailReport.CheckDate = TargetDate
                DetailReport.Show()
            Case 7
                AbnormalList = New Detail_Abnormal
                AbnormalList.TargetID = TargetID
                AbnormalList.CheckDate = TargetDate
                AbnormalList.Show()
        End Select

    End Sub

    ''' <summary>
    ''' Double-click counterpart of DataGridView1_CellClick with the same checks, used when
    ''' HyperLink is not 1.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim TargetDate As String, TargetID As String
        Dim DetailReport As Detail_Report, AbnormalList As Detail_Abnormal

        If My.Settings.HyperLink = 1 Then Exit Sub
        If sender.Currentcelladdress.X < 6 Then Exit Sub
        If DataGridView1.Columns.Contains("Station_Name") Then Exit Sub
        If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(sender.Currentcelladdress.X).Value = "0" Then Exit Sub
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

        TargetID = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
        TargetDate = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("DateTime").Value
        TargetDate = TargetDate.Replace("-", "")

        Select Case sender.Currentcelladdress.X
            Case 6
                DetailReport = New Detail_Report
                DetailReport.TargetID = TargetID
                DetailReport.CheckDate = TargetDate
                DetailReport.Show()
            Case 7
                AbnormalList = New Detail_Abnormal
                AbnormalList.TargetID = TargetID
                AbnormalList.CheckDate = TargetDate
                AbnormalList.Show()
        End Select

    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' The Windows menu key opens the menu at the grid centre.
        If e.KeyValue = Keys.Apps AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(DataGridView1.Width / 2, DataGridView1.Height / 2))
        End If
    End Sub

    Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        ' A right click opens the menu at the pointer, but only when the grid has rows.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Sub Print_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_ToolStrip.Click
        If Load_Data = True Then Exit Sub
        ' Reset_DataGridView has already placed the grid's visible content in Print_Table under
        ' Print_Forms.
        Dim OutForm As New Print_Form
        OutForm.ShowDialog()
    End Sub

    Private Sub Detail_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail_ToolStrip.Click
        If Load_Data = True Then Exit Sub
        ' The menu item for the view on screen is disabled, so each click switches the view; NowDT
        ' keeps the choice for later runs of Cal_Data.
        Detail_ToolStrip.Enabled = False
        Abridge_ToolStrip.Enabled = True
        NowDT = "Detail"
        Call Reset_DataGridView(NowDT)
    End Sub

    Private Sub Abridge_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abridge_ToolStrip.Click
        If Load_Data = True Then Exit Sub
        Abridge_ToolStrip.Enabled = False
        Detail_ToolStrip.Enabled = True
        NowDT = "Abridge"
        Call Reset_DataGridView(NowDT)
    End Sub
    ''' <summary>
    ''' Preset ranges: Btn_Day1 is yesterday, Btn_Day2 two days ago, Btn_Day3 the two days up to
    ''' yesterday and Btn_Day4 today. They change only the pickers; the report runs on Btn_Report.
    ''' </summary>
    Private Sub Btn_Day1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day1.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day2.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day3.Click
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -2, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
    End Sub

    Private Sub Btn_Day4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Day4.Click
        DateTimePicker1.Value = Format(Now(), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(Now(), "yyyy-MM-dd")
    End Sub

End Class
