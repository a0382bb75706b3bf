''' <summary>
''' A settings form for one event type: it loads that event's saved rows into checkboxes and
''' textboxes, checks the entered numbers, and saves them back. Load attaches key-filter and
''' validation handlers to each top-level textbox, then fills the controls from Event_Value_DT for
''' the event named in Abnormal, and initial greys out the RPM1 fields that stay disabled. Button1
''' runs Check_Value on every textbox, which builds up Check_Msg. If that message is empty, a
''' transaction is opened on the shared Connection. Write_Setting then deletes the event's rows and
''' inserts one row per top-level checkbox, all through Insert_Server, which attaches Setting_Tran
''' to each command.
''' </summary>
Public Class Abnormal_RPM
    ''' <summary>
    ''' Holds the validation messages from Check_Value. Button1 clears it before checking, and any
    ''' text left in it blocks the save.
    ''' </summary>
    Private Check_Msg As String
    Dim Do_Validating As Boolean = False
    Dim MyTitle As String = "轉速設定"
    ''' <summary>
    ''' Event name used in two places: as the filter for rows during Load, and as the key of the
    ''' Delete in Write_Setting. Rows whose Event_Name differs are skipped.
    ''' </summary>
    Dim Abnormal As String = "RPM1"
    ''' <summary>
    ''' Holds a transaction only while Button1 is saving. Because Insert_Server puts it on every
    ''' command, the delete and all the inserts commit or roll back together.
    ''' </summary>
    Dim Setting_Tran As OleDb.OleDbTransaction = Nothing

    ''' <summary>
    ''' Checking or unchecking RPM1_Enable turns the three RPM1 inputs on or off together. Disabled
    ''' fields get a dark background and enabled ones a white background.
    ''' </summary>
    Private Sub RPM1_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Enable.CheckedChanged
        Dim bool As Boolean = True
        Dim c_bool As Boolean = RPM1_Enable.Checked
        RPM1_Check_Value.Enabled = c_bool
        RPM1_Interval.Enabled = c_bool
        RPM1_Endure_Time.Enabled = c_bool
        Select Case c_bool
            Case False
                RPM1_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
                RPM1_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
                RPM1_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
            ' bool is always True, so this case is the checked one.
            Case bool
                RPM1_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
                RPM1_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
                RPM1_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
        End Select
    End Sub

    ''' <summary>
    ''' This handler and the other focus handlers reset each field to white when it gains or loses
    ''' focus.
    ''' </summary>
    Private Sub RPM1_Check_Value_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Check_Value.GotFocus
        RPM1_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub RPM1_Check_Value_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Check_Value.LostFocus
        RPM1_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub RPM1_Interval_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Interval.GotFocus
        RPM1_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub RPM1_Interval_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Interval.LostFocus
        RPM1_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub RPM1_Endure_Time_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Endure_Time.GotFocus
        RPM1_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub RPM1_Endure_Time_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM1_Endure_Time.LostFocus
        RPM1_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub
    Private Sub Abnormal_RPM_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        ' Only direct children whose runtime type name is exactly "TextBox" get the handlers.
        ' Textboxes nested inside containers get neither the key filter nor validation on
        ' Validated.
        For Each ctl As Object In Me.Controls
            If ctl.GetType.Name = "TextBox" Then
                Dim txb As TextBox = ctl
                AddHandler txb.KeyPress, AddressOf Text_KeyPress
                AddHandler txb.Validated, AddressOf Check_Value
            End If
        Next

        ' Each row of the shared table is read, and only rows whose Event_Name equals Abnormal
        ' fill controls.
        For Each _row As DataRow In Event_Value_DT.Rows
            If _row("Event_Name") <> Abnormal Then
                Continue For
            End If

            '特例-----
            If _row("Event_Name").ToString = "RPM2_Speed" Then
                Dim ctrl = Me.Controls.Find("RPM2_Enable", True)
                Dim Enable_4_3 As CheckBox = ctrl(0)

                ctrl = Me.Controls.Find("RPM2_Check_Value1", True)
                Dim Check_Value1_4_3 As TextBox = ctrl(0)

                Check_Value1_4_3.Text = _row("Check_Value").ToString
            ElseIf _row("Event_Name").ToString = "RPM2_Speed2" Then
                Dim ctrl = Me.Controls.Find("RPM2_Enable", True)
                Dim Enable_4_3 As CheckBox = ctrl(0)

                ctrl = Me.Controls.Find("RPM2_Check_Value3", True)
                Dim Check_Value3_4_3 As TextBox = ctrl(0)

                ctrl = Me.Controls.Find("RPM2_Endure_Time2", True)
                Dim Endure_Time2_4_3 As TextBox = ctrl(0)

                Check_Value3_4_3.Text = _row("Check_Value").ToString
                Endure_Time2_4_3.Text = _row("Endure_Time").ToString
            Else


                '----------

                Dim ctrl = Me.Controls.Find(_row("Event_Name") & "_Enable", True)
                ' Control names are built from the event name, such as "RPM1" & "_Enable". Find
                ' searches nested controls too, and ctrl(0) needs at least one match.
                Dim Enable As CheckBox = ctrl(0)

                If _row("Event_Name").ToString = "RPM2" Then
                    ctrl = Me.Controls.Find(_row("Event_Name") & "_Check_Value2", True)
                Else
                    ctrl = Me.Controls.Find(_row("Event_Name") & "_Check_Value", True)
                End If
                Dim Check_Value As TextBox = ctrl(0)

                ' The Enable text "1" compared with 1 is a numeric comparison. The checkbox is
                ' only ever set to True here, so a row with 0 leaves the designer default in
                ' place.
                If _row("Enable").ToString = 1 Then
                    Enable.Checked = True
                End If

                If _row("Event_Name").ToString = "Brake" Then
                    ' For Brake, a leading minus is removed so the box shows the magnitude: "-5"
                    ' is shown as "5".
                    If _row("Check_Value").ToString.Substring(0, 1) = "-" Then
                        Check_Value.Text = _row("Check_Value").ToString.Substring(1, _row("Check_Value").ToString.Length - 1)
                    Else
                        Check_Value.Text = _row("Check_Value").ToString
                    End If
                Else
                    Check_Value.Text = _row("Check_Value").ToString

                End If
                ' Idle, Warm and Cool have no endure-time or interval boxes, so only the other
                ' events fill those two fields.
                If _row("Event_Name") <> "Idle" AndAlso _row("Event_Name") <> "Warm" AndAlso _row("Event_Name") <> "Cool" Then
                    Dim Endure_Time As TextBox
                    Dim Interval As TextBox
                    If _row("Event_Name").ToString = "RPM2" Then
                        ctrl = Me.Controls.Find(_row("Event_Name") & "_Endure_Time1", True)
                    Else
                        ctrl = Me.Controls.Find(_row("Event_Name") & "_Endure_Time", True)
                    End If
                    Endure_Time = ctrl(0)

                    ctrl = Me.Controls.Find(_row("Event_Name") & "_Interval", True)
                    Interval = ctrl(0)

                    Endure_Time.Text = _row("Endure_Time").ToString
                    Interval.Text = _row("Interval").ToString
                End If
            End If
        Next

        ' Needed after loading because CheckedChanged fires only when the checked state actually
        ' changes. An RPM1_Enable that stays unchecked would otherwise keep white fields.
        initial()

    End Sub

    Private Sub Abnormal_RPM_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared AbnormalRPM reference when the form closes.
        AbnormalRPM = Nothing
    End Sub

    Private Sub initial()

        If RPM1_Enable.Checked = False Then
            RPM1_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
            RPM1_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
            RPM1_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Reset so messages left over from earlier Validated events do not block this save.
        Check_Msg = ""

        ' Calls the same validation used by Validated for each top-level textbox. This collects
        ' every failing field into Check_Msg at once instead of stopping at the first.
        For Each ctl As Object In Me.Controls
            If ctl.GetType.Name = "TextBox" Then
                Dim txb As TextBox = ctl
                Check_Value(txb, Nothing)

            End If
        Next

        If Check_Msg <> "" Then
            MessageBox.Show(Check_Msg)
        Else
            Try
                ' If Write_Setting throws, the transaction is rolled back, the error is shown and
                ' the refresh is skipped. Finally still clears Setting_Tran on that early Exit
                ' Sub.
                Setting_Tran = Connection.BeginTransaction()
                Write_Setting()
                Setting_Tran.Commit()
            Catch ex As Exception
                If Setting_Tran IsNot Nothing Then Setting_Tran.Rollback()
                MessageBox.Show(ex.Message)
                Exit Sub
            Finally
                Setting_Tran = Nothing
            End Try
            ' Runs only after a successful commit, so the table is refreshed with what was saved.
            Fill_Events_Setting()
            MessageBox.Show(Msg)
        End If
    End Sub

    Public Sub Write_Setting()

        ' Rows are built by string concatenation. Each numeric value passes through Val, and each
        ' field is quoted before the final Enable literal from CheckBox.
        Dim Events_Setting_Insert As String = "Insert into Events_Setting (Event_Name,Check_Value,Endure_Time,[Interval],Enable) values ("
        Dim Events_Setting_Delete As String = "Delete from events_setting Where Event_Name = '" & Abnormal & "'"
        Dim Events_Setting_Insert_new As String = Events_Setting_Insert
        Dim Events_Setting_Insert_new1_RPM2 As String = ""
        Dim Events_Setting_Insert_new2_RPM2 As String = ""

        ' The old rows for the event are deleted first, inside the same transaction, so the
        ' inserts that follow do not add duplicates.
        Insert_Server(Events_Setting_Delete)

        For Each ctl As Object In Me.Controls
            ' The loop covers only top-level checkboxes, and each one gives exactly one insert.
            ' The part of the name before the first underscore is the event name: "RPM1_Enable"
            ' gives "RPM1", then a row like ('RPM1','3000','10','5','1').
            If ctl.GetType.ToString <> "System.Windows.Forms.CheckBox" Then
                Continue For
            End If
            Dim arr1 As Array = Split(ctl.Name, "_")
            Dim Enable As CheckBox = ctl

            Dim Check_Value As TextBox
            ' For RPM2, the value stored in the row comes from the box named with the suffix
            ' _Check_Value2.
            If arr1(0).ToString = "RPM2" Then
                Dim Check_Value1 As TextBox
                Dim Check_Value3 As TextBox

                Check_Value = Me.Controls.Find(arr1(0).ToString & "_Check_Value2", True)(0)
                Check_Value1 = Me.Controls.Find(arr1(0).ToString & "_Check_Value1", True)(0)
                Check_Value3 = Me.Controls.Find(arr1(0).ToString & "_Check_Value3", True)(0)


            Else
                Check_Value = Me.Controls.Find(arr1(0).ToString & "_Check_Value", True)(0)
            End If

            Events_Setting_Insert_new = Events_Setting_Insert & "'" & arr1(0).ToString & "',"

            ' Val reads the leading numeric part of the text, so "12abc" becomes 12 and empty text
            ' becomes 0.
            Events_Setting_Insert_new = Events_Setting_Insert_new & "'" & Val(Check_Value.Text) & "',"

            If arr1(0).ToString = "RPM2" Then
                Dim Endure_Time1 As TextBox
                Dim Inteval As TextBox
                Endure_Time1 = Me.Controls.Find(arr1(0).ToString & "_Endure_Time1", True)(0)
                Inteval = Me.Controls.Find(arr1(0).ToString & "_Interval", True)(0)
                Events_Setting_Insert_new = Events_Setting_Insert_new & "'" & Val(Endure_Time1.Text) & "','" & Val(Inteval.Text) & "',"
                Events_Setting_Insert_new1_RPM2 = Events_Setting_Insert_new1_RPM2 & "'" & Val(Endure_Time1.Text) & "','" & Val(Inteval.Text) & "',"

                Dim Endure_Time2 As TextBox
                Endure_Time2 = Me.Controls.Find(arr1(0).ToString & "_Endure_Time2", True)(0)
                Events_Setting_Insert_new2_RPM2 = Events_Setting_Insert_new2_RPM2 & "'" & Val(Endure_Time2.Text) & "','" & Val(Inteval.Text) & "',"
            Else
                If arr1(0).ToString <> "Idle" Then
                    Dim Endure_Time As TextBox
                    Dim Inteval As TextBox
                    Endure_Time = Me.Controls.Find(arr1(0).ToString & "_Endure_Time", True)(0)
                    Inteval = Me.Controls.Find(arr1(0).ToString & "_Interval", True)(0)
                    Events_Setting_Insert_new = Events_Setting_Insert_new & "'" & Val(Endure_Time.Text) & "','" & Val(Inteval.Text) & "',"
                Else
                    ' Idle stores Null for both endure time and interval.
                    Events_Setting_Insert_new = Events_Setting_Insert_new & "Null,Null,"
                End If
            End If

            ' Adds the Enable column and the closing parenthesis.
            Events_Setting_Insert_new = Events_Setting_Insert_new & CheckBox(Enable)

            Insert_Server(Events_Setting_Insert_new)
        Next

    End Sub

    ''' <summary>
    ''' Returns the last column literal together with the closing parenthesis of the VALUES list:
    ''' '1') when checked, '0') when not.
    ''' </summary>
    Function CheckBox(ByVal CHB As CheckBox) As String
        If CHB.Checked = True Then
            Return "'1')"
        Else
            Return "'0')"
        End If
    End Function
    ''' <summary>
    ''' Exceptions are passed on to the caller, so a failed delete or insert is reported.
    ''' Connection must already be open for ExecuteNonQuery.
    ''' </summary>
    Sub Insert_Server(ByVal StrSQL As String)

        Dim Add_COM As New OleDb.OleDbCommand(StrSQL, Connection)
        ' OleDb refuses to run a command on a connection with a pending transaction unless the
        ' command is enlisted in it. When Setting_Tran is Nothing, the command runs on its own.
        Add_COM.Transaction = Setting_Tran
        Add_COM.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Also runs from each textbox's Validated event. The rules apply only while RPM1_Enable is
    ''' checked: Check_Value must be above 0, Endure_Time must not equal 0 (so -3 passes), and
    ''' Interval must not be below 0 (so 0 passes). Each failure sets an error icon and adds one
    ''' line to Check_Msg.
    ''' </summary>
    Sub Check_Value(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Clears any earlier error icon first, so a corrected field loses it.
        ErrorProvider1.SetError(sender, "")

        ' Late-bound: sender's name and text are read at run time, so any control passed in must
        ' have Name and Text.
        Select Case sender.name
            Case "RPM1_Check_Value"
                If RPM1_Enable.Checked Then
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event7)
                        Check_Msg = Check_Msg & Msg_Title2 & " - " & Msg_Type4 & " : " & Msg_Event1 & vbNewLine
                    End If
                End If
            Case "RPM1_Endure_Time"
                If RPM1_Enable.Checked Then
                    If Val(sender.text) = 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event4)
                        Check_Msg = Check_Msg & Msg_Title2 & " - " & Msg_Type1 & " : " & Msg_Event1 & vbNewLine
                    End If
                End If
            Case "RPM1_Interval"
                If RPM1_Enable.Checked Then
                    If Val(sender.text) < 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event5)
                        Check_Msg = Check_Msg & Msg_Title2 & " - " & Msg_Type2 & " : " & Msg_Event2 & vbNewLine
                    End If
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Allows only digits, backspace (8), '.' (46) and '-' (45). Any other key is marked handled
    ''' and is not entered.
    ''' </summary>
    Private Sub Text_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If e.KeyChar < "0" Or e.KeyChar > "9" Then
            If e.KeyChar <> Chr(8) Then
                If e.KeyChar <> Chr(46) Then
                    If e.KeyChar <> Chr(45) Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' A decimal point is refused if the text already has one.
        If e.KeyChar = Chr(46) Then
            If sender.Text.ToString.IndexOf(".") >= 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        If e.KeyChar = Chr(45) Then
            ' A minus sign is accepted only once and only with the caret at the start: typing '-'
            ' with the caret at 0 in "12" gives "-12", but with the caret at 2 it is blocked.
            If sender.Text.ToString.IndexOf("-") >= 0 Or sender.SelectionStart <> 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving. FormClosing then clears the shared reference.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
