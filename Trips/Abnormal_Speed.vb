''' <summary>
''' Edits the overspeed rule stored under the event name in Abnormal: an enable flag, a check value,
''' an endure time and an interval. On load it copies the matching rows of Event_Value_DT into the
''' form's check box and text boxes, attaches key filtering and validation to each top-level
''' TextBox, then greys the fields if the rule is off. Saving first runs Check_Value over every text
''' box and collects problems in Check_Msg. Only when none are found does it open Save_Trans, delete
''' this event's rows and insert one row per check box, all through Insert_Server so every statement
''' shares the transaction. After a commit the settings are reloaded with Fill_Events_Setting.
''' </summary>
Public Class Abnormal_Speed

    ''' <summary>
    ''' Holds one line per failed field, built up by Check_Value; Button1_Click empties it before
    ''' each save so that only the current errors decide whether to write.
    ''' </summary>
    Dim Check_Msg As String
    Dim Do_Validating As Boolean = False
    ''' <summary>
    ''' Appended after the two trip type names to form the window caption in Abnormal_Speed_Load.
    ''' </summary>
    Dim MyTitle As String = "超速設定"
    ''' <summary>
    ''' Event_Name key for this form: load reads only rows with this name, and Write_Setting deletes
    ''' rows with this name before inserting.
    ''' </summary>
    Dim Abnormal As String = "Speed"
    ''' <summary>
    ''' Stays Nothing outside a save; Button1_Click sets it for the duration of Write_Setting, so
    ''' each command that Insert_Server runs joins the same transaction.
    ''' </summary>
    Dim Save_Trans As System.Data.OleDb.OleDbTransaction = Nothing

    ''' <summary>
    ''' Enables the three speed fields only while the rule is switched on, and greys them when it is
    ''' off so that disabled inputs stand out.
    ''' </summary>
    Private Sub Speed_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed_Enable.CheckedChanged
        Dim FLG As Boolean = True
        Dim FLG1 As Boolean = Speed_Enable.Checked

        Speed_Check_Value.Enabled = FLG1
        Speed_Interval.Enabled = FLG1
        Speed_Endure_Time.Enabled = FLG1
        ' Case FLG is always True, so the two cases cover both states of the check box.
        Select Case FLG1
            Case False
                Speed_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
                Speed_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
                Speed_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
            Case FLG
                Speed_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
                Speed_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
                Speed_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
        End Select
    End Sub

    ''' <summary>
    ''' The focus handlers reset the background to white, clearing the grey that initial or the
    ''' check box handler applied.
    ''' </summary>
    Private Sub Speed_Check_Value_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Check_Value.GotFocus
        Speed_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Speed_Check_Value_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Check_Value.LostFocus
        Speed_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Speed_Interval_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Interval.GotFocus
        Speed_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Speed_Interval_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Interval.LostFocus
        Speed_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Speed_Endure_Time_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Endure_Time.GotFocus
        Speed_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Speed_Endure_Time_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed_Endure_Time.LostFocus
        Speed_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Abnormal_Speed_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle


        ' Only direct children of the form are scanned, so a TextBox inside a panel or group box
        ' gets neither key filtering nor validation.
        For Each ctl As Object In Me.Controls
            If ctl.GetType().Name = "TextBox" Then
                Dim txt As TextBox = CType(ctl, TextBox)
                AddHandler txt.KeyPress, AddressOf Text_KeyPress
                AddHandler txt.Validated, AddressOf Check_Value
            End If
        Next

        ' Each row becomes a lookup of controls named after its Event_Name plus a suffix; Find
        ' searches nested children, and indexing (0) throws if no control has that name.
        For Each Dataline As DataRow In Event_Value_DT.Rows
            If Dataline.Item("Event_Name") <> Abnormal Then
                Continue For
            End If

            If Dataline.Item("Event_Name").ToString = "RPM2_Speed" Then
                Dim CHB As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim TXTBX As TextBox = Me.Controls.Find("RPM2_Check_Value1", True)(0)
                TXTBX.Text = Dataline.Item("Check_Value").ToString
            ElseIf Dataline.Item("Event_Name").ToString = "RPM2_Speed2" Then
                Dim CHB As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim TXTBX As TextBox = Me.Controls.Find("RPM2_Check_Value3", True)(0)
                TXTBX.Text = Dataline.Item("Check_Value").ToString
                Dim TXTBX1 As TextBox = Me.Controls.Find("RPM2_Endure_Time2", True)(0)
                TXTBX1.Text = Dataline.Item("Endure_Time").ToString
            Else
                Dim CHB As CheckBox = Me.Controls.Find(Dataline.Item("Event_Name") & "_Enable", True)(0)
                Dim TXTBX As TextBox
                If Dataline.Item("Event_Name").ToString = "RPM2" Then
                    TXTBX = Me.Controls.Find(Dataline.Item("Event_Name") & "_Check_Value2", True)(0)

                Else
                    TXTBX = Me.Controls.Find(Dataline.Item("Event_Name") & "_Check_Value", True)(0)
                End If


                ' The box is only ever checked here, never cleared, so a disabled rule keeps the
                ' designer's default state.
                If Dataline.Item("Enable").ToString = 1 Then
                    CHB.Checked = True
                End If

                If Dataline.Item("Event_Name").ToString = "Brake" Then
                    ' For Brake, a leading minus sign is stripped, so a stored "-3" is shown as
                    ' "3".
                    If Dataline.Item("Check_Value").ToString.Substring(0, 1) = "-" Then
                        TXTBX.Text = Dataline.Item("Check_Value").ToString.Substring(1, Dataline.Item("Check_Value").ToString.Length - 1)
                    Else
                        TXTBX.Text = Dataline.Item("Check_Value").ToString
                    End If
                Else
                    TXTBX.Text = Dataline.Item("Check_Value").ToString
                End If

                ' Idle, Warm and Cool rows have no endure time or interval fields to fill.
                If (Dataline.Item("Event_Name") <> "Idle") AndAlso (Dataline.Item("Event_Name") <> "Warm") AndAlso (Dataline.Item("Event_Name") <> "Cool") Then
                    Dim TXTBX1 As TextBox
                    Dim TXTBX2 As TextBox
                    If Dataline.Item("Event_Name").ToString = "RPM2" Then
                        TXTBX1 = Me.Controls.Find(Dataline.Item("Event_Name") & "_Endure_Time1", True)(0)
                    Else
                        TXTBX1 = Me.Controls.Find(Dataline.Item("Event_Name") & "_Endure_Time", True)(0)

                    End If
                    TXTBX2 = Me.Controls.Find(Dataline.Item("Event_Name") & "_Interval", True)(0)


                    TXTBX1.Text = Dataline.Item("Endure_Time").ToString
                    TXTBX2.Text = Dataline.Item("Interval").ToString
                End If

            End If
        Next

        ' Setting Checked raises CheckedChanged only when the value changes, so a rule that stays
        ' unchecked would keep white fields without this call.
        initial()
    End Sub

    Private Sub Abnormal_Speed_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared form reference when the window closes, including when Button2 closes
        ' it.
        AbnormalSpeed = Nothing
    End Sub

    Private Sub initial()
        If Speed_Enable.Checked = False Then
            Speed_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
            Speed_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
            Speed_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
        End If
    End Sub

    ''' <summary>
    ''' Validates all top-level text boxes first; nothing is written while any message is pending.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Check_Msg = ""

        For Each ctl As Object In Me.Controls
            If ctl.GetType().Name = "TextBox" Then
                Dim txt As TextBox = CType(ctl, TextBox)

                Call Check_Value(txt, Nothing)

            End If
        Next

        If Check_Msg <> "" Then
            MessageBox.Show(Check_Msg)
        Else
            Try
                ' Begin, write and commit run as one unit: on any error the delete and the inserts
                ' are rolled back together and the method exits before reloading or showing the
                ' success message.
                Save_Trans = Connection.BeginTransaction()
                Call Write_Setting()
                Save_Trans.Commit()
            Catch ex As Exception
                If Save_Trans IsNot Nothing Then Save_Trans.Rollback()
                MessageBox.Show(ex.Message)
                Exit Sub
            Finally
                ' Runs even after Exit Sub in the Catch, so Insert_Server never reuses a finished
                ' transaction.
                Save_Trans = Nothing
            End Try
            Call Fill_Events_Setting()
            MessageBox.Show(Msg)
        End If
    End Sub

    ''' <summary>
    ''' Deletes this event's rows, then builds one INSERT per top-level check box. The prefix before
    ''' the first underscore in the check box name selects its text boxes; e.g. Speed_Enable checked
    ''' with 80, 10 and 5 gives values ('Speed','80','10','5','1'). Val turns text such as "abc" or
    ''' "" into 0.
    ''' </summary>
    Sub Write_Setting()
        Dim SQL As String = "Insert into Events_Setting (Event_Name,Check_Value,Endure_Time,[Interval],Enable) values ("
        Dim Row_SQL As String = "Delete from events_setting Where Event_Name = '" & Abnormal & "'"
        Dim SQL_VAL1 As String = ""
        Dim SQL_VAL2 As String = ""
        Dim TXBX0 As TextBox
        Dim TXBX As TextBox
        Dim TXBX1 As TextBox
        Dim TXBX2 As TextBox
        Dim TXBX3 As TextBox
        Dim PGRS As Object
        ' The delete runs before any insert so that re-saving does not leave duplicate rows for
        ' the same event.
        Insert_Server(Row_SQL)

        For Each ctl As Object In Me.Controls
            If ctl.GetType().ToString <> "System.Windows.Forms.CheckBox" Then
                Continue For
            End If

            PGRS = Split(ctl.Name, "_")
            If PGRS(0).ToString = "RPM2" Then
                TXBX = Me.Controls.Find(PGRS(0).ToString & "_Check_Value2", True)(0)        'Find TxtBox Control
                TXBX0 = Me.Controls.Find(PGRS(0).ToString & "_Check_Value1", True)(0)        'Find TxtBox Control
                TXBX3 = Me.Controls.Find(PGRS(0).ToString & "_Check_Value3", True)(0)        'Find TxtBox Control
            Else
                TXBX = Me.Controls.Find(PGRS(0).ToString & "_Check_Value", True)(0)        'Find TxtBox Control
            End If

            Row_SQL = SQL & "'" & PGRS(0).ToString & "',"
            Row_SQL = Row_SQL & "'" & Val(TXBX.Text) & "',"

            If PGRS(0).ToString = "RPM2" Then
                TXBX1 = Me.Controls.Find(PGRS(0).ToString & "_Endure_Time1", True)(0)
                TXBX2 = Me.Controls.Find(PGRS(0).ToString & "_Interval", True)(0)
                Row_SQL = Row_SQL & "'" & Val(TXBX1.Text) & "','" & Val(TXBX2.Text) & "',"

                SQL_VAL1 = SQL_VAL1 & "'" & Val(TXBX1.Text) & "','" & Val(TXBX2.Text) & "',"

                TXBX1 = Me.Controls.Find(PGRS(0).ToString & "_Endure_Time2", True)(0)
                SQL_VAL2 = SQL_VAL2 & "'" & Val(TXBX1.Text) & "','" & Val(TXBX2.Text) & "',"
            Else
                ' Idle has no endure time or interval, so both columns are written as Null.
                If PGRS(0).ToString <> "Idle" Then
                    TXBX1 = Me.Controls.Find(PGRS(0).ToString & "_Endure_Time", True)(0)
                    TXBX2 = Me.Controls.Find(PGRS(0).ToString & "_Interval", True)(0)
                    Row_SQL = Row_SQL & "'" & Val(TXBX1.Text) & "','" & Val(TXBX2.Text) & "',"
                Else
                    Row_SQL = Row_SQL & "Null,Null,"
                End If
            End If
            ' CheckBox supplies both the Enable value and the closing parenthesis that completes
            ' the statement.
            Row_SQL = Row_SQL & CheckBox(ctl)
            Insert_Server(Row_SQL)
        Next
    End Sub

    ''' <summary>
    ''' Returns '1') or '0') from the check state; the closing parenthesis ends the INSERT begun in
    ''' Write_Setting.
    ''' </summary>
    Function CheckBox(ByVal CHB As CheckBox) As String
        If CHB.Checked = True Then
            Return "'1')"
        Else
            Return "'0')"
        End If
    End Function

    ''' <summary>
    ''' Connection must already be open. Any exception from ExecuteNonQuery is passed on to the
    ''' caller.
    ''' </summary>
    Sub Insert_Server(ByVal StrSQL As String)

        ' OleDb requires a command on a connection with an open transaction to be given that
        ' transaction, so Save_Trans is assigned before execution; when it is Nothing, the
        ' statement runs on its own.
        Dim comm As New System.Data.OleDb.OleDbCommand(StrSQL, Connection)
        comm.Transaction = Save_Trans
        comm.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Called both from each TextBox's Validated event with e as Nothing and from Button1_Click. It
    ''' first clears the field's error mark, so a corrected value loses its icon. Fields are checked
    ''' only while Speed_Enable is on: check value and endure time must be above 0, while interval
    ''' may be 0 but not negative. Val makes an empty box 0, which fails the first two checks.
    ''' </summary>
    Sub Check_Value(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
        ' Reading sender.name and sender.text is late bound, so this relies on Option Strict Off.
        Select Case sender.name
            Case Is = "Speed_Check_Value"
                If Speed_Enable.Checked = True Then
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event6)
                        Check_Msg = Check_Msg & Msg_Title1 & " - " & Msg_Type3 & " : " & Msg_Event1 & vbCrLf
                    End If
                End If
            Case Is = "Speed_Endure_Time"
                If Speed_Enable.Checked = True Then
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event4)
                        Check_Msg = Check_Msg & Msg_Title1 & " - " & Msg_Type1 & " : " & Msg_Event1 & vbCrLf

                    End If
                End If
            Case Is = "Speed_Interval"
                If Speed_Enable.Checked = True Then
                    If Val(sender.text) < 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event5)
                        Check_Msg = Check_Msg & Msg_Title1 & " - " & Msg_Type2 & " : " & Msg_Event2 & vbCrLf
                    End If
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Lets through digits, backspace (Chr(8)), one decimal point and one minus sign. A minus is
    ''' accepted only at caret position 0, so typing "-" with "12" and the caret at the end is
    ''' rejected, but at the start it gives "-12".
    ''' </summary>
    Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> Chr(8) And e.KeyChar <> "." And e.KeyChar <> "-" Then
            e.Handled = True
        ElseIf e.KeyChar = "." Then
            If sender.Text.ToString.IndexOf(".") >= 0 Then
                e.Handled = True
            End If
        ElseIf e.KeyChar = "-" Then
            If (sender.Text.ToString.IndexOf("-") >= 0) Or (sender.SelectionStart <> 0) Then
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
