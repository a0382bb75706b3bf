' Shows analysis results on the main form and opens chart and detail windows for files chosen in
' its lists. A log handler adds one status message per analysis event to the shared log text. A
' summary routine collects per-file trip totals into a grid on an owned Analysis_Message window
' and shows it as a dialog when the batch ends. Every button acts on the list named by FocusList,
' SourceItems or DataItems. The curve buttons clear shared fields (Dates, CarID, FileOK and their
' numbered versions), call Decode or Decode2, then read those fields, so the clearing must come
' before each call.
Imports System.Threading
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports Evvinix.Analysis_Function
Imports Evvinix.Trips_Module
Imports System.IO.BufferedStream

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps an event type to a log message; 'Decode' and 'Analysis' add no line break, so a file's
    ''' start, analysis and completion messages share one line until 'Over' ends it. Unknown types
    ''' append nothing but still signal allDone and refresh the box.
    ''' </summary>
    Private Sub Analysis_Invoke(ByVal obj As Analysis_Invoke_Class)
        Select Case obj.Event_Type
            Case "WorngFile"
                ST.Append("檔案 " & obj.Event_Msg & " 為壞檔。" & vbCrLf)
            Case "NoCarID"
                ST.Append(obj.Event_Msg & vbCrLf)
            Case "Error"
                ST.Append(" 發生錯誤於: " & obj.Event_Msg & "。" & vbCrLf)
            Case "Decode"
                ST.Append(" 開始傳輸檔案: " & obj.Event_Msg & "。")
            Case "Analysis"
                ST.Append(" 資料分析... 。")
            Case "Over"
                ST.Append(" 分析完成... 。" & vbCrLf)
            Case "Finish"
                ST.Append(" --------資料傳輸完成-------- 。" & vbCrLf)
        End Select
        allDone.Set()
        Txt_Log.Text = ST.ToString
        Txt_Log.SelectionStart = Txt_Log.TextLength '取得文字游標所在
        Txt_Log.ScrollToCaret() '捲動到游標處
    End Sub

    ''' <summary>
    ''' Type 0 adds one summary row for the current file; Type 1 ends the batch by filling the list
    ''' views and showing the collected rows as a modal dialog. ShowData records that a summary
    ''' window exists, so every row of a batch goes to the same window until Type 1 clears the flag
    ''' and the next call builds a new one.
    ''' </summary>
    Private Sub Show_Data(ByVal Event_Table As Data.DataTable, ByVal Trips_Table As Data.DataTable, ByVal Type As Integer)
        If Not ShowData Then
            ShowFrm = New Analysis_Message
            ShowFrm.Owner = Me
            ShowData = True
        End If
        If Type = 1 Then
            Call GetListViewItem(1, SICnum)
            Call GetListViewItem(2, 0)
            ShowData = False
            ' An empty grid means no file produced a row, so no dialog appears.
            If ShowFrm.DataGridView1.Rows.Count > 0 Then
                ShowFrm.Trips_Table = Total_Trips_Table
                ShowFrm.ShowDialog()
            End If
        ElseIf Type = 0 Then
            ' Eight columns: date, car ID, engine, total distance, trip count, driving time, idle
            ' time and event count.
            Dim AA(7) As String
            AA(0) = Format(Data_Date, "yyyy-MM-dd")
            AA(1) = _CarID
            AA(2) = _CarEngine
            Dim TripDistanc As Single = 0
            Dim TotalTrips As Int16 = 0
            Dim TripTimes As Integer = 0
            Dim IdleTime As Integer = 0
            Dim Z_Time As TimeSpan
            For Each DR As DataRow In Trips_Table.Rows 'For Each Table.Row
                TripDistanc += Val(DR.Item("Trip_Distance"))
                TotalTrips += 1
                ' Seconds between start and end; Math.Abs keeps a trip whose end precedes its
                ' start from lowering the total.
                TripTimes += Math.Abs(DateDiff(DateInterval.Second, CDate(DR.Item("Start_DateTime").ToString), CDate(DR.Item("End_DateTime").ToString)))
                IdleTime += Val(DR.Item("Idle_Time").ToString)
            Next
            AA(3) = Format(TripDistanc, ".##")
            AA(4) = TotalTrips
            ' Totals are in seconds; e.g. trips of 1800 s and 2700 s give 4500, which TimeSpan
            ' shows as 01:15:00.
            Z_Time = TimeSpan.FromSeconds(TripTimes)
            AA(5) = Z_Time.ToString
            Z_Time = TimeSpan.FromSeconds(IdleTime)
            AA(6) = Z_Time.ToString
            AA(7) = Event_Table.Rows.Count
            ' Inserting at index 0 puts the latest file's row at the top of the grid.
            ShowFrm.DataGridView1.Rows.Insert(0, AA)
        End If
    End Sub

    ''' <summary>
    ''' Opens a curve window for each selected file that Decode accepts; in 'Trips P2' mode only one
    ''' file is allowed and one shared DrawCurve1 window is reused, otherwise each selected file
    ''' gets its own new window.
    ''' </summary>
    Private Sub Btn_Curve1_Click(sender As Object, e As EventArgs) Handles Btn_Curve1.Click
        Dim TargetItems As ListView = Nothing
        '判斷是要比較哪一方檔案
        Select Case FocusList
            Case "SourceItems"
                TargetItems = SourceItems
            Case "DataItems"
                TargetItems = DataItems
            Case Else
                MessageBox.Show("請先選擇上面左右任一方檔案")
                Exit Sub
        End Select
        If TargetItems.SelectedItems.Count = 0 Then Exit Sub
        If TripsTypeName1 = "Trips P2" AndAlso TargetItems.SelectedItems.Count > 1 Then
            MessageBox.Show("一次只能選擇一個檔案繪製曲線圖")
            Exit Sub
        End If
        ' Any open two-file comparison window is closed first, in either mode.
        If DrawCurve2 IsNot Nothing Then
            DrawCurve2.Close()
            DrawCurve2 = Nothing
        End If
        For Each ITM As ListViewItem In TargetItems.SelectedItems
            If TripsTypeName1 = "Trips P2" Then
                If DrawCurve1 Is Nothing Then
                    DrawCurve1 = New Draw_Curve1
                End If
                ' Cleared first so a file that Decode rejects cannot reuse the previous file's ID,
                ' date or flag.
                Dates = ""
                CarID = ""
                FileOK = False
                Decode(ITM.Tag.ToString)
                If FileOK = True Then
                    DrawCurve1.CarID = CarID
                    DrawCurve1.Dates = Dates
                    DrawCurve1.OtherCall = True
                    DrawCurve1.FilePath = ITM.Tag.ToString
                    ' Load reads these fields once: a window already open loads the new file here.
                    If DrawCurve1.Visible Then DrawCurve1.Other_Call()
                    DrawCurve1.Show()
                    DrawCurve1.Activate()
                End If
            Else

                ' Outside P2 mode each file opens a separate window, so several curves can be open
                ' side by side.
                Dim DrawCurve As Draw_Curve1
                DrawCurve = New Draw_Curve1
                Dates = ""
                CarID = ""
                FileOK = False
                Decode(ITM.Tag.ToString)
                If FileOK = True Then
                    DrawCurve.CarID = CarID
                    DrawCurve.Dates = Dates
                    DrawCurve.OtherCall = True
                    DrawCurve.FilePath = ITM.Tag.ToString
                    DrawCurve.Show()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares two files of the same car on consecutive days in one Draw_Curve2 window.
    ''' </summary>
    Private Sub Btn_Curve2_Click(sender As Object, e As EventArgs) Handles Btn_Curve2.Click
        Dim TargetItems As ListView = Nothing
        '判斷是要比較哪一方檔案
        Select Case FocusList
            Case "SourceItems"
                TargetItems = SourceItems
            Case "DataItems"
                TargetItems = DataItems
            Case Else
                MessageBox.Show("請先選擇上面左右任一方檔案")
                Exit Sub
        End Select
        If TargetItems.SelectedItems.Count = 0 Then Exit Sub
        If TargetItems.SelectedItems.Count <> 2 Then
            MessageBox.Show("此功能一次限同時取用同台車相鄰日期的檔案(兩個檔案)。")
            Exit Sub
        End If
        Dates1 = ""
        Dates2 = ""
        CarID1 = ""
        CarID2 = ""
        File1OK = False
        File2OK = False
        ' The numbered fields cleared above are what the checks below read after these two calls.
        Decode2(TargetItems.SelectedItems(0).Tag.ToString, 0)
        Decode2(TargetItems.SelectedItems(1).Tag.ToString, 1)
        If CarID1 <> CarID2 Then
            MessageBox.Show("兩個檔案車子必須為同一台。")
            Exit Sub
        End If
        ' The day difference must be exactly 1 in either direction; e.g. files for day 14 and day
        ' 15 pass, days 14 and 16 do not, and two files for the same day give 0 and fail.
        If Math.Abs(DateDiff(DateInterval.Day, CDate(Dates1), CDate(Dates2))) <> 1 Then
            MessageBox.Show("兩個檔案日期必須相鄰。")
            Exit Sub
        End If
        If File1OK = False Then Exit Sub
        If File2OK = False Then Exit Sub

        ' The single-file curve window is closed so only one kind of curve window stays open.
        If DrawCurve1 IsNot Nothing Then
            DrawCurve1.Close()
            DrawCurve1 = Nothing
        End If

        If TripsTypeName1 = "Trips P2" Then
            If DrawCurve2 Is Nothing Then
                DrawCurve2 = New Draw_Curve2
            End If
            DrawCurve2.CarID = CarID1
            DrawCurve2.OtherCall = True
            ' The earlier file becomes File1Path and supplies Dates, so the window runs from the
            ' older day to the newer one whatever the selection order.
            If CDate(Dates1) < CDate(Dates2) Then
                DrawCurve2.Dates = Dates1
                DrawCurve2.File1Path = TargetItems.SelectedItems(0).Tag.ToString
                DrawCurve2.File2Path = TargetItems.SelectedItems(1).Tag.ToString
            Else
                DrawCurve2.Dates = Dates2
                DrawCurve2.File1Path = TargetItems.SelectedItems(1).Tag.ToString
                DrawCurve2.File2Path = TargetItems.SelectedItems(0).Tag.ToString
            End If
            ' Initinal_BMPB is called after the paths and date are set and before Show.
            DrawCurve2.Initinal_BMPB()
            DrawCurve2.Show()
        Else

            Dim DrawCurve As Draw_Curve2
            DrawCurve = New Draw_Curve2
            DrawCurve.CarID = CarID1
            DrawCurve.OtherCall = True
            If CDate(Dates1) < CDate(Dates2) Then
                DrawCurve.Dates = Dates1
                DrawCurve.File1Path = TargetItems.SelectedItems(0).Tag.ToString
                DrawCurve.File2Path = TargetItems.SelectedItems(1).Tag.ToString
            Else
                DrawCurve.Dates = Dates2
                DrawCurve.File1Path = TargetItems.SelectedItems(1).Tag.ToString
                DrawCurve.File2Path = TargetItems.SelectedItems(0).Tag.ToString
            End If
            DrawCurve.Initinal_BMPB()
            DrawCurve.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens a Detail_Report for each selected item; car ID and date come from the file name for
    ''' DataItems and from analysing the file for SourceItems.
    ''' </summary>
    Private Sub Btn_DetailReport_Click(sender As Object, e As EventArgs) Handles Btn_DetailReport.Click
        Dim TargetItems As ListView = Nothing
        Dim DetailS As String = ""
        Select Case FocusList
            Case "SourceItems"
                TargetItems = SourceItems
            Case "DataItems"
                TargetItems = DataItems
            Case Else
                MessageBox.Show("請先選擇上面左右任一方檔案")
                Exit Sub
        End Select
        DetailS = FocusList
        For Each STTT As ListViewItem In TargetItems.SelectedItems
            Dim Detail As Detail_Report = New Detail_Report
            Select Case DetailS
                Case "DataItems"
                    ' The part of the name before the first dot is split on underscores, the first
                    ' piece giving the date and the second the ID; e.g. DATE_CAR.ext gives
                    ' CheckDate DATE and TargetID CAR.
                    Dim Temp As Array = Split(STTT.Text, ".")
                    Dim Temp2 As Array = Split(Temp(0).ToString, "_")
                    Detail.TargetID = Temp2(1).ToString
                    Detail.CheckDate = Temp2(0).ToString
                    Detail.Show()
                Case "SourceItems"
                    ' Analysis_Thread2 runs here, and the _CarID and Data_Date it leaves are read
                    ' right after.
                    Analysis_Thread2(STTT.Tag.ToString)
                    ' 00010101 is how an unset Date formats, so the report opens only when the
                    ' analysis produced both an ID and a real date; otherwise the item is skipped
                    ' without a message.
                    If _CarID <> "" AndAlso Format(Data_Date, "yyyyMMdd") <> "00010101" Then
                        Detail.TargetID = _CarID
                        Detail.CheckDate = Format(Data_Date, "yyyyMMdd")
                        Detail.Show()
                    End If
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Same flow as the detail report button, but opens Detail_Abnormal windows.
    ''' </summary>
    Private Sub Btn_DetailAbnormal_Click(sender As Object, e As EventArgs) Handles Btn_DetailAbnormal.Click
        Dim TargetItems As ListView = Nothing
        Dim DetailS As Object = ""
        Select Case FocusList
            Case "SourceItems"
                TargetItems = SourceItems
            Case "DataItems"
                TargetItems = DataItems
            Case Else
                MessageBox.Show("請先選擇上面左右任一方檔案")
                Exit Sub
        End Select
        DetailS = FocusList
        For Each STTT As ListViewItem In TargetItems.SelectedItems
            Dim Detail As Detail_Abnormal = New Detail_Abnormal
            Select Case DetailS
                Case "DataItems"
                    ' Same file-name split as the detail report: the piece before the underscore
                    ' is the date, the piece after it is the ID.
                    Dim Temp As Array = Split(STTT.Text, ".")
                    Dim Temp2 As Array = Split(Temp(0).ToString, "_")
                    Detail.TargetID = Temp2(1).ToString
                    Detail.CheckDate = Temp2(0).ToString
                    Detail.Show()
                Case "SourceItems"
                    Analysis_Thread2(STTT.Tag.ToString)
                    If _CarID <> "" AndAlso Format(Data_Date, "yyyyMMdd") <> "00010101" Then
                        Detail.TargetID = _CarID
                        Detail.CheckDate = Format(Data_Date, "yyyyMMdd")
                        Detail.Show()
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Uses the file's first byte to pick its format, then sets Dates and CarID and raises FileOK
    ''' when a usable ID is found; FileOK is never cleared here, so callers reset it before calling.
    ''' </summary>
    Sub Decode(ByVal path As String)
        Dim TempA As String
        Dim sum As Integer
        Dim F_ok As Boolean = False
        Dim bytRadio As Byte
        Dim bytRadios() As Byte
        Dim year, month, day As String
        Try
            ' Bytes are read one at a time, and sum counts every byte consumed, block reads
            ' included, so it stays equal to the stream position.
            Using fRead As IO.FileStream = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            Dim Reader As IO.BinaryReader = New IO.BinaryReader(fRead)
            TempA = ""
            Do While sum < fRead.Length
                bytRadio = Reader.ReadByte
                sum += 1
                ' Only the first byte fixes the format; Hex gives uppercase digits with no leading
                ' zero, matching the literals below.
                If sum = 1 Then TempA = Hex(bytRadio)
                If TempA = "FA" Then
                    ' In the FA format any later FA byte also starts a 23-byte header read, so a
                    ' header whose ID is blank or '------' makes the scan go on to the next FA.
                    If Hex(bytRadio) = "FA" Then
                        F_ok = True
                        sum += 23
                        bytRadios = Reader.ReadBytes(23)
                        ' Each date byte's hex digits are used directly as decimal text, e.g. byte
                        ' 0x09 gives '9', padded to '09'.
                        year = Hex(bytRadios(11)) '西元年
                        month = Hex(bytRadios(12)) '月
                        day = Hex(bytRadios(13)) '日
                        If year.Length = 1 Then year = "0" & year
                        If month.Length = 1 Then month = "0" & month
                        If day.Length = 1 Then day = "0" & day
                        Dates = "20" & year & "-" & month & "-" & day
                        ' The ID is the first 10 header bytes taken as characters, with
                        ' surrounding spaces trimmed.
                        Me.CarID = Trim(Chr(bytRadios(0)) & Chr(bytRadios(1)) & Chr(bytRadios(2)) & Chr(bytRadios(3)) & Chr(bytRadios(4)) & Chr(bytRadios(5)) & Chr(bytRadios(6)) & Chr(bytRadios(7)) & Chr(bytRadios(8)) & Chr(bytRadios(9)))
                        If CarID <> "" AndAlso CarID <> "------" Then
                            FileOK = True
                            Exit Sub
                        End If
                    End If
                ElseIf TempA = "D0" Then
                    If Hex(bytRadio) = "D0" Then
                        F_ok = True
                        sum += 40
                        bytRadios = Reader.ReadBytes(40)
                        ' The date is an Int32 at offset 2, counted in seconds from the base time
                        ' in this line.
                        Dates = Format(CDate("1970-01-01 08:00:00").AddSeconds(BitConverter.ToInt32(bytRadios, 2)), "yyyy-MM-dd")
                        CarID = ""
                        Dim Temp8 As String = ""
                        ' First ID candidate: up to 10 bytes from offset 8, ending at the first
                        ' zero byte.
                        For i As Integer = 0 To 9
                            If bytRadios(8 + i) = 0 Then Exit For
                            Temp8 = Temp8 & Chr(bytRadios(8 + i))
                        Next
                        Dim Temp19 As String = "" '20 length
                        ' Second candidate: up to 20 bytes from offset 19, used only when the
                        ' first is empty or '------'.
                        For i As Integer = 0 To 19
                            If bytRadios(19 + i) = 0 Then Exit For
                            Temp19 = Temp19 & Chr(bytRadios(19 + i))
                        Next
                        If Temp8 <> "" AndAlso Temp8 <> "------" Then
                            CarID = Temp8
                            FileOK = True
                            Exit Sub
                        End If
                        If Temp19 <> "" AndAlso Temp19 <> "------" Then
                            CarID = Temp19
                            FileOK = True
                            Exit Sub
                        End If
                    End If
                ElseIf TempA = "D7" Then
                    ' D7 files are not parsed: the date and ID come from a file name like
                    ' yyyyMMdd_ID.ext, whose first eight characters give the date.
                    Dim TArram As Array
                    TArram = Split(path, IO.Path.DirectorySeparatorChar)
                    TArram = Split(TArram(TArram.Length - 1).ToString, ".")
                    Dim T2Arram As Array
                    T2Arram = Split(TArram(0).ToString, "_")
                    Dates = T2Arram(0).ToString.Substring(0, 4) & "-" & T2Arram(0).ToString.Substring(4, 2) & "-" & T2Arram(0).ToString.Substring(6, 2)
                    ' A name with no underscore still counts as valid, with '------' as the ID.
                    If T2Arram.Length = 1 Then
                        Me.CarID = "------"
                    Else
                        Me.CarID = T2Arram(1).ToString
                    End If
                    FileOK = True
                    Exit Sub
                End If
                ' The error is shown once the scan reaches or passes the second-to-last byte without
                ' finding an ID. FileOK then stays False, and callers check it.
                If sum >= fRead.Length - 1 Then
                    MessageBox.Show("檔案錯誤, 請重新選擇正確的檔案.")
                    Exit Sub
                End If
            Loop
            End Using
        Catch ex As Exception
            ' Any read or parse error ends here, with FileOK left as the caller set it.
            MessageBox.Show("檔案無法判讀, 請通知人員處理.")
        End Try
    End Sub

End Class
