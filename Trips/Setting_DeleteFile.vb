''' <summary>
''' Deletes trip and event records dated up to a chosen day from the OleDb database behind the
''' shared Connection, after the user confirms. It first finds the events that fall inside a trip
''' whose start is at or before the chosen day. It deletes each of those events by car and start
''' time, and then deletes the trips themselves. Events must go first, because they are found only
''' through their join to Trips_Table rows. Closing the form by any path clears the shared
''' SettingDelete reference.
''' </summary>
Public Class Setting_DeleteFile
    Dim Msg_3 As String = "即將刪除自 "
    Dim Msg_4 As String = " 以前的資料，刪除後無法回復，請再次確認。"
    Dim Msg_5 As String = "訊息"
    Dim Msg_6 As String = " 日以前資料全數刪除完畢。"
    Dim MyTitle As String = "系統設定"

    Private Sub Setting_DeleteFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
    End Sub

    Private Sub Setting_DeleteFile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared reference whenever the form closes, including from the title bar, not
        ' only through Button2.
        SettingDelete = Nothing
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SettingDelete = Nothing
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        CheckForm = True
        If CheckForm = True Then
            CheckForm = False
            If MessageBox.Show(Msg_3 & Format(Me.DateTimePicker1.Value, "yyyy-MM-dd") & Msg_4, Msg_5, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                Dim Command_String As String
                Command_String = "Select "
                Command_String += "Events_Table.Car_ID, Events_Table.Driver_ID, Events_Table.Event_ID, Events_Table.Event_Value, Events_Table.Check_Value, "
                Command_String += "Events_Table.Start_DateTime, Events_Table.End_DateTime, Events_Table.Event_Lon, Events_Table.Event_Lan "
                Command_String += "From "
                ' Matching is by car and by the event starting within the trip's time span. The IS
                ' NOT NULL filter drops the trip rows that have no event.
                Command_String += "Events_Table RIGHT OUTER JOIN Trips_Table ON Events_Table.Car_ID = Trips_Table.Car_ID AND "
                Command_String += "(Events_Table.Start_DateTime BETWEEN Trips_Table.Start_DateTime AND Trips_Table.End_DateTime) "
                Command_String += "Where "
                ' Both sides are compared as text in the same layout, so text order follows time
                ' order. The chosen day D becomes 'D 00:00:00', so trips starting later on D sort
                ' after it and are kept.
                Command_String += "(Events_Table.Event_ID IS NOT NULL) AND (Trim(Format(Trips_Table.Start_DateTime,'yyyy-mm-dd hh:nn:ss')) <= ?)"
                Dim Command_Adapter As New OleDb.OleDbDataAdapter(Command_String, Connection)
                Command_Adapter.SelectCommand.Parameters.AddWithValue("@DateTo", Format(DateTimePicker1.Value, "yyyy-MM-dd 00:00:00"))
                Dim Sel_Daily As New DataTable
                Command_Adapter.Fill(Sel_Daily)
                For Each DR_Daily As DataRow In Sel_Daily.Rows
                    Command_String = "Delete From Events_Table Where "
                    Command_String &= "Car_ID = ? and "
                    Command_String &= "Trim(Format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) = ?"
                    Dim Command_Daily As New OleDb.OleDbCommand(Command_String, Connection)
                    Command_Daily.Parameters.AddWithValue("@CarID", DR_Daily("car_id").ToString)
                    ' This .NET pattern gives the same text as Access's 'hh:nn:ss' format, which
                    ' lets the equality match the stored value. Any other event of the same car
                    ' with the same start second is deleted too.
                    Command_Daily.Parameters.AddWithValue("@StartDateTime", Format(DR_Daily("start_datetime"), "yyyy-MM-dd HH:mm:ss"))
                    Command_Daily.ExecuteNonQuery()
                Next
                ' Runs after the event loop, because the event query needs these trip rows to find
                ' its events.
                Dim Command_Del As New OleDb.OleDbCommand("Delete From Trips_Table Where Trim(Format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) <= ?", Connection)
                Command_Del.Parameters.AddWithValue("@DateTo", Format(DateTimePicker1.Value, "yyyy-MM-dd 00:00:00"))
                Command_Del.ExecuteNonQuery()
                MessageBox.Show(Format(DateTimePicker1.Value, "yyyy-MM-dd") & Msg_6, Msg_5, MessageBoxButtons.OK)
                Exit Sub
            End If
        End If
        Button4.Enabled = True
    End Sub

End Class
