Imports System.Windows.Forms
Imports Trips

''' <summary>
''' The data windows through the database stand-in, each test on a new database: the settings forms
''' with their Modify_ dialogs, a threshold form, and Setting_DeleteFile, whose SQL uses Jet's format.
''' </summary>
Public Class JetTests
    ' Replaces the database beside Trips.exe by a new one made from the schema, as OpenSQLConnection
    ' opens it, with the seed rows; the edition is Trips P2.
    Private Shared Sub NewDatabase(ParamArray seed() As String)
        ' Each test starts in the P2 edition with no recorded dialog failure; the S-edition test
        ' switches after this call and sets P2 again afterward.
        TripsTypeName1 = "Trips P2"
        Failure = Nothing
        ' One open is needed first so that Connection exists and its string names the database
        ' file.
        If Connection Is Nothing Then OpenSQLConnection()
        ' The file path is the text after "Data Source=" up to the next semicolon, with
        ' backslashes made the platform separator; e.g. "Data Source=data\a.db;…" gives data/a.db
        ' on Linux.
        File.Delete(System.Text.RegularExpressions.Regex.Match(Connection.ConnectionString, "Data Source=([^;]*)").Groups(1).Value.Replace("\"c, Path.DirectorySeparatorChar))
        OpenSQLConnection()
        ' Seeds run in order after the placeholder rows, so the first station inserted gets id 2;
        ' SeedDriver and SeedCar refer to station 2 and need SeedDepot before them.
        For Each statement In seed
            MainJobTests.Sql(statement)
        Next
        ' All_Data runs last so that the module tables read by the tests (Station_DT, Car_DT and
        ' the rest) hold the rows of this new database.
        All_Data()
    End Sub

    ' Once, on the first open dialog of type T, seen by the UI timer while the code waits in
    ' ShowDialog: fill fills it in (and may assert), its Btn_Yes is clicked and it is closed. This
    ' runs after the timer's turn, so that the message box the click shows gets answered, and an
    ' exception from it is kept in Failure.
    Private Shared Function OnDialog(Of T As Form)(fill As Action(Of T)) As Action
        ' The action runs on every tick and does nothing until a dialog of type T is open.
        Return Sub()
                   Dim d = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                   ' The Tag marks a handled dialog, so ticks that come while it is still closing
                   ' neither fill it nor click it again.
                   If d Is Nothing OrElse d.Tag IsNot Nothing Then Return
                   d.Tag = "done"
                   d.BeginInvoke(New MethodInvoker(Sub()
                                                       Try
                                                           fill(d)
                                                           ' Find searches nested controls too, and the first
                                                           ' match is taken, so every dialog used here needs a
                                                           ' control named Btn_Yes.
                                                           CType(d.Controls.Find("Btn_Yes", True)(0), Button).PerformClick()
                                                       Catch ex As Exception
                                                           ' RunUI never sees this exception, so each test that
                                                           ' uses dialogs asserts that Failure is Nothing; a
                                                           ' later failure overwrites an earlier one.
                                                           Failure = ex
                                                       End Try
                                                       ' Close runs even after a failure, so the ShowDialog
                                                       ' the form under test waits in returns and the body
                                                       ' can go on.
                                                       d.Close()
                                                   End Sub))
               End Sub
    End Function

    Private Shared Failure As Exception

    ''' <summary>
    ''' After the placeholder row with id 1, this station gets id 2, the id the driver and car seeds
    ''' use.
    ''' </summary>
    Private Const SeedDepot = "insert into information_station (station_name) values ('Depot A')"
    Private Const SeedDriver = "insert into information_driver (driver_number, driver_name, driver_birthday, station_id) values ('0012', 'Wang', '1980-05-06', 2)"
    Private Const SeedCar = "insert into information_car (car_id, car_made_date, manager, car_engine, line_id, co_id, station_id) values ('ABC-123', '2015-03-04', 1, 'E100', 1, 1, 2)"

    <Fact>
    Public Sub A_new_database_has_the_placeholder_rows()
        RunUI(Sub()
                  NewDatabase()
                  For Each dt In {Station_DT, Line_DT, CO_DT}
                      ' Station, line and company tables each start with a single placeholder row:
                      ' id 1 with the same display name in column 1.
                      Assert.Equal({"1", "不顯示"}, {dt.Rows(0)(0).ToString, dt.Rows(0)(1).ToString})
                      Assert.Equal(1, dt.Rows.Count)
                  Next
                  ' Event_DT lists the six event kinds in this order.
                  Assert.Equal({"Speed", "RPM1", "Acc", "Brake", "Idle", "RPM2"}, Event_DT.Rows.Cast(Of DataRow).Select(Function(r) r("Event_Name").ToString))
                  Assert.Equal(0, Car_DT.Rows.Count + Driver_DT.Rows.Count + Event_Value_DT.Rows.Count)
              End Sub)
    End Sub

    ' One 新增 dialog takes two entries: the lists it was opened with stay filled for the second.
    <Fact>
    Public Sub A_station_then_two_cars_and_two_drivers_in_one_add_dialog_each()
        Dim shown = RunUI(Sub()
                              ' A line and a company are seeded so that the car dialog's Line_ID
                              ' and CO_ID lists have an item at index 1.
                              NewDatabase("insert into information_line (line_name) values ('Line 5')", "insert into information_co (co_name) values ('City')")
                              Dim stations As New Setting_Station
                              stations.Show()
                              ' Add opens Modify_Station modally; the onTick handler fills it and
                              ' clicks Btn_Yes, and PerformClick returns only after the dialog
                              ' closes, so the list is already refreshed on the next line.
                              stations.Add.PerformClick()
                              Assert.Equal("Depot A", stations.Station_ListView.Items(0).Text)
                              Dim cars As New Setting_Car
                              cars.Show()
                              cars.Add.PerformClick()
                              ' One Add gives two cars: the fill action clicks Btn_Yes once
                              ' itself, and OnDialog clicks it again after the second entry is
                              ' typed.
                              Assert.Equal(2, cars.Car_ListView.Items.Count)
                              Dim drivers As New Setting_Driver
                              drivers.Show()
                              drivers.Add.PerformClick()
                          End Sub,
                          onTick:=Sub()
                                      ' The OnDialog actions are built anew on each tick and
                                      ' called at once; the dialog's Tag, not the action, keeps
                                      ' each dialog from being handled twice.
                                      OnDialog(Of Modify_Station)(Sub(d) d.Station_Name.Text = "Depot A")()
                                      OnDialog(Of Modify_Car)(Sub(d)
                                                                  d.Car_ID.Text = "ABC-123"
                                                                  d.Car_Engine.Text = "E100"
                                                                  d.Station_ID.SelectedIndex = 1
                                                                  d.Speed_Limit.Text = "90"
                                                                  ' The first car is saved here, and the dialog stays
                                                                  ' open with its lists still filled for the second
                                                                  ' entry.
                                                                  d.Btn_Yes.PerformClick()
                                                                  d.Car_ID.Text = "ABC-456"
                                                                  d.Car_Engine.Text = "E200"
                                                                  d.Station_ID.SelectedIndex = 0
                                                                  d.Line_ID.SelectedIndex = 1
                                                                  d.CO_ID.SelectedIndex = 1
                                                              End Sub)()
                                      OnDialog(Of Modify_Driver)(Sub(d)
                                                                     d.Driver_Name.Text = "Wang"
                                                                     d.Station_ID.SelectedIndex = 1
                                                                     d.Btn_Yes.PerformClick()
                                                                     d.Driver_Name.Text = "Lee"
                                                                     d.Station_ID.SelectedIndex = 0
                                                                 End Sub)()
                                  End Sub)
        Assert.Null(Failure)
        ' The texts come in click order: the station, the two cars, then the two drivers.
        Assert.Equal({"場站：Depot A 新增完成", "車號：ABC-123 新增完成", "車號：ABC-456 新增完成", "駕駛：Wang 新增完成", "駕駛：Lee 新增完成"}, shown)
        Dim car = Car_DT.Rows(0)
        ' Car_DT gives the car's station by name, and the speed limit typed in the dialog is kept.
        Assert.Equal({"ABC-123", "E100", "Depot A", "90"}, {"Car_ID", "Car_Engine", "Station_Name", "Speed_Limit"}.Select(Function(c) car(c).ToString))
        ' ABC-123 never touched the Line_ID and CO_ID lists, so they stay at their first item,
        ' placeholder id 1.
        Assert.Equal({"ABC-123 2 1 1", "ABC-456 1 2 2"}, MainJobTests.Sql("select car_id, station_id, line_id, co_id from information_car order by car_id").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        ' Ordered by driver_id: Wang has station 2 (index 1) and Lee has placeholder station 1
        ' (index 0).
        Assert.Equal({"Wang 2", "Lee 1"}, MainJobTests.Sql("select driver_name, station_id from information_driver order by driver_id").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub A_car_and_a_driver_are_edited_and_keep_their_station_manager_and_dates()
        Dim shown = RunUI(Sub()
                              NewDatabase(SeedDepot, SeedDriver, SeedCar)
                              Dim cars As New Setting_Car
                              cars.Show()
                              ' Selecting the only row before Edit tells the form which car to
                              ' open in the dialog.
                              cars.Car_ListView.Items(0).Selected = True
                              cars.Edit.PerformClick()
                              Dim drivers As New Setting_Driver
                              drivers.Show()
                              drivers.Driver_ListView.Items(0).Selected = True
                              drivers.Edit.PerformClick()
                          End Sub,
                          onTick:=Sub()
                                      OnDialog(Of Modify_Car)(Sub(d)
                                                                  ' The dialog must load the stored station by name,
                                                                  ' manager id 1 as driver Wang, and the stored made
                                                                  ' date.
                                                                  Assert.Equal({"Depot A", "Wang", "2015-03-04"}, {d.Station_ID.Text, d.Manager.Text, d.Car_Made_Date.Value.ToString("yyyy-MM-dd")})
                                                                  d.Car_ID.Text = "ABC-999"
                                                              End Sub)()
                                      OnDialog(Of Modify_Driver)(Sub(d)
                                                                     Assert.Equal({"Depot A", "1980-05-06"}, {d.Station_ID.Text, d.Driver_Birthday.Value.ToString("yyyy-MM-dd")})
                                                                     d.Driver_Phone.Text = "0911"
                                                                 End Sub)()
                                  End Sub)
        Assert.Null(Failure)
        Assert.Equal({"車號：ABC-999 修改完成", "駕駛：Wang 修改完成"}, shown)
        Dim car = MainJobTests.Sql("select * from information_car").Rows(0)
        ' Only Car_ID was edited, so manager 1, station 2 and the made date must be written back
        ' unchanged.
        Assert.Equal({"ABC-999", "1", "2", "2015-03-04"}, {car("Car_ID").ToString, car("Manager").ToString, car("Station_ID").ToString, Format(car("Car_Made_Date"), "yyyy-MM-dd")})
        Dim driver = MainJobTests.Sql("select * from information_driver").Rows(0)
        ' Only the phone was edited, so station 2 and the birthday must come back unchanged.
        Assert.Equal({"0911", "2", "1980-05-06"}, {driver("Driver_Phone").ToString, driver("Station_ID").ToString, Format(driver("Driver_Birthday"), "yyyy-MM-dd")})
    End Sub

    <Fact>
    Public Sub Deleting_a_station_moves_its_cars_to_row_1_and_a_car_is_deleted()
        Dim shown = RunUI(Sub()
                              NewDatabase(SeedDepot, SeedCar)
                              Dim stations As New Setting_Station
                              stations.Show()
                              stations.Station_ListView.Items(0).Selected = True
                              ' Del asks with a Yes/No box, and RunUI answers Yes because of the
                              ' DialogResult.Yes passed at the end of the call.
                              stations.Del.PerformClick()
                              Assert.Equal(0, stations.Station_ListView.Items.Count)
                              ' The car that pointed to the deleted station 2 now points to
                              ' placeholder row 1.
                              Assert.Equal("1", MainJobTests.Sql("select station_id from information_car").Rows(0)(0).ToString)
                              Dim cars As New Setting_Car
                              cars.Show()
                              cars.Car_ListView.Items(0).Selected = True
                              cars.Del.PerformClick()
                              Assert.Equal(0, cars.Car_ListView.Items.Count)
                          End Sub, DialogResult.Yes)
        Assert.Equal({"是否要刪除 場站：Depot A ?", "是否要刪除 車輛：ABC-123 ?"}, shown)
        ' A sum of zero means the car is gone and only the placeholder station is left.
        Assert.Equal(0, MainJobTests.Sql("select * from information_car").Rows.Count + MainJobTests.Sql("select * from information_station where station_id > 1").Rows.Count)
    End Sub

    <Fact>
    Public Sub A_speed_threshold_of_zero_is_refused_and_80_is_saved()
        Dim shown = RunUI(Sub()
                              NewDatabase()
                              Dim f As New Abnormal_Speed
                              f.Show()
                              f.Speed_Enable.Checked = True
                              f.Speed_Endure_Time.Text = "10"
                              f.Speed_Interval.Text = "60"
                              ' Speed_Check_Value is not set before this first click; the form
                              ' refuses it with the message checked in shown(0) and writes no row.
                              f.Button1.PerformClick()
                              Assert.Equal(0, MainJobTests.Sql("select * from events_setting").Rows.Count)
                              f.Speed_Check_Value.Text = "80"
                              f.Button1.PerformClick()
                          End Sub)
        Assert.Contains("必須大於零", shown(0))
        Assert.Equal("參數設定完成", shown(1))
        Dim row = Event_Value_DT.Rows.Cast(Of DataRow).Single()
        ' The saved row holds the event name, check value, endure time, interval and the enabled
        ' flag as 1.
        Assert.Equal({"Speed", "80", "10", "60", "1"}, row.ItemArray.Select(Function(v) v.ToString))
    End Sub

    ' A save whose insert fails says so and keeps the threshold saved before.
    <Fact>
    Public Sub A_speed_save_whose_insert_fails_keeps_the_old_threshold()
        Dim shown = RunUI(Sub()
                              NewDatabase("insert into events_setting values ('Speed', 80, 10, 60, 1)",
                                          "create trigger no_insert before insert on events_setting begin select raise(abort, 'disk full'); end")
                              Dim f As New Abnormal_Speed
                              f.Show()
                              f.Speed_Check_Value.Text = "90"
                              f.Button1.PerformClick()
                          End Sub)
        ' The save must not report success, though the test does not check which text is shown
        ' instead.
        Assert.DoesNotContain("參數設定完成", shown)
        ' The seeded row must be unchanged after the failed save.
        Assert.Equal({"Speed", "80", "10", "60", "1"}, MainJobTests.Sql("select * from events_setting").Rows.Cast(Of DataRow).Single().ItemArray.Select(Function(v) v.ToString))
    End Sub

    ' A trip and an event in it on each of two days; the events' plate is in another case than the
    ' trips', and Jet compares text without case.
    <Fact>
    Public Sub Setting_DeleteFile_deletes_the_trips_and_events_before_the_date()
        RunUI(Sub()
                  NewDatabase()
                  For Each day In {"2020-01-02", "2020-03-01"}
                      ' The two ? parameters are the start and end times; 2020-01-02 is before the
                      ' cutoff of 2020-02-01 and 2020-03-01 is after it.
                      MainJobTests.Sql("insert into trips_table values ('ABC-123','E100',1,1,?,?,600,12.5,60,121.5,25,121.5,25,2,0)", day & " 08:00:00", day & " 09:30:00")
                      MainJobTests.Sql("insert into events_table values ('abc-123','E100',1,1,1,'85',80,?,?,121.5,25)", day & " 08:10:00", day & " 08:10:20")
                  Next
                  Dim f As New Setting_DeleteFile
                  f.Show()
                  f.DateTimePicker1.Value = #2020-02-01#
                  f.Button4.PerformClick()
              End Sub)
        ' Only the later day's rows are left in each table, the event included although its plate
        ' differs in case from the trip's.
        Assert.Equal("2020-03-01", Format(MainJobTests.Sql("select start_datetime from trips_table").Rows.Cast(Of DataRow).Single()(0), "yyyy-MM-dd"))
        Assert.Equal("2020-03-01", Format(MainJobTests.Sql("select start_datetime from events_table").Rows.Cast(Of DataRow).Single()(0), "yyyy-MM-dd"))
    End Sub

    <Fact>
    Public Sub A_company_and_a_line_are_added_and_edited()
        Dim shown = RunUI(Sub()
                              NewDatabase()
                              Dim cos As New Setting_CO
                              cos.Show()
                              ' Add and then Edit each open one Modify_CO, and the fill action
                              ' tells them apart by Edit_Type.
                              cos.Add.PerformClick()
                              cos.CO_ListView.Items(0).Selected = True
                              cos.Edit.PerformClick()
                              Dim lines As New Setting_Line
                              lines.Show()
                              lines.Add.PerformClick()
                              lines.Line_ListView.Items(0).Selected = True
                              lines.Edit.PerformClick()
                              Assert.Equal({"Line 5", "East"}, {lines.Line_ListView.Items(0).Text, lines.Line_ListView.Items(0).SubItems(1).Text})
                          End Sub,
                          onTick:=Sub()
                                      OnDialog(Of Modify_CO)(Sub(d)
                                                                 ' In a single-line If, both statements after Then
                                                                 ' run only in Update mode: the loaded name is
                                                                 ' checked and just the description changes.
                                                                 If d.Edit_Type = "Update" Then Assert.Equal("City", d.CO_Name.Text) : d.CO_Desc.Text = "Buses" Else d.CO_Name.Text = "City"
                                                             End Sub)()
                                      OnDialog(Of Modify_Line)(Sub(d)
                                                                   If d.Edit_Type = "Update" Then Assert.Equal("Line 5", d.Line_Name.Text) : d.Line_Desc.Text = "East" Else d.Line_Name.Text = "Line 5"
                                                               End Sub)()
                                  End Sub)
        Assert.Null(Failure)
        Assert.Equal({"路線：City 新增完成", "路線：City 修改完成", "路線：Line 5 新增完成", "路線：Line 5 修改完成"}, shown)
        ' Row 0 is the placeholder, so the added company is at row 1.
        Assert.Equal({"City", "Buses"}, {CO_DT.Rows(1)("CO_Name").ToString, CO_DT.Rows(1)("CO_Desc").ToString})
        ' Each table holds its placeholder row plus the one added.
        Assert.Equal({2, 2}, {CO_DT.Rows.Count, Line_DT.Rows.Count})
    End Sub

    <Fact>
    Public Sub Mapping_lists_each_car_with_its_station_and_driver()
        RunUI(Sub()
                  ' The second car copies SeedCar with another plate and engine, so both share
                  ' station 2 and manager 1.
                  NewDatabase(SeedDepot, SeedDriver, SeedCar, SeedCar.Replace("ABC-123", "ABC-124").Replace("E100", "E101"))
                  Dim f As New Setting_Mapping
                  f.Show()
                  ' Each item's first three subitems give station, plate and driver, joined by
                  ' spaces.
                  Assert.Equal({"Depot A ABC-123 Wang", "Depot A ABC-124 Wang"}, f.Map_ListView.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(x) x.Text))))
              End Sub)
    End Sub

    <Fact>
    Public Sub S_edition_adds_and_deletes_a_car()
        Dim shown = RunUI(Sub()
                              NewDatabase()
                              ' Set after NewDatabase, because NewDatabase sets P2 again.
                              TripsTypeName1 = "Trips S"
                              Dim cars As New Setting_Car_S
                              cars.Show()
                              cars.Add.PerformClick()
                              ' In this edition's list, SubItems(2) holds the engine.
                              Assert.Equal({"XYZ-1", "E9"}, {cars.Car_ListView.Items(0).Text, cars.Car_ListView.Items(0).SubItems(2).Text})
                              cars.Car_ListView.Items(0).Selected = True
                              cars.Del.PerformClick()
                              Assert.Equal(0, cars.Car_ListView.Items.Count)
                          End Sub, DialogResult.Yes,
                          onTick:=OnDialog(Of Modify_Car)(Sub(d)
                                                              d.Car_ID.Text = "XYZ-1"
                                                              d.Car_Engine.Text = "E9"
                                                          End Sub))
        TripsTypeName1 = "Trips P2"
        Assert.Null(Failure)
        Assert.Equal({"車號：XYZ-1 新增完成", "是否要刪除 車輛：XYZ-1 ?"}, shown)
        Assert.Equal(0, MainJobTests.Sql("select * from information_car").Rows.Count)
    End Sub
End Class
