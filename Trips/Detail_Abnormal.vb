' Builds an abnormal-driving-event report for a date range and a set of selected cars, routes or
' drivers. Load fills the station/authority combo, and that combo's change handler feeds
' Set_Target to fill the target list. The report button, or Run_Query when a caller presets
' TargetID and CheckDate, then calls Cal_Data. Cal_Data queries the OleDb Connection, writes
' detail, daily subtotal, per-target total and overall total rows into Detail_DT, and copies the
' non-zero rows into Abridge_DT. Reset_DataGridView renders whichever table NowDT names into the
' grid and mirrors the visible cells into the shared Print_Table, while clicks on the value column
' open Driving_Action for one event.
Imports System.Data.OleDb
Public Class Detail_Abnormal

#Region " Global Define "
    ''' <summary>
    ''' Rebuilt on every Set_Target call to filter and sort the source table for the target list.
    ''' </summary>
    Dim DV As DataView
    Dim Show_Event_Grid_Status As Boolean = True
    ''' <summary>
    ''' True while Cal_Data is filling the tables; the Detail and Abridge menu handlers return early
    ''' while it is set.
    ''' </summary>
    Dim Load_Data As Boolean = False
    ''' <summary>
    ''' Quoted, comma-separated list of the selected targets, rebuilt on each report click.
    ''' </summary>
    Dim Target_ID As String = ""
    ''' <summary>
    ''' Format pattern for the two dates shown in Label1.
    ''' </summary>
    Dim Msg_1 As String = "yyyy 年 MM 月 dd 日"
    Dim Msg_2 As String = "異常事件明細表"
    ''' <summary>
    ''' Msg_3, Msg_4 and Msg_5 are written into column 1 of subtotal, total and grand-total rows.
    ''' Reset_DataGridView and the click handlers compare column 1 against the same fields to
    ''' recognise those rows, so changing one text changes both sides consistently.
    ''' </summary>
    Dim Msg_3 As String = "小計"
    Dim Msg_4 As String = "合計"
    Dim Msg_5 As String = "總計"
    Dim Msg_Title01 As String = "車輛"
    Dim Msg_Title02 As String = "路線"
    Dim Msg_Title03 As String = "駕駛員"
    Dim Msg_Title04 As String = "起始時間"
    Dim Msg_Title05 As String = "結束時間"
    Dim Msg_Title06 As String = "持續時間"
    Dim Msg_Title07 As String = "事件狀況"
    Dim Msg_Title08 As String = "數值"
    Dim Msg_Type_Speed As String = "超速"      '超速
    Dim Msg_Type_RPM1 As String = "轉速過高"   '油車轉速過高
    Dim Msg_Type_Acc As String = "急加速"      '急加速
    Dim Msg_Type_Brake As String = "急減速"    '急減速
    Dim Msg_Type_Idle As String = "停滯時間"   '停滯時間
    Dim Msg_Type_RPM2 As String = "油電車轉速過高"   '油電車轉速過高
    Dim MyTitle As String = "異常事件明細表"
    ''' <summary>
    ''' Names the table Reset_DataGridView shows: "Detail" selects Detail_DT and any other value
    ''' selects Abridge_DT. It persists, so a new Cal_Data keeps the view the user last chose.
    ''' </summary>
    Dim NowDT As String = "Detail"
    ''' <summary>
    ''' Both tables are recreated by Initial_DataGrid with one column per grid column, so their
    ''' column order matches the grid's nine columns.
    ''' </summary>
    Dim Detail_DT As New DataTable
    Dim Abridge_DT As New DataTable
#End Region

