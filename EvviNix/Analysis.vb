' Splits a long run of readings into trips and checks each trip for driving events, writing
' results into three public DataTables that the constructor creates. Set_Config must be called
' first for each check wanted, because Check_All skips any check whose config field is still
' Nothing. Main_Analysis walks the readings, opens a trip when the chosen signal turns on, and
' closes it when the signal turns off or the readings run out. On closing, it calls Check_All on
' that trip's index range, and each analysis function scans the same range, appends event rows and
' returns how many it counted. Rows build up across calls, because none of the tables is cleared
' here.
Imports BrisaRel.Decoder
Public Class Analysis

    ''' <summary>
    ''' Receives event rows from every analysis except RPM2_2_Analysis, which writes to Event2_Table
    ''' instead.
    ''' </summary>
    Public Event1_Table As DataTable

    ''' <summary>
    ''' Receives only RPM2_2 event rows, using the same columns as Event1_Table.
    ''' </summary>
    Public Event2_Table As DataTable

    ''' <summary>
    ''' Receives one row per trip found by Main_Analysis; Abnormal_Count holds the number of events
    ''' Check_All reported for that trip.
    ''' </summary>
    Public Trips_Table As DataTable

    ''' <summary>
    ''' Thresholds for one check, filled by Set_Config. Check_Value2 is used only by the RPM2 pair,
    ''' where Check_Value1 is the speed limit and Check_Value2 the RPM limit.
    ''' </summary>
    Public Structure Config
        Public Check_Value1 As Single

        Public Check_Value2 As Single

        ''' <summary>
        ''' Number of qualifying readings an event must exceed before it counts. For example, with
        ''' 3, the fourth reading in a row that meets the condition starts the event.
        ''' </summary>
        Public Endure_Time As Integer

        ''' <summary>
        ''' Number of gap readings (condition not met) after which a started event is written out.
        ''' Idle_Analysis does not read this value or Endure_Time.
        ''' </summary>
        Public Interval As Integer

    End Structure

    ''' <summary>
    ''' Each of these fields stays Nothing until Set_Config assigns it, and Check_All treats Nothing
    ''' as meaning that check is off.
    ''' </summary>
    Private Speed_Config = Nothing
    Private RPM1_Config = Nothing
    Private Acc_Config = Nothing
    Private Brake_Config = Nothing
    Private Idle_Config = Nothing
    Private RPM2_Config = Nothing
    Private RPM2_2_Config = Nothing

    ''' <summary>
    ''' Columns are added by name only, so they take the default String type and every value stored
    ''' is kept as text.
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
    ''' The first five keys replace their config outright, so a second call resets every field. The
    ''' RPM2 keys instead build up two shared configs piece by piece, in any order. An unknown key
    ''' is ignored.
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
            Case "RPM2"
                ' "RPM2" sets the RPM limit for both RPM2 checks, but the endure and interval
                ' values only for RPM2_Config. RPM2_2 takes its endure and interval values from
                ' "RPM2_Speed2".
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value2 = Check_Value
                RPM2_Config.Endure_Time = Endure_Time
                RPM2_Config.Interval = Interval

                ' Setting any one RPM2 key creates the config, which is enough for Check_All to
                ' run that check. Fields not yet set stay at 0.
                If RPM2_2_Config Is Nothing Then
                    RPM2_2_Config = New Config
                End If
                RPM2_2_Config.Check_Value2 = Check_Value

            ' Sets only the speed limit of RPM2_Config and leaves its RPM limit, endure and
            ' interval values as they are.
            Case "RPM2_Speed"
                If RPM2_Config Is Nothing Then
                    RPM2_Config = New Config
                End If
                RPM2_Config.Check_Value1 = Check_Value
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
    ''' Reads indexes 0 through 86399 of Data, so Data must hold at least 86400 Item entries. Type1
    ''' "RPM" opens a trip when RPM is above 0 and closes it at RPM 0. Type1 "Acc" uses D0 "1" and
    ''' "0" instead, and any other Type1 never opens a trip. Type2 goes to Check_All, and the
    ''' function always returns True.
    ''' </summary>
    Public Function Main_Analysis(ByVal CarID As String, ByVal Line_ID As Integer, ByRef Data As ArrayList, ByVal Type1 As String, ByVal Type2 As Integer, ByVal FileType As String) As Boolean
        Dim Temp_Rows As DataRow = Trips_Table.NewRow
        Dim Y2 As Integer
        Dim Trips As Boolean = False
        Dim Item As Item
        Dim Max_Speed As Single
        Dim Idle_Count As Integer
        Dim TripStart As Integer = 0
        Dim TripEnd As Integer = 0
        Y2 = 0

        Item = New Item
        Max_Speed = 0
        Idle_Count = 0

        Y2 = 0

        ' Trip start and trip end are tested on the same reading, start first. Because a reading
        ' with RPM above 0 cannot also be 0, a trip always lasts at least until a later reading.
        While Y2 < 86400
            Item = Data.Item(Y2)
            If Type1 = "RPM" Then
                ' Idle_Count is reset when a trip opens, so Idle_Time counts the zero-speed
                ' readings from the trip's first reading through its closing reading.
                If Item.RPM > 0 And Trips = False Then
                    Idle_Count = 0
                    Temp_Rows = Trips_Table.NewRow
                    TripStart = Y2
                    Temp_Rows("Car_ID") = CarID
                    Temp_Rows("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                    Temp_Rows("Driver_Num") = Item.Driver_Num
                    Temp_Rows("Start_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                    Temp_Rows("Start_Lon") = Item.Lon
                    Temp_Rows("Start_Lan") = Item.Lan
                    Trips = True
                End If
            ElseIf Type1 = "Acc" Then
                ' With "Acc", a trip stays open until a reading has D0 exactly "0", so any other
                ' value keeps the current state.
                If Item.D0 = "1" Then
                    If Trips = False Then
                        Idle_Count = 0
                        Temp_Rows = Trips_Table.NewRow
                        TripStart = Y2
                        Temp_Rows("Car_ID") = CarID
                        Temp_Rows("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                        Temp_Rows("Driver_Num") = Item.Driver_Num
                        Temp_Rows("Start_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Temp_Rows("Start_Lon") = Item.Lon
                        Temp_Rows("Start_Lan") = Item.Lan
                        Trips = True
                    End If
                End If
            End If

            ' Max_Speed runs whether or not a trip is open and is cleared only after a trip row is
            ' added. It therefore also holds readings taken between trips.
            If Item.Speed > Max_Speed Then
                Max_Speed = Item.Speed
            End If

            If Item.Speed = 0 Then
                Idle_Count += 1
            End If

            If Type1 = "RPM" Then
                ' The end-of-trip fields are written into the same row that was started at trip
                ' open. Car_ID, Data_Date and Driver_Num are overwritten with the values from the
                ' closing reading.
                If Item.RPM = 0 Then
                    If Trips = True Then
                        Trips = False
                        TripEnd = Y2
                        Temp_Rows("Car_ID") = CarID
                        Temp_Rows("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                        Temp_Rows("Driver_Num") = Item.Driver_Num
                        Temp_Rows("Line_ID") = Line_ID
                        Temp_Rows("Idle_Time") = Idle_Count
                        Temp_Rows("End_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Temp_Rows("End_Lon") = Item.Lon
                        Temp_Rows("End_Lan") = Item.Lan
                        If FileType = "JAS201" Then
                            ' The JAS201 distance is the rise in Total_Sum_Speed divided by 10.
                            ' For example, 12000 to 12345 gives 345 / 10, which is "34.5".
                            Temp_Rows("Trip_Distance") = Format((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) / 10, "0.##")
                        Else
                            ' Each \ is integer division and drops its remainder before the final
                            ' /. For example, a rise of 144000 gives 24000, then 4000, then 2
                            ' ("2"). A rise of 1000 gives 166, then 27, then 0.0135, which formats
                            ' as "0.01".
                            Temp_Rows("Trip_Distance") = Format((((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                        End If
                        Temp_Rows("Max_Speed") = Max_Speed
                        ' Over_Day is 0 for trips that close inside the readings and 1 only for a
                        ' trip still open when the readings end.
                        Temp_Rows("Over_Day") = 0
                        ' Check_All scans TripStart through TripEnd inclusive, so the closing
                        ' reading is checked too.
                        Temp_Rows("Abnormal_Count") = Check_All(Data, TripStart, TripEnd, Type2)
                        Trips_Table.Rows.Add(Temp_Rows)
                        Max_Speed = 0
                    End If
                End If
            ElseIf Type1 = "Acc" Then
                If Item.D0 = "0" Then
                    If Trips = True Then
                        Trips = False
                        TripEnd = Y2
                        Temp_Rows("Car_ID") = CarID
                        Temp_Rows("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
                        Temp_Rows("Driver_Num") = Item.Driver_Num
                        Temp_Rows("Line_ID") = Line_ID
                        Temp_Rows("Idle_Time") = Idle_Count
                        Temp_Rows("End_DateTime") = Format(CDate(Item.Date_Time), "yyyy-MM-dd HH:mm:ss")
                        Temp_Rows("End_Lon") = Item.Lon
                        Temp_Rows("End_Lan") = Item.Lan
                        If FileType = "JAS201" Then
                            Temp_Rows("Trip_Distance") = Format((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) / 10, "0.##")
                        Else
                            Temp_Rows("Trip_Distance") = Format((((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
                        End If
                        Temp_Rows("Max_Speed") = Max_Speed
                        Temp_Rows("Over_Day") = 0
                        Temp_Rows("Abnormal_Count") = Check_All(Data, TripStart, TripEnd, Type2)
                        Trips_Table.Rows.Add(Temp_Rows)
                        Max_Speed = 0
                    End If
                End If
            End If

            Y2 += 1
        End While

        ' After the loop Y2 is 86400, one past the last index. Stepping back makes TripEnd the
        ' final reading.
        Y2 -= 1

        If Trips = True Then
            Trips = False
            TripEnd = Y2
            Temp_Rows("Car_ID") = CarID
            ' Item here is the last reading the loop read, which is the same entry as
            ' Data(TripEnd).
            Temp_Rows("Data_Date") = Format(CDate(Item.Date_Time), "yyyy-MM-dd")
            Temp_Rows("Driver_Num") = Data(TripEnd).Driver_Num
            Temp_Rows("Line_ID") = Line_ID
            Temp_Rows("Idle_Time") = Idle_Count
            Temp_Rows("End_DateTime") = Format(CDate(Data(TripEnd).Date_Time), "yyyy-MM-dd HH:mm:ss")
            Temp_Rows("End_Lon") = Data(TripEnd).Lon
            Temp_Rows("End_Lan") = Data(TripEnd).Lan
            If FileType = "JAS201" Then
                Temp_Rows("Trip_Distance") = Format((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) / 10, "0.##")
            Else
                Temp_Rows("Trip_Distance") = Format((((Data(TripEnd).Total_Sum_Speed - Data(TripStart).Total_Sum_Speed) \ 6) \ 6) / 2000, "0.##")
            End If
            Temp_Rows("Max_Speed") = Max_Speed
            Temp_Rows("Over_Day") = 1
            Temp_Rows("Abnormal_Count") = Check_All(Data, TripStart, TripEnd, Type2)
            Trips_Table.Rows.Add(Temp_Rows)
            Max_Speed = 0
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds up the counts returned by each enabled check over SP to EP inclusive. Each check also
    ''' appends its own rows to the event tables, so calling this twice on one range writes
    ''' duplicate rows.
    ''' </summary>
    Public Function Check_All(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer, ByVal Type As Integer) As Integer
        Dim Event_Count As Integer = 0
        If Not Speed_Config Is Nothing Then
            Event_Count += Speed_Analysis(Data, SP, EP)
        End If

        If Not RPM1_Config Is Nothing Then
            Event_Count += RPM1_Analysis(Data, SP, EP)
        End If

        ' Both RPM2 checks run only when Type is 1. All other checks ignore Type.
        If Type = 1 Then
            If Not RPM2_Config Is Nothing Then
                Event_Count += RPM2_Analysis(Data, SP, EP)
            End If

            If Not RPM2_2_Config Is Nothing Then
                Event_Count += RPM2_2_Analysis(Data, SP, EP)
            End If
        End If

        If Not Acc_Config Is Nothing Then
            Event_Count += Acc_Analysis(Data, SP, EP)
        End If

        If Not Brake_Config Is Nothing Then
            Event_Count += Brake_Analysis(Data, SP, EP)
        End If
        If Not Idle_Config Is Nothing Then
            Event_Count += Idle_Analysis(Data, SP, EP)
        End If
        Return Event_Count
    End Function

    ''' <summary>
    ''' Flags stretches where speed stays above Check_Value1. It needs more than Endure_Time
    ''' readings above the limit and ends after Interval gap readings. Event_Value is the highest
    ''' speed in the stretch, and an event still open at EP writes no row.
    ''' </summary>
    Private Function Speed_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Current_Time As DateTime
        Dim Event_Count As Integer = 0
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Count_Gap As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim Max_value As Single = 0
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Temp_Row As DataRow
        Lon_Value = ""
        Lan_Value = ""

        For Y3 = SP To EP
            Item = Data.Item(Y3)
            If Item.Speed > Speed_Config.Check_Value1 Then
                If Event_Length = 0 Then
                    Start_Time = CDate(Item.Date_Time)
                    Lon_Value = Item.Lon
                    Lan_Value = Item.Lan
                End If
                Event_Length += 1
                ' Before the event has started, a single reading at or below the limit drops into
                ' the final Else and throws away the run. Only after the start do such readings
                ' count as gaps.
                If Event_Length > Speed_Config.Endure_Time Then
                    Event_Start = True
                End If

                If Max_value < Item.Speed Then
                    Max_value = Item.Speed
                End If
                Current_Time = CDate(Item.Date_Time)
            ElseIf Event_Start = True Then
                ' Count_Gap is not cleared when speed rises above the limit again, so gap readings
                ' add up across the whole event. Example: with Interval 3, gaps of 1 and 2
                ' readings split by a faster stretch close the event on the third gap reading.
                Event_Length += 1
                Count_Gap += 1
                If Count_Gap >= Speed_Config.Interval Then
                    Temp_Row = Event1_Table.NewRow
                    Temp_Row("Driver_Num") = Item.Driver_Num

                    Temp_Row("Line_ID") = 0
                    Temp_Row("Event_Type") = "Speed"
                    Temp_Row("Event_Value") = Max_value
                    Temp_Row("Check_Value") = Speed_Config.Check_Value1
                    Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    ' Current_Time is the last reading above the limit, so the end time is one
                    ' second after it, not the time of the reading that closed the event.
                    Temp_Row("End_DateTime") = Current_Time.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss")
                    ' The position stored is that of the reading that closes the event, not the
                    ' one kept in Lon_Value and Lan_Value at its start.
                    Temp_Row("Event_Lon") = Item.Lon
                    Temp_Row("Event_Lan") = Item.Lan
                    Event_Count += 1

                    Event1_Table.Rows.Add(Temp_Row)
                    Event_Length = 0
                    Count_Gap = 0
                    Max_value = 0
                    Event_Start = False
                End If
            Else
                Event_Length = 0
                Count_Gap = 0
                Max_value = 0
            End If
        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Uses the same state machine as Speed_Analysis, applied to RPM above RPM1's Check_Value1.
    ''' Event_Value is the peak RPM, and the position stored is the event's first reading.
    ''' </summary>
    Private Function RPM1_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Current_Time As DateTime
        Dim Event_Count As Integer = 0
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Count_Gap As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim Max_value As Single
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Temp_Row As DataRow
        Max_value = 0
        Lon_Value = ""
        Lan_Value = ""

        For Y3 = SP To EP
            Item = Data.Item(Y3)
            If Item.RPM > RPM1_Config.Check_Value1 Then
                If Event_Length = 0 Then
                    Start_Time = CDate(Item.Date_Time)
                    Lon_Value = Item.Lon
                    Lan_Value = Item.Lan
                End If
                Event_Length += 1
                If Event_Length > RPM1_Config.Endure_Time Then
                    Event_Start = True
                End If

                If Max_value < Item.RPM Then
                    Max_value = Item.RPM
                End If
                Current_Time = CDate(Item.Date_Time)
            ElseIf Event_Start = True Then
                Event_Length += 1
                Count_Gap += 1
                If Count_Gap >= RPM1_Config.Interval Then
                    Temp_Row = Event1_Table.NewRow
                    Temp_Row("Driver_Num") = Item.Driver_Num

                    Temp_Row("Line_ID") = 0
                    Temp_Row("Event_Type") = "RPM1"
                    Temp_Row("Event_Value") = Max_value
                    Temp_Row("Check_Value") = RPM1_Config.Check_Value1
                    Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("End_DateTime") = Current_Time.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("Event_Lon") = Lon_Value
                    Temp_Row("Event_Lan") = Lan_Value

                    Event1_Table.Rows.Add(Temp_Row)
                    Event_Length = 0
                    Count_Gap = 0
                    Max_value = 0
                    Event_Start = False
                    Event_Count += 1

                End If
            Else
                Event_Length = 0
                Count_Gap = 0
                Max_value = 0
            End If
        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Flags stretches where the rise in speed between readings is greater than Check_Value1. It
    ''' needs more than Endure_Time such readings and ends after Interval gap readings in a row.
    ''' Event_Value is the largest single rise, rounded to two decimals.
    ''' </summary>
    Private Function Acc_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Current_Time As DateTime
        Dim Temp_Row As DataRow
        Dim Count_Gap As Integer = 0
        Dim Prev_Speed As Single = 0
        Dim Event_Count As Integer = 0
        Dim Value As Single = 0
        Dim Max_Change As Single = 0
        Lon_Value = ""
        Lan_Value = ""

        For Y3 = SP To EP
            Item = Data.Item(Y3)
            If Y3 = SP Then
                Prev_Speed = Item.Speed
            End If
            ' Value is the change from the previous reading, because Prev_Speed is reset to the
            ' current speed at the bottom of every pass. On the first reading the change is 0.
            ' Example: 40 then 52 gives 12.
            Value = Item.Speed - Prev_Speed
            If Value > Acc_Config.Check_Value1 Then
                If Event_Length = 0 Then
                    Start_Time = CDate(Item.Date_Time)
                    Lon_Value = Item.Lon
                    Lan_Value = Item.Lan
                    Max_Change = 0
                End If
                If Value > Max_Change Then
                    Max_Change = Value
                End If
                Event_Length += 1
                If Event_Length > Acc_Config.Endure_Time Then
                    Event_Start = True
                End If
                Current_Time = CDate(Item.Date_Time)
                ' Unlike Speed_Analysis, a reading that meets the condition again clears
                ' Count_Gap, so only an unbroken run of Interval gap readings closes the event.
                Count_Gap = 0
            ElseIf Event_Start = True Then
                Event_Length += 1
                Count_Gap += 1
                ' Rows from this check leave Line_ID unset and use the start reading's position.
                If Count_Gap >= Acc_Config.Interval Then
                    Temp_Row = Event1_Table.NewRow
                    Temp_Row("Driver_Num") = Item.Driver_Num

                    Temp_Row("Event_Type") = "Acc"
                    Temp_Row("Event_Value") = Format(Max_Change, "0.##")
                    Temp_Row("Check_Value") = Acc_Config.Check_Value1
                    Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("End_DateTime") = Current_Time.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("Event_Lon") = Lon_Value
                    Temp_Row("Event_Lan") = Lan_Value

                    Event1_Table.Rows.Add(Temp_Row)
                    ' After an event is written, the For loop jumps Interval * 2 readings ahead on
                    ' top of its own step. Prev_Speed still holds the speed at the writing
                    ' reading, so the next change is measured across the skipped stretch. Example:
                    ' with Interval 3, writing at reading i means the next reading compared is i +
                    ' 7, against reading i. A jump past EP ends the loop.
                    Y3 += Acc_Config.Interval * 2
                    Event_Count += 1

                    Event_Length = 0
                    Count_Gap = 0
                    Event_Start = False
                End If
            Else
                Event_Length = 0
                Count_Gap = 0
            End If
            Prev_Speed = Item.Speed

        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Same scheme as Acc_Analysis, applied to the drop in speed.
    ''' </summary>
    Private Function Brake_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Current_Time As DateTime
        Dim Temp_Row As DataRow
        Dim Count_Gap As Integer = 0
        Dim Prev_Speed As Single = 0
        Dim Event_Count As Integer = 0
        Dim Value As Single = 0
        Dim Max_Change As Single = 0
        Lon_Value = ""
        Lan_Value = ""

        For Y3 = SP To EP
            Item = Data.Item(Y3)
            If Y3 = SP Then
                Prev_Speed = Item.Speed
            End If

            ' Braking is the drop in speed from the previous sample, so a rise never counts.
            Value = Prev_Speed - Item.Speed
            ' Only a drop larger than Check_Value1 counts. Example: with 5, going from 60 to 54
            ' counts, while 60 to 55 does not.
            If Value > Brake_Config.Check_Value1 Then
                If Event_Length = 0 Then
                    Start_Time = CDate(Item.Date_Time)
                    Lon_Value = Item.Lon
                    Lan_Value = Item.Lan
                    Max_Change = 0
                End If
                If Value > Max_Change Then
                    Max_Change = Value
                End If
                Event_Length += 1
                If Event_Length > Brake_Config.Endure_Time Then
                    Event_Start = True
                End If
                Current_Time = CDate(Item.Date_Time)
                ' As in Acc_Analysis, a reading that brakes again resets the gap count, so the
                ' gaps that close an event must come in a row.
                Count_Gap = 0
            ElseIf Event_Start = True Then
                Event_Length += 1
                Count_Gap += 1
                If Count_Gap >= Brake_Config.Interval Then
                    Temp_Row = Event1_Table.NewRow
                    Temp_Row("Driver_Num") = Item.Driver_Num
                    Temp_Row("Event_Type") = "Brake"
                    Temp_Row("Event_Value") = Format(Max_Change, "0.##")
                    Temp_Row("Check_Value") = Brake_Config.Check_Value1
                    Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("End_DateTime") = Current_Time.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss")
                    Temp_Row("Event_Lon") = Lon_Value
                    Temp_Row("Event_Lan") = Lan_Value

                    Event1_Table.Rows.Add(Temp_Row)
                    ' The same forward skip as in Acc_Analysis applies, with Prev_Speed still
                    ' taken from the reading that wrote the event.
                    Y3 += Brake_Config.Interval * 2
                    Event_Count += 1
                    Event_Length = 0
                    Count_Gap = 0
                    Event_Start = False
                End If
            Else
                Event_Length = 0
                Count_Gap = 0
            End If
            Prev_Speed = Item.Speed
        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Finds runs of readings with speed exactly 0. A run is written when the first moving reading
    ''' after it arrives and the run is at least Check_Value1 readings long. A stop still going at
    ''' EP writes no row.
    ''' </summary>
    Private Function Idle_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Current_Time As DateTime
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Lon_Value, Lan_Value As String
        Dim Start_Time As DateTime
        Dim Temp_Row As DataRow
        Lon_Value = ""
        Lan_Value = ""
        Dim Event_Count As Integer = 0

        For Y3 = SP To EP
            If Data.Item(Y3).Speed = 0 Then
                If Event_Length = 0 Then
                    Start_Time = CDate(Data.Item(Y3).Date_Time)
                    Lon_Value = Data.Item(Y3).Lon
                    Lan_Value = Data.Item(Y3).Lan
                End If
                Event_Length += 1
                Current_Time = CDate(Data.Item(Y3).Date_Time)
            ElseIf Event_Length >= Idle_Config.Check_Value1 Then
                Temp_Row = Event1_Table.NewRow
                Temp_Row("Driver_Num") = Data.Item(Y3).Driver_Num
                Temp_Row("Line_ID") = 0
                Temp_Row("Event_Type") = "Idle"
                ' Event_Value is the time in seconds from the first stopped reading to the first
                ' moving reading. Example: stopped from 10:00:00 through 10:04:59 and moving at
                ' 10:05:00 gives 300.
                Temp_Row("Event_Value") = Math.Abs(DateDiff(DateInterval.Second, Start_Time, CDate(Data.Item(Y3).Date_Time)))
                Temp_Row("Check_Value") = Idle_Config.Check_Value1
                Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                ' End time is the last stopped reading plus one second, which in the example above
                ' is 10:05:00.
                Temp_Row("End_DateTime") = Current_Time.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss")
                Temp_Row("Event_Lon") = Lon_Value
                Temp_Row("Event_Lan") = Lan_Value
                Event1_Table.Rows.Add(Temp_Row)
                Event_Count += 1
                Event_Length = 0
            Else
                Event_Length = 0
            End If
        Next
        Return Event_Count
    End Function

    Private Function RPM2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Current_Time As DateTime
        Dim Event_Count As Integer = 0
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Count_Gap As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim First_Value As Single = 0
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Real_Rows As DataRow
        Dim Temp_Row As DataRow
        Dim Total_Value As Integer = 0
        Dim Gap_RPM_Sum As Integer = 0
        Dim Event_Value As Integer

        Lon_Value = ""
        Lan_Value = ""
        For Y3 = SP To EP
            Item = Data.Item(Y3)
            ' A speed above the limit always ends things, even with no gaps yet. It writes the
            ' event if one was started, and otherwise clears the run.
            If Item.Speed <= RPM2_Config.Check_Value1 Then
                If Item.RPM > RPM2_Config.Check_Value2 Then
                    If Event_Length = 0 Then
                        Start_Time = CDate(Item.Date_Time)
                        Lon_Value = Item.Lon
                        Lan_Value = Item.Lan
                        First_Value = Item.Speed

                        Total_Value = 0
                        Gap_RPM_Sum = 0
                    End If
                    Event_Length += 1
                    ' Total_Value is only reset at the start of a run (Event_Length = 0), so it
                    ' covers just the current candidate event.
                    If Event_Length > RPM2_Config.Endure_Time Then
                        Event_Start = True
                    End If
                    Current_Time = CDate(Item.Date_Time)

                    ' Gap_RPM_Sum holds the RPM of the gap readings since the condition last held.
                    ' It is folded into Total_Value when the condition returns, so those readings
                    ' are not lost from the average.
                    Total_Value += Item.RPM + Gap_RPM_Sum
                    If Gap_RPM_Sum > 0 Then
                        Gap_RPM_Sum = 0
                    End If
                ElseIf Event_Start = True Then
                    Event_Length += 1
                    Count_Gap += 1
                    ' Gap RPM is held apart and added to the total only if the condition comes
                    ' back. If the event closes on gaps, those readings stay out of the average.
                    Gap_RPM_Sum += Item.RPM
                    If Count_Gap >= RPM2_Config.Interval Then
                        ' The divisor leaves out the gap readings that were never folded in.
                        ' Example: RPM 3000, 3200, 3100, then two gap readings with Interval 2,
                        ' gives 9300 / (5 - 2) = 3100. The result is rounded to whole RPM on
                        ' assignment to the Integer.
                        Event_Value = Total_Value / (Event_Length - Count_Gap)
                        Temp_Row = Event1_Table.NewRow
                        Temp_Row("Driver_Num") = Item.Driver_Num

                        Temp_Row("Line_ID") = 0
                        Temp_Row("Event_Type") = "RPM2"
                        ' The two values are joined with "@@@" in one text column, so a reader
                        ' must split the string to recover them.
                        Temp_Row("Event_Value") = First_Value & "@@@" & Event_Value
                        Temp_Row("Check_Value") = RPM2_Config.Check_Value2
                        Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        ' Unlike Speed_Analysis, the end time here is the last reading that met
                        ' both conditions, with no second added.
                        Temp_Row("End_DateTime") = Current_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        Temp_Row("Event_Lon") = Lon_Value
                        Temp_Row("Event_Lan") = Lan_Value
                        Event1_Table.Rows.Add(Temp_Row)
                        Event_Length = 0
                        Count_Gap = 0
                        First_Value = 0
                        Event_Value = 0
                        Gap_RPM_Sum = 0
                        Event_Start = False


                        Event_Count += 1
                    End If
                Else
                    Event_Length = 0
                    Count_Gap = 0
                    First_Value = 0
                    Total_Value = 0
                    Gap_RPM_Sum = 0
                End If
            ElseIf Event_Start = True Then
                ' When speed goes over the limit, the whole Event_Length is the divisor, including
                ' any gap readings that came before it.
                Event_Value = Total_Value / Event_Length
                Real_Rows = Event1_Table.NewRow
                Real_Rows("Driver_Num") = Item.Driver_Num
                Real_Rows("Line_ID") = 0
                Real_Rows("Event_Type") = "RPM2"
                Real_Rows("Event_Value") = First_Value & "@@@" & Event_Value
                Real_Rows("Check_Value") = RPM2_Config.Check_Value2
                Real_Rows("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                Real_Rows("End_DateTime") = Current_Time.ToString("yyyy-MM-dd HH:mm:ss")
                Real_Rows("Event_Lon") = Lon_Value
                Real_Rows("Event_Lan") = Lan_Value
                Event1_Table.Rows.Add(Real_Rows)
                Event_Length = 0
                Count_Gap = 0
                First_Value = 0
                Total_Value = 0
                Gap_RPM_Sum = 0
                Event_Start = False
                Event_Count += 1
            Else
                Event_Length = 0
                Count_Gap = 0
                First_Value = 0
                Total_Value = 0
                Gap_RPM_Sum = 0
            End If
        Next
        Return Event_Count
    End Function

    ''' <summary>
    ''' Works like RPM2_Analysis with the comparisons reversed. It looks for speed at or above
    ''' RPM2_2's Check_Value1 while RPM is below Check_Value2, and writes rows only to Event2_Table.
    ''' </summary>
    Private Function RPM2_2_Analysis(ByRef Data As ArrayList, ByVal SP As Integer, ByVal EP As Integer) As Integer
        Dim Current_Time As DateTime
        Dim Event_Count As Integer = 0
        Dim Y3 As Integer = 0
        Dim Event_Length As Integer = 0
        Dim Count_Gap As Integer = 0
        Dim Item As Item
        Dim Lon_Value, Lan_Value As String
        Dim First_Value As Single = 0
        Dim Event_Start As Boolean = False
        Dim Start_Time As DateTime
        Dim Real_Rows As DataRow
        Dim Temp_Row As DataRow

        Lon_Value = ""
        Lan_Value = ""
        For Y3 = SP To EP
            Item = Data.Item(Y3)
            ' A speed below the limit ends a started event at once, in the same way that a speed
            ' above the limit does in RPM2_Analysis.
            If Item.Speed >= RPM2_2_Config.Check_Value1 Then
                If Item.RPM < RPM2_2_Config.Check_Value2 Then
                    If Event_Length = 0 Then
                        Start_Time = CDate(Item.Date_Time)
                        Lon_Value = Item.Lon
                        Lan_Value = Item.Lan
                        First_Value = Item.Speed
                    End If
                    Event_Length += 1
                    If Event_Length > RPM2_2_Config.Endure_Time Then
                        Event_Start = True
                    End If
                    Current_Time = CDate(Item.Date_Time)

                ElseIf Event_Start = True Then
                    Event_Length += 1
                    ' Count_Gap is not cleared when the RPM condition holds again, so gap readings
                    ' add up across the event, as in Speed_Analysis.
                    Count_Gap += 1
                    If Count_Gap >= RPM2_2_Config.Interval Then
                        Temp_Row = Event2_Table.NewRow
                        Temp_Row("Driver_Num") = Item.Driver_Num

                        Temp_Row("Line_ID") = 0
                        Temp_Row("Event_Type") = "RPM2_2"
                        ' Event_Value here is only the speed at the event's first reading, with no
                        ' RPM average.
                        Temp_Row("Event_Value") = First_Value
                        Temp_Row("Check_Value") = RPM2_2_Config.Check_Value2
                        Temp_Row("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        Temp_Row("End_DateTime") = Current_Time.ToString("yyyy-MM-dd HH:mm:ss")
                        Temp_Row("Event_Lon") = Lon_Value
                        Temp_Row("Event_Lan") = Lan_Value
                        Event2_Table.Rows.Add(Temp_Row)
                        Event_Length = 0
                        Count_Gap = 0
                        First_Value = 0
                        Event_Start = False
                    End If
                Else
                    Event_Length = 0
                    Count_Gap = 0
                    First_Value = 0
                End If
            ElseIf Event_Start = True Then
                ' The row written when the speed condition fails has the same shape as the
                ' gap-closed row above, including the end time of the last reading that met both
                ' conditions.
                Real_Rows = Event2_Table.NewRow
                Real_Rows("Driver_Num") = Item.Driver_Num
                Real_Rows("Line_ID") = 0
                Real_Rows("Event_Type") = "RPM2_2"
                Real_Rows("Event_Value") = First_Value
                Real_Rows("Check_Value") = RPM2_2_Config.Check_Value2
                Real_Rows("Start_DateTime") = Start_Time.ToString("yyyy-MM-dd HH:mm:ss")
                Real_Rows("End_DateTime") = Current_Time.ToString("yyyy-MM-dd HH:mm:ss")
                Real_Rows("Event_Lon") = Lon_Value
                Real_Rows("Event_Lan") = Lan_Value
                Event2_Table.Rows.Add(Real_Rows)
                Event_Length = 0
                Count_Gap = 0
                First_Value = 0
                Event_Start = False
            Else
                Event_Length = 0
                Count_Gap = 0
                First_Value = 0
            End If
        Next
        Return Event_Count
    End Function
End Class
