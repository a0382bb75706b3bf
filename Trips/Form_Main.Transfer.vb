' Decodes each file in List_Files in turn, off the UI thread, with a decoder loaded at run time,
' then resolves which car it belongs to from Car_DT. When Uploads is set it stores raw samples in
' All_Data, then configures and runs an analysis on the file. It replaces that car's stored trips
' and events for the file's date and archives the file. Every form update goes through BeginInvoke
' with one shared Analysis_Invoke object, and after each post the worker waits on allDone so the
' object is not changed before it is shown. A failure in one file is reported and the loop goes on
' to the next, while trip rows from all files build up in Total_Trips_Table.
Imports System.Data.OleDb

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Sub Analysis_Thread1()
        ' A new table is made on each run, so it gathers the trips of only this run's files.
        ' Columns added by name alone are String columns, so the values copied in below are held
        ' as text, in this order.
        Total_Trips_Table = New DataTable
        Total_Trips_Table.Columns.Add("Car_ID")
        Total_Trips_Table.Columns.Add("Data_Date")
        Total_Trips_Table.Columns.Add("Driver_Num")
        Total_Trips_Table.Columns.Add("Line_ID")
        Total_Trips_Table.Columns.Add("Start_DateTime")
        Total_Trips_Table.Columns.Add("End_DateTime")
        Total_Trips_Table.Columns.Add("Idle_Time")
        Total_Trips_Table.Columns.Add("Trip_Distance")
        Total_Trips_Table.Columns.Add("Max_Speed")
        Total_Trips_Table.Columns.Add("Start_Lon")
        Total_Trips_Table.Columns.Add("Start_Lan")
        Total_Trips_Table.Columns.Add("End_Lon")
        Total_Trips_Table.Columns.Add("End_Lan")
        Total_Trips_Table.Columns.Add("Abnormal_Count")
        Total_Trips_Table.Columns.Add("Over_Day")

        ' Data is late bound: each member called on it (Decode, Get_Data, Get_BusID and so on) is
        ' resolved at run time on the decoder instance.
        Dim Data As Object
        Dim RPM_Check_OK As Boolean
        Dim Analysis_Invoke As New Form_Main.Analysis_Invoke_Class
        Dim JAS_Local As New Trips_Module.LocalLoader
        Dim JAS_Analysis As EvviNix.Analysis
        Dim ArrayTempData As ArrayList
        Dim file_trans_command As OleDbCommand

        ' The assembly is loaded once before the loop and unloaded once after it, so every file
        ' shares one loaded decoder.
        JAS_Local.LoadAssembly(My.Application.Info.DirectoryPath & "\BrisaRel.dll")
        For Each File In List_Files
            ' A fresh decoder instance is made for each file, so nothing decoded from the previous
            ' file carries over.
            Data = JAS_Local.CreateInstance
            JAS_Local.Version()
            Try
                ' Each stage of the file gets its words in Txt_Log: Decode, Analysis, Over, or Error.
                Analysis_Invoke.Event_Type = "Decode"
                Analysis_Invoke.Event_Msg = My.Computer.FileSystem.GetFileInfo(File).Name
                ' Reset must come before BeginInvoke; otherwise a signal left over from the
                ' previous post would let WaitOne return before the UI has read Event_Type and
                ' Event_Msg.
                allDone.Reset()
                BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                allDone.WaitOne()
                Try
                    ' The decoder's return value is appended to "JAS" and stored in the FileType
                    ' setting, which is handed to Main_Analysis further down.
                    My.Settings.FileType = "JAS" & Data.Decode(File)
                Catch ex As Exception
                    ' A Decode exception marks the file as WorngFile and skips it, so nothing for
                    ' that file reaches the database or the archive.
                    Analysis_Invoke.Event_Type = "WorngFile"
                    Analysis_Invoke.Event_Msg = My.Computer.FileSystem.GetFileInfo(File).Name
                    allDone.Reset()
                    BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                    allDone.WaitOne()
                    Continue For
                End Try

                ' Clone gives a shallow copy of the decoded list, so the upload loop and
                ' Main_Analysis work on their own list of the same items.
                ArrayTempData = Data.Get_Data.Clone
                ' A file that decodes to no items is reported as WorngFile and skipped, like one
                ' that fails to decode.
                If ArrayTempData.Count < 1 Then
                    Analysis_Invoke.Event_Type = "WorngFile"
                    Analysis_Invoke.Event_Msg = My.Computer.FileSystem.GetFileInfo(File).Name
                    allDone.Reset()
                    BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                    allDone.WaitOne()
                    Continue For
                End If

                ' The bus code is tried first and the car engine code only as a fallback.
                ' "------", an empty string and Nothing all count as no code, and when both are
                ' missing the file is skipped as NoCarID.
                _CarEngine = Data.Get_BusID
                If _CarEngine = "------" Or _CarEngine = "" Or _CarEngine = Nothing Then
                    _CarEngine = Data.Get_CarEngine

                    If _CarEngine = "------" Or _CarEngine = "" Or _CarEngine = Nothing Then
                        Analysis_Invoke.Event_Type = "NoCarID"
                        Analysis_Invoke.Event_Msg = "檔案 " & My.Computer.FileSystem.GetFileInfo(File).Name & " 車牌編號為 " & _CarEngine & ", 無法使用, 請先至車機設定並重新下載才能分析本車檔案。"
                        allDone.Reset()
                        BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                        allDone.WaitOne()
                        Continue For
                    End If
                End If

                Dim CarSumPowerCheck As Integer = 0
                ' The code found in the file is matched against Car_ID. The row's own Car_ID then
                ' becomes _CarID, while _CarEngine keeps the code read from the file.
                Dim DT_Rows() As DataRow = Trips_Module.Car_DT.Select("Car_ID='" & _CarEngine & "'")

                If DT_Rows.Length > 0 Then
                    ' Only a Car_Power of 1 sets CarSumPowerCheck, which is passed to
                    ' Main_Analysis; any other value, or no match, leaves it at 0.
                    If DT_Rows(0)!Car_Power = 1 Then
                        CarSumPowerCheck = 1
                    End If
                    _CarID = DT_Rows(0)!Car_ID.ToString
                Else
                    ' A code with no row in Car_DT is reported as NoCarID and the file is skipped
                    ' before any upload or analysis.
                    Analysis_Invoke.Event_Type = "NoCarID"
                    Analysis_Invoke.Event_Msg = "檔案 " & My.Computer.FileSystem.GetFileInfo(File).Name & " 車牌編號為 " & _CarEngine & ", 並無相對應之車號, 請先設定車號才能分析本車檔案。"
                    allDone.Reset()
                    BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                    allDone.WaitOne()
                    Continue For
                End If

                Dim Temp_Data As New BrisaRel.Decoder.Item
                If Trips_Module.Uploads = True Then
                    ' With Step 2 only even indexes are read: 675 * 256 = 172800, so i runs 0, 2,
                    ' ... 172798, which is 86400 items. ArrayTempData(i) sits outside the inner
                    ' Try, so a shorter list throws to the outer Catch and the file is reported as
                    ' Error.
                    For i = 0 To 675 * 256 - 1 Step 2
                        Temp_Data = ArrayTempData(i)
                        Dim upload_sql As String = "INSERT INTO All_Data "
                        upload_sql += "Select ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ? "
                        ' Each sample row has its own Try, so a failed insert drops only that row
                        ' and the loop goes on.
                        Try
                            Dim upload_command As New OleDbCommand(upload_sql, Trips_Module.Connection)
                            ' OleDb parameters are positional: the twenty AddWithValue calls must
                            ' stay in the same order as the twenty "?" marks and the All_Data
                            ' columns. Null Date_Time, Driver_Num and State become empty strings.
                            upload_command.Parameters.AddWithValue("?", If(Temp_Data.Date_Time, ""))
                            upload_command.Parameters.AddWithValue("?", _CarID)
                            upload_command.Parameters.AddWithValue("?", _CarEngine)
                            upload_command.Parameters.AddWithValue("?", If(Temp_Data.Driver_Num, ""))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.Speed))
                            ' CInt rounds RPM to a whole number before it is turned into text.
                            upload_command.Parameters.AddWithValue("?", CStr(CInt(Temp_Data.RPM)))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.GPS_State))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.Lon))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.Lan))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D0))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D1))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D2))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D3))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D4))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D5))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D6))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.D7))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.Trip_Sum_Speed))
                            upload_command.Parameters.AddWithValue("?", CStr(Temp_Data.Total_Sum_Speed))
                            upload_command.Parameters.AddWithValue("?", If(Temp_Data.State, ""))
                            upload_command.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                    Next
                End If

                ' Data_Date keeps the file's date for use outside this method; the deletes and
                ' archive name below call Get_Date again.
                Data_Date = Data.Get_Date

                ' Check_RPM is read here to decide the trip rule when Times_Rule is "Auto".
                RPM_Check_OK = Data.Check_RPM

                Analysis_Invoke.Event_Type = "Analysis"
                allDone.Reset()
                BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                allDone.WaitOne()
                ' A new analysis object is made for each file, so configuration and result tables
                ' never carry over from one file to the next.
                JAS_Analysis = New EvviNix.Analysis

                For Each r As DataRow In Trips_Module.Event_Value_DT.Rows
                    ' Only rows whose Enable is 1 call Set_Config. Each one passes a check value,
                    ' Endure_Time and Interval, and Val turns empty or non-numeric text into 0.
                    If r("Enable").ToString = 1 Then
                        Select Case r("Event_Name").ToString
                            Case "Speed"
                                Dim dr() As DataRow = Trips_Module.Car_DT.Select("Car_ID = '" & _CarID & "'")
                                If dr.Length > 0 Then
                                    ' The car's own Speed_Limit wins when it is neither empty nor
                                    ' "0"; otherwise the GoTo jumps into the Else branch and the
                                    ' event row's Check_Value is used. For example, Speed_Limit
                                    ' "80" gives 80, while "0" falls back to Check_Value.
                                    If dr(0)("Speed_Limit").ToString = "" Or dr(0)("Speed_Limit").ToString = "0" Then GoTo Use_Speed_Check
                                    JAS_Analysis.Set_Config("Speed", Val(dr(0)("Speed_Limit").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                Else
Use_Speed_Check:                                    JAS_Analysis.Set_Config("Speed", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                End If
                            Case "RPM1"
                                Dim dr() As DataRow = Trips_Module.Car_DT.Select("Car_ID = '" & _CarID & "'")
                                If dr.Length > 0 Then
                                    ' RPM1 follows the same rule using the car's RPM_Limit,
                                    ' falling back to the event's Check_Value when the limit is
                                    ' empty or "0".
                                    If dr(0)("RPM_Limit").ToString = "" Or dr(0)("RPM_Limit").ToString = "0" Then GoTo Use_RPM1_Check
                                    JAS_Analysis.Set_Config("RPM1", Val(dr(0)("RPM_Limit").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                Else
Use_RPM1_Check:                                   JAS_Analysis.Set_Config("RPM1", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                End If
                            Case "Acc"
                                JAS_Analysis.Set_Config("Acc", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                            Case "Brake"
                                JAS_Analysis.Set_Config("Brake", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                            Case "Idle"
                                JAS_Analysis.Set_Config("Idle", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                            Case "RPM2"
                                Dim dr() As DataRow = Trips_Module.Car_DT.Select("Car_ID = '" & _CarID & "'")
                                If dr.Length > 0 Then
                                    ' RPM2 also takes the car's RPM_Limit first, so RPM1 and RPM2
                                    ' share one per-car limit when it is set.
                                    If dr(0)("RPM_Limit").ToString = "" Or dr(0)("RPM_Limit").ToString = "0" Then GoTo Use_RPM2_Check
                                    JAS_Analysis.Set_Config("RPM2", Val(dr(0)("RPM_Limit").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                Else
Use_RPM2_Check:                                   JAS_Analysis.Set_Config("RPM2", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                                End If
                            Case "RPM2_Speed"
                                ' RPM2_Speed passes only a check value; its endure time and
                                ' interval are always 0.
                                JAS_Analysis.Set_Config("RPM2_Speed", Val(r("Check_Value").ToString), 0, 0)
                            Case "RPM2_Speed2"
                                JAS_Analysis.Set_Config("RPM2_Speed2", Val(r("Check_Value").ToString), Val(r("Endure_Time").ToString), Val(r("Interval").ToString))
                        End Select
                    End If
                Next

                Dim Line_ID As Integer = 0
                ' Line_ID stays 0 when the car has no row in Car_DT.
                Dim LineIDdr() As DataRow = Trips_Module.Car_DT.Select("Car_ID = '" & _CarID & "'")
                If LineIDdr.Length > 0 Then
                    Line_ID = LineIDdr(0)("Line_ID").ToString
                End If

                Dim times_rule As String = My.Settings.Times_Rule
                ' "Auto" picks "RPM" when the file's RPM check passed and "Acc" when it failed;
                ' any other setting is passed through unchanged.
                If times_rule = "Auto" Then
                    If RPM_Check_OK = True Then
                        times_rule = "RPM"
                    Else
                        times_rule = "Acc"
                    End If
                End If
                ' Main_Analysis fills Trips_Table, Event1_Table and Event2_Table, which the steps
                ' below read.
                JAS_Analysis.Main_Analysis(_CarID, Line_ID, ArrayTempData, times_rule, CarSumPowerCheck, My.Settings.FileType)

                ' The formatted Start_DateTime is compared as text between 00:00:00 and 23:59:59
                ' of the file's date, which selects that whole day. In the database's format
                ' string "nn" means minutes.
                Dim del_event As String = "delete from Events_Table where Car_Engine = ? and trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between ? and ?"
                Dim event_command As New OleDbCommand(del_event, Trips_Module.Connection)
                event_command.Parameters.AddWithValue("?", _CarEngine)
                event_command.Parameters.AddWithValue("?", Format(Data.Get_Date, "yyyy-MM-dd") & " 00:00:00")
                event_command.Parameters.AddWithValue("?", Format(Data.Get_Date, "yyyy-MM-dd") & " 23:59:59")
                Try
                    ' This delete runs before the new events are inserted, so analysing the same
                    ' car and day again replaces its events instead of adding them twice. Any
                    ' failure is ignored.
                    event_command.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                ' Trips are cleared for the same car code and day, for the same reason.
                Dim del_trip_table_data As String = "delete from Trips_Table where Car_Engine = ? and trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between ? and ?"
                Dim trip_table_command As New OleDbCommand(del_trip_table_data, Trips_Module.Connection)
                trip_table_command.Parameters.AddWithValue("?", _CarEngine)
                trip_table_command.Parameters.AddWithValue("?", Format(Data.Get_Date, "yyyy-MM-dd") & " 00:00:00")
                trip_table_command.Parameters.AddWithValue("?", Format(Data.Get_Date, "yyyy-MM-dd") & " 23:59:59")
                Try
                    trip_table_command.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                Dim trip_trans_data As String
                Dim dt As DataTable
                dt = JAS_Analysis.Trips_Table
                For Each r As DataRow In dt.Rows
                    ' The SQL text is built alongside the parameters, because the driver column is
                    ' either a "?" with a value or a literal Null with no value. That keeps the
                    ' count of "?" marks equal to the number of parameters.
                    Dim trip_command As New OleDbCommand("", Trips_Module.Connection)
                    trip_trans_data = "Insert Into Trips_Table Values ("
                    trip_trans_data += "?, ?, "
                    trip_command.Parameters.AddWithValue("?", _CarID)
                    trip_command.Parameters.AddWithValue("?", _CarEngine)
                    ' The driver column takes the matched driver's Driver_ID. If Driver_Num
                    ' matches no driver, it takes the car's Manager (looked up here by
                    ' Car_Engine); if that is empty or the car is missing, it is Null.
                    Dim drr() As DataRow = Trips_Module.Driver_DT.Select("Driver_Number ='" & r("Driver_Num").ToString & "'")
                    If drr.Length <= 0 Then
                        Dim drr1() As DataRow = Trips_Module.Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                        If drr1.Length <= 0 Then
                            trip_trans_data += "Null,"
                        Else
                            If drr1(0)("Manager").ToString = "" Then
                                trip_trans_data += "Null,"
                            Else
                                trip_trans_data += "?,"
                                trip_command.Parameters.AddWithValue("?", drr1(0)("Manager").ToString)
                            End If
                        End If
                    Else
                        trip_trans_data += "?,"
                        trip_command.Parameters.AddWithValue("?", CStr(Val(drr(0)("Driver_ID").ToString)))
                    End If
                    ' Twelve more marks follow, for fifteen values in all. That must match the
                    ' Trips_Table column count, because the INSERT gives no column list.
                    trip_trans_data += "?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)  "
                    trip_command.Parameters.AddWithValue("?", r("Line_ID").ToString)
                    trip_command.Parameters.AddWithValue("?", r("Start_DateTime").ToString)
                    trip_command.Parameters.AddWithValue("?", r("End_DateTime").ToString)
                    trip_command.Parameters.AddWithValue("?", r("Idle_Time").ToString)
                    trip_command.Parameters.AddWithValue("?", r("Trip_Distance").ToString)
                    trip_command.Parameters.AddWithValue("?", r("Max_Speed").ToString)
                    ' The coordinates are scaled by one millionth, so a stored 121500000 is
                    ' written as 121.5.
                    trip_command.Parameters.AddWithValue("?", CStr(Val(r("Start_Lon").ToString) * 0.000001))
                    trip_command.Parameters.AddWithValue("?", CStr(Val(r("Start_Lan").ToString) * 0.000001))
                    trip_command.Parameters.AddWithValue("?", CStr(Val(r("End_Lon").ToString) * 0.000001))
                    trip_command.Parameters.AddWithValue("?", CStr(Val(r("End_Lan").ToString) * 0.000001))
                    trip_command.Parameters.AddWithValue("?", CStr(Val(r("Abnormal_Count").ToString)))
                    trip_command.Parameters.AddWithValue("?", r("Over_Day").ToString)

                    trip_command.CommandText = trip_trans_data
                    ' A failed trip insert is ignored, and the row is still added to
                    ' Total_Trips_Table below.
                    Try
                        trip_command.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    Dim TR As DataRow = Total_Trips_Table.NewRow
                    ' Values are copied by position, so the analysis table's column order must
                    ' match Total_Trips_Table's. If it had more than fifteen columns, the index
                    ' would throw into the outer Catch.
                    For i = 0 To r.ItemArray.Length - 1
                        TR(i) = r(i)
                    Next
                    Total_Trips_Table.Rows.Add(TR)
                Next

                Dim dt2 As DataTable
                dt2 = JAS_Analysis.Event1_Table
                For Each r As DataRow In dt2.Rows
                    ' Event rows use the same positional layout: car ID, car code, driver,
                    ' Line_ID, event ID and six values, eleven in all.
                    Event_Command = New OleDbCommand("", Trips_Module.Connection)
                    Dim Event_Trans_Data = "insert into Events_Table values ("
                    Event_Trans_Data += "?, ?, "
                    Event_Command.Parameters.AddWithValue("?", _CarID)
                    Event_Command.Parameters.AddWithValue("?", _CarEngine)
                    Dim drr() As DataRow = Trips_Module.Driver_DT.Select("Driver_Number ='" & r("Driver_Num").ToString & "'")
                    If drr.Length <= 0 Then
                        Dim drr1() As DataRow = Trips_Module.Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                        If drr1.Length <= 0 Then
                            Event_Trans_Data += "Null,"
                        Else
                            If drr1(0)("Manager").ToString = "" Then
                                Event_Trans_Data += "Null,"
                            Else
                                Event_Trans_Data += "?,"
                                Event_Command.Parameters.AddWithValue("?", drr1(0)("Manager").ToString)
                            End If
                        End If
                    Else
                        Event_Trans_Data += "?,"
                        Event_Command.Parameters.AddWithValue("?", CStr(Val(drr(0)("Driver_ID").ToString)))
                    End If
                    Event_Trans_Data += "?,"
                    Event_Command.Parameters.AddWithValue("?", r("Line_ID").ToString)
                    ' The event ID is found by matching the row's Event_Type against Event_Name in
                    ' Event_DT; when nothing matches, the column gets a literal Null and no
                    ' parameter.
                    Dim dr = Trips_Module.Event_DT.Select("Event_Name ='" & r("Event_Type").ToString & "'")
                    If dr.Length > 0 Then
                        Event_Trans_Data += "?,"
                        Event_Command.Parameters.AddWithValue("?", CStr(Val(dr(0)("Event_ID").ToString)))
                    Else
                        Event_Trans_Data += "Null,"
                    End If
                    Event_Trans_Data += "?, ?, ?, ? , ? , ?)"
                    Event_Command.Parameters.AddWithValue("?", r("Event_Value").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("Check_Value").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("Start_DateTime").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("End_DateTime").ToString)
                    Event_Command.Parameters.AddWithValue("?", CStr(Val(r("Event_Lon").ToString) * 0.000001))
                    Event_Command.Parameters.AddWithValue("?", CStr(Val(r("Event_Lan").ToString) * 0.000001))
                    Event_Command.CommandText = Event_Trans_Data
                    Try
                        Event_Command.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                Next

                Dim dt3 As DataTable
                dt3 = JAS_Analysis.Event2_Table
                For Each r As DataRow In dt3.Rows
                    Event_Command = New OleDbCommand("", Trips_Module.Connection)
                    Dim Event_Trans_Data = "insert into Events_Table values ("
                    Event_Trans_Data += "?, ?, "
                    Event_Command.Parameters.AddWithValue("?", _CarID)
                    Event_Command.Parameters.AddWithValue("?", _CarEngine)
                    Dim drr() As DataRow = Trips_Module.Driver_DT.Select("Driver_Number ='" & r("Driver_Num").ToString & "'")
                    If drr.Length <= 0 Then
                        Dim drr1() As DataRow = Trips_Module.Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                        If drr1.Length <= 0 Then
                            Event_Trans_Data += "Null,"
                        Else
                            If drr1(0)("Manager").ToString = "" Then
                                Event_Trans_Data += "Null,"
                            Else
                                Event_Trans_Data += "?,"
                                Event_Command.Parameters.AddWithValue("?", drr1(0)("Manager").ToString)
                            End If
                        End If
                    Else
                        Event_Trans_Data += "?,"
                        Event_Command.Parameters.AddWithValue("?", CStr(Val(drr(0)("Driver_ID").ToString)))
                    End If
                    Event_Trans_Data += "?,"
                    Event_Command.Parameters.AddWithValue("?", r("Line_ID").ToString)
                    ' Rows from Event2_Table always get the literal '-1' in the event ID column,
                    ' with no parameter, so only six values follow it.
                    Event_Trans_Data += "'-1',"
                    Event_Trans_Data += "?, ?, ?, ? , ? , ? )"
                    Event_Command.Parameters.AddWithValue("?", r("Event_Value").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("Check_Value").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("Start_DateTime").ToString)
                    Event_Command.Parameters.AddWithValue("?", r("End_DateTime").ToString)
                    Event_Command.Parameters.AddWithValue("?", CStr(Val(r("Event_Lon").ToString) * 0.000001))
                    Event_Command.Parameters.AddWithValue("?", CStr(Val(r("Event_Lan").ToString) * 0.000001))
                    Event_Command.CommandText = Event_Trans_Data
                    Try
                        Event_Command.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                Next

                ' Show_Data is posted without waiting. The tables it gets are not touched again
                ' here, because the next file builds a new analysis object.
                BeginInvoke(New Del_Show_Data(AddressOf Show_Data), JAS_Analysis.Event1_Table, JAS_Analysis.Trips_Table, 0)
                '----檔案搬移
                Dim Archive_Path As String = My.Settings.File_SavePath & "\" & Format(Data.Get_Date, "yyyyMMdd") & "_" & Trim(_CarID) & ".jas"
                ' When the file already sits at its archive path, it stays there: copying a file
                ' onto itself would fail, and deleting it would lose the only copy. Full paths are
                ' compared, so "/" and "\" name the same folder.
                If System.IO.Path.GetFullPath(File) = System.IO.Path.GetFullPath(Archive_Path) Then GoTo Archived
                ' The archive name is the file's date as yyyyMMdd plus the trimmed car ID.
                ' Overwrite is on, so a later file for the same car and day replaces the earlier
                ' archive.
                My.Computer.FileSystem.CopyFile(File, Archive_Path, True)
                ' When Save_File is off, the source is deleted only after the copy has succeeded;
                ' a failed copy throws first and the source stays.
                If My.Settings.Save_File = False Then My.Computer.FileSystem.DeleteFile(File)
Archived:

                ' One File_Trans row records the car ID, car code, file date and the time of
                ' processing. The time has its seconds forced to 00, so 14:37:52 is stored as
                ' 14:37:00.
                Dim file_trans_sql As String = "Insert Into File_Trans values (?,?,?,?)"
                file_trans_command = New OleDbCommand(file_trans_sql, Trips_Module.Connection)
                file_trans_command.Parameters.AddWithValue("?", _CarID)
                file_trans_command.Parameters.AddWithValue("?", _CarEngine)
                file_trans_command.Parameters.AddWithValue("?", Format(Data.Get_Date, "yyyy-MM-dd"))
                file_trans_command.Parameters.AddWithValue("?", Format(Now, "yyyy-MM-dd HH:mm:00"))
                Try
                    file_trans_command.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                ' "Over" is posted only when every step above finished; any uncaught exception
                ' goes to the Error path instead.
                Analysis_Invoke.Event_Type = "Over"
                allDone.Reset()
                BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                allDone.WaitOne()

            Catch ex As Exception
                ' The outer Catch reports the file by name and lets the For Each go on, so one bad
                ' file never stops the rest of the list.
                Analysis_Invoke.Event_Type = "Error"
                Analysis_Invoke.Event_Msg = My.Computer.FileSystem.GetFileInfo(File).Name
                allDone.Reset()
                BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
                allDone.WaitOne()
            End Try
        Next

        ' Unload runs only after every file has been handled, since each loop pass calls
        ' CreateInstance on the loaded assembly.
        JAS_Local.Unload()

        ' Finish is posted without Reset or WaitOne, so this method does not wait for the UI to
        ' handle it.
        Analysis_Invoke.Event_Type = "Finish"
        BeginInvoke(New Del_Analysis_Invoke(AddressOf Me.Analysis_Invoke), Analysis_Invoke)
        ' A Nothing table pair with mode 1 is posted to Show_Data after all per-file posts with
        ' mode 0, and BeginInvoke keeps them in that order.
        BeginInvoke(New Del_Show_Data(AddressOf Show_Data), Nothing, Nothing, 1)

        ' The form and its lists are the UI thread's: touched from here, Mono's ListView breaks.
        BeginInvoke(Sub()
                        ' The form is re-enabled only after all files are done, and only from the
                        ' UI thread.
                        Enabled = True
                        GetListViewItem(1, SICnum)
                        GetListViewItem(2, 0)
                    End Sub)
    End Sub
End Class