#Region "Event"
    ''' <summary>
    ''' Sets defaults, fills the station combo and prepares the grid. On Error Resume Next makes
    ''' every failing statement in this handler be skipped, so the later steps still run.
    ''' </summary>
    Private Sub Detail_Abnormal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Me.Icon = Set_Icon(TripsTypeName1)

        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        ' Both pickers default to yesterday.
        DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        DateTimePicker2.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")

        'Set Station Item
        Dim Dynamic_DT As New DataTable
        ' Each entry pairs a display name with a value prefixed "station_" or "co_".
        ' Com_Station_SelectedIndexChanged and Set_Target split or strip that prefix to tell the
        ' two kinds apart and to recover the ID.
        Dynamic_DT.Columns.Add("display")
        Dynamic_DT.Columns.Add("value")

        For Each Station_DRs As DataRow In Station_DT.Rows
            Dim NewRow As DataRow
            NewRow = Dynamic_DT.NewRow
            ' A station whose name is exactly the literal "不顯示" is shown with a "場站 - " prefix;
            ' authorities get "主管機關 - " the same way below.
            If Station_DRs("station_name").ToString = "不顯示" Then
                NewRow(0) = "場站 - " & Station_DRs("station_name").ToString
            Else
                NewRow(0) = Station_DRs("station_name").ToString
            End If

            NewRow(1) = "station_" & Station_DRs("station_id").ToString
            Dynamic_DT.Rows.Add(NewRow)
        Next

        ' Authority entries are added for every edition except "Trips S".
        If TripsTypeName1 <> "Trips S" Then
            For Each CO_DRs As DataRow In CO_DT.Rows
                Dim NewRow As DataRow
                NewRow = Dynamic_DT.NewRow
                If CO_DRs("co_name").ToString = "不顯示" Then
                    NewRow(0) = "主管機關 - " & CO_DRs("co_name").ToString
                Else
                    NewRow(0) = CO_DRs("co_name").ToString
                End If

                NewRow(1) = "co_" & CO_DRs("co_id").ToString
                Dynamic_DT.Rows.Add(NewRow)
            Next
        End If

        Com_Station.DisplayMember = "display"
        Com_Station.ValueMember = "value"
        ' DataSource is assigned last, so the display and value members are already set when the
        ' rows bind.
        Com_Station.DataSource = Dynamic_DT

        Dim Check_Series() As String = Split(Com_Station.Items(0).Row.Itemarray(1).ToString, "_")

        ' Starts in car mode; the Select Case blocks below use index 0 for car, 1 for route and 2
        ' for driver.
        Com_Target.SelectedIndex = 0

        ' For "Trips S" the second station entry is dropped and the route and driver modes are
        ' removed. Index 2 goes before index 1 so that the second removal still finds the route
        ' item at index 1, and only car mode remains.
        If TripsTypeName1 = "Trips S" Then
            Com_Station.Items.Remove(Com_Station.Items(1))
            Com_Target.Items.Remove(Com_Target.Items(2))
            Com_Target.Items.Remove(Com_Target.Items(1))
        End If

        ' Builds the grid columns for the current mode. Column 0 (the checked target, repeated in
        ' every row) and column 8 (the date) are hidden but kept for lookups and clicks.
        Initial_DataGrid()

        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(8).Visible = False

        ' A caller that sets TargetID, and CheckDate, before showing the form gets the report run
        ' at once.
        If TargetID <> "" Then
            Run_Query(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Opens the report for one car on one day. CheckDate must be an eight-character yyyyMMdd
    ''' string, which is rearranged into yyyy-MM-dd for both pickers. The car's Station_ID from
    ''' Car_DT selects the matching "station_" entry, the car is then selected in the list, and the
    ''' report button handler runs. An unknown car only shows a message.
    ''' </summary>
    Public Sub Run_Query(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DateTimePicker1.Value = CheckDate.Substring(0, 4) & "-" & CheckDate.Substring(4, 2) & "-" & CheckDate.Substring(6, 2)
        DateTimePicker2.Value = CheckDate.Substring(0, 4) & "-" & CheckDate.Substring(4, 2) & "-" & CheckDate.Substring(6, 2)

        Dim Station_ID As String = ""
        Dim sdrArr As DataRow() = Car_DT.Select("Car_ID = '" & TargetID & "'")
        If sdrArr.Length > 0 Then
            Station_ID = sdrArr(0)("Station_ID").ToString()

            Com_Station.SelectedValue = "station_" & Station_ID

            Target_ListBox.SelectedItem = TargetID

            Btn_Report_Click(sender, e)
        Else
            MessageBox.Show("抱歉, 查無 " & TargetID & " 該車資料。")
        End If
    End Sub

    ''' <summary>
    ''' Joins the selected items as quoted values: items A and B give "'A','B',", and Mid then drops
    ''' the trailing comma to leave "'A','B'". With nothing selected it exits before Label1 or the
    ''' grid are touched.
    ''' </summary>
    Private Sub Btn_Report_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Report.Click
        Target_ID = ""
        For Each item As String In Target_ListBox.SelectedItems
            Target_ID &= "'" & item & "',"
        Next
        If Target_ID = "" Then
            Exit Sub
        End If

        Target_ID = Mid(Target_ID, 1, Target_ID.Length - 1)

        Label1.Text = ""
        Cal_Data()
    End Sub

    ''' <summary>
    ''' Rebuilds the report from scratch. Initial_DataGrid empties both tables, one query fetches
    ''' every matching event in the range, and the rows are then grouped in memory per selected
    ''' target and per day. Load_Data stays True until the grid is redrawn.
    ''' </summary>
    Public Sub Cal_Data()
        Dim Event_ALL As Integer = 0
        Dim Event_Sum As Integer
        Dim Day_Sum As Integer
        Dim Adapter As OleDb.OleDbDataAdapter

        Dim TripsCal_Day As Boolean = True

        Initial_DataGrid()
        Load_Data = True

        Label1.Text = Format(DateTimePicker1.Value, Msg_1) & " ～ " & Format(DateTimePicker2.Value, Msg_1) & "　　" & Msg_2

        Dim TripsCal_D As DateTime = DateTimePicker1.Value
        Dim Sorting As String = ""
        Dim Temp_Select As String = ""
        ' Adds one "?" placeholder per selected item. OleDb parameters are positional, so the
        ' values added after the query text must follow the same order; both loops walk
        ' SelectedItems in the same order.
        Dim Param_List As New List(Of String)
        For Each Param_Item As String In Target_ListBox.SelectedItems
            Param_List.Add("?")
        Next
        Temp_Select = "Select "
        Temp_Select &= "Events_Table.*, "
        Temp_Select &= "Events_Index.Event_Name, "
        Temp_Select &= "Information_Driver.Driver_Name, "
        Temp_Select &= "Information_Line.Line_Name, "
        Temp_Select &= "Information_Car.Station_ID, "
        Temp_Select &= "Information_Station.Station_Name "
        Temp_Select &= "FROM "
        Temp_Select &= "((((Events_Table "
        Temp_Select &= "Left Outer Join Information_Car On Events_Table.Car_ID = Information_Car.Car_ID) "
        Temp_Select &= "Left Outer Join Information_Station On Information_Car.Station_ID = Information_Station.Station_ID) "
        Temp_Select &= "LEFT JOIN Events_Index ON Events_Table.Event_ID = Events_Index.Event_ID) "
        Temp_Select &= "LEFT JOIN Information_Driver ON Events_Table.Driver_ID = Information_Driver.Driver_ID) "
        Temp_Select &= "Left Outer Join Information_Line On Events_Table.Line_ID = Information_Line.Line_ID "
        Temp_Select &= "Where "
        ' The mode decides which column the placeholders test and how rows are sorted. For
        ' example, two selected cars give "(Events_Table.Car_ID=? or Events_Table.Car_ID=?)".
        Select Case Com_Target.SelectedIndex
            Case 0 '檢查車號
                Temp_Select &= "(Events_Table.Car_ID=" & String.Join(" or Events_Table.Car_ID=", Param_List) & ") "
                Sorting = "Events_Table.Car_ID, Events_Table.Driver_ID, Events_Table.Line_ID"
            Case 1 '檢查路線
                Temp_Select &= "(Information_Line.Line_Name=" & String.Join(" or Information_Line.Line_Name=", Param_List) & ") "
                Sorting = "Events_Table.Line_ID, Events_Table.Car_ID, Events_Table.Driver_ID"
            Case 2 '檢查駕駛員
                Temp_Select &= "(Information_Driver.Driver_Name=" & String.Join(" or Information_Driver.Driver_Name=", Param_List) & ") "
                Sorting = "Events_Table.Driver_ID, Events_Table.Car_ID, Events_Table.Line_ID"
        End Select
        Temp_Select &= "AND (Events_Table.Event_ID IS NOT NULL) AND "
        ' Start_DateTime is formatted to text and compared as strings, from 00:00:01 on the first
        ' day to 00:00:00 on the day after the last day. The fixed-width yyyy-mm-dd hh:nn:ss
        ' layout makes string order match time order.
        Temp_Select &= "(trim(format(Events_Table.Start_DateTime,'yyyy-mm-dd hh:nn:ss')) BETWEEN '" & Format(Me.DateTimePicker1.Value, "yyyy-MM-dd 00:00:01") & "' AND '" & Format(DateAdd(DateInterval.Day, 1, Me.DateTimePicker2.Value), "yyyy-MM-dd 00:00:00") & "') "
        Temp_Select &= "Order by " & Sorting & ", Events_Table.Event_ID, Start_DateTime"

        Adapter = New OleDb.OleDbDataAdapter(Temp_Select, Connection)
        For Each Param_Item As String In Target_ListBox.SelectedItems
            Adapter.SelectCommand.Parameters.AddWithValue("?", Param_Item)
        Next

        Dim MyTable As New DataTable
        Adapter.Fill(MyTable)

        '日期相同情況下, 小計項無統計
        If DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value) = 0 Then TripsCal_Day = False

        ' Rows are emitted per selected item in list order, and within each item per day; a
        ' three-day range gives a DateDiff of 2, so x runs from 0 to 2. When both pickers hold the
        ' same day, TripsCal_Day is False and no daily subtotal rows are written, leaving only
        ' each item's 合計 row.
        For Each item As String In Target_ListBox.SelectedItems
            Event_Sum = 0

            For x As Integer = 0 To DateDiff(DateInterval.Day, DateTimePicker1.Value, DateTimePicker2.Value)
                Day_Sum = 0
                Dim Tripscalday As DateTime
                Tripscalday = DateAdd(DateInterval.Day, x, DateTimePicker1.Value)

                Dim drArr As DataRow() = Nothing
                Dim drArr2 As DataRow() = Nothing
                Dim TargetText As String = ""
                Dim GroupText As String = ""
                Dim NameText As String = ""
                Dim TimeText As String = ""
                Dim LineText As String = ""
                Dim LineTextID As String = ""
                Dim DriverText As String = ""
                ' These column names lay out each detail row: TargetText fills column 0, NameText
                ' column 1 and LineText column 2. This matches the column order that
                ' Initial_DataGrid builds for the same mode.
                Select Case Com_Target.SelectedIndex
                    Case 0 '檢查車號
                        TargetText = "Car_ID"
                        NameText = "Driver_Name"
                        TimeText = "Driver_ID"
                        GroupText = ""
                        LineText = "Line_Name"
                        LineTextID = "Line_ID"
                        DriverText = ""
                    Case 1 '檢查路線
                        TargetText = "Line_Name"
                        NameText = "Car_ID"
                        TimeText = "Car_ID"
                        GroupText = ""
                        LineText = "Driver_Name"
                        LineTextID = "Driver_ID"
                        DriverText = ""
                    Case 2 '檢查駕駛員
                        TargetText = "Driver_Name"
                        NameText = "Car_ID"
                        TimeText = "Car_ID"
                        GroupText = ""
                        LineText = "Line_Name"
                        LineTextID = "Line_ID"
                        DriverText = ""
                End Select
                ' Filters the fetched rows in memory to this item and this day, and sorts them by
                ' the columns that fill grid columns 1 and 2. Single quotes in the item are
                ' doubled so that names containing them still parse.
                drArr = MyTable.Select(TargetText & " = '" & item.ToString.Replace("'", "''") & "'" & " And Start_DateTime >= '" & Format(Tripscalday, "yyyy-MM-dd 00:00:01") & "' And Start_DateTime <= '" & Format(DateAdd(DateInterval.Day, 1, Tripscalday), "yyyy-MM-dd 00:00:00") & "'", NameText & ", " & LineText, DataViewRowState.CurrentRows)
                GroupText = ""
                DriverText = ""
                ' On multi-day reports, a day with no events still gets a "0 次" subtotal row;
                ' those rows are left out of Abridge_DT later.
                If drArr.Length <= 0 Then

                    ''Add Summary
                    If TripsCal_Day Then
                        Dim NewRow As DataRow
                        NewRow = Detail_DT.NewRow
                        NewRow(0) = ""
                        NewRow(1) = Msg_3
                        NewRow(2) = item
                        NewRow(3) = ""
                        NewRow(4) = Format(Tripscalday, "yyyy-MM-dd")
                        NewRow(5) = "0 次"
                        NewRow(6) = ""
                        NewRow(7) = ""
                        NewRow(8) = ""
                        Detail_DT.Rows.Add(NewRow)
                    End If
                Else
                    ''Add Detail
                    For Each dr As DataRow In drArr
                        Dim NewRow As DataRow
                        NewRow = Detail_DT.NewRow
                        With NewRow
                            .Item(0) = dr(TargetText).ToString
                            .Item(1) = dr(NameText).ToString
                            .Item(2) = dr(LineText).ToString
                            .Item(3) = Format(dr("Start_DateTime"), "HH:mm:ss")
                            .Item(4) = Format(dr("End_DateTime"), "HH:mm:ss")
                            ' Duration in whole seconds; for example, a start of 08:00:00 and an
                            ' end of 08:00:45 give "45 sec".
                            .Item(5) = CStr(DateDiff(DateInterval.Second, CType(dr("Start_DateTime"), Date), CType(dr("End_DateTime"), Date))) & " sec"
                            ' Event_Name picks the label and unit. A name matching none of the
                            ' branches leaves columns 6 and 7 unset, and they render as empty
                            ' text.
                            Dim Event_Type_Name As String = dr("Event_Name").ToString
                            If Event_Type_Name = "Speed" Then '超速
                                .Item(6) = Msg_Type_Speed
                                .Item(7) = dr("Event_Value").ToString & " km/hr"
                            ElseIf Event_Type_Name = "RPM1" Then '油車轉速過高
                                .Item(6) = Msg_Type_RPM1
                                .Item(7) = dr("Event_Value").ToString & " rev/min"
                            ElseIf Event_Type_Name = "Acc" Then '急加速
                                .Item(6) = Msg_Type_Acc
                                .Item(7) = dr("Event_Value").ToString & " km/hr2"
                            ElseIf Event_Type_Name = "Brake" Then '急減速
                                .Item(6) = Msg_Type_Brake
                                .Item(7) = dr("Event_Value").ToString & " km/hr2"
                            ElseIf Event_Type_Name = "Idle" Then '停滯時間
                                .Item(6) = Msg_Type_Idle
                                .Item(7) = dr("Event_Value").ToString & " sec"
                            ElseIf Event_Type_Name = "RPM2" Then '油電車轉速過高
                                .Item(6) = Msg_Type_RPM2
                                ' RPM2 values hold a speed and, optionally, an average RPM
                                ' separated by "@@@". "60@@@2500" becomes "60 km/hr, 平均轉速 2500
                                ' rev/min", while "60" alone gives just "60 km/hr".
                                Dim Array_Event_Value() As String = Split(dr("Event_Value").ToString, "@@@")
                                .Item(7) = Array_Event_Value(0).ToString & " km/hr"
                                If Array_Event_Value.Length > 1 Then
                                    .Item(7) += ", 平均轉速 " & Array_Event_Value(1).ToString & " rev/min"
                                End If
                            End If

                            ' The event's date goes into the hidden column 8, so a click can pass
                            ' it on to Driving_Action.
                            .Item(8) = Format(dr("Start_DateTime"), "yyyy-MM-dd")

                        End With
                        Detail_DT.Rows.Add(NewRow)

                        ''Add Event_Sum
                        Event_ALL = Event_ALL + 1
                        Event_Sum = Event_Sum + 1
                        Day_Sum = Day_Sum + 1
                    Next

                    ' Subtotal rows put the label in column 1, the item in column 2, the day in
                    ' column 4 and the count in column 5.
                    If TripsCal_Day Then
                        Dim NewRow As DataRow
                        NewRow = Detail_DT.NewRow
                        NewRow(0) = ""
                        NewRow(1) = Msg_3
                        NewRow(2) = item
                        NewRow(3) = ""
                        NewRow(4) = Format(Tripscalday, "yyyy-MM-dd")
                        NewRow(5) = CStr(Day_Sum) & " 次"
                        NewRow(6) = ""
                        NewRow(7) = ""
                        NewRow(8) = ""
                        Detail_DT.Rows.Add(NewRow)
                    End If
                End If
            Next

            ''Add Grand Total
            Dim NewRow2 As DataRow
            ' After all days, each item gets one 合計 row carrying Event_Sum, even when it is zero.
            NewRow2 = Detail_DT.NewRow
            NewRow2(0) = ""
            NewRow2(1) = Msg_4
            NewRow2(2) = item
            NewRow2(3) = ""
            NewRow2(4) = ""
            NewRow2(5) = CStr(Event_Sum) & " 次"
            NewRow2(6) = ""
            NewRow2(7) = ""
            NewRow2(8) = ""
            Detail_DT.Rows.Add(NewRow2)

        Next

        ''Add Event_ALL
        Dim NewRow3 As DataRow
        ' One 總計 row closes the table with the count over every item and day.
        NewRow3 = Detail_DT.NewRow
        NewRow3(0) = ""
        NewRow3(1) = Msg_5
        NewRow3(2) = ""
        NewRow3(3) = ""
        NewRow3(4) = ""
        NewRow3(5) = CStr(Event_ALL) & " 次"
        NewRow3(6) = ""
        NewRow3(7) = ""
        NewRow3(8) = ""
        Detail_DT.Rows.Add(NewRow3)

        '產生簡易資料
        If Not (Detail_DT Is Nothing) AndAlso Detail_DT.Rows.Count > 0 Then
            ' Abridge_DT receives every row whose column 5 is not exactly "0 次". That keeps all
            ' detail rows, whose column 5 ends in "sec", and only those subtotal, total and
            ' grand-total rows with a non-zero count.
            For Each MyDataRow As DataRow In Detail_DT.Rows
                If Not MyDataRow(5).ToString = "0 次" Then
                    Dim newRow_Abridge As DataRow
                    newRow_Abridge = Abridge_DT.NewRow

                    For i As Integer = 0 To MyDataRow.ItemArray.Length - 1
                        newRow_Abridge(i) = MyDataRow(i)
                    Next

                    Abridge_DT.Rows.Add(newRow_Abridge)
                End If
            Next
        End If


        ' Redraws whichever view was last chosen, then clears the busy flag.
        Reset_DataGridView(NowDT)

        Load_Data = False
    End Sub

    ''' <summary>
    ''' Copies the chosen table into the grid row by row, colours the summary rows and stripes the
    ''' background. It then rebuilds the Print_Table table "Detail_Abnormal" from the visible grid
    ''' cells, so the print data matches what is on screen, and sets Print_Title from Label1.
    ''' </summary>
    Public Sub Reset_DataGridView(ByVal Type As String)
        DataGridView1.Rows.Clear()
        Dim TableColor As Color
        Dim TableColor_Second As Color
        Dim DT As DataTable

        If Type = "Detail" Then
            ' Any Type other than "Detail" shows Abridge_DT.
            DT = Detail_DT.Copy
        Else
            DT = Abridge_DT.Copy
        End If

        For Each dr As DataRow In DT.Rows
            DataGridView1.Rows.Add()
            With DataGridView1.Rows(DataGridView1.Rows.Count - 1)
                .Cells(0).Value = dr(0).ToString
                .Cells(1).Value = dr(1).ToString
                .Cells(2).Value = dr(2).ToString
                .Cells(3).Value = dr(3).ToString
                .Cells(4).Value = dr(4).ToString
                .Cells(5).Value = dr(5).ToString
                .Cells(6).Value = dr(6).ToString
                .Cells(7).Value = dr(7).ToString
                .Cells(8).Value = dr(8).ToString
            End With

            ' MakeColor always styles the last grid row, so it must run right after that row is
            ' added: subtotals turn blue, totals green and the grand total red.
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_3 Then MakeColor(1)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_4 Then MakeColor(2)
            If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1).Value = Msg_5 Then MakeColor(3)

        Next

        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(8).Visible = False

        Dim ColorString As String = "#FEFFEF"
        Dim ColorString_Second As String = "#E7E7DF"
        ' Convert.ToInt32 on "FEFFEF" yields an alpha byte of 0, so the loop below rebuilds each
        ' colour with alpha 255 from its R, G and B parts.
        TableColor = Color.FromArgb(Convert.ToInt32(ColorString.Replace("#", ""), 16))
        TableColor_Second = Color.FromArgb(Convert.ToInt32(ColorString_Second.Replace("#", ""), 16))
        ' Even-indexed rows (0, 2, ...) get the second colour and odd rows the first. Only
        ' BackColor is set, so the ForeColor applied by MakeColor is kept.
        For y = 0 To DataGridView1.Rows.Count - 1
            If y Mod 2 = 0 Then
                For i = 0 To DataGridView1.Rows(y).Cells.Count - 1
                    DataGridView1.Rows(y).Cells(i).Style.BackColor = Color.FromArgb(255, TableColor_Second.R, TableColor_Second.G, TableColor_Second.B)
                Next
            Else
                For i = 0 To DataGridView1.Rows(y).Cells.Count - 1
                    DataGridView1.Rows(y).Cells(i).Style.BackColor = Color.FromArgb(255, TableColor.R, TableColor.G, TableColor.B)
                Next
            End If
        Next

        '產生報表 Table
        Print_Title = Label1.Text
        ' Any earlier table of this name is removed first, because adding a second table with the
        ' same name to the Tables collection fails.
        If Not Print_Table.Tables("Detail_Abnormal") Is Nothing Then
            Print_Table.Tables.Remove("Detail_Abnormal")
        End If
        Print_Table.Tables.Add("Detail_Abnormal")
        ' Columns hidden above (0 and 8) are skipped, so the print table has seven columns named
        ' after the headers.
        For Each dgvc As DataGridViewColumn In DataGridView1.Columns
            If dgvc.Visible Then
                Print_Table.Tables("Detail_Abnormal").Columns.Add(dgvc.HeaderText)
            End If
        Next

        For y = 0 To DataGridView1.Rows.Count - 1
            Dim Newrow As DataRow = Print_Table.Tables("Detail_Abnormal").NewRow
            Dim Column_Count As Integer = 0
            For i = 0 To DataGridView1.Rows(y).Cells.Count - 1
                ' Column_Count advances only on visible cells, packing the values into the print
                ' table's columns in grid order.
                If DataGridView1.Rows(y).Cells(i).Visible Then
                    Newrow(Column_Count) = DataGridView1.Rows(y).Cells(i).Value
                    Column_Count = Column_Count + 1
                End If
            Next
            Print_Table.Tables("Detail_Abnormal").Rows.Add(Newrow)
        Next

    End Sub

    ''' <summary>
    ''' Sets the fore colour of every cell in the grid's last row. Type 1, 2 or 3 maps to blue,
    ''' green or red; any other value leaves tempColor at its default.
    ''' </summary>
    Public Sub MakeColor(ByVal type As Integer)
        Dim tempColor As Color

        Select Case type
            Case 1
                tempColor = Color.Blue
            Case 2
                tempColor = Color.Green
            Case 3
                tempColor = Color.Red
        End Select

        '當判斷後改變顏色
        With DataGridView1.Rows(DataGridView1.RowCount - 1)
            For Each cell As DataGridViewCell In .Cells
                cell.Style.ForeColor = tempColor
            Next
        End With

    End Sub

    ''' <summary>
    ''' Defines the nine grid columns for the current mode, with the checked field first among the
    ''' leading three. It also recreates Detail_DT and Abridge_DT with matching columns, which
    ''' discards any earlier report data.
    ''' </summary>
    Public Sub Initial_DataGrid()

        DataGridView1.Columns.Clear()

        '產生DataGridView
        Select Case Com_Target.SelectedIndex
            Case 0 '檢查車號
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
            Case 1 '檢查路線
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
            Case 2 '檢查駕駛員
                DataGridView1.Columns.Add("Driver_Name", Msg_Title03)
                DataGridView1.Columns.Add("Car_ID", Msg_Title01)
                DataGridView1.Columns.Add("Line_Name", Msg_Title02)
        End Select
        DataGridView1.Columns.Add("Event_Start_Time", Msg_Title04)
        DataGridView1.Columns.Add("Event_End_Time", Msg_Title05)
        DataGridView1.Columns.Add("Event_Still_Time", Msg_Title06)
        DataGridView1.Columns.Add("Event_Speed", Msg_Title07)
        DataGridView1.Columns.Add("Event_Speed", Msg_Title08)

        ' Underlines the value column at index 7, the column from which the cursor and click
        ' handlers begin to react.
        DataGridView1.Columns(DataGridView1.Columns.Count - 1).DefaultCellStyle.Font = New Font(Me.DataGridView1.Font.Name, Me.DataGridView1.Font.Size, FontStyle.Underline)

        ' The click handlers look up the event date through the column name Data_Date.
        DataGridView1.Columns.Add("Data_Date", "日期")

        For Each item As DataGridViewColumn In DataGridView1.Columns
            ' Sorting is turned off because summary rows sit directly after the rows they total,
            ' and a sort would separate them.
            item.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        Detail_DT = New DataTable
        Abridge_DT = New DataTable
        For Each item As DataGridViewColumn In DataGridView1.Columns
            ' Table columns are named by header text, so the detail tables use the display titles
            ' rather than the grid column names.
            Detail_DT.Columns.Add(item.HeaderText)
            Abridge_DT.Columns.Add(item.HeaderText)
        Next

    End Sub

    ''' <summary>
    ''' An authority ("co_") entry lists cars only, so car mode is forced and the mode combo is
    ''' locked; a station entry re-enables it. The prefix before "_" is passed to Set_Target.
    ''' </summary>
    Private Sub Com_Station_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Com_Station.SelectedIndexChanged
        Dim Check_Series() As String = Split(Com_Station.SelectedValue.ToString, "_")
        If Check_Series(0).ToString = "co" Then
            Com_Target.SelectedIndex = 0
            Com_Target.Enabled = False
        Else
            Com_Target.Enabled = True
        End If
        Set_Target(Check_Series(0).ToString)
    End Sub

    ''' <summary>
    ''' Refills the target list for the selected station or authority in the current mode. The
    ''' report button is enabled first and disabled again if the list ends up empty.
    ''' </summary>
    Public Sub Set_Target(ByVal Type As String)
        Btn_Report.Enabled = True

        Target_ListBox.Items.Clear()

        '判斷輸入字串為場站 OR 主管單位 : Trips 1.0 / Trips S / Trips M
        If Type = "station" Then
            Dim Check_Series As String
            ' Val turns the remaining ID into a number before it is quoted into the filter; for
            ' example, "station_07" leaves "07", which becomes Station_ID = '7'.
            Check_Series = Replace(Com_Station.SelectedValue.ToString, "station_", "")

            'Station
            Select Case Com_Target.SelectedIndex
                Case 0 '檢查車號
                    DV = New DataView(Car_DT, "Station_ID = '" & Val(Check_Series) & "'", "Car_ID", DataViewRowState.CurrentRows)
                    For Each dr As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(dr("Car_ID").ToString)
                    Next
                Case 1 '檢查路線
                    ' Route mode lists every route, with no station filter.
                    DV = New DataView(Line_DT, "", "", DataViewRowState.CurrentRows)
                    For Each dr As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(dr("Line_Name").ToString)
                    Next
                Case 2 '檢查駕駛員
                    DV = New DataView(Driver_DT, "Station_ID = '" & Val(Check_Series) & "'", "Driver_ID", DataViewRowState.CurrentRows)
                    For Each dr As DataRow In DV.ToTable.Rows
                        Target_ListBox.Items.Add(dr("Driver_Name").ToString)
                    Next
            End Select

        ElseIf Type = "co" Then
            Dim Check_Series As String
            Check_Series = Replace(Com_Station.SelectedValue.ToString, "co_", "")

            ' Authority mode lists the cars whose CO_ID matches, sorted by Car_ID.
            DV = New DataView(Car_DT, "CO_ID = '" & Val(Check_Series) & "'", "Car_ID", DataViewRowState.CurrentRows)
            For Each dr As DataRow In DV.ToTable.Rows
                Target_ListBox.Items.Add(dr("Car_ID").ToString)
            Next
        End If

        If Target_ListBox.Items.Count = 0 Then
            Btn_Report.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Refills the target list when the mode changes, using the prefix of the current station
    ''' value. On Error Resume Next lets the handler continue if that value cannot be read.
    ''' </summary>
    Private Sub Com_Target_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Com_Target.SelectedIndexChanged
        On Error Resume Next
        Dim Check_Series() As String = Split(Com_Station.SelectedValue.ToString, "_")
        Set_Target(Check_Series(0).ToString)
    End Sub

    ''' <summary>
    ''' While this form is active, the shared Print_Forms holds its name and Print_Title its report
    ''' title.
    ''' </summary>
    Private Sub Detail_Abnormal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Print_Forms = "Detail_Abnormal"
        Print_Title = Label1.Text
    End Sub

    ''' <summary>
    ''' Leaving the form clears Print_Forms, but Print_Title keeps its last value.
    ''' </summary>
    Private Sub Detail_Abnormal_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Print_Forms = ""
    End Sub

    ''' <summary>
    ''' The hand cursor shows from column 7 onward, the same columns the click handlers act on.
    ''' </summary>
    Private Sub DataGridView1_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        If e.ColumnIndex < 7 Then
            DataGridView1.Cursor = Cursors.Default
        Else
            DataGridView1.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub DataGridView1_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        DataGridView1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Acts only when My.Settings.HyperLink is 1; for any other value the double-click handler
    ''' takes over, so only one of the two opens events. Clicks left of column 7 are ignored, and
    ''' clicks on summary rows are refused with a message.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If My.Settings.HyperLink = 1 Then '單一點擊
            If sender.Currentcelladdress.X < 7 Then Exit Sub
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_3 Then
                MessageBox.Show("不提供小計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_4 Then
                MessageBox.Show("不提供合計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_5 Then
                MessageBox.Show("不提供總計查詢.")
                Exit Sub
            End If

            ' Opens a new Driving_Action for the clicked event with its car, date, start time and
            ' end time. Cells("Car_ID") works in every mode because each layout has a Car_ID
            ' column.
            Dim Temp_DrivingAction As New Driving_Action
            Temp_DrivingAction.TargetID = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
            Temp_DrivingAction.CheckDate = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Data_Date").Value
            Temp_DrivingAction.CheckStart = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Event_Start_Time").Value
            Temp_DrivingAction.CheckEnd = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Event_End_Time").Value
            Temp_DrivingAction.Show()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same checks and Driving_Action launch as the single-click handler, used when
    ''' HyperLink is any value other than 1.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If My.Settings.HyperLink <> 1 Then '雙擊
            If sender.Currentcelladdress.X < 7 Then Exit Sub
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_3 Then
                MessageBox.Show("不提供小計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_4 Then
                MessageBox.Show("不提供合計查詢.")
                Exit Sub
            End If
            If DataGridView1.Rows(sender.Currentcelladdress.Y).Cells(1).Value = Msg_5 Then
                MessageBox.Show("不提供總計查詢.")
                Exit Sub
            End If

            Dim Temp_DrivingAction As New Driving_Action
            Temp_DrivingAction.TargetID = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Car_ID").Value
            Temp_DrivingAction.CheckDate = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Data_Date").Value
            Temp_DrivingAction.CheckStart = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Event_Start_Time").Value
            Temp_DrivingAction.CheckEnd = DataGridView1.Rows(sender.Currentcelladdress.Y).Cells("Event_End_Time").Value
            Temp_DrivingAction.Show()
        End If
    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' The Apps (context menu) key opens the menu at the grid centre.
        If e.KeyValue = Keys.Apps AndAlso DataGridView1.RowCount > 0 Then
            ' The menu opens only when the grid has rows, and Print_ToolStrip is re-enabled each
            ' time it opens.
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New Point(DataGridView1.Width / 2, DataGridView1.Height / 2))
        End If
    End Sub

    ''' <summary>
    ''' A right-click opens the same menu at the pointer position.
    ''' </summary>
    Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso DataGridView1.RowCount > 0 Then
            ContextMenuStrip1.Enabled = True
            Print_ToolStrip.Enabled = True
            ContextMenuStrip1.Show(DataGridView1, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Print_Form is shown modally and blocks this form until it closes.
    ''' </summary>
    Private Sub Print_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Print_ToolStrip.Click
        Dim PF As New Print_Form
        PF.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches to the full detail view, but does nothing while Cal_Data is running. The two menu
    ''' items are toggled so that only the other view stays selectable.
    ''' </summary>
    Private Sub Detail_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail_ToolStrip.Click


        If Load_Data Then
            Exit Sub
        End If

        Detail_ToolStrip.Enabled = False
        Abridge_ToolStrip.Enabled = True
        NowDT = "Detail"
        Reset_DataGridView(NowDT)
    End Sub

    ''' <summary>
    ''' Switches to the abridged view without zero-count rows, under the same rules as the detail
    ''' handler.
    ''' </summary>
    Private Sub Abridge_ToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abridge_ToolStrip.Click
        If Load_Data Then
            Exit Sub
        End If

        Abridge_ToolStrip.Enabled = False
        Detail_ToolStrip.Enabled = True
        NowDT = "Abridge"
        Reset_DataGridView(NowDT)
    End Sub

    ''' <summary>
    ''' Quick range buttons: Day1 sets yesterday, Day2 the day before yesterday, Day3 the span from
    ''' two days ago through yesterday, and Day4 today. None of them runs the report.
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
        DateTimePicker1.Value = Format(Now, "yyyy-MM-dd")
        DateTimePicker2.Value = Format(Now, "yyyy-MM-dd")
    End Sub


#End Region


    ''' <summary>
    ''' Set by a caller before the form loads: a non-empty TargetID makes Load call Run_Query, which
    ''' also needs CheckDate as a yyyyMMdd string.
    ''' </summary>
    Public TargetID As String = ""
    Public CheckDate As String = ""
End Class
