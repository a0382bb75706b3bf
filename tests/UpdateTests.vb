Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Trips

''' <summary>
''' Menu 更新(&U): the Update form against the stand-in update server (stubs/UpdateServer/serve.sh)
''' on a free loopback port, with My.Settings.UpdateIP/UpdatePort pointed at it.
''' </summary>
Public Class UpdateTests
    ''' <summary>
    ''' TempDir sits next to the assembly that holds Update, and RunUpdate deletes it before each
    ''' run, so files left by an earlier test cannot make a later check pass.
    ''' </summary>
    Private Shared ReadOnly TempDir As String = Path.Combine(Path.GetDirectoryName(GetType(Update).Assembly.Location), "Update_Temp")

    ''' <summary>
    ''' Opens the Update form with the server serving version (no server when Nothing), waits until
    ''' its worker has downloaded the five files or closed the form, and returns the messages shown.
    ''' </summary>
    Private Shared Function RunUpdate(version As String) As List(Of String)
        ' Binding to port 0 lets the system pick a free loopback port, and the listener is stopped
        ' at once so serve.sh can bind that same number.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        ' Both settings are saved before they are changed, so the Finally block can restore them
        ' whether the run returns or throws.
        Dim settings = Global.Trips.My.MySettings.Default, saved = {settings.UpdateIP, settings.UpdatePort}
        Dim server As Process = Nothing
        If Directory.Exists(TempDir) Then Directory.Delete(TempDir, True)
        Try
            If version IsNot Nothing Then
                Dim serve = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "stubs", "UpdateServer", "serve.sh"))
                server = Process.Start(New ProcessStartInfo("sh", $"""{serve}"" {version} {port}") With {.UseShellExecute = False, .RedirectStandardError = True})
                Dim up = Stopwatch.StartNew()
                ' A throwaway connection is tried every 100 ms until the server accepts. After 10
                ' seconds the When filter no longer catches, so a server that never comes up makes
                ' the SocketException escape and fail the test.
                Do
                    Try
                        Using c As New TcpClient("127.0.0.1", port)
                        End Using
                        Exit Do
                    Catch ex As SocketException When up.ElapsedMilliseconds < 10000
                        Thread.Sleep(100)
                    End Try
                Loop
            End If
            settings.UpdateIP = "127.0.0.1"
            settings.UpdatePort = CStr(port)
            Return RunUI(Sub()
                             Dim form As New Update
                             form.Show()
                             Dim t = Stopwatch.StartNew()
                             ' The loop pumps messages itself so the form's events still run. It
                             ' ends on the first of three things: the form is closed, the progress
                             ' bar reaches 100, or 20 seconds pass.
                             Do Until form.IsDisposed OrElse form.ProgressBar1.Value = 100 OrElse t.ElapsedMilliseconds > 20000
                                 Application.DoEvents()
                                 Thread.Sleep(20)
                             Loop
                         End Sub)
        Finally
            settings.UpdateIP = saved(0)
            settings.UpdatePort = saved(1)
            If server IsNot Nothing Then
                ' The process is killed and waited for before its working directory is deleted;
                ' that directory's name carries the port.
                server.Kill()
                server.WaitForExit()
                Directory.Delete(Path.Combine(Path.GetTempPath(), "trips-update-server-" & port), True)
            End If
        End Try
    End Function

    <Fact>
    Public Sub Newer_version_downloads_the_five_files_into_Update_Temp()
        ' Build + 1 makes the served version newer only in its third part.
        RunUpdate($"{Major}.{Minor}.{Build + 1}")
        For Each f In {"EvviNix.dll", "BrisaRel.dll", "MTF_Maker.dll", "update.bat"}
            Assert.True(File.Exists(Path.Combine(TempDir, f)), f)
        Next
        ' The downloaded Trips.exe has to equal the running assembly byte for byte.
        Assert.Equal(File.ReadAllBytes(GetType(Update).Assembly.Location), File.ReadAllBytes(Path.Combine(TempDir, "Trips.exe")))
    End Sub

    <Fact>
    Public Sub Equal_version_says_there_is_none()
        Assert.Equal({"目前版本已經是最新。"}, RunUpdate($"{Major}.{Minor}.{Build}"))
        ' The equal-version path must download nothing, so Trips.exe has to be absent from the
        ' freshly deleted TempDir.
        Assert.False(File.Exists(Path.Combine(TempDir, "Trips.exe")))
    End Sub

    ' An older major version, whatever its minor version, is no update.
    <Fact>
    Public Sub Older_version_with_a_higher_minor_says_there_is_none()
        Assert.Equal({"目前版本已經是最新。"}, RunUpdate($"{Major - 1}.{Minor + 1}.{Build}"))
    End Sub

    <Fact>
    Public Sub Server_that_does_not_answer_gives_the_busy_message()
        ' Passing Nothing starts no server, so nothing listens on the chosen port.
        Assert.Equal({"無法更新, 遠端忙碌中。"}, RunUpdate(Nothing))
    End Sub
End Class
