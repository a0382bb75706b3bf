''' <summary>
''' Plots speed and RPM for one vehicle over two consecutive days, one record per second across
''' 172800 seconds. The form has a zoomable main chart (Curve_Box), a full-span overview strip
''' (Curve_Box2), a right-drag cursor readout and a left-drag zoom selection. Initinal_BMPB decodes
''' two files through a late-bound decoder, joins them into Datas and fills the driver list.
''' Set_Driver_Map then filters Datas into Data for the chosen driver, renders curve metafiles with
''' MTF_Maker, and calls Set_ScrollBar and Draw. HScrollBar1.Value (first visible second) and
''' Zoom_Value (span via Get_Span_Tick) define the visible window, and Curve2Point mirrors that
''' window in overview pixels. Every pan and zoom handler keeps the two in step before redrawing.
''' </summary>
Public Class Draw_Curve2
    ''' <summary>
    ''' Layer bitmaps: 1 is the main chart and 2 is the overview strip. Draw disposes and rebuilds
    ''' each layer on every redraw, at the current size of its picture box.
    ''' </summary>
    Dim Base_Layer1 As Bitmap
    Dim Base_Layer2 As Bitmap
    Dim Curve_Layer1 As Bitmap
    Dim Curve_Layer2 As Bitmap
    ''' <summary>
    ''' Base_BMPB1/2 are untouched copies of the last composite. Draw_Line and Draw_Scale clone
    ''' Base_BMPB1 and draw on the clone, so cursor and selection lines never pile up. BMPB1/2 are
    ''' the composites that Draw shows in the picture boxes.
    ''' </summary>
    Dim Base_BMPB1 As Bitmap
    Dim Base_BMPB2 As Bitmap
    Dim BMPB1 As Bitmap
    Dim BMPB2 As Bitmap

    ''' <summary>
    ''' True while the window rectangle is being dragged in the overview strip. In that mode the
    ''' strip drives the scrollbar, so HScrollBar1_Scroll leaves Curve2Point alone.
    ''' </summary>
    Dim LittleCurve_Move As Boolean = False
    ''' <summary>
    ''' This is not a point. X is the left pixel edge and Y the right pixel edge of the visible
    ''' window inside Curve_Box2.
    ''' </summary>
    Dim Curve2Point As New Point
    ''' <summary>
    ''' Mouse X from the previous drag step in the overview. Each move shifts the window by the
    ''' difference from this value.
    ''' </summary>
    Dim Curve2Start As Integer = 0

    Dim Draw_Speed As Boolean = True
    Dim Draw_RPM As Boolean = True

    ''' <summary>
    ''' Metafile curves built by MTF_Maker. The _60 pair draws zoom level 0 and the overview strip,
    ''' and the _01 pair draws every closer zoom level.
    ''' </summary>
    Dim Speed_MF_01 As MTF_Maker.MTF_Curve
    Dim RPM_MF_01 As MTF_Maker.MTF_Curve
    Dim Speed_MF_60 As MTF_Maker.MTF_Curve
    Dim RPM_MF_60 As MTF_Maker.MTF_Curve
    ''' <summary>
    ''' Full-scale values of the two vertical axes: the plot height stands for 150 km/h and for
    ''' 15000 RPM. Tick labels, event lines and the metafile source rectangles are all scaled
    ''' against these.
    ''' </summary>
    Dim Speed_Limit As Int16 = 150
    Dim RPM_Limit As Int16 = 15000

    ''' <summary>
    ''' Both days' decoded records in order, with day one at 0 to 86399 and day two at 86400 to
    ''' 172799. After Initinal_BMPB this is the same list object as Datas1.
    ''' </summary>
    Dim Datas As ArrayList

    Dim Datas1 As ArrayList
    Dim Datas2 As ArrayList
    ''' <summary>
    ''' Copy of Datas filtered to the selected driver. It is plotted and read by the cursor readout
    ''' and the distance query.
    ''' </summary>
    Dim Data As ArrayList
    Dim Data1 As ArrayList
    Dim Data2 As ArrayList
    ''' <summary>
    ''' Second into the two-day span under the mouse, from 0 to 172799.
    ''' </summary>
    Dim Current_Second As Integer

    Dim Current_Time As String = ""

    ''' <summary>
    ''' Start and end seconds of a left-drag selection. Show_Scale is set only while that drag is in
    ''' progress, and MouseUp acts only when it is set.
    ''' </summary>
    Dim Scale_SP As Integer
    Dim Scale_EP As Integer
    Dim Show_Scale As Boolean = False

    Dim DV As DataView
    ''' <summary>
    ''' Zoom level from 0 to 12. Get_Span_Tick turns it into the visible span, from 172800 seconds
    ''' down to 300.
    ''' </summary>
    Dim Zoom_Value As Int16 = 0

    ''' <summary>
    ''' Decoder_Object is late-bound, so its members are resolved at run time against whatever object
    ''' the decoder loader returns.
    ''' </summary>
    Dim Decoder_Object
    ''' <summary>
    ''' Vertical shift of the plot area, leaving room for the title above it.
    ''' </summary>
    Dim Top_Offset As Int32 = 20

    Dim Title As String = ""

    ''' <summary>
    ''' Display labels for the eight digital flags shown in the cursor readout, read from settings
    ''' in Load.
    ''' </summary>
    Dim D0 As String
    Dim D1 As String
    Dim D2 As String
    Dim D3 As String
    Dim D4 As String
    Dim D5 As String
    Dim D6 As String
    Dim D7 As String

    Public StartTime As Date
    Public EndTime As Date
    ''' <summary>
    ''' Current driver selection. DriverNumber "All" means Set_Driver_Map keeps every driver's
    ''' records.
    ''' </summary>
    Public DriverID As String
    Public DriverName As String
    Public DriverNumber As String
    Public StationName As String
    Public LineName As String
    Dim MyTitle As String = "行車曲線圖"

    ''' <summary>
    ''' When True, Load preselects station and car from CarID and Dates through Other_Call. A
    ''' non-empty CarID also takes precedence over the car found from the file's engine in
    ''' Initinal_BMPB.
    ''' </summary>
    Public OtherCall As Boolean = False
    Public CarID As String = ""

    Public Dates As Date = Nothing
    ''' <summary>
    ''' First-day and second-day data files, decoded in that order by Initinal_BMPB.
    ''' </summary>
    Public File1Path As String = ""
    Public File2Path As String = ""

    ''' <summary>
    ''' Read by Change_Title_Click to rebuild the title after the title dialog returns OK.
    ''' </summary>
    Public NewDate As Date
    Public NewCarID As String
    Public NewDriverName As String
    Public NewDriverNumber As String
    Public NewLineName As String
    Public NewStationName As String

    ''' <summary>
    ''' Values taken from the first decoded file. FileRPM decides how the "Auto" Times_Rule is
    ''' applied.
    ''' </summary>
    Dim FileDate As Date
    Dim FileCarID As String
    Dim FileCarEngine As String
    Dim FileRPM As Boolean

    ''' <summary>
    ''' Set True only at the end of a successful Initinal_BMPB. The print, distance and
    ''' driver-change handlers do nothing while it is False.
    ''' </summary>
    Dim HaveData As Boolean = False

    ''' <summary>
    ''' Seconds of the first and last labelled time gridlines inside the plot, written by
    ''' Draw_Base_Layer1 on each redraw.
    ''' </summary>
    Dim StartTimeInt As Int32 = 0
    Dim EndTimeInt As Int32 = 0

    ''' <summary>
    ''' Result of the decoder's Decode for the last file decoded, which is the second day's. "201"
    ''' selects the tenths-of-km distance formula.
    ''' </summary>
    Dim FormatType As String = ""

    ''' <summary>
    ''' Parallel arrays aligned with Driver_Combo items, so the combo index reads all three
    ''' directly. Index 0 is "All" when there is more than one driver.
    ''' </summary>
    Dim DriverIDs() As String
    Dim DriverNames() As String
    Dim DriverNumbers() As String

    ''' <summary>
    ''' Set once a right-drag starts, so Draw_Base_Layer1 leaves out the hint text.
    ''' Curve_Box_MouseUp resets it.
    ''' </summary>
    Dim MouseRight As Boolean = False

    Private Sub Draw_Curve2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        Zoom_out.Enabled = False

        ' Each flag label falls back to its own name, such as "D0", when its setting is empty.
        If My.Settings.D0 = "" Then
            D0 = "D0"
        Else
            D0 = My.Settings.D0
        End If
        If My.Settings.D1 = "" Then
            D1 = "D1"
        Else
            D1 = My.Settings.D1
        End If
        If My.Settings.D2 = "" Then
            D2 = "D2"
        Else
            D2 = My.Settings.D2
        End If
        If My.Settings.D3 = "" Then
            D3 = "D3"
        Else
            D3 = My.Settings.D3
        End If
        If My.Settings.D4 = "" Then
            D4 = "D4"
        Else
            D4 = My.Settings.D4
        End If
        If My.Settings.D5 = "" Then
            D5 = "D5"
        Else
            D5 = My.Settings.D5
        End If
        If My.Settings.D6 = "" Then
            D6 = "D6"
        Else
            D6 = My.Settings.D6
        End If
        If My.Settings.D7 = "" Then
            D7 = "D7"
        Else
            D7 = My.Settings.D7
        End If

        ' DisplayMember and ValueMember are set before DataSource so the list binds with the
        ' intended columns.
        Station_Combo.DisplayMember = "Station_Name"
        Station_Combo.ValueMember = "Station_ID"
        Station_Combo.DataSource = Station_DT

        ' Initinal_BMPB runs before Show: once it has filled the driver list from the files,
        ' that list stays, as Driver_Combo_SelectedIndexChanged indexes its arrays.
        If HaveData = False Then
            Driver_Combo.DisplayMember = "Driver_Name"
            Driver_Combo.ValueMember = "Driver_Number"
            Driver_Combo.DataSource = Driver_DT
        End If

        ' Overview window spans the full strip width, matching zoom level 0 where all two days are
        ' visible.
        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

        If OtherCall = True Then
            Other_Call()
        Else
            ' Without a caller-supplied date the picker defaults to yesterday.
            DTP_Date.Value = DateAdd(DateInterval.Day, -1, Now)
        End If

        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

    End Sub

    Private Sub Draw_Curve2_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any field that was never created raises on Dispose. On Error Resume Next skips that
        ' line, so the rest of the cleanup still runs.
        On Error Resume Next
        ' Clears the shared reference, so code using DrawCurve2 no longer reaches this closing
        ' form.
        DrawCurve2 = Nothing
        ' Mono leaves the owned map window open when its owner closes, so it is closed here.
        If FormGIS IsNot Nothing AndAlso FormGIS.Owner Is Me Then FormGIS.Close()
        Data.Clear()
        Datas.Clear()
        DV.Dispose()
        Speed_MF_01.Dispose()
        Speed_MF_60.Dispose()
        RPM_MF_01.Dispose()
        RPM_MF_60.Dispose()
        Curve_Box.Dispose()
        Base_Layer1.Dispose()
        Base_Layer2.Dispose()
        Curve_Layer1.Dispose()
        Curve_Layer2.Dispose()

        Base_BMPB1.Dispose()
        Base_BMPB2.Dispose()
        BMPB1.Dispose()
        BMPB2.Dispose()

        Dispose(True)
        GC.SuppressFinalize(Me)
        GC.Collect()
    End Sub

    Public Sub Open(ByVal File As String)

        Dim Destop As DateTime = Now

    End Sub

    Public Sub Other_Call()
        DTP_Date.Value = Dates
        ' Looks up the caller's car to find its station. The car number itself is shown only if
        ' the car exists in Car_DT.
        Dim Car As DataRow() = Car_DT.Select("car_id = '" & CarID & "'")
        If Car.Length > 0 Then
            Dim Find As DataRow() = Station_DT.Select("station_id = '" & Car(0)("station_id").ToString & "'")
            If Find.Length > 0 Then
                ' The station is selected before the car text is set. Changing the station runs
                ' Set_Target, which blanks Target_Combo.Text, so setting the car first would be
                ' lost.
                Station_Combo.SelectedValue = Find(0)("station_id")
                Target_Combo.Text = CarID
            Else
                Station_Combo.Text = "無對應資料"
                Target_Combo.Text = CarID
            End If
        Else
            ' Unknown car: both combos show the no-data text and no station is selected.
            Station_Combo.Text = "無對應資料"
            Target_Combo.Text = "無對應資料"
            Exit Sub
        End If
    End Sub

    Public Sub Set_Target()
        ' Rebuilds the car list for the selected station: filtered numerically through Val, sorted
        ' by Car_ID. The view is kept in DV and disposed when the form closes.
        DV = New DataView(Car_DT, "Station_ID = " & Val(Station_Combo.SelectedValue) & "", "Car_ID", DataViewRowState.CurrentRows)
        Target_Combo.DataSource = DV
        Target_Combo.DisplayMember = "Car_ID"
        Target_Combo.ValueMember = "Car_ID"
        Target_Combo.Text = ""
    End Sub

    Private Sub Station_Combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Station_Combo.SelectedIndexChanged
        Set_Target()
    End Sub

    Public Sub Initinal_BMPB()
        ' Each load starts with both curves visible, and the toggle buttons offer to hide them.
        Draw_Speed = True
        Draw_RPM = True
        Show_Speed.Text = "隱藏時速曲線"
        Show_RPM.Text = "隱藏轉速曲線"

        ' The decoder assembly is loaded for this call only. Every exit path below disposes the
        ' decoder object and unloads the loader.
        Dim Loader As New LocalLoader
        Loader.LoadAssembly(My.Application.Info.DirectoryPath & "\BrisaRel.dll")
        Decoder_Object = Loader.CreateInstance()
        Loader.Version()

        Dim Curve_Time_Select As New Curve_Time_Select
        Curve_Time_Select.OpenFile = True
        StartTime = Format(Now, "yyyy-MM-dd") + " 00:00:00"
        EndTime = Format(Now, "yyyy-MM-dd") + " 23:59:59"

        ' Slice is 172801 \ 6 = 28800. That is above 7200, so the ladder below picks Zoom_Value 0
        ' and the view starts at the full two-day span.
        Dim Draw_Len As Int32 = 172801
        Dim Slice As Int32 = Draw_Len \ 6

        Dim Zoom_Tick As Int32

        If Slice <= 200 Then
            Zoom_Value = 9
        ElseIf Slice <= 300 Then
            Zoom_Value = 8
        ElseIf Slice <= 600 Then
            Zoom_Value = 7
        ElseIf Slice <= 1200 Then
            Zoom_Value = 6
        ElseIf Slice <= 1800 Then
            Zoom_Value = 5
        ElseIf Slice <= 2400 Then
            Zoom_Value = 4
        ElseIf Slice <= 3600 Then
            Zoom_Value = 3
        ElseIf Slice <= 4800 Then
            Zoom_Value = 2
        ElseIf Slice <= 7200 Then
            Zoom_Value = 1
        Else
            Zoom_Value = 0
        End If

        If Zoom_Value > 0 Then
            Zoom_Tick = Get_Span_Tick()
            ' Secs is seconds since midnight of StartTime. Dividing and multiplying by the span
            ' rounds it down to a span boundary; for example, 30000 at span 28800 gives 28800.
            Dim Secs As Integer = DateDiff(DateInterval.Second, CDate(Format(StartTime, "yyyy-MM-dd 00:00:00")), StartTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Dim Tick As Integer = Secs \ Zoom_Tick
            Dim Red As Integer = Tick * Zoom_Tick
            HScrollBar1.Value = Red
            Zoom_out.Enabled = True
        End If

        Try
            ' A decode failure shows a message and releases the decoder. HaveData stays as it was,
            ' so nothing new is drawn.
            FormatType = Decoder_Object.Decode(File1Path)
        Catch ex As Exception
            MessageBox.Show("檔案無法判讀, 請通知人員處理.")
            Decoder_Object.Dispose()
            Decoder_Object = Nothing
            Loader.Unload()
            Loader = Nothing
            Exit Sub
        End Try

        ' These getters are read before the second Decode, so they describe the first day's file.
        FileDate = Decoder_Object.Get_Date
        FileCarEngine = Decoder_Object.Get_CarEngine
        FileRPM = Decoder_Object.Check_RPM()

        ' The engine identifier from the file finds the car's station and line. When the engine is
        ' unknown and no CarID was given, the car number becomes "NoName".
        Dim Cars() As DataRow = Car_DT.Select("Car_Engine = '" & FileCarEngine & "'")
        If Cars.Length > 0 Then
            StationName = Cars(0)("Station_Name").ToString
            LineName = Cars(0)("Line_Name").ToString
        End If
        If CarID = "" Then
            If Cars.Length > 0 Then
                FileCarID = Cars(0)("Car_ID").ToString
            Else
                FileCarID = "NoName"
            End If
        Else
            FileCarID = CarID
        End If

        ' Runs before Check_Driver. The driver part of the title therefore uses DriverName and
        ' DriverNumber as they stood before this call.
        Change_Titles()

        ' The driver table and record list are copied before the second Decode, so day one's
        ' values are held apart from the decoder.
        Dim Driver As DataTable = Decoder_Object.Get_Driver.Copy
        Datas1 = Decoder_Object.Get_Data.Clone

        Try
            FormatType = Decoder_Object.Decode(File2Path)
        Catch ex As Exception
            MessageBox.Show("檔案無法判讀, 請通知人員處理.")
            Decoder_Object.Dispose()
            Decoder_Object = Nothing
            Loader.Unload()
            Loader = Nothing
            Exit Sub
        End Try


        ' Check_Spee records whether the engine was on at the last second of day one (index
        ' 86399), judged by the Times_Rule. Any rule value other than the three cases leaves it
        ' False, so every day-two record is replaced in the loop below.
        Dim Check_Spee As Boolean = False
        Dim Times_Rule As String = My.Settings.Times_Rule
        Select Case Times_Rule
            Case "Auto"
                If FileRPM = True Then
                    If Datas1(86399).RPM > 0 Then
                        Check_Spee = True
                    End If
                Else
                    If Datas1(86399).D0.ToString = "1" Then
                        Check_Spee = True
                    End If
                End If
            Case "Acc"
                If Datas1(86399).D0.ToString = "1" Then
                    Check_Spee = True
                End If
            Case "RPM"
                If Datas1(86399).RPM > 0 Then
                    Check_Spee = True
                End If
        End Select
        ' Day one's final position and distance counters seed the replacement values. They are
        ' used as they are when the engine was already off at midnight.
        Dim Point_Lon As Long = Datas1(86399).Lon
        Dim Point_Lan As Long = Datas1(86399).Lan
        Dim Point_Trip_Sum_Speed As Integer = Datas1(86399).Trip_Sum_Speed
        Dim Point_Total_Sum_Speed As Integer = Datas1(86399).Total_Sum_Speed

        Dim Driver2 As DataTable = Decoder_Object.Get_Driver.Copy
        Datas2 = Decoder_Object.Get_Data.Clone

        Datas = Datas1
        ' While Check_Spee is True, second-day records are kept as decoded. The first one showing
        ' the engine off (D0 "0" or RPM 0) stores its position and distance counters and ends the
        ' carry-over. Every record after that is replaced by a stationary record with that
        ' position, zero speed and RPM, and all D flags "0". That is every record of the day if
        ' the vehicle was already off at midnight. "Auto" is read as above: "RPM" when FileRPM,
        ' else "Acc".
        For S As Integer = 0 To 86399 '第二天
            Dim Ttr As BrisaRel.Decoder.Item = Datas2(S)
            If Check_Spee = True Then
                Select Case If(Times_Rule = "Auto", If(FileRPM, "RPM", "Acc"), Times_Rule)
                    Case "Acc"
                        If Ttr.D0 = "0" Then
                            Point_Lon = Ttr.Lon
                            Point_Lan = Ttr.Lan
                            Point_Trip_Sum_Speed = Ttr.Trip_Sum_Speed
                            Point_Total_Sum_Speed = Ttr.Total_Sum_Speed
                            Check_Spee = False
                        End If
                    Case "RPM"
                        If Ttr.RPM = 0 Then
                            Point_Lon = Ttr.Lon
                            Point_Lan = Ttr.Lan
                            Point_Trip_Sum_Speed = Ttr.Trip_Sum_Speed
                            Point_Total_Sum_Speed = Ttr.Total_Sum_Speed
                            Check_Spee = False
                        End If
                End Select
            Else
                Ttr.Lon = Point_Lon
                Ttr.Lan = Point_Lan
                Ttr.Trip_Sum_Speed = Point_Trip_Sum_Speed
                Ttr.Total_Sum_Speed = Point_Total_Sum_Speed
                Ttr.D0 = "0"
                Ttr.D1 = "0"
                Ttr.D2 = "0"
                Ttr.D3 = "0"
                Ttr.D4 = "0"
                Ttr.D5 = "0"
                Ttr.D6 = "0"
                Ttr.D7 = "0"
                Ttr.Speed = 0
                Ttr.RPM = 0
            End If

            ' Datas is the same list as Datas1, so this appends day two after day one.
            ' Set_Driver_Map reads indices up to 172799, which assumes day one held exactly 86400
            ' records.
            Datas.Add(Ttr)
        Next
        Dim TR As Integer = 12

        ' Driver IDs found only in day two are added to day one's table as new rows. Only the
        ' first column is filled, and it is the one matched against Driver_ID.
        If Driver2 Is Nothing = False Then
            If Driver2.Rows.Count > 0 Then
                For Each D2 As DataRow In Driver2.Rows
                    Dim Find() As DataRow = Driver.Select("Driver_ID = '" & D2(0).ToString & "'")
                    If Find.Length < 1 Then
                        Dim New_Row As DataRow = Driver.NewRow
                        New_Row(0) = D2(0).ToString
                        Driver.Rows.Add(New_Row)
                    End If
                Next
            End If
        End If
        ' Check_Driver rebuilds the driver list and selects entry 0. Set_Driver_Map then filters
        ' the data and draws with that selection.
        Check_Driver(Driver)
        Set_Driver_Map()

        Decoder_Object.Dispose()
        Decoder_Object = Nothing
        Loader.Unload()
        Loader = Nothing
        ' Only after this does a change in Driver_Combo redraw the curves.
        HaveData = True
    End Sub

    Public Sub Set_Driver_Map()
        Dim Set_Data As New ArrayList

        ' Walks all 172800 seconds. With "All" each record is kept as decoded; otherwise records
        ' whose Driver_Num differs are blanked by ReSet_Data, so only the chosen driver's driving
        ' shows.
        For i As Integer = 0 To 172799
            Dim X As BrisaRel.Decoder.Item = Datas(i)
            If DriverNumber = "All" Then

            Else
                If X.Driver_Num = DriverNumber Then

                Else
                    X = ReSet_Data(X)
                End If
            End If
            Set_Data.Add(X)
        Next

        Data = Set_Data

        Dim AA As New MTF_Maker.MTF_Maker(Me.CreateGraphics, Me.CreateGraphics)
        Dim SpeedScale As String = "1"
        ' The configured speed scale is used only when FixCurve is 1 and the type isn't "Trips S";
        ' otherwise it stays "1".
        If TripsTypeName1 = "Trips S" OrElse My.Settings.FixCurve <> 1 Then Else SpeedScale = My.Settings.Speed_Scale
        AA.Draw_Curve(Data, My.Settings.MTF_Interval, SpeedScale, My.Settings.P2P)

        ' Old metafiles are disposed before being replaced. The new ones are clones, so they stay
        ' valid after AA is disposed below.
        If Speed_MF_01 IsNot Nothing Then Speed_MF_01.Dispose()
        If RPM_MF_01 IsNot Nothing Then RPM_MF_01.Dispose()
        If Speed_MF_60 IsNot Nothing Then Speed_MF_60.Dispose()
        If RPM_MF_60 IsNot Nothing Then RPM_MF_60.Dispose()
        Speed_MF_01 = AA.Get_Speed_MetaFile_For_01.Clone
        RPM_MF_01 = AA.Get_RPM_MetaFile_For_01.Clone
        Speed_MF_60 = AA.Get_Speed_MetaFile_For_60.Clone
        RPM_MF_60 = AA.Get_RPM_MetaFile_For_60.Clone

        AA.Dispose()
        AA = Nothing

        ' Set_ScrollBar runs before Draw because Time_To_Pix and the layer drawing read
        ' LargeChange and the scrollbar value.
        Set_ScrollBar()
        Draw()
    End Sub

    ''' <summary>
    ''' Blanks a record in place and returns it. Time, driver, speed, RPM, position, distance
    ''' counters and state are all cleared, and the flags are set to ChrW(0) rather than "0".
    ''' </summary>
    Public Function ReSet_Data(ByVal B As BrisaRel.Decoder.Item) As BrisaRel.Decoder.Item
        B.Date_Time = ""
        B.Driver_Num = ""
        B.Speed = 0
        B.RPM = 0
        B.GPS_State = ChrW(0)
        B.Lon = 0
        B.Lan = 0
        B.D0 = ChrW(0)
        B.D1 = ChrW(0)
        B.D2 = ChrW(0)
        B.D3 = ChrW(0)
        B.D4 = ChrW(0)
        B.D5 = ChrW(0)
        B.D6 = ChrW(0)
        B.D7 = ChrW(0)
        B.Trip_Sum_Speed = 0
        B.Total_Sum_Speed = 0
        B.State = ""
        Return B
    End Function

    Public Sub Check_Driver(ByVal DT As DataTable)
        Dim SQL As String = ""

        DriverID = Nothing
        DriverName = Nothing
        DriverNumber = Nothing
        ' The list the Load handler bound is let go first: a bound combo's Items can't change.
        Driver_Combo.DataSource = Nothing
        ' The combo is refilled from scratch for the drivers of the decoded files.
        Driver_Combo.Items.Clear()

        Dim DID As String = ""
        Dim DNA As String = ""
        Dim DNU As String = ""
        Dim R1 As String = ""
        Dim R2 As String = ""
        ' i counts rows starting at 1, and D is the separator, empty only before the first row.
        Dim i As Integer = 1
        Dim D As String = ""

        For Each ROW As DataRow In DT.Rows

            ' Each file driver ID is looked up as a Driver_Number. With no match, R1 and R2 are
            ' empty, so the number still lists with a blank name.
            SQL = "Select Driver_ID, Driver_Name From Information_Driver where Driver_Number = ?"

            Dim SelectCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQL, Connection)
            SelectCmd.Parameters.AddWithValue("Driver_Number", ROW("Driver_ID").ToString)
            Dim Read_OK As Boolean = True
            Try
                Dim myReader As OleDb.OleDbDataReader
                myReader = SelectCmd.ExecuteReader()
                If myReader.HasRows() Then
                    myReader.Read()
                    R1 = myReader("Driver_ID").ToString
                    R2 = myReader("Driver_Name").ToString
                Else
                    R1 = ""
                    R2 = ""
                End If
                myReader.Close()
            Catch ex As Exception
                ' A failed query drops that row from the lists, but i and the separator still
                ' advance.
                Read_OK = False
            End Try

            If Read_OK Then
                ' On the second row "All," is put in front of everything so far. With rows A and
                ' B, DNU becomes "All,A,B": index 0 is All and each driver sits at its row number.
                If i = 2 Then
                    DID = "All," & DID
                    DNA = "All," & DNA
                    DNU = "All," & DNU
                End If
                DID = DID & D & R1
                DNA = DNA & D & R2
                DNU = DNU & D & ROW("Driver_ID").ToString
            End If

            i += 1
            D = ","
        Next
        ' With no rows at all, each split yields one empty string, and the combo gets a single " -
        ' " entry.
        DriverIDs = DID.Split(",")
        DriverNames = DNA.Split(",")
        DriverNumbers = DNU.Split(",")

        ' Several drivers give a "全部" entry at index 0 followed by each driver. A single driver
        ' gives just that driver at index 0.
        If i > 2 Then
            Driver_Combo.Items.Add("全部")
            For y As Integer = 1 To DriverNumbers.Length - 1
                Driver_Combo.Items.Add(DriverNumbers(y) & " - " & DriverNames(y))
            Next
        Else
            Driver_Combo.Items.Add(DriverNumbers(0) & " - " & DriverNames(0))
        End If
        ' Selecting index 0 picks "All" when there are several drivers, or the only driver
        ' otherwise. The SelectedIndexChanged handler returns early here because HaveData is still
        ' False on first load.
        Driver_Combo.SelectedIndex = 0
        DriverID = DriverIDs(Driver_Combo.SelectedIndex)
        DriverName = DriverNames(Driver_Combo.SelectedIndex)
        DriverNumber = DriverNumbers(Driver_Combo.SelectedIndex)
    End Sub

    Public Sub Draw_Curve_Layer1()
        If Curve_Layer1 Is Nothing = False Then Curve_Layer1.Dispose()
        ' Full box width, but 44 pixels shorter than the box, leaving the bottom strip free for
        ' the cursor readout text.
        Curve_Layer1 = New Bitmap(Curve_Box.Width, Curve_Box.Height - 44)

        Dim G As Graphics = Graphics.FromImage(Curve_Layer1)

        ' Zoom 0 draws from the _60 metafiles, and closer zooms from the _01 ones. The second
        ' rectangle starts at HScrollBar1.Value, is one span of seconds wide and as tall as the
        ' axis limit.
        If Zoom_Value = 0 Then
            If Draw_RPM = True Then RPM_MF_60.Draw(G, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 40 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick(), RPM_Limit))
            If Draw_Speed = True Then Speed_MF_60.Draw(G, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 41 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick(), Speed_Limit))
        Else
            If Draw_RPM = True Then RPM_MF_01.Draw(G, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 40 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick(), RPM_Limit))
            If Draw_Speed = True Then Speed_MF_01.Draw(G, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 41 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick(), Speed_Limit))
        End If
        G.Dispose()
    End Sub

    Public Sub Draw_Curve_Layer2()
        If Curve_Layer2 Is Nothing = False Then Curve_Layer2.Dispose()
        Curve_Layer2 = New Bitmap(Curve_Box2.Width - 2, Curve_Box2.Height - 2)

        Dim G As Graphics = Graphics.FromImage(Curve_Layer2)

        ' The overview always draws the whole 172800 seconds into the strip, whatever the zoom.
        Dim Tick As Int32 = 86400 * 2
        If Draw_RPM = True Then RPM_MF_60.Draw(G, New Rectangle(2, 0, Curve_Box2.Width, Curve_Box2.Height), New Rectangle(0, 0, Tick, RPM_Limit))
        If Draw_Speed = True Then Speed_MF_60.Draw(G, New Rectangle(2, 0, Curve_Box2.Width, Curve_Box2.Height), New Rectangle(0, 0, Tick, Speed_Limit))

        G.Dispose()
    End Sub

    Public Sub Draw_Base_Layer1()
        If Base_Layer1 Is Nothing = False Then Base_Layer1.Dispose()
        Base_Layer1 = New Bitmap(Curve_Box.Width, Curve_Box.Height)

        Dim G As Graphics = Graphics.FromImage(Base_Layer1)
        Dim GP1 As New Pen(Color.Gray)
        GP1.Width = 1
        Dim GP2 As New Pen(Color.Gray)
        GP2.Width = 1
        GP2.DashStyle = Drawing2D.DashStyle.Dash
        GP2.DashPattern = {3, 3, 3, 3}

        ' Plot frame: x runs from 30 to Right-30, and y from 20+Top_Offset down to 65 above the
        ' bottom, which leaves the readout strip below.
        G.DrawLine(GP1, 30, 20 + Top_Offset, Curve_Box.Right - 30, 20 + Top_Offset)  '上橫線
        G.DrawLine(GP1, 30, Curve_Box.Bottom - 21 - 44, Curve_Box.Right - 30, Curve_Box.Bottom - 21 - 44) '下橫線
        G.DrawLine(GP1, 30, 20 + Top_Offset, 30, Curve_Box.Bottom - 21 - 44) '左直線
        G.DrawLine(GP1, Curve_Box.Right - 30, 20 + Top_Offset, Curve_Box.Right - 30, Curve_Box.Bottom - 21 - 44) '右直線

        Dim Y(3) As PointF

        ' Paints the 30-pixel left margin white. The base layer is drawn over the curve layer, so
        ' this covers anything the curve draws there.
        Y(0).X = 0 : Y(0).Y = 0
        Y(1).X = 29 : Y(1).Y = 0
        Y(2).X = 29 : Y(2).Y = Curve_Box.Height
        Y(3).X = 0 : Y(3).Y = Curve_Box.Height

        G.FillPolygon(Brushes.White, Y)

        Y(0).X = Curve_Box.Right - 29 : Y(0).Y = 0
        Y(1).X = Curve_Box.Right : Y(1).Y = 0
        Y(2).X = Curve_Box.Right : Y(2).Y = Curve_Box.Height - 44
        Y(3).X = Curve_Box.Right - 29 : Y(3).Y = Curve_Box.Height - 44

        ' Plot height is split into 30 tick steps.
        Dim Span As Double = (Curve_Box.Bottom - 41 - Top_Offset - 44) / 30
        Dim Font10 As New Font("Microsoft JhengHei", 10, FontStyle.Regular)
        Dim Font6 As New Font("Microsoft JhengHei", 6, FontStyle.Regular)
        Dim SF As New StringFormat
        SF.Alignment = StringAlignment.Center

        For S As Integer = 1 To 30
            G.DrawLine(GP1, 30, 20 + Span * S \ 1 + Top_Offset, 27, 20 + Top_Offset + Span * S \ 1)
            ' Speed labels sit on even ticks only: 150 - 5×S, so S=2 gives 140 and S=30 gives 0 at
            ' the bottom.
            If S Mod 2 = 0 Then G.DrawString(Speed_Limit - (10 * S / 2), Font10, Brushes.Red, 13, 12 + Top_Offset + Span * S \ 1, SF)
        Next

        For S As Integer = 1 To 30
            G.DrawLine(GP1, Curve_Box.Right - 30, 20 + Top_Offset + Span * S \ 1, Curve_Box.Right - 27, 20 + Top_Offset + Span * S \ 1)
            If S Mod 2 = 0 Then
                ' RPM labels appear only on even ticks in the lower half: (15000 - 500×S) \ 1000,
                ' so S=16 gives "7K" and S=30 gives "0K". Each even tick also gets a dashed
                ' gridline across the plot.
                If S > 15 Then G.DrawString((RPM_Limit - (1000 * S / 2)) \ 1000 & "K", Font10, Brushes.DeepSkyBlue, Curve_Box.Right - 15, 12 + Top_Offset + Span * S \ 1, SF)
                G.DrawLine(GP2, 30, 20 + Top_Offset + Span * S \ 1, Curve_Box.Right - 30, 20 + Top_Offset + Span * S \ 1)
            End If


        Next
        G.DrawString("Km/hr", Font10, Brushes.Black, 20, Top_Offset, SF)
        G.DrawString("RPM", Font10, Brushes.Black, Curve_Box.Right - 15, Top_Offset, SF)

        'Event_Value
        Dim Speed_Event As Int32 = 0
        Dim RPM_Event As Int32 = 0

        ' Global thresholds come from enabled rows of Event_Value_DT: "Speed" for the speed line
        ' and "RPM1" for the RPM line.
        For Each R As DataRow In Event_Value_DT.Rows

            If R("Enable").ToString = 1 Then
                Select Case R("Event_Name").ToString
                    Case "Speed"
                        Speed_Event = Val(R("Check_Value").ToString)
                    Case "RPM1"
                        RPM_Event = Val(R("Check_Value").ToString)
                End Select
            End If

        Next

        ' The car's own Speed_Limit and RPM_Limit replace the global thresholds when they are
        ' non-empty and not "0".
        Dim Car() As DataRow = Car_DT.Select("Car_ID = '" & FileCarID & "'")
        If Car.Length > 0 Then
            If Not Car(0)("Speed_Limit").ToString = "" AndAlso Not Car(0)("Speed_Limit").ToString = "0" Then
                Speed_Event = Val(Car(0)("Speed_Limit").ToString)

            End If
            If Not Car(0)("RPM_Limit").ToString = "" AndAlso Not Car(0)("RPM_Limit").ToString = "0" Then
                RPM_Event = Val(Car(0)("RPM_Limit").ToString)

            End If
        End If
        Dim Xxx1 As Int32
        If Speed_Event > 0 Then
            ' Distance below the top of the plot: Span × (30 - threshold×30/limit). For example,
            ' 80 km/h at limit 150 gives 30 - 16 = 14 ticks down.
            Xxx1 = Span * (30 - ((Speed_Event * 30) / Speed_Limit))
            Dim Ppr As New Pen(Color.Red, 2)

            G.DrawLine(Ppr, 30, 20 + Top_Offset + Xxx1, Curve_Box.Right - 30, 20 + Top_Offset + Xxx1)
        End If

        If RPM_Event > 0 Then

            Xxx1 = Span * (30 - ((RPM_Event * 30) / RPM_Limit))
            Dim Ppr As New Pen(Color.DeepSkyBlue, 2)
            Ppr.DashStyle = Drawing2D.DashStyle.Custom
            Ppr.DashPattern = {5, 5}
            G.DrawLine(Ppr, 30, 20 + Top_Offset + Xxx1, Curve_Box.Right - 30, 20 + Top_Offset + Xxx1)
        End If

        Dim TimeLines As Int32 = 3600
        ' Interval between time gridlines for each zoom, in seconds. Zoom 0 gives one line every 4
        ' hours; levels above 12 keep the 3600 default.
        Select Case Zoom_Value
            Case 0 : TimeLines = 3600 * 4
            Case 1 : TimeLines = 3600 * 2
            Case 2 : TimeLines = 3600 * 1
            Case 3 : TimeLines = 3600 * 1
            Case 4 : TimeLines = 1800 * 1
            Case 5 : TimeLines = 1800 * 1
            Case 6 : TimeLines = 1200 * 1
            Case 7 : TimeLines = 600
            Case 8 : TimeLines = 300
            Case 9 : TimeLines = 120
            Case 10 : TimeLines = 60
            Case 11 : TimeLines = 30
            Case 12 : TimeLines = 15
        End Select
        SF.FormatFlags = 0
        SF.Alignment = StringAlignment.Center
        GP2.Color = Color.Red
        Dim FirstCheck As Boolean = False

        ' Steps through every gridline time in the two days and draws only those strictly inside
        ' the plot. At zoom 0 that is 13 lines, from second 0 at x=30 to 172800 at Right-30.
        For S As Integer = 0 To 86400 * 2 / TimeLines
            Dim X As Int32 = Time_To_Pix(S * TimeLines)
            If X > 29 AndAlso X < Curve_Box.Right - 29 Then
                Dim TS As TimeSpan = TimeSpan.FromSeconds(S * TimeLines)
                ' The line at exactly 86400 seconds is the midnight between the days and is
                ' labelled "00:00". Other labels take the time of day modulo 86400 cut to "HH:mm".
                If TS.ToString = "1.00:00:00" Then
                    G.DrawString("00:00", Font10, Brushes.Black, X, Curve_Box.Bottom - 20 - 44, SF)
                    EndTimeInt = 172800
                Else

                    G.DrawString((TimeSpan.FromSeconds(S * TimeLines Mod 86400).ToString).Remove(5), Font10, Brushes.Black, X, Curve_Box.Bottom - 20 - 44, SF)
                    If FirstCheck = False Then
                        StartTimeInt = S * TimeLines
                        FirstCheck = True
                    Else
                        EndTimeInt = S * TimeLines
                    End If
                End If

                G.DrawLine(GP2, X, 20 + Top_Offset, X, Curve_Box.Bottom - 21 - 44)
            End If
        Next

        Dim Font12u As New Font("Microsoft JhengHei", 12, FontStyle.Underline)
        ' The title is centred across the whole box, 12 pixels from the top.
        G.DrawString(Title, Font12u, Brushes.Blue, Curve_Box.Width \ 2, 12, SF)

        ' The hint text stays at fixed coordinates until a right-drag sets MouseRight.
        If MouseRight = False Then G.DrawString("請在曲線圖上按壓滑鼠右鍵  以顯示該車輛的完整資訊", New Font("Microsoft JhengHei", 12, FontStyle.Bold), Brushes.Black, 475, 485, SF)

        G.Dispose()
    End Sub

    Public Sub Draw_Base_Layer2()
        If Base_Layer2 Is Nothing = False Then Base_Layer2.Dispose()
        Base_Layer2 = New Bitmap(Curve_Box2.Width, Curve_Box2.Height)
        Dim G As Graphics = Graphics.FromImage(Base_Layer2)

        Dim GP As New Pen(Color.Red)
        GP.Width = 2
        ' Draws the red window rectangle in the overview between the left and right edges held in
        ' Curve2Point.
        Dim X1 As Int32 = Curve2Point.X
        Dim X2 As Int32 = Curve2Point.Y

        G.DrawLine(GP, X1, 0, X2, 0)
        G.DrawLine(GP, X1, Curve_Box2.Height, X2, Curve_Box2.Height)
        G.DrawLine(GP, X1, 0, X1, Curve_Box2.Height)
        G.DrawLine(GP, X2, 0, X2, Curve_Box2.Height)

        G.Dispose()
    End Sub

    Public Function Time_To_Pix(ByVal Current_Second As Int32) As Int32
        On Error Resume Next
        ' Pixels per second = plot width / visible span. For example, with Right 1000 at zoom 0:
        ' 940/172800, so second 86400 maps to 470 + 30 = 500.
        Dim PPS As Double = (Curve_Box.Right - 60) / HScrollBar1.LargeChange
        Return (Current_Second - HScrollBar1.Value) * PPS + 30
    End Function

    Public Sub Set_ScrollBar()
        HScrollBar1.Minimum = 0
        HScrollBar1.LargeChange = Get_Span_Tick()
        ' Arrow-style steps move a tenth of the visible span.
        HScrollBar1.SmallChange = Get_Span_Tick() / 10

        ' Before the first Draw there is no image yet, so the position clamp and the button states
        ' below are skipped on that first call.
        If Curve_Box.Image Is Nothing = True Then Exit Sub
        ' Keeps the window inside the metafile width, pulling Value back so Value + span fits.
        If HScrollBar1.Value + HScrollBar1.LargeChange > Speed_MF_01.Width Then HScrollBar1.Value = Speed_MF_01.Width - HScrollBar1.LargeChange

        ' Clamps Zoom_Value to 0..12 and disables the zoom button that would go past either end.
        If Zoom_Value <= 0 Then Zoom_out.Enabled = False : Zoom_Value = 0 Else Zoom_out.Enabled = True
        If Zoom_Value >= 12 Then Zoom_in.Enabled = False : Zoom_Value = 12 Else Zoom_in.Enabled = True

    End Sub

    Public Function Get_Span_Tick() As Int32
        ' Visible span in seconds per zoom level. Any value outside 0..12 falls through to 300.
        Select Case Zoom_Value
            Case 0 : Return 172800
            Case 1 : Return 86400
            Case 2 : Return 57600
            Case 3 : Return 43200
            Case 4 : Return 28800
            Case 5 : Return 21600
            Case 6 : Return 14400
            Case 7 : Return 7200
            Case 8 : Return 3600
            Case 9 : Return 2400
            Case 10 : Return 1200
            Case 11 : Return 600
            Case 12 : Return 300
        End Select
        Return 300
    End Function

    Public Sub Draw()
        ' Nothing can be drawn until Set_Driver_Map has built the metafiles.
        If Speed_MF_01 Is Nothing = True Then Exit Sub
        Draw_Curve_Layer1()
        Draw_Base_Layer1()

        If BMPB1 Is Nothing = False Then BMPB1.Dispose()
        BMPB1 = New Bitmap(Curve_Box.Width, Curve_Box.Height)
        Dim G As Graphics = Graphics.FromImage(BMPB1)
        ' The curve layer goes first, so frame, gridlines, labels and the white margin sit on top
        ' of it.
        G.DrawImage(Curve_Layer1, 0, 0)
        G.DrawImage(Base_Layer1, 0, 0)
        G.Dispose()
        Curve_Box.Image = BMPB1
        If Base_BMPB1 IsNot Nothing Then Base_BMPB1.Dispose()
        ' A clean copy of the composite is kept for the cursor and selection overlays.
        Base_BMPB1 = BMPB1.Clone

        Draw_Curve_Layer2()
        Draw_Base_Layer2()

        If BMPB2 Is Nothing = False Then BMPB2.Dispose()
        BMPB2 = New Bitmap(Curve_Box2.Width, Curve_Box2.Height)
        Dim G2 As Graphics = Graphics.FromImage(BMPB2)
        G2.DrawImage(Curve_Layer2, 0, 0)
        G2.DrawImage(Base_Layer2, 0, 0)
        G2.Dispose()
        Curve_Box2.Image = BMPB2
        If Base_BMPB2 IsNot Nothing Then Base_BMPB2.Dispose()
        Base_BMPB2 = BMPB2.Clone
    End Sub

    Public Sub Draw_Line(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Data Is Nothing = True Then Exit Sub
        If Data.Count = 0 Then Exit Sub

        If e.Y < 0 OrElse e.Y > Curve_Box.Bottom Then Exit Sub

        ' Seconds per pixel = span / plot width. The mouse X minus the 30-pixel margin times that,
        ' plus Value, gives the second under the cursor.
        Dim PMS As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
        Current_Second = HScrollBar1.Value + (e.X - 30) * PMS
        If Current_Second >= 172800 OrElse Current_Second < 0 Then Exit Sub
        Current_Time = TimeSpan.FromSeconds(Current_Second).ToString
        Curve_Box.Refresh()

        ' Overlays are drawn on a clone of the clean composite, so each move starts from a chart
        ' without old crosshairs.
        Dim BMPB As Bitmap = Base_BMPB1.Clone

        Dim G As Graphics = Graphics.FromImage(BMPB)

        G.DrawLine(System.Drawing.Pens.Green, e.X, 20 + Top_Offset, e.X, Curve_Box.Height - 21 - 44)
        G.DrawLine(System.Drawing.Pens.Green, 30, e.Y, Curve_Box.Right - 30, e.Y)
        Dim FF As New Font("MingLiU", 8, FontStyle.Regular)
        Dim Ttr As Object
        Try
            Ttr = Data(Current_Second)
        Catch ex As Exception
            G.Dispose()
            FF.Dispose()
            BMPB.Dispose()
            Exit Sub
        End Try

        Dim RP As String = ""

        ' For "Trips P2" the map window is created once, placed at the top right of the screen and
        ' owned by this form. Each cursor move then recentres it on the record's Lon and Lan.
        If TripsTypeName1 = "Trips P2" Then
            Dim Lon As Long = Ttr.lon
            Dim Lan As Long = Ttr.lan

            If FormGIS Is Nothing Then
                FormGIS = New GIS
                FormGIS.Trip_Box.Tag = Lon & "," & Lan
                FormGIS.Show()
                FormGIS.Data = Data
                Dim Location As Point
                Location.X = My.Computer.Screen.Bounds.Width - FormGIS.Width
                Location.Y = 0
                FormGIS.Location = Location
                FormGIS.Owner = Me
            End If
            FormGIS.Trip_Box.Tag = Lon & "," & Lan
            FormGIS.MapCurrent()
            FormGIS.Draw_Map()

            RP = FormGIS.Draw_Trip
            ' The road name's spaces become full-width spaces before being drawn.
            RP = RP.Replace(" ", "　")
        End If

        G.DrawString("時間 : " & Current_Time, FF, Brushes.Black, 25, Curve_Box.Height - 40)
        G.DrawString("車速 : " & Ttr.Speed & " Km/hr", FF, Brushes.Black, 125, Curve_Box.Height - 40)
        G.DrawString("轉速 : " & Ttr.RPM & " RPM", FF, Brushes.Black, 250, Curve_Box.Height - 40)

        ' Distance counters: for "201" the value is in tenths of a km. Otherwise the value is
        ' divided by 6 twice, then by 2000; for example, 720000 gives 120000, then 20000, then
        ' 10.00 KM.
        If FormatType = "201" Then
            G.DrawString("區段里程 : " & Format(Ttr.Trip_Sum_Speed / 10, "0.00") & " KM", FF, Brushes.Black, 350, Curve_Box.Height - 40)
            G.DrawString("累計里程 : " & Format(Ttr.Total_Sum_Speed / 10, "0.00") & " KM", FF, Brushes.Black, 500, Curve_Box.Height - 40)
        Else
            G.DrawString("區段里程 : " & Format((Ttr.Trip_Sum_Speed \ 6 \ 6) / 2000, "0.00") & " KM", FF, Brushes.Black, 350, Curve_Box.Height - 40)
            G.DrawString("累計里程 : " & Format((Ttr.Total_Sum_Speed \ 6 \ 6) / 2000, "0.00") & " KM", FF, Brushes.Black, 500, Curve_Box.Height - 40)
        End If

        If TripsTypeName1 = "Trips P2" Then G.DrawString("道路名稱 : " & RP, FF, Brushes.Black, 650, Curve_Box.Height - 40)
        ' A flag reads ON in blue when its value is 1, otherwise OFF in black. The eight flags are
        ' spaced 75 pixels apart.
        If Val(Ttr.D0) = 1 Then G.DrawString(D0 & " : ON", FF, Brushes.Blue, 25, Curve_Box.Height - 20) Else G.DrawString(D0 & " : OFF", FF, Brushes.Black, 25, Curve_Box.Height - 20)
        If Val(Ttr.D1) = 1 Then G.DrawString(D1 & " : ON", FF, Brushes.Blue, 100, Curve_Box.Height - 20) Else G.DrawString(D1 & " : OFF", FF, Brushes.Black, 100, Curve_Box.Height - 20)
        If Val(Ttr.D2) = 1 Then G.DrawString(D2 & " : ON", FF, Brushes.Blue, 175, Curve_Box.Height - 20) Else G.DrawString(D2 & " : OFF", FF, Brushes.Black, 175, Curve_Box.Height - 20)
        If Val(Ttr.D3) = 1 Then G.DrawString(D3 & " : ON", FF, Brushes.Blue, 250, Curve_Box.Height - 20) Else G.DrawString(D3 & " : OFF", FF, Brushes.Black, 250, Curve_Box.Height - 20)
        If Val(Ttr.D4) = 1 Then G.DrawString(D4 & " : ON", FF, Brushes.Blue, 325, Curve_Box.Height - 20) Else G.DrawString(D4 & " : OFF", FF, Brushes.Black, 325, Curve_Box.Height - 20)
        If Val(Ttr.D5) = 1 Then G.DrawString(D5 & " : ON", FF, Brushes.Blue, 400, Curve_Box.Height - 20) Else G.DrawString(D5 & " : OFF", FF, Brushes.Black, 400, Curve_Box.Height - 20)
        If Val(Ttr.D6) = 1 Then G.DrawString(D6 & " : ON", FF, Brushes.Blue, 475, Curve_Box.Height - 20) Else G.DrawString(D6 & " : OFF", FF, Brushes.Black, 475, Curve_Box.Height - 20)
        If Val(Ttr.D7) = 1 Then G.DrawString(D7 & " : ON", FF, Brushes.Blue, 550, Curve_Box.Height - 20) Else G.DrawString(D7 & " : OFF", FF, Brushes.Black, 550, Curve_Box.Height - 20)
        G.Dispose()
        FF.Dispose()
        Dim Old_Image As Image = Curve_Box.Image
        Curve_Box.Image = BMPB
        ' The previous overlay is disposed, but never BMPB1, which Draw owns and disposes itself.
        If Old_Image IsNot Nothing AndAlso Old_Image IsNot BMPB1 Then Old_Image.Dispose()
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        HScrollBar1.Value = e.NewValue
        If LittleCurve_Move = False Then
            ' Maps the window to overview pixels: seconds × strip width / 172800. For example,
            ' width 900, Value 43200 and span 86400 give edges 225 and 675.
            Curve2Point.X = HScrollBar1.Value * Curve_Box2.Width / 172800
            Curve2Point.Y = (Get_Span_Tick() + HScrollBar1.Value) * Curve_Box2.Width / 172800
        End If
        Draw()
    End Sub

    Private Sub Curve_Box_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Curve_Box.Click
        ' Clicking the chart moves focus to the scrollbar, so keyboard scrolling acts on it.
        HScrollBar1.Focus()
    End Sub

    Private Sub Curve_Box_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box.MouseDown
        If e.Button = MouseButtons.Left Then
            Dim PMS As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
            ' Start of a left-drag selection, converted from pixels to seconds as in Draw_Line.
            Scale_SP = HScrollBar1.Value + (e.X - 30) * PMS
        End If
    End Sub

    Private Sub Curve_Box_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box.MouseMove
        If Data Is Nothing = True Then Exit Sub
        If Data.Count = 0 Then Exit Sub

        If e.Y < 0 OrElse e.Y > Curve_Box.Bottom Then Exit Sub

        Dim PMS As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
        ' The record is fetched here only as a guard: the handler exits when the index is out of
        ' range. Draw_Line computes its own Current_Second.
        Current_Second = (HScrollBar1.Value + (e.X - 30) * PMS) \ 2
        If Current_Second >= 172800 OrElse Current_Second < 0 Then Exit Sub
        Current_Time = TimeSpan.FromSeconds(Current_Second).ToString

        Dim Ttr As Object
        Try
            Ttr = Data(Current_Second)
        Catch ex As Exception
            Exit Sub
        End Try

        If e.Button = MouseButtons.Right Then
            Draw_Line(e)
            ' On the first right-drag move the chart is redrawn once, without the hint text, and
            ' later moves only overlay the crosshair.
            If MouseRight = False Then
                MouseRight = True
                Draw()
            End If
        ElseIf e.Button = MouseButtons.Left Then
            ' The end of the selection follows the mouse, and Draw_Scale marks both ends.
            Scale_EP = HScrollBar1.Value + (e.X - 30) * PMS
            Show_Scale = True
            Draw_Scale()
        End If
    End Sub

    Private Sub Curve_Box_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box.MouseUp
        If Show_Scale = True Then
            ' The ends are put in order, then clamped to 0..172800, so the selection can be
            ' dragged in either direction.
            If Scale_SP > Scale_EP Then
                Dim Mday As Int32 = Scale_EP
                Scale_EP = Scale_SP
                Scale_SP = Mday
            End If
            If Scale_EP > 86400 * 2 Then Scale_EP = 86400 * 2
            If Scale_SP < 0 Then Scale_SP = 0
            Show_Scale = False

            Dim Zoom_Value2 As Int32 = Zoom_Value
            Dim Span2 As Int32 = 0

            ' Picks the zoom level whose span just contains the selection; later lines override
            ' earlier ones. For example, 5000 seconds falls in 3600 to 7200, giving zoom 7 with
            ' span 7200.
            If Math.Abs(Scale_SP - Scale_EP) > 86400 Then Zoom_Value2 = 0 : Span2 = 172800
            If Math.Abs(Scale_SP - Scale_EP) <= 86400 AndAlso Math.Abs(Scale_SP - Scale_EP) > 57600 Then Zoom_Value2 = 1 : Span2 = 86400
            If Math.Abs(Scale_SP - Scale_EP) <= 57600 AndAlso Math.Abs(Scale_SP - Scale_EP) > 43200 Then Zoom_Value2 = 2 : Span2 = 57600
            If Math.Abs(Scale_SP - Scale_EP) <= 43200 AndAlso Math.Abs(Scale_SP - Scale_EP) > 28800 Then Zoom_Value2 = 3 : Span2 = 43200
            If Math.Abs(Scale_SP - Scale_EP) <= 28800 AndAlso Math.Abs(Scale_SP - Scale_EP) > 21600 Then Zoom_Value2 = 4 : Span2 = 28800
            If Math.Abs(Scale_SP - Scale_EP) <= 21600 AndAlso Math.Abs(Scale_SP - Scale_EP) > 14400 Then Zoom_Value2 = 5 : Span2 = 21600
            If Math.Abs(Scale_SP - Scale_EP) <= 14400 AndAlso Math.Abs(Scale_SP - Scale_EP) > 7200 Then Zoom_Value2 = 6 : Span2 = 14400
            If Math.Abs(Scale_SP - Scale_EP) <= 7200 AndAlso Math.Abs(Scale_SP - Scale_EP) > 3600 Then Zoom_Value2 = 7 : Span2 = 7200

            If Math.Abs(Scale_SP - Scale_EP) <= 3600 AndAlso Math.Abs(Scale_SP - Scale_EP) > 1200 Then Zoom_Value2 = 8 : Span2 = 3600
            If Math.Abs(Scale_SP - Scale_EP) <= 1200 Then Zoom_Value2 = 9 : Span2 = 2400
            If Math.Abs(Scale_SP - Scale_EP) <= 600 Then Zoom_Value2 = 10 : Span2 = 1200
            If Math.Abs(Scale_SP - Scale_EP) <= 300 Then Zoom_Value2 = 11 : Span2 = 600
            If Math.Abs(Scale_SP - Scale_EP) <= 150 Then Zoom_Value2 = 12 : Span2 = 300

            ' If the level doesn't change, the chart is only redrawn, which clears the selection
            ' lines, and the position is kept.
            If Zoom_Value = Zoom_Value2 Then
                Draw()
                Exit Sub
            Else
                Zoom_Value = Zoom_Value2
            End If

            Set_ScrollBar()

            ' The window starts at the selection start unless that would run past 172800, in which
            ' case it is aligned to the end.
            If Scale_SP + Span2 > 172800 Then HScrollBar1.Value = 172800 - Span2 Else HScrollBar1.Value = Scale_SP
            Curve2Point.X = HScrollBar1.Value * Curve_Box2.Width / 172800
            Curve2Point.Y = (Get_Span_Tick() + HScrollBar1.Value) * Curve_Box2.Width / 172800

            Draw()
        End If
        ' Any mouse-up ends right-drag mode, so the hint returns on the next redraw.
        MouseRight = False
    End Sub

    Private Sub Curve_Box2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box2.MouseDown
        If e.Button = MouseButtons.Left Then
            ' A drag starts only inside the window rectangle. It doesn't start when the rectangle
            ' already fills the strip, since there is nothing to pan.
            If e.X < Curve2Point.X Then Exit Sub
            If e.X > Curve2Point.Y Then Exit Sub
            If Curve2Point.Y - Curve2Point.X = Curve_Box2.Width Then Exit Sub
            LittleCurve_Move = True
            Curve2Start = e.X
        End If
    End Sub

    Private Sub Curve_Box2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box2.MouseMove
        If LittleCurve_Move = True AndAlso e.Button = MouseButtons.Left Then
            ' GP is positive when the mouse moves left. The rectangle shifts by it but stops at
            ' either edge, keeping its width.
            Dim GP As Int32 = Curve2Start - e.X

            If Curve2Point.X - GP < 0 Then
                Curve2Point.Y = Curve2Point.Y - Curve2Point.X
                Curve2Point.X = 0
            ElseIf Curve2Point.Y - GP > Curve_Box2.Width Then
                Curve2Point.X = Curve_Box2.Width - Curve2Point.Y + Curve2Point.X
                Curve2Point.Y = Curve_Box2.Width
            Else
                Curve2Point.X = Curve2Point.X - GP
                Curve2Point.Y = Curve2Point.Y - GP
            End If
            ' Converts the new left edge back to seconds. For example, edge 225 on a 900-pixel
            ' strip gives 43200.
            HScrollBar1.Value = Curve2Point.X * 172800 / Curve_Box2.Width

            Curve2Start = e.X
            Draw()
        End If
    End Sub

    Private Sub Curve_Box2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Curve_Box2.MouseUp
        If e.Button = MouseButtons.Left Then
            LittleCurve_Move = False
        End If
    End Sub

    Private Sub Curve_Box_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Curve_Box.SizeChanged
        ' Layers are sized from the box, so a resize needs a full redraw.
        Draw()
    End Sub

    Public Sub Draw_Scale()
        If Base_BMPB1 Is Nothing Then Exit Sub

        ' Marks both selection ends on a clone of the clean composite, replacing any previous
        ' marks.
        Dim BMPB As Bitmap = Base_BMPB1.Clone
        Dim G As Graphics = Graphics.FromImage(BMPB)
        G.DrawLine(System.Drawing.Pens.Green, Time_To_Pix(Scale_SP), 20 + Top_Offset, Time_To_Pix(Scale_SP), Curve_Box.Height - 21 - 44)
        G.DrawLine(System.Drawing.Pens.Green, Time_To_Pix(Scale_EP), 20 + Top_Offset, Time_To_Pix(Scale_EP), Curve_Box.Height - 21 - 44)
        G.Dispose()
        Dim Old_Image As Image = Curve_Box.Image
        Curve_Box.Image = BMPB
        If Old_Image IsNot Nothing AndAlso Old_Image IsNot BMPB1 Then Old_Image.Dispose()
    End Sub

    Private Sub Change_Title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Change_Title.Click

        ' The dialog is offered only once curves exist. Values shown as "不顯示" or "All" are not
        ' passed on to it.
        If Speed_MF_01 Is Nothing Then Exit Sub
        Dim FCT As New Curve_Change_Title
        FCT.Owner = Me
        FCT.Dates = FileDate
        FCT.CarID = FileCarID
        If Not StationName = "不顯示" Then FCT.StationName = StationName
        If Not LineName = "不顯示" Then FCT.LineName = LineName
        If Not DriverName = "All" Then FCT.DriverName = DriverName
        If Not DriverNumber = "All" Then FCT.DriverNumber = DriverNumber

        If FCT.ShowDialog = DialogResult.OK Then
            ' The title is rebuilt from the New* fields. The driver shows as name(number), or as
            ' whichever of the two is non-empty.
            Title = "日期：" & Format(NewDate, "yyyy-MM-dd") & " (雙日)"
            If Not NewCarID = "" Then Title = Title & "    車號：" & NewCarID
            If Not NewStationName = "" AndAlso Not NewStationName = "不顯示" Then Title = Title & "     場站：" & NewStationName
            If Not NewLineName = "" AndAlso Not NewLineName = "不顯示" Then Title = Title & "     路線：" & NewLineName
            If Not NewDriverName = "" Then
                If Not NewDriverNumber = "" Then
                    Title = Title & "     駕駛：" & NewDriverName & "(" & NewDriverNumber & ")"
                Else
                    Title = Title & "     駕駛：" & NewDriverName
                End If
            Else
                If Not NewDriverNumber = "" Then Title = Title & "     駕駛：" & NewDriverNumber
            End If

            ' The metafiles are rebuilt from Data. RPM metafiles are replaced only under the "RPM"
            ' rule, or under "Auto" when the file has RPM; otherwise the previous ones stay.
            Dim AA As New MTF_Maker.MTF_Maker(Me.CreateGraphics, Me.CreateGraphics)
            Dim SpeedScale As String = "1"
            If TripsTypeName1 = "Trips S" OrElse My.Settings.FixCurve <> 1 Then Else SpeedScale = My.Settings.Speed_Scale
            AA.Draw_Curve(Data, My.Settings.MTF_Interval, SpeedScale, My.Settings.P2P)

            Speed_MF_01 = AA.Get_Speed_MetaFile_For_01.Clone

            Speed_MF_60 = AA.Get_Speed_MetaFile_For_60.Clone
            If My.Settings.Times_Rule = "Auto" Then
                If FileRPM = True Then
                    RPM_MF_01 = AA.Get_RPM_MetaFile_For_01.Clone
                    RPM_MF_60 = AA.Get_RPM_MetaFile_For_60.Clone
                End If
            ElseIf My.Settings.Times_Rule = "RPM" Then
                RPM_MF_01 = AA.Get_RPM_MetaFile_For_01.Clone
                RPM_MF_60 = AA.Get_RPM_MetaFile_For_60.Clone
            End If

            AA.Dispose()
            AA = Nothing

            Set_ScrollBar()
            Draw()
        End If
        FCT.Dispose()
    End Sub

    Public Sub Change_Titles()
        Title = "日期：" & Format(FileDate, "yyyy-MM-dd") & " (雙日)    車號：" & FileCarID
        If My.Settings.ShowStationName AndAlso Not StationName = "不顯示" AndAlso Not StationName = "" Then Title = Title & "     場站：" & StationName
        If My.Settings.ShowLineName AndAlso Not LineName = "不顯示" AndAlso Not LineName = "" Then Title = Title & "     路線：" & LineName
        If My.Settings.ShowDriverName = True Then
            ' Comparing a String with Nothing also treats an empty string as Nothing. Name(number)
            ' is added only when both are set and the name isn't "All".
            If Not DriverName = Nothing AndAlso Not DriverNumber = Nothing Then
                If Not DriverName = "All" Then Title = Title & "     駕駛：" & DriverName & "(" & DriverNumber & ")"
            Else '出現其中一樣為空白的話
                If Not DriverNumber = Nothing Then Title = Title & "     駕駛：" & DriverNumber
            End If
        End If
    End Sub


    Private Sub Zoom_IN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom_in.Click

        ' Set_ScrollBar clamps the level if it goes past 12. The overview rectangle is recomputed
        ' afterwards from the clamped window.
        Zoom_Value = Zoom_Value + 1
        Set_ScrollBar()
        Curve2Point.X = HScrollBar1.Value * Curve_Box2.Width / 172800
        Curve2Point.Y = (Get_Span_Tick() + HScrollBar1.Value) * Curve_Box2.Width / 172800
        Draw()
    End Sub

    Private Sub Zoom_Out_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom_out.Click

        Zoom_Value = Zoom_Value - 1
        Set_ScrollBar()
        Curve2Point.X = HScrollBar1.Value * Curve_Box2.Width / 172800
        Curve2Point.Y = (Get_Span_Tick() + HScrollBar1.Value) * Curve_Box2.Width / 172800
        Draw()
    End Sub

    Private Sub Zoom_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom_All.Click
        ' Level 0 shows both days. Set_ScrollBar pulls Value back so the full span fits.
        Zoom_Value = 0
        Set_ScrollBar()
        Curve2Point.X = HScrollBar1.Value * Curve_Box2.Width / 172800
        Curve2Point.Y = (Get_Span_Tick() + HScrollBar1.Value) * Curve_Box2.Width / 172800
        Draw()
    End Sub

    Private Sub Distance_Chceck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Distance_Chceck.Click
        If HaveData = False Then Exit Sub
        ' The date part of the first record's Date_Time is used, in either of its two midnight
        ' formats, as the day for both picked times.
        Dim TS As String = Replace(Datas(0).Date_Time.ToString, " 00:00:00.0", "")
        TS = Replace(TS, " 00:00:00", "")
        Dim Pick_Start As Date

        Pick_Start = TS & " " & Format(DTP_StartTime.Value, "HH:mm:ss")
        ' A checked box moves that time to the second day.
        If Chb_Start.Checked Then Pick_Start = Pick_Start.AddDays(1)

        Dim Pick_End As Date
        Pick_End = TS & " " & Format(DTP_EndTime.Value, "HH:mm:ss")
        If Chb_End.Checked Then Pick_End = Pick_End.AddDays(1)

        If Pick_Start = Pick_End Then
            MessageBox.Show("請將查詢時間錯開")
            Exit Sub
        End If

        Dim To_Time As Date
        Dim From_Time As Date
        ' The two times may be picked in either order; From_Time always holds the earlier one.
        If Pick_Start > Pick_End Then '比較時間大小
            From_Time = Pick_End
            To_Time = Pick_Start
        Else
            From_Time = Pick_Start
            To_Time = Pick_End
        End If
        Dim Dist1 As Integer = -1
        Dim Dist2 As Integer = -1

        ' Times are matched against Datas, which still holds every record's time stamp in both
        ' text formats. The distance counter is read from Data at the same index, and the loop
        ' stops once both are found.
        For I As Integer = 0 To Data.Count - 1
            If Datas(I).Date_Time.ToString = Format(From_Time, "yyyy-MM-dd HH:mm:ss.0") Then
                Dist1 = Data(I).Total_Sum_Speed
            End If
            If Datas(I).Date_Time.ToString = Format(To_Time, "yyyy-MM-dd HH:mm:ss.0") Then
                Dist2 = Data(I).Total_Sum_Speed
            End If

            If Datas(I).Date_Time.ToString = Format(From_Time, "yyyy-MM-dd HH:mm:ss") Then
                Dist1 = Data(I).Total_Sum_Speed
            End If
            If Datas(I).Date_Time.ToString = Format(To_Time, "yyyy-MM-dd HH:mm:ss") Then
                Dist2 = Data(I).Total_Sum_Speed
            End If

            If Not Dist1 = -1 AndAlso Not Dist2 = -1 Then Exit For
        Next

        ' The distance is the change in the total counter, converted as in Draw_Line. For example,
        ' 720000 in the non-201 format gives 10.00 KM.
        Dim Dist As Integer = Dist2 - Dist1
        If FormatType = "201" Then
            Lab_Distance.Text = "區段時間查詢的里程為 " & Format(Dist / 10, "0.00") & " KM"
        Else
            Lab_Distance.Text = "區段時間查詢的里程為 " & Format((Dist \ 6 \ 6) / 2000, "0.00") & " KM"
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Target_Combo.Text = "" Then Exit Sub

        ' Marks the form as having no loaded data while the file is located.
        HaveData = False

        Dim Path As String = My.Settings.File_SavePath
        If Path = "" Then Path = My.Application.Info.DirectoryPath & "\Car_Data"
        ' The file name is the date as yyyyMMdd and the car number. A ".sor" file is tried first,
        ' then ".jas".
        Dim File As String = Path & "\" & Format(DTP_Date.Value, "yyyyMMdd") & "_" & Target_Combo.Text & ".sor"
        If My.Computer.FileSystem.FileExists(File) = False Then
            File = Path & "\" & Format(DTP_Date.Value, "yyyyMMdd") & "_" & Target_Combo.Text & ".jas"
            If My.Computer.FileSystem.FileExists(File) = False Then
                MessageBox.Show("檔案：" & File & " 不存在")
                Exit Sub
            End If
        End If

        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

        Open(File)
    End Sub

    Private Sub Show_Speed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Show_Speed.Click
        ' The button text names the action of the next click, so it is set from the state before
        ' the toggle.
        Select Case Draw_Speed
            Case False
                Show_Speed.Text = "隱藏時速曲線"
            Case True
                Show_Speed.Text = "呈現時速曲線"
        End Select
        Draw_Speed = Not Draw_Speed
        Draw()
    End Sub

    Private Sub Show_RPM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Show_RPM.Click
        Select Case Draw_RPM
            Case False
                Show_RPM.Text = "隱藏轉速曲線"
            Case True
                Show_RPM.Text = "呈現轉速曲線"
        End Select
        Draw_RPM = Not Draw_RPM
        Draw()
    End Sub

    Private Sub Btn_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Print.Click
        If HaveData = False Then Exit Sub
        Print()
    End Sub

    Public Sub Print()
        ' Prints the current chart image, landscape, through the preview dialog.
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintPreviewDialog1.Document = PrintDocument1
        Set_Preview_Print(PrintPreviewDialog1)
        PrintPreviewDialog1.ShowDialog()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The image is scaled to the page width less 25 pixels each side, keeping its aspect
        ' ratio. For example, a 1000×500 image on an 1100-wide page prints 1050×525.
        Dim PicH As Single = Curve_Box.Image.Height * ((e.PageBounds.Width - 50) / Curve_Box.Image.Width)
        e.Graphics.DrawImage(Curve_Box.Image, 25, 50, e.PageBounds.Width - 50, PicH)
    End Sub

    Private Sub Driver_Combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Driver_Combo.SelectedIndexChanged
        ' With a single driver there is nothing to switch, and before data is loaded the arrays
        ' are stale.
        If Driver_Combo.Items.Count < 2 Then Exit Sub
        If HaveData = False Then Exit Sub

        ' The combo index reads the parallel arrays directly, since Check_Driver built the items
        ' in the same order.
        DriverID = DriverIDs(Driver_Combo.SelectedIndex)
        DriverName = DriverNames(Driver_Combo.SelectedIndex)
        DriverNumber = DriverNumbers(Driver_Combo.SelectedIndex)

        Set_Driver_Map()
    End Sub

End Class
