' Splits an ArrayList of Decoder.Item samples into trips and scores each trip for abnormal driving
' events, writing results into two in-memory DataTables. A caller sets Has_RPM and registers
' thresholds through Set_Config, then calls Main_Analysis. Main_Analysis walks every second
' sample, opens and closes trips from the RPM and D0 readings, and adds one Trips_Table row per
' trip. For each closed trip it calls Check_All with the trip's start and end indices. Check_All
' runs only the checks whose config field has been set, and each of those checks appends its own
' rows to Event_Table. The summed count becomes the trip's Abnormal_Count, and since neither table
' is cleared here, rows accumulate across calls.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Collections
Imports System.Collections.ArrayList
Imports System.Math
Imports BrisaRel

Public Class Analysis_Old

    ''' <summary>
    ''' One row per detected trip, filled by Main_Analysis; its columns are created without a type,
    ''' so every value assigned is stored as a string.
    ''' </summary>
    Public Trips_Table As DataTable
    ''' <summary>
    ''' Receives the rows written by every check that Check_All runs; each row carries driver, times
    ''' and location but no reference to the trip row it was found in.
    ''' </summary>
    Public Event_Table As DataTable
    ''' <summary>
    ''' The seven config fields are untyped Objects that stay Nothing until Set_Config fills them;
    ''' Check_All treats Nothing as meaning that check is switched off.
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM_Config = Nothing
    Private Cool_Config = Nothing
    Private Warm_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    ''' <summary>
    ''' Must be set before Main_Analysis: while False, Main_Analysis detects no trips and returns
    ''' True at once, and RPM_Analysis always yields 0.
    ''' </summary>
    Public Has_RPM As Boolean = False

    ''' <summary>
    ''' Thresholds for one check. The RPM, Speed, Acc and Brake checks count Endure_Time and
    ''' Interval in visited samples, which are every second index; Cool, Warm and Idle read only
    ''' Check_Value.
    ''' </summary>
    Structure Config
        Dim Check_Value As Single
        Dim Endure_Time As Integer
        Dim Interval As Integer
    End Structure

    Public Sub New()
        Trips_Table = New DataTable
        With Trips_Table
            .Columns.Add("Driver_Num")
            .Columns.Add("Start_DateTime")
            .Columns.Add("End_DateTime")
            .Columns.Add("Idle_Time")
            .Columns.Add("Trip_Distance")
            .Columns.Add("Max_Speed")
            .Columns.Add("Start_Lon")
            .Columns.Add("Start_Lan")
            .Columns.Add("End_Lon")
            .Columns.Add("End_Lan")
            .Columns.Add("Abnormal_Count")
            .Columns.Add("Over_Day")
        End With
        Event_Table = New DataTable
        With Event_Table
            .Columns.Add("Driver_Num")
            .Columns.Add("Event_Type")
            .Columns.Add("Event_Value")
            .Columns.Add("Check_Value")
            .Columns.Add("Start_DateTime")
            .Columns.Add("End_DateTime")
            .Columns.Add("Event_Lon")
            .Columns.Add("Event_Lan")
        End With
    End Sub

    ''' <summary>
    ''' Config_Type is matched case-sensitively against seven names, and any other string is ignored
    ''' without error. A repeated call replaces the earlier thresholds for that check.
    ''' </summary>
    Public Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval
            Case "RPM"
                RPM_Config = New Config
                RPM_Config.Check_Value = Check_Value
                RPM_Config.Endure_Time = Endure_Time
                RPM_Config.Interval = Interval
            Case "Cool"
                Cool_Config = New Config
                Cool_Config.Check_Value = Check_Value
                Cool_Config.Endure_Time = Endure_Time
                Cool_Config.Interval = Interval
            Case "Warm"
                Warm_Config = New Config
                Warm_Config.Check_Value = Check_Value
                Warm_Config.Endure_Time = Endure_Time
                Warm_Config.Interval = Interval
            Case "Brake"
                Brake_Config = New Config
                Brake_Config.Check_Value = Check_Value
                Brake_Config.Endure_Time = Endure_Time
                Brake_Config.Interval = Interval
            Case "Idle"
                Idle_Config = New Config
                Idle_Config.Check_Value = Check_Value
                Idle_Config.Endure_Time = Endure_Time
                Idle_Config.Interval = Interval
        End Select
    End Sub

    ''' <summary>
    ''' Trip detector over the samples. A trip opens on a sample with RPM above 0, or on one with
    ''' RPM 0 and D0 = "1". The second path also sets has_End, which is never cleared during the
    ''' call, so from then on trips close only on a sample with D0 = "0" rather than on RPM 0.
    ''' Always returns True.
    ''' </summary>
    Public Function Main_Analysis(ByRef Data As ArrayList) As Boolean
        Dim DR As DataRow
        Dim SP As Integer
        Dim EP As Integer
        DR = Trips_Table.NewRow
        Dim has_Start As Boolean = False ' 记录行程开始是否已经标记
        Dim has_End As Boolean = False ' 记录行程结束是否已经标记

        Dim Item As New Decoder.Item
        Dim Max_Speed As Single = 0
        Dim Idle_Count As Integer = 0


        SP = 0 ' 记录行程开始的行地址
        EP = 0 ' 记录行程结束的行地址
        Dim Start_Point As Integer = 0 '行程开始位置点，计算行程使用
        Dim i As Integer = 0 ' 循环变量

        Dim cItem As Decoder.Item ' 循环时的当前行项目
        If Has_RPM Then ' 有PRM值的情况
            i = 0
            ' Visits only even indices from 0 to 172798, so Data must hold at least 172799 items
            ' or the ArrayList indexer throws.
            Do Until i >= 172799
                cItem = Data(i)
                If cItem.RPM > 0 Then '通过RPM值判断是否行程开始
                    If Not has_Start Then
                        ' Idle_Count restarts at each trip opening; it counts stopped visited
                        ' samples, not seconds.
                        Idle_Count = 0
                        DR = Trips_Table.NewRow
                        has_Start = True
                        Start_Point = i
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Start_DateTime") = Format(CDate(cItem.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        DR.Item("Start_Lon") = cItem.Lon
                        DR.Item("Start_Lan") = cItem.Lan
                    End If
                ElseIf cItem.RPM = 0 And cItem.D0 = "1" Then '通过RPM和发动机档位信息判断是否为行程开始位置点
                    If Not has_Start Then
                        Idle_Count = 0
                        DR = Trips_Table.NewRow
                        has_Start = True
                        has_End = True
                        Start_Point = i
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Start_DateTime") = Format(CDate(cItem.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        DR.Item("Start_Lon") = cItem.Lon
                        DR.Item("Start_Lan") = cItem.Lan

                    End If
                End If
                ' Max_Speed is cleared only when a trip closes, so it covers every visited sample
                ' since the previous close, including samples seen before this trip opened.
                If cItem.Speed > Max_Speed Then Max_Speed = cItem.Speed

                ' Counts every visited zero-speed sample; only the part since the latest opening
                ' reaches a trip row, because the count is reset on opening.
                If cItem.Speed = 0 Then
                    Idle_Count = Idle_Count + 1
                End If

                ' RPM-based close, taken only while has_End is False. The Else branch covers both
                ' the case of RPM above 0 and the whole has_End mode.
                If Not has_End And cItem.RPM = 0 Then

                    If has_Start Then
                        has_Start = False '重新置为行程未开始

                        EP = i
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Idle_Time") = Idle_Count
                        DR.Item("End_DateTime") = Format(CDate(cItem.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        DR.Item("End_Lon") = cItem.Lon
                        DR.Item("End_Lan") = cItem.Lan
                        ' Trip_Distance is the rise in cumulative Total_Sum_Speed between the two
                        ' samples, integer-divided by 6 twice, then divided by 2000. For a rise of
                        ' 100000: 100000 \ 6 = 16666, 16666 \ 6 = 2777, and 2777 / 2000 = 1.3885,
                        ' which is written as "1.39".
                        DR.Item("Trip_Distance") = Format((((Data(EP).Total_Sum_Speed - Data(Start_Point).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                        DR.Item("Max_Speed") = Max_Speed
                        DR.Item("Over_Day") = 0
                        ' Check_All appends this trip's events to Event_Table before the trip row
                        ' itself is added; its result is the number of events between Start_Point
                        ' and EP inclusive.
                        DR.Item("Abnormal_Count") = Check_All(Data, Start_Point, EP)
                        Trips_Table.Rows.Add(DR)
                        ' Assigning Nothing to a Single sets it back to 0.
                        Max_Speed = Nothing
                    End If


                Else

                    If has_End Then

                        ' In has_End mode a trip ends on the first visited sample with D0 = "0",
                        ' whatever its RPM.
                        If cItem.D0 = "0" Then
                            If has_Start Then
                                has_Start = False '重新置为行程未开始

                                EP = i
                                DR.Item("Driver_Num") = cItem.Driver_Num
                                DR.Item("Idle_Time") = Idle_Count
                                DR.Item("End_DateTime") = Format(CDate(cItem.Date_Time), "yyyy-MM-dd HH:mm:ss")
                                DR.Item("End_Lon") = cItem.Lon
                                DR.Item("End_Lan") = cItem.Lan
                                DR.Item("Trip_Distance") = Format((((Data(EP).Total_Sum_Speed - Data(Start_Point).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                                DR.Item("Max_Speed") = Max_Speed
                                DR.Item("Over_Day") = 0
                                DR.Item("Abnormal_Count") = Check_All(Data, Start_Point, EP)
                                Trips_Table.Rows.Add(DR)
                                Max_Speed = Nothing
                            End If
                        End If
                    End If
                End If


                i = i + 2
            Loop

            ' 下面对于超过12点的一条行程的处理
            i = i - 1
            ' After the loop i is 172800, so the decrement leaves EP at the odd index 172799. The
            ' trip still open at the end of the data is closed with the fields of Data(172798) and
            ' flagged Over_Day = 1. Because EP is odd, Cool_Analysis, which walks down from EP,
            ' reads odd-indexed samples starting at Data(172799).
            If has_Start Then ' 未结束的行程应该属于超期行程，手动标记超期
                has_Start = False '重新置为行程未开始
                EP = i
                DR.Item("Driver_Num") = Data(172798).Driver_Num
                DR.Item("Idle_Time") = Idle_Count
                DR.Item("End_DateTime") = Format(CDate(Data(172798).Date_Time), "yyyy-MM-dd HH:mm:ss")
                DR.Item("End_Lon") = Data(172798).Lon
                DR.Item("End_Lan") = Data(172798).Lan
                DR.Item("Trip_Distance") = Format((((Data(172798).Total_Sum_Speed - Data(Start_Point).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                DR.Item("Max_Speed") = Max_Speed
                DR.Item("Over_Day") = 1
                DR.Item("Abnormal_Count") = Check_All(Data, Start_Point, EP)
                Trips_Table.Rows.Add(DR)
                Max_Speed = Nothing
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Sums the event counts of the enabled checks over indices SP to EP. If no config has been set
    ''' it returns 0 and writes nothing.
    ''' </summary>
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Total_Count As Integer = 0
        If Not Speed_Config Is Nothing Then Total_Count = Total_Count + Speed_Analysis(Data, SP, EP)
        If Not RPM_Config Is Nothing Then Total_Count = Total_Count + RPM_Analysis(Data, SP, EP)

        If Not Cool_Config Is Nothing Then Total_Count = Total_Count + Cool_Analysis(Data, SP, EP)
        If Not Warm_Config Is Nothing Then Total_Count = Total_Count + Warm_Analysis(Data, SP, EP)

        If Not Acc_Config Is Nothing Then Total_Count = Total_Count + Acc_Analysis(Data, SP, EP)
        If Not Brake_Config Is Nothing Then Total_Count = Total_Count + Brake_Analysis(Data, SP, EP)
        If Not Idle_Config Is Nothing Then Total_Count = Total_Count + Idle_Analysis(Data, SP, EP)
        Return Total_Count
    End Function

    ''' <summary>
    ''' Run-length detector: ci counts visited samples since a run above Check_Value began. Once ci
    ''' exceeds Endure_Time the run qualifies, so an Endure_Time of 2 needs three consecutive
    ''' samples above the limit.
    ''' </summary>
    Private Function RPM_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        If Not Has_RPM Then Return 0
        Dim i As Integer = 0
        Dim EV_Count As Integer = 0
        Dim ci As Integer = 0
        Dim cItem As Decoder.Item
        Dim Has_Event As Boolean = False
        Dim e_End As Date
        Dim Interval_Count As Integer = 0
        Dim Max_RPM As Single = 0

        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim DR As DataRow
        Dim e_Start As Date


        For i = SP To EP Step 2
            cItem = Data(i)
            If cItem.RPM > RPM_Config.Check_Value Then '以速度大于设定值转速认为开始统计异常率
                If ci = 0 Then '新一轮数据
                    e_Start = cItem.Date_Time
                    Event_Lon = cItem.Lon
                    Event_Lan = cItem.Lan
                End If
                ci = ci + 1
                If ci > RPM_Config.Endure_Time Then Has_Event = True '持续时间判定条件满足，异常条件满足

                If Max_RPM < cItem.RPM Then Max_RPM = cItem.RPM
                e_End = cItem.Date_Time
            Else
                ' After a run qualifies, each below-limit sample adds to Interval_Count. Samples
                ' back above the limit neither reset that count nor restart the run, so the event
                ' is written once the below-limit samples since qualifying total Interval, even if
                ' they are not consecutive.
                If Has_Event Then ' 已达到统计条件
                    ci = ci + 1
                    Interval_Count = Interval_Count + 1 '间隔时间增加
                    ' When Interval is 0 or less this equality never holds, because Interval_Count
                    ' is at least 1 here. Example: Check_Value 3000, Endure_Time 2, Interval 3,
                    ' RPM 3100, 3200 and 3300, then three samples at 900, gives one event with
                    ' Event_Value 3300.
                    If Interval_Count = RPM_Config.Interval Then '间隔时间与设定值一致
                        DR = Event_Table.NewRow
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Event_Type") = "RPM"
                        DR.Item("Event_Value") = Max_RPM
                        DR.Item("Check_Value") = RPM_Config.Check_Value
                        DR.Item("Start_DateTime") = e_Start.ToString("yyyy-MM-dd HH:mm:ss")
                        ' e_End is the time of the last above-limit sample, not of the sample that
                        ' completed the interval.
                        DR.Item("End_DateTime") = e_End.ToString("yyyy-MM-dd HH:mm:ss")
                        DR.Item("Event_Lon") = Event_Lon
                        DR.Item("Event_Lan") = Event_Lan
                        Event_Table.Rows.Add(DR)
                        ci = 0
                        Interval_Count = 0
                        Max_RPM = 0
                        Has_Event = False
                        EV_Count = EV_Count + 1
                    End If
                Else
                    ' A run that drops below the limit before qualifying is discarded entirely.
                    ci = 0
                    Interval_Count = 0
                    Max_RPM = 0
                End If
            End If
        Next
        ' A run still open when EP is reached is not recorded.
        Return EV_Count
    End Function

    ''' <summary>
    ''' Same run and interval logic as RPM_Analysis, applied to Speed and with no Has_RPM gate.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim i As Integer = 0
        Dim EV_Count As Integer = 0
        Dim ci As Integer = 0
        Dim cItem As Decoder.Item
        Dim Has_Event As Boolean = False
        Dim e_End As Date
        Dim Interval_Count As Integer = 0
        Dim Max_Speed As Single = 0

        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim DR As DataRow
        Dim e_Start As Date


        For i = SP To EP Step 2
            cItem = Data(i)
            If cItem.Speed > Speed_Config.Check_Value Then '以速度大于设定值转速认为开始统计异常率
                If ci = 0 Then '新一轮数据
                    e_Start = cItem.Date_Time
                    Event_Lon = cItem.Lon
                    Event_Lan = cItem.Lan
                End If
                ci = ci + 1
                If ci > Speed_Config.Endure_Time Then Has_Event = True '持续时间判定条件满足，异常条件满足

                If Max_Speed < cItem.Speed Then Max_Speed = cItem.Speed
                e_End = cItem.Date_Time
            Else
                If Has_Event Then ' 已达到统计条件
                    ci = ci + 1
                    Interval_Count = Interval_Count + 1 '间隔时间增加
                    If Interval_Count = Speed_Config.Interval Then '间隔时间与设定值一致
                        DR = Event_Table.NewRow
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Event_Type") = "Speed"
                        DR.Item("Event_Value") = Max_Speed
                        DR.Item("Check_Value") = Speed_Config.Check_Value
                        DR.Item("Start_DateTime") = e_Start.ToString("yyyy-MM-dd HH:mm:ss")
                        DR.Item("End_DateTime") = e_End.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The location written is that of the sample at which Interval is reached,
                        ' whereas RPM_Analysis writes the run's first sample.
                        DR.Item("Event_Lon") = cItem.Lon
                        DR.Item("Event_Lan") = cItem.Lan
                        EV_Count = EV_Count + 1
                        Event_Table.Rows.Add(DR)
                        ci = 0
                        Interval_Count = 0
                        Max_Speed = 0
                        Has_Event = False
                    End If
                Else
                    ci = 0
                    Interval_Count = 0
                    Max_Speed = 0
                End If
            End If
        Next
        Return EV_Count
    End Function

    ' 检查 冷车行为

    Private Function Cool_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        ' This check treats two indices as one second, as the \ 2 below shows, so 1200 indices
        ' correspond to 600 seconds.
        If Math.Abs(SP - EP) < 1200 Then Return 0 '小于十分钟时判定失败

        Dim i As Integer = 0
        Dim Event_Count As Integer = 0
        Dim DR As DataRow
        ' Walks backwards from EP to the last moving sample. Only that sample can qualify, since
        ' every earlier moving sample lies further from EP.
        For i = EP To SP Step -2
            If Data(i).Speed > 0 Then
                ' Check_Value is in seconds here: with 300, the event fires when movement ends
                ' less than 600 indices before EP.
                If EP - i < Cool_Config.Check_Value * 2 Then
                    DR = Event_Table.NewRow
                    DR.Item("Driver_Num") = Data(i).Driver_Num
                    DR.Item("Event_Type") = "Cool"
                    ' Event_Value is that gap in minutes, formatted to a whole number: a 240-index
                    ' gap is 120 seconds, 2.0 minutes, written as "2".
                    DR.Item("Event_Value") = Format(TimeSpan.FromSeconds((Math.Abs(i - EP) \ 2)).TotalMinutes, "#")
                    DR.Item("Check_Value") = Cool_Config.Check_Value
                    DR.Item("Start_DateTime") = Format(CDate(Data(i).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    DR.Item("End_DateTime") = Format(CDate(Data(EP).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    DR.Item("Event_Lon") = Data(i).Lon
                    DR.Item("Event_Lan") = Data(i).Lan
                    Event_Count = Event_Count + 1
                    Event_Table.Rows.Add(DR)
                    Exit For
                End If
            End If
        Next
        Return Event_Count
    End Function

    ' 检查 热车怠速
    Private Function Warm_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        ' Mirrors Cool_Analysis from the trip start. Only the first moving sample after SP can
        ' qualify, and it does when it comes less than Check_Value * 2 indices after SP.
        ' Event_Value is the minutes from SP to that sample, and the event spans SP to it.
        If Math.Abs(SP - EP) < 1200 Then Return 0

        Dim i As Integer = 0
        Dim Event_Count As Integer = 0

        Dim DR As DataRow
        For i = SP To EP Step 2
            If Data(i).Speed > 0 Then
                If i - SP < Warm_Config.Check_Value * 2 Then
                    DR = Event_Table.NewRow
                    DR.Item("Driver_Num") = Data(i).Driver_Num
                    DR.Item("Event_Type") = "Warm"
                    DR.Item("Event_Value") = Format(TimeSpan.FromSeconds((Math.Abs(i - SP) \ 2)).TotalMinutes, "#")
                    DR.Item("Check_Value") = Warm_Config.Check_Value
                    DR.Item("Start_DateTime") = Format(CDate(Data(SP).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    DR.Item("End_DateTime") = Format(CDate(Data(i).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    DR.Item("Event_Lon") = Data(i).Lon
                    DR.Item("Event_Lan") = Data(i).Lan
                    Event_Table.Rows.Add(DR)
                    Event_Count = Event_Count + 1
                    Exit For
                End If
            End If
        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Acceleration for each visited sample is the speed change from the previous visited sample
    ''' divided by 9.6; the first sample compares with itself and gives 0. Example: speeds 40 then
    ''' 59.2 give 19.2 / 9.6 = 2.0.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim i As Integer = 0
        Dim Acc_Count As Integer = 0
        Dim Acc_End_Time As Date
        Dim e As Integer = 0
        Dim Acc_Interval As Integer = 0
        Dim Has_Acc As Boolean = False
        Dim cItem As Decoder.Item
        Dim c_Accel As Single = 0
        Dim Prev_Speed As Single = 0
        Dim Max_Accel As Single = 0

        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim Acc_Start_Time As Date
        Dim DR As DataRow
        For i = SP To EP Step 2
            cItem = Data(i)
            ' Prev_Speed holds the previous sample's speed, so every c_Accel is measured against the
            ' sample before it.
            If i = SP Then Prev_Speed = cItem.Speed
            c_Accel = (cItem.Speed - Prev_Speed) / 9.6 '2s 秒的加速度 
            Prev_Speed = cItem.Speed
            ' A run above Check_Value is counted in Acc_Interval, including its first sample,
            ' while Max_Accel keeps the largest value seen in the run.
            If c_Accel > Acc_Config.Check_Value Then
                If Not Has_Acc Then
                    Acc_Start_Time = cItem.Date_Time
                    Event_Lon = cItem.Lon
                    Event_Lan = cItem.Lan
                    Has_Acc = True
                    Acc_Interval = 0
                    Max_Accel = c_Accel
                End If
                Acc_Interval = Acc_Interval + 1
                If Max_Accel < c_Accel Then Max_Accel = c_Accel
            Else
                If Has_Acc Then '有加速行为
                    ' A run is judged only when a sample at or below Check_Value ends it. Runs
                    ' shorter than Endure_Time are dropped, and a run still going at EP is not
                    ' recorded.
                    If Acc_Interval >= Acc_Config.Endure_Time Then
                        Acc_End_Time = cItem.Date_Time
                        DR = Event_Table.NewRow
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Event_Type") = "Acc"
                        DR.Item("Event_Value") = Format(Max_Accel, "0.##")
                        DR.Item("Check_Value") = Acc_Config.Check_Value
                        DR.Item("Start_DateTime") = Format(Acc_Start_Time, "yyyy-MM-dd HH:mm:ss")
                        DR.Item("End_DateTime") = Format(Acc_End_Time, "yyyy-MM-dd HH:mm:ss")
                        DR.Item("Event_Lon") = Event_Lon
                        DR.Item("Event_Lan") = Event_Lan
                        Event_Table.Rows.Add(DR)
                        ' Changing the For variable skips Interval more visited samples beyond the
                        ' normal step. Prev_Speed is not updated across the skip, so the next
                        ' acceleration compares with the speed of the sample that closed this
                        ' event.
                        i = i + Acc_Config.Interval * 2 '以间隔数重置
                        e = e + 1
                    End If
                End If
                ' Cleared on every sample that does not exceed the limit, whether or not an event
                ' was recorded.
                Has_Acc = False
            End If
        Next
        Return e
    End Function

    ''' <summary>
    ''' Same detector as Acc_Analysis with the comparison reversed: a run lasts while acceleration
    ''' stays below Check_Value, and Min_Accel keeps the lowest value. For example, 60 then 40 gives
    ''' -20 / 9.6 ≈ -2.08, which counts under a limit of -1.5.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim i As Integer = 0
        Dim Acc_End_Time As Date
        Dim e As Integer = 0
        Dim Acc_Interval As Integer = 0 '持续时间
        Dim Has_Brake As Boolean = False ' 是否刹车
        Dim cItem As Decoder.Item
        Dim c_Accel As Single = 0
        Dim Prev_Speed As Single = 0 ' 上一个速度
        Dim Min_Accel As Single = 0

        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim Acc_Start_Time As Date
        Dim DR As DataRow
        For i = SP To EP Step 2
            cItem = Data(i)
            If i = SP Then Prev_Speed = cItem.Speed
            c_Accel = (cItem.Speed - Prev_Speed) / 9.6 '2s 秒的加速度 
            Prev_Speed = cItem.Speed
            ' Fires when c_Accel drops below Check_Value. c_Accel is negative only while Speed is
            ' under the previous sample's speed.
            If c_Accel < Brake_Config.Check_Value Then
                If Not Has_Brake Then
                    Acc_Start_Time = cItem.Date_Time
                    Event_Lon = cItem.Lon
                    Event_Lan = cItem.Lan
                    Has_Brake = True
                    Acc_Interval = 0
                    Min_Accel = c_Accel
                End If
                Acc_Interval = Acc_Interval + 1
                If Min_Accel > c_Accel Then Min_Accel = c_Accel

            Else
                If Has_Brake Then '有刹车行为
                    If Acc_Interval >= Brake_Config.Endure_Time Then
                        Acc_End_Time = cItem.Date_Time
                        DR = Event_Table.NewRow
                        DR.Item("Driver_Num") = cItem.Driver_Num
                        DR.Item("Event_Type") = "Brake"
                        DR.Item("Event_Value") = Format(Min_Accel, "0.##")
                        DR.Item("Check_Value") = Brake_Config.Check_Value
                        DR.Item("Start_DateTime") = Format(Acc_Start_Time, "yyyy-MM-dd HH:mm:ss")
                        DR.Item("End_DateTime") = Format(Acc_End_Time, "yyyy-MM-dd HH:mm:ss")
                        DR.Item("Event_Lon") = Event_Lon
                        DR.Item("Event_Lan") = Event_Lan
                        Event_Table.Rows.Add(DR)
                        ' Skips Interval visited samples after each recorded event, with the same
                        ' Prev_Speed carry-over as in Acc_Analysis.
                        i = i + Brake_Config.Interval * 2  ' 以间隔重置
                        e = e + 1
                    End If
                End If
                Has_Brake = False
            End If
        Next
        Return e
    End Function


    ''' <summary>
    ''' Counts consecutive stopped visited samples. A run is judged at the next moving sample and
    ''' recorded when its count exceeds Check_Value, so here Check_Value is a number of visited
    ''' samples rather than seconds.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Lag_Count As Integer = 0
        Dim i As Integer = 0
        Dim c_Time As Date
        Dim LS_Time As Date
        Dim DR As DataRow
        Dim Event_Lon As String = ""
        Dim Event_Lan As String = ""
        Dim EVT_Count As Integer = 0
        For i = SP To EP Step 2
            If Data(i).Speed = 0 Then
                If Lag_Count = 0 Then
                    LS_Time = Data(i).Date_Time
                    Event_Lon = Data(i).Lon
                    Event_Lan = Data(i).Lan
                End If
                Lag_Count = Lag_Count + 1
            Else
                If Lag_Count > Idle_Config.Check_Value Then
                    c_Time = Data(i).Date_Time
                    DR = Event_Table.NewRow
                    DR.Item("Driver_Num") = Data(i).Driver_Num
                    DR.Item("Event_Type") = "Idle"
                    ' Event_Value is the elapsed seconds from the first stopped sample to the
                    ' moving sample that ended the run, taken from the timestamps rather than from
                    ' the sample count.
                    DR.Item("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, LS_Time, CDate(Data(i).Date_Time)))
                    DR.Item("Check_Value") = Idle_Config.Check_Value
                    DR.Item("Start_DateTime") = Format(LS_Time, "yyyy-MM-dd HH:mm:ss")
                    DR.Item("End_DateTime") = Format(CDate(Data(i).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    DR.Item("Event_Lon") = Event_Lon
                    DR.Item("Event_Lan") = Event_Lan
                    Event_Table.Rows.Add(DR)
                    EVT_Count = EVT_Count + 1
                End If
                ' Reset whether or not an event was written; a stop still in progress at EP is
                ' never recorded.
                Lag_Count = 0
            End If
        Next
        Return EVT_Count
    End Function

    End Class
