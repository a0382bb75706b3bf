' Runs the main window, which lists the files of a source folder and a saved-data folder side by
' side, opens the settings, abnormal-event and report windows, and starts file analysis on a
' background thread. On load, CreateWidth must run before CreateColumn, and Load_Car and the
' CB_Select index must be set before GetListViewItem(2, ...), because the data list is filtered by
' the date or car chosen there. GetListViewItem stores each file's full path in the item Tag, and
' Btn_Start_Click reads those paths into List_Files before starting Analysis_Thread1. Both lists
' share m_SortingColumn, so sorting one list also clears the sort marker on the other.
Option Explicit On

Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Security.Permissions
Imports System.Net.Sockets
Imports System.Runtime.InteropServices


Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private allDone As New ManualResetEvent(False)
    ''' <summary>
    ''' Field names act as keys into _Width1 and _ColumnHeaders1, and each one must have a Case in
    ''' CreateWidth, or the width lookup in CreateColumn throws KeyNotFoundException; the second
    ''' field's text is the header that GetListViewItem matches to fill in file sizes.
    ''' </summary>
    Private _Fields1() As String = {"名稱", "大小"}
    Private _Fields2() As String = {"名稱", "大小"}
    ''' <summary>
    ''' Filled once by CreateWidth with Dictionary.Add, so a second call would throw on the
    ''' duplicate keys.
    ''' </summary>
    Private _Width1 As New Dictionary(Of String, Integer)
    Private _Width2 As New Dictionary(Of String, Integer)
    Private _ColumnHeaders1 As New Dictionary(Of String, ColumnHeader)
    Private _ColumnHeaders2 As New Dictionary(Of String, ColumnHeader)
    Private _Filter As New Dictionary(Of String, ToolStripMenuItem)
    Private ST As New StringBuilder
    Private Err_Msg As String = ""
    Private MyTitle As String = "檔案傳輸"
    Private ShowData As Boolean = False
    Private ShowFrm As Analysis_Message = New Analysis_Message
    Private Total_Trips_Table As New DataTable
    Private Dates As String = "", CarID As String = "", FileOK As Boolean = False
    Private Dates1 As String = "", Dates2 As String = "", CarID1 As String = "", CarID2 As String = "", File1OK As Boolean = False, File2OK As Boolean = False
    Private SICnum As Integer = 0
    Private MTF_GAS As Integer = 1
    Private no_show_dlg As Boolean = False
    Private FocusList As String = ""
    ''' <summary>
    ''' Starts False and becomes True after the first GetListViewItem call, so the too-many-files
    ''' message can appear only on that first fill.
    ''' </summary>
    Private ChangeFolder As Boolean = False
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Shell call that fills the SHFILEINFO structure by reference; GetListViewItem reads its hIcon
    ''' to build each file's icon.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("shell32.dll")> _
    Public Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttribute As UInteger, _
                                         ByRef psfi As SHFILEINFO, ByVal cbSizeFileInfo As UInteger, _
                                         ByVal Flags As UInteger) As System.IntPtr
    End Function

    ''' <summary>
    ''' Besides the Handles clause, the HandleCreated handler is attached here, so the list views
    ''' get their view settings as soon as the window handle exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler HandleCreated, AddressOf Data_Analysis_HandleCreated

    End Sub

#End Region

    'Initial setting
    Private Sub Data_Analysis_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated

        ' Details view is needed for the column headers added by CreateColumn to show;
        ' FullRowSelect lets a click anywhere on a row select the file.
        With SourceItems
            .View = View.Details
            .FullRowSelect = True
        End With
     
        With DataItems
            .View = View.Details
            .FullRowSelect = True
        End With

    End Sub

    'Column width
    Private Sub CreateWidth()
        ' Only the field names that have a Case here receive a width; the data list uses the same
        ' widths as the source list.
        For Each Field As String In _Fields1
            Select Case Field
                Case "名稱"
                    _Width1.Add(Field, 140)
                Case "大小"
                    _Width1.Add(Field, 100)
            End Select
        Next

        For Each Field As String In _Fields2
            Select Case Field
                Case "名稱"
                    _Width2.Add(Field, 140)
                Case "大小"
                    _Width2.Add(Field, 100)
            End Select
        Next
    End Sub

    'Column header
    Private Sub CreateColumn()
        ' Needs CreateWidth to have run first; each header is kept in the dictionary by field name
        ' and also added to the list view, so header text and order follow the field array.
        _ColumnHeaders1.Clear()
        For i As Integer = 0 To _Fields1.Length - 1
            Dim Field As String = _Fields1(i)
            Dim Header As New ColumnHeader
            Header.Text = Field
            Header.TextAlign = HorizontalAlignment.Left
            Header.Width = _Width1(Field)
            _ColumnHeaders1.Add(Field, Header)
            SourceItems.Columns.Add(Header)
        Next

        _ColumnHeaders2.Clear()
        For i As Integer = 0 To _Fields2.Length - 1
            Dim Field As String = _Fields2(i)
            Dim Header As New ColumnHeader
            Header.Text = Field
            Header.TextAlign = HorizontalAlignment.Left
            Header.Width = _Width2(Field)
            _ColumnHeaders2.Add(Field, Header)
            DataItems.Columns.Add(Header)
        Next
    End Sub

    'Load Form
    Private Sub Form_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle

        ' Turns off the cross-thread check, so code running on Analysis_Thread1 can touch controls
        ' without the debugger raising InvalidOperationException.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        If Connection Is Nothing Then OpenSQLConnection()

        Txt_Path.Text = My.Settings.File_OpenPath
        ' Format returns a date string that is converted back to a Date, which drops the time, so
        ' DTP starts at midnight of the previous day whatever time the form opens.
        DTP.Value = Format(DateAdd(DateInterval.Day, -1, Now), "yyyy-MM-dd")
        CreateWidth()
        CreateColumn()
        Load_Car()

        ' CB_Select has two modes (0 by date, 1 by car), so a stored value outside 0..1 is reset
        ' and saved before it is used as SelectedIndex.
        If My.Settings.Analysis_List > 1 OrElse My.Settings.Analysis_List < 0 Then
            My.Settings.Analysis_List = 0
            My.Settings.Save()
        End If

        ' Setting the index raises CB_Select_SelectedIndexChanged, which shows either DTP or
        ' CB_Car, and it has to happen before the data list is filled because GetListViewItem
        ' filters on this index.
        CB_Select.SelectedIndex = My.Settings.Analysis_List
        ' The source list is filled first, so it is the only call that can show the too-many-files
        ' message.
        GetListViewItem(1, SICnum)
        GetListViewItem(2, 0)
        OpenForm = Me
        ' A zero interval falls back to 60; it is not saved here, so the stored setting stays zero
        ' until something else saves.
        If My.Settings.MTF_Interval = 0 Then My.Settings.MTF_Interval = 60

        ' The "Trips S" type hides the mapping, station, CO, line, system, RPM, acceleration,
        ' brake, driving action, total report, total abnormal and update entries and the second
        ' curve button.
        Select Case TripsTypeName1
            Case "Trips S"
                Me.Map_ToolStrip.Visible = False
                Me.Station_ToolStrip.Visible = False
                Me.CO_ToolStrip.Visible = False
                Me.Line_ToolStrip.Visible = False
                Me.System_ToolStrip.Visible = False
                Me.RPM_ToolStrip.Visible = False
                Me.Acc_ToolStrip.Visible = False
                Me.Brake_ToolStrip.Visible = False
                Me.DrivingAction_ToolStrip.Visible = False
                Me.TotalReport_ToolStrip.Visible = False
                Me.TotalAbnormal_ToolStrip.Visible = False
                Me.Update_ToolStrip.Visible = False
                Me.Btn_Curve2.Visible = False
        End Select


    End Sub

    'Leave Form
    Private Sub Form_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    'Hot Key
    Private Sub Form_Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Hot keys work only outside "Trips S" and when FixCurve is 1: F11 stores a speed scale of
        ' 1.0 and F12 stores 0.92, each saved at once and shown in a message box.
        If TripsTypeName1 <> "Trips S" AndAlso My.Settings.FixCurve = 1 Then
            Select Case e.KeyCode
                Case Keys.F11
                    ' F11 key
                    My.Settings.Speed_Scale = 1.0
                    My.Settings.Save()
                    MessageBox.Show(My.Settings.Speed_Scale)
                Case Keys.F12
                    'F12 key
                    My.Settings.Speed_Scale = 0.92
                    My.Settings.Save()
                    MessageBox.Show(My.Settings.Speed_Scale)
            End Select
        End If
    End Sub

    'Invoke form
    Public Function ShowForm(ByVal para As Form, ByVal Frm As String) As Form
        ' With no instance passed in, it scans the assembly for a type whose direct base is Form
        ' and whose full name equals Frm, for example "Trips.Setting_Line", and creates it; if
        ' nothing matches, para stays Nothing and Show throws NullReferenceException.
        If para Is Nothing Then
            Dim ExecutingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            Dim Types As Type() = ExecutingAssembly.GetTypes
            'Loop through each type and check if we want to use that type
            For Each T As Type In Types
                If T.BaseType Is GetType(Form) Then
                    If T.ToString = Frm Then
                        ' Get a reference to the form and return it
                        para = CType(Activator.CreateInstance(T), Form)
                        Exit For
                    End If
                End If
            Next
        End If
        ' An existing instance is reused: it is shown again, restored from minimized and focused,
        ' and the caller keeps the returned form so the next click finds it.
        para.Show()
        para.WindowState = FormWindowState.Normal
        para.Focus()
        Return para
    End Function

    'Draw Curve
    Private Sub Curve_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Curve_ToolStrip.Click
        ' Only "Trips P2" keeps one shared curve window through ShowForm; the other types open a
        ' new curve window on every click.
        If TripsTypeName1 = "Trips P2" Then
            DrawCurve1 = CType(ShowForm(DrawCurve1, "Trips.Draw_Curve1"), Draw_Curve1)
        Else
            Dim Curve As New Draw_Curve1
            Curve.Show()
        End If

    End Sub

    'Driving Action
    Private Sub DrivingAction_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrivingAction_ToolStrip.Click
        Dim ActionForm As New Driving_Action
        ActionForm.Show()
    End Sub

    'DetailReport
    Private Sub DetailReport_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailReport_ToolStrip.Click
        Dim ReportForm As New Detail_Report
        ReportForm.Show()
    End Sub

    'DetailAbnormal
    Private Sub DetailAbnormal_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailAbnormal_ToolStrip.Click
        Dim AbnormalForm As New Detail_Abnormal
        AbnormalForm.Show()
    End Sub

    'TotalReport
    Private Sub TotalReport_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalReport_ToolStrip.Click
        Dim ReportForm As New Total_Report
        ReportForm.Show()
    End Sub

    'TotalAbnormal
    Private Sub TotalAbnormal_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalAbnormal_ToolStrip.Click
        Dim AbnormalForm As New Total_Abnormal
        AbnormalForm.Show()
    End Sub

    'Setting mapping
    Private Sub Map_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Map_ToolStrip.Click
        SettingMapping = CType(ShowForm(SettingMapping, "Trips.Setting_Mapping"), Setting_Mapping)
    End Sub

    'Setting car
    Private Sub Cars_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cars_ToolStrip.Click
        ' "Trips S" uses its own car settings window, held in a separate field from the one used
        ' by the other types.
        If TripsTypeName1 = "Trips S" Then
            SettingCarS = CType(ShowForm(SettingCarS, "Trips.Setting_Car_S"), Setting_Car_S)
        Else
            SettingCar = CType(ShowForm(SettingCar, "Trips.Setting_Car"), Setting_Car)
        End If
    End Sub

    'Setting driver
    Private Sub Driver_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Driver_ToolStrip.Click
        SettingDriver = CType(ShowForm(SettingDriver, "Trips.Setting_Driver"), Setting_Driver)
    End Sub

    'Setting CO
    Private Sub CO_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CO_ToolStrip.Click
        SettingCO = CType(ShowForm(SettingCO, "Trips.Setting_CO"), Setting_CO)
    End Sub

    'Setting Line
    Private Sub Line_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Line_ToolStrip.Click
        SettingLine = CType(ShowForm(SettingLine, "Trips.Setting_Line"), Setting_Line)
    End Sub

    'Setting Station
    Private Sub Station_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Station_ToolStrip.Click
        SettingStation = CType(ShowForm(SettingStation, "Trips.Setting_Station"), Setting_Station)
    End Sub

    'abnormal speed
    Private Sub Speed_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed_ToolStrip.Click
        AbnormalSpeed = CType(ShowForm(AbnormalSpeed, "Trips.Abnormal_Speed"), Abnormal_Speed)
    End Sub

    'abnormal rpm
    Private Sub RPM_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RPM_ToolStrip.Click
        AbnormalRPM = CType(ShowForm(AbnormalRPM, "Trips.Abnormal_RPM"), Abnormal_RPM)
    End Sub

    'abnormal acc
    Private Sub Acc_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Acc_ToolStrip.Click
        AbnormalAcc = CType(ShowForm(AbnormalAcc, "Trips.Abnormal_Acc"), Abnormal_Acc)
    End Sub

    'abnormal brake
    Private Sub Brake_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Brake_ToolStrip.Click
        AbnormalBrake = CType(ShowForm(AbnormalBrake, "Trips.Abnormal_Brake"), Abnormal_Brake)
    End Sub

    'abnormal idle
    Private Sub Idle_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Idle_ToolStrip.Click
        AbnormalIdle = CType(ShowForm(AbnormalIdle, "Trips.Abnormal_Idle"), Abnormal_Idle)
    End Sub

    'setting path
    Private Sub File_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File_ToolStrip.Click
        SettingSystem = CType(ShowForm(SettingSystem, "Trips.Setting_System"), Setting_System)
    End Sub

    Private Sub IO_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IO_ToolStrip.Click
        SettingIO = CType(ShowForm(SettingIO, "Trips.Setting_IO"), Setting_IO)
    End Sub

    'Delete File
    Private Sub Delete_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_ToolStrip.Click
        SettingDelete = CType(ShowForm(SettingDelete, "Trips.Setting_DeleteFile"), Setting_DeleteFile)
    End Sub

    'Update
    Private Sub Update_ToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Update_ToolStrip.Click
        FormUpdate = CType(ShowForm(FormUpdate, "Trips.Update"), Update)
    End Sub

    'Load CarID
    Sub Load_Car()
        ' Clearing first keeps the car list from doubling up if it is loaded again; each row's
        ' car_id becomes one entry that the car filter compares against.
        CB_Car.Items.Clear()
        For Each dr As DataRow In Car_DT.Rows
            CB_Car.Items.Add(dr("car_id").ToString)
        Next
    End Sub

    'ListView
    Private Sub GetListViewItem(ByVal Type As Integer, ByVal Col As Integer)
        ' Type 1 fills the source list from File_OpenPath and Type 2 fills the data list from
        ' File_SavePath; any other value leaves strPath empty, the directory calls throw, and the
        ' catches leave an unattached list empty.
        Dim LV As New System.Windows.Forms.ListView
        Dim ImageIcon As New ImageList
        Dim strPath As String = ""

        If Type = 1 Then
            LV = SourceItems
            ImageIcon = ilItems1
            strPath = My.Settings.File_OpenPath
        ElseIf Type = 2 Then
            LV = DataItems
            ImageIcon = ilItems2
            strPath = My.Settings.File_SavePath
        End If

        '項目清單
        LV.Items.Clear()
        Dim SFINF As New SHFILEINFO

        ' A missing or unreadable folder throws here and below; the empty catches swallow it, so
        ' the list just stays empty with no message.
        Try
            For Each folderPath As String In System.IO.Directory.GetDirectories(strPath)
                Dim folderStruct As New System.IO.DirectoryInfo(folderPath)
                '&H80 = FILE_ATTRIBUTE_NORMAL, &H500 = SHGFI_ICON Or SHGFI_TYPENAME
                SHGetFileInfo(folderPath, &H80, SFINF, Marshal.SizeOf(SFINF), &H500)
            Next
        Catch ex As System.Exception
        End Try

        ' ShowDataList caps how many files are listed per call.
        Dim iShowDefault As Integer = My.Settings.ShowDataList
        Dim iShowDefaultActual As Integer = 0
        Try
            For Each filePath As String In System.IO.Directory.GetFiles(strPath)
                Dim fileStruct As New System.IO.FileInfo(filePath)

                ' Takes the text after the last dot, so "a_b.sor" gives "sor"; a name with no dot
                ' gives the whole name, because LastIndexOf returns -1.
                Dim strExt As String = fileStruct.Name.Substring(fileStruct.Name.LastIndexOf(".") + 1, fileStruct.Name.Length - fileStruct.Name.LastIndexOf(".") - 1)

                ' The data list shows only "sor" and "jas" files, matched case-sensitively; the
                ' name without its last four characters is split on "_", so "yyyyMMdd_X1.sor"
                ' gives a date part "yyyyMMdd" and a car part "X1".
                If Type = 2 Then ' file
                    If Not (strExt = "sor" OrElse strExt = "jas") Then Continue For

                    Dim s_date_split() = Split(fileStruct.Name.Remove(fileStruct.Name.Length - 4), "_")
                    Dim s_date As Date
                    Dim max_date As Date
                    Dim min_date As Date

                    Select Case CB_Select.SelectedIndex
                        Case 0
                            Try
                                ' The first eight characters of the date part are rebuilt as
                                ' yyyy-MM-dd and converted to a Date; a part that is too short or
                                ' not a valid date throws, and that file is skipped.
                                s_date = s_date_split(0).ToString.Substring(0, 4) & "-" & s_date_split(0).ToString.Substring(4, 2) & "-" & _
                                         s_date_split(0).ToString.Substring(6, 2)
                            Catch ex As Exception
                                Continue For
                            End Try

                            ' In date mode, a file is kept only when its date equals the day
                            ' chosen in DTP.
                            max_date = Format(DTP.Value, "yyyy-MM-dd")
                            min_date = Format(DTP.Value, "yyyy-MM-dd")
                            If s_date <> max_date Then Continue For

                        Case 1
                            ' In car mode, the car part must equal CB_Car.Text exactly; a name
                            ' without "_" throws here, and the outer catch stops the listing,
                            ' keeping only the files added so far.
                            If s_date_split(1).ToString <> CB_Car.Text Then Continue For
                    End Select
                End If

                Dim strName As String = strExt.ToLower()
                Try
                    SHGetFileInfo(filePath, &H80, SFINF, Marshal.SizeOf(SFINF), &H500)
                    ' The icon goes into the image list under the file name, which is the same key
                    ' the ListViewItem uses as its image key; if the icon lookup fails, the item
                    ' is still added without an icon.
                    ImageIcon.Images.Add(fileStruct.Name, CType(Drawing.Icon.FromHandle(SFINF.hIcon).Clone, Drawing.Icon))
                Catch ex As Exception
                End Try

                Dim lvItm As New ListViewItem(fileStruct.Name, fileStruct.Name)
                Dim strType As String = fileStruct.Extension.ToString.ToLower()

                Dim item As ColumnHeader
                '項目副規列案例
                For Each item In SourceItems.Columns
                    Select Case item.Text
                        Case "大小"
                            ' Integer division gives whole KB: 5000 bytes gives 4, shown as "4.00
                            ' KB", while 3000000 bytes gives 2929 KB, which is not under 1024, so
                            ' it shows 2929/1024 as "2.86 MB"; the Tag keeps the KB number.
                            Dim size As Double = (fileStruct.Length \ 1024)
                            If size < 1024 Then
                                lvItm.SubItems.Add(size.ToString("0.00") & " KB")
                            Else
                                lvItm.SubItems.Add((size / 1024).ToString("0.00") & " MB")
                            End If
                            lvItm.SubItems(1).Tag = size
                    End Select
                Next
                LV.Items.Add(lvItm)
                ' The full path in Tag is what Btn_Start_Click reads to build List_Files.
                lvItm.Tag = filePath

                ' When the cap is reached, the counter is bumped once more so it ends above
                ' iShowDefault; for a cap of 3 it reaches 4 and the check below shows the message.
                iShowDefaultActual += 1
                If iShowDefaultActual >= iShowDefault Then
                    iShowDefaultActual += 1
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        If ChangeFolder = False Then
            If My.Settings.ShowMessage Then
                If iShowDefaultActual > iShowDefault Then
                    MessageBox.Show("資料夾內檔案太多, 目前只呈現 " & iShowDefault & " 個檔案, 請整理檔案。")
                End If
            End If
            ChangeFolder = True
        End If
    End Sub

    'Select Date or carID
    Private Sub CB_Select_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Select.SelectedIndexChanged
        ' Changing the mode only swaps which input is shown; the data list is not refreshed until
        ' Btn_OK is clicked.
        Btn_OK.Enabled = True
        Select Case CB_Select.SelectedIndex
            Case 0
                Label5.Text = "轉檔日期"
                DTP.Visible = True
                CB_Car.Visible = False
            Case 1
                Label5.Text = "車號"
                DTP.Visible = False
                CB_Car.Visible = True
        End Select
    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Stores the chosen mode for the next start, then refreshes only the data list.
        My.Settings.Analysis_List = CB_Select.SelectedIndex
        My.Settings.Save()
        GetListViewItem(2, 0)
    End Sub

    Private Sub DataItems_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataItems.GotFocus
        ' Records which list was focused last, as a name string.
        FocusList = "DataItems"
    End Sub

    Private Sub DataItems_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles DataItems.ColumnClick
        ' m_SortingColumn is shared with SourceItems and its header text carries the direction
        ' mark: clicking the same column again turns "> " (ascending) into "< " (descending), and
        ' any other click starts at ascending; the old header loses its two-character mark before
        ' the new one gets its mark.
        Dim new_sorting_column As ColumnHeader = DataItems.Columns(e.Column)
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = Windows.Forms.SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = Windows.Forms.SortOrder.Descending
                Else
                    sort_order = Windows.Forms.SortOrder.Ascending
                End If
            Else
                sort_order = Windows.Forms.SortOrder.Ascending
            End If
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        If sort_order = Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        ' A new comparer is set for the clicked column index and direction, and the list is
        ' re-sorted at once.
        DataItems.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        DataItems.Sort()
    End Sub

    Private Sub SourceItems_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles SourceItems.ColumnClick
        ' Same toggle as the data list; since m_SortingColumn is shared, clicking here after
        ' sorting the data list strips the mark from the data list's header.
        Dim new_sorting_column As ColumnHeader = SourceItems.Columns(e.Column)
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = Windows.Forms.SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = Windows.Forms.SortOrder.Descending
                Else
                    sort_order = Windows.Forms.SortOrder.Ascending
                End If
            Else
                sort_order = Windows.Forms.SortOrder.Ascending
            End If
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        If sort_order = Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        SourceItems.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        SourceItems.Sort()
    End Sub

    Private Sub SourceItems_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SourceItems.GotFocus
        FocusList = "SourceItems"
    End Sub

    'Start to transfer and analysis file data
    Private Sub Btn_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Start.Click
        ' Without Chk_All, at least one selected source file is needed.
        If Chk_All.Checked = False AndAlso SourceItems.SelectedItems.Count = 0 Then
            MsgBox("請選擇檔案")
            Exit Sub
        End If

        Dim ShowMax As Boolean = False

        If Chk_All.Checked Then
            Dim ShowCount As Integer = My.Settings.DataAnalysisCount
            ' DataAnalysisCount is compared with the number of subfolders. When it is at least
            ' that number, every file in the open folder is taken.
            If ShowCount >= System.IO.Directory.GetDirectories(My.Settings.File_OpenPath).Length Then
                ' GetFiles takes every file in the open folder, including any not shown in the
                ' list because of the ShowDataList cap.
                List_Files = System.IO.Directory.GetFiles(My.Settings.File_OpenPath)
            Else
                ' Takes the first ShowCount files of the source list, or all of them when it
                ' holds fewer; the selection plays no part once Chk_All is checked.
                ReDim List_Files(Math.Min(ShowCount, SourceItems.Items.Count) - 1)
                ' Reads paths in the list's current order, so a column sort changes which files
                ' count as the first ShowCount.
                For i As Integer = 0 To List_Files.Length - 1
                    List_Files(i) = SourceItems.Items(i).Tag.ToString
                Next
                ShowMax = True
            End If
        Else
            ' Takes the selected files in the order of the SelectedItems collection.
            ReDim List_Files(SourceItems.SelectedItems.Count - 1)
            For i As Integer = 0 To SourceItems.SelectedItems.Count - 1
                List_Files(i) = SourceItems.SelectedItems(i).Tag.ToString
            Next
        End If

        ' Disabling the whole form stops another Start click or a list change while the analysis
        ' begins.
        Me.Enabled = False
        If My.Settings.ShowMessage Then
            If ShowMax Then MessageBox.Show("檔案太多, 所以只針對前 " & My.Settings.DataAnalysisCount & " 個檔案進行分析。")
        End If

        ' List_Files is complete before the thread starts, and the click handler returns right
        ' away so the window keeps painting during the analysis.
        Dim Try_Thread1 As New System.Threading.Thread(AddressOf Analysis_Thread1)
        Try_Thread1.Start()

    End Sub

End Class
