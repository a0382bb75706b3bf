Imports System.Windows.Forms
Imports Trips

' The settings dialogs, the curve title dialog and the two windows that run on the stand-ins.
Public Class FormsTests
    ''' <summary>
    ''' Both forms write the shared user settings, so the old values are kept first and restored in
    ''' Finally so that other tests see them unchanged.
    ''' </summary>
    <Fact>
    Public Sub Setting_System_and_Setting_IO_save_what_they_edit()
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.File_SavePath, settings.D3}, keep = settings.Save_File
        Dim dir = NewDir()
        Try
            ' Each Button3 click shows one message box, and RunUI returns their texts in order, so
            ' two equal entries mean both forms reported a save.
            Assert.Equal({"參數設定完成", "參數設定完成"},
                         RunUI(Sub()
                                   Dim sys As New Setting_System
                                   sys.Show()
                                   Assert.Equal(saved(0), sys.TextBox_Path.Text)
                                   sys.TextBox_Path.Text = dir
                                   ' Inverting the stored flag makes this a real change whatever
                                   ' was saved before.
                                   sys.CheckBox_SaveFile.Checked = Not keep
                                   sys.Button3.PerformClick()
                                   Dim io As New Setting_IO
                                   io.Show()
                                   io.TextBox_D3.Text = "霧燈"
                                   io.Button3.PerformClick()
                               End Sub))
            ' Reload rereads the persisted settings, so the asserts check what was saved rather
            ' than only the values in memory.
            settings.Reload()
            Assert.Equal(dir, settings.File_SavePath)
            Assert.Equal(Not keep, settings.Save_File)
            Assert.Equal("霧燈", settings.D3)
        Finally
            settings.File_SavePath = saved(0)
            settings.D3 = saved(1)
            settings.Save_File = keep
            settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub Curve_title_dialog_writes_its_values_into_the_curve_window_on_OK_only()
        RunUI(Sub()
                  Dim curve As New Draw_Curve1
                  For Each ok In {False, True}
                      Dim dialog As New Curve_Change_Title With {.Owner = curve, .Dates = #3/5/2024#, .CarID = "KAA-123", .StationName = "北站"}
                      dialog.Show()
                      ' The car ID field is filled from CarID, while the line field starts empty.
                      Assert.Equal({"KAA-123", ""}, {dialog.TextBox_CarID.Text, dialog.TextBox_Line.Text})
                      dialog.TextBox_CarID.Text = "KAA-999"
                      dialog.TextBox_Line.Text = "307"
                      dialog.DateTimePicker1.Value = #3/6/2024#
                      ' Both passes type the same edits; only the button differs, and each must
                      ' set the matching DialogResult.
                      If ok Then dialog.Btn_Yes.PerformClick() Else dialog.Btn_No.PerformClick()
                      Assert.Equal(If(ok, DialogResult.OK, DialogResult.Cancel), dialog.DialogResult)
                  Next
                  Assert.Equal(#3/6/2024#, curve.NewDate)
                  ' The station name is never edited in the dialog, so the curve window gets the
                  ' StationName set when the dialog was made.
                  Assert.Equal({"KAA-999", "北站", "307"}, {curve.NewCarID, curve.NewStationName, curve.NewLineName})
              End Sub)
    End Sub

    <Fact>
    Public Sub Map_window_draws_a_map_and_names_the_position()
        RunUI(Sub()
                  Dim map As New GIS
                  ' Tag holds the position as "longitude,latitude" in millionths of a degree, and
                  ' Show draws from it.
                  map.Trip_Box.Tag = "121500000,25040000"
                  map.Show()
                  Assert.NotNull(map.Trip_Box.Image)
                  ' Clearing Image makes the next NotNull check prove that MapCurrent and Draw_Map
                  ' drew again from the new Tag.
                  map.Trip_Box.Image = Nothing
                  map.Trip_Box.Tag = "121510000,25050000"
                  map.MapCurrent()
                  map.Draw_Map()
                  Assert.NotNull(map.Trip_Box.Image)
                  ' 121510000 millionths of a degree is 121.51.
                  Assert.Contains("121.51", map.Draw_Trip())
              End Sub)
    End Sub

    <Fact>
    Public Sub Print_form_shows_the_title_and_the_rows_it_is_given()
        Dim table As New DataTable("Detail_Report")
        table.Columns.Add("日期")
        table.Columns.Add("里程")
        table.Rows.Add("2024-03-05", "10")
        ' Print_Table is shared module state, and DataSet.Tables.Add throws on a duplicate name,
        ' so a table left by an earlier run is removed first.
        If Trips_Module.Print_Table.Tables.Contains(table.TableName) Then Trips_Module.Print_Table.Tables.Remove(table.TableName)
        Trips_Module.Print_Table.Tables.Add(table)
        Trips_Module.Print_Title = "行車明細報表"
        Trips_Module.Print_Forms = "Detail_Report"
        Try
            RunUI(Sub()
                      Dim print As New Print_Form
                      print.Show()
                      Dim viewer = print.ReportViewer1
                      Assert.Equal("行車明細報表", viewer.Controls.OfType(Of Label)().Single().Text)
                      Dim grid = viewer.Controls.OfType(Of DataGridView)().Single()
                      ' The grid's row 0 repeats the column names, and the data starts at row 1.
                      Assert.Equal({"日期", "里程"}, {grid.Rows(0).Cells(0).Value, grid.Rows(0).Cells(1).Value})
                      Assert.Equal({"2024-03-05", "10"}, {grid.Rows(1).Cells(0).Value, grid.Rows(1).Cells(1).Value})
                  End Sub)
        Finally
            ' The table and Print_Forms are reset even on failure so that other tests do not see
            ' this report.
            Trips_Module.Print_Table.Tables.Remove(table)
            Trips_Module.Print_Forms = ""
        End Try
    End Sub
End Class
