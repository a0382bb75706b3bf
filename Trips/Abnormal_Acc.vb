''' <summary>
''' Edits the settings of the event named by Abnormal ("Acc"): a check box plus three numeric text
''' boxes, loaded from Event_Value_DT and written back to the Events_Setting table. Load attaches a
''' keystroke filter and the Check_Value validator to the form's text boxes, then fills them and the
''' check box from the matching row. The enable check box switches the three inputs on or off and
''' shades them. Saving re-runs Check_Value over every text box, which collects problems in
''' Check_Msg. Only when nothing is collected does it delete and re-insert the rows inside one
''' transaction kept in Save_Tran, which Insert_Server attaches to each command.
''' </summary>
Public Class Abnormal_Acc
    ''' <summary>
    ''' Collects one line per failed check during a save; Button1_Click shows it, and an empty value
    ''' is what allows the write to go ahead.
    ''' </summary>
    Dim Check_Msg As String
    Dim Do_Validating As Boolean = False
    ''' <summary>
    ''' Message shown after a successful save and commit.
    ''' </summary>
    Dim Msg As String = "參數設定完成"
    Dim MyTitle As String = "急加速設定"
    ''' <summary>
    ''' Event name used both to pick this form's rows out of Event_Value_DT and to scope the delete
    ''' in Write_Setting.
    ''' </summary>
    Dim Abnormal As String = "Acc"
    ''' <summary>
    ''' Holds the open transaction only while Write_Setting runs; it is Nothing at all other times,
    ''' so commands then run without a transaction.
    ''' </summary>
    Dim Save_Tran As OleDb.OleDbTransaction = Nothing

    Private Sub Acc_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Enable.CheckedChanged
        Dim state As Boolean = True

        ' Disabled inputs keep their text, and Write_Setting still saves it; only the Enable
        ' column records that the event is off.
        Select Case Acc_Enable.Checked
            Case True
                Acc_Check_Value.Enabled = True
                Acc_Interval.Enabled = True
                Acc_Endure_Time.Enabled = True
            Case False
                Acc_Check_Value.Enabled = False
                Acc_Interval.Enabled = False
                Acc_Endure_Time.Enabled = False
        End Select

        Select Case Acc_Enable.Checked
            Case False
                Acc_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
                Acc_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
                Acc_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
            ' state is always True, so this case covers a checked box, and the inputs get a white
            ' background again.
            Case state
                Acc_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
                Acc_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
                Acc_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
        End Select
    End Sub

    Private Sub Acc_Check_Value_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Check_Value.GotFocus
        ' The focus handlers only reset the box to white, undoing the dark shade that initial or
        ' the unchecked state gives it.
        Acc_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Acc_Check_Value_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Check_Value.LostFocus
        Acc_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Acc_Interval_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Interval.GotFocus
        Acc_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Acc_Interval_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Interval.LostFocus
        Acc_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Acc_Endure_Time_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Endure_Time.GotFocus
        Acc_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Acc_Endure_Time_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_Endure_Time.LostFocus
        Acc_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Abnormal_Acc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        'TextBox 設定--------------------------------------------------------------------
        For Each TextBox As Object In Me.Controls
            ' Only direct children of the form whose type is exactly TextBox are wired up, so a
            ' box inside a container gets neither the key filter nor the validator.
            If TextBox.GetType.Name = "TextBox" Then
                Dim tb As TextBox = CType(TextBox, System.Windows.Forms.TextBox)
                AddHandler tb.KeyPress, AddressOf Text_KeyPress
                AddHandler tb.Validated, AddressOf Check_Value
            End If
        Next

        'checkBox設定--------------------------------------------------------------------
        '把空的checkbox 填入資料
        For Each ROW As DataRow In Event_Value_DT.Rows
            ' Rows for other events fall into this empty branch and are skipped, so only rows
            ' whose Event_Name equals Abnormal are copied into the controls.
            If ROW("Event_Name") <> Abnormal Then

            ElseIf ROW("Event_Name").ToString = "RPM2_Speed" Then
                Dim chk As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim txt As TextBox = Me.Controls.Find("RPM2_Check_Value1", True)(0)
                txt.Text = ROW("Check_Value").ToString
            ElseIf ROW("Event_Name").ToString = "RPM2_Speed2" Then
                Dim chk As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim txt1 As TextBox = Me.Controls.Find("RPM2_Check_Value3", True)(0)
                txt1.Text = ROW("Check_Value").ToString

                txt1 = Me.Controls.Find("RPM2_Endure_Time2", True)(0)
                txt1.Text = ROW("Endure_Time").ToString
            Else
                ' Control names are built from the event name, so the "Acc" row maps to
                ' Acc_Enable, Acc_Check_Value, Acc_Endure_Time and Acc_Interval.
                Dim chk As CheckBox = Me.Controls.Find(ROW("Event_Name") & "_Enable", True)(0)
                Dim txt As TextBox
                If ROW("Event_Name").ToString = "RPM2" Then
                    txt = Me.Controls.Find(ROW("Event_Name") & "_Check_Value2", True)(0)
                Else
                    txt = Me.Controls.Find(ROW("Event_Name") & "_Check_Value", True)(0)
                End If

                ' VB compares the text with the number 1, so "1" checks the box. Any other value
                ' leaves the box in its designer state rather than unchecking it.
                If ROW("Enable").ToString = 1 Then
                    chk.Checked = True
                End If


                If ROW("Event_Name").ToString = "Brake" Then
                    ' Brake values are shown without a leading minus: a stored "-3" is displayed
                    ' as "3".
                    If ROW("Check_Value").ToString.Substring(0, 1) = "-" Then
                        txt.Text = ROW("Check_Value").ToString.Substring(1, ROW("Check_Value").ToString.Length - 1)
                    Else
                        txt.Text = ROW("Check_Value").ToString
                    End If
                Else
                    txt.Text = ROW("Check_Value").ToString
                End If

                ' Idle, Warm and Cool rows have no endure-time or interval boxes to fill.
                If ROW("Event_Name") <> "Idle" AndAlso ROW("Event_Name") <> "Warm" AndAlso ROW("Event_Name") <> "Cool" Then

                    Dim txt1 As TextBox
                    Dim txt2 As TextBox
                    If ROW("Event_Name").ToString = "RPM2" Then
                        txt1 = Me.Controls.Find(ROW("Event_Name") & "_Endure_Time1", True)(0)
                    Else
                        txt1 = Me.Controls.Find(ROW("Event_Name") & "_Endure_Time", True)(0)
                    End If

                    txt2 = Me.Controls.Find(ROW("Event_Name") & "_Interval", True)(0)

                    txt1.Text = ROW("Endure_Time").ToString
                    txt2.Text = ROW("Interval").ToString
                End If
            End If
        Next
        ' Checking the box above fires CheckedChanged, which shades the inputs, but a box that
        ' stays unchecked never fires it. initial covers that case so disabled inputs start dark.
        initial()
    End Sub

    Private Sub Abnormal_Acc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the outside AbnormalAcc reference to this form when it closes.
        AbnormalAcc = Nothing
    End Sub

    Private Sub initial()
        Select Case Acc_Enable.Checked
            Case False
                Acc_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
                Acc_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
                Acc_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Validated also appends to Check_Msg whenever a box loses focus, so the text is reset
        ' here; otherwise old messages would block the save.
        Check_Msg = ""

        For Each TextBox As Object In Me.Controls
            If TextBox.GetType.Name = "TextBox" Then
                Dim tb As TextBox = CType(TextBox, System.Windows.Forms.TextBox)
                ' Validated only fires for a box that had focus, so every box is checked here
                ' explicitly; Check_Value runs with e as Nothing.
                Check_Value(tb, Nothing)
            End If
        Next

        If Check_Msg <> "" Then
            MessageBox.Show(Check_Msg)
        Else
            Try
                ' The delete and every insert share this transaction, so a failed insert rolls the
                ' delete back as well and the old rows survive.
                Save_Tran = Connection.BeginTransaction()
                Write_Setting()
                Save_Tran.Commit()
            Catch ex As Exception
                If Save_Tran IsNot Nothing Then Save_Tran.Rollback()
                MessageBox.Show(ex.Message)
                ' On failure the method returns before Fill_Events_Setting and the success
                ' message.
                Exit Sub
            Finally
                ' Reset in every path so later Insert_Server calls are not tied to a finished
                ' transaction.
                Save_Tran = Nothing
            End Try
            Fill_Events_Setting()
            MessageBox.Show(Msg)
        End If
    End Sub

    Sub Write_Setting()
        Dim Insert_SQL As String = "Insert into Events_Setting (Event_Name,Check_Value,Endure_Time,[Interval],Enable) values ("
        ' All rows for this event are removed first, so re-saving replaces them instead of adding
        ' duplicates.
        Dim Row_SQL As String = "Delete from events_setting Where Event_Name = '" & Abnormal & "'"
        Dim Values2 As String = ""
        Dim Values3 As String = ""

        Insert_Server(Row_SQL)
        For Each Control As Object In Me.Controls
            ' Each top-level check box produces one row; the text before the first "_" in its name
            ' is the event name, so Acc_Enable gives "Acc".
            If Control.GetType.ToString = "System.Windows.Forms.CheckBox" Then
                Dim str1 As String() = Split(Control.Name, "_")
                Dim tb1 As TextBox
                Dim tb2 As TextBox
                Dim tb3 As TextBox
                If str1(0).ToString = "RPM2" Then
                    tb1 = Me.Controls.Find(str1(0).ToString & "_Check_Value2", True)(0)
                    tb2 = Me.Controls.Find(str1(0).ToString & "_Check_Value1", True)(0)
                    tb3 = Me.Controls.Find(str1(0).ToString & "_Check_Value3", True)(0)
                Else
                    tb1 = Me.Controls.Find(str1(0).ToString & "_Check_Value", True)(0)
                End If

                Row_SQL = Insert_SQL & "'" & str1(0).ToString & "',"
                ' Val keeps the leading number of the text, so "12.5" is stored as '12.5', "12x"
                ' as '12' and an empty box as '0'; every value is written as a quoted string.
                Row_SQL = Row_SQL & "'" & Val(tb1.Text) & "',"

                If str1(0).ToString = "RPM2" Then
                    Dim tb4 As TextBox = Me.Controls.Find(str1(0).ToString & "_Endure_Time1", True)(0)
                    Dim tb5 As TextBox = Me.Controls.Find(str1(0).ToString & "_Interval", True)(0)
                    Row_SQL = Row_SQL & "'" & Val(tb4.Text) & "','" & Val(tb5.Text) & "',"
                    Values2 = Values2 & "'" & Val(tb4.Text) & "','" & Val(tb5.Text) & "',"

                    tb4 = Me.Controls.Find(str1(0).ToString & "_Endure_Time2", True)(0)
                    Values3 = Values3 & "'" & Val(tb4.Text) & "','" & Val(tb5.Text) & "',"
                ElseIf str1(0).ToString <> "Idle" Then
                    Dim tb4 As TextBox = Me.Controls.Find(str1(0).ToString & "_Endure_Time", True)(0)
                    Dim tb5 As TextBox = Me.Controls.Find(str1(0).ToString & "_Interval", True)(0)

                    ' For Acc the finished statement reads like: Insert into Events_Setting (...)
                    ' values ('Acc','12.5','3','10','1').
                    Row_SQL = Row_SQL & "'" & Val(tb4.Text) & "','" & Val(tb5.Text) & "',"
                Else
                    Row_SQL = Row_SQL & "Null,Null,"
                End If


                ' CheckBox supplies the last value together with the closing parenthesis, so it
                ' must be appended last.
                Row_SQL = Row_SQL & CheckBox(Control)
                Insert_Server(Row_SQL)
            End If
        Next
    End Sub

    Function CheckBox(ByVal CHB As CheckBox) As String
        If CHB.Checked = True Then
            ' Returns '1' for a checked box and '0' otherwise, followed by ")" to close the values
            ' list.
            Return "'1')"
        Else
            Return "'0')"
        End If
    End Function

    ''' <summary>
    ''' Runs on the shared Connection. Any exception is passed on to the caller, so a failed
    ''' command is reported.
    ''' </summary>
    Sub Insert_Server(ByVal StrSQL As String)
        Using Insert_Cmd As New OleDb.OleDbCommand(StrSQL, Connection)
            ' OleDb refuses to run a command on a connection that has a pending transaction unless
            ' the command is given that transaction, so Save_Tran is assigned before executing.
            Insert_Cmd.Transaction = Save_Tran
            Insert_Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Sub Check_Value(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clears any earlier error on the box first, so a corrected value drops its error icon.
        ErrorProvider1.SetError(sender, "")
        Select Case sender.name
            Case "Acc_Check_Value"
                ' Values are only checked while the event is enabled; a disabled event may hold
                ' anything.
                If Acc_Enable.Checked = True Then
                    ' Check value and endure time must be above zero, so "0", "-1" or an empty box
                    ' fail. The interval below only fails when negative, so 0 is allowed.
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event8)
                        Check_Msg = Check_Msg & Msg_Title3 & " - " & Msg_Type5 & " : " & Msg_Event1 & vbCrLf
                    End If
                End If
            Case "Acc_Endure_Time"
                If Acc_Enable.Checked = True Then
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event4)
                        Check_Msg = Check_Msg & Msg_Title3 & " - " & Msg_Type1 & " : " & Msg_Event1 & vbCrLf
                    End If
                End If
            Case "Acc_Interval"
                If Acc_Enable.Checked = True Then
                    If Val(sender.text) < 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event5)
                        Check_Msg = Check_Msg & Msg_Title3 & " - " & Msg_Type2 & " : " & Msg_Event2 & vbCrLf
                    End If
                End If
        End Select
    End Sub

    Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only digits, backspace, "." and "-" get through; every other key is swallowed.
        If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) And e.KeyChar <> "." And e.KeyChar <> "-" Then
            e.Handled = True
        Else
            If e.KeyChar = "." Then
                ' A second decimal point is rejected: with "1.5" in the box, another "." is
                ' ignored.
                If sender.Text.ToString.IndexOf(".") >= 0 Then
                    e.Handled = True
                    Exit Sub
                End If
            End If
            If e.KeyChar = "-" Then
                ' A minus sign is accepted only at the caret position 0 and only if the text has
                ' none yet: with "12" and the caret at 2, "-" is dropped.
                If sender.Text.ToString.IndexOf("-") >= 0 Or sender.SelectionStart <> 0 Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing runs FormClosing, which clears AbnormalAcc.
        Me.Close()
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub
End Class
