' Reads the header of a chosen data file to get its date and vehicle ID. The value of num picks
' which slot receives them: Dates1, CarID1 and File1OK when it is 0, or Dates2, CarID2 and File2OK
' otherwise. The first byte of the file picks one of three layouts: two binary record formats
' found by scanning for a repeated marker byte, or a file-name format. Results come back only
' through those form fields, and failures are reported with message boxes rather than exceptions,
' so a caller learns the outcome from the OK flags. The folder button saves the chosen path to
' settings and rebuilds the file list.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Reporting.WinForms

Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports EvviNix


Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "宣告區"

#Region "結構宣告"
    ''' <summary>
    ''' The layout follows the Win32 SHFILEINFO shell structure, and the two ByValTStr attributes
    ''' marshal the strings inline as fixed buffers of 260 and 80 characters, so the field order and
    ''' sizes must stay as they are.
    ''' </summary>
    Structure SHFILEINFO
        Public hIcon As IntPtr ' : icon 
        Public iIcon As Integer ' : icon index 
        Public dwAttributes As UInteger ' : SFGAO_ flags 
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
#End Region

#Region "事件"

    Delegate Sub Del_Show_Data(ByVal Event_Table As DataTable, ByVal Trips_Table As DataTable, ByVal type As Integer)
    Delegate Sub Del_Analysis_Invoke(ByVal obj As Analysis_Invoke_Class)

    ''' <summary>
    ''' Bundles a status type and a message into the single argument that Del_Analysis_Invoke takes.
    ''' </summary>
    Public Class Analysis_Invoke_Class
        Public Event_Type As String '執行狀態
        Public Event_Msg As String '執行狀態
    End Class

#End Region

