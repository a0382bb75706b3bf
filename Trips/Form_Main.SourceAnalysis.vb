Imports Trips.Form_Main
Imports BrisaRel
Imports EvviNix
Imports Trips.Trips_Module
Imports MTF_Maker
Imports System.Data.OleDb
Imports System.Net.Sockets
Imports System.Text
Imports System.Security.Cryptography
Imports System.Threading
Partial Public Class Form_Main
    Inherits Form
#Region " Declare Va. "
#End Region

    ''' <summary>
    ''' Processes a single file on the calling thread: decodes it, finds the car by engine ID,
    ''' optionally uploads raw samples, runs the trip and event analysis, replaces that day's rows,
    ''' shows the results, archives the file and logs the transfer. Unlike Analysis_Thread1, it
    ''' posts no status messages, reads only the engine ID, matches it against the Car_Engine
    ''' column, archives with a .sor extension and never deletes the source.
    ''' </summary>
    Sub Analysis_Thread2(ByVal FilePath As String)
        _CarID = ""
        Data_Date = Nothing

        Dim Library As New Trips_Module.LocalLoader
        ' The decode failure, the empty-data exit and the unknown-engine exit jump to
        ' Unload_Library. The outer Catch also falls through to it, so the assembly is unloaded on
        ' each of these paths.
        Library.LoadAssembly(My.Application.Info.DirectoryPath & "\" & "BrisaRel.dll")

        ' Decoder is late-bound, so Decode, Get_Data and the other members are resolved only at
        ' run time.
        Dim Decoder As Object = Library.CreateInstance()
        Library.Version()

        Try
        Try '各種車種
            ' The decoder's result, prefixed with "JAS", becomes the file type passed to
            ' Main_Analysis. If Decode throws, nothing is uploaded, analysed or written.
            My.Settings.FileType = "JAS" & Decoder.Decode(FilePath)
        Catch ex As Exception
            ' Each early exit resets allDone and posts nothing to the form.
            allDone.Reset()
            GoTo Unload_Library
        End Try

        Dim Decoder_Data As ArrayList = Decoder.Get_Data.Clone
        ' A file that decodes to zero samples is abandoned the same way as one that fails to
        ' decode.
        If Decoder_Data.Count < 1 Then
            allDone.Reset()
            GoTo Unload_Library
        End If


        _CarEngine = Decoder.Get_CarEngine

        Dim Power_On As Integer = 0

        ' The engine ID read from the file is matched against the Car_Engine column. Power_On
        ' becomes 1 only when the first match has Car_Power equal to 1, and that flag goes to
        ' Main_Analysis.
        Dim Engine_DRV() As DataRow = Car_DT.Select("Car_Engine='" & _CarEngine & "'")

        If Engine_DRV.Length > 0 Then
            If Engine_DRV(0).Item("Car_Power") = 1 Then
                Power_On = 1
            End If
            _CarID = Engine_DRV(0).Item("Car_ID").ToString
        Else '無此車機車號
            allDone.Reset()
            GoTo Unload_Library
        End If
        Dim D_Item As BrisaRel.Decoder.Item = Nothing

        If Uploads = True Then
            ' Only even indices are read, 0 through 172,798, which gives 86,400 inserts.
            ' Decoder_Data needs at least 172,799 items. A shorter list throws outside the inner
            ' Try, and the outer Catch then clears _CarID and skips the rest of the file.
            For i As Integer = 0 To 86400 * 2 - 1 Step 2

                D_Item = Decoder_Data(i)
                Dim sqlcmd As String
                sqlcmd = "INSERT INTO All_Data "
                sqlcmd = sqlcmd + "Select '" & D_Item.Date_Time & "',"
                sqlcmd = sqlcmd + "'" & _CarID & "',"
                sqlcmd = sqlcmd + "'" & _CarEngine & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Driver_Num & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Speed & "',"
                ' Fix truncates toward zero before CInt, so an RPM of 1234.9 is stored as 1234,
                ' not rounded to 1235.
                sqlcmd = sqlcmd + "'" & CInt(Fix(D_Item.RPM)) & "',"
                sqlcmd = sqlcmd + "'" & D_Item.GPS_State & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Lon & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Lan & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D0 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D1 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D2 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D3 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D4 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D5 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D6 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.D7 & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Trip_Sum_Speed & "',"
                sqlcmd = sqlcmd + "'" & D_Item.Total_Sum_Speed & "',"
                sqlcmd = sqlcmd + "'" & D_Item.State & "' "

                ' A failed insert drops only this sample, and the loop continues.
                Try
                    Dim OleDbcmd As New OleDbCommand(sqlcmd, Connection)
                    OleDbcmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            Next
        End If

        ' The date and the RPM check are read only after the upload. The RPM check later decides
        ' the "Auto" start/stop rule.
        Data_Date = Decoder.Get_Date
        Dim RPM_check As Boolean = Decoder.Check_RPM

        Dim Analysis As New Analysis

        '設定分析條件
        For Each DR As DataRow In Event_Value_DT.Rows
            ' The text is converted for the numeric comparison, so "1" counts as enabled. Rules
            ' whose event name matches no Case are ignored.
            If DR("Enable").ToString = 1 Then
                Select Case DR("Event_Name").ToString
                    Case "Speed"
                        Dim Car_DRV() As DataRow = Car_DT.Select("Car_ID = '" & _CarID & "'")
                        If Car_DRV.Length > 0 Then
                            ' A per-car Speed_Limit overrides the rule's Check_Value unless it is
                            ' empty or "0". For example, a limit of 80 with a Check_Value of 100
                            ' configures 80.
                            If Car_DRV(0)("Speed_Limit").ToString = "" OrElse Car_DRV(0)("Speed_Limit").ToString = "0" Then
                                Analysis.Set_Config("Speed", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            Else
                                Analysis.Set_Config("Speed", Val(Car_DRV(0)("Speed_Limit").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            End If
                        Else
                            Analysis.Set_Config("Speed", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                        End If
                    Case "RPM1"
                        Dim Car_DRV() As DataRow = Car_DT.Select("Car_ID = '" & _CarID & "'")
                        If Car_DRV.Length > 0 Then
                            ' RPM_Limit overrides Check_Value here on the same terms, and RPM2
                            ' below reads the same column.
                            If Car_DRV(0)("RPM_Limit").ToString = "" OrElse Car_DRV(0)("RPM_Limit").ToString = "0" Then
                                Analysis.Set_Config("RPM1", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            Else
                                Analysis.Set_Config("RPM1", Val(Car_DRV(0)("RPM_Limit").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            End If
                        Else
                            Analysis.Set_Config("RPM1", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                        End If
                    Case "Acc"
                        Analysis.Set_Config("Acc", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                    Case "Brake"
                        Analysis.Set_Config("Brake", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                    Case "Idle"
                        Analysis.Set_Config("Idle", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                    Case "RPM2"
                        Dim Car_DRV() As DataRow = Car_DT.Select("Car_ID = '" & _CarID & "'")
                        If Car_DRV.Length > 0 Then
                            If Car_DRV(0)("RPM_Limit").ToString = "" OrElse Car_DRV(0)("RPM_Limit").ToString = "0" Then
                                Analysis.Set_Config("RPM2", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            Else
                                Analysis.Set_Config("RPM2", Val(Car_DRV(0)("RPM_Limit").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                            End If
                        Else
                            Analysis.Set_Config("RPM2", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                        End If

                    Case "RPM2_Speed"
                        ' RPM2_Speed takes only a threshold. Its endure time and interval are
                        ' fixed at 0.
                        Analysis.Set_Config("RPM2_Speed", Val(DR("Check_Value").ToString), 0, 0)
                    Case "RPM2_Speed2"
                        Analysis.Set_Config("RPM2_Speed2", Val(DR("Check_Value").ToString), Val(DR("Endure_Time").ToString), Val(DR("Interval").ToString))
                End Select
            End If
        Next

        Dim Line_ID As Integer = 0

        Dim Line() As DataRow = Car_DT.Select("Car_ID = '" & _CarID & "'")
        If Line.Length > 0 Then
            ' The text is converted to Integer on assignment. Line_ID stays 0 when the car has no
            ' row.
            Line_ID = Line(0)("Line_ID").ToString
        End If

        ' "Auto" resolves to "RPM" when the file passes its RPM check and to "Acc" otherwise. Any
        ' other setting is passed through unchanged.
        Dim DRV_Times As String = My.Settings.Times_Rule
        '---自動判斷起停
        If DRV_Times = "Auto" Then
            If RPM_check = True Then
                DRV_Times = "RPM"
            Else
                DRV_Times = "Acc"
            End If
        End If
        '---自動判斷起停

        Analysis.Main_Analysis(_CarID, Line_ID, Decoder_Data, DRV_Times, Power_On, My.Settings.FileType)

        Dim SqlCmd5 As String
        ' Before the new rows are inserted, this removes this engine's events that start on the
        ' file's date, so analysing the same day again replaces rows rather than duplicating them.
        ' Both sides are zero-padded text in the same layout, so Between orders them as dates. For
        ' example, a start at 08:05:00 falls between 00:00:00 and 23:59:59.
        SqlCmd5 = "delete from Events_Table where Car_Engine = ? and trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between ? and ?"
        Dim Delete_Events_Command As New OleDbCommand(SqlCmd5, Connection)
        ' A Nothing engine ID is sent as an empty string.
        Delete_Events_Command.Parameters.AddWithValue("@Car_Engine", If(_CarEngine, ""))
        Delete_Events_Command.Parameters.AddWithValue("@Start_Time", Format(Decoder.Get_Date, "yyyy-MM-dd") & " 00:00:00")
        Delete_Events_Command.Parameters.AddWithValue("@End_Time", Format(Decoder.Get_Date, "yyyy-MM-dd") & " 23:59:59")
        ' A failed delete is ignored, and the inserts still run.
        Try
            Delete_Events_Command.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        ' Trips are cleared for the same engine and day, under the same rule as events.
        SqlCmd5 = "delete from Trips_Table where Car_Engine = ? and trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) Between ? and ?"
        Dim Delete_Trips_Command As New OleDbCommand(SqlCmd5, Connection)
        Delete_Trips_Command.Parameters.AddWithValue("@Car_Engine", If(_CarEngine, ""))
        Delete_Trips_Command.Parameters.AddWithValue("@Start_Time", Format(Decoder.Get_Date, "yyyy-MM-dd") & " 00:00:00")
        Delete_Trips_Command.Parameters.AddWithValue("@End_Time", Format(Decoder.Get_Date, "yyyy-MM-dd") & " 23:59:59")
        Try
            Delete_Trips_Command.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        For Each DR As DataRow In Analysis.Trips_Table.Rows
            ' The values are written without a column list, so their order must follow
            ' Trips_Table's column order.
            SqlCmd5 = "Insert Into Trips_Table Values ("
            SqlCmd5 = SqlCmd5 + "'" & _CarID & "',"
            SqlCmd5 = SqlCmd5 + "'" & _CarEngine & "',"
            ' The driver column takes the Driver_ID of the recorded driver number. If that number
            ' is unknown, it takes the car's Manager, and if that is empty or the car is missing,
            ' it takes an unquoted Null.
            Dim DR_DT() As DataRow = Driver_DT.Select("Driver_Number ='" & DR("Driver_Num").ToString & "'")
            If DR_DT.Length <= 0 Then
                Dim Car_DR() As DataRow = Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                If Car_DR.Length <= 0 Then
                    SqlCmd5 = SqlCmd5 + "Null,"
                Else
                    If Car_DR(0)("Manager").ToString = "" Then
                        SqlCmd5 = SqlCmd5 + "Null,"
                    Else
                        SqlCmd5 = SqlCmd5 + "'" & Car_DR(0)("Manager").ToString & "',"
                    End If
                End If
            Else
                SqlCmd5 = SqlCmd5 + "'" & Val(DR_DT(0)("Driver_ID").ToString) & "',"
            End If
            SqlCmd5 = SqlCmd5 + "'" & DR("Line_ID").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Start_DateTime").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("End_DateTime").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Idle_Time").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Trip_Distance").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Max_Speed").ToString & "',"
            ' Coordinates arrive as integer millionths of a degree, so 25033000 is stored as
            ' 25.033.
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Start_Lon").ToString) * 0.000001 & "',"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Start_Lan").ToString) * 0.000001 & "',"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("End_Lon").ToString) * 0.000001 & "',"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("End_Lan").ToString) * 0.000001 & "',"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Abnormal_Count").ToString) & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Over_Day").ToString & "')  "
            Dim Insert_Command As New OleDbCommand(SqlCmd5, Connection)
            Try
                Insert_Command.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        Next

        For Each DR As DataRow In Analysis.Event1_Table.Rows
            SqlCmd5 = "insert into Events_Table values ("
            SqlCmd5 = SqlCmd5 + "'" & _CarID & "',"
            SqlCmd5 = SqlCmd5 + "'" & _CarEngine & "',"
            Dim DR_DT() As DataRow = Driver_DT.Select("Driver_Number ='" & DR("Driver_Num").ToString & "'")
            If DR_DT.Length <= 0 Then
                Dim Car_DR() As DataRow = Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                If Car_DR.Length <= 0 Then
                    SqlCmd5 = SqlCmd5 + "Null,"
                Else
                    If Car_DR(0)("Manager").ToString = "" Then
                        SqlCmd5 = SqlCmd5 + "Null,"
                    Else
                        SqlCmd5 = SqlCmd5 + "'" & Car_DR(0)("Manager").ToString & "',"
                    End If

                End If
            Else
                SqlCmd5 = SqlCmd5 + "'" & Val(DR_DT(0)("Driver_ID").ToString) & "',"
            End If

            SqlCmd5 = SqlCmd5 + "'" & DR("Line_ID").ToString & "',"

            ' Event1 rows get the Event_ID found by event name, or Null when the name is unknown.
            DR_DT = Event_DT.Select("Event_Name ='" & DR("Event_Type").ToString & "'")
            If DR_DT.Length > 0 Then
                SqlCmd5 = SqlCmd5 + "'" & Val(DR_DT(0)("Event_ID").ToString) & "',"
            Else
                SqlCmd5 = SqlCmd5 + "Null,"
            End If
            SqlCmd5 = SqlCmd5 + "'" & DR("Event_Value").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Check_Value").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Start_DateTime").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("End_DateTime").ToString & "' ,"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Event_Lon").ToString) * 0.000001 & "' ,"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Event_Lan").ToString) * 0.000001 & "' )"
            Dim Insert_Command As New OleDbCommand(SqlCmd5, Connection)
            Try
                Insert_Command.ExecuteNonQuery()
            Catch ex As Exception
            End Try


        Next


        For Each DR As DataRow In Analysis.Event2_Table.Rows
            SqlCmd5 = "insert into Events_Table values ("
            SqlCmd5 = SqlCmd5 + "'" & _CarID & "',"
            SqlCmd5 = SqlCmd5 + "'" & _CarEngine & "',"
            Dim DR_DT() As DataRow = Driver_DT.Select("Driver_Number ='" & DR("Driver_Num").ToString & "'")
            If DR_DT.Length <= 0 Then
                Dim Car_DR() As DataRow = Car_DT.Select("Car_Engine = '" & _CarEngine & "'")
                If Car_DR.Length <= 0 Then
                    SqlCmd5 = SqlCmd5 + "Null,"
                Else
                    If Car_DR(0)("Manager").ToString = "" Then
                        SqlCmd5 = SqlCmd5 + "Null,"
                    Else
                        SqlCmd5 = SqlCmd5 + "'" & Car_DR(0)("Manager").ToString & "',"
                    End If
                End If
            Else
                SqlCmd5 = SqlCmd5 + "'" & Val(DR_DT(0)("Driver_ID").ToString) & "',"
            End If
            SqlCmd5 = SqlCmd5 + "'" & DR("Line_ID").ToString & "',"

            ' Event2 rows always get the event ID '-1' instead of a lookup.
            SqlCmd5 = SqlCmd5 + "'-1',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Event_Value").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Check_Value").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("Start_DateTime").ToString & "',"
            SqlCmd5 = SqlCmd5 + "'" & DR("End_DateTime").ToString & "' ,"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Event_Lon").ToString) * 0.000001 & "' ,"
            SqlCmd5 = SqlCmd5 + "'" & Val(DR("Event_Lan").ToString) * 0.000001 & "' )"
            Dim Insert_Command As New OleDbCommand(SqlCmd5, Connection)
            Try
                Insert_Command.ExecuteNonQuery()
            Catch ex As Exception
            End Try

        Next


        ' BeginInvoke hands this file's events and trips to the UI thread in mode 0 without
        ' waiting for them to be shown.
        Me.BeginInvoke(New Del_Show_Data(AddressOf Show_Data), Analysis.Event1_Table, Analysis.Trips_Table, 0)

        ' The archive name is the file's date plus the trimmed car ID, so a later file for the
        ' same car and day overwrites the earlier archive.
        Dim FileName As String = My.Settings.File_SavePath & "\" & Format(Decoder.Get_Date, "yyyyMMdd") & "_" & Trim(_CarID) & ".sor"

        ' Full paths are compared, so a file that already sits at its archive path is not copied
        ' onto itself. The source file is kept in every case.
        If System.IO.Path.GetFullPath(FilePath) <> System.IO.Path.GetFullPath(FileName) Then
            My.Computer.FileSystem.CopyFile(FilePath, FileName, True)
        End If

        Dim MyComm As OleDbCommand
        Dim SqlStr As String

        ' The processing time is recorded to the minute, with seconds always written as 00.
        SqlStr = "Insert Into File_Trans values ('" & _CarID & "'," & "'" & _CarEngine & "'," & "'" & Format(Decoder.Get_Date, "yyyy-MM-dd") & "','" & Format(Now, "yyyy-MM-dd HH:mm:00") & "')"
        MyComm = New OleDbCommand(SqlStr, Connection)
        Try
            MyComm.ExecuteNonQuery()
        Catch ex As Exception
        End Try

        Catch ex As Exception
            ' Any exception from the lookup through the logging step lands here. It clears _CarID
            ' and then falls through to unload the library.
            _CarID = ""
        End Try

Unload_Library:
        Library.Unload()

    End Sub
End Class
