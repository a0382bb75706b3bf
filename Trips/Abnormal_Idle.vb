''' <summary>
''' Edits the idle setting stored in the Events_Setting table. On load, the Idle row of
''' Event_Value_DT is copied into the enable check box and the value box, and the enable check box
''' then turns the value box on and off with a matching back color. Saving first runs Check_Value
''' over every top-level text box to gather messages in Check_Msg. Only when none arise does it open
''' a transaction in Save_Tran, delete the Idle rows and insert one row per top-level check box
''' through Insert_Server, which enlists each command in that transaction. Text_KeyPress and
''' Check_Value are attached to the text boxes at load rather than through Handles clauses.
''' </summary>
Public Class Abnormal_Idle
    ''' <summary>
    ''' Collects validation messages for one save; Button1_Click empties it before the checks and
    ''' Check_Value appends to it.
    ''' </summary>
    Dim Check_Msg As String
    Dim Do_Validating As Boolean = False
    Dim MyTitle As String = "怠速過久設定"
    ''' <summary>
    ''' The event name this form edits; the load loop skips rows with other names, and Write_Setting
    ''' deletes rows with this name before inserting.
    ''' </summary>
    Dim Abnormal As String = "Idle"
    ''' <summary>
    ''' Holds a transaction only while Button1_Click is saving, so that Insert_Server commands join
    ''' it; the Finally block sets it back to Nothing.
    ''' </summary>
    Dim Save_Tran As OleDb.OleDbTransaction

    'Enable UI
    Private Sub Idle_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Idle_Enable.CheckedChanged
        Const Enabled As Boolean = True
        Const Disabled As Boolean = False

        ' The value box is editable only while the event is enabled; the Select below gives it the
        ' disabled back color when unchecked and white when checked.
        Idle_Check_Value.Enabled = Me.Idle_Enable.Checked


        Select Case Me.Idle_Enable.Checked
            Case Disabled
                Idle_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)

            Case Enabled
                Idle_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
        End Select

    End Sub


    'TextBox GetFocus
    Private Sub Idle_Check_Value_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Idle_Check_Value.GotFocus
        Idle_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub


    'TextBox Lostfocus
    Private Sub Idle_Check_Value_LostFocus(sender As Object, e As EventArgs) Handles Idle_Check_Value.LostFocus
        Idle_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Abnormal_Idle_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        'Handles
        For Each c As Control In Me.Controls
            ' Only direct children of the form are wired, and the exact type name match leaves out
            ' any TextBox subclass.
            If c.GetType().Name = "TextBox" Then
                Dim tb As TextBox

                tb = DirectCast(c, TextBox)
                AddHandler tb.KeyPress, AddressOf Text_KeyPress
                AddHandler tb.Validated, AddressOf Check_Value
            End If
        Next


        ' Rows whose Event_Name differs from Abnormal are skipped, so with Abnormal set to Idle
        ' only Idle rows are applied below, and the Idle exclusion further down leaves Endure_Time
        ' and Interval alone.
        For Each dr As DataRow In Event_Value_DT.Rows
            If dr("Event_Name") <> Abnormal Then
                Continue For
            Else
                If dr("Event_Name").ToString = "RPM2_Speed" Then
                    Dim RPM2_Enable As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                    Dim RPM2_Check_Value1 As TextBox = Me.Controls.Find("RPM2_Check_Value1", True)(0)

                    RPM2_Check_Value1.Text = dr("Check_Value").ToString
                    Continue For
                ElseIf dr("Event_Name").ToString = "RPM2_Speed2" Then
                    Dim RPM2_Enable As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                    Dim RPM2_Check_Value3 As TextBox = Me.Controls.Find("RPM2_Check_Value3", True)(0)
                    Dim RPM2_Endure_Time2 As TextBox = Me.Controls.Find("RPM2_Endure_Time2", True)(0)

                    RPM2_Check_Value3.Text = dr("Check_Value").ToString
                    RPM2_Endure_Time2.Text = dr("Endure_Time").ToString
                    Continue For
                End If

                ' Controls are looked up by names built from the event name, so Idle gives
                ' Idle_Enable and Idle_Check_Value; the True argument makes Find search nested
                ' containers, and (0) takes the first match.
                Dim Event_Enable As CheckBox = Me.Controls.Find(dr("Event_Name") & "_Enable", True)(0)
                Dim Event_Check_Value As TextBox

                If dr("Event_Name").ToString = "RPM2" Then
                    Event_Check_Value = Me.Controls.Find(dr("Event_Name") & "_Check_Value2", True)(0)
                Else
                    Event_Check_Value = Me.Controls.Find(dr("Event_Name") & "_Check_Value", True)(0)
                End If


                ' The box is only ever checked here, never cleared, so a row with Enable other
                ' than 1 keeps the state set in the designer.
                If dr("Enable").ToString = 1 Then
                    Event_Enable.Checked = True
                End If

                If dr("Event_Name").ToString = "Brake" Then
                    ' Brake values are shown without a leading minus, so a stored -3 appears as 3.
                    If dr("Check_Value").ToString.Substring(0, 1) = "-" Then
                        Event_Check_Value.Text = dr("Check_Value").ToString.Substring(1, dr("Check_Value").ToString.Length - 1)
                    Else
                        Event_Check_Value.Text = dr("Check_Value").ToString
                    End If
                Else
                    Event_Check_Value.Text = dr("Check_Value").ToString
                End If

                If dr("Event_Name") <> "Idle" AndAlso _
                   dr("Event_Name") <> "Warm" AndAlso _
                   dr("Event_Name") <> "Cool" Then
                    Dim Event_Endure_Time As TextBox
                    Dim Event_Interval As TextBox

                    If dr("Event_Name").ToString = "RPM2" Then
                        Event_Endure_Time = Me.Controls.Find(dr("Event_Name") & "_Endure_Time1", True)(0)
                    Else
                        Event_Endure_Time = Me.Controls.Find(dr("Event_Name") & "_Endure_Time", True)(0)
                    End If

                    Event_Interval = Me.Controls.Find(dr("Event_Name") & "_Interval", True)(0)

                    Event_Endure_Time.Text = dr("Endure_Time").ToString
                    Event_Interval.Text = dr("Interval").ToString
                End If
            End If
        Next

        ' Applies the disabled color once at load, because CheckedChanged runs only when Checked
        ' actually changes, and an unchecked box never changes here.
        initial()
    End Sub

    Private Sub Abnormal_Idle_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        AbnormalIdle = Nothing
    End Sub

    Private Sub initial()
        If Me.Idle_Enable.Checked = False Then
            Idle_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
        End If
    End Sub

    'Save Setting
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Check_Msg is reset and then refilled by calling Check_Value on every top-level text box,
        ' so a save is attempted only when no box adds a message.
        Check_Msg = ""
        For Each c As Control In Me.Controls
            If c.GetType().Name = "TextBox" Then
                Dim tb As TextBox

                tb = DirectCast(c, TextBox)
                Check_Value(tb, Nothing)
            End If
        Next

        If Check_Msg <> "" Then
            MessageBox.Show(Check_Msg)
        Else
            Try
                ' The transaction is stored in Save_Tran before Write_Setting runs, so each
                ' Insert_Server command joins it and the delete and all inserts commit or roll
                ' back together.
                Save_Tran = Connection.BeginTransaction()
                Write_Setting()
                Save_Tran.Commit()
            Catch ex As Exception
                If Save_Tran IsNot Nothing Then Save_Tran.Rollback()
                MessageBox.Show(ex.Message)
                ' After a failure the settings are not reloaded and the final message is skipped;
                ' Finally still clears Save_Tran.
                Exit Sub
            Finally
                Save_Tran = Nothing
            End Try
            Fill_Events_Setting()
            MessageBox.Show(Msg)
        End If
    End Sub

    'Save Events Setting to Database
    Sub Write_Setting()
        Dim StrStart As String = "Insert into Events_Setting (Event_Name,Check_Value,Endure_Time,[Interval],Enable) values ("
        Dim StrDelete As String = "Delete from events_setting Where Event_Name = '" & Abnormal & "'"
        Dim Str As String
        Dim Str1 As String = ""
        Dim Str2 As String = ""

        ' Existing rows for this event are removed first, so the inserts below replace them rather
        ' than add to them.
        Insert_Server(StrDelete)
        ' Each check box directly on the form yields one row; the part of its name before the
        ' first underscore is the event name, so Idle_Enable gives Idle.
        For Each c As Control In Me.Controls
            If c.GetType().ToString = "System.Windows.Forms.CheckBox" Then
                Dim CheckValue As TextBox
                Dim CheckValue1 As TextBox
                Dim CheckValue2 As TextBox
                Dim strsplit As Array

                strsplit = Split(c.Name, "_")

                If strsplit(0).ToString = "RPM2" Then
                    CheckValue = Me.Controls.Find(strsplit(0).ToString & "_Check_Value2", True)(0)
                    CheckValue1 = Me.Controls.Find(strsplit(0).ToString & "_Check_Value1", True)(0)
                    CheckValue2 = Me.Controls.Find(strsplit(0).ToString & "_Check_Value3", True)(0)
                Else
                    CheckValue = Me.Controls.Find(strsplit(0).ToString & "_Check_Value", True)(0)
                End If

                Str = StrStart
                Str &= "'" & strsplit(0).ToString & "',"
                ' Val reads the leading number of the text, so 30 stays 30 and an empty box
                ' becomes 0; the result is written as a quoted literal.
                Str &= "'" & Val(CheckValue.Text) & "',"


                If strsplit(0).ToString = "RPM2" Then
                    Dim Event_Endure_Time As TextBox
                    Dim Event_Interval As TextBox

                    Event_Endure_Time = Me.Controls.Find(strsplit(0).ToString & "_Endure_Time1", True)(0)
                    Event_Interval = Me.Controls.Find(strsplit(0).ToString & "_Interval", True)(0)

                    Str &= "'" & Val(Event_Endure_Time.Text) & "','" & Val(Event_Interval.Text) & "',"
                    Str1 &= "'" & Val(Event_Endure_Time.Text) & "','" & Val(Event_Interval.Text) & "',"

                    Event_Endure_Time = Me.Controls.Find(strsplit(0).ToString & "_Endure_Time2", True)(0)
                    Str2 &= "'" & Val(Event_Endure_Time.Text) & "','" & Val(Event_Interval.Text) & "',"
                Else
                    If strsplit(0).ToString <> "Idle" Then
                        Dim Event_Endure_Time As TextBox
                        Dim Event_Interval As TextBox

                        Event_Endure_Time = Me.Controls.Find(strsplit(0).ToString & "_Endure_Time", True)(0)
                        Event_Interval = Me.Controls.Find(strsplit(0).ToString & "_Interval", True)(0)

                        Str &= "'" & Val(Event_Endure_Time.Text) & "','" & Val(Event_Interval.Text) & "',"
                    Else
                        ' Idle has no endure time or interval, so both columns get Null; an
                        ' enabled Idle with 30 ends its statement as values
                        ' ('Idle','30',Null,Null,'1').
                        Str &= "Null,Null,"
                    End If
                End If

                Str &= CheckBox(c)
                Insert_Server(Str)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Supplies the Enable value together with the closing parenthesis of the insert statement: '1'
    ''' when checked, '0' otherwise.
    ''' </summary>
    Function CheckBox(ByVal CHB As CheckBox) As String
        If CHB.Checked = True Then
            Return "'1')"
        Else
            Return "'0')"
        End If
    End Function

    'Insert into Database
    Sub Insert_Server(ByVal StrSQL As String)
        Dim Insert_Cmd As New OleDb.OleDbCommand(StrSQL, Connection)
        ' Uses the transaction opened by Button1_Click; OleDb requires a command run on Connection
        ' to carry the pending transaction while one is open.
        Insert_Cmd.Transaction = Save_Tran

        ' Errors are passed on to the caller, so a failed statement stops the save.
        Insert_Cmd.ExecuteNonQuery()
    End Sub

    'Check Value
    Sub Check_Value(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any earlier error mark on this box is cleared first, so a corrected value loses its icon
        ' on the next validation.
        ErrorProvider1.SetError(sender, "")
        Dim Tag_Check_Value = sender.name

        ' Only the Idle value box is checked, and only while Idle_Enable is ticked; an entry of 0,
        ' an empty box or -5 all give a Val of at most 0 and add a message to Check_Msg.
        If Tag_Check_Value = "Idle_Check_Value" Then
            If Idle_Enable.Checked = True Then
                If Val(sender.text) <= 0 Then
                    ErrorProvider1.SetError(sender, Msg_Event4)
                    Check_Msg &= Msg_Title5 & " - " & Msg_Type1 & " : " & Msg_Event1 & vbCrLf
                End If
            End If
        End If

    End Sub

    'Text Key Press Event
    Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Keys other than digits, backspace, a period or a minus are dropped by setting Handled.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
           e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Back) And _
           e.KeyChar <> "." And e.KeyChar <> "-" Then
            e.Handled = True
        Else
            If e.KeyChar = "." Then
                'Not allow input two "."
                If sender.Text.ToString.IndexOf(".") >= 0 Then
                    e.Handled = True
                    Exit Sub
                End If
            End If
            If e.KeyChar = "-" Then
                'Not allow input "-" after first index
                'Not allow input two "-"
                If sender.Text.ToString.IndexOf("-") >= 0 Or _
                   sender.SelectionStart <> 0 Then
                    e.Handled = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    '取消
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
