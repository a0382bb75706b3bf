' Edits the settings of the "Brake" abnormal event: on load it copies that event's row from
' Event_Value_DT into a checkbox and three text boxes, and it filters typing so the boxes take
' only numbers. On save it validates the boxes, deletes the stored Brake rows, and inserts one row
' per checkbox inside a single OleDb transaction on the shared Connection. After a commit it calls
' Fill_Events_Setting. Button1_Click sets Write_Tran before the inserts run and clears it
' afterwards, so Insert_Server depends on that order.
Imports System.Data.OleDb

Public Class Abnormal_Brake
    ''' <summary>
    ''' Collects one line per failed check from Check_Value; Button1_Click clears it before
    ''' validating and refuses to save if it ends up non-empty.
    ''' </summary>
    Private Check_Msg As String
    Private Do_Validating As Boolean = False
    Private Msg As String = "參數設定完成"
    Private MyTitle As String = "急減速設定"
    ''' <summary>
    ''' Event name used both to pick rows when loading and in the Delete that runs before saving.
    ''' </summary>
    Private Abnormal As String = "Brake"
    ''' <summary>
    ''' Shared by Button1_Click and Insert_Server so every statement of one save joins the same
    ''' transaction.
    ''' </summary>
    Private Write_Tran As OleDbTransaction

    ''' <summary>
    ''' The three fields are editable only while the event is enabled, and they turn dark grey when
    ''' disabled; Case isChecked is simply Case True.
    ''' </summary>
    Private Sub Brake_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Enable.CheckedChanged
        Dim CHK As Boolean = Brake_Enable.Checked
        Dim isChecked As Boolean = True 'checked
        Brake_Check_Value.Enabled = CHK
        Brake_Interval.Enabled = CHK
        Brake_Endure_Time.Enabled = CHK

        Select Case CHK
            Case False
                Brake_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
                Brake_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
                Brake_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
            Case isChecked
                Brake_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
                Brake_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
                Brake_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
        End Select
    End Sub

    Private Sub Brake_Check_Value_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Check_Value.GotFocus
        Brake_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Brake_Check_Value_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Check_Value.LostFocus
        Brake_Check_Value.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Brake_Interval_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Interval.GotFocus
        Brake_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Brake_Interval_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Interval.LostFocus
        Brake_Interval.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Brake_Endure_Time_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Endure_Time.GotFocus
        Brake_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    Private Sub Brake_Endure_Time_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_Endure_Time.LostFocus
        Brake_Endure_Time.BackColor = Color.FromArgb(255, 255, 255, 255)
    End Sub

    ''' <summary>
    ''' TextBox handlers are attached here rather than in the designer, so a TextBox added later to
    ''' the form gets number filtering and validation without further wiring.
    ''' </summary>
    Private Sub Abnormal_Brake_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        ' Me.Controls holds only top-level controls, and the exact type-name match skips TextBox
        ' subclasses.
        For Each ct As Object In Me.Controls
            If ct.GetType().Name = "TextBox" Then
                Dim c As TextBox = CType(ct, TextBox)
                AddHandler c.KeyPress, AddressOf Text_KeyPress
                AddHandler c.Validated, AddressOf Check_Value
            End If
        Next

        ' Only rows whose Event_Name equals Abnormal pass the first test. For "Brake" the controls
        ' are found as "Brake_Enable", "Brake_Check_Value", "Brake_Endure_Time" and
        ' "Brake_Interval".
        For Each Event_DR As DataRow In Event_Value_DT.Rows
            If Event_DR("Event_Name") <> Abnormal Then
                Continue For
            ElseIf Event_DR("Event_Name").ToString = "RPM2_Speed" Then
                Dim CKB As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim TXT As TextBox = Me.Controls.Find("RPM2_Check_Value1", True)(0)
                TXT.Text = Event_DR("Check_Value").ToString
            ElseIf Event_DR("Event_Name").ToString = "RPM2_Speed2" Then
                Dim CKB As CheckBox = Me.Controls.Find("RPM2_Enable", True)(0)
                Dim TXT As TextBox = Me.Controls.Find("RPM2_Check_Value3", True)(0)
                TXT.Text = Event_DR("Check_Value").ToString
                TXT = Me.Controls.Find("RPM2_Endure_Time2", True)(0)
                TXT.Text = Event_DR("Endure_Time").ToString
            Else
                Dim CKB As CheckBox = Me.Controls.Find(Event_DR("Event_Name") & "_Enable", True)(0)
                Dim TXT As TextBox
                If Event_DR("Event_Name").ToString = "RPM2" Then
                    TXT = Me.Controls.Find(Event_DR("Event_Name") & "_Check_Value2", True)(0)
                Else
                    TXT = Me.Controls.Find(Event_DR("Event_Name") & "_Check_Value", True)(0)
                End If

                ' Enable is compared as text against 1, so a stored "1" checks the box and any
                ' other value leaves its current state.
                If Event_DR("Enable").ToString = 1 Then
                    CKB.Checked = True
                End If
                ' A stored negative threshold is shown without its sign, for example "-0.3"
                ' appears as "0.3". Text_KeyPress only lets a minus be typed at the start of the
                ' box.
                If Event_DR("Event_Name").ToString = "Brake" Then
                    If Event_DR("Check_Value").ToString.Substring(0, 1) = "-" Then
                        TXT.Text = Event_DR("Check_Value").ToString.Substring(1, Event_DR("Check_Value").ToString.Length - 1)
                    Else
                        TXT.Text = Event_DR("Check_Value").ToString
                    End If
                Else
                    TXT.Text = Event_DR("Check_Value").ToString
                End If

                If Event_DR("Event_Name") <> "Idle" AndAlso Event_DR("Event_Name") <> "Warm" AndAlso Event_DR("Event_Name") <> "Cool" Then
                    If Event_DR("Event_Name").ToString = "RPM2" Then
                        TXT = Me.Controls.Find(Event_DR("Event_Name") & "_Endure_Time1", True)(0)
                    Else
                        TXT = Me.Controls.Find(Event_DR("Event_Name") & "_Endure_Time", True)(0)
                    End If
                    Dim E_TXT As TextBox = Me.Controls.Find(Event_DR("Event_Name") & "_Interval", True)(0)
                    TXT.Text = Event_DR("Endure_Time").ToString
                    E_TXT.Text = Event_DR("Interval").ToString
                End If

            End If
        Next
        ' CheckedChanged fires only when the value changes, so an event left unchecked never
        ' triggers it; initial applies the disabled colours in that case.
        initial()
    End Sub

    Private Sub Abnormal_Brake_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the AbnormalBrake variable so the closed form is no longer referenced through it.
        AbnormalBrake = Nothing
    End Sub

    Private Sub initial()
        If Not Brake_Enable.Checked Then
            Brake_Check_Value.BackColor = Color.FromArgb(255, 64, 57, 62)
            Brake_Interval.BackColor = Color.FromArgb(255, 64, 57, 62)
            Brake_Endure_Time.BackColor = Color.FromArgb(255, 64, 57, 62)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Check_Msg = ""

        ' Each top-level TextBox is validated here even if its Validated event never fired,
        ' because the user may not have left the box.
        For Each SObject As Object In Me.Controls
            If SObject.GetType().Name = "TextBox" Then
                Dim SContrl As TextBox = CType(SObject, TextBox)
                Check_Value(SContrl, Nothing)
            End If
        Next

        If Check_Msg <> "" Then
            MessageBox.Show(Check_Msg)
            Exit Sub
        End If

        ' On any failure the whole save is rolled back, the error is shown, and the refresh and
        ' success message are skipped.
        Try
            Write_Tran = Connection.BeginTransaction()
            Write_Setting()
            Write_Tran.Commit()
        Catch ex As Exception
            If Write_Tran IsNot Nothing Then Write_Tran.Rollback()
            MessageBox.Show(ex.Message)
            Exit Sub
        Finally
            ' Reset in every case, so an Insert_Server call outside a save runs with no
            ' transaction.
            Write_Tran = Nothing
        End Try
        ' Runs only after a successful commit.
        Fill_Events_Setting()
        MessageBox.Show(Msg)
    End Sub

    ''' <summary>
    ''' Must be called with Write_Tran already open. It deletes all rows for Abnormal, then builds
    ''' one Insert per top-level CheckBox, taking the event name from the checkbox name up to the
    ''' first underscore.
    ''' </summary>
    Public Sub Write_Setting()
        Dim Insert_SQL As String = "Insert into Events_Setting (Event_Name,Check_Value,Endure_Time,[Interval],Enable) values ("
        Dim DeleteEvent As String = "Delete from events_setting Where Event_Name = '" & Abnormal & "'"
        Dim RPM2Endure_Time_All As String = ""
        Dim RPM2Endure_Time_All2 As String = ""


        Insert_Server(DeleteEvent)
        For Each Cont As Object In Me.Controls
            ' Compares the full type name, so only exact CheckBox controls produce a row.
            If Cont.GetType().ToString = "System.Windows.Forms.CheckBox" Then
                Dim Event_Name As Array
                Dim Check_Value, Check_Value1, Check_Value3 As TextBox
                Dim Endure_Time, Endure_Time1, Endure_Time2, Interval As TextBox
                Event_Name = Split(Cont.Name, "_")
                If Event_Name(0).ToString = "RPM2" Then
                    Check_Value = Me.Controls.Find(Event_Name(0).ToString & "_Check_Value2", True)(0)
                    Check_Value1 = Me.Controls.Find(Event_Name(0).ToString & "_Check_Value1", True)(0)
                    Check_Value3 = Me.Controls.Find(Event_Name(0).ToString & "_Check_Value3", True)(0)
                Else
                    Check_Value = Me.Controls.Find(Event_Name(0).ToString & "_Check_Value", True)(0)
                End If

                Dim Insert_SQLTemp As String = Insert_SQL & "'" & Event_Name(0).ToString & "',"

                ' Val turns the text into a number and stops at the first character it cannot
                ' read: "2.5s" gives 2.5, and empty or non-numeric text gives 0. The number is
                ' written back inside quotes.
                Insert_SQLTemp = Insert_SQLTemp & "'" & Val(Check_Value.Text) & "',"
                If Event_Name(0).ToString = "RPM2" Then
                    Endure_Time1 = Me.Controls.Find(Event_Name(0).ToString & "_Endure_Time1", True)(0)
                    Interval = Me.Controls.Find(Event_Name(0).ToString & "_Interval", True)(0)
                    Insert_SQLTemp = Insert_SQLTemp & "'" & Val(Endure_Time1.Text) & "','" & Val(Interval.Text) & "',"
                    RPM2Endure_Time_All = RPM2Endure_Time_All & "'" & Val(Endure_Time1.Text) & "','" & Val(Interval.Text) & "',"

                    Endure_Time2 = Me.Controls.Find(Event_Name(0).ToString & "_Endure_Time2", True)(0)
                    RPM2Endure_Time_All2 = RPM2Endure_Time_All2 & "'" & Val(Endure_Time2.Text) & "','" & Val(Interval.Text) & "',"
                Else
                    ' An Idle event stores Null for both Endure_Time and Interval. Every other
                    ' event reads its "_Endure_Time" and "_Interval" boxes, giving for example
                    ' "...values ('Brake','3','2','1',".
                    If Event_Name(0).ToString <> "Idle" Then
                        Endure_Time = Me.Controls.Find(Event_Name(0).ToString & "_Endure_Time", True)(0)
                        Interval = Me.Controls.Find(Event_Name(0).ToString & "_Interval", True)(0)
                        Insert_SQLTemp = Insert_SQLTemp & "'" & Val(Endure_Time.Text) & "','" & Val(Interval.Text) & "',"
                    Else
                        Insert_SQLTemp = Insert_SQLTemp & "Null,Null,"
                    End If


                End If
                ' CheckBox supplies the Enable value and the closing parenthesis that completes
                ' the statement.
                Insert_SQLTemp = Insert_SQLTemp & CheckBox(Cont)
                Insert_Server(Insert_SQLTemp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the last value of the Insert plus ")", so its result must be appended last.
    ''' </summary>
    Public Function CheckBox(ByVal CHB As CheckBox) As String
        If CHB.Checked Then
            Return "'1')"
        Else
            Return "'0')"
        End If
    End Function

    ''' <summary>
    ''' Runs one statement on the shared Connection and enlists it in Write_Tran.
    ''' </summary>
    Public Sub Insert_Server(ByVal StrSQL As String)
        Dim Command As New OleDbCommand(StrSQL, Connection)
        Command.Transaction = Write_Tran
        Command.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Serves both as the Validated handler and as the per-box check in Button1_Click. It clears
    ''' the box's previous error, then flags it only when Brake_Enable is checked.
    ''' </summary>
    Public Sub Check_Value(ByVal sender As Object, ByVal e As EventArgs)
        ErrorProvider1.SetError(sender, "")
        Select Case sender.name
            Case "Brake_Check_Value"
                If Brake_Enable.Checked Then
                    ' The threshold must be above zero, so 0 and text that Val reads as 0 are
                    ' rejected.
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event9)
                        Check_Msg = Check_Msg & Msg_Title4 & " - " & Msg_Type5 & " : " & Msg_Event3 & vbNewLine
                    End If
                End If

            Case "Brake_Endure_Time"
                If Brake_Enable.Checked Then
                    ' Endure time must also be above zero.
                    If Val(sender.text) <= 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event4)
                        Check_Msg = Check_Msg & Msg_Title4 & " - " & Msg_Type1 & " : " & Msg_Event1 & vbNewLine
                    End If
                End If
            Case "Brake_Interval"
                If Brake_Enable.Checked Then
                    ' Interval may be zero; only negative values are rejected.
                    If Val(sender.text) < 0 Then
                        ErrorProvider1.SetError(sender, Msg_Event5)
                        Check_Msg = Check_Msg & Msg_Title4 & " - " & Msg_Type2 & " : " & Msg_Event2 & vbNewLine
                    End If
                End If

        End Select
    End Sub

    Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Allows digits, backspace, "." and "-" and drops every other key by setting Handled.
        If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "." And e.KeyChar <> "-" Then
            e.Handled = True
        ElseIf e.KeyChar = "." Then
            ' A second decimal point is refused.
            If sender.Text.ToString.IndexOf(".") >= 0 Then

                e.Handled = True
            End If
        ElseIf e.KeyChar = "-" Then
            ' A minus is accepted only as the first character and only once: typing "-" with the
            ' caret at 0 in "5" gives "-5", but typing it after the "5" is refused.
            If sender.Text.ToString.IndexOf("-") >= 0 Or sender.SelectionStart <> 0 Then

                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
