' Decodes a binary log of timed samples (speed, RPM, position and eight signal flags) into one day
' of per-second Item values, along with two identifier strings, the day's date and a table of
' distinct driver numbers. Decode reads the first byte and picks one of three parsers. Each parser
' clears the shared lists and walks the bytes record by record, keyed on a marker byte. Each one
' also pads the seconds it has no record for with placeholder items. The half-second parser must
' then call Reset_Data and Remove_Raised_Wave in that order, to halve and then smooth its list.
' Callers read the results through the Get_ functions and Check_RPM, which return whatever the
' last decode left.
Imports System, System.IO, System.Data
Public Class Decoder
    Implements IDisposable
    ''' <summary>
    ''' Set by Dispose(Boolean). Once it is True, later calls skip the cleanup of Data.
    ''' </summary>
    Protected disposed As Boolean = False
    ''' <summary>
    ''' Boxed Item values. After New_Decode or Special_Decode, entry n is second n after midnight of
    ''' the decoded day. Old_Decode builds half-second slots first and reduces them to 86400 at the
    ''' end.
    ''' </summary>
    Private Data As New ArrayList
    ''' <summary>
    ''' In New_Decode and Special_Decode, this holds each entry's timestamp string in parallel with
    ''' Data, so BinarySearch can find an existing second. Old_Decode and its helpers use it as a
    ''' scratch list.
    ''' </summary>
    Private TmpData As New ArrayList
    Private Car_Engine As String
    Private Bus_ID As String
    ''' <summary>
    ''' Only Old_Decode sets this, and no decode clears it first, so it can still hold a message
    ''' from an earlier call.
    ''' </summary>
    Private Err_Msg As String
    ''' <summary>
    ''' Midnight of the day being decoded. Each header record overwrites it, so the last header
    ''' wins.
    ''' </summary>
    Private Data_Date As Date
    ''' <summary>
    ''' Rebuilt with a single Driver_ID column at the start of every decode, and filled with each
    ''' distinct driver number seen.
    ''' </summary>
    Private Driver_Data As New DataTable

    ''' <summary>
    ''' One decoded sample. Each parser creates an Item per second or half-second and stores it in
    ''' Data. Because it is a Structure, reading it back from Data yields a copy.
    ''' </summary>
    Public Structure Item
        Dim Date_Time As String
        Dim Driver_Num As String
        Dim Speed As Single '取值精確到0.1公里/小時
        Dim RPM As Int16
        ''' <summary>
        ''' "A" when the position fields come from a record the parser accepted, "V" otherwise. Only
        ''' Old_Decode writes this field on decoded samples.
        ''' </summary>
        Dim GPS_State As Char
        Dim Lon As Int64 '經度
        Dim Lan As Int64 '緯度
        ''' <summary>
        ''' The eight signal flags are stored as the characters "0" or "1". Each parser maps bits of
        ''' a signal byte onto them.
        ''' </summary>
        Dim D0 As Char
        Dim D1 As Char
        Dim D2 As Char
        Dim D3 As Char
        Dim D4 As Char
        Dim D5 As Char
        Dim D6 As Char
        Dim D7 As Char
        ''' <summary>
        ''' Running sums of the speed values. Trip_Sum_Speed is measured from the last point where
        ''' D0 was "0", or is reset there, depending on the parser.
        ''' </summary>
        Dim Trip_Sum_Speed As UInt32
        Dim Total_Sum_Speed As UInt32
        ''' <summary>
        ''' "Null" for decoded or gap-filling entries, "DownLoading" for Old_Decode's F0 padding,
        ''' and "Nothing" for Old_Decode's end-of-day padding.
        ''' </summary>
        Dim State As String
        ''' <summary>
        ''' Starts every flag at "0" and the GPS state at "A", so a padded entry looks like a
        ''' stationary sample at the last known position.
        ''' </summary>
        Sub New(ByVal _Driver_Num As String)
            Date_Time = ""
            Driver_Num = _Driver_Num
            Speed = 0
            RPM = 0
            GPS_State = "A"
            Lon = 0
            Lan = 0
            D0 = "0"
            D1 = "0"
            D2 = "0"
            D3 = "0"
            D4 = "0"
            D5 = "0"
            D6 = "0"
            D7 = "0"
            Trip_Sum_Speed = 0
            Total_Sum_Speed = 0
            State = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Returns the last message set by Old_Decode, even if a later decode succeeded.
    ''' </summary>
    Public Function Get_Err_Msg() As String
        Get_Err_Msg = Err_Msg
    End Function

    ''' <summary>
    ''' Returns the list object itself, not a copy, so later decodes or Dispose change what the
    ''' caller holds.
    ''' </summary>
    Public Function Get_Data() As ArrayList
        Get_Data = Data
    End Function

    Public Function Get_Date() As Date
        Get_Date = Data_Date
    End Function

    Public Function Get_CarEngine() As String
        Get_CarEngine = Car_Engine
    End Function

    Public Function Get_BusID() As String
        Get_BusID = Bus_ID
    End Function

    Public Function Get_Driver() As DataTable
        Get_Driver = Driver_Data
    End Function

    ''' <summary>
    ''' Reset at the start of each decode and set once any sample has a positive RPM after clamping.
    ''' </summary>
    Private HaveRPM As Boolean

    Public Function Check_RPM() As Boolean
        Check_RPM = HaveRPM
    End Function


    ''' <summary>
    ''' Upper clamps applied to every decoded speed (whole units; Old_Decode compares tenths against
    ''' ten times this) and every decoded RPM.
    ''' </summary>
    Private Speed_Limit As Integer = 150
    Private RPM_Limit As Integer = 15000

    ''' <summary>
    ''' The whole file is read here only to inspect its first byte, and the chosen parser reads it
    ''' again. An empty file makes index 0 throw to the caller.
    ''' </summary>
    Public Function Decode(ByVal filename As String) As String
        ' Hex gives uppercase digits without a leading zero, so two-digit marker values such as
        ' "D0" compare directly.
        Select Case Hex(My.Computer.FileSystem.ReadAllBytes(filename)(0))
            Case "D0"
                Decode = New_Decode(filename)
            Case "D7"
                Decode = Special_Decode(filename)
            Case "FA"
                Decode = Old_Decode(filename)
            Case Else
                ' Any other first byte returns False converted to a string, that is "False",
                ' instead of a numeric code.
                Decode = False
        End Select
    End Function

    ''' <summary>
    ''' 解析D7 D0,新 D2 為 D7
    ''' </summary>
    Public Function New_Decode(ByVal filename As String) As String
        ' Record layout by marker: D0 is a 40-byte header, D1 an 11-byte position record and D2 a
        ' 12-byte sample. Each For step adds 1 after the "i = i + n" skips, so each record
        ' occupies its payload plus the marker byte.
        Data.Clear()
        TmpData.Clear()
        Dim Bin_Data() As Byte = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim i As Int64 = 0
        Dim j As Integer
        Dim k As Integer
        Dim B_Date As New Date
        Dim Date1980 As New Date
        Dim Tmp As Decoder.Item
        Dim x As Integer
        ' Scratch buffer, re-dimensioned per record so that BitConverter offsets are relative to
        ' the first byte after the marker.
        Dim Last_Data(39) As Byte
        Dim y As Integer
        Dim i_Driver_Num As String = ""
        Date1980 = "1980-09-19"
        Dim Last_GPS_State As Char
        Dim Last_Lon As Int64 = 0
        Dim Last_Lan As Int64 = 0
        Last_GPS_State = "A"
        Dim Speed_Inited As Integer = 0
        Dim Last_Speed As Int16 = 0
        Dim Last_Diff_Speed As Int16 = 6
        Dim Running As Boolean = False
        Dim Last_Time_Sum_Speed As Int32 = 0
        Dim D0_Start As Int64 = 0
        Dim Signal_Byte As Int16
        Dim btime As Integer = 0
        Dim trip_speed As Integer = 0
        Dim all_speed As UInt32 = 0
        Dim Bdate As Date
        Dim Time_Diff As Int32
        Dim second As Integer
        Dim Total_Sum_Speed As Int64 = 0
        Dim i_RPM As Integer
        ' Header timestamps are counted in seconds from this base value.
        Dim Base_Date As Date = "1970-01-01 08:00:00"
        Dim Driver_Exist() As System.Data.DataRow
        Dim Lon As UInt32 = 0
        Dim Lan As UInt32 = 0

        Dim Time_Sum As Int64 = 0
        Dim Driver_Dt As System.Data.DataRow
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")

        Dim t0 As Date = Now
        HaveRPM = False
        Try
            ' Any exception inside the loop, such as Array.Copy running past the end of a
            ' truncated file, ends parsing silently and keeps what was decoded so far.
            For i = 0 To Bin_Data.Length - 1
                Select Case Hex(Bin_Data(i))
                    Case "D0"
                        ReDim Last_Data(39)
                        ' Copies the 40 header bytes after the marker. If fewer remain, Array.Copy
                        ' throws and the outer Catch stops the scan.
                        Array.Copy(Bin_Data, i + 1, Last_Data, 0, 40)
                        Time_Diff = BitConverter.ToInt16(Last_Data, 0)
                        Bdate = Base_Date
                        ' Adds the Int32 at payload offset 2 as seconds. Data_Date then keeps only
                        ' the date part of the result.
                        Bdate = Bdate.AddSeconds(BitConverter.ToInt32(Last_Data, 2))
                        Data_Date = Format(Bdate, "yyyy-MM-dd 00:00:00")

                        j = 0
                        k = 0
                        ' Seconds since midnight of the header's timestamp. For example, 08:30:15
                        ' gives 8*3600 + 30*60 + 15 = 30615, which is the Data index this header's
                        ' first sample belongs at.
                        second = DateDiff(DateInterval.Second, Data_Date, Bdate)
                        ' Keeps Data.Count equal to second. A header earlier than existing data
                        ' drops everything from that index on (for example, 100 entries and second
                        ' 40 removes 60). A later header pads the gap with placeholders at the
                        ' last position and sums.
                        If Data.Count > second Then
                            Data.RemoveRange(second, Data.Count - second)
                            TmpData.RemoveRange(second, TmpData.Count - second)
                        Else
                            For x = Data.Count To second - 1
                                Tmp = New Decoder.Item(i_Driver_Num)


                                Tmp.Date_Time = Format(DateAdd(DateInterval.Second, x, Data_Date), "yyyy-MM-dd HH:mm:ss")

                                Tmp.State = "Null"
                                Tmp.Total_Sum_Speed = Total_Sum_Speed
                                Tmp.Trip_Sum_Speed = Total_Sum_Speed - D0_Start
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)
                                TmpData.Add(Tmp.Date_Time)
                            Next
                        End If
                        ' Starts one second early because each kept D2 sample adds a second before
                        ' use, so the first sample lands exactly on the header time.
                        B_Date = Bdate.AddSeconds(-1)

                        ' Per-sample increment for Time_Sum, which decides which D2 samples are
                        ' kept.
                        btime = BitConverter.ToInt16(Last_Data, 6)
                        Bus_ID = ""
                        ' Reads up to 10 characters from payload offset 8 and stops at the first
                        ' zero byte.
                        For w As Integer = 0 To 9
                            If Last_Data(w + 8) = 0 Then
                                Exit For
                            End If
                            Bus_ID = Bus_ID & Chr(Last_Data(w + 8))
                        Next

                        Car_Engine = ""
                        ' Reads up to 20 characters from payload offset 19 and stops at the first
                        ' zero byte.
                        For w As Integer = 0 To 19
                            If Last_Data(w + 19) = 0 Then
                                Exit For
                            End If
                            Car_Engine = Car_Engine & Chr(Last_Data(w + 19))
                        Next
                        ' If either identifier is empty or "------", it takes the other one,
                        ' provided the other is usable. If both are unusable, they stay as read.
                        If Bus_ID = "" Or Bus_ID = "------" Then
                            If Car_Engine <> "" And Car_Engine <> "------" Then
                                Bus_ID = Car_Engine
                            End If
                        End If
                        If Car_Engine = "" Or Car_Engine = "------" Then
                            If Bus_ID <> "" And Bus_ID <> "------" Then
                                Car_Engine = Bus_ID
                            End If
                        End If
                        ' Restarts the thinning counter, so the first D2 after every header is
                        ' always kept.
                        Time_Sum = 0
                        i = i + 40
                    Case "D1"
                        ReDim Last_Data(10)
                        Array.Copy(Bin_Data, i + 1, Last_Data, 0, 11)
                        ' Position is two UInt32 values (Lan at offset 0, Lon at 4) followed by a
                        ' Boolean at offset 8 giving the GPS state.
                        Lon = BitConverter.ToUInt32(Last_Data, 4)
                        Lan = BitConverter.ToUInt32(Last_Data, 0)
                        If BitConverter.ToBoolean(Last_Data, 8) = True Then
                            Last_GPS_State = "A"
                        Else
                            Last_GPS_State = "V"
                        End If
                        ' The last position changes only for a valid fix with both coordinates
                        ' nonzero. Otherwise later samples repeat the previous position.
                        If Lon <> 0 And Lan <> 0 And Last_GPS_State = "A" Then
                            Last_Lon = Lon
                            Last_Lan = Lan
                        End If
                        trip_speed = BitConverter.ToUInt16(Last_Data, 9)
                        i = i + 11
                        j = j + 1
                    Case "D2"
                        ' With a full day of 86400 entries, further samples are skipped but their
                        ' 12 bytes are still stepped over.
                        If Data.Count >= 86400 Then
                            i = i + 12
                        Else
                            ' A sample is kept only when Time_Sum is a multiple of 1000. With
                            ' btime 500 every second record is kept, with 300 every tenth (at 0,
                            ' then 3000). With 0 every record is kept.
                            If Time_Sum Mod 1000 = 0 Then
                                ReDim Last_Data(11)
                                Array.Copy(Bin_Data, i + 1, Last_Data, 0, 12)
                                ' Builds an 8-hex-digit string from bytes 3, 2, 1, 0 in that
                                ' order. For example, bytes 78 56 34 12 give "12345678".
                                i_Driver_Num = BitConverter.ToString(Last_Data, 3, 1) & BitConverter.ToString(Last_Data, 2, 1) & BitConverter.ToString(Last_Data, 1, 1) & BitConverter.ToString(Last_Data, 0, 1)

                                '判斷司機清單 開始
                                Driver_Exist = Driver_Data.Select("Driver_ID = '" & i_Driver_Num & "'")
                                ' Adds the driver only if the Select filter found no row with this
                                ' number, so the table stays free of duplicates. Hex digits
                                ' contain no quotes, so the filter string stays well formed.
                                If Driver_Exist.Length = 0 Then
                                    Driver_Dt = Driver_Data.NewRow
                                    Driver_Dt(0) = i_Driver_Num
                                    Driver_Data.Rows.Add(Driver_Dt)
                                End If

                                '判斷司機清單 結束

                                Signal_Byte = Last_Data(4)
                                ' Speed is the unsigned byte at offset 5 (0 to 255), clamped to
                                ' Speed_Limit.
                                x = Val(Last_Data(5).ToString)
                                If x > Speed_Limit Then
                                    x = Speed_Limit
                                End If
                                If x < 0 Then
                                    x = 0
                                End If

                                ' The first kept sample seeds Last_Speed, so it can never be
                                ' rejected by the rise check below.
                                If Speed_Inited = 0 Then
                                    Last_Speed = x
                                    Speed_Inited = 1
                                End If


                                ' A rise of 30 or more over the last accepted speed is treated as
                                ' a spike and ignored, and the previous speed is reused. Drops are
                                ' always accepted. For example, last 40: 75 is rejected (35), then
                                ' 65 is accepted (25).
                                If Val(x) - Val(Last_Speed) < 30 Then
                                    Last_Speed = x

                                End If
                                ' RPM is the UInt16 at offset 6, clamped to RPM_Limit.
                                i_RPM = BitConverter.ToUInt16(Last_Data, 6)
                                If i_RPM > RPM_Limit Then
                                    i_RPM = RPM_Limit
                                End If
                                If i_RPM > 0 Then
                                    HaveRPM = True
                                End If

                                ' The cumulative total comes straight from the record's UInt32 at
                                ' offset 8, not from adding speeds.
                                Total_Sum_Speed = BitConverter.ToUInt32(Last_Data, 8)
                                Dim myDate As String = ""
                                ' Advances the sample clock by one second per kept D2 record.
                                B_Date = B_Date.AddSeconds(1)
                                myDate = B_Date.ToString("yyyy-MM-dd HH:mm:ss")
                                ' BinarySearch needs TmpData in ascending order. The fixed-width
                                ' "yyyy-MM-dd HH:mm:ss" format makes string order match time
                                ' order. A hit means this second already has an entry, usually a
                                ' padded one.
                                Dim Idx As Integer = TmpData.BinarySearch(Format(B_Date, "yyyy-MM-dd HH:mm:ss"))
                                If Idx < 0 Then
                                    Tmp = New Decoder.Item(i_Driver_Num)
                                Else
                                    ' Unboxing gives a copy of the stored Item, so changes take
                                    ' effect only when it is written back below.
                                    Tmp = Data(Idx)
                                    Tmp.Driver_Num = i_Driver_Num
                                End If
                                ' Bit to flag mapping: bit0 to D2, bit1 to D1, bit2 to D5, bit3 to
                                ' D6, bit4 to D4, bit5 to D3, bit6 to D7, bit7 to D0. Flags are
                                ' only ever set to "1" here, so a reused entry keeps any flag
                                ' already set.
                                If (Signal_Byte And &H1) > 0 Then
                                    Tmp.D2 = "1"
                                End If
                                If (Signal_Byte And &H2) > 0 Then
                                    Tmp.D1 = "1"
                                End If
                                If (Signal_Byte And &H4) > 0 Then
                                    Tmp.D5 = "1"
                                End If

                                If (Signal_Byte And &H8) > 0 Then
                                    Tmp.D6 = "1"
                                End If

                                If (Signal_Byte And &H10) > 0 Then
                                    Tmp.D4 = "1"
                                End If

                                If (Signal_Byte And &H20) > 0 Then
                                    Tmp.D3 = "1"
                                End If

                                If (Signal_Byte And &H40) > 0 Then
                                    Tmp.D7 = "1"
                                End If

                                If (Signal_Byte And &H80) > 0 Then
                                    Tmp.D0 = "1"
                                End If
                                ' While D0 is "0", D0_Start follows the total, so Trip_Sum_Speed
                                ' stays 0. Once D0 is "1" it counts from there. For example, a
                                ' total of 1000 at the last D0=0 and 1250 now gives 250.
                                If Tmp.D0 = "0" Then
                                    D0_Start = Total_Sum_Speed
                                End If
                                Tmp.Date_Time = myDate
                                Tmp.State = "Null"
                                Tmp.Speed = Last_Speed
                                Tmp.RPM = i_RPM
                                Tmp.Total_Sum_Speed = Total_Sum_Speed
                                Tmp.Trip_Sum_Speed = Total_Sum_Speed - D0_Start
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan

                                ' A new second is appended to both lists. An existing one is
                                ' replaced in place, keeping Data and TmpData parallel.
                                If Idx < 0 Then
                                    Data.Add(Tmp)
                                    TmpData.Add(Tmp.Date_Time)
                                Else
                                    Data(Idx) = Tmp
                                    TmpData(Idx) = Tmp.Date_Time
                                End If

                                Time_Sum = 0
                            End If
                            ' Added for every D2 record, kept or not, which produces the thinning
                            ' pattern described above.
                            Time_Sum = Time_Sum + btime
                            i = i + 12
                            k = k + 1
                        End If
                    ' FF bytes are passed over one at a time.
                    Case "FF"

                    Case Else
                        ' Any unrecognised byte is counted and stepped over singly until a marker
                        ' is found.
                        y = y + 1

                End Select
            Next
        Catch ex As Exception

        End Try

        ' Completes the day to 86400 entries after the last decoded second. These entries go into
        ' Data only, not TmpData, and their trip sum is 0.
        If Data.Count < 86400 Then
            Dim Tmp_Date As Date
            ' Requires at least one decoded entry. With an empty Data the index is -1 and the
            ' exception reaches the caller, since this is outside the Try.
            Tmp_Date = Data(Data.Count - 1).Date_Time
            ' Midnight is taken from the last header's Bdate. For example, a last entry at
            ' 23:59:58 gives 86398, so only index 86399 is appended.
            Dim sIdx As Int64 = DateDiff(DateInterval.Second, CDate(Format(Bdate, "yyyy-MM-dd 00:00:00")), Tmp_Date)
            For m As Integer = sIdx + 1 To 86399
                Try
                    Tmp = New Decoder.Item(i_Driver_Num)

                    Tmp.Date_Time = DateAdd(DateInterval.Second, m, CDate(Format(Bdate, "yyyy-MM-dd 00:00:00"))).ToString("yyyy-MM-dd HH:mm:ss")

                    Tmp.State = "Null"
                    Tmp.Total_Sum_Speed = Total_Sum_Speed
                    Tmp.Trip_Sum_Speed = 0
                    Tmp.Lon = Last_Lon
                    Tmp.Lan = Last_Lan
                    Data.Add(Tmp)
                Catch ex As Exception

                End Try
            Next
        End If


        ' Returns the same code whatever was decoded.
        Return "201"
    End Function
    ''' <summary>
    ''' 解析D7 D7
    ''' </summary>
    Public Function Special_Decode(ByVal filename As String) As String
        ' Each D7 record is a self-contained 31-byte sample with its own timestamp. There is no
        ' Time_Sum thinning and no day-full check, and the identifiers come from the file name
        ' instead of the data.
        Data.Clear()
        TmpData.Clear()
        Dim Bin_Data() As Byte = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim i As Int64 = 0
        Dim j As Integer
        Dim k As Integer
        Dim B_Date As New Date
        Dim Date1980 As New Date
        Dim Tmp As Decoder.Item
        Dim x As Integer
        Dim Last_Data(30) As Byte
        Dim y As Integer
        Dim i_Driver_Num As String = ""
        Date1980 = "1980-09-19"
        Dim Last_GPS_State As Char
        Dim Last_Lon As Int64 = 0
        Dim Last_Lan As Int64 = 0
        Last_GPS_State = "A"
        Dim Speed_Inited As Integer = 0
        Dim Last_Speed As Int16 = 0
        Dim Last_Diff_Speed As Int16 = 6
        Dim Running As Boolean = False
        Dim Last_Time_Sum_Speed As Int32 = 0
        Dim D0_Start As Int64 = 0
        Dim Signal_Byte As Int16
        Dim btime As Integer = 0
        Dim trip_speed As Integer = 0
        Dim all_speed As UInt32


        Dim Bdate As Date
        Dim Time_Diff As Int32
        Dim second As Integer
        Dim Total_Sum_Speed As Int64 = 0
        Dim i_RPM As Integer
        Dim Base_Date As Date = "1970-01-01 08:00:00"
        Dim Driver_Exist() As System.Data.DataRow
        Dim Lon As UInt32 = 0
        Dim Lan As UInt32 = 0

        Dim Time_Sum As Int64 = 0
        Dim Driver_Dt As System.Data.DataRow
        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")

        Dim t0 As Date = Now

        HaveRPM = False

        ' Uses the last path segment, text before its first ".", then the second "_" piece. For
        ' example, "log_77.bin" gives "77", while a name without "_" gives "------" for both
        ' identifiers.
        Dim filename_Splited() As String = Split(filename, IO.Path.DirectorySeparatorChar)
        Dim Acc_ID() As String = Split(filename_Splited(filename_Splited.Length - 1), ".")
        Dim tmp_Acc_ID() As String = Split(Acc_ID(0), "_")
        If tmp_Acc_ID.Length = 1 Then
            Bus_ID = "------"
            Car_Engine = "------"
        Else
            Bus_ID = tmp_Acc_ID(1)
            Car_Engine = tmp_Acc_ID(1)
        End If


        Try
            ' Any exception, such as a record cut off at the end of the file, ends the scan and
            ' keeps the samples decoded so far.
            For i = 0 To Bin_Data.Length - 1
                Select Case Hex(Bin_Data(i))
                    Case "D7"
                        ReDim Last_Data(30)
                        ' With the loop's own step, each D7 record occupies 32 bytes: the marker
                        ' plus 31 payload bytes.
                        Array.Copy(Bin_Data, i + 1, Last_Data, 0, 31)
                        Time_Diff = BitConverter.ToInt16(Last_Data, 0)
                        Bdate = Base_Date
                        Bdate = Bdate.AddSeconds(BitConverter.ToInt32(Last_Data, 2))
                        Data_Date = Format(Bdate, "yyyy-MM-dd 00:00:00")

                        ' As in New_Decode, this truncates or pads Data to exactly "second"
                        ' entries. When the lookup below misses, the appended sample therefore
                        ' sits at index "second".
                        second = DateDiff(DateInterval.Second, Data_Date, Bdate)
                        If Data.Count > second Then
                            Data.RemoveRange(second, Data.Count - second)
                            TmpData.RemoveRange(second, TmpData.Count - second)
                        Else
                            For x = Data.Count To second - 1
                                Tmp = New Decoder.Item(i_Driver_Num)


                                Tmp.Date_Time = Format(DateAdd(DateInterval.Second, x, Data_Date), "yyyy-MM-dd HH:mm:ss")

                                Tmp.State = "Null"
                                Tmp.Total_Sum_Speed = Total_Sum_Speed
                                Tmp.Trip_Sum_Speed = Total_Sum_Speed - D0_Start
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)
                                TmpData.Add(Tmp.Date_Time)
                            Next
                        End If
                        B_Date = Bdate.AddSeconds(-1)


                        ' Lon is at offset 15 and Lan at 19. If either is zero the fix is taken as
                        ' invalid and the previous position is kept.
                        Lon = BitConverter.ToUInt32(Last_Data, 15)
                        Lan = BitConverter.ToUInt32(Last_Data, 19)
                        If Lon = 0 Or Lan = 0 Then
                            Last_GPS_State = "V"
                        Else
                            Last_GPS_State = "A"
                        End If
                        If Last_GPS_State = "A" Then
                            Last_Lon = Lon
                            Last_Lan = Lan
                        End If

                        ' Driver number is payload bytes 13, 12, 11, 10 as hex pairs, in that
                        ' order.
                        i_Driver_Num = BitConverter.ToString(Last_Data, 13, 1) & BitConverter.ToString(Last_Data, 12, 1) & BitConverter.ToString(Last_Data, 11, 1) & BitConverter.ToString(Last_Data, 10, 1)

                        '判斷司機清單 開始

                        Driver_Exist = Driver_Data.Select("Driver_ID = '" & i_Driver_Num & "'")
                        If Driver_Exist.Length = 0 Then
                            Driver_Dt = Driver_Data.NewRow
                            Driver_Dt(0) = i_Driver_Num
                            Driver_Data.Rows.Add(Driver_Dt)
                        End If

                        '判斷司機清單 結束

                        Signal_Byte = Last_Data(26)
                        ' Speed is the unsigned byte at offset 24, clamped and spike-filtered
                        ' exactly as in New_Decode.
                        x = Val(Last_Data(24).ToString())
                        If x > Speed_Limit Then
                            x = Speed_Limit
                        End If
                        If x < 0 Then
                            x = 0
                        End If

                        If Speed_Inited = 0 Then
                            Last_Speed = x
                            Speed_Inited = 1
                        End If


                        If Val(x) - Val(Last_Speed) < 30 Then
                            Last_Speed = x

                        End If
                        ' RPM is the byte at offset 25 times 50. For example, 40 gives 2000, and
                        ' 255 gives 12750, which stays under the clamp.
                        i_RPM = Val(Last_Data(25).ToString()) * 50
                        If i_RPM > RPM_Limit Then
                            i_RPM = RPM_Limit
                        End If
                        If i_RPM > 0 Then
                            HaveRPM = True
                        End If
                        ' Integer division by 100. For example, 123456 becomes 1234.
                        Total_Sum_Speed = BitConverter.ToUInt32(Last_Data, 6) \ 100
                        Dim myDate As String = ""
                        B_Date = B_Date.AddSeconds(1)
                        myDate = B_Date.ToString("yyyy-MM-dd HH:mm:ss")

                        Dim Idx As Integer = TmpData.BinarySearch(Format(B_Date, "yyyy-MM-dd HH:mm:ss"))
                        If Idx < 0 Then
                            Tmp = New Decoder.Item(i_Driver_Num)
                        Else
                            Tmp = Data(Idx)
                            Tmp.Driver_Num = i_Driver_Num
                        End If
                        ' Makes an 8-character binary string with bit7 first. For example, 5 gives
                        ' "101", which Val and Format pad to "00000101". Unlike New_Decode, every
                        ' flag is overwritten with 0 or 1.
                        Dim tmp_D_bit As String = Format(Val(Convert.ToString(CInt(Signal_Byte), 2)), "00000000")

                        Tmp.D0 = tmp_D_bit.Substring(0, 1)
                        Tmp.D1 = tmp_D_bit.Substring(6, 1)
                        Tmp.D2 = tmp_D_bit.Substring(7, 1)
                        Tmp.D3 = tmp_D_bit.Substring(2, 1)
                        Tmp.D4 = tmp_D_bit.Substring(3, 1)
                        Tmp.D5 = tmp_D_bit.Substring(5, 1)
                        Tmp.D6 = tmp_D_bit.Substring(4, 1)
                        Tmp.D7 = tmp_D_bit.Substring(1, 1)

                        ' Same trip rule as New_Decode: while D0 is "0" the trip baseline follows
                        ' the total.
                        If Tmp.D0 = "0" Then
                            D0_Start = Total_Sum_Speed
                        End If


                        Tmp.Date_Time = myDate
                        Tmp.State = "Null"
                        Tmp.Speed = Last_Speed
                        Tmp.RPM = i_RPM
                        Tmp.Total_Sum_Speed = Total_Sum_Speed
                        Tmp.Trip_Sum_Speed = Total_Sum_Speed - D0_Start
                        Tmp.Lon = Last_Lon
                        Tmp.Lan = Last_Lan
                        ' Appends a new second or replaces an existing one, keeping the two lists
                        ' parallel.
                        If Idx < 0 Then
                            Data.Add(Tmp)
                            TmpData.Add(Tmp.Date_Time)
                        Else
                            Data(Idx) = Tmp
                            TmpData(Idx) = Tmp.Date_Time
                        End If
                        i = i + 31
                End Select
            Next
        Catch ex As Exception

        End Try

        ' Completes the day from the last entry to second 86399. It has the same non-empty
        ' precondition as in New_Decode.
        If Data.Count < 86400 Then
            Dim Tmp_Date As Date
            Tmp_Date = Data(Data.Count - 1).Date_Time
            Dim sIdx As Int64 = DateDiff(DateInterval.Second, CDate(Format(Bdate, "yyyy-MM-dd 00:00:00")), Tmp_Date)
            For m As Integer = sIdx + 1 To 86399
                Try
                    Tmp = New Decoder.Item(i_Driver_Num)

                    Tmp.Date_Time = DateAdd(DateInterval.Second, m, CDate(Format(Bdate, "yyyy-MM-dd 00:00:00"))).ToString("yyyy-MM-dd HH:mm:ss")

                    Tmp.State = "Null"
                    Tmp.Total_Sum_Speed = Total_Sum_Speed
                    Tmp.Trip_Sum_Speed = 0
                    Tmp.Lon = Last_Lon
                    Tmp.Lan = Last_Lan
                    Data.Add(Tmp)
                Catch ex As Exception

                End Try
            Next
        End If
        ' Returns the same code as New_Decode.
        Return "201"
    End Function
    ''' <summary>
    ''' 解析 FA
    ''' </summary>
    Public Function Old_Decode(ByVal filename As String) As String
        ' Builds Data as half-second slots, where entry n is Date1980 plus n/2 seconds. Once an FA
        ' header is seen, Date1980 is that header's midnight. The list is padded or cut to 172800
        ' slots, then reduced and smoothed. The return code reports the FC record layout that was
        ' detected.
        Data.Clear()
        TmpData.Clear()
        Dim Bin_Data() As Byte = My.Computer.FileSystem.ReadAllBytes(filename)
        Dim D0_Detected As Boolean

        Dim i As Integer
        Dim D0_Date As Date
        Dim B_Date As Date
        Dim Date1980 As Date

        Dim Tmp As Decoder.Item
        Dim x As Integer
        Dim y As Integer
        Dim i_Driver_Num As String = ""
        Dim Last_GPS_State As Char
        Dim Last_Lon As UInt32 = 0
        Dim Last_Lan As UInt32 = 0
        ' The parameterless New on a structure gives all default values (Nothing strings, zeros).
        ' The F0 padding reuses this Tmp, so any field it does not set carries over from the last
        ' FC sample.
        Tmp = New Decoder.Item
        Last_GPS_State = "A"
        Dim Last_Speed As Int16 = 0
        ' Offset of the last byte of an FC record, either 5 or 6. The next record starts one byte
        ' after it.
        Dim tmp_i As Integer = 6
        ' Marker date compared in the FA branch to tell whether a header has already set the day.
        Date1980 = "1980-09-19"
        Dim Running As Boolean = False
        Dim Last_Time_Sum_Speed As UInt32 = 0
        Dim Speed_Tenths As UInt32 = 0
        Dim trip_speed As UInt32 = 0
        ' FC_Layout_Set becomes True after the first FC record picks tmp_i. Special_Count counts
        ' later FC records, up to 5, and stops layout retries when it reaches 5.
        Dim FC_Layout_Set As Boolean = False
        Dim Special_Count As Integer = 0
        Dim FC_Count As Integer = 0

        Dim Last_D As String = "0"
        Dim D_Block As String = ""

        Dim Driver_Dt As System.Data.DataRow

        Dim Signal_Byte As Int16

        Driver_Data = New DataTable
        Driver_Data.Columns.Add("Driver_ID")
        HaveRPM = False

