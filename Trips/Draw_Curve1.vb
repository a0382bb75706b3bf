' Draws one vehicle's day of per-second records as speed and RPM curves, with a zoomable main
' chart, a full-day overview strip and a readout of the values under the mouse. A file is decoded
' by a decoder object loaded at run time from BrisaRel.dll. The driver list is resolved against
' Information_Driver, and Set_Driver_Map blanks the seconds of unselected drivers before MTF_Maker
' renders metafiles at two resolutions. Draw then stacks a curve layer under an axis layer for
' each picture box. HScrollBar1.Value (first visible second), its LargeChange (visible span from
' Get_Span_Tick) and Zoom_Value must stay in step, and Curve2Point mirrors them in overview
' pixels.
Imports MTF_Maker
Imports System.Drawing
Imports BrisaRel.Decoder
Public Class Draw_Curve1

    ''' <summary>
    ''' The base layers hold axes, grid, labels and the overview frame. Draw paints them over the
    ''' curve layers, so the white left margin hides any curve ink that runs past the plot edge.
    ''' </summary>
    Dim Base_Layer1 As Bitmap
    Dim Base_Layer2 As Bitmap
    Dim Curve_Layer1 As Bitmap
    Dim Curve_Layer2 As Bitmap
    ''' <summary>
    ''' Untouched copies of the last composed images. Draw_Line and Draw_Scale clone Base_BMPB1 to
    ''' add overlays, so Draw must have run before either of them.
    ''' </summary>
    Dim Base_BMPB1 As Bitmap
    Dim Base_BMPB2 As Bitmap
    ''' <summary>
    ''' These are the images assigned to the picture boxes by Draw. The overlay code never disposes
    ''' BMPB1, because Draw owns it.
    ''' </summary>
    Dim BMPB1 As Bitmap
    Dim BMPB2 As Bitmap
    ''' <summary>
    ''' True while the overview window is being dragged, so the scrollbar handler does not recompute
    ''' the window from the scrollbar.
    ''' </summary>
    Dim LittleCurve_Move As Boolean = False
    ''' <summary>
    ''' Not a coordinate pair: X is the left and Y the right pixel edge of the visible span in
    ''' Curve_Box2. The full day is X = 0, Y = Curve_Box2.Width.
    ''' </summary>
    Dim Curve2Point As New Point
    ''' <summary>
    ''' Last mouse X during an overview drag; each move shifts the window by the difference and then
    ''' stores the new X.
    ''' </summary>
    Dim Curve2Start As Integer = 0
    Dim Draw_Speed As Boolean = True
    Dim Draw_RPM As Boolean = True
    ''' <summary>
    ''' Metafiles produced by MTF_Maker. The 01 pair is used when zoomed in; the 60 pair is used at
    ''' Zoom_Value 0 and for the overview.
    ''' </summary>
    Dim Speed_MF_01 As MTF_Maker.MTF_Curve
    Dim RPM_MF_01 As MTF_Maker.MTF_Curve
    Dim Speed_MF_60 As MTF_Maker.MTF_Curve
    Dim RPM_MF_60 As MTF_Maker.MTF_Curve
    ''' <summary>
    ''' Vertical full scale of the chart. The axis labels and limit-line positions divide by these,
    ''' and they set the source rectangle height when the metafiles are drawn.
    ''' </summary>
    Dim Speed_Limit As Short = 150
    Dim RPM_Limit As Short = 15000
    ''' <summary>
    ''' Datas is the decoded file as the decoder returns it. Data is a per-second copy in which the
    ''' seconds of unselected drivers are blanked; it feeds the curves and the readout. Both are
    ''' indexed by second of day.
    ''' </summary>
    Dim Datas As ArrayList
    Dim Data As ArrayList
    ''' <summary>
    ''' Second of day under the cursor; a value outside 0 to 86399 is rejected before any lookup.
    ''' </summary>
    Dim Current_Second As Integer
    Dim Current_Time As String = ""
    ''' <summary>
    ''' Start and end seconds of a left-drag selection. MouseUp orders and clamps them and turns
    ''' their width into a zoom level.
    ''' </summary>
    Dim Scale_SP As Integer
    Dim Scale_EP As Integer
    Dim Show_Scale As Boolean = False
    Dim DV As DataView
    ''' <summary>
    ''' 0 shows the whole day, and each step up narrows the span as Get_Span_Tick defines.
    ''' Set_ScrollBar clamps it to 0..12.
    ''' </summary>
    Dim Zoom_Value As Short = 0
    ''' <summary>
    ''' Untyped, so Decode, Get_Data and the other calls on it are resolved late, at run time.
    ''' </summary>
    Dim Decoder_Object
    ''' <summary>
    ''' Pixels reserved above the plot for the title; every vertical plot coordinate adds this
    ''' value.
    ''' </summary>
    Dim Top_Offset As Integer = 20

    Dim Title As String = ""
    ''' <summary>
    ''' Display labels for the eight digital inputs, taken from settings, or the input's own name
    ''' when the setting is empty.
    ''' </summary>
    Dim D0, D1, D2, D3, D4, D5, D6, D7 As String

    ''' <summary>
    ''' Public fields that callers set before the form is shown. OtherCall, together with CarID,
    ''' Dates and FilePath, makes Load open a file directly.
    ''' </summary>
    Public StartTime As DateTime
    Public EndTime As DateTime
    Public DriverID As String
    Public DriverName As String
    Public DriverNumber As String
    Public StationName As String
    Public LineName As String
    Dim MyTitle As String = "行車曲線圖"
    Public OtherCall As Boolean = False
    Public CarID As String = ""
    Public Dates As Date = Nothing
    Public FilePath As String = ""

    ''' <summary>
    ''' Change_Title_Click builds the title from these after the title dialog returns OK.
    ''' </summary>
    Public NewDate As Date
    Public NewCarID As String
    Public NewDriverName As String
    Public NewDriverNumber As String
    Public NewLineName As String
    Public NewStationName As String

    ''' <summary>
    ''' Values read from the decoded file. FileCarID comes from the CarID field or, failing that,
    ''' from a Car_DT match on engine.
    ''' </summary>
    Dim FileDate As Date
    Dim FileCarID As String
    Dim FileCarEngine As String
    ''' <summary>
    ''' Says whether the file carries RPM; it is consulted only when the Times_Rule setting is Auto.
    ''' </summary>
    Dim FileRPM As Boolean
    ''' <summary>
    ''' Set only after a whole file has loaded; the distance check, printing and driver changes do
    ''' nothing until then.
    ''' </summary>
    Dim HaveData As Boolean = False

    Dim StartTimeInt As Integer = 0
    Dim EndTimeInt As Integer = 0

    ''' <summary>
    ''' Format code returned by Decode; "201" switches the mileage formula in the readout and in the
    ''' distance check.
    ''' </summary>
    Dim FormatType As String = ""
    ''' <summary>
    ''' Parallel arrays built by Check_Driver and indexed by Driver_Combo.SelectedIndex.
    ''' </summary>
    Dim DriverIDs() As String
    Dim DriverNames() As String
    Dim DriverNumbers() As String
    ''' <summary>
    ''' Becomes True on the first right-drag, which drops the hint text from the base layer. Every
    ''' mouse-up resets it, so the hint returns on the next full redraw.
    ''' </summary>
    Dim MouseRight As Boolean = False

    Private Sub Draw_Curve1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        ' Zoom out starts disabled because the view opens at the full day.
        Zoom_out.Enabled = False

        ' An empty setting keeps the default name for each input, so the readout always has a
        ' label.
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

        Station_Combo.DisplayMember = "Station_Name"
        Station_Combo.ValueMember = "Station_ID"
        ' Station changes rebuild the car list through Set_Target.
        Station_Combo.DataSource = Station_DT
        ' The overview window is set to full width before any file is opened.
        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

        ' With OtherCall set, the given file opens right away. Otherwise the date defaults to
        ' yesterday and nothing loads until OK is pressed.
        If OtherCall = True Then
            Other_Call()
        Else
            DTP_Date.Value = DateAdd(DateInterval.Day, -1, Now)
        End If
        ' Reset again after Other_Call so the overview window is full width whatever the load left
        ' in place.
        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

    End Sub

    Private Sub Draw_Curve1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' On Error Resume Next lets the cleanup run to the end when no file was ever loaded and
        ' these fields are still Nothing.
        On Error Resume Next
        ' Clears the DrawCurve1 reference to this form.
        DrawCurve1 = Nothing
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

    ''' <summary>
    ''' Entry point for loading a file; all the work is done in Initinal_BMPB.
    ''' </summary>
    Public Sub Open(File As String)
        Dim TimeStart As DateTime = Now
        Initinal_BMPB(File)
    End Sub

    ''' <summary>
    ''' Preselects the station and car for CarID, then loads FilePath.
    ''' </summary>
    Public Sub Other_Call()
        DTP_Date.Value = Dates
        Dim R() As DataRow = Car_DT.Select("car_id = '" & CarID & "'")
        If R.Length > 0 Then
            Dim R1() As DataRow = Station_DT.Select("station_id = '" & R(0)("station_id").ToString & "'")
            If R1.Length > 0 Then
                ' Selecting the station rebinds Target_Combo through Set_Target, which clears its
                ' text, so the car ID is written after it.
                Station_Combo.SelectedValue = R1(0)("station_id")
                Target_Combo.Text = CarID
            Else
                ' When the car or its station is missing from the tables, the combos show
                ' placeholder text but the file still opens.
                Station_Combo.Text = "無對應資料"
                Target_Combo.Text = CarID
            End If

        Else
            Station_Combo.Text = "無對應資料"
            Target_Combo.Text = "無對應資料"
        End If
        Open(FilePath)
    End Sub

    Public Sub Set_Target()
        ' Filters Car_DT to the selected station, sorted by Car_ID; Val turns an empty selection
        ' into 0. DV is kept in a field and disposed on close.
        DV = New DataView(Car_DT, "Station_ID = " & Val(Station_Combo.SelectedValue) & "", "Car_ID", DataViewRowState.CurrentRows)
        Target_Combo.DataSource = DV
        Target_Combo.DisplayMember = "Car_ID"
        Target_Combo.ValueMember = "Car_ID"
        Target_Combo.Text = ""
    End Sub

    Private Sub Station_Combo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Station_Combo.SelectedIndexChanged
        Set_Target()
    End Sub

    ''' <summary>
    ''' Loads one file from start to finish: decode, driver list, car and station lookup, title,
    ''' data copy and rendering. Each call builds a new loader and unloads it at the end. A decode
    ''' failure shows a message and returns before any data is replaced.
    ''' </summary>
    Public Sub Initinal_BMPB(File As String)
        ' A new file always starts with both curves visible.
        Draw_Speed = True
        Draw_RPM = True
        Show_Speed.Text = "隱藏時速曲線"
        Show_RPM.Text = "隱藏轉速曲線"

        Dim MyLoader2 As New LocalLoader
        MyLoader2.LoadAssembly(My.Application.Info.DirectoryPath & "\BrisaRel.dll")
        Decoder_Object = MyLoader2.CreateInstance()
        MyLoader2.Version()

        Dim TS As New Curve_Time_Select
        TS.OpenFile = True
        ' The range runs from today 00:00:00 to 23:59:59, so TotalTimes is 86400 and Sample is
        ' 14400. That exceeds 7200 and gives Zoom_Value 0, so the scroll block below is skipped
        ' and the file opens at the full day.
        StartTime = CDate(Format(Now, "yyyy-MM-dd") & " 00:00:00")
        EndTime = CDate(Format(Now, "yyyy-MM-dd") & " 23:59:59")
        Dim TotalTimes As Integer = DateDiff(DateInterval.Second, StartTime, EndTime) + 1
        Dim Sample As Integer = TotalTimes \ 6

        ' Sample is one sixth of the range in seconds, and smaller ranges pick deeper zoom levels;
        ' for example, 1000 gives level 6.
        If Sample <= 200 Then
            Zoom_Value = 9
        ElseIf Sample <= 300 Then
            Zoom_Value = 8
        ElseIf Sample <= 600 Then
            Zoom_Value = 7
        ElseIf Sample <= 1200 Then
            Zoom_Value = 6
        ElseIf Sample <= 1800 Then
            Zoom_Value = 5
        ElseIf Sample <= 2400 Then
            Zoom_Value = 4
        ElseIf Sample <= 3600 Then
            Zoom_Value = 3
        ElseIf Sample <= 4800 Then
            Zoom_Value = 2
        ElseIf Sample <= 7200 Then
            Zoom_Value = 1
        Else
            Zoom_Value = 0
        End If

        ' When zoomed in, the scrollbar starts at the page boundary that holds StartTime. For
        ' 09:30 with a 3600 s span, 34200 \ 3600 = 9, so the value is 32400.
        If Zoom_Value > 0 Then
            Dim Time_Span As Integer = Get_Span_Tick()
            Dim Distant_Time As Integer = DateDiff(DateInterval.Second, CDate(Format(StartTime, "yyyy-MM-dd 00:00:00")), StartTime)
            Dim Distant_Page As Integer = Distant_Time \ Time_Span
            Dim Scroll_Value As Integer = Distant_Page * Time_Span

            HScrollBar1.Value = Scroll_Value
            Zoom_out.Enabled = True
        End If

        Try
            ' Decode returns the format code; any exception it throws ends the load.
            FormatType = Decoder_Object.Decode(File)
        Catch ex As Exception
            MessageBox.Show("檔案無法判讀, 請通知人員處理.")
            Decoder_Object.Dispose()
            Decoder_Object = Nothing
            MyLoader2.Unload()
            MyLoader2 = Nothing
            Exit Sub
        End Try

        ' Check_Driver runs before Datas is replaced. The combo selection it makes does not reach
        ' Set_Driver_Map, because HaveData is still False.
        Check_Driver(Decoder_Object.Get_Driver.Copy)
        FileDate = Decoder_Object.Get_Date
        FileCarEngine = Decoder_Object.Get_CarEngine
        FileRPM = Decoder_Object.Check_RPM

        ' An engine match supplies the station and line; CR is reused below for the car ID.
        Dim CR() As DataRow = Car_DT.Select("Car_Engine = '" & FileCarEngine & "'")

        If CR.Length > 0 Then
            StationName = CR(0)("Station_Name").ToString
            LineName = CR(0)("Line_Name").ToString
        End If

        ' An explicit CarID takes precedence over the engine lookup; with neither, the name is
        ' "NoName".
        If CarID = "" Then
            If CR.Length > 0 Then
                FileCarID = CR(0)("Car_ID").ToString
            Else
                FileCarID = "NoName"
            End If
        Else
            FileCarID = CarID
        End If

        ' The title needs the driver, station and line values set above.
        Change_Titles()
        Datas = Decoder_Object.Get_Data.Clone
        Set_Driver_Map()

        ' The decoder is released only after its data has been copied out. HaveData is set last so
        ' the handlers wait until the load is complete.
        Decoder_Object.Dispose()
        Decoder_Object = Nothing
        MyLoader2.Unload()
        MyLoader2 = Nothing
        HaveData = True
    End Sub

    ''' <summary>
    ''' Builds Data from Datas for the selected driver, renders both metafile pairs, then resets the
    ''' scrollbar and redraws.
    ''' </summary>
    Public Sub Set_Driver_Map()

        Dim TimeStart As DateTime = Now
        Dim D As New ArrayList
        Dim DS As Item

        ' Reads exactly 86400 entries, one per second of day, so Datas must hold at least that
        ' many.
        For i As Integer = 0 To 86399

            DS = CType(Datas.Item(i), Item)
            ' "All" keeps every second. Otherwise, seconds from another driver go through
            ' ReSet_Data and carry zero speed and RPM.
            If DriverNumber = "All" Then
            ElseIf DS.Driver_Num = DriverNumber Then
            Else
                DS = ReSet_Data(DS)
            End If

            D.Add(DS)
        Next
        Data = D
        ' MTF_Maker is given two Graphics objects created from this form.
        Dim MMaker As New MTF_Maker.MTF_Maker(Me.CreateGraphics(), Me.CreateGraphics)
        Dim Scale As String = "1"
        ' Scale stays "1" for Trips S or when FixCurve is not 1; only in the other case does the
        ' Speed_Scale setting apply.
        If TripsTypeName1 = "Trips S" OrElse My.Settings.FixCurve <> 1 Then
        Else
            Scale = My.Settings.Speed_Scale
        End If

        MMaker.Draw_Curve(Data, My.Settings.MTF_Interval, Scale, My.Settings.P2P)

        ' The old metafiles are disposed before the new clones replace them.
        If Speed_MF_01 IsNot Nothing Then Speed_MF_01.Dispose()
        If RPM_MF_01 IsNot Nothing Then RPM_MF_01.Dispose()
        If Speed_MF_60 IsNot Nothing Then Speed_MF_60.Dispose()
        If RPM_MF_60 IsNot Nothing Then RPM_MF_60.Dispose()
        Speed_MF_01 = MMaker.Get_Speed_MetaFile_For_01.Clone
        RPM_MF_01 = MMaker.Get_RPM_MetaFile_For_01.Clone
        Speed_MF_60 = MMaker.Get_Speed_MetaFile_For_60.Clone
        RPM_MF_60 = MMaker.Get_RPM_MetaFile_For_60.Clone

        MMaker.Dispose()
        MMaker = Nothing
        ' Set_ScrollBar must come before Draw, because drawing reads LargeChange and Value.
        Set_ScrollBar()
        Draw()

    End Sub

    ''' <summary>
    ''' Clears every field of the record in place and returns the same record: empty strings for
    ''' text fields and zero for numbers.
    ''' </summary>
    Public Function ReSet_Data(B As Item) As Item

        B.Date_Time = ""
        B.Driver_Num = ""
        B.Speed = 0
        B.RPM = 0
        B.GPS_State = ""
        B.Lon = 0
        B.Lan = 0
        B.D0 = ""
        B.D1 = ""
        B.D2 = ""
        B.D3 = ""
        B.D4 = ""
        B.D5 = ""
        B.D6 = ""
        B.D7 = ""
        B.Trip_Sum_Speed = 0
        B.Total_Sum_Speed = 0
        B.State = ""

        Return B
    End Function

    ''' <summary>
    ''' Builds DriverIDs, DriverNames and DriverNumbers from the file's driver rows, looking up each
    ''' number in Information_Driver over Connection. With two or more rows, "All" is put in front:
    ''' rows A and B give numbers "All,A,B" and the items 全部, "A - name" and "B - name". A single
    ''' row gives just "A - name" at index 0.
    ''' </summary>
    Public Sub Check_Driver(DT As DataTable)

        Dim Sql As String = ""
        DriverID = Nothing
        DriverName = Nothing
        DriverNumber = Nothing

        Driver_Combo.Items.Clear()

        Dim Driver_IDs As String = ""
        Dim Driver_Names As String = ""
        Dim Driver_Numbers As String = ""

        Dim RD_ID As String = ""
        Dim RD_Name As String = ""

        Dim I As Integer = 1
        Dim T As String = ""

        For Each R As DataRow In DT.Rows

            ' Parameterized lookup by driver number. A number that is not in the table yields an
            ' empty ID and name but is still listed.
            Sql = "Select Driver_ID, Driver_Name From Information_Driver where Driver_Number = ?"
            Dim Cmd As New OleDb.OleDbCommand(Sql, Connection)
            Cmd.Parameters.AddWithValue("@Driver_Number", R("Driver_ID").ToString)
            Dim DR As OleDb.OleDbDataReader
            Try

                DR = Cmd.ExecuteReader

                If DR.HasRows Then
                    DR.Read()
                    RD_ID = DR("Driver_ID").ToString
                    RD_Name = DR("Driver_Name").ToString
                Else
                    RD_ID = ""
                    RD_Name = ""
                End If
                DR.Close()
            Catch ex As Exception
                GoTo Next_Driver
            End Try
            ' On the second row, the strings built so far get "All," in front, so index 0 is All
            ' and the drivers follow.
            If I = 2 Then
                Driver_IDs = "All," & Driver_IDs
                Driver_Names = "All," & Driver_Names
                Driver_Numbers = "All," & Driver_Numbers
            End If
            Driver_IDs = Driver_IDs & T & RD_ID
            Driver_Names = Driver_Names & T & RD_Name
            Driver_Numbers = Driver_Numbers & T & R("Driver_ID").ToString
Next_Driver:
            I += 1
            T = ","
        Next


        ' With no rows, the strings are empty and each array holds a single empty entry.
        DriverIDs = Driver_IDs.Split(",")
        DriverNames = Driver_Names.Split(",")
        DriverNumbers = Driver_Numbers.Split(",")
        If I > 2 Then

            Driver_Combo.Items.Add("全部")
            For K As Integer = 1 To DriverNumbers.Length - 1
                Driver_Combo.Items.Add(DriverNumbers(K) & " - " & DriverNames(K))
            Next
        Else
            Driver_Combo.Items.Add(DriverNumbers(0) & " - " & DriverNames(0))
        End If

        ' In the multi-driver case, index 0 is "All", which Set_Driver_Map treats as no filter.
        Driver_Combo.SelectedIndex = 0
        DriverID = DriverIDs(Driver_Combo.SelectedIndex)
        DriverName = DriverNames(Driver_Combo.SelectedIndex)
        DriverNumber = DriverNumbers(Driver_Combo.SelectedIndex)
    End Sub

    Public Sub Draw_Curve_Layer1()
        '############ Curve
        If Curve_Layer1 IsNot Nothing Then Curve_Layer1.Dispose()
        ' The layer is 44 pixels shorter than Curve_Box, leaving the bottom strip for Draw_Line's
        ' readout.
        Curve_Layer1 = New Bitmap(Curve_Box.Width, Curve_Box.Height - 44)

        Dim G1 As Graphics
        G1 = Graphics.FromImage(Curve_Layer1)

        ' Zoom 0 uses the 60 metafiles, and any zoom-in uses the 01 ones. The source rectangle
        ' starts at HScrollBar1.Value, is one span wide and is as tall as the limit; the
        ' destination is the plot box from x = 30 to Right - 30.
        If Zoom_Value = 0 Then

            ' RPM is drawn first so the speed curve is painted over it.
            If Draw_RPM = True Then
                RPM_MF_60.Draw(G1, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 40 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick, RPM_Limit))
            End If

            If Draw_Speed = True Then

                Speed_MF_60.Draw(G1, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 41 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick, Speed_Limit))
            End If

        Else

            If Draw_RPM = True Then
                RPM_MF_01.Draw(G1, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 40 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick, RPM_Limit))
            End If

            If Draw_Speed = True Then
                Speed_MF_01.Draw(G1, New Rectangle(30, 20 + Top_Offset, Curve_Box.Right - 60, Curve_Box.Bottom - 41 - Top_Offset - 44), New Rectangle(HScrollBar1.Value, 0, Get_Span_Tick, Speed_Limit))
            End If


        End If
        G1.Dispose()

    End Sub

    Public Sub Draw_Curve_Layer2()
        '############ Curve2

        If Curve_Layer2 IsNot Nothing Then Curve_Layer2.Dispose()
        ' The overview always covers the whole day with the 60 metafiles, whatever the zoom and
        ' scroll position.
        Curve_Layer2 = New Bitmap(Curve_Box2.Width - 2, Curve_Box2.Height - 2)

        Dim G1 As Graphics
        G1 = Graphics.FromImage(Curve_Layer2)
        Dim Span As Integer = 86400
        If Draw_RPM = True Then
            RPM_MF_60.Draw(G1, New Rectangle(2, 0, Curve_Box2.Width, Curve_Box2.Height), New Rectangle(0, 0, Span, RPM_Limit))
        End If

        If Draw_Speed = True Then
            Speed_MF_60.Draw(G1, New Rectangle(2, 0, Curve_Box2.Width, Curve_Box2.Height), New Rectangle(0, 0, Span, Speed_Limit))
        End If

        G1.Dispose()
    End Sub

    Public Sub Draw_Base_Layer1()
        Dim Car_Rows() As DataRow
        Dim Event_Name As String

        If Base_Layer1 IsNot Nothing Then Base_Layer1.Dispose()
        Base_Layer1 = New Bitmap(Curve_Box.Width, Curve_Box.Height)

        Dim G As Graphics
        G = Graphics.FromImage(Base_Layer1)

        Dim Pen_Box As New Pen(Color.Gray)
        Pen_Box.Width = 1
        Dim Pen_Line As New Pen(Color.Gray)
        Pen_Line.Width = 1
        Pen_Line.DashStyle = Drawing2D.DashStyle.Dash
        Pen_Line.DashPattern = New Single() {3, 3, 3, 3}

        ' Plot frame from x = 30 to Right - 30 and from y = 20 + Top_Offset to Bottom - 65. The
        ' curve layer target and the overlay lines use the same bounds.
        G.DrawLine(Pen_Box, 30, 20 + Top_Offset, Curve_Box.Right - 30, 20 + Top_Offset)
        G.DrawLine(Pen_Box, 30, Curve_Box.Bottom - 21 - 44, Curve_Box.Right - 30, Curve_Box.Bottom - 21 - 44)
        G.DrawLine(Pen_Box, 30, 20 + Top_Offset, 30, Curve_Box.Bottom - 21 - 44)
        G.DrawLine(Pen_Box, Curve_Box.Right - 30, 20 + Top_Offset, Curve_Box.Right - 30, Curve_Box.Bottom - 21 - 44)

        ' The left margin is filled white over the curve layer so lines leaving the plot do not
        ' show under the speed labels.
        Dim Points(3) As Drawing.PointF
        Points(0).X = 0
        Points(0).Y = 0
        Points(1).X = 29
        Points(1).Y = 0
        Points(2).X = 29
        Points(2).Y = Curve_Box.Height
        Points(3).X = 0
        Points(3).Y = Curve_Box.Height
        G.FillPolygon(Brushes.White, Points)

        Points(0).X = Curve_Box.Right - 29
        Points(0).Y = 0
        Points(1).X = Curve_Box.Right
        Points(1).Y = 0
        Points(2).X = Curve_Box.Right
        Points(2).Y = Curve_Box.Height - 44
        Points(3).X = Curve_Box.Right - 29
        Points(3).Y = Curve_Box.Height - 44

        ' The plot height is split into 30 ticks.
        Dim Y_Space As Double = (Curve_Box.Bottom - 41 - Top_Offset - 44) / 30
        Dim Font_Normal As New Font("Microsoft JhengHei", 10, FontStyle.Regular)
        Dim Font_Scale As New Font("Microsoft JhengHei", 6, FontStyle.Regular)

        Dim SF As New Drawing.StringFormat()
        SF.Alignment = StringAlignment.Center

        ' Left ticks are Y_Space apart. Even ticks are labelled with speed Speed_Limit - 5 × I, so
        ' with 150 the labels run from 140 at I = 2 down to 0 at I = 30.
        For I As Integer = 1 To 30
            G.DrawLine(Pen_Box, 30, 20 + CLng(Y_Space * I) \ 1 + Top_Offset, 27, 20 + Top_Offset + CLng(Y_Space * I) \ 1)
            If I Mod 2 = 0 Then G.DrawString(Speed_Limit - 10 * I / 2, Font_Normal, Brushes.Red, 13, 12 + Top_Offset + CLng(Y_Space * I) \ 1, SF)
        Next

        ' Right ticks mirror the left ones. Every even tick gets a dashed grid line across the
        ' plot, but only those in the lower half (I > 15) get an RPM label; I = 16 gives (15000 -
        ' 8000) \ 1000 = 7K.
        For I As Integer = 1 To 30
            G.DrawLine(Pen_Box, Curve_Box.Right - 30, 20 + Top_Offset + CLng(Y_Space * I) \ 1, Curve_Box.Right - 27, 20 + Top_Offset + CLng(Y_Space * I) \ 1)

            If I Mod 2 = 0 Then
                If I > 15 Then G.DrawString((RPM_Limit - 1000 * I / 2) \ 1000 & "K", Font_Normal, Brushes.DeepSkyBlue, Curve_Box.Right - 15, 12 + Top_Offset + CLng(Y_Space * I) \ 1, SF)
                G.DrawLine(Pen_Line, 30, 20 + Top_Offset + CLng(Y_Space * I) \ 1, Curve_Box.Right - 30, 20 + Top_Offset + CLng(Y_Space * I) \ 1)
            End If
        Next

        G.DrawString("Km/hr", Font_Normal, Brushes.Black, 20, Top_Offset, SF)
        G.DrawString("RPM", Font_Normal, Brushes.Black, Curve_Box.Right - 15, Top_Offset, SF)

        Dim Speed_Event As Integer = 0
        Dim RPM_Event As Integer = 0

        ' Enabled event rules give the default Speed and RPM1 thresholds; a later matching row
        ' replaces an earlier one.
        For Each R As DataRow In Event_Value_DT.Rows
            If CDbl(R("Enable").ToString) = 1 Then
                Event_Name = R("Event_Name").ToString
                If Event_Name = "Speed" Then
                    Speed_Event = Val(R("Check_Value").ToString)
                ElseIf Event_Name = "RPM1" Then
                    RPM_Event = Val(R("Check_Value").ToString)
                End If
            End If
        Next

        ' A per-car limit that is neither empty nor "0" overrides the event value.
        Car_Rows = Car_DT.Select("Car_ID = '" & FileCarID & "'")
        If Car_Rows.Length > 0 Then
            If Car_Rows(0)("Speed_Limit").ToString = "" OrElse Car_Rows(0)("Speed_Limit").ToString = "0" Then
            Else
                Speed_Event = Val(Car_Rows(0)("Speed_Limit").ToString)
            End If

            If Car_Rows(0)("RPM_Limit").ToString = "" OrElse Car_Rows(0)("RPM_Limit").ToString = "0" Then
            Else
                RPM_Event = Val(Car_Rows(0)("RPM_Limit").ToString)
            End If
        End If

        If Speed_Event > 0 Then
            ' The tick offset from the top is 30 - Speed_Event * 30 / Speed_Limit. Speed_Event = 90
            ' with 150 gives 12 ticks down.
            Dim K As Integer = Y_Space * (30 - ((Speed_Event * 30) / Speed_Limit))
            Dim P As New Pen(Color.Red, 2)
            G.DrawLine(P, 30, 20 + Top_Offset + K, Curve_Box.Right - 30, 20 + Top_Offset + K)
        End If
        ' Uses the same scale as the RPM labels: RPM_Event 3000 gives 30 - 6 = 24 ticks down, the
        ' row labelled 3K.
        If RPM_Event > 0 Then
            Dim K As Integer = Y_Space * (30 - (RPM_Event * 30) / RPM_Limit)
            Dim P As New Pen(Color.DeepSkyBlue, 2)
            P.DashStyle = Drawing2D.DashStyle.Custom
            P.DashPattern = New Single() {5, 5}
            G.DrawLine(P, 30, 20 + Top_Offset + K, Curve_Box.Right - 30, 20 + Top_Offset + K)
        End If

        ' Time tick spacing in seconds for each zoom level; a level outside 0..12 keeps 3600.
        Dim XTick As Integer = 3600
        Select Case Zoom_Value
            Case 0
                XTick = 7200
            Case 1
                XTick = 7200
            Case 2
                XTick = 3600
            Case 3
                XTick = 3600
            Case 4
                XTick = 1800
            Case 5
                XTick = 1800
            Case 6
                XTick = 1200
            Case 7
                XTick = 600
            Case 8
                XTick = 300
            Case 9
                XTick = 120
            Case 10
                XTick = 60
            Case 11
                XTick = 30
            Case 12
                XTick = 15
        End Select

        SF.FormatFlags = 0
        SF.Alignment = StringAlignment.Center

        Pen_Line.Color = Color.Red

        Dim YYY As Boolean = False

        ' Every multiple of XTick in the day is a candidate tick, and only those mapping strictly
        ' inside the frame get a label and a dashed red line. TimeSpan prints 86400 as
        ' "1.00:00:00", so that tick is relabelled 00:00; the others keep their first five
        ' characters, HH:mm.
        For I As Integer = 0 To 86400 / XTick
            Dim Vt As Integer = Time_To_Pix(I * XTick)
            If Vt > 29 AndAlso Vt < Curve_Box.Right - 29 Then

                Dim XT As TimeSpan = TimeSpan.FromSeconds(I * XTick)
                If XT.ToString = "1.00:00:00" Then
                    G.DrawString("00:00", Font_Normal, Brushes.Black, Vt, Curve_Box.Bottom - 20 - 44, SF)
                    EndTimeInt = 86400
                Else
                    G.DrawString(TimeSpan.FromSeconds(I * XTick).ToString.Remove(5), Font_Normal, Brushes.Black, Vt, Curve_Box.Bottom - 20 - 44, SF)
                    If YYY = False Then
                        StartTimeInt = I * XTick
                        YYY = True
                    Else
                        EndTimeInt = I * XTick
                    End If
                End If

                G.DrawLine(Pen_Line, Vt, 20 + Top_Offset, Vt, Curve_Box.Bottom - 21 - 44)
            End If
        Next

        ' The title is centred over the chart in a larger underlined font.
        Font_Normal = New Font("Microsoft JhengHei", 12, FontStyle.Underline)
        G.DrawString(Title, Font_Normal, Brushes.Blue, Curve_Box.Width \ 2, 12, SF)

        ' The hint stays at fixed coordinates until the first right-drag.
        If MouseRight = False Then
            G.DrawString("請在曲線圖上按壓滑鼠右鍵  以顯示該車輛的完整資訊", New Font("Microsoft JhengHei", 12, FontStyle.Bold), Brushes.Black, 475, 485, SF)
        End If
        G.Dispose()

    End Sub

    Public Sub Draw_Base_Layer2()
        '############ Base_Layer2
        If Base_Layer2 IsNot Nothing Then Base_Layer2.Dispose()
        Base_Layer2 = New Bitmap(Curve_Box2.Width, Curve_Box2.Height)

        Dim G As Graphics
        G = Graphics.FromImage(Base_Layer2)


        Dim Pen_Red As New Pen(Color.Red)
        Pen_Red.Width = 2

        ' The red frame's vertical edges sit at Curve2Point.X and Curve2Point.Y.
        Dim P1 As Integer = Curve2Point.X
        Dim P2 As Integer = Curve2Point.Y

        G.DrawLine(Pen_Red, P1, 0, P2, 0)
        G.DrawLine(Pen_Red, P1, Curve_Box2.Height, P2, Curve_Box2.Height)
        G.DrawLine(Pen_Red, P1, 0, P1, Curve_Box2.Height)
        G.DrawLine(Pen_Red, P2, 0, P2, Curve_Box2.Height)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Maps a second of day to a Curve_Box x. Pixels per second is the plot width divided by
    ''' LargeChange, then measured from the scroll start and offset by the 30-pixel margin. With
    ''' Right 1000, a full-day span and Value 0, second 43200 gives 43200 × 940 / 86400 + 30 = 500.
    ''' </summary>
    Public Function Time_To_Pix(Current_Second As Integer) As Integer
        On Error Resume Next

        Dim UU As Double = CDbl(Curve_Box.Right - 60) / CDbl(HScrollBar1.LargeChange)

        Return (Current_Second - HScrollBar1.Value) * UU + 30
    End Function

    ''' <summary>
    ''' Sets the scrollbar page from Zoom_Value, keeps the window inside the data, and clamps the
    ''' zoom level and the zoom button states.
    ''' </summary>
    Public Sub Set_ScrollBar()
        HScrollBar1.Minimum = 0
        HScrollBar1.LargeChange = Get_Span_Tick()
        HScrollBar1.SmallChange = Get_Span_Tick() / 10
        If Curve_Box.Image Is Nothing Then Exit Sub
        ' Keeps the end of the window inside the metafile width; the check is skipped before the
        ' first image is shown.
        If HScrollBar1.Value + HScrollBar1.LargeChange > Speed_MF_01.Width Then
            HScrollBar1.Value = Speed_MF_01.Width - HScrollBar1.LargeChange
        End If

        'ScrollBar倒底是有多大呢 
        '86400/Page_Size(預設為10) = 8640  也就是HScrollBar1上面的Thumb最小為1/8640值,所以當放大到(86400*2) / LargeChange > 8640 時
        'Thumb會等於最小值1
        If Zoom_Value <= 0 Then
            Zoom_out.Enabled = False
            Zoom_Value = 0
        Else
            Zoom_out.Enabled = True
        End If

        If Zoom_Value >= 12 Then
            Zoom_in.Enabled = False
            Zoom_Value = 12
        Else
            Zoom_in.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Span of the visible window in seconds for each zoom level: the day divided by 2, 3, 4 and so
    ''' on up to 576, so level 7 gives 3600. Any level not listed, including 13 to 15, falls through
    ''' to 150 seconds.
    ''' </summary>
    Public Function Get_Span_Tick() As Integer
        Select Case Zoom_Value
            Case 0
                Return 86400
            Case 1
                Return 86400 \ 2  '12小時
            Case 2
                Return 86400 \ 3  '8小時
            Case 3
                Return 86400 \ 4 '6小時
            Case 4
                Return 86400 \ 6 '4小時
            Case 5
                Return 86400 \ 8 '3小時
            Case 6
                Return 86400 \ 12 '2小時
            Case 7
                Return 86400 \ 24 '1小時
            Case 8
                Return 86400 \ 48 '30分
            Case 9
                Return 86400 \ 72 '20分
            Case 10
                Return 86400 \ 144 '10分
            Case 11
                Return 86400 \ 288 '5分
            Case 12
                Return 86400 \ 576 '2.5分
            Case 13
            Case 14
            Case 15
        End Select
        Return 86400 \ 576
    End Function

    Public Sub Draw()

        ' Does nothing until the metafiles exist.
        If Speed_MF_01 Is Nothing Then Exit Sub

        Draw_Curve_Layer1()
        Draw_Base_Layer1()

        If BMPB1 IsNot Nothing Then BMPB1.Dispose()
        BMPB1 = New Bitmap(Curve_Box.Width, Curve_Box.Height)

        Dim G As Graphics

        G = Graphics.FromImage(BMPB1)
        ' The curve layer goes down first and the axis layer on top, so the frame, grid and margin
        ' stay visible.
        G.DrawImage(Curve_Layer1, 0, 0)
        G.DrawImage(Base_Layer1, 0, 0)
        G.Dispose()

        Curve_Box.Image = BMPB1
        If Base_BMPB1 IsNot Nothing Then Base_BMPB1.Dispose()
        ' This clone is the clean background that the overlays start from.
        Base_BMPB1 = BMPB1.Clone

        Draw_Curve_Layer2()
        Draw_Base_Layer2()

        If BMPB2 IsNot Nothing Then BMPB2.Dispose()
        BMPB2 = New Bitmap(Curve_Box2.Width, Curve_Box2.Height)
        G = Graphics.FromImage(BMPB2)

        G.DrawImage(Curve_Layer2, 0, 0)
        G.DrawImage(Base_Layer2, 0, 0)
        G.Dispose()

        Curve_Box2.Image = BMPB2
        If Base_BMPB2 IsNot Nothing Then Base_BMPB2.Dispose()
        Base_BMPB2 = BMPB2.Clone
    End Sub

    ''' <summary>
    ''' Draws the right-button crosshair and the readout for the second under the cursor, on a clone
    ''' of Base_BMPB1.
    ''' </summary>
    Public Sub Draw_Line(e As MouseEventArgs)

        If Data Is Nothing OrElse Data.Count = 0 Then Exit Sub
        If e.Y < 0 OrElse e.Y > Curve_Box.Bottom Then Exit Sub

        '################ 有這一段 , 如要秒級 , 就會省略轉換時的資料正確性 

        Dim XT As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
        ' XT is seconds per pixel. With Right 1000 at full day it is 86400 / 940 ≈ 91.9, so X =
        ' 500 maps to 470 × 91.9 ≈ 43200, which is 12:00:00.
        Current_Second = (HScrollBar1.Value) + (e.X - 30) * XT

        If Current_Second >= 86400 OrElse Current_Second < 0 Then Exit Sub

        '######################################

        Current_Time = TimeSpan.FromSeconds(Current_Second).ToString

        Curve_Box.Refresh()

        Dim BMPB As Bitmap = Base_BMPB1.Clone
        Dim g As Graphics = Graphics.FromImage(BMPB)
        g.DrawLine(Pens.Green, e.X, 20 + Top_Offset, e.X, Curve_Box.Height - 21 - 44)
        g.DrawLine(Pens.Green, 30, e.Y, Curve_Box.Right - 30, e.Y)
        Dim F As New Font("MingLiU", 8, FontStyle.Regular)

        ' Declared as Object, so the record's fields are read late-bound. An index past the end of
        ' Data ends the draw after the bitmap and font are released.
        Dim Item As Object
        Try
            Item = Data.Item(Current_Second)
        Catch ex As Exception
            g.Dispose()
            F.Dispose()
            BMPB.Dispose()
            Exit Sub
        End Try

        Dim RoadName As String = ""
        ' For Trips P2, the map window is created once, placed at the screen's top-right and owned
        ' by this form. Each move re-centres it on the record's coordinates and returns the road
        ' name.
        If TripsTypeName1 = "Trips P2" Then
            Dim Lon As Long = Item.lon
            Dim Lan As Long = Item.lan
            If FormGIS Is Nothing Then
                FormGIS = New GIS
                FormGIS.Trip_Box.Tag = Lon & "," & Lan
                FormGIS.Show()
                FormGIS.Data = Data
                Dim tmp_Point As New Point

                tmp_Point.X = (My.Computer.Screen.Bounds.Width) - (FormGIS.Width)
                tmp_Point.Y = 0
                FormGIS.Location = tmp_Point
                FormGIS.Owner = Me
            End If
            FormGIS.Trip_Box.Tag = Lon & "," & Lan
            FormGIS.MapCurrent()
            FormGIS.Draw_Map()
            RoadName = FormGIS.Draw_Trip()

            ' Spaces in the road name become ideographic spaces (U+3000).
            RoadName = RoadName.Replace(" ", ChrW(12288))
        End If

        g.DrawString("時間 : " & Current_Time, F, Brushes.Black, 25, Curve_Box.Height - 40)
        g.DrawString("車速 : " & Item.Speed & " Km/hr", F, Brushes.Black, 125, Curve_Box.Height - 40)
        g.DrawString("轉速 : " & Item.RPM & " RPM", F, Brushes.Black, 250, Curve_Box.Height - 40)
        ' Format 201 counts mileage in tenths of a km. The other format is divided by 6, by 6 and
        ' by 2000, so 72000 gives 2000 / 2000 = 1.00 km.
        If FormatType = "201" Then
            g.DrawString("區段里程 : " & Format(Item.Trip_Sum_Speed / 10, "0.00") & " KM", F, Brushes.Black, 350, Curve_Box.Height - 40)
            g.DrawString("累計里程 : " & Format(Item.Total_Sum_Speed / 10, "0.00") & " KM", F, Brushes.Black, 500, Curve_Box.Height - 40)
        Else
            g.DrawString("區段里程 : " & Format((Item.Trip_Sum_Speed \ 6 \ 6) / 2000, "0.00") & " KM", F, Brushes.Black, 350, Curve_Box.Height - 40)
            g.DrawString("累計里程 : " & Format((Item.Total_Sum_Speed \ 6 \ 6) / 2000, "0.00") & " KM", F, Brushes.Black, 500, Curve_Box.Height - 40)

        End If

        If TripsTypeName1 = "Trips P2" Then
            g.DrawString("道路名稱 : " & RoadName, F, Brushes.Black, 650, Curve_Box.Height - 40)
        End If


        ' Each input shows ON in blue when its value reads 1, and OFF in black otherwise; the
        ' eight labels are 75 pixels apart on the bottom line.
        If Val(Item.D0) = 1 Then
            g.DrawString(D0 & " : ON", F, Brushes.Blue, 25, Curve_Box.Height - 20)
        Else
            g.DrawString(D0 & " : OFF", F, Brushes.Black, 25, Curve_Box.Height - 20)
        End If

        If Val(Item.D1) = 1 Then
            g.DrawString(D1 & " : ON", F, Brushes.Blue, 100, Curve_Box.Height - 20)
        Else
            g.DrawString(D1 & " : OFF", F, Brushes.Black, 100, Curve_Box.Height - 20)
        End If

        If Val(Item.D2) = 1 Then
            g.DrawString(D2 & " : ON", F, Brushes.Blue, 175, Curve_Box.Height - 20)
        Else
            g.DrawString(D2 & " : OFF", F, Brushes.Black, 175, Curve_Box.Height - 20)
        End If

        If Val(Item.D3) = 1 Then
            g.DrawString(D3 & " : ON", F, Brushes.Blue, 250, Curve_Box.Height - 20)
        Else
            g.DrawString(D3 & " : OFF", F, Brushes.Black, 250, Curve_Box.Height - 20)
        End If

        If Val(Item.D4) = 1 Then
            g.DrawString(D4 & " : ON", F, Brushes.Blue, 325, Curve_Box.Height - 20)
        Else
            g.DrawString(D4 & " : OFF", F, Brushes.Black, 325, Curve_Box.Height - 20)
        End If


        If Val(Item.D5) = 1 Then
            g.DrawString(D5 & " : ON", F, Brushes.Blue, 400, Curve_Box.Height - 20)
        Else
            g.DrawString(D5 & " : OFF", F, Brushes.Black, 400, Curve_Box.Height - 20)
        End If

        If Val(Item.D6) = 1 Then
            g.DrawString(D6 & " : ON", F, Brushes.Blue, 475, Curve_Box.Height - 20)
        Else
            g.DrawString(D6 & " : OFF", F, Brushes.Black, 475, Curve_Box.Height - 20)
        End If

        If Val(Item.D7) = 1 Then
            g.DrawString(D7 & " : ON", F, Brushes.Blue, 550, Curve_Box.Height - 20)
        Else
            g.DrawString(D7 & " : OFF", F, Brushes.Black, 550, Curve_Box.Height - 20)
        End If

        g.Dispose()
        F.Dispose()
        ' The new overlay replaces the previous image, which is disposed unless it is BMPB1, still
        ' owned by Draw.
        Dim Old_Image As Image = Curve_Box.Image
        Curve_Box.Image = BMPB
        If Old_Image IsNot Nothing AndAlso Old_Image IsNot BMPB1 Then Old_Image.Dispose()

    End Sub

    Private Sub HScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrollBar1.Scroll
        HScrollBar1.Value = e.NewValue

        ' During an overview drag the overview sets the scrollbar, so the rectangle is not
        ' recomputed here. Otherwise Value 21600, span 3600 and width 800 give edges 200 and 233.
        If LittleCurve_Move = False Then
            Curve2Point.X = (HScrollBar1.Value * Curve_Box2.Width / 86400)
            Curve2Point.Y = ((Get_Span_Tick + HScrollBar1.Value) * Curve_Box2.Width / 86400)
        End If

        Draw()
    End Sub

    Private Sub Curve_Box_Click(sender As Object, e As EventArgs) Handles Curve_Box.Click
        ' Moves focus to the scrollbar so key presses go to it.
        HScrollBar1.Focus()
    End Sub

    Private Sub Curve_Box_MouseDown(sender As Object, e As MouseEventArgs) Handles Curve_Box.MouseDown

        ' A left press records the selection start in seconds, using the same mapping as
        ' Draw_Line.
        If e.Button = MouseButtons.Left Then
            Dim XT As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
            Scale_SP = (HScrollBar1.Value) + (e.X - 30) * XT
        End If
    End Sub

    Private Sub Curve_Box_MouseMove(sender As Object, e As MouseEventArgs) Handles Curve_Box.MouseMove
        If Data Is Nothing OrElse Data.Count = 0 Then Exit Sub
        If e.Y < 0 OrElse e.Y > Curve_Box.Bottom Then Exit Sub

        ' The second computed here only gates the handler: one outside the day or past the end of
        ' Data stops it, and Draw_Line computes its own.
        Dim XT As Double = Get_Span_Tick() / (Curve_Box.Right - 60)
        Current_Second = ((HScrollBar1.Value) + (e.X - 30) * XT) \ 2
        If Current_Second >= 86400 OrElse Current_Second < 0 Then Exit Sub

        Current_Time = TimeSpan.FromSeconds(Current_Second).ToString
        Dim item As Object
        Try
            item = Data.Item(Current_Second)
        Catch ex As Exception
            Exit Sub
        End Try

        If e.Button = MouseButtons.Right Then
            Draw_Line(e)
            ' The first right-drag sets MouseRight and redraws, so the hint text disappears.
            If MouseRight = False Then
                MouseRight = True
                Draw()
            End If

        ElseIf e.Button = MouseButtons.Left Then  '放大縮小圖形

            ' The selection end in seconds; Draw_Scale marks both ends of the selection.
            Scale_EP = (HScrollBar1.Value) + (e.X - 30) * XT
            Show_Scale = True
            Draw_Scale()
        End If

    End Sub

    Private Sub Curve_Box_MouseUp(sender As Object, e As MouseEventArgs) Handles Curve_Box.MouseUp
        ' Turns a left-drag selection into a zoom level and a scroll position.
        If Show_Scale = True Then
            Dim TmpX As Integer
            Dim TmpZoom As Integer
            Dim Span As Integer
            If Scale_SP > Scale_EP Then
                TmpX = Scale_EP
                Scale_EP = Scale_SP
                Scale_SP = TmpX
            End If
            If Scale_EP > 86400 Then Scale_EP = 86400
            If Scale_SP < 0 Then Scale_SP = 0

            Show_Scale = False
            TmpZoom = Zoom_Value
            Span = 0
            ' The width thresholds choose the level whose span covers the selection, and Span
            ' equals Get_Span_Tick for that level. Checks further down override for narrower
            ' widths: 300 gives 10, 150 gives 11, 75 gives 12. A drag from 36000 to 37000 (1000 s)
            ' gives level 8, span 1800, start 36000.
            If Math.Abs(Scale_SP - Scale_EP) > 43200 Then
                TmpZoom = 0
                Span = 86400
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 43200 AndAlso Math.Abs(Scale_SP - Scale_EP) > 28800 Then
                TmpZoom = 1
                Span = 43200
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 28800 AndAlso Math.Abs(Scale_SP - Scale_EP) > 21600 Then
                TmpZoom = 2
                Span = 28800
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 21600 AndAlso Math.Abs(Scale_SP - Scale_EP) > 14400 Then
                TmpZoom = 3
                Span = 21600
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 14400 AndAlso Math.Abs(Scale_SP - Scale_EP) > 10800 Then
                TmpZoom = 4
                Span = 14400
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 10800 AndAlso Math.Abs(Scale_SP - Scale_EP) > 7200 Then
                TmpZoom = 5
                Span = 10800
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 7200 AndAlso Math.Abs(Scale_SP - Scale_EP) > 3600 Then
                TmpZoom = 6
                Span = 7200
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 3600 AndAlso Math.Abs(Scale_SP - Scale_EP) > 1800 Then
                TmpZoom = 7
                Span = 3600
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 1800 AndAlso Math.Abs(Scale_SP - Scale_EP) > 600 Then
                TmpZoom = 8
                Span = 1800
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 600 Then
                TmpZoom = 9
                Span = 1200
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 300 Then
                TmpZoom = 10
                Span = 600
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 150 Then
                TmpZoom = 11
                Span = 300
            End If

            If Math.Abs(Scale_SP - Scale_EP) <= 75 Then
                TmpZoom = 12
                Span = 150
            End If

            ' At the same level, only a redraw happens; it removes the selection lines without
            ' moving the view.
            If Zoom_Value = TmpZoom Then
                Draw()
                Exit Sub
            End If

            Zoom_Value = TmpZoom
            Set_ScrollBar()

            ' The start is pulled back so the window ends at 86400; a start of 85000 with span
            ' 1800 becomes 84600.
            If Scale_SP + Span > 86400 Then
                HScrollBar1.Value = 86400 - Span
            Else
                HScrollBar1.Value = Scale_SP
            End If

            Curve2Point.X = (HScrollBar1.Value * Curve_Box2.Width / 86400)
            Curve2Point.Y = ((Get_Span_Tick + HScrollBar1.Value) * Curve_Box2.Width / 86400)

            Draw()
        End If
        ' Any button release ends the right-button state.
        MouseRight = False
    End Sub

    Private Sub Curve_Box2_MouseDown(sender As Object, e As MouseEventArgs) Handles Curve_Box2.MouseDown
        ' A drag starts only inside the red window and only when zoomed in; at full width there is
        ' nothing to move.
        If e.Button = MouseButtons.Left AndAlso e.X >= Curve2Point.X AndAlso e.X <= Curve2Point.Y AndAlso (Curve2Point.Y - Curve2Point.X) <> Curve_Box2.Width Then

            LittleCurve_Move = True
            Curve2Start = e.X
        End If
    End Sub

    Private Sub Curve_Box2_MouseMove(sender As Object, e As MouseEventArgs) Handles Curve_Box2.MouseMove
        If LittleCurve_Move = True AndAlso e.Button = MouseButtons.Left Then
            ' Moves the window by the mouse delta, clamped so it keeps its width at either edge.
            ' The left edge then becomes the scroll start: X 200 of width 800 gives 21600.
            Dim Dist As Integer = Curve2Start - e.X
            If Curve2Point.X - Dist < 0 Then
                Curve2Point.Y = Curve2Point.Y - Curve2Point.X
                Curve2Point.X = 0
            ElseIf Curve2Point.Y - Dist > Curve_Box2.Width Then
                Curve2Point.X = Curve_Box2.Width - Curve2Point.Y + Curve2Point.X
                Curve2Point.Y = Curve_Box2.Width
            Else
                Curve2Point.X = Curve2Point.X - Dist
                Curve2Point.Y = Curve2Point.Y - Dist
            End If
            HScrollBar1.Value = ((Curve2Point.X * 86400) / Curve_Box2.Width)
            Curve2Start = e.X
            Draw()
        End If
    End Sub

    Private Sub Curve_Box2_MouseUp(sender As Object, e As MouseEventArgs) Handles Curve_Box2.MouseUp
        If e.Button = MouseButtons.Left Then
            LittleCurve_Move = False
        End If
    End Sub

    Private Sub Curve_Box_SizeChanged(sender As Object, e As EventArgs) Handles Curve_Box.SizeChanged
        Draw()
    End Sub

    Public Sub Draw_Scale()

        ' Overlays the two selection edges on a clean clone; Time_To_Pix turns their seconds into
        ' pixels.
        If Base_BMPB1 Is Nothing Then Exit Sub

        Dim BMPB As Bitmap = Base_BMPB1.Clone
        Dim g As Graphics = Graphics.FromImage(BMPB)

        g.DrawLine(Pens.Green, Time_To_Pix(Scale_SP), 20 + Top_Offset, Time_To_Pix(Scale_SP), Curve_Box.Height - 21 - 44)
        g.DrawLine(Pens.Green, Time_To_Pix(Scale_EP), 20 + Top_Offset, Time_To_Pix(Scale_EP), Curve_Box.Height - 21 - 44)
        g.Dispose()
        Dim Old_Image As Image = Curve_Box.Image
        Curve_Box.Image = BMPB
        If Old_Image IsNot Nothing AndAlso Old_Image IsNot BMPB1 Then Old_Image.Dispose()

    End Sub

    Private Sub Change_Title_Click(sender As Object, e As EventArgs) Handles Change_Title.Click

        If Speed_MF_01 Is Nothing Then Exit Sub

        ' The dialog starts with the current values, but the "不顯示" station and line values and the
        ' "All" driver values are not passed.
        Dim Curve_Nots As New Curve_Change_Title
        Curve_Nots.Owner = Me

        Curve_Nots.Dates = FileDate
        Curve_Nots.CarID = FileCarID
        If StationName <> "不顯示" Then Curve_Nots.StationName = StationName
        If LineName <> "不顯示" Then Curve_Nots.LineName = LineName
        If DriverName <> "All" Then Curve_Nots.DriverName = DriverName
        If DriverNumber <> "All" Then Curve_Nots.DriverNumber = DriverNumber

        If Curve_Nots.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' On OK, Title is rebuilt from the New fields, the metafiles are regenerated and the
            ' chart is redrawn.
            Title = "日期：" & Format(NewDate, "yyyy-MM-dd")
            If NewCarID <> "" Then Title = Title & "    車號：" & NewCarID
            If NewStationName <> "" AndAlso NewStationName <> "不顯示" Then Title = Title & "     場站：" & NewStationName
            If NewLineName <> "" AndAlso NewLineName <> "不顯示" Then Title = Title & "     路線：" & NewLineName
            If NewDriverName <> "" Then
                If NewDriverNumber <> "" Then
                    Title = Title & "     駕駛：" & NewDriverName & "(" & NewDriverNumber & ")"
                Else
                    Title = Title & "     駕駛：" & NewDriverName
                End If
            Else
                If NewDriverNumber <> "" Then
                    Title = Title & "     駕駛：" & NewDriverNumber
                End If
            End If

            Dim MMaker As New MTF_Maker.MTF_Maker(Me.CreateGraphics(), Me.CreateGraphics)
            Dim Scale As String = "1"
            If TripsTypeName1 = "Trips S" OrElse My.Settings.FixCurve <> 1 Then
            Else
                Scale = My.Settings.Speed_Scale
            End If

            MMaker.Draw_Curve(Data, My.Settings.MTF_Interval, Scale, My.Settings.P2P)

            Speed_MF_01 = MMaker.Get_Speed_MetaFile_For_01.Clone
            Speed_MF_60 = MMaker.Get_Speed_MetaFile_For_60.Clone

            ' The RPM metafiles are replaced when Times_Rule is RPM, or when it is Auto and the
            ' file has RPM; otherwise the earlier RPM metafiles stay.
            If My.Settings.Times_Rule = "Auto" Then
                If FileRPM Then
                    RPM_MF_01 = MMaker.Get_RPM_MetaFile_For_01.Clone
                    RPM_MF_60 = MMaker.Get_RPM_MetaFile_For_60.Clone
                End If
            ElseIf My.Settings.Times_Rule = "RPM" Then
                RPM_MF_01 = MMaker.Get_RPM_MetaFile_For_01.Clone
                RPM_MF_60 = MMaker.Get_RPM_MetaFile_For_60.Clone
            End If

            MMaker.Dispose()
            MMaker = Nothing
            Set_ScrollBar()
            Draw()

        End If
        Curve_Nots.Dispose()
    End Sub


    Public Sub Change_Titles()
        ' Starts with the date and car, then adds station, line and driver as the settings allow.
        ' When both driver name and number are known, the title shows "name(number)" unless the
        ' name is All; when only the number is known, it shows the number.
        Title = "日期：" & Format(FileDate, "yyyy-MM-dd") & "    車號：" & FileCarID
        If My.Settings.ShowStationName Then
            If StationName <> "不顯示" AndAlso StationName <> "" Then Title = Title & "     場站：" & StationName
        End If
        If My.Settings.ShowLineName Then
            If LineName <> "不顯示" AndAlso LineName <> "" Then Title = Title & "     路線：" & LineName
        End If
        If My.Settings.ShowDriverName Then
            If DriverName = Nothing OrElse DriverNumber = Nothing Then
                If DriverNumber <> Nothing Then Title = Title & "     駕駛：" & DriverNumber
            Else
                If DriverName <> "All" Then Title = Title & "     駕駛：" & DriverName & "(" & DriverNumber & ")"
            End If
        End If
    End Sub

    Private Sub Zoom_IN_Click(sender As Object, e As EventArgs) Handles Zoom_in.Click
        ' Set_ScrollBar clamps the new level, then the overview edges are recomputed from the new
        ' span.
        Zoom_Value += 1
        Set_ScrollBar()

        Curve2Point.X = (HScrollBar1.Value * Curve_Box2.Width / 86400)
        Curve2Point.Y = ((Get_Span_Tick + HScrollBar1.Value) * Curve_Box2.Width / 86400)
        Draw()
    End Sub

    Private Sub Zoom_Out_Click(sender As Object, e As EventArgs) Handles Zoom_out.Click
        Zoom_Value -= 1
        Set_ScrollBar()

        Curve2Point.X = (HScrollBar1.Value * Curve_Box2.Width / 86400)
        Curve2Point.Y = ((Get_Span_Tick + HScrollBar1.Value) * Curve_Box2.Width / 86400)
        Draw()

    End Sub
    Private Sub Zoom_All_Click(sender As Object, e As EventArgs) Handles Zoom_All.Click
        Zoom_Value = 0
        Set_ScrollBar()
        ' The full day puts the overview window back to the whole strip.
        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

        Draw()
    End Sub

    Private Sub Distance_Chceck_Click(sender As Object, e As EventArgs) Handles Distance_Chceck.Click
        If HaveData = False Then Exit Sub
        Dim TmpStr As String
        ' The date part comes from the first record's text, with the midnight time stripped in
        ' either its ".0" or plain form.
        TmpStr = Replace(Datas(0).Date_Time.ToString, " 00:00:00.0", "")
        TmpStr = Replace(TmpStr, " 00:00:00", "")
        Dim M As Date = TmpStr & " " & Format(Me.DTP_StartTime.Value, "HH:mm:ss")
        Dim N As Date = TmpStr & " " & Format(Me.DTP_EndTime.Value, "HH:mm:ss")


        Dim T As Integer
        Dim K1 As Integer = -1
        Dim K2 As Integer = -1
        ' Equal times are refused, and reversed times are swapped.
        If M = N Then
            MessageBox.Show("請將查詢時間錯開")
            Exit Sub
        ElseIf M > N Then
            Dim P As Date = N
            Dim Q As Date = M
            M = P
            N = Q
        Else

        End If

        ' Matching is done on Datas, whose Date_Time is never blanked, and both suffix forms are
        ' tried; the values come from Data. A time that is not found leaves -1 in its slot.
        For I As Integer = 0 To Data.Count - 1
            If Datas(I).Date_Time.ToString = Format(M, "yyyy-MM-dd HH:mm:ss.0") Then K1 = Data(I).Total_Sum_Speed
            If Datas(I).Date_Time.ToString = Format(N, "yyyy-MM-dd HH:mm:ss.0") Then K2 = Data(I).Total_Sum_Speed
            If Datas(I).Date_Time.ToString = Format(M, "yyyy-MM-dd HH:mm:ss") Then K1 = Data(I).Total_Sum_Speed
            If Datas(I).Date_Time.ToString = Format(N, "yyyy-MM-dd HH:mm:ss") Then K2 = Data(I).Total_Sum_Speed

            If K1 <> -1 AndAlso K2 <> -1 Then Exit For
        Next


        ' Uses the same unit conversion as the readout.
        T = K2 - K1
        If FormatType = "201" Then
            Lab_Distance.Text = "區段時間查詢的里程為 " & Format(T / 10, "0.00") & " KM"
        Else
            Lab_Distance.Text = "區段時間查詢的里程為 " & Format((T \ 6 \ 6) / 2000, "0.00") & " KM"
        End If

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If Target_Combo.Text = "" Then Exit Sub
        ' HaveData is cleared before loading, so driver combo changes during the load are ignored.
        HaveData = False
        Dim Str As String
        Str = My.Settings.File_SavePath
        If Str = "" Then Str = My.Application.Info.DirectoryPath & "\Car_Data"
        ' Looks for the file as yyyyMMdd_car.sor under the save path, or Car_Data beside the
        ' program, and falls back to .jas.
        Str &= "\" & Format(DTP_Date.Value, "yyyyMMdd") & "_" & Target_Combo.Text & ".sor"
        If Not My.Computer.FileSystem.FileExists(Str) Then
            Str = My.Settings.File_SavePath
            If Str = "" Then Str = My.Application.Info.DirectoryPath & "\Car_Data"
            Str &= "\" & Format(DTP_Date.Value, "yyyyMMdd") & "_" & Target_Combo.Text & ".jas"
            If Not My.Computer.FileSystem.FileExists(Str) Then
                MessageBox.Show("檔案：" & Str & " 不存在")
                Return
            End If

        End If
        ' A new file opens with the overview window at full width.
        Curve2Point.X = 0
        Curve2Point.Y = Curve_Box2.Width

        Open(Str)

    End Sub

    Private Sub Show_Speed_Click(sender As Object, e As EventArgs) Handles Show_Speed.Click
        ' The button text names what the next click will do: after a hide, it offers to show.
        Select Case Draw_Speed
            Case False
                Show_Speed.Text = "隱藏時速曲線"
            Case True
                Show_Speed.Text = "呈現時速曲線"
        End Select
        Draw_Speed = Not Draw_Speed
        Draw()

    End Sub

    Private Sub Show_RPM_Click(sender As Object, e As EventArgs) Handles Show_RPM.Click
        Select Case Draw_RPM
            Case False
                Show_RPM.Text = "隱藏轉速曲線"
            Case True
                Show_RPM.Text = "呈現轉速曲線"
        End Select
        Draw_RPM = Not Draw_RPM
        Draw()
    End Sub

    Private Sub Btn_Print_Click(sender As Object, e As EventArgs) Handles Btn_Print.Click
        If HaveData = False Then Exit Sub
        Print()
    End Sub

    Public Sub Print()

        ' The preview prints in landscape.
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintPreviewDialog1.Document = PrintDocument1
        Set_Preview_Print(PrintPreviewDialog1)
        PrintPreviewDialog1.ShowDialog()
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Fits the image to the page width minus 25 pixels on each side and scales the height to
        ' keep the aspect ratio: 1000 × 600 on a 1100-wide page becomes 1050 × 630, placed at y =
        ' 50.
        Dim x As Single = Curve_Box.Image.Height * ((e.PageBounds.Width - 50) / Curve_Box.Image.Width)
        e.Graphics.DrawImage(Curve_Box.Image, 25, 50, e.PageBounds.Width - 50, x)
    End Sub

    Private Sub Driver_Combo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Driver_Combo.SelectedIndexChanged
        ' With a single entry there is nothing to choose. While HaveData is False, Datas may not
        ' hold the current file yet.
        If Driver_Combo.Items.Count < 2 Then
            Exit Sub
        End If
        If HaveData = False Then Exit Sub
        DriverID = DriverIDs(Driver_Combo.SelectedIndex)
        DriverName = DriverNames(Driver_Combo.SelectedIndex)
        DriverNumber = DriverNumbers(Driver_Combo.SelectedIndex)

        ' The title is rebuilt first, then Data and the metafiles for the chosen driver.
        Change_Titles()
        Set_Driver_Map()


    End Sub

End Class
