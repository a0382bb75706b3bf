' Splits a day of vehicle samples, indexed 0 to 86399, into trips and counts abnormal-driving
' events inside each trip. Set_Config must be called first for each event kind wanted; kinds never
' set stay Nothing, and Check_All skips them. Main_Analysis walks the samples, opens and closes
' trips into Trips_Table, and for each closed trip calls Check_All on that trip's index range.
' Check_All runs each configured detector; each detector appends rows to the shared Event_Table
' and returns how many rows it added. Both tables only grow, so rows from repeated calls pile up
' until the caller clears them.
Imports System.Math
Imports System.Data
Imports BrisaRel

Public Class Analysis_20121224

    ''' <summary>
    ''' Detector rows for every trip go here, in the order Check_All runs the detectors. Nothing in
    ''' this class clears it.
    ''' </summary>
    Public Event_Table As DataTable
    ''' <summary>
    ''' Main_Analysis adds one row per trip.
    ''' </summary>
    Public Trips_Table As DataTable
    ''' <summary>
    ''' These six fields are untyped, so each holds either Nothing or a boxed Config. Nothing means
    ''' that detector is off in Check_All.
    ''' </summary>
    Private Speed_Config
    Private RPM1_Config
    Private Acc_Config
    Private Brake_Config
    Private Idle_Config
    Private RPM2_Config

    '=============================================================================
    Public Structure Config
        ''' <summary>
        ''' Threshold a sample is compared against. Idle_Analysis instead uses it as the minimum
        ''' number of consecutive stopped samples.
        ''' </summary>
        Dim Check_Value As Single
        ''' <summary>
        ''' A run of qualifying samples is confirmed only once its count is strictly greater than
        ''' this.
        ''' </summary>
        Dim Endure_Time As Integer
        ''' <summary>
        ''' Number of non-qualifying samples in a row that close a confirmed run and write its
        ''' event.
        ''' </summary>
        Dim Interval As Integer
    End Structure

    '=============================================================================
    Public Sub New()
        Speed_Config = Nothing
        RPM1_Config = Nothing
        Acc_Config = Nothing
        Brake_Config = Nothing
        Idle_Config = Nothing
        RPM2_Config = Nothing

        ' Columns.Add with only a name creates String columns, so every number stored in these
        ' tables is kept as text.
        Trips_Table = New DataTable
        With Trips_Table
            .Columns.Add("Car_ID")
            .Columns.Add("Data_Date")
            .Columns.Add("Driver_Num")
            .Columns.Add("Line_ID")
            .Columns.Add("Start_DateTime")
            .Columns.Add("End_DateTime")
            .Columns.Add("Idle_Time")
            .Columns.Add("Trip_Distance")
            .Columns.Add("Max_Speed")
            .Columns.Add("Start_Lon")
            .Columns.Add("Start_Lan")
            .Columns.Add("End_Lon")
            .Columns.Add("End_Lan")

            ' Abnormal_Count holds Check_All's total for the trip. Over_Day is 1 only for a trip
            ' still open at the last sample of the day.
            .Columns.Add("Abnormal_Count")
            .Columns.Add("Over_Day")
        End With

        Event_Table = New DataTable
        With Event_Table
            .Columns.Add("Driver_Num")
            .Columns.Add("Line_ID")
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
    ''' Unknown Config_Type strings are ignored. Calling again for the same kind replaces its
    ''' earlier settings.
    ''' </summary>
    Public Sub Set_Config(ByVal Config_Type As String, ByVal Check_Value As Single, ByVal Endure_Time As Integer, ByVal Interval As Integer)
        Select Case Config_Type
            Case "Speed"
                Speed_Config = New Config
                Speed_Config.Check_Value = Check_Value
                Speed_Config.Endure_Time = Endure_Time
                Speed_Config.Interval = Interval
            Case "RPM1"
                RPM1_Config = New Config
                RPM1_Config.Check_Value = Check_Value
                RPM1_Config.Endure_Time = Endure_Time
                RPM1_Config.Interval = Interval
            Case "Acc"
                Acc_Config = New Config
                Acc_Config.Check_Value = Check_Value
                Acc_Config.Endure_Time = Endure_Time
                Acc_Config.Interval = Interval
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
            Case "RPM2"
                RPM2_Config = New Config
                RPM2_Config.Check_Value = Check_Value
                RPM2_Config.Endure_Time = Endure_Time
                RPM2_Config.Interval = Interval
        End Select
    End Sub

    ''' <summary>
    ''' Data must hold at least 86400 Decoder.Item entries. Type1 = "Acc" also lets a trip start
    ''' from the D0 flag while RPM is 0. Type2 is passed to Check_All, where the value 1 turns on
    ''' RPM2. The function always returns True.
    ''' </summary>
    Public Function Main_Analysis(ByVal CarID As String, ByVal Line_ID As Integer, ByRef Data As ArrayList, ByVal Type1 As String, ByVal Type2 As Integer) As Boolean
        Dim tmp_Row As DataRow = Trips_Table.NewRow()
        Dim Start As Integer
        Dim EndCount As Integer
        Dim Previous_Start_Index As Integer
        Dim Check_Status As Boolean = False
        Dim On_Hand As Boolean = False
        Dim Item As New Decoder.Item
        Dim Max_Speed As Single = 0
        Dim Idle_Time As Integer = 0

        Start = 0
        Previous_Start_Index = 0
        EndCount = 0

        ' The range is fixed and does not depend on Data.Count, so a shorter list fails on the
        ' first missing index.
        For Start = 0 To 86399

            Item = Data.Item(Start)

            ' A trip opens on the first sample with RPM above 0 while no trip is open. Only the
            ' start fields are filled here; the rest are filled when the trip closes.
            If Item.RPM > 0 And On_Hand = False Then
                Idle_Time = 0
                tmp_Row = Trips_Table.NewRow
                Previous_Start_Index = Start
                tmp_Row("Car_ID") = CarID
                tmp_Row("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                tmp_Row("Driver_Num") = Item.Driver_Num
                tmp_Row("Start_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                tmp_Row("Start_Lon") = Item.Lon
                tmp_Row("Start_Lan") = Item.Lan

                On_Hand = True
            ElseIf Type1 = "Acc" Then
                ' With Type1 = "Acc", a trip can also open while the engine reads 0 RPM, as long
                ' as D0 is "1".
                If Item.RPM = 0 And Item.D0 = "1" And On_Hand = False Then
                    Idle_Time = 0
                    tmp_Row = Trips_Table.NewRow
                    Previous_Start_Index = Start
                    tmp_Row("Car_ID") = CarID
                    tmp_Row("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                    tmp_Row("Driver_Num") = Item.Driver_Num
                    tmp_Row("Start_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                    tmp_Row("Start_Lon") = Item.Lon
                    tmp_Row("Start_Lan") = Item.Lan

                    On_Hand = True
                    ' Check_Status is never set back to False in this call. After the first
                    ' D0-started trip, every later trip in the call ends only on D0 = "0", never
                    ' on RPM = 0.
                    Check_Status = True
                End If
            End If

            ' Max_Speed is reset only after a trip is written. Samples between trips therefore
            ' also count toward the next trip's maximum.
            If Not Item.Speed <= Max_Speed Then
                Max_Speed = Item.Speed
            End If

            ' Idle_Time is reset when a trip opens and counts every zero-speed sample until the
            ' trip closes, including the closing sample.
            If Item.Speed = 0 Then
                Idle_Time += 1
            End If

            ' The trip is closed by RPM = 0 normally, or by D0 = "0" once a D0-started trip has
            ' been seen. The opening sample cannot also close the trip, because it has RPM above 0
            ' or Check_Status set.
            If Check_Status = False Then

                If Item.RPM = 0 Then
                    If On_Hand = True Then
                        On_Hand = False
                        EndCount = Start

                        tmp_Row("Car_ID") = CarID
                        tmp_Row("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                        tmp_Row("Driver_Num") = Item.Driver_Num
                        tmp_Row("Line_ID") = Line_ID
                        tmp_Row("Idle_Time") = Idle_Time
                        tmp_Row("End_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        tmp_Row("End_Lon") = Item.Lon
                        tmp_Row("End_Lan") = Item.Lan

                        ' Distance is the growth of the cumulative Total_Sum_Speed between the
                        ' start and end samples, integer-divided by 6 twice, then divided by 2000.
                        ' For example, 100000 gives 16666, then 2777, then 1.3885, which is stored
                        ' as "1.39".
                        tmp_Row("Trip_Distance") = Format((((Data.Item(EndCount).Total_Sum_Speed - Data.Item(Previous_Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")

                        tmp_Row("Max_Speed") = Max_Speed
                        tmp_Row("Over_Day") = 0
                        ' The range passed to Check_All includes both the start and the end index.
                        ' The detectors write their own rows into Event_Table while this trip row
                        ' is being built.
                        tmp_Row("Abnormal_Count") = Me.Check_All(Data, Previous_Start_Index, EndCount, Type2)

                        Trips_Table.Rows.Add(tmp_Row)
                        Max_Speed = 0
                    End If
                End If
            Else
                ' This closing path mirrors the RPM-based one above, but the trip ends when the D0
                ' flag drops to "0".
                If Type1 = "Acc" Then
                    If Check_Status = True Then
                        If Item.D0 = "0" Then
                            If On_Hand = True Then
                                On_Hand = False
                                EndCount = Start

                                tmp_Row("Car_ID") = CarID
                                tmp_Row("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                                tmp_Row("Driver_Num") = Item.Driver_Num
                                tmp_Row("Line_ID") = Line_ID
                                tmp_Row("Idle_Time") = Idle_Time
                                tmp_Row("End_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                                tmp_Row("End_Lon") = Item.Lon
                                tmp_Row("End_Lan") = Item.Lan

                                tmp_Row("Trip_Distance") = Format((((Data.Item(EndCount).Total_Sum_Speed - Data.Item(Previous_Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")

                                tmp_Row("Max_Speed") = Max_Speed
                                tmp_Row("Over_Day") = 0
                                tmp_Row("Abnormal_Count") = Me.Check_All(Data, Previous_Start_Index, EndCount, Type2)

                                Trips_Table.Rows.Add(tmp_Row)
                                Max_Speed = 0
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' After a completed For loop the counter is one past the upper bound (86400), so
        ' subtracting 1 makes it the last valid index, 86399.
        Start -= 1

        'Special case 
        If On_Hand = True Then
            ' A trip still open at the end of the loop is closed at the final sample. Its end
            ' time, position and driver come from that sample.
            On_Hand = False
            EndCount = Start

            tmp_Row("Car_ID") = CarID
            tmp_Row("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
            tmp_Row("Driver_Num") = Data.Item(EndCount).Driver_Num
            tmp_Row("Line_ID") = Line_ID
            tmp_Row("Idle_Time") = Idle_Time
            tmp_Row("End_DateTime") = Format(CDate(Data.Item(EndCount).Date_Time), "yyyy-MM-dd HH:mm:ss")
            tmp_Row("End_Lon") = Data.Item(EndCount).Lon
            tmp_Row("End_Lan") = Data.Item(EndCount).Lan

            tmp_Row("Trip_Distance") = Format((((Data.Item(EndCount).Total_Sum_Speed - Data.Item(Previous_Start_Index).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")

            tmp_Row("Max_Speed") = Max_Speed
            ' This is the only place Over_Day is set to 1, which marks a trip that ran past the
            ' end of the day's samples.
            tmp_Row("Over_Day") = 1
            tmp_Row("Abnormal_Count") = Me.Check_All(Data, Previous_Start_Index, EndCount, Type2)

            Trips_Table.Rows.Add(tmp_Row)
            Max_Speed = 0
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the total number of events the enabled detectors found in SP through EP, both
    ''' inclusive. Each detector also appends one Event_Table row per event it counts. Rows are
    ''' added in the order Acc, Brake, Idle, RPM1, RPM2, Speed.
    ''' </summary>
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer, ByVal Type As Integer) As Integer
        Dim Event_Count As Integer = 0

        If Not Acc_Config Is Nothing Then Event_Count += Acc_Analysis(Data, SP, EP)
        If Not Brake_Config Is Nothing Then Event_Count += Brake_Analysis(Data, SP, EP)
        If Not Idle_Config Is Nothing Then Event_Count += Idle_Analysis(Data, SP, EP)
        If Not RPM1_Config Is Nothing Then Event_Count += RPM1_Analysis(Data, SP, EP)
        ' RPM2 runs only when Type is 1, even if RPM2 has been configured.
        If Type = 1 Then
            If Not RPM2_Config Is Nothing Then Event_Count += RPM2_Analysis(Data, SP, EP)
        End If
        If Not Speed_Config Is Nothing Then Event_Count += Speed_Analysis(Data, SP, EP)

        Return Event_Count
    End Function

    ''' <summary>
    ''' Finds sustained acceleration. It compares each sample's speed change from the previous
    ''' sample with Check_Value and keeps the largest change in S1. Acc rows leave Line_ID empty. A
    ''' run still pending when the loop reaches EP writes no row.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Count As Integer = 0
        Dim Endure_Count As Integer = 0
        Dim Interval_Count As Integer = 0
        Dim Event_Count As Integer = 0
        Dim Check_Endure_Time As Boolean = False
        Dim S1 As Single = 0
        Dim Start As Date
        Dim EndTime As Date
        Dim Lon, Lan As String
        Dim tmp_Row As DataRow
        Dim Pre_Speed As Single = 0
        Dim tmp_Item As New Decoder.Item
        Dim check_speed As Single = 0

        Lon = ""
        Lan = ""

        For Count = SP To EP

            tmp_Item = Data.Item(Count)

            ' Seeding Pre_Speed with the first sample's own speed makes the first change 0. That
            ' sample can qualify only if Check_Value is negative.
            If Count = SP Then
                Pre_Speed = tmp_Item.Speed
            End If

            check_speed = tmp_Item.Speed - Pre_Speed

            ' For example, with Check_Value 8, Endure_Time 2 and Interval 3, changes of 10, 9 and
            ' 12 confirm a run on the third sample (3 > 2). Three following changes of 8 or less
            ' then write one event with Event_Value 12.
            If check_speed > Acc_Config.Check_Value Then

                ' Start time, position and the first S1 come only from the sample that opens a
                ' run. Qualifying samples after a short gap continue the same event rather than
                ' starting a new one.
                If Endure_Count = 0 Then
                    Start = CDate(tmp_Item.Date_Time)
                    Lon = tmp_Item.Lon
                    Lan = tmp_Item.Lan
                    S1 = check_speed
                End If

                If check_speed > S1 Then
                    S1 = check_speed
                End If

                Endure_Count += 1

                If Endure_Count > Acc_Config.Endure_Time Then
                    Check_Endure_Time = True
                End If

                EndTime = CDate(tmp_Item.Date_Time)

                Interval_Count = 0

            Else
                ' Once a run is confirmed, non-qualifying samples still extend it until Interval
                ' of them occur in a row. A qualifying sample in between sets Interval_Count back
                ' to 0 and moves EndTime forward.
                If Check_Endure_Time = True Then

                    Endure_Count += 1
                    Interval_Count += 1

                    ' The event row takes Driver_Num from the sample that closes the gap, while
                    ' the times and position come from the run itself.
                    If Interval_Count >= Acc_Config.Interval Then
                        tmp_Row = Event_Table.NewRow

                        tmp_Row("Driver_Num") = tmp_Item.Driver_Num
                        tmp_Row("Event_Type") = "Acc"
                        tmp_Row("Event_Value") = Format(S1, "0.##")
                        tmp_Row("Check_Value") = Acc_Config.Check_Value
                        tmp_Row("Start_DateTime") = Format(Start, "yyyy-MM-dd HH:mm:ss")
                        tmp_Row("End_DateTime") = Format(EndTime, "yyyy-MM-dd HH:mm:ss")
                        tmp_Row("Event_Lon") = Lon
                        tmp_Row("Event_Lan") = Lan

                        Event_Table.Rows.Add(tmp_Row)

                        ' Changing the For counter skips ahead. With the loop's own +1, the next
                        ' index examined is the emit index plus 2 × Interval + 1; for example,
                        ' Interval 3 emitting at 50 resumes at 57. Pre_Speed still holds the speed
                        ' at the emit sample, so the first change after the jump spans the skipped
                        ' samples.
                        Count += Acc_Config.Interval * 2

                        Event_Count += 1
                        Endure_Count = 0
                        Interval_Count = 0
                        Check_Endure_Time = False
                    End If
                Else
                    ' An unconfirmed run ends at the first non-qualifying sample and leaves no
                    ' trace.
                    Endure_Count = 0
                    Interval_Count = 0
                End If
            End If

            Pre_Speed = tmp_Item.Speed

        Next

        Return Event_Count
    End Function

    ''' <summary>
    ''' Mirrors Acc_Analysis for falling speed. A change qualifies when it is below Check_Value, and
    ''' S1 keeps the most negative change.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Count As Integer = 0
        Dim Endure_Count As Integer = 0
        Dim Interval_Count As Integer = 0
        Dim Event_Count As Integer = 0
        Dim Check_Endure_Time As Boolean = False
        Dim S1 As Single = 0
        Dim Start As Date
        Dim EndTime As Date
        Dim Lon, Lan As String
        Dim tmp_Row As DataRow
        Dim Pre_Speed As Single = 0
        Dim tmp_Item As New Decoder.Item
        Dim check_speed As Single = 0

        Lon = ""
        Lan = ""

        For Count = SP To EP

            tmp_Item = Data.Item(Count)

            If Count = SP Then
                Pre_Speed = tmp_Item.Speed
            End If

            check_speed = tmp_Item.Speed - Pre_Speed

            ' To catch only drops, Check_Value must be negative. With -8, a change of -10
            ' qualifies and -5 does not. A positive Check_Value would also accept steady speed.
            If check_speed < Brake_Config.Check_Value Then

                If Endure_Count = 0 Then
                    Start = CDate(tmp_Item.Date_Time)
                    Lon = tmp_Item.Lon
                    Lan = tmp_Item.Lan
                    S1 = check_speed
                End If

                If check_speed < S1 Then
                    S1 = check_speed
                End If

                Endure_Count += 1

                If Endure_Count > Brake_Config.Endure_Time Then
                    Check_Endure_Time = True
                End If

                EndTime = CDate(tmp_Item.Date_Time)

                Interval_Count = 0

            Else
                If Check_Endure_Time = True Then

                    Endure_Count += 1
                    Interval_Count += 1

                    If Interval_Count >= Brake_Config.Interval Then
                        tmp_Row = Event_Table.NewRow

                        tmp_Row("Driver_Num") = tmp_Item.Driver_Num
                        tmp_Row("Event_Type") = "Brake"
                        tmp_Row("Event_Value") = Format(S1, "0.##")
                        tmp_Row("Check_Value") = Brake_Config.Check_Value
                        tmp_Row("Start_DateTime") = Format(Start, "yyyy-MM-dd HH:mm:ss")
                        tmp_Row("End_DateTime") = Format(EndTime, "yyyy-MM-dd HH:mm:ss")
                        tmp_Row("Event_Lon") = Lon
                        tmp_Row("Event_Lan") = Lan

                        Event_Table.Rows.Add(tmp_Row)

                        ' This is the same skip-ahead as in Acc_Analysis, with the same Pre_Speed
                        ' carry-over across the skipped samples.
                        Count += Brake_Config.Interval * 2

                        Event_Count += 1
                        Endure_Count = 0
                        Interval_Count = 0
                        Check_Endure_Time = False
                    End If
                Else
                    Endure_Count = 0
                    Interval_Count = 0
                End If
            End If

            Pre_Speed = tmp_Item.Speed
        Next

        Return Event_Count
    End Function

    ''' <summary>
    ''' Counts stops: runs of consecutive zero-speed samples that end when the vehicle moves again.
    ''' Only Check_Value from Idle_Config is used. A run still at zero speed at EP writes no row.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim count As Integer = 0
        Dim cou As Integer = 0
        Dim start As Date
        Dim endtime As Date
        Dim tmp_row As DataRow
        Dim lon, lan As String
        Dim Event_Count As Integer = 0

        lon = ""
        lan = ""

        For count = SP To EP
            If Data.Item(count).Speed = 0 Then
                If cou = 0 Then
                    start = CDate(Data.Item(count).Date_Time)
                    lon = Data.Item(count).Lon
                    lan = Data.Item(count).Lan
                End If

                cou += 1
                endtime = CDate(Data.Item(count).Date_Time)
            Else
                ' Check_Value is a minimum sample count here. For example, 180 stopped samples
                ' followed by a moving one meet a Check_Value of 120 and write an event.
                If cou >= Idle_Config.Check_Value Then
                    endtime = CDate(Data.Item(count).Date_Time)
                    tmp_row = Event_Table.NewRow

                    tmp_row("Driver_Num") = Data.Item(count).Driver_Num
                    tmp_row("Line_ID") = 0
                    tmp_row("Event_Type") = "Idle"
                    ' The duration runs from the first stopped sample to the first moving sample,
                    ' in whole seconds. In the 180-sample example with one sample per second, that
                    ' gives 180.
                    tmp_row("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, start, CDate(Data.Item(count).Date_Time)))
                    tmp_row("Check_Value") = Idle_Config.Check_Value
                    tmp_row("Start_DateTime") = Format(start, "yyyy-MM-dd HH:mm:ss")
                    tmp_row("End_DateTime") = Format(CDate(Data.Item(count).Date_Time), "yyyy-MM-dd HH:mm:ss")
                    tmp_row("Event_Lon") = lon
                    tmp_row("Event_Lan") = lan

                    Event_Table.Rows.Add(tmp_row)
                    Event_Count += 1
                End If

                cou = 0
            End If
        Next

        Return Event_Count
    End Function

    ''' <summary>
    ''' Flags engine speed held above Check_Value. A run is confirmed after more than Endure_Time
    ''' samples in a row, and it closes after Interval samples at or below the threshold.
    ''' Event_Value is the peak RPM of the run. There is no skip-ahead after an event.
    ''' </summary>
    Private Function RPM1_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim count As Integer = 0
        Dim startcheck As Integer = 0
        Dim cou As Integer = 0
        Dim start As Date
        Dim endtime As Date
        Dim tmp_row As DataRow
        Dim Item As New Decoder.Item
        Dim lon, lan As String
        Dim Max_RPM As Single = 0
        Dim Event_Count As Integer = 0
        Dim Check_Status As Boolean = False

        lan = ""
        lon = ""

        For count = SP To EP

            Item = Data.Item(count)

            ' For example, with Check_Value 3000, Endure_Time 5 and Interval 10, six samples above
            ' 3000 confirm a run. Ten samples at or below 3000 in a row then write it. An
            ' above-threshold sample among those ten sets startcheck back to 0 and moves endtime
            ' forward.
            If Item.RPM > RPM1_Config.Check_Value Then

                If cou = 0 Then
                    start = CDate(Item.Date_Time)
                    lon = Item.Lon
                    lan = Item.Lan
                End If

                cou += 1

                If cou > RPM1_Config.Endure_Time Then
                    Check_Status = True
                End If

                If Max_RPM < Item.RPM Then
                    Max_RPM = Item.RPM
                End If

                endtime = CDate(Item.Date_Time)

                startcheck = 0
            Else
                ' endtime stays at the last above-threshold sample, so the recorded end excludes
                ' the closing gap.
                If Check_Status = True Then

                    cou += 1

                    startcheck += 1
                    If startcheck >= RPM1_Config.Interval Then
                        tmp_row = Event_Table.NewRow

                        tmp_row("Driver_Num") = Item.Driver_Num
                        tmp_row("Line_ID") = 0
                        tmp_row("Event_Type") = "RPM1"
                        tmp_row("Event_Value") = Max_RPM
                        tmp_row("Check_Value") = RPM1_Config.Check_Value
                        tmp_row("Start_DateTime") = start.ToString("yyyy-MM-dd HH:mm:ss")
                        tmp_row("End_DateTime") = endtime.ToString("yyyy-MM-dd HH:mm:ss")
                        tmp_row("Event_Lon") = lon
                        tmp_row("Event_Lan") = lan

                        Event_Table.Rows.Add(tmp_row)

                        cou = 0
                        startcheck = 0
                        Max_RPM = 0
                        Check_Status = False
                        Event_Count += 1
                    End If
                Else
                    ' An unconfirmed run is dropped at the first sample at or below the threshold,
                    ' and its peak is cleared with it.
                    cou = 0
                    startcheck = 0
                    Max_RPM = 0
                End If
            End If
        Next

        Return Event_Count
    End Function

    ''' <summary>
    ''' Same rule as RPM1_Analysis, but only samples with Speed of 20 or less take part. A sample
    ''' above 20 ends any run at once.
    ''' </summary>
    Private Function RPM2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim count As Integer = 0
        Dim startcheck As Integer = 0
        Dim cou As Integer = 0
        Dim start As Date
        Dim endtime As Date
        Dim tmp_row, tmp_row1 As DataRow
        Dim Item As New Decoder.Item
        Dim lon, lan As String
        Dim Max_RPM As Single = 0
        Dim Event_Count As Integer = 0
        Dim Check_Status As Boolean = False

        lan = ""
        lon = ""

        For count = SP To EP

            Item = Data.Item(count)

            ' At Speed 20 or less the RPM1 logic applies unchanged, using RPM2_Config.
            If Item.Speed <= 20 Then

                If Item.RPM > RPM2_Config.Check_Value Then

                    If cou = 0 Then
                        start = CDate(Item.Date_Time)
                        lon = Item.Lon
                        lan = Item.Lan
                    End If

                    cou += 1

                    If cou > RPM2_Config.Endure_Time Then
                        Check_Status = True
                    End If

                    If Max_RPM < Item.RPM Then
                        Max_RPM = Item.RPM
                    End If

                    endtime = CDate(Item.Date_Time)

                    startcheck = 0
                Else
                    If Check_Status = True Then

                        cou += 1

                        startcheck += 1
                        If startcheck >= RPM2_Config.Interval Then
                            tmp_row = Event_Table.NewRow

                            tmp_row("Driver_Num") = Item.Driver_Num
                            tmp_row("Line_ID") = 0
                            tmp_row("Event_Type") = "RPM2"
                            tmp_row("Event_Value") = Max_RPM
                            tmp_row("Check_Value") = RPM2_Config.Check_Value
                            tmp_row("Start_DateTime") = start.ToString("yyyy-MM-dd HH:mm:ss")
                            tmp_row("End_DateTime") = endtime.ToString("yyyy-MM-dd HH:mm:ss")
                            tmp_row("Event_Lon") = lon
                            tmp_row("Event_Lan") = lan

                            Event_Table.Rows.Add(tmp_row)

                            cou = 0
                            startcheck = 0
                            Max_RPM = 0
                            Event_Count += 1
                            Check_Status = False
                        End If
                    Else
                        cou = 0
                        startcheck = 0
                        Max_RPM = 0
                    End If
                End If
            Else
                ' Above 20, a confirmed run is written immediately without waiting for Interval,
                ' and an unconfirmed run is discarded. In both cases the counters restart for the
                ' next low-speed stretch.
                If Check_Status = True Then
                    tmp_row1 = Event_Table.NewRow

                    tmp_row1("Driver_Num") = Item.Driver_Num
                    tmp_row1("Line_ID") = 0
                    tmp_row1("Event_Type") = "RPM2"
                    tmp_row1("Event_Value") = Max_RPM
                    tmp_row1("Check_Value") = RPM2_Config.Check_Value
                    tmp_row1("Start_DateTime") = start.ToString("yyyy-MM-dd HH:mm:ss")
                    tmp_row1("End_DateTime") = endtime.ToString("yyyy-MM-dd HH:mm:ss")
                    tmp_row1("Event_Lon") = lon
                    tmp_row1("Event_Lan") = lan

                    Event_Table.Rows.Add(tmp_row1)

                    cou = 0
                    startcheck = 0
                    Max_RPM = 0
                    Event_Count += 1
                    Check_Status = False
                Else
                    cou = 0
                    startcheck = 0
                    Max_RPM = 0
                End If
            End If

        Next

        Return Event_Count
    End Function

    ''' <summary>
    ''' Flags speed held above Check_Value, using the same confirm-and-close counting as
    ''' RPM1_Analysis. Event_Value is the highest speed in the run.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim count As Integer = 0
        Dim startcheck As Integer = 0
        Dim cou As Integer = 0
        Dim start As Date
        Dim endtime As Date
        Dim tmp_row As DataRow
        Dim Item As New Decoder.Item
        Dim lon, lan As String
        Dim Max_Speed As Single = 0
        Dim Event_Count As Integer = 0
        Dim Check_Status As Boolean = False

        lan = ""
        lon = ""

        For count = SP To EP
            Item = Data.Item(count)

            If Item.Speed > Speed_Config.Check_Value Then

                If cou = 0 Then
                    start = CDate(Item.Date_Time)
                    lon = Item.Lon
                    lan = Item.Lan
                End If

                cou += 1

                If cou > Speed_Config.Endure_Time Then
                    Check_Status = True
                End If

                If Max_Speed < Item.Speed Then
                    Max_Speed = Item.Speed
                End If

                endtime = CDate(Item.Date_Time)

                startcheck = 0
            Else
                If Check_Status = True Then
                    cou += 1
                    startcheck += 1

                    If startcheck >= Speed_Config.Interval Then

                        tmp_row = Event_Table.NewRow

                        tmp_row("Driver_Num") = Item.Driver_Num
                        tmp_row("Line_ID") = 0
                        tmp_row("Event_Type") = "Speed"
                        tmp_row("Event_Value") = Max_Speed
                        tmp_row("Check_Value") = Speed_Config.Check_Value
                        tmp_row("Start_DateTime") = start.ToString("yyyy-MM-dd HH:mm:ss")
                        tmp_row("End_DateTime") = endtime.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The event position comes from the sample that closes the event. The lon
                        ' and lan recorded at the run's first sample are not written.
                        tmp_row("Event_Lon") = Item.Lon
                        tmp_row("Event_Lan") = Item.Lan
                        Event_Count += 1

                        Event_Table.Rows.Add(tmp_row)

                        cou = 0
                        startcheck = 0
                        Max_Speed = 0
                        Check_Status = False
                    End If
                Else
                    cou = 0
                    startcheck = 0
                    Max_Speed = 0
                End If
            End If
        Next

        Return Event_Count
    End Function

End Class
