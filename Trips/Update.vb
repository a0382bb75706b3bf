Public Class Update
    ''' <summary>
    ''' File names downloaded in this order into the Update_Temp folder beside the executable; the
    ''' last entry, update.bat, is the script started once every download succeeds.
    ''' </summary>
    Dim FN As String()
    Dim MyTitle As String = "更新視窗"
    ''' <summary>
    ''' Shared by the worker thread and the completion handler. It becomes True only after a newer
    ''' version is found and each file in FN downloads, and any failure leaves it False so no script
    ''' runs.
    ''' </summary>
    Dim UpdateOver As Boolean = False
    Dim x32OS As Boolean = False
    Dim x64OS As Boolean = False
    Dim FailDownload As Boolean = False

    Private Sub Update_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2

        ' With five names, each successful download moves the progress bar by 20 percent.
        FN = New String() {"EvviNix.dll", "BrisaRel.dll", "MTF_Maker.dll", "Trips.exe", "update.bat"}

        ProgressBar1.Visible = True
        ' Runs DoWork on a pool thread so the form stays responsive during the version check and
        ' downloads.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Update_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FormUpdate = Nothing
    End Sub

    Private Sub todo_work(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Stops at the first failed download and sets UpdateOver to False, so the completion
        ' handler does not launch the script with a partial set of files.
        For i As Integer = 0 To FN.Length - 1
            If CheckFile(FN(i).ToString) = False Then
                MsgBox("下載失敗, 請重新確認網路是否正常。")
                FailDownload = True
                UpdateOver = False
                Exit For
            Else
                UpdateOver = True
                ' Integer division gives percent done: with 5 files, after the second file (i = 1)
                ' the bar reads 2 * 100 \ 5 = 40.
                ProgressBar1.Value = (i + 1) * 100 \ FN.Length
            End If
        Next
    End Sub

    Sub Check_Internet()
        ' UpdateIP must be a dotted address of four numeric parts. An empty value, a different
        ' part count or a non-numeric part ends the check with UpdateOver False.
        If My.Settings.UpdateIP = "" Then
            MsgBox("更新設定錯誤, 請重新確認。")
            UpdateOver = False
            Exit Sub
        End If

        Dim IP_Part = Split(My.Settings.UpdateIP, ".")
        If Not IP_Part.Length = 4 Then
            MsgBox("更新設定錯誤, 請重新確認。")
            UpdateOver = False
            Exit Sub
        End If

        For Each Part In IP_Part
            If Not IsNumeric(Part) Then
                MsgBox("更新設定錯誤, 請重新確認。")
                UpdateOver = False
                Exit Sub
            End If
        Next

        ' When no network is available or no ping reply arrives within 500 ms, no download is
        ' attempted.
        If Not My.Computer.Network.IsAvailable = True Then
            MsgBox("連線失敗, 請確認網路是否正常。")
        ElseIf Not My.Computer.Network.Ping(My.Settings.UpdateIP, 500) = True Then
            MsgBox("無法更新, 遠端忙碌中。")
            UpdateOver = False
        Else

            Dim VersionNewTempFile As String = My.Application.Info.DirectoryPath & "\Update_Temp\version_temp.txt"
            ' CreateDirectory has no effect if the folder exists. The old version file is deleted
            ' so a failed download cannot leave a stale copy to be read.
            System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Update_Temp")
            If System.IO.File.Exists(VersionNewTempFile) = True Then
                System.IO.File.Delete(VersionNewTempFile)
            End If

            Try
                My.Computer.Network.DownloadFile("http://" & My.Settings.UpdateIP & ":" & My.Settings.UpdatePort & "/Trips/Bralanor_Trips/version.txt", VersionNewTempFile)
            Catch ex As Exception
                MsgBox("無法更新, 遠端忙碌中。")
                Exit Sub
            End Try
            Dim Version_Files As String() = System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\Update_Temp\", "version_temp.txt")


            Dim user_version_temp As String = Nothing
            Dim version_temp_Raw As String() = Nothing
            Dim version_temp As String() = Nothing
            Dim NewMajor As Integer = Nothing
            Dim NewMinor As Integer = Nothing
            Dim NewBuild As Integer = Nothing

            If System.IO.File.Exists(VersionNewTempFile) = True Then
                Dim Instream As New System.IO.FileStream(Version_Files(0), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim StreamRead As New System.IO.StreamReader(Version_Files(0), System.Text.Encoding.GetEncoding("BIG5"))
                user_version_temp = StreamRead.ReadLine()

                ' The first line must be two space-separated words whose second is a three-part
                ' version. For example, "x 2.4.1" gives major 2, minor 4 and build 1. Any other
                ' shape jumps to ERROR_LINE.
                version_temp_Raw = Split(user_version_temp, " ")
                StreamRead.Close()
                Instream.Close()

                If Not version_temp_Raw.Length = 2 Then
                    GoTo ERROR_LINE
                End If

                version_temp = Split(version_temp_Raw(1).ToString, ".")
                If Not version_temp.Length = 3 Then
                    GoTo ERROR_LINE
                End If

                NewMajor = version_temp(0)
                NewMinor = version_temp(1)
                NewBuild = version_temp(2)

                ' Newer means a higher major, the same major with a higher minor, or the same
                ' major and minor with a higher build. Against Major, Minor, Build of 2.4.1,
                ' version 2.4.3 passes on build and 2.3.9 falls to ERROR_LINE.
                If NewMajor > Major OrElse (NewMajor = Major AndAlso NewMinor > Minor) Then
                ElseIf NewMajor = Major AndAlso NewMinor = Minor AndAlso NewBuild > Build Then
                Else
                    GoTo ERROR_LINE
                End If
            Else
' Reached when the version file is missing, and by GoTo for a malformed or not-newer version. Each
' path reports the program as current and leaves UpdateOver False.
ERROR_LINE:
                MsgBox("目前版本已經是最新。")
                UpdateOver = False
                Exit Sub
            End If
            UpdateOver = True
        End If

    End Sub

    Function CheckFile(ByVal FileName As String) As Boolean
        ' Deletes any earlier copy before the file is downloaded again.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Update_Temp\" & FileName) = True Then
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\Update_Temp\" & FileName)
        End If

        Try
            My.Computer.Network.DownloadFile("http://" & My.Settings.UpdateIP & ":" & My.Settings.UpdatePort & "/Trips/Bralanor_Trips/update/" & FileName, My.Application.Info.DirectoryPath & "\Update_Temp\" & FileName, "", "", False, 1000, True)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Check_Internet()

        ' If the check failed, the form is closed through BeginInvoke because this handler runs on
        ' the worker thread.
        If UpdateOver = False Then
            BackgroundWorker1.Dispose()
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        Else
            Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
            todo_work(worker, e)
        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs after DoWork returns and acts only when the check passed and every download
        ' succeeded.
        If UpdateOver = False Then
            Exit Sub
        End If

        If UpdateOver = True Then
            MsgBox("程式即將關閉!更新完成後請重啟 Trips 系統")
            Dim myProcess As New System.Diagnostics.Process
            ' update.bat is the last file in FN, so it is present here only after the earlier
            ' files were downloaded.
            myProcess.StartInfo.FileName = My.Application.Info.DirectoryPath & "\Update_Temp\update.bat"
            myProcess.StartInfo.CreateNoWindow = False
            myProcess.Start()

            ' Ends the whole application right after starting the script.
            Application.Exit()
        Else
            BackgroundWorker1.Dispose()
            Me.Close()
        End If
    End Sub
End Class