' Jump target used to rescan the whole file after the FC layout is switched.
Compare_Acclerate:
        For i = 0 To Bin_Data.Length - 1
            Select Case Hex(Bin_Data(i))
                Case "F0"
                    Try '20130510 12:12:12
                        ' Each byte's hex digits are read as decimal digits, so 0x25 becomes "25".
                        ' A byte with a letter digit makes the date text unparseable, and the
                        ' Catch records the position.
                        D0_Date = "20" & Format(Val(Hex(Bin_Data(i + 1))), "00") & _
                        "/" & Hex(Bin_Data(i + 2)) & _
                        "/" & Hex(Bin_Data(i + 3)) & _
                        " " & Hex(Bin_Data(i + 4)) & _
                        ":" & Hex(Bin_Data(i + 5)) & _
                        ":" & Hex(Bin_Data(i + 6))

                        Dim j As Integer = 0
                        Dim k As Integer = Data.Count
                        ' Pads half-second slots up to the F0 time (TotalSeconds*2 slots from the
                        ' day start), each flagged "DownLoading". If Data already reaches that
                        ' far, nothing is added.
                        For j = k To D0_Date.TimeOfDay.TotalSeconds * 2 - 1
                            If j Mod 2 = 0 Then
                                Tmp.State = "DownLoading"
                                Tmp.Date_Time = DateAdd(DateInterval.Second, j * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.0")
                                Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
                                Tmp.Trip_Sum_Speed = trip_speed
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)
                            Else
                                Tmp.State = "DownLoading"
                                Tmp.Date_Time = DateAdd(DateInterval.Second, j * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.5")
                                Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
                                Tmp.Trip_Sum_Speed = trip_speed
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)
                            End If
                        Next
                    Catch ex As Exception
                        Err_Msg = "Exception at " & i
                    End Try
                    ' With the loop step, F0 occupies 8 bytes. F3 below takes 21, F5 and F6 take
                    ' 8, F7 takes 11, and F8 and F9 take 19.
                    i = i + 6 + 1
                Case "F3"
                    'GPS
                    i = i + 19 + 1
                Case "F5"
                    'GPRS Msg
                    i = i + 6 + 1
                Case "F6"
                    'GPRS State
                    i = i + 6 + 1
                Case "F7"
                    ' Position record. Each byte is read through its hex digits as a decimal
                    ' number, as for the dates.
                    Dim F7_Lon As UInt32 = 0
                    Dim F7_Lan As UInt32 = 0
                    Try
                        ' The value is b1*10^8 + b2*10^6 + (b3 + b4/100 + b5/10^4)/60*10^6. For
                        ' example, bytes 01 21 30 00 00 give 121500000. Lan uses bytes 7 to 10 the
                        ' same way, and byte 6 is not read.
                        F7_Lon = Val(Hex(Bin_Data(i + 1))) * 100000000
                        F7_Lon = F7_Lon + Val(Hex(Bin_Data(i + 2))) * 1000000
                        F7_Lon = F7_Lon + (Val(Hex(Bin_Data(i + 3))) + (Val(Hex(Bin_Data(i + 4))) * 0.01) + (Val(Hex(Bin_Data(i + 5))) * 0.0001)) / 60 * 1000000
                        F7_Lan = Val(Hex(Bin_Data(i + 7))) * 1000000
                        F7_Lan = F7_Lan + (Val(Hex(Bin_Data(i + 8))) + (Val(Hex(Bin_Data(i + 9))) * 0.01) + (Val(Hex(Bin_Data(i + 10))) * 0.0001)) / 60 * 1000000
                        ' The position is accepted only when both parts are nonzero. Otherwise the
                        ' previous position stays and the state becomes "V".
                        If F7_Lon <> 0 And F7_Lan <> 0 Then
                            Last_Lon = F7_Lon
                            Last_Lan = F7_Lan
                            Last_GPS_State = "A"
                        Else
                            Last_GPS_State = "V"
                        End If
                    Catch ex As Exception
                        ' On any failure, such as reading past the end, the position is cleared to
                        ' zero, not kept.
                        Last_Lon = 0
                        Last_Lan = 0
                        Last_GPS_State = "V"
                    End Try
                    i = i + 9 + 1
                Case "F8"
                    'End Of 10s
                    i = i + 17 + 1
                Case "F9"
                    'End Of 10s
                    i = i + 17 + 1
                Case "FA"
                    Try
                        Dim New_Date As Date
                        New_Date = "20" & Format(Val(Hex(Bin_Data(i + 12))), "00") & _
                        "/" & Hex(Bin_Data(i + 13)) & _
                        "/" & Hex(Bin_Data(i + 14)) & _
                        " " & Hex(Bin_Data(i + 15)) & _
                        ":" & Hex(Bin_Data(i + 16)) & _
                        ":" & Hex(Bin_Data(i + 17))


                        ' Compares the day already in Date1980 with the day of the previous F0 or
                        ' FA time. If a day was set and they differ, this records "Multi Days" and
                        ' Exit Try skips re-dating and padding for this header, but its bytes are
                        ' still skipped.
                        B_Date = D0_Date.ToString("yyyy-MM-dd 00:00:00")
                        If Format(Date1980, "yyyy-MM-dd") <> "1980-09-19" And Format(Date1980, "yyyy-MM-dd") <> Format(B_Date, "yyyy-MM-dd") Then
                            Err_Msg = "Multi Days"
                            Exit Try
                        End If
                        D0_Date = "20" & Format(Val(Hex(Bin_Data(i + 12))), "00") & _
                        "/" & Hex(Bin_Data(i + 13)) & _
                        "/" & Hex(Bin_Data(i + 14)) & _
                        " " & Hex(Bin_Data(i + 15)) & _
                        ":" & Hex(Bin_Data(i + 16)) & _
                        ":" & Hex(Bin_Data(i + 17))
                        ' From here on, all slot timestamps are counted from this header's
                        ' midnight, which is also exposed through Get_Date.
                        Date1980 = D0_Date.ToString("yyyy-MM-dd 00:00:00")

                        Data_Date = Date1980

                        ' Ten characters from bytes 1 to 10, trimmed. Both identifiers get the
                        ' same text in this format.
                        Bus_ID = Trim(Chr(Bin_Data(i + 1)) _
                        & Chr(Bin_Data(i + 2)) & Chr(Bin_Data(i + 3)) _
                        & Chr(Bin_Data(i + 4)) & Chr(Bin_Data(i + 5)) _
                        & Chr(Bin_Data(i + 6)) & Chr(Bin_Data(i + 7)) _
                        & Chr(Bin_Data(i + 8)) & Chr(Bin_Data(i + 9)) _
                        & Chr(Bin_Data(i + 10)))

                        Car_Engine = Bus_ID

                        Dim k As Integer = 0
                        Dim j As Integer = Data.Count
                        ' Each header starts a new trip. Slots up to the header time are then
                        ' padded as "Null" with empty driver numbers.
                        trip_speed = 0

                        For k = j To D0_Date.TimeOfDay.TotalSeconds * 2 - 1
                            If k Mod 2 = 0 Then
                                Tmp = New Decoder.Item("")

                                Tmp.Date_Time = DateAdd(DateInterval.Second, k * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.0")
                                Tmp.State = "Null"
                                Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
                                Tmp.Trip_Sum_Speed = trip_speed
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)

                            Else
                                Tmp = New Decoder.Item("")

                                Tmp.Date_Time = DateAdd(DateInterval.Second, k * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.5")
                                Tmp.State = "Null"
                                Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
                                Tmp.Trip_Sum_Speed = trip_speed
                                Tmp.Lon = Last_Lon
                                Tmp.Lan = Last_Lan
                                Data.Add(Tmp)
                            End If
                        Next

                    Catch ex As Exception
                        Err_Msg = "Exception at " & i
                    End Try
                    ' With the loop step, an FA header occupies 24 bytes.
                    i = i + 22 + 1
                Case "FB"
                    Try 'FB 
                        ' Seven characters from bytes 1 to 7, trimmed. Quotes are doubled in the
                        ' Select filter because this text, unlike the hex numbers, may contain
                        ' them. With the loop step, FB occupies 21 bytes.
                        i_Driver_Num = Trim(Chr(Bin_Data(i + 1)) _
                        & Chr(Bin_Data(i + 2)) & Chr(Bin_Data(i + 3)) _
                        & Chr(Bin_Data(i + 4)) & Chr(Bin_Data(i + 5)) _
                        & Chr(Bin_Data(i + 6)) & Chr(Bin_Data(i + 7)))

                        '判斷司機清單 開始

                        Dim Driver_Exist() As System.Data.DataRow
                        Driver_Exist = Driver_Data.Select("Driver_ID = '" & i_Driver_Num.Replace("'", "''") & "'")
                        If Driver_Exist.Length = 0 Then
                            Driver_Dt = Driver_Data.NewRow
                            Driver_Dt(0) = i_Driver_Num
                            Driver_Data.Rows.Add(Driver_Dt)
                        End If

                        '判斷司機清單 結束
                    Catch ex As Exception
                        Err_Msg = "Exception at " & i
                    End Try
                    i = i + 7 + 13
                Case "FC"
                    ' Only counts FC records after the layout is fixed, up to 5. Once 5 is
                    ' reached, unknown bytes no longer trigger a layout switch.
                    If FC_Layout_Set = True And Special_Count < 5 Then
                        Special_Count = Special_Count + 1
                    End If
                    If FC_Layout_Set = False Then
                        ' On the first FC only: if byte i+6 is a marker value and i+7 is not, the
                        ' record is taken to end at i+5 (tmp_i 5). In every other case it ends at
                        ' i+6.
                        Dim tmp_i_Num As String = Hex(Bin_Data(i + 6))
                        If tmp_i_Num = "F0" Or tmp_i_Num = "F3" Or tmp_i_Num = "F5" Or tmp_i_Num = "F6" Or tmp_i_Num = "F7" Or tmp_i_Num = "F8" Or tmp_i_Num = "F9" Or tmp_i_Num = "FA" Or tmp_i_Num = "FB" Or tmp_i_Num = "FC" Or tmp_i_Num = "FD" Or tmp_i_Num = "FE" Then
                            Dim tmp_accl_num As String = Hex(Bin_Data(i + 7))
                            If tmp_accl_num = "F0" Or tmp_accl_num = "F3" Or tmp_accl_num = "F5" Or tmp_accl_num = "F6" Or tmp_accl_num = "F7" Or tmp_accl_num = "F8" Or tmp_accl_num = "F9" Or tmp_accl_num = "FA" Or tmp_accl_num = "FB" Or tmp_accl_num = "FC" Or tmp_accl_num = "FD" Or tmp_accl_num = "FE" Then
                                tmp_i = 6
                            Else
                                tmp_i = 5
                            End If
                        Else
                            tmp_i = 6
                        End If
                        FC_Layout_Set = True
                    End If
                    Try

                        Tmp = New Decoder.Item(i_Driver_Num)
                        ' RPM is byte 1 times 50, clamped. For example, 60 gives 3000.
                        x = 50 * Bin_Data(i + 1)
                        If x > RPM_Limit Then
                            x = RPM_Limit
                        End If
                        If x > 0 Then
                            HaveRPM = True
                        End If

                        ' Speed in tenths is a 12-bit value: the byte at i+tmp_i-1 times 16, plus
                        ' the high nibble of the byte at i+tmp_i. For example, 0x03 and 0x2A give
                        ' 3*16+2 = 50, that is 5.0. The low nibble (here 10) is the repeat count
                        ' used below.
                        Speed_Tenths = (Bin_Data(i + tmp_i - 1) * 16) + (Bin_Data(i + tmp_i) \ 16)

                        If Speed_Tenths > Speed_Limit * 10 Then
                            Speed_Tenths = Speed_Limit * 10
                        End If
                        Signal_Byte = Bin_Data(i + 3)

                        ' The first FC after a start or rescan seeds Last_Speed, so it is never
                        ' rejected as a spike.
                        If D0_Detected = False Then
                            Last_Speed = Speed_Tenths
                            D0_Detected = True
                        End If

                        ' Same spike rule in tenths: a rise of 300 or more is ignored. For
                        ' example, from 400, a reading of 750 keeps 400.
                        If Val(Speed_Tenths) - Val(Last_Speed) < 300 Then
                            Last_Speed = Speed_Tenths

                        End If

                        Tmp.Speed = (Last_Speed * 0.1)
                        If Tmp.Speed < 0.1 Then
                            Tmp.Speed = 0
                        End If


                        ' Both sums grow by the accepted tenths once per FC record. The repeated
                        ' slots below add nothing.
                        Last_Time_Sum_Speed = Last_Time_Sum_Speed + Last_Speed
                        trip_speed = trip_speed + Last_Speed


                        Tmp.RPM = x
                        Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
                        Tmp.Lon = Last_Lon
                        Tmp.Lan = Last_Lan
                        Tmp.Trip_Sum_Speed = trip_speed
                        Tmp.GPS_State = Last_GPS_State

                        ' ORing with a mask that has every bit but one set yields FF only when
                        ' that bit is set. Bit n maps to Dn. For example, a signal of 0x05 sets D0
                        ' and D2.
                        If (Signal_Byte Or &HFE) = &HFF Then
                            Tmp.D0 = "1"

                        Else
                            ' D0 "0" clears the trip sum, both in this slot and for the samples
                            ' that follow.
                            Tmp.D0 = "0"
                            trip_speed = 0
                            Tmp.Trip_Sum_Speed = 0
                        End If
                        If (Signal_Byte Or &HFD) = &HFF Then
                            Tmp.D1 = "1"
                        Else
                            Tmp.D1 = "0"
                        End If
                        If (Signal_Byte Or &HFB) = &HFF Then
                            Tmp.D2 = "1"
                        Else
                            Tmp.D2 = "0"
                        End If

                        If (Signal_Byte Or &HF7) = &HFF Then
                            Tmp.D3 = "1"
                        Else
                            Tmp.D3 = "0"
                        End If

                        If (Signal_Byte Or &HEF) = &HFF Then
                            Tmp.D4 = "1"
                        Else
                            Tmp.D4 = "0"
                        End If

                        If (Signal_Byte Or &HDF) = &HFF Then
                            Tmp.D5 = "1"
                        Else
                            Tmp.D5 = "0"
                        End If

                        If (Signal_Byte Or &HBF) = &HFF Then
                            Tmp.D6 = "1"
                        Else
                            Tmp.D6 = "0"
                        End If

                        If (Signal_Byte Or &H7F) = &HFF Then
                            Tmp.D7 = "1"
                        Else
                            Tmp.D7 = "0"
                        End If

                        ' The slot's time comes from its position in Data, so appending in order
                        ' is what keeps the timestamps correct.
                        If Data.Count Mod 2 = 0 Then
                            Tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.0")
                        Else
                            Tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.5")
                        End If
                        If Last_D <> Tmp.D0 Then
                            D_Block &= Tmp.Date_Time & ", D0=" & Tmp.D0 & ", FCcount=" & FC_Count & vbCrLf
                            Last_D = Tmp.D0
                        End If
                        Data.Add(Tmp)
                        Dim D0 As String = Tmp.D0
                        Dim D1 As String = Tmp.D1
                        Dim D2 As String = Tmp.D2
                        Dim D3 As String = Tmp.D3
                        Dim D4 As String = Tmp.D4
                        Dim D5 As String = Tmp.D5
                        Dim D6 As String = Tmp.D6
                        Dim D7 As String = Tmp.D7


                        ' Adds one extra slot per unit of the low nibble, each with speed 0, the
                        ' same flags and unchanged sums. For example, a nibble of 3 makes 4 slots
                        ' in all, which is 2 seconds.
                        For Repeat_Index As Integer = 1 To Bin_Data(i + tmp_i) Mod 16

                            ' Structure assignment copies, so edits to tmp_Data leave Tmp
                            ' unchanged.
                            Dim tmp_Data As Decoder.Item = Tmp
                            tmp_Data.Speed = 0
                            tmp_Data.GPS_State = Last_GPS_State
                            tmp_Data.Lon = Last_Lon
                            tmp_Data.Lan = Last_Lan
                            tmp_Data.D0 = D0
                            tmp_Data.D1 = D1
                            tmp_Data.D2 = D2
                            tmp_Data.D3 = D3
                            tmp_Data.D4 = D4
                            tmp_Data.D5 = D5
                            tmp_Data.D6 = D6
                            tmp_Data.D7 = D7


                            tmp_Data.Total_Sum_Speed = Last_Time_Sum_Speed
                            tmp_Data.Trip_Sum_Speed = trip_speed
                            If Data.Count Mod 2 = 0 Then
                                tmp_Data.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.0")
                                Data.Add(tmp_Data)
                            Else
                                tmp_Data.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.5")
                                Data.Add(tmp_Data)
                            End If
                        Next
                    Catch ex As Exception
                        Err_Msg = "Exception at " & i
                    End Try
                    ' With the loop step, the next record starts at i+tmp_i+1.
                    i = i + tmp_i
                    FC_Count = FC_Count + 1
                Case "FD"
                    'Exception
                    'RPM
                    i = i + 6 + 1
                Case "FE"
                    'Exception
                    'RPM
                    i = i + 6 + 1
                Case "FF"
                Case Else

                    ' Only the position of the latest unknown byte is kept.
                    Err_Msg = "Exception at " & i

                    ' Before five FC records have been seen, more than five unknown bytes with a
                    ' layout already chosen count as a wrong guess. The layout is flipped between
                    ' 5 and 6, the slots and speed state are discarded, and the file is scanned
                    ' again.
                    If Special_Count < 5 Then
                        y = y + 1
                        If y > 5 Then
                            If FC_Layout_Set Then

                                If tmp_i = 5 Then
                                    tmp_i = 6
                                Else
                                    tmp_i = 5
                                End If

                                y = 0
                                Data.Clear()
                                Last_Time_Sum_Speed = 0
                                trip_speed = 0
                                Last_Speed = 0
                                D0_Detected = False

                                ' The rescan restarts i at 0. Driver_Data, Date1980, D0_Date,
                                ' position, Special_Count and FC_Layout_Set carry over from the
                                ' previous pass.
                                GoTo Compare_Acclerate
                            End If
                        End If

                    End If
            End Select
        Next
        ' Fills the rest of the day with "Nothing" slots holding the final sums and position. Each
        ' Add boxes its own copy of Tmp.
        Tmp = New Decoder.Item(i_Driver_Num)
        Tmp.State = "Nothing"
        Tmp.Total_Sum_Speed = Last_Time_Sum_Speed
        Tmp.Trip_Sum_Speed = trip_speed
        Tmp.Lon = Last_Lon
        Tmp.Lan = Last_Lan
        ' The bound is taken once, so this adds 172800 minus the current count. Each slot's time
        ' still comes from the growing Data.Count.
        For x = Data.Count To 172799
            If Data.Count Mod 2 = 0 Then
                Tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.0")
                Data.Add(Tmp)
            Else
                Tmp.Date_Time = DateAdd(DateInterval.Second, Data.Count * 0.5, Date1980).ToString("yyyy-MM-dd HH:mm:ss.5")
                Data.Add(Tmp)
            End If
        Next
        ' A file running past the end of the day is cut to exactly 172800 half-second slots.
        If Data.Count > 172800 Then
            Data.RemoveRange(172800, Data.Count - 172800)
        End If
        ' The order matters: Reset_Data needs 172800 slots, and Remove_Raised_Wave needs the
        ' resulting 86400 entries and an empty TmpData.
        Reset_Data()
        Remove_Raised_Wave()
        TmpData.Clear()
        ' The return code reports the FC layout that was finally used.
        If tmp_i = 5 Then
            Return "101"
        ElseIf tmp_i = 6 Then
            Return "301"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Keeps every even-index slot (the ".0" half-seconds), turning 172800 half-second slots into
    ''' 86400 per-second entries. Data must hold at least 172799 entries, or indexing throws.
    ''' </summary>
    Public Sub Reset_Data()
        TmpData.Clear()
        For x As Integer = 0 To 172799
            TmpData.Add(Data(x))
            ' Together with the For step, this advances x by 2, giving indices 0, 2, ..., 172798.
            x = x + 1
        Next

        Data.Clear()
        ' ArrayList.Clone makes a shallow copy, so clearing TmpData afterwards leaves Data holding
        ' the same boxed items.
        Data = TmpData.Clone()
        TmpData.Clear()
    End Sub

    ''' <summary>
    ''' Smooths each speed with the two speeds before it, which are already smoothed, over the first
    ''' 86400 entries, and replaces Data with the result. TmpData must be empty on entry, because
    ''' results are appended to it.
    ''' </summary>
    Public Sub Remove_Raised_Wave()
        Dim Total_D As Double = 0
        Dim Prev_D As Double
        Dim Last_D As Double
        Dim myItem As New Decoder.Item

        For x As Integer = 0 To 86399

            myItem = Data(x)

            ' With D0 "0" and no RPM, the speed is forced to 0, and that 0 enters the averaging
            ' window.
            If myItem.D0 = "0" And myItem.RPM = 0 Then
                myItem.Speed = 0
                TmpData.Add(myItem)

            Else
                ' The first two entries have no full window and pass through unchanged.
                If x > 1 Then
                    ' A current speed of 0 stays 0, so averaging applies only to nonzero speeds.
                    If myItem.Speed + (Prev_D) + (Last_D) = 0 Then
                        myItem.Speed = 0
                    ElseIf myItem.Speed = 0 Then
                        myItem.Speed = 0
                    Else
                        ' The average is rounded to two decimals through "#.##". For example, 30,
                        ' 33 and 36 give 33, and 10, 0 and 1 give 3.67.
                        myItem.Speed = Val(Format(((myItem.Speed + Prev_D + Last_D) / 3), "#.##"))
                    End If

                    TmpData.Add(myItem)
                Else
                    TmpData.Add(myItem)
                End If

            End If
            ' Shifts the window: Last_D becomes the speed from two entries back and Prev_D the
            ' current one. At x=0 only Prev_D is set.
            If x > 0 Then
                Last_D = Prev_D
            End If
            Prev_D = myItem.Speed
        Next
        Data.Clear()
        Data = TmpData.Clone()
        TmpData.Clear()
        myItem = Nothing
    End Sub

    ''' <summary>
    ''' The disposing argument is not consulted. Data is emptied and released once, guarded by the
    ''' disposed flag.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If Data Is Nothing Then

            Else
                Data.Clear()
            End If
            ' Afterwards Get_Data returns Nothing, and any decode call throws at Data.Clear.
            Data = Nothing
            Car_Engine = Nothing
        End If
        Me.disposed = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' There is no finalizer work to run after explicit disposal.
        GC.SuppressFinalize(Me)
        ' Forces a full garbage collection on every Dispose call, which can pause the whole
        ' process.
        GC.Collect()
    End Sub
End Class
