' Shows a per-second driving record for one vehicle on one day, decoded from a .sor or .jas file,
' and marks braking runs in it. Picking a station fills the car list box, and the report button
' finds the day's file. Cal_Data then decodes the file, fills the grid for the chosen time window,
' annotates braking, stripes the rows and copies the grid into the shared Print_Table for
' printing. A caller can set TargetID, CheckDate, CheckStart and CheckEnd before the form loads so
' that Load runs the query by itself. The grid's context menu exports it to CSV.
Imports System.Data.SqlClient
Imports System.Text

Public Class Driving_Action
   Dim DV As DataView
   Dim Show_Event_Grid_Status As Boolean = True
   ''' <summary>
   ''' Holds the decoded list of per-second items from the last file. Cal_Data indexes it by seconds
   ''' after the DateTimePicker1 value.
   ''' </summary>
   Dim Trips_DT, Event_DT As DataTable
   Dim Data As ArrayList
   ''' <summary>
   ''' Path of the file whose items are now in Data. Cal_Data decodes again only when it is given a
   ''' different path.
   ''' </summary>
   Dim SavePath As String = ""
   Dim Load_Data As Boolean = False
   ''' <summary>
   ''' Car ID taken from the list box when a report starts. It is used in the file name and the
   ''' report title.
   ''' </summary>
   Private Target_ID As String = ""

   ' Data-Date  Speed RPM  D0  D1  D2  D3  D4  D5  D6  D7  Total_Distance  Other
   Dim Msg_1 As String = "yyyy 年 MM 月 dd 日"
   Dim Msg_2 As String = "行車行為分析表"
   Dim Msg_3 As String = "合計"

   Dim Msg_Title01 As String = "時間"
   Dim Msg_Title02 As String = "速度"
   Dim Msg_Title03 As String = "轉速"
   ''' <summary>
   ''' Column headers for the eight D0–D7 signal columns come from application settings, not from
   ''' fixed text.
   ''' </summary>
   Dim Msg_Title04 As String = My.Settings.D0
   Dim Msg_Title05 As String = My.Settings.D1
   Dim Msg_Title06 As String = My.Settings.D2
   Dim Msg_Title07 As String = My.Settings.D3
   Dim Msg_Title08 As String = My.Settings.D4
   Dim Msg_Title09 As String = My.Settings.D5
   Dim Msg_Title10 As String = My.Settings.D6
   Dim Msg_Title11 As String = My.Settings.D7
   Dim Msg_Title12 As String = "總里程"
   Dim Msg_Title13 As String = "備註"

   Dim MyTitle As String = "行車紀錄表"
   Dim FormatType As String = ""

   ''' <summary>
   ''' TargetID and the three Check fields are set by the caller. When TargetID is not empty, Load
   ''' passes them to Run_Query.
   ''' </summary>
   Public TargetID As String = ""
   Public CheckDate As String = ""
   Public CheckStart As String = ""
   Public CheckEnd As String = ""


   Private Sub Driving_Action_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      On Error Resume Next
      Icon = Set_Icon(TripsTypeName1)
      Me.Text = TripsTypeName1 + " - " + TripsTypeName2 + " - " + MyTitle
      DateTimePicker1.Value = Microsoft.VisualBasic.Now.Year & "/" & Microsoft.VisualBasic.Now.Month & "/01"
      ' The day before today at midnight becomes the default report date. The two pickers below
      ' hold the start and end times on that date.
      DateTimePicker1.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd 00:00:00")
      DateTimePicker2.Value = Format(DateTimePicker1.Value, "yyyy-MM-dd") + " " + Format(DateTimePicker1.Value, "00:00:00")
      DateTimePicker3.Value = Format(DateTimePicker1.Value, "yyyy-MM-dd") + " " + Format(DateTimePicker1.Value, "01:00:00")

      ' Binding the station combo raises SelectedIndexChanged, which fills the car list through
      ' Set_Target.
      Com_Station.DisplayMember = "Station_Name"
      Com_Station.ValueMember = "Station_ID"
      Com_Station.DataSource = Station_DT
      Call Initial_DataGrid()
      If TargetID <> "" Then Call Run_Query(sender, e)
   End Sub


   Sub Run_Query(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Setting the date first fires DateTimePicker1_ValueChanged, which moves the start and end
      ' pickers onto that date. The next two lines then set their times.
      DateTimePicker1.Value = CheckDate
      DateTimePicker2.Value = CheckDate + " " + CheckStart
      DateTimePicker3.Value = CheckDate + " " + CheckEnd

      ' Single quotes in the ID are doubled so the value stays one string literal in the Select
      ' filter.
      Dim Rows() As DataRow = Car_DT.Select("Car_ID = '" & Replace(TargetID, "'", "''") & "'")

      Dim Selected_Station As String = ""
      If Rows.Length > 0 Then
         Selected_Station = Rows(0)("Station_ID").ToString
         ' The station must be selected before the car. Its change event refills Target_ListBox,
         ' so TargetID can only be found in the list after this step.
         Com_Station.SelectedValue = Rows(0)("Station_ID")
         Target_ListBox.SelectedItem = TargetID
         Call Btn_Report_Click(sender, e)
      Else
         MessageBox.Show("抱歉, 查無 " & TargetID & " 該車資料。")
      End If
   End Sub

   Private Sub Btn_Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Report.Click
      Target_ID = Target_ListBox.Text

      If Target_ID = "" Then
      Else
         ' The file name is the report date as yyyyMMdd, an underscore and the car ID. The .sor
         ' file is tried first and .jas second, and the report stops when neither exists.
         Dim FileName As String = My.Settings.File_SavePath & "\" & Format(DateTimePicker1.Value, "yyyyMMdd") & "_" & Target_ID & ".sor"
         Dim FI As New IO.FileInfo(FileName)
         If FI.Exists = False Then
            FileName = My.Settings.File_SavePath & "\" & Format(DateTimePicker1.Value, "yyyyMMdd") & "_" & Target_ID & ".jas"
            FI = New IO.FileInfo(FileName)
            If FI.Exists = False Then
               MessageBox.Show("無該日行車資料。", "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Return
            End If
         End If
         Label1.Text = ""

         Call Cal_Data(FileName)
      End If
   End Sub

   Sub Cal_Data(ByVal Path As String)
      Call Initial_DataGrid()
      Load_Data = True
      Label1.Text = Format(DateTimePicker1.Value, Msg_1) & "　" & Target_ID & "　" & Msg_2

      ' The decoder assembly is loaded and its Decode and Get_Data members are called late-bound.
      ' Decode returns the format code used for the distance column. The item list is cloned into
      ' Data, so the loaded decoder does not share the list kept here.
      If SavePath <> Path Then
         Dim Loader As New Trips_Module.LocalLoader()
         Loader.LoadAssembly(My.Application.Info.DirectoryPath + "\BrisaRel.dll")
         Dim Decoder_Object As Object = Loader.CreateInstance()
         Loader.Version()
         FormatType = Decoder_Object.Decode(Path)
         Data = Decoder_Object.Get_Data.Clone
         SavePath = Path
      End If
      DataGridView1.Rows.Clear()
      ' Both bounds are seconds after DateTimePicker1 and both are included. For example, 01:00:00
      ' to 01:00:10 gives 3600 to 3610, which is 11 rows.
      Dim Start_Sec As Integer = CInt(DateDiff(DateInterval.Second, DateTimePicker1.Value, DateTimePicker2.Value))
      Dim End_Sec As Integer = CInt(DateDiff(DateInterval.Second, DateTimePicker1.Value, DateTimePicker3.Value))

      For i As Integer = Start_Sec To End_Sec
         ' Each index is one second, so each grid row is one second of the day.
         Dim Any_Data As BrisaRel.Decoder.Item = CType(Data(i), BrisaRel.Decoder.Item)
         DataGridView1.Rows.Add()
         With DataGridView1.Rows(DataGridView1.RowCount - 1)
            .Cells(0).Value = Format(CDate(Any_Data.Date_Time), "HH:mm:ss")
            .Cells(1).Value = Any_Data.Speed
            .Cells(2).Value = Any_Data.RPM
            ' A D0–D7 value of "1" shows as red "ON". Any other value shows as a dash, and the
            ' braking scan below tests for that same dash text.
            If CStr(Any_Data.D0) = "1" Then
               .Cells(3).Value = "ON"
               .Cells(3).Style.ForeColor = Color.Red
            Else
               .Cells(3).Value = "－"
            End If
            If CStr(Any_Data.D1) = "1" Then
               .Cells(4).Value = "ON"
               .Cells(4).Style.ForeColor = Color.Red
            Else
               .Cells(4).Value = "－"
            End If
            If CStr(Any_Data.D2) = "1" Then
               .Cells(5).Value = "ON"
               .Cells(5).Style.ForeColor = Color.Red
            Else
               .Cells(5).Value = "－"
            End If
            If CStr(Any_Data.D3) = "1" Then
               .Cells(6).Value = "ON"
               .Cells(6).Style.ForeColor = Color.Red
            Else
               .Cells(6).Value = "－"
            End If
            If CStr(Any_Data.D4) = "1" Then
               .Cells(7).Value = "ON"
               .Cells(7).Style.ForeColor = Color.Red
            Else
               .Cells(7).Value = "－"
            End If
            If CStr(Any_Data.D5) = "1" Then
               .Cells(8).Value = "ON"
               .Cells(8).Style.ForeColor = Color.Red
            Else
               .Cells(8).Value = "－"
            End If
            If CStr(Any_Data.D6) = "1" Then
               .Cells(9).Value = "ON"
               .Cells(9).Style.ForeColor = Color.Red
            Else
               .Cells(9).Value = "－"
            End If
            If CStr(Any_Data.D7) = "1" Then
               .Cells(10).Value = "ON"
               .Cells(10).Style.ForeColor = Color.Red
            Else
               .Cells(10).Value = "－"
            End If
            ' For format "201" the total is divided by 10. Otherwise it is integer-divided by 6
            ' twice and then divided by 2000, so 72000 becomes 12000, then 2000, then "1".
            If FormatType = "201" Then
               .Cells(11).Value = Format((Any_Data.Total_Sum_Speed) / 10, "0.##")
            Else
               .Cells(11).Value = Format(((Any_Data.Total_Sum_Speed) \ 6 \ 6) / 2000, "0.##")
            End If
            .Cells(12).Value = ""

         End With

      Next

      Dim Braking_Distance As Double = 0
      Dim Braking_Row As Integer = 0
      Dim Braking_Flag As Boolean = False
      Dim Speed As Double
      Dim D7 As String
      Dim Braking_Seconds As Long = 0
      With DataGridView1
         ' The rows are scanned from last to first. A braking run starts at the latest row where
         ' D7 is ON and speed is 0. It ends at the first earlier row whose D7 cell shows the dash.
         ' Each row between adds its speed to the distance and adds one second. For example, from
         ' row 14 back to row 11 with speeds 0, 5, 10 and 20, and a dash on row 10, the distance
         ' is 35 and the time is 4 seconds. The distance is written into row 14's distance cell
         ' and the time into row 13. A run still open at row 0 writes nothing.
         For i As Integer = .Rows.Count - 1 To 0 Step -1
            D7 = .Rows(i).Cells(10).Value.ToString
            Speed = Val(.Rows(i).Cells(1).Value.ToString)
            If D7 = "ON" And Speed = 0 And Braking_Flag = False Then
               Braking_Flag = True
               Braking_Row = i
            End If
            If Braking_Flag = True And D7 = "－" Then
               .Rows(Braking_Row).Cells(11).Value = "煞車距離 : " & Format(Braking_Distance, "######0.##") & " 公尺"
               ' The braking time goes on the row just above the distance row, replacing that
               ' row's distance value.
               If Braking_Row > 1 Then .Rows(Braking_Row - 1).Cells(11).Value = "煞車時間 : " & CStr(Braking_Seconds) & " 秒"
               Braking_Seconds = 0
               Braking_Flag = False
               Braking_Distance = 0
            End If

            ' This step comes after the end check, so the dash row that closes a run adds no
            ' distance or time to it.
            If Braking_Flag = True Then
               Braking_Distance += Speed
               Braking_Seconds += 1
            End If

         Next

         Dim Count As Integer = 0
         Dim DataGrid_Color, DataGrid_BackColor As String
         Dim DG_Color, DG_BackColor As Color

         DataGrid_Color = "#FEFFEF"
         DataGrid_BackColor = "#E7E7DF"
         ' The hex string is parsed as a plain RGB integer, so its alpha is zero. The loops below
         ' rebuild each color with alpha 255 so it is opaque.
         DG_Color = Color.FromArgb(Convert.ToInt32((DataGrid_Color.Replace("#", "")), 16))
         DG_BackColor = Color.FromArgb(Convert.ToInt32((DataGrid_BackColor.Replace("#", "")), 16))

         For i As Integer = 0 To .Rows.Count - 1
            ' Rows with even index get the second color and odd rows get the first, which gives
            ' alternating stripes.
            If i Mod 2 = 0 Then
               For j As Integer = 0 To .Rows(i).Cells.Count - 1
                  .Rows(i).Cells(j).Style.BackColor = Color.FromArgb(255, DG_BackColor.R, DG_BackColor.G, DG_BackColor.B)
               Next
            Else
               For j As Integer = 0 To .Rows(i).Cells.Count - 1
                  .Rows(i).Cells(j).Style.BackColor = Color.FromArgb(255, DG_Color.R, DG_Color.G, DG_Color.B)
               Next
            End If
         Next
      End With
      Load_Data = False
      ' Print_Title and Print_Table are shared with the printing code. The "Driving_Action" table
      ' is removed and added again so that each report replaces the previous one.
      Print_Title = Label1.Text
      If Print_Table.Tables("Driving_Action") Is Nothing = False Then Print_Table.Tables.Remove("Driving_Action")
      Print_Table.Tables.Add("Driving_Action")
      For c As Integer = 0 To DataGridView1.ColumnCount - 1
         If DataGridView1.Columns(c).Visible = True Then
            Print_Table.Tables("Driving_Action").Columns.Add(DataGridView1.Columns.Item(c).HeaderText)
         End If
      Next
      ' n counts only visible columns, so each grid cell lands in the matching column of the print
      ' table.
      Dim n As Integer = 0
      For r As Integer = 0 To DataGridView1.Rows.Count - 1
         Dim nr As DataRow = Print_Table.Tables("Driving_Action").NewRow()
         For c As Integer = 0 To DataGridView1.Rows(r).Cells.Count - 1
            If DataGridView1.Columns(c).Visible = True Then
               nr(n) = DataGridView1.Rows(r).Cells(c).Value.ToString()
               n += 1
            End If
         Next
         n = 0
         Print_Table.Tables("Driving_Action").Rows.Add(nr)
      Next

   End Sub

   ''' <summary>
   ''' The column order set here fixes the cell indexes that Cal_Data writes to: 0 time, 1 speed, 2
   ''' RPM, 3–10 D0–D7, 11 distance and 12 remarks.
   ''' </summary>
   Sub Initial_DataGrid()
      DataGridView1.Columns.Clear()
      DataGridView1.Columns.Add("DataDate", Msg_Title01)
      DataGridView1.Columns.Add("Speed", Msg_Title02)
      DataGridView1.Columns.Add("RPM", Msg_Title03)
      DataGridView1.Columns.Add("D0", Msg_Title04)
      DataGridView1.Columns.Add("D1", Msg_Title05)
      DataGridView1.Columns.Add("D2", Msg_Title06)
      DataGridView1.Columns.Add("D3", Msg_Title07)
      DataGridView1.Columns.Add("D4", Msg_Title08)
      DataGridView1.Columns.Add("D5", Msg_Title09)
      DataGridView1.Columns.Add("D6", Msg_Title10)
      DataGridView1.Columns.Add("D7", Msg_Title11)
      DataGridView1.Columns.Add("Total_Distance", Msg_Title12)
      DataGridView1.Columns.Add("Other", Msg_Title13)

      Dim c As DataGridViewColumn
      For Each c In DataGridView1.Columns
         ' Sorting is turned off so rows stay in the time order Cal_Data built them in.
         c.SortMode = DataGridViewColumnSortMode.NotSortable
      Next
   End Sub

   Private Sub Com_Station_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Com_Station.SelectedIndexChanged
      Call Set_Target()
   End Sub

   Sub Set_Target()
      Target_ListBox.Items.Clear()
      ' Cars are filtered by the selected station and ordered by Car_ID before the list is filled.
      DV = New DataView(Car_DT, "Station_ID = '" & Val(Com_Station.SelectedValue) & "'", "Car_ID", DataViewRowState.CurrentRows)
      Dim TmpDT As DataTable = DV.ToTable
      For Each tmp As DataRow In TmpDT.Rows
         Target_ListBox.Items.Add(tmp("Car_ID").ToString)
      Next
   End Sub


   Private Sub Driving_Action_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
      ' Print_Forms tells the shared print code that this form is active. Deactivate clears it
      ' again.
      Print_Forms = "Driving_Action"
      Print_Title = Label1.Text

   End Sub

   Private Sub Driving_Action_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
      Print_Forms = ""

   End Sub

   Private Sub Save_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_ToolStrip.Click
      Dim IO_File As New SaveFileDialog()
      IO_File.Filter = "CSV | *.csv"
      IO_File.FilterIndex = 0
      Dim FilePath As String
      Dim ResultA As DialogResult = IO_File.ShowDialog()
      If ResultA = DialogResult.OK Then
         FilePath = IO_File.FileName
         SaveFile(FilePath)
      End If

   End Sub

   Sub SaveFile(ByVal path As String)
      ' The path is split on the directory separator, and the last part is split on dots. If the
      ' name has a dot, only the text after the first dot is checked, and it must be exactly
      ' "csv". A name with no dot gets ".csv" added. For example, C:\out\report becomes
      ' C:\out\report.csv.
      Dim SF_Source() As String = Split(path, IO.Path.DirectorySeparatorChar)
      Dim SF_Filename() As String = Split(SF_Source(SF_Source.Length - 1).ToString, ".")
      Dim s As String
      Dim FileName As String = ""
      Dim File_Path As String = ""
      If SF_Filename.Length > 1 Then
         If SF_Filename(1).ToString <> "csv" Then
            MessageBox.Show("請將檔案儲存為 *.csv 格式, 或是 * 由系統自動儲存為 csv 格式")
            Return
         End If
         File_Path = path
      Else
         FileName = SF_Source(SF_Source.Length - 1).ToString & ".csv"
         For i As Integer = 0 To SF_Source.Length - 2
            If i > 0 Then File_Path += "\"
            File_Path += SF_Source(i).ToString
         Next
         File_Path += "\" & FileName
      End If
      ' The waiting label covers the grid while the file is written. The grid is brought back in
      ' front once the write finishes.
      Lab_Watting.BringToFront()

      Dim fileOutStream As New IO.FileStream(File_Path, IO.FileMode.Create, _
                   IO.FileAccess.Write, IO.FileShare.Write)
      Dim streamWriter As New IO.StreamWriter(fileOutStream, System.Text.Encoding.UTF8)

      s = ""
      Dim cc As Integer = 0
      ' The header line and each data line end with a trailing comma. All rows are built into one
      ' string and written in a single UTF-8 write.
      For Each oj In DataGridView1.Columns
         If cc > 0 Then s += ","
         s += oj.HeaderText
         cc += 1
      Next
      s += "," + vbCrLf

      Application.DoEvents()
      For r As Integer = 0 To DataGridView1.Rows.Count - 1
         If r > 0 Then s += vbCrLf
         cc = 0
         For c As Integer = 0 To DataGridView1.Columns.Count - 1
            If cc > 0 Then s += ","
            s += DataGridView1.Rows(r).Cells(c).Value.ToString
            cc += 1
         Next
         s += ","

      Next
      streamWriter.Write(s)
      Application.DoEvents()
      streamWriter.Flush()
      streamWriter.Close()
      fileOutStream.Close()
      fileOutStream.Dispose()
      DataGridView1.BringToFront()
      MessageBox.Show("檔案儲存完畢")


   End Sub

   Private Sub DataGridView1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
      ' The export menu only opens on a right click when the grid has rows.
      If e.Button = Windows.Forms.MouseButtons.Right AndAlso DataGridView1.RowCount > 0 Then
         ContextMenuStrip1.Enabled = True
         Save_ToolStrip.Enabled = True
         ContextMenuStrip1.Show(DataGridView1, New Point(e.X, e.Y))
      End If
   End Sub

   Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
      ' The start and end pickers keep their own times but move to the newly picked date, so the
      ' window stays on the report day.
      DateTimePicker2.Value = Format(DateTimePicker1.Value, "yyyy-MM-dd") + " " + Format(DateTimePicker2.Value, "HH:mm:ss")
      DateTimePicker3.Value = Format(DateTimePicker1.Value, "yyyy-MM-dd") + " " + Format(DateTimePicker3.Value, "HH:mm:ss")
   End Sub
End Class
