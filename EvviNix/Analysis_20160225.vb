''' <summary>
''' Splits one day of per-second vehicle samples into trips, then runs threshold detectors over each
''' trip. Trips go to Trips_Table and detected events go to Event1_Table or Event2_Table. Set_Config
''' must run first for each detector that should be active, because Check_All skips any config field
''' that is still Nothing. Main_Analysis walks samples 0 to 86399, opening and closing trips either
''' by RPM or by the D0 flag, and passes each finished trip's first and last index to Check_All.
''' Check_All adds up the event counts returned by the active detectors. Each detector scans that
''' inclusive index range with its own run-length counters and appends rows to the shared event
''' tables, which nothing in the class clears between calls.
''' </summary>
Public Class Analysis_20160225
    ''' <summary>
    ''' Event rows from every detector except RPM2_2 land here; RPM2_2 rows go to Event2_Table.
    ''' </summary>
    Public Event1_Table As DataTable
    Public Event2_Table As DataTable
    Public Trips_Table As DataTable
    ''' <summary>
    ''' Each config field stays Nothing until Set_Config receives the matching key, and Check_All
    ''' treats Nothing as "detector off".
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM1_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    Private RPM2_Config = Nothing
    Private RPM2_2_Config = Nothing

    ''' <summary>
    ''' Check_Value1 is the main limit (a speed, RPM, speed change or idle sample count, depending
    ''' on the detector). Check_Value2 is used only by the RPM2 pair as its RPM limit. Endure_Time
    ''' and Interval are counts of samples, not clock times.
    ''' </summary>
    Structure Config
        Dim Check_Value1 As Single
        Dim Check_Value2 As Single
        Dim Endure_Time As Integer
        Dim Interval As Integer
    End Structure

    ''' <summary>
    ''' Columns are added by name only, so each one holds strings; numbers assigned later are stored
    ''' in their text form.
    ''' </summary>
    Public Sub New()
        Trips_Table = New DataTable
        Trips_Table.Columns.Add("Car_ID")
        Trips_Table.Columns.Add("Data_Date")
        Trips_Table.Columns.Add("Driver_Num")
        Trips_Table.Columns.Add("Line_ID")
        Trips_Table.Columns.Add("Start_DateTime")
        Trips_Table.Columns.Add("End_DateTime")
        Trips_Table.Columns.Add("Idle_Time")
        Trips_Table.Columns.Add("Trip_Distance")
        Trips_Table.Columns.Add("Max_Speed")
        Trips_Table.Columns.Add("Start_Lon")
        Trips_Table.Columns.Add("Start_Lan")
        Trips_Table.Columns.Add("End_Lon")
        Trips_Table.Columns.Add("End_Lan")
        Trips_Table.Columns.Add("Abnormal_Count")
        Trips_Table.Columns.Add("Over_Day")

        Event1_Table = New DataTable
        Event1_Table.Columns.Add("Driver_Num")
        Event1_Table.Columns.Add("Line_ID")
        Event1_Table.Columns.Add("Event_Type")
        Event1_Table.Columns.Add("Event_Value")
        Event1_Table.Columns.Add("Check_Value")
        Event1_Table.Columns.Add("Start_DateTime")
        Event1_Table.Columns.Add("End_DateTime")
        Event1_Table.Columns.Add("Event_Lon")
        Event1_Table.Columns.Add("Event_Lan")

        Event2_Table = New DataTable
        Event2_Table.Columns.Add("Driver_Num")
        Event2_Table.Columns.Add("Line_ID")
        Event2_Table.Columns.Add("Event_Type")
        Event2_Table.Columns.Add("Event_Value")
        Event2_Table.Columns.Add("Check_Value")
        Event2_Table.Columns.Add("Start_DateTime")
        Event2_Table.Columns.Add("End_DateTime")
        Event2_Table.Columns.Add("Event_Lon")
        Event2_Table.Columns.Add("Event_Lan")

    End Sub

    ''' <summary>
    ''' Keys Speed, RPM1, Acc, Brake and Idle each build a fresh Config holding the limit, endurance
    ''' and interval. An unrecognised key changes nothing. The RPM2 keys share fields across two
    ''' configs, so a full RPM2 setup needs several calls.
    ''' </summary>
    Public Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value1 = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval
            Case "RPM1"
                RPM1_Config = New Config
                RPM1_Config.Check_Value1 = Check_Value
                RPM1_Config.Endure_Time = Endure_Time
                RPM1_Config.Interval = Interval
            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value1 = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval
            Case "Brake"
                Brake_Config = New Config
                Brake_Config.Check_Value1 = Check_Value
                Brake_Config.Endure_Time = Endure_Time
                Brake_Config.Interval = Interval
            Case "Idle"
                Idle_Config = New Config
                Idle_Config.Check_Value1 = Check_Value
                Idle_Config.Endure_Time = Endure_Time
                Idle_Config.Interval = Interval
            ' Sets the RPM limit for both the low-speed RPM2 check and the high-speed RPM2_2
            ' check. Only RPM2 receives the endurance and interval here. Each config is created
            ' only when missing, so a speed limit already set by the other keys is not replaced by
            ' a fresh Config.
            Case "RPM2"
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value2 = Check_Value
                RPM2_Config.Endure_Time = Endure_Time
                RPM2_Config.Interval = Interval

                If RPM2_2_Config Is Nothing Then
                    RPM2_2_Config = New Config
                End If
                RPM2_2_Config.Check_Value2 = Check_Value
            ' Sets only the speed ceiling below which RPM2 looks for high RPM.
            Case "RPM2_Speed"
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value1 = Check_Value
            ' Sets the speed floor for RPM2_2 together with its endurance and interval; its RPM
            ' limit comes from the "RPM2" key.
            Case "RPM2_Speed2"
                If RPM2_2_Config Is Nothing Then
                    RPM2_2_Config = New Config
                End If
                RPM2_2_Config.Check_Value1 = Check_Value
                RPM2_2_Config.Endure_Time = Endure_Time
                RPM2_2_Config.Interval = Interval
        End Select
    End Sub

    ''' <summary>
    ''' Data must hold at least 86400 items, indexed by second of the day. With Type1 = "RPM", a
    ''' trip runs from the first sample with RPM above zero to the next sample with RPM of zero.
    ''' With Type1 = "Acc", a trip starts when RPM is zero and D0 is "1", and ends when D0 becomes
    ''' "0". Any other Type1 starts no trip. Type2 is passed through to Check_All to enable the RPM2
    ''' checks. The function returns True whatever happens.
    ''' </summary>
    Public Function Main_Analysis(ByVal CarID As String, ByVal Line_ID As Integer, ByRef Data As ArrayList, ByVal Type1 As String, ByVal Type2 As Integer, ByVal FileType As String) As Boolean
        Dim NewRow As DataRow = Trips_Table.NewRow
        Dim Trip_Start As Boolean = False
        Dim NowTrip As Boolean = False
        Dim Start_Index As Integer = 0
        Dim End_index As Integer
        Dim NowData As BrisaRel.Decoder.Item = Nothing
        Dim MaxSpeed As Single = 0
        Dim NowIdleTime As Integer = 0
        Dim n As Integer
        n = 0
        End_index = 0
        ' The bound is fixed rather than taken from Data.Count, so a shorter list fails on the
        ' first missing index.
        For n = 0 To 86399
            NowData = Data.Item(n)
            ' The start test runs before the end test on the same sample, so in RPM mode a single
            ' moving sample followed by RPM zero still yields a one-sample trip.
            If Type1 = "RPM" Then
                If NowData.RPM > 0 Then
                    If Trip_Start = False Then
                        NowIdleTime = 0
                        NewRow = Trips_Table.NewRow
                        Start_Index = n
                        NewRow("Car_ID") = CarID
                        NewRow("Data_Date") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd")

                        NewRow("Driver_Num") = NowData.Driver_Num
                        NewRow("Start_DateTime") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        NewRow("Start_Lon") = NowData.Lon
                        NewRow("Start_Lan") = NowData.Lan
                        Trip_Start = True
                    End If
                End If
            ElseIf Type1 = "Acc" Then
                ' NowTrip is set only on this Acc path, which makes the Acc end test below
                ' reachable only after an Acc trip has begun.
                If NowData.RPM = 0 Then
                    If NowData.D0 = "1" Then
                        If Trip_Start = False Then
                            NowIdleTime = 0
                            NewRow = Trips_Table.NewRow
                            Start_Index = n
                            NewRow("Car_ID") = CarID
                            NewRow("Data_Date") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd")

                            NewRow("Driver_Num") = NowData.Driver_Num
                            NewRow("Start_DateTime") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd HH:mm:ss")
                            NewRow("Start_Lon") = NowData.Lon
                            NewRow("Start_Lan") = NowData.Lan
                            Trip_Start = True
                            NowTrip = True
                        End If
                    End If
                End If
            End If


            ' MaxSpeed and NowIdleTime are updated on every sample, inside or outside a trip.
            ' NowIdleTime is zeroed at each trip start and MaxSpeed is zeroed after each trip row
            ' is written.
            If NowData.Speed > MaxSpeed Then
                MaxSpeed = NowData.Speed
            End If

            ' Idle_Time is the number of zero-speed samples counted since the trip began, not a
            ' measured duration.
            If NowData.Speed = 0 Then
                NowIdleTime += 1
            End If

            If Type1 = "RPM" Then
                ' NowTrip is never set in RPM mode, so this test always passes there.
                If NowTrip = False Then
                    If NowData.RPM = 0 Then
                        If Trip_Start Then
                            Trip_Start = False
                            End_index = n
                            NewRow("Car_ID") = CarID
                            NewRow("Data_Date") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd")

                            NewRow("Driver_Num") = NowData.Driver_Num
                            NewRow("Line_ID") = Line_ID
                            NewRow("Idle_Time") = NowIdleTime
                            NewRow("End_DateTime") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd HH:mm:ss")
                            NewRow("End_Lon") = NowData.Lon
                            NewRow("End_Lan") = NowData.Lan
                            ' JAS201 distance is the difference of the cumulative Total_Sum_Speed
                            ' counter divided by 10. For example, 1234 to 1734 gives 500 / 10 =
                            ' "50".
                            If FileType = "JAS201" Then
                                NewRow("Trip_Distance") = Format((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
                            Else
                                ' The two integer divisions by 6 truncate before the final
                                ' division by 2000. For example, a difference of 720000 gives
                                ' 120000, then 20000, then 20000 / 2000 = "10", formatted with up
                                ' to two decimals.
                                NewRow("Trip_Distance") = Format(((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6 / 2000, "0.##")
                            End If

                            NewRow("Max_Speed") = MaxSpeed
                            NewRow("Over_Day") = 0
                            ' The event scan covers the whole trip, both ends included, and the
                            ' returned count becomes Abnormal_Count.
                            NewRow("Abnormal_Count") = Check_All(Data, Start_Index, End_index, Type2)
                            Trips_Table.Rows.Add(NewRow)
                            MaxSpeed = 0
                        End If

                    End If
                End If
            ElseIf Type1 = "Acc" Then
                If NowTrip = True Then
                    If NowData.D0 = "0" Then
                        If Trip_Start = True Then
                            Trip_Start = False
                            End_index = n
                            NewRow("Car_ID") = CarID
                            NewRow("Data_Date") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd")

                            NewRow("Driver_Num") = NowData.Driver_Num
                            NewRow("Line_ID") = Line_ID
                            NewRow("Idle_Time") = NowIdleTime
                            NewRow("End_DateTime") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd HH:mm:ss")
                            NewRow("End_Lon") = NowData.Lon
                            NewRow("End_Lan") = NowData.Lan
                            If FileType = "JAS201" Then
                                NewRow("Trip_Distance") = Format((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
                            Else
                                NewRow("Trip_Distance") = Format(((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6 / 2000, "0.##")
                            End If

                            NewRow("Max_Speed") = MaxSpeed
                            NewRow("Over_Day") = 0
                            NewRow("Abnormal_Count") = Check_All(Data, Start_Index, End_index, Type2)
                            Trips_Table.Rows.Add(NewRow)
                            MaxSpeed = 0
                        End If

                    End If
                End If
            End If

        Next

        ' After a For loop completes, VB leaves n one past the bound (86400), so this brings n
        ' back to 86399, the last sample.
        n = n - 1

        ' A trip still open at the end of the day is closed at the last sample and flagged with
        ' Over_Day = 1, while trips closed inside the loop get 0.
        If Trip_Start = True Then
            Trip_Start = False
            End_index = n
            NewRow("Car_ID") = CarID
            NewRow("Data_Date") = Format(CDate(NowData.Date_Time), "yyyy-MM-dd")

            NewRow("Driver_Num") = Data(End_index).Driver_Num
            NewRow("Line_ID") = Line_ID
            NewRow("Idle_Time") = NowIdleTime
            NewRow("End_DateTime") = Format(CDate(Data(End_index).Date_Time), "yyyy-MM-dd HH:mm:ss")
            NewRow("End_Lon") = Data(End_index).Lon
            NewRow("End_Lan") = Data(End_index).Lan
            If FileType = "JAS201" Then
                NewRow("Trip_Distance") = Format((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) / 10, "0.##")
            Else
                NewRow("Trip_Distance") = Format(((Data(End_index).Total_Sum_Speed - Data(Start_Index).Total_Sum_Speed) \ 6) \ 6 / 2000, "0.##")
            End If

            NewRow("Max_Speed") = MaxSpeed
            NewRow("Over_Day") = 1
            NewRow("Abnormal_Count") = Check_All(Data, Start_Index, End_index, Type2)
            Trips_Table.Rows.Add(NewRow)
            MaxSpeed = 0
        End If
        Return True

    End Function


    ''' <summary>
    ''' SP and EP are inclusive indexes into Data. The total is the sum of each active detector's
    ''' returned count, and each detector appends its own rows to the event tables as a side effect.
    ''' Detector order does not affect the result, since they share no state.
    ''' </summary>
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer, ByVal Type As Integer) As Integer
        Dim AbnormalCount As Integer = 0

        If Speed_Config Is Nothing = False Then
            AbnormalCount += Speed_Analysis(Data, SP, EP)
        End If

        If RPM1_Config Is Nothing = False Then
            AbnormalCount += RPM1_Analysis(Data, SP, EP)
        End If

        ' The RPM2 and RPM2_2 checks run only when the caller passes Type = 1, even if they have
        ' been configured.
        If Type = 1 Then
            If RPM2_Config Is Nothing = False Then
                AbnormalCount += RPM2_Analysis(Data, SP, EP)
            End If
            If RPM2_2_Config Is Nothing = False Then
                AbnormalCount += RPM2_2_Analysis(Data, SP, EP)
            End If
        End If

        If Acc_Config Is Nothing = False Then
            AbnormalCount += Acc_Analysis(Data, SP, EP)
        End If

        If Brake_Config Is Nothing = False Then
            AbnormalCount += Brake_Analysis(Data, SP, EP)
        End If

        If Idle_Config Is Nothing = False Then
            AbnormalCount += Idle_Analysis(Data, SP, EP)
        End If

        Return AbnormalCount
    End Function

    ''' <summary>
    ''' Counts samples above the speed limit. Once that count exceeds Endure_Time the run qualifies,
    ''' and it is reported only after Interval samples at or below the limit have followed. For
    ''' example, with limit 80, Endure_Time 3 and Interval 2, speeds 85, 90, 88, 86, 70, 60 qualify
    ''' on 86 and emit an event on 60 with value 90. Start and end times are those of 85 and 86. A
    ''' run still open at EP produces no row.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim NowNum As Integer = 0
        Dim EventNum As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim NewEvent As DataRow
        For n = SP To EP
            Now_Data = Data(n)
            ' A strictly greater test, so a speed equal to the limit counts as below it.
            If Now_Data.Speed > Speed_Config.Check_Value1 Then
                If CheckNum = 0 Then
                    Start_Time = Now_Data.Date_Time
                    Event_Lon = Now_Data.Lon
                    Event_Lan = Now_Data.Lan
                End If
                CheckNum += 1

                ' Endure_Time 0 makes the first sample over the limit enough to qualify a run.
                If CheckNum > Speed_Config.Endure_Time Then
                    OverEnduring = True
                End If

                If MaxValue < Now_Data.Speed Then
                    MaxValue = Now_Data.Speed
                End If
                End_Time = Now_Data.Date_Time
                Continue For
            Else
                ' Calm samples after a qualified run are added to CheckNum as well as IntervalNum.
                ' End_Time is not moved, so the reported end stays at the last sample over the
                ' limit.
                If OverEnduring Then
                    CheckNum += 1
                    IntervalNum += 1
                    ' Interval 0 or 1 emits on the first calm sample.
                    If IntervalNum >= Speed_Config.Interval Then
                        NewEvent = Event1_Table.NewRow
                        NewEvent("Driver_Num") = Now_Data.Driver_Num
                        NewEvent("Line_ID") = 0
                        NewEvent("Event_Type") = "Speed"
                        NewEvent("Event_Value") = MaxValue
                        NewEvent("Check_Value") = Speed_Config.Check_Value1
                        NewEvent("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        NewEvent("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The location recorded is that of the calm sample closing the event, not
                        ' the start of the run as in the other detectors.
                        NewEvent("Event_Lon") = Now_Data.Lon
                        NewEvent("Event_Lan") = Now_Data.Lan
                        EventNum += 1
                        Event1_Table.Rows.Add(NewEvent)
                        CheckNum = 0
                        IntervalNum = 0
                        MaxValue = 0
                        OverEnduring = False
                    Else
                        Continue For
                    End If
                Else
                    ' A run that never passed Endure_Time is discarded on the first calm sample,
                    ' with no row and no count.
                    CheckNum = 0
                    IntervalNum = 0
                    MaxValue = 0
                    Continue For
                End If
            End If

        Next
        ' The count equals the number of rows this call appended to Event1_Table.
        Return EventNum
    End Function

    ''' <summary>
    ''' Same run, endurance and interval logic as Speed_Analysis, applied to RPM against
    ''' RPM1_Config.Check_Value1. The event value is the highest RPM seen in the run.
    ''' </summary>
    Private Function RPM1_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim NowNum As Integer = 0
        Dim EventNum As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim NewEvent As DataRow
        For n = SP To EP
            Now_Data = Data(n)
            If Now_Data.RPM > RPM1_Config.Check_Value1 Then
                If CheckNum = 0 Then
                    Start_Time = Now_Data.Date_Time
                    Event_Lon = Now_Data.Lon
                    Event_Lan = Now_Data.Lan
                End If
                CheckNum += 1

                If CheckNum > RPM1_Config.Endure_Time Then
                    OverEnduring = True
                End If

                If MaxValue < Now_Data.RPM Then
                    MaxValue = Now_Data.RPM
                End If
                End_Time = Now_Data.Date_Time
                Continue For
            Else
                If OverEnduring Then
                    CheckNum += 1
                    IntervalNum += 1
                    If IntervalNum >= RPM1_Config.Interval Then
                        NewEvent = Event1_Table.NewRow
                        NewEvent("Driver_Num") = Now_Data.Driver_Num
                        NewEvent("Line_ID") = 0
                        NewEvent("Event_Type") = "RPM1"
                        NewEvent("Event_Value") = MaxValue
                        NewEvent("Check_Value") = RPM1_Config.Check_Value1
                        NewEvent("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        NewEvent("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        ' Here the recorded location is the first sample of the run.
                        NewEvent("Event_Lon") = Event_Lon
                        NewEvent("Event_Lan") = Event_Lan
                        Event1_Table.Rows.Add(NewEvent)
                        CheckNum = 0
                        IntervalNum = 0
                        MaxValue = 0
                        OverEnduring = False
                        EventNum += 1
                    Else
                        Continue For
                    End If
                Else
                    CheckNum = 0
                    IntervalNum = 0
                    MaxValue = 0
                    Continue For
                End If
            End If

        Next
        Return EventNum
    End Function

    ''' <summary>
    ''' Acceleration is the speed change between consecutive samples, so with one sample per second
    ''' a limit of 5 means a rise of more than 5 speed units in one step. The endurance and interval
    ''' logic matches the other detectors. After each event, the scan skips ahead.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim Counter As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim NewEvent As DataRow
        Dim EventNum As Integer = 0
        Dim NowV As Single
        Dim NowAcc As Single
        Dim PastV As Single = 0
        For n = SP To EP
            Now_Data = Data.Item(n)
            ' The first sample compares with itself, giving a change of 0, so a trip never opens
            ' on an acceleration from before SP.
            If n = SP Then
                PastV = Now_Data.Speed
            End If
            ' Only rises count, because a negative change can never exceed a positive limit.
            NowAcc = Now_Data.Speed - PastV
            If NowAcc > Acc_Config.Check_Value1 Then
                If CheckNum = 0 Then
                    MaxValue = 0
                    Start_Time = Now_Data.Date_Time
                    Event_Lon = Now_Data.Lon
                    Event_Lan = Now_Data.Lan
                End If
                CheckNum += 1
                If MaxValue < NowAcc Then
                    MaxValue = NowAcc
                End If

                If CheckNum > Acc_Config.Endure_Time Then
                    OverEnduring = True
                End If


                End_Time = Now_Data.Date_Time
                ' Clearing IntervalNum on each fast sample means Interval counts only consecutive
                ' calm samples at the end of a run.
                IntervalNum = 0
            Else
                If OverEnduring Then
                    CheckNum += 1
                    IntervalNum += 1
                    If IntervalNum >= Acc_Config.Interval Then
                        NewEvent = Event1_Table.NewRow
                        NewEvent("Driver_Num") = Now_Data.Driver_Num
                        NewEvent("Event_Type") = "Acc"
                        NewEvent("Event_Value") = Format(MaxValue, "0.##")
                        NewEvent("Check_Value") = Acc_Config.Check_Value1
                        NewEvent("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                        NewEvent("End_DateTime") = Format(End_Time, "yyyy-MM-dd HH:mm:ss")
                        NewEvent("Event_Lon") = Event_Lon
                        NewEvent("Event_Lan") = Event_Lan
                        Event1_Table.Rows.Add(NewEvent)
                        ' Changing the For variable in VB moves the loop, so the next 2 * Interval
                        ' samples are skipped. For example, with Interval 3 and the event closing
                        ' at index 100, the scan resumes at 107. PastV still holds the speed at
                        ' index 100, so the first change after the skip spans the gap.
                        n = n + Acc_Config.Interval * 2
                        EventNum += 1
                        CheckNum = 0
                        IntervalNum = 0
                        OverEnduring = False
                    End If
                Else
                    ' A short burst is dropped without a row. MaxValue is cleared when the next
                    ' run starts rather than here.
                    CheckNum = 0
                    IntervalNum = 0

                End If
            End If
            PastV = Now_Data.Speed
        Next
        Return EventNum
    End Function

    ''' <summary>
    ''' Mirrors Acc_Analysis, counting runs of speed drops larger than Brake_Config.Check_Value1.
    ''' The same skip of 2 * Interval samples follows each event.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim Counter As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim NewEvent As DataRow
        Dim EventNum As Integer = 0
        Dim NowV As Single
        Dim NowAcc As Single
        Dim PastV As Single = 0
        For n = SP To EP
            Now_Data = Data.Item(n)
            If n = SP Then
                PastV = Now_Data.Speed
            End If
            ' Braking is the drop in speed from the previous sample, so a rise never counts.
            NowAcc = PastV - Now_Data.Speed
            ' As with acceleration, a drop equal to the limit does not count.
            If NowAcc > Brake_Config.Check_Value1 Then
                If CheckNum = 0 Then
                    MaxValue = 0
                    Start_Time = Now_Data.Date_Time
                    Event_Lon = Now_Data.Lon
                    Event_Lan = Now_Data.Lan
                End If
                CheckNum += 1
                If MaxValue < NowAcc Then
                    MaxValue = NowAcc
                End If

                If CheckNum > Brake_Config.Endure_Time Then
                    OverEnduring = True
                End If


                End_Time = Now_Data.Date_Time
                IntervalNum = 0
            Else
                If OverEnduring Then
                    CheckNum += 1
                    IntervalNum += 1
                    If IntervalNum >= Brake_Config.Interval Then
                        NewEvent = Event1_Table.NewRow
                        NewEvent("Driver_Num") = Now_Data.Driver_Num
                        NewEvent("Event_Type") = "Brake"
                        NewEvent("Event_Value") = Format(MaxValue, "0.##")
                        NewEvent("Check_Value") = Brake_Config.Check_Value1
                        NewEvent("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                        NewEvent("End_DateTime") = Format(End_Time, "yyyy-MM-dd HH:mm:ss")
                        NewEvent("Event_Lon") = Event_Lon
                        NewEvent("Event_Lan") = Event_Lan
                        Event1_Table.Rows.Add(NewEvent)
                        ' Skips 2 * Interval samples after the event, with PastV left at the
                        ' closing sample's speed.
                        n = n + Brake_Config.Interval * 2
                        EventNum += 1
                        CheckNum = 0
                        IntervalNum = 0
                        OverEnduring = False
                    End If
                Else
                    CheckNum = 0
                    IntervalNum = 0

                End If
            End If
            PastV = Now_Data.Speed
        Next
        Return EventNum
    End Function

    ''' <summary>
    ''' Finds runs of consecutive zero-speed samples. Check_Value1 is used as the minimum run length
    ''' in samples, and Endure_Time and Interval are not used. A run is reported only when a moving
    ''' sample ends it, so a stop lasting until EP produces no row.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim NowNum As Integer = 0
        Dim EventNum As Integer = 0
        Dim IdleNum As Integer = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim NewEvent As DataRow

        For n = SP To EP
            If Data(n).Speed = 0 Then
                If IdleNum = 0 Then
                    Start_Time = Data(n).Date_Time
                    Event_Lon = Data(n).Lon
                    Event_Lan = Data(n).Lan
                End If
                IdleNum += 1
                End_Time = Data(n).Date_Time
                Continue For
            Else
                ' The check happens on the first moving sample. For example, zero speed from
                ' 10:00:00 through 10:04:59 with movement at 10:05:00 gives IdleNum 300, which
                ' passes a limit of 300. The event value is 300 seconds, measured from the run's
                ' first sample to the moving sample.
                If IdleNum >= Idle_Config.Check_Value1 Then
                    End_Time = Data(n).Date_Time
                    NewEvent = Event1_Table.NewRow
                    NewEvent("Driver_Num") = Data(n).Driver_Num
                    NewEvent("Line_ID") = 0
                    NewEvent("Event_Type") = "Idle"
                    ' The value comes from the sample timestamps rather than from IdleNum, so any
                    ' gaps between samples are counted as elapsed time.
                    NewEvent("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, Start_Time, CDate(Data(n).Date_Time)))
                    NewEvent("Check_Value") = Idle_Config.Check_Value1
                    NewEvent("Start_DateTime") = Format(Start_Time, "yyyy-MM-dd HH:mm:ss")
                    NewEvent("End_DateTime") = Format(CDate(Data(n).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    NewEvent("Event_Lon") = Event_Lon
                    NewEvent("Event_Lan") = Event_Lan
                    Event1_Table.Rows.Add(NewEvent)
                    EventNum += 1
                End If
                IdleNum = 0
            End If

        Next
        Return EventNum
    End Function

    ''' <summary>
    ''' Finds runs of RPM above Check_Value2 while speed is at or below Check_Value1. Each event
    ''' value is the start speed and the average RPM joined by "@@@". A run that passed Endure_Time
    ''' closes in one of two ways. It closes after Interval low-RPM samples at low speed, or it
    ''' closes at once when speed rises above the limit.
    ''' </summary>
    Private Function RPM2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim NowNum As Integer = 0
        Dim EventNum As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim Start_Speed As Single = 0
        Dim NewEvent As DataRow
        Dim AvgRPM As Integer
        Dim Total_RPM As Integer = 0
        Dim SaveRPM As Integer = 0
        Dim NewEvent1 As DataRow
        Dim AvgRPM1 As Integer
        For n = SP To EP
            Now_Data = Data(n)
            ' Speed equal to the ceiling still counts as low speed.
            If Now_Data.Speed <= RPM2_Config.Check_Value1 Then
                If Now_Data.RPM > RPM2_Config.Check_Value2 Then
                    If CheckNum = 0 Then
                        Start_Time = Now_Data.Date_Time
                        Event_Lon = Now_Data.Lon
                        Event_Lan = Now_Data.Lan
                        Start_Speed = Now_Data.Speed
                        Total_RPM = 0
                        SaveRPM = 0
                    End If
                    CheckNum += 1

                    If CheckNum > RPM2_Config.Endure_Time Then
                        OverEnduring = True
                    End If


                    End_Time = Now_Data.Date_Time
                    ' SaveRPM holds the RPM of low-RPM samples seen since the run qualified. If
                    ' RPM climbs again before Interval is reached, those samples are added to the
                    ' total here and the holder is cleared.
                    Total_RPM += Now_Data.RPM + SaveRPM
                    If SaveRPM > 0 Then
                        SaveRPM = 0
                    End If

                Else
                    If OverEnduring Then
                        CheckNum += 1
                        IntervalNum += 1
                        ' Low-RPM samples in the closing interval are saved in SaveRPM but not
                        ' added to Total_RPM if the run ends here. This keeps their RPM out of the
                        ' average.
                        SaveRPM += Now_Data.RPM
                        If IntervalNum >= RPM2_Config.Interval Then
                            ' The divisor removes the interval samples from CheckNum. For example,
                            ' with Endure_Time 2, Interval 2 and RPMs 3000, 3200, 3100, 1000, 900,
                            ' Total_RPM is 9300 and CheckNum is 5. The average is 9300 / (5 - 2) =
                            ' 3100, rounded by CInt.
                            AvgRPM = CInt(Total_RPM / (CheckNum - IntervalNum))
                            NewEvent = Event1_Table.NewRow
                            NewEvent("Driver_Num") = Now_Data.Driver_Num
                            NewEvent("Line_ID") = 0
                            NewEvent("Event_Type") = "RPM2"
                            NewEvent("Event_Value") = Start_Speed & "@@@" & AvgRPM
                            NewEvent("Check_Value") = RPM2_Config.Check_Value2
                            NewEvent("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                            NewEvent("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                            NewEvent("Event_Lon") = Event_Lon
                            NewEvent("Event_Lan") = Event_Lan
                            Event1_Table.Rows.Add(NewEvent)
                            CheckNum = 0
                            IntervalNum = 0
                            Start_Speed = 0
                            AvgRPM = 0
                            SaveRPM = 0
                            OverEnduring = False
                            EventNum += 1
                        Else
                            Continue For
                        End If
                    Else
                        CheckNum = 0
                        IntervalNum = 0
                        Start_Speed = 0
                        Total_RPM = 0
                        SaveRPM = 0
                        Continue For
                    End If
                End If
            Else
                ' Rising above the speed ceiling ends a qualified run immediately. The average
                ' divides by the whole CheckNum, including any interval samples already counted.
                If OverEnduring Then
                    ' CheckNum is at least Endure_Time + 1 here, because OverEnduring is set only
                    ' after that count, so the divisor is never zero.
                    AvgRPM1 = CInt(Total_RPM / CheckNum)
                    NewEvent1 = Event1_Table.NewRow
                    NewEvent1("Driver_Num") = Now_Data.Driver_Num
                    NewEvent1("Line_ID") = 0
                    NewEvent1("Event_Type") = "RPM2"
                    NewEvent1("Event_Value") = Start_Speed & "@@@" & AvgRPM1
                    NewEvent1("Check_Value") = RPM2_Config.Check_Value2
                    NewEvent1("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    NewEvent1("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    NewEvent1("Event_Lon") = Event_Lon
                    NewEvent1("Event_Lan") = Event_Lan
                    Event1_Table.Rows.Add(NewEvent1)
                    CheckNum = 0
                    IntervalNum = 0
                    Start_Speed = 0
                    Total_RPM = 0
                    SaveRPM = 0
                    OverEnduring = False
                    EventNum += 1
                Else
                    CheckNum = 0
                    IntervalNum = 0
                    Start_Speed = 0
                    Total_RPM = 0
                    SaveRPM = 0
                    Continue For
                End If
            End If

        Next
        Return EventNum
    End Function

    ''' <summary>
    ''' The inverse of RPM2: it finds runs of RPM below Check_Value2 while speed is at or above
    ''' Check_Value1, and writes them to Event2_Table with the start speed as the event value. It
    ''' uses the same endurance and interval closing as RPM2, and also closes at once when speed
    ''' drops below the floor.
    ''' </summary>
    Private Function RPM2_2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Now_Data As BrisaRel.Decoder.Item
        Dim NowNum As Integer = 0
        Dim EventNum As Integer = 0
        Dim CheckNum As Integer = 0
        Dim IntervalNum As Integer = 0
        Dim MaxValue As Single = 0
        Dim OverEnduring As Boolean = False
        Dim Event_Lan As String = ""
        Dim Event_Lon As String = ""
        Dim Start_Time As Date
        Dim End_Time As Date
        Dim Start_Speed As Single = 0
        Dim NewEvent, NewEvent1 As DataRow
        For n = SP To EP
            Now_Data = Data(n)
            ' The speed floor is RPM2_2_Config.Check_Value1, set by the "RPM2_Speed2" key. The RPM
            ' limit here is the one set by the "RPM2" key and shared with RPM2.
            If Now_Data.Speed >= RPM2_2_Config.Check_Value1 Then
                ' A strictly lower RPM is required, so RPM equal to the limit counts as the
                ' closing state.
                If Now_Data.RPM < RPM2_2_Config.Check_Value2 Then
                    If CheckNum = 0 Then
                        Start_Time = Now_Data.Date_Time
                        Event_Lon = Now_Data.Lon
                        Event_Lan = Now_Data.Lan
                        Start_Speed = Now_Data.Speed
                    End If
                    CheckNum += 1

                    If CheckNum > RPM2_2_Config.Endure_Time Then
                        OverEnduring = True
                    End If


                    End_Time = Now_Data.Date_Time
                Else
                    If OverEnduring Then
                        CheckNum += 1
                        IntervalNum += 1
                        If IntervalNum >= RPM2_2_Config.Interval Then
                            ' Rows go to Event2_Table, apart from every other detector's output.
                            NewEvent = Event2_Table.NewRow
                            NewEvent("Driver_Num") = Now_Data.Driver_Num
                            NewEvent("Line_ID") = 0
                            NewEvent("Event_Type") = "RPM2_2"
                            NewEvent("Event_Value") = Start_Speed
                            NewEvent("Check_Value") = RPM2_2_Config.Check_Value2
                            NewEvent("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                            NewEvent("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                            NewEvent("Event_Lon") = Event_Lon
                            NewEvent("Event_Lan") = Event_Lan
                            Event2_Table.Rows.Add(NewEvent)
                            CheckNum = 0
                            IntervalNum = 0
                            Start_Speed = 0
                            OverEnduring = False
                        Else
                            Continue For
                        End If
                    Else
                        CheckNum = 0
                        IntervalNum = 0
                        Start_Speed = 0
                        Continue For
                    End If
                End If
            Else
                ' Dropping below the speed floor ends a qualified run at once. End_Time is still
                ' the last sample that had low RPM at speed.
                If OverEnduring Then
                    NewEvent1 = Event2_Table.NewRow
                    NewEvent1("Driver_Num") = Now_Data.Driver_Num
                    NewEvent1("Line_ID") = 0
                    NewEvent1("Event_Type") = "RPM2_2"
                    NewEvent1("Event_Value") = Start_Speed
                    NewEvent1("Check_Value") = RPM2_2_Config.Check_Value2
                    NewEvent1("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    NewEvent1("End_DateTime") = End_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    NewEvent1("Event_Lon") = Event_Lon
                    NewEvent1("Event_Lan") = Event_Lan
                    Event2_Table.Rows.Add(NewEvent1)
                    CheckNum = 0
                    IntervalNum = 0
                    Start_Speed = 0
                    OverEnduring = False
                Else
                    CheckNum = 0
                    IntervalNum = 0
                    Start_Speed = 0
                    Continue For
                End If
            End If

        Next
        Return EventNum
    End Function

End Class
