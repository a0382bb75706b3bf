Imports System.Windows.Forms
Imports Trips

''' <summary>
''' The four reports, each run through its own query button on rows the test puts in the database
''' for one car of station 1 (the station each report lists first), with trips of at most 1 minute
''' or 1 km left out.
''' </summary>
Public Class ReportTests
    Private Const Car As String = "RPT-901"
    Private Shared ReadOnly D As String = DecoderTests.Day.ToString("yyyy-MM-dd ")

    Private Shared Sub Trip(start As String, [end] As String, idle As Integer, km As Double, events As Integer)
        MainJobTests.Sql("insert into Trips_Table (Car_ID, Car_Engine, Line_ID, Start_DateTime, End_DateTime, Idle_Time, Trip_Distance, Abnormal_Count, Over_Day) values (?, ?, 1, ?, ?, ?, ?, ?, 0)",
             Car, Car, D & start, D & [end], idle, km, events)
    End Sub

    Private Shared Sub Evt(eventId As Object, value As String, start As String, [end] As String)
        MainJobTests.Sql("insert into Events_Table (Car_ID, Car_Engine, Line_ID, Event_ID, Event_Value, Start_DateTime, End_DateTime) values (?, ?, 1, ?, ?, ?, ?)",
             Car, Car, eventId, value, D & start, D & [end])
    End Sub

    ' Runs fill (which adds rows) and then check with the database open and Car in it, as the main
    ' window leaves them, and removes the rows afterwards; onTick as in RunUI.
    Private Shared Sub WithRows(fill As Action, check As Action, Optional onTick As Action = Nothing)
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.Trip_Min_Time, settings.Trip_Min_Distance}
        settings.Trip_Min_Time = 1
        settings.Trip_Min_Distance = 1
        Try
            RunUI(Sub()
                      If Trips_Module.Connection Is Nothing Then OpenSQLConnection()
                      MainJobTests.Sql("insert into Information_Car (Car_ID, Car_Engine) values (?, ?)", Car, Car)
                      Try
                          fill()
                          Fill_Data()
                          check()
                      Finally
                          For Each t In {"Information_Car", "Trips_Table", "Events_Table"}
                              MainJobTests.Sql("delete from " & t & " where Car_ID = ?", Car)
                          Next
                          MainJobTests.Sql("delete from Events_Setting where Check_Value = 7.25")
                          Fill_Data()
                      End Try
                  End Sub, onTick:=onTick)
        Finally
            settings.Trip_Min_Time = saved(0)
            settings.Trip_Min_Distance = saved(1)
        End Try
    End Sub

    ' Queries Car on the test day in an open report, as a user does.
    Private Shared Function Query(f As Form, printTable As String) As String()()
        f.Show()
        CType(f.Controls.Find("DateTimePicker1", True)(0), DateTimePicker).Value = DecoderTests.Day
        CType(f.Controls.Find("DateTimePicker2", True)(0), DateTimePicker).Value = DecoderTests.Day
        CType(f.Controls.Find("Target_ListBox", True)(0), ListBox).SelectedItem = Car
        CType(f.Controls.Find("Btn_Report", True)(0), Button).PerformClick()
        Return Shown(f, printTable)
    End Function

    ' The visible cells of the report's grid, row by row, after checking that its print table
    ' holds the same.
    Private Shared Function Shown(f As Form, printTable As String) As String()()
        Dim grid = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView)
        Dim cells = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Where(Function(x) x.Visible).Select(Function(x) CStr(x.Value)).ToArray()).ToArray()
        Dim printed = Print_Table.Tables(printTable).Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray.Select(Function(x) x.ToString).ToArray()).ToArray()
        Assert.Equal(cells, printed)
        Return cells
    End Function

    <Fact>
    Public Sub Detail_report_lists_the_trips_that_last_over_the_minimum_and_their_total()
        WithRows(Sub()
                     Trip("08:00:00", "08:10:12", 130, 10.5, 1)
                     Trip("09:00:00", "09:00:50", 0, 5, 0)
                 End Sub,
                 Sub()
                     Assert.Equal({({"", "不顯示", "08:00:00", "08:10:12", "00:10", "00:02", "10.5", "1"}),
                                   ({"合計", Car, "", "", "00:10", "00:02", "10.5", "1 次"}),
                                   ({"總計", "", "", "", "00:10", "00:02", "10.5", "1 次"})},
                                  Query(New Detail_Report, "Detail_Report"))
                 End Sub)
    End Sub

    ' Opened for a car and a day, as a click in Detail_Report or Btn_DetailAbnormal opens it.
    <Fact>
    Public Sub Detail_abnormal_lists_the_events_of_a_known_type()
        WithRows(Sub()
                     Evt(1, "75", "08:03:00", "08:03:10")
                     Evt(DBNull.Value, "80", "08:05:00", "08:05:10")
                 End Sub,
                 Sub()
                     Dim f As New Detail_Abnormal With {.TargetID = Car, .CheckDate = DecoderTests.Day.ToString("yyyyMMdd")}
                     f.Show()
                     Assert.Equal({({"", "不顯示", "08:03:00", "08:03:10", "10 sec", "超速", "75 km/hr"}),
                                   ({"合計", Car, "", "", "1 次", "", ""}),
                                   ({"總計", "", "", "", "1 次", "", ""})},
                                  Shown(f, "Detail_Abnormal"))
                 End Sub)
    End Sub

    ' Running time is the work time less the idle time.
    <Fact>
    Public Sub Total_report_sums_the_trips_that_run_over_the_minimum_distance()
        WithRows(Sub()
                     Trip("08:00:00", "08:20:00", 120, 12.5, 2)
                     Trip("09:00:00", "09:10:00", 0, 0.8, 0)
                 End Sub,
                 Sub()
                     Assert.Equal({({DecoderTests.Day.ToString("yyyy-MM-dd"), Car, "------", "不顯示", "00:20", "00:18", "12.5", "2"}),
                                   ({"總計", "", "", "", "00:20", "00:18", "12.5", "2"})},
                                  Query(New Total_Report, "Total_Report_1"))
                 End Sub)
    End Sub

    ' A type disabled in Events_Setting (here Acc) is neither counted nor shown; the day's
    ' distance is that of all its trips.
    <Fact>
    Public Sub Total_abnormal_counts_the_events_of_each_enabled_type()
        WithRows(Sub()
                     MainJobTests.Sql("insert into Events_Setting (Event_Name, Check_Value, Endure_Time, [Interval], Enable) values ('Acc', 7.25, 1, 0, 0)")
                     Trip("08:00:00", "08:20:00", 120, 12.5, 7)
                     For Each e In {1, 1, 2, 3, 4, 5, 6}
                         Evt(e, "1", "08:05:00", "08:05:05")
                     Next
                 End Sub,
                 Sub()
                     Dim f As New Total_Abnormal
                     Assert.Equal({({DecoderTests.Day.ToString("yyyy-MM-dd"), Car, "------", "不顯示", "2", "1", "1", "1", "1", "6", "12.5"}),
                                   ({"總計", "", "", "", "2", "1", "1", "1", "1", "6", ""})},
                                  Query(f, "Total_Abnormal_1"))
                     ' By line: the row of the car on that line takes the car's mileage.
                     f.Com_Target.SelectedIndex = 1
                     f.Target_ListBox.SelectedItem = "不顯示"
                     f.Btn_Report.PerformClick()
                     Assert.Equal("12.5", Shown(f, "Total_Abnormal_1")(0).Last())
                 End Sub)
    End Sub

    ' The pie from the report's menu: 3 speeding (red) and 1 braking (green) events from twelve
    ' o'clock clockwise, three quarters and one quarter; the next day, with no event, no slice.
    <Fact>
    Public Sub Total_abnormal_pie_shows_the_share_of_each_event_type()
        Dim pies As New List(Of Drawing.Bitmap)
        WithRows(Sub()
                     For Each e In {1, 1, 1, 4}
                         Evt(e, "1", "08:05:00", "08:05:05")
                     Next
                 End Sub,
                 Sub()
                     Dim f As New Total_Abnormal
                     Query(f, "Total_Abnormal_1")
                     f.PieChart_ToolStrip.PerformClick()
                     f.DateTimePicker1.Value = DecoderTests.Day.AddDays(1)
                     f.DateTimePicker2.Value = DecoderTests.Day.AddDays(1)
                     f.Btn_Report.PerformClick()
                     f.PieChart_ToolStrip.PerformClick()
                 End Sub,
                 Sub()
                     For Each pie In Application.OpenForms.OfType(Of PieChart)().ToList()
                         pies.Add(New Drawing.Bitmap(pie.PictureBox1.Image))
                         pie.Close()
                     Next
                 End Sub)
        Dim colours = pies.Select(Function(b) String.Join(" ", {b.GetPixel(335, 165), b.GetPixel(335, 335), b.GetPixel(165, 335), b.GetPixel(165, 165)}.Select(Function(c) c.Name))).ToArray()
        Assert.Equal({"ffff0000 ffff0000 ffff0000 ff008000", "ff808080 ff808080 ff808080 ff808080"}, colours)
    End Sub
End Class
