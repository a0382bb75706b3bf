Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Test helper for WinForms code under Mono on an X display (DISPLAY set by the runner, e.g.
''' xvfb-run). Mono's MessageBox is a Form of type MessageBoxForm; a timer on the UI thread answers
''' each one and records its text.
''' </summary>
Public Module FormsRunner
    Private ReadOnly Gate As New Object

    ''' <summary>
    ''' Runs body on a new STA thread, one run at a time, and returns the texts of the message boxes
    ''' shown meanwhile, in order. Each box is answered with answer when it offers it, else with
    ''' its first button. onTick, if given, runs on the UI thread at each tick (every 50 ms while a
    ''' modal loop or DoEvents runs), e.g. to fill in and close a dialog the code opens. Forms left
    ''' open are disposed; an exception from body is rethrown.
    ''' </summary>
    Public Function RunUI(body As Action, Optional answer As DialogResult = DialogResult.OK, Optional onTick As Action = Nothing) As List(Of String)
        Dim texts As New List(Of String), err As Exception = Nothing
        Dim t As New Thread(New ThreadStart(
            Sub()
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, Sub()
                                           Try
                                               Answer_Boxes(texts, answer)
                                               If onTick IsNot Nothing Then onTick()
                                           Catch ex As Exception
                                               If err Is Nothing Then err = ex
                                           End Try
                                       End Sub
                timer.Start()
                Try
                    body()
                Catch ex As Exception
                    If err Is Nothing Then err = ex
                Finally
                    timer.Dispose()
                    For Each f In Application.OpenForms.Cast(Of Form).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub))
        t.SetApartmentState(ApartmentState.STA)
        SyncLock Gate
            t.Start()
            t.Join()
        End SyncLock
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
        Return texts
    End Function

    Private Sub Answer_Boxes(texts As List(Of String), answer As DialogResult)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Dim fl = BindingFlags.NonPublic Or BindingFlags.Instance
            texts.Add(f.GetType().GetField("msgbox_text", fl).GetValue(f))
            ' The box's buttons carry no DialogResult: the MessageBoxButtons name lists the answers in order.
            Dim choices = f.GetType().GetField("msgbox_buttons", fl).GetValue(f).ToString()
            Dim given = [Enum].GetValues(GetType(DialogResult)).Cast(Of DialogResult)().Where(Function(r) r <> DialogResult.None AndAlso choices.Contains(r.ToString())).OrderBy(Function(r) choices.IndexOf(r.ToString())).ToList()
            f.DialogResult = If(given.Contains(answer), answer, given(0))
        Next
    End Sub
End Module