#End Region

    ''' <summary> 解開內含的 BinaryReader </summary>
    Public Sub Decode2(ByVal path As String, ByVal num As Integer)
        Try

            ' The Using block closes the file on every Exit Sub and when an exception leaves for
            ' the Catch.
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)    '有使用 using 可自動釋放資源
                Dim br As New BinaryReader(fs)
                Dim flag As Boolean = False
                Dim tmp As String
                Dim x As Integer = 0
                tmp = ""
                Do While x < fs.Length
                    Dim sss As Byte = br.ReadByte

                    x += 1

                    ' Only the first byte sets tmp, so the whole file is parsed with the layout
                    ' chosen by that byte. Any other first byte matches no branch and runs on to
                    ' the end-of-file check.
                    If x = 1 Then
                        tmp = Hex$(sss)

                    End If

                    If tmp = "FA" Then
                        ' After the first byte, the scan moves one byte at a time until it meets
                        ' another byte equal to the marker. Each hit reads the next 23 bytes, and
                        ' x is advanced by the same amount so it keeps matching the stream
                        ' position. If fewer than 23 bytes remain, the indexing below throws and
                        ' reaches the Catch.
                        If Hex$(sss) = "FA" Then
                            flag = True
                            x += 23
                            Dim D_b() As Byte = br.ReadBytes(23)
                            ' Each date byte's hex digits are used directly as decimal text and
                            ' padded to two digits, so a byte of 0x05 gives "5" and then "05".
                            Dim year As String = Hex$(D_b(11))
                            Dim month As String = Hex$(D_b(12))
                            Dim day As String = Hex$(D_b(13))
                            If year.Length = 1 Then year = "0" & year
                            If month.Length = 1 Then month = "0" & month
                            If day.Length = 1 Then day = "0" & day

                            If num = 0 Then
                                Me.Dates1 = "20" & year & "-" & month & "-" & day
                                CarID1 = Trim(Chr(D_b(0)) & Chr(D_b(1)) & Chr(D_b(2)) & Chr(D_b(3)) & Chr(D_b(4)) & Chr(D_b(5)) & Chr(D_b(6)) & Chr(D_b(7)) & Chr(D_b(8)) & Chr(D_b(9)))

                                ' A blank or "------" ID does not end the read. Scanning resumes
                                ' for the next marker, and a later record may overwrite the date
                                ' just written.
                                If CarID1 <> "" AndAlso CarID1 <> "------" Then
                                    File1OK = True
                                    Exit Sub
                                End If
                            Else
                                Me.Dates2 = "20" & year & "-" & month & "-" & day
                                CarID2 = Trim(Chr(D_b(0)) & Chr(D_b(1)) & Chr(D_b(2)) & Chr(D_b(3)) & Chr(D_b(4)) & Chr(D_b(5)) & Chr(D_b(6)) & Chr(D_b(7)) & Chr(D_b(8)) & Chr(D_b(9)))

                                If CarID2 <> "" AndAlso CarID2 <> "------" Then
                                    File2OK = True
                                    Exit Sub
                                End If
                            End If

                        End If

                    ElseIf tmp = "D0" Then

                        If Hex$(sss) = "D0" Then
                            flag = True
                            x += 40
                            Dim D_b() As Byte = br.ReadBytes(40)

                            If num = 0 Then
                                ' BitConverter reads the four bytes at offset 2 as an Int32 count
                                ' of seconds, which is added to the base time; only the date part
                                ' is kept.
                                Me.Dates1 = Format(CDate("1970-01-01 08:00:00").AddSeconds(BitConverter.ToInt32(D_b, 2)), "yyyy-MM-dd")
                                CarID1 = ""
                                Dim TCarID1 As String = ""
                                ' Two zero-terminated ID fields are read, up to 10 bytes from
                                ' offset 8 and up to 20 bytes from offset 19. The first one that
                                ' is neither empty nor "------" becomes the ID. Otherwise the scan
                                ' continues with CarID1 left empty.
                                For i As Integer = 0 To 9
                                    If D_b(8 + i) = 0 Then Exit For
                                    TCarID1 &= Chr(D_b(8 + i))
                                Next

                                Dim TCarID2 As String = ""
                                For i As Integer = 0 To 19
                                    If D_b(19 + i) = 0 Then Exit For
                                    TCarID2 &= Chr(D_b(19 + i))
                                Next
                                If TCarID1 <> "" AndAlso TCarID1 <> "------" Then CarID1 = TCarID1 : File1OK = True : Exit Sub
                                If TCarID2 <> "" AndAlso TCarID2 <> "------" Then CarID1 = TCarID2 : File1OK = True : Exit Sub

                            Else
                                ' Uses the same decoding as the num = 0 branch, but writes into
                                ' the second slot's fields.
                                Me.Dates2 = Format(CDate("1970-01-01 08:00:00").AddSeconds(BitConverter.ToInt32(D_b, 2)), "yyyy-MM-dd")

                                CarID2 = ""
                                Dim TCarID1 As String = ""
                                For i As Integer = 0 To 9
                                    If D_b(8 + i) = 0 Then Exit For
                                    TCarID1 &= Chr(D_b(8 + i))
                                Next

                                Dim TCarID2 As String = ""
                                For i As Integer = 0 To 19
                                    If D_b(19 + i) = 0 Then Exit For
                                    TCarID2 &= Chr(D_b(19 + i))
                                Next
                                If TCarID1 <> "" AndAlso TCarID1 <> "------" Then CarID2 = TCarID1 : File2OK = True : Exit Sub
                                If TCarID2 <> "" AndAlso TCarID2 <> "------" Then CarID2 = TCarID2 : File2OK = True : Exit Sub
                            End If

                        End If

                    ElseIf tmp = "D7" Then

                        ' Takes the name after the last path separator, drops everything from the first
                        ' dot, and splits on underscore, so "yyyyMMdd_plate.ext" gives
                        ' "yyyy-MM-dd" and the plate. A first part shorter than 8 characters
                        ' throws and reaches the Catch.
                        Dim yy As Array = Split(path, IO.Path.DirectorySeparatorChar)
                        Dim xx As Array = Split(yy(yy.Length - 1).ToString(), ".")
                        Dim CarIDDates As Array = Split(xx(0).ToString, "_")

                        If num = 0 Then
                            Me.Dates1 = CarIDDates(0).ToString().Substring(0, 4) & "-" & CarIDDates(0).ToString().Substring(4, 2) & "-" & CarIDDates(0).ToString().Substring(6, 2)
                            ' A name without an underscore still counts as a successful read, with
                            ' "------" put in place of the ID.
                            If CarIDDates.Length = 1 Then
                                CarID1 = "------"
                            Else
                                Me.CarID1 = CarIDDates(1).ToString()
                            End If
                            File1OK = True
                        Else
                            Me.Dates2 = CarIDDates(0).ToString().Substring(0, 4) & "-" & CarIDDates(0).ToString().Substring(4, 2) & "-" & CarIDDates(0).ToString().Substring(6, 2)
                            If CarIDDates.Length = 1 Then
                                CarID2 = "------"
                            Else
                                Me.CarID2 = CarIDDates(1).ToString()
                            End If
                            File2OK = True
                        End If
                        '有抓到就跳出
                        Exit Sub
                    End If

                    ' Reaching the last byte without an accepted record shows this message and
                    ' leaves the slot's OK flag unset.
                    If x >= fs.Length - 1 Then
                        MessageBox.Show("檔案錯誤, 請重新選擇正確的檔案.")
                        Exit Sub
                    End If
                Loop
            End Using
        Catch ex As Exception
            ' Any exception, such as a file that cannot be opened or a record cut short, is
            ' reported here and not rethrown.
            MessageBox.Show("檔案無法判讀, 請通知人員處理.")
        End Try
    End Sub

    ''' <summary> 顯示檔案清單 </summary>
    Private Sub Btn_Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Path.Click
        Dim SelectedPath_folder As New FolderBrowserDialog
        ' The dialog opens at the last saved folder, and the new choice is written back to
        ' settings only when the user confirms with OK.
        SelectedPath_folder.SelectedPath = My.Settings.File_OpenPath

        If SelectedPath_folder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.Txt_Path.Text = SelectedPath_folder.SelectedPath
            My.Settings.File_OpenPath = SelectedPath_folder.SelectedPath
            My.Settings.Save()
            ChangeFolder = False
            GetListViewItem(1, Me.SICnum)
        End If
    End Sub

End Class
