Imports System.Drawing
Imports System.Windows.Forms
Imports Trips

Public Class CurveTests
    Private Const Car As String = "CRV-801"

    ' An archived day of Car: 60 km/h at 1500 RPM from 08:00 for 20 minutes, then 80 km/h at
    ' 2000 RPM for 20 minutes, and 50 km/h in the day's last 10 minutes. Runs check with the
    ' database open, Car in Car_DT at station 1, File_SavePath on the archive and the curve
    ' interval that signing in sets, as the main window leaves them.
    Private Shared Sub WithArchive(check As Action, Optional onTick As Action = Nothing)
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.File_SavePath, CStr(settings.MTF_Interval)}
        Dim dir = NewDir()
        Dim samples = Secs(DecoderTests.T0, 1200, 60, 1500)
        samples.AddRange(Secs(DecoderTests.T0 + 1200, 1200, 80, 2000))
        samples.AddRange(Secs(86400 - 600, 600, 50, 1200))
        WriteD0(Path.Combine(dir, "20240305_" & Car & ".jas"), DecoderTests.Day, Car, samples)
        settings.File_SavePath = dir
        settings.MTF_Interval = 30
        Try
            RunUI(Sub()
                      If Trips_Module.Connection Is Nothing Then OpenSQLConnection()
                      Dim r = Car_DT.NewRow()
                      r!Car_ID = Car : r!Car_Engine = Car : r!Station_ID = 1
                      Car_DT.Rows.Add(r)
                      Try
                          check()
                      Finally
                          Car_DT.Rows.Remove(r)
                      End Try
                  End Sub, onTick:=onTick)
        Finally
            settings.File_SavePath = saved(0)
            settings.MTF_Interval = saved(1)
        End Try
    End Sub

    <Fact>
    Public Sub Day_curve_draws_the_speed_of_each_second_of_the_archived_log()
        WithArchive(Sub()
                        Dim f As New Draw_Curve1
                        f.Show()
                        f.DTP_Date.Value = DecoderTests.Day
                        f.Target_Combo.Text = Car
                        f.OK.PerformClick()
                        Dim blue = Function(sec As Integer, speed As Integer) Blue_At(f.Curve_Box, 86400, sec, speed)
                        Assert.True(blue(DecoderTests.T0 + 600, 60))
                        Assert.False(blue(DecoderTests.T0 + 600, 80))
                        Assert.True(blue(DecoderTests.T0 + 1800, 80))
                        Assert.False(blue(DecoderTests.T0 + 1800, 60))
                        Assert.False(blue(3 * 3600, 60))
                        ' A left-drag over 280 s before midnight zooms to ten minutes that end there.
                        Dim px = Function(sec As Integer) 30 + CInt(CLng(sec) * (f.Curve_Box.Right - 60) \ 86400)
                        MainJobTests.Raise(f.Curve_Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, px(86400 - 290), 200, 0))
                        MainJobTests.Raise(f.Curve_Box, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, px(86400 - 10), 200, 0))
                        MainJobTests.Raise(f.Curve_Box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, px(86400 - 10), 200, 0))
                        Assert.Equal(86400 - 600, f.HScrollBar1.Value)
                    End Sub)
    End Sub

    ' Whether the speed curve in box, whose plot spans seconds across its width and 0 to 150 km/h
    ' its height, is blue near second sec and speed.
    Private Shared Function Blue_At(box As PictureBox, seconds As Integer, sec As Integer, speed As Integer) As Boolean
        Dim img = CType(box.Image, Bitmap)
        Dim x = 30 + CLng(sec) * (box.Right - 60) \ seconds, y = 40 + (150 - speed) * (box.Bottom - 105) \ 150
        For dx = -1 To 1
            For dy = -2 To 2
                Dim c = img.GetPixel(x + dx, y + dy)
                If c.B > 150 AndAlso c.R < 100 AndAlso c.G < 100 Then Return True
            Next
        Next
        Return False
    End Function

    ' The next day's log, a D7 one that takes its date and car from its name, beside the first in
    ' the archive (95 km/h from midnight to 01:00, a stop, 25 km/h from 08:00), both listed in the
    ' main window's archived-data list for check, with the speed scale of F12's FixCurve 1 and the
    ' default rule.
    Private Shared Sub WithTwoDays(check As Action(Of Form_Main, ListView))
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {CStr(settings.Analysis_List), settings.Times_Rule, CStr(settings.FixCurve), CStr(settings.Speed_Scale)}
        settings.Times_Rule = "Auto"
        settings.FixCurve = 1
        settings.Speed_Scale = 0.92
        ' The S edition hides Btn_Curve2 and opens a window for each file.
        TripsTypeName1 = "Trips P2"
        Try
            WithArchive(Sub()
                            Dim samples = Secs(0, 3600, 95, 2500)
                            samples.AddRange(Secs(3600, 60, 0, 0, 0))
                            samples.AddRange(Secs(DecoderTests.T0, 1200, 25, 1500))
                            WriteD7(Path.Combine(settings.File_SavePath, "20240306_" & Car & ".jas"), DecoderTests.Day.AddDays(1), samples)
                            Dim main As New Form_Main
                            main.Show()
                            main.CB_Select.SelectedIndex = 1
                            main.CB_Car.SelectedItem = Car
                            main.Btn_OK.PerformClick()
                            Dim items = CType(GetType(Form_Main).GetProperty("DataItems", MainJobTests.Flags).GetValue(main), ListView)
                            Assert.Equal(2, items.Items.Count)
                            MainJobTests.Raise(items, "OnGotFocus", EventArgs.Empty)
                            check(main, items)
                        End Sub, AddressOf Title_OK)
        Finally
            settings.Analysis_List = saved(0)
            settings.Times_Rule = saved(1)
            settings.FixCurve = saved(2)
            settings.Speed_Scale = saved(3)
            settings.Save()
        End Try
    End Sub

    ' Answers 編輯註解 with 確認.
    Private Shared Sub Title_OK()
        For Each t In Application.OpenForms.OfType(Of Curve_Change_Title)().ToList()
            t.Btn_Yes.PerformClick()
        Next
    End Sub

    ' In Trips P2 one day-curve window takes each file pressed into it; the speed scale (here
    ' 0.92) holds when 編輯註解 redraws it.
    <Fact>
    Public Sub Day_curve_window_draws_the_next_file_pressed_into_it_at_the_speed_scale()
        WithTwoDays(Sub(main, items)
                        Dim byDay = items.Items.Cast(Of ListViewItem).OrderBy(Function(i) i.Text).ToArray()
                        byDay(0).Selected = True
                        main.Btn_Curve1.PerformClick()
                        byDay(0).Selected = False
                        byDay(1).Selected = True
                        main.Btn_Curve1.PerformClick()
                        Dim f = Application.OpenForms.OfType(Of Draw_Curve1).Single()
                        Assert.Equal(DecoderTests.Day.AddDays(1), f.DTP_Date.Value.Date)
                        Assert.Equal(Car, f.Target_Combo.Text)
                        f.Change_Title.PerformClick()
                        Assert.True(Blue_At(f.Curve_Box, 86400, 1800, 87))
                        Assert.False(Blue_At(f.Curve_Box, 86400, 1800, 95))
                    End Sub)
    End Sub

    ' Under the default rule (Auto: RPM, as the log carries it) the two-day curve (Btn_Curve2)
    ' draws the second day while the car runs on past midnight and blanks it from the first
    ' stop on; the speed scale holds there too. The driver list holds the files' one driver.
    <Fact>
    Public Sub Two_day_curve_draws_the_second_day_until_the_car_stops()
        WithTwoDays(Sub(main, items)
                        items.Items(0).Selected = True
                        items.Items(1).Selected = True
                        main.Btn_Curve2.PerformClick()
                        Dim f = Application.OpenForms.OfType(Of Draw_Curve2).Single()
                        Assert.Equal({"00012345 - "}, f.Driver_Combo.Items.Cast(Of Object).Select(AddressOf f.Driver_Combo.GetItemText))
                        Assert.True(Blue_At(f.Curve_Box, 172800, 86400 + 1800, 87))
                        Assert.False(Blue_At(f.Curve_Box, 172800, 86400 + DecoderTests.T0 + 600, 23))
                        Assert.True(Blue_At(f.Curve_Box, 172800, DecoderTests.T0 + 600, 55))
                        Assert.False(Blue_At(f.Curve_Box, 172800, 86400 + 1800, 95))
                        f.Change_Title.PerformClick()
                        Assert.True(Blue_At(f.Curve_Box, 172800, 86400 + 1800, 87))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Driving_action_lists_each_second_of_the_time_range()
        WithArchive(Sub()
                        Dim f As New Driving_Action
                        f.Show()
                        f.DateTimePicker1.Value = DecoderTests.Day
                        f.DateTimePicker2.Value = DecoderTests.Day.AddSeconds(DecoderTests.T0 + 900)
                        f.DateTimePicker3.Value = DecoderTests.Day.AddSeconds(DecoderTests.T0 + 1500)
                        f.Target_ListBox.SelectedItem = Car
                        f.Btn_Report.PerformClick()
                        Assert.Equal(601, f.DataGridView1.Rows.Count)
                        Dim row = f.DataGridView1.Rows.Cast(Of DataGridViewRow).Single(Function(x) CStr(x.Cells(0).Value) = "08:19:59")
                        Assert.Equal({"60", "1500", "ON"}, {CStr(row.Cells(1).Value), CStr(row.Cells(2).Value), CStr(row.Cells(3).Value)})
                        row = f.DataGridView1.Rows(300)
                        Assert.Equal({"08:20:00", "80", "2000"}, {CStr(row.Cells(0).Value), CStr(row.Cells(1).Value), CStr(row.Cells(2).Value)})
                    End Sub)
    End Sub
End Class
