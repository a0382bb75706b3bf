Imports System.Reflection
Imports System.Windows.Forms
Imports Trips

Public Class MainJobTests
    Friend Const Flags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' SQL through the program's own Jet stand-in on its open connection (its OleDb classes live in
    ' Trips.exe, so they are reached by name).
    Friend Shared Function Sql(text As String, ParamArray values() As Object) As DataTable
        Dim adapter As Object = Activator.CreateInstance(GetType(Trips_Module).Assembly.GetType("System.Data.OleDb.OleDbDataAdapter"), text, Trips_Module.Connection)
        For Each v In values
            adapter.SelectCommand.Parameters.AddWithValue("?", v)
        Next
        Dim t As New DataTable
        adapter.Fill(t)
        Return t
    End Function

    Friend Shared Sub Raise(target As Object, method As String, args As EventArgs)
        target.GetType().GetMethod(method, Flags).Invoke(target, {args})
    End Sub

    ' Transfers two logs as a user does (選取全部, ＞＞轉檔＞＞): a D0 log of a known car whose
    ' Speed_Limit of 50 km/h overrides the enabled 70 km/h Speed rule, and an FA log of a car that
    ' Setting_Car doesn't know. In the summary window the known car's trip is set to a new line.
    <Fact>
    Public Sub Known_car_is_analysed_stored_and_archived_and_an_unknown_car_is_only_reported()
        Dim car = "K" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper(), stranger = "U" & car.Substring(1)
        Dim source = NewDir(), archive = NewDir()
        Dim known = Path.Combine(source, "20240305_" & car & ".log"), unknown = Path.Combine(source, "20240305_" & stranger & ".log")
        WriteD0(known, DecoderTests.Day, car, Trip(DecoderTests.T0))
        WriteFA(unknown, DecoderTests.Day, stranger, Trip(DecoderTests.T0))
        Dim clicked = False, lineSet = False
        If Trips_Module.Connection Is Nothing Then Trips_Module.OpenSQLConnection()
        Sql("insert into Information_Car (Car_ID, Car_Engine, Speed_Limit) values (?, ?, ?)", car, car, 50)
        Sql("insert into Information_Line (Line_Name) values (?)", car)
        Dim line = CInt(Sql("select Line_ID from Information_Line where Line_Name = ?", car).Rows(0)(0))
        Sql("delete from Events_Setting")
        Sql("insert into Events_Setting values (?, ?, ?, ?, ?)", "Speed", 70, 3, 0, 1)
        Trips_Module.All_Data()
        Dim log = Transfer(source, archive, Function() lineSet,
              onTick:=Sub()
                          ' Modal windows are opened through BeginInvoke, so that this tick returns;
                          ' on a failure they are closed, so that the run ends.
                          Dim choose = Application.OpenForms.OfType(Of Analysis_Line).FirstOrDefault()
                          Dim summary = Application.OpenForms.OfType(Of Analysis_Message).FirstOrDefault()
                          Try
                              If choose IsNot Nothing AndAlso choose.Visible Then
                                  Dim cell = choose.DataGridView1.Rows(0).Cells(4)
                                  Assert.Equal("不顯示", cell.FormattedValue)
                                  choose.DataGridView1.CurrentCell = cell
                                  choose.DataGridView1.BeginEdit(True)
                                  Dim combo = CType(choose.DataGridView1.EditingControl, ComboBox)
                                  Assert.Equal(1, combo.SelectedValue)
                                  combo.SelectedValue = line
                                  Raise(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
                                  lineSet = True
                                  choose.Btn_Yes.PerformClick()
                              ElseIf summary IsNot Nothing AndAlso summary.Visible AndAlso Not clicked Then
                                  clicked = True
                                  Assert.Equal({"2024-03-05", car, "10", "1", "1"}, {0, 1, 3, 4, 7}.Select(Function(i) CStr(summary.DataGridView1.Rows(0).Cells(i).Value)))
                                  summary.BeginInvoke(Sub() Raise(summary.DataGridView1, "OnCellClick", New DataGridViewCellEventArgs(8, 0)))
                              ElseIf summary IsNot Nothing AndAlso lineSet AndAlso choose Is Nothing Then
                                  summary.Close()
                              End If
                          Catch
                              lineSet = True
                              choose?.Close()
                              summary?.Close()
                              Throw
                          End Try
                      End Sub)
        Assert.Contains("開始傳輸檔案: " & Path.GetFileName(known) & "。 資料分析... 。 分析完成... 。", log)
        Assert.Contains("車牌編號為 " & stranger & ", 並無相對應之車號", log)
        Dim stored = Sql("select Line_ID, Start_DateTime, Trip_Distance, Abnormal_Count from Trips_Table where Car_ID = ?", car)
        Assert.Equal({CLng(line), "2024-03-05 08:00:00", 10.0, 1L}, {stored.Rows(0)(0), Format(stored.Rows(0)(1), "yyyy-MM-dd HH:mm:ss"), stored.Rows(0)(2), stored.Rows(0)(3)})
        Dim speeding = Assert.Single(Sql("select Line_ID, Event_ID, Check_Value from Events_Table where Car_ID = ?", car).Rows.Cast(Of DataRow))
        Assert.Equal({CLng(line), 1L, 50.0}, speeding.ItemArray)
        Assert.Equal(1, Sql("select * from File_Trans where Car_ID = ? and Data_Date = ?", car, "2024-03-05").Rows.Count)
        Assert.Equal({Path.Combine(archive, "20240305_" & car & ".jas")}, Directory.GetFiles(archive))
        Assert.Equal({unknown}, Directory.GetFiles(source))
        For Each table In {"Trips_Table", "Events_Table", "File_Trans"}
            Assert.Empty(Sql("select * from " & table & " where Car_Engine = ?", stranger).Rows)
        Next
    End Sub

    ' Presses 選取全部 and ＞＞轉檔＞＞ in a new main window, set to move the logs of source to
    ' archive, and returns its log once done() holds, the run has ended and no summary is open
    ' (failing with the log if that takes over 60 s); onTick answers the run's windows.
    Private Shared Function Transfer(source As String, archive As String, done As Func(Of Boolean), onTick As Action) As String
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.File_OpenPath, settings.File_SavePath, settings.Save_File, settings.Times_Rule}
        settings.File_OpenPath = source
        settings.File_SavePath = archive
        settings.Save_File = False
        ' The code's default; a user.config that Mono saved for the test host may hold it blank.
        settings.Times_Rule = "Auto"
        Dim log = ""
        Try
            RunUI(Sub()
                      Dim main As New Form_Main
                      main.Show()
                      main.Chk_All.Checked = True
                      main.Btn_Start.PerformClick()
                      Dim deadline = Now.AddSeconds(60)
                      Do Until (done() AndAlso main.Enabled AndAlso Not Application.OpenForms.OfType(Of Analysis_Message).Any()) OrElse Now > deadline
                          Application.DoEvents()
                          Threading.Thread.Sleep(20)
                      Loop
                      log = CType(GetType(Form_Main).GetProperty("Txt_Log", Flags).GetValue(main), TextBox).Text
                      If Now > deadline Then Throw New TimeoutException("The transfer did not end within 60 s; its log: " & log)
                  End Sub, onTick:=onTick)
        Finally
            settings.File_OpenPath = saved(0)
            settings.File_SavePath = saved(1)
            settings.Save_File = saved(2)
            settings.Times_Rule = saved(3)
        End Try
        Return log
    End Function

    ' A car that Setting_Car knows, its ID starting with prefix, loaded into the program's tables.
    Private Shared Function NewCar(prefix As String) As String
        Dim car = prefix & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        If Trips_Module.Connection Is Nothing Then Trips_Module.OpenSQLConnection()
        Sql("insert into Information_Car (Car_ID, Car_Engine) values (?, ?)", car, car)
        Trips_Module.All_Data()
        Return car
    End Function

    ' Closes the summary window that a transfer opens.
    Private Shared ReadOnly CloseSummary As Action = Sub() Application.OpenForms.OfType(Of Analysis_Message).FirstOrDefault(Function(f) f.Visible)?.Close()

    ' A D7 log takes its date and car from its file name, also in a folder whose name holds "_".
    <Fact>
    Public Sub D7_log_in_a_folder_named_with_an_underscore_is_analysed_and_archived()
        Dim car = NewCar("D")
        Dim source = Path.Combine(NewDir(), "trip_logs"), archive = NewDir()
        Directory.CreateDirectory(source)
        WriteD7(Path.Combine(source, "20240305_" & car & ".d7"), DecoderTests.Day, Trip(DecoderTests.T0))
        Transfer(source, archive, Function() True, CloseSummary)
        Dim stored = Assert.Single(Sql("select Start_DateTime, Trip_Distance from Trips_Table where Car_ID = ?", car).Rows.Cast(Of DataRow))
        Assert.Equal({"2024-03-05 08:00:00", "10"}, {Format(stored(0), "yyyy-MM-dd HH:mm:ss"), CStr(stored(1))})
        Dim archived = Path.Combine(archive, "20240305_" & car & ".jas"), bytes = File.ReadAllBytes(archived)
        Assert.Equal({archived}, Directory.GetFiles(archive))
        ' Analysed again where it is archived, the log stays there whole.
        Transfer(archive, archive, Function() True, CloseSummary)
        Assert.Equal(bytes, File.ReadAllBytes(archived))
        Assert.Single(Sql("select * from Trips_Table where Car_ID = ?", car).Rows)
    End Sub

    ' With 選取全部 and more subfolders in the source folder than DataAnalysisCount, the first
    ' DataAnalysisCount files of the source list are analysed, though none is selected.
    <Fact>
    Public Sub Analyse_all_past_the_subfolder_limit_takes_the_first_files_of_the_list()
        Dim car = NewCar("S")
        Dim source = NewDir(), archive = NewDir()
        Directory.CreateDirectory(Path.Combine(source, "a"))
        Directory.CreateDirectory(Path.Combine(source, "b"))
        WriteD7(Path.Combine(source, "20240305_" & car & ".d7"), DecoderTests.Day, Trip(DecoderTests.T0))
        Dim settings = Global.Trips.My.MySettings.Default, limit = settings.DataAnalysisCount
        settings.DataAnalysisCount = 1
        Try
            Transfer(source, archive, Function() True, CloseSummary)
        Finally
            settings.DataAnalysisCount = limit
        End Try
        Assert.Equal({Path.Combine(archive, "20240305_" & car & ".jas")}, Directory.GetFiles(archive))
    End Sub

    ' 明細報表 on a source-list log that already lies at its archive path analyses it and opens the
    ' car's report, and the log stays whole.
    <Fact>
    Public Sub Detail_report_of_a_source_log_at_its_archive_path_keeps_the_log()
        Dim car = NewCar("R"), archive = NewDir()
        Dim log = Path.Combine(archive, "20240305_" & car & ".sor")
        WriteD7(log, DecoderTests.Day, Trip(DecoderTests.T0))
        Dim bytes = File.ReadAllBytes(log)
        Dim settings = Global.Trips.My.MySettings.Default, saved = {settings.File_OpenPath, settings.File_SavePath}
        settings.File_OpenPath = archive
        settings.File_SavePath = archive
        Try
            RunUI(Sub()
                      Dim main As New Form_Main
                      main.Show()
                      Dim items = CType(GetType(Form_Main).GetProperty("SourceItems", Flags).GetValue(main), ListView)
                      items.Items(0).Selected = True
                      Raise(items, "OnGotFocus", EventArgs.Empty)
                      main.Btn_DetailReport.PerformClick()
                      Assert.Equal(car, Application.OpenForms.OfType(Of Detail_Report).Single().TargetID)
                  End Sub)
        Finally
            settings.File_OpenPath = saved(0)
            settings.File_SavePath = saved(1)
        End Try
        Assert.Equal(bytes, File.ReadAllBytes(log))
    End Sub

    ' The archived-data list shows only the .sor/.jas files of the chosen day or car; a second click
    ' on the size column sorts it by size, largest first.
    <Fact>
    Public Sub Archived_list_is_filtered_by_date_and_by_car_and_sorted_by_size()
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.File_SavePath, CStr(settings.Analysis_List)}
        Dim archive = NewDir()
        For Each f In {"20240305_AAA-1.jas", "20240305_BBB-2.sor", "20240306_AAA-1.jas", "20240305_AAA-1.txt"}
            File.WriteAllBytes(Path.Combine(archive, f), New Byte(If(f.Contains("BBB"), 3000, 10)) {})
        Next
        settings.File_SavePath = archive
        If Trips_Module.Connection Is Nothing Then Trips_Module.OpenSQLConnection()
        Dim car = Car_DT.NewRow()
        car!Car_ID = "AAA-1" : car!Car_Engine = "AAA-1" : car!Station_ID = 1
        Car_DT.Rows.Add(car)
        Try
            RunUI(Sub()
                      Dim main As New Form_Main
                      main.Show()
                      Dim items = CType(GetType(Form_Main).GetProperty("DataItems", Flags).GetValue(main), ListView)
                      Dim names = Function() items.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                      main.CB_Select.SelectedIndex = 0
                      main.DTP.Value = #2024-03-05#
                      main.Btn_OK.PerformClick()
                      Assert.Equal({"20240305_AAA-1.jas", "20240305_BBB-2.sor"}, names().OrderBy(Function(n) n))
                      Raise(items, "OnColumnClick", New ColumnClickEventArgs(1))
                      Raise(items, "OnColumnClick", New ColumnClickEventArgs(1))
                      Assert.Equal({"20240305_BBB-2.sor", "20240305_AAA-1.jas"}, names())
                      main.CB_Select.SelectedIndex = 1
                      main.CB_Car.SelectedItem = "AAA-1"
                      main.Btn_OK.PerformClick()
                      Assert.Equal({"20240305_AAA-1.jas", "20240306_AAA-1.jas"}, names().OrderBy(Function(n) n))
                  End Sub)
        Finally
            Car_DT.Rows.Remove(car)
            settings.File_SavePath = saved(0)
            settings.Analysis_List = saved(1)
            settings.Save()
        End Try
    End Sub
End Class
