' Holds the program-wide state shared by its forms: one OleDb connection to the Access database
' beside the executable, cached DataTables of stations, companies, lines, cars, drivers and event
' settings, form slots, version strings and message texts. OpenSQLConnection must run first,
' because every Fill_ method reads through Connection. It resets the id-1 names, then refills
' every table and builds Map_DT from the station, car and driver tables. The region also loads a
' component assembly into a separate, shadow-copied AppDomain so it can be released by unloading
' that domain, and it adapts the print preview dialog's print button.
Imports System.Data.OleDb
Imports System.IO
Module Trips_Module

#Region "外部連結元件"

    ''' <summary>
    ''' Created inside the child domain and reached through a proxy, because it inherits
    ''' MarshalByRefObject, so the assembly it loads belongs to that domain and is released with it.
    ''' </summary>
    Public Class RemoteLoader
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Set only by LoadAssembly, so FullName and Types throw NullReferenceException if read
        ''' before a load.
        ''' </summary>
        Private _assembly As System.Reflection.Assembly
        Private _type() As Type

        ' No lease: the loader lives until LocalLoader.Unload ends its domain, however long a
        ' transfer waits between files.
        Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing
        End Function

        Public Sub LoadAssembly(ByVal fullName As String)
            _assembly = Reflection.Assembly.LoadFrom(fullName)
        End Sub

        Public ReadOnly Property Assembly() As System.Reflection.Assembly
            Get
                Return _assembly
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return _assembly.FullName
            End Get
        End Property

        Public ReadOnly Property Types() As Type()
            Get
                Return _assembly.GetTypes()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Lives in the caller's domain: the constructor builds the child domain and its RemoteLoader,
    ''' then LoadAssembly, Version and CreateInstance work through that proxy until Unload ends the
    ''' domain.
    ''' </summary>
    Public Class LocalLoader
        Private _appDomain As AppDomain
        Private _remoteLoader As RemoteLoader

        ''' <summary>
        ''' If the loaded assembly has no type of that name, GetType returns Nothing and this line
        ''' throws.
        ''' </summary>
        Public Function Version() As String
            ' This reads the decoder type. Splitting its assembly-qualified name on
            ' commas gives "Type, Assembly, Version=..., ...", so index 2 is " Version=..." with a
            ' leading space.
            Return _remoteLoader.Assembly.GetType("BrisaRel.Decoder").AssemblyQualifiedName.Split(","c)(2)
        End Function

        Public Function CreateInstance() As Object
            ' Assembly.CreateInstance returns Nothing, without throwing, when the assembly has no
            ' type of that name.
            Return _remoteLoader.Assembly.CreateInstance("BrisaRel.Decoder")
        End Function

        Public Sub New()
            ' The child domain probes the program directory and its "private" subfolder, and
            ' shadow copying makes it load copies kept under the same directory, so the DLL files
            ' on disk stay replaceable while loaded.
            Dim ads As New AppDomainSetup()
            ads.ApplicationName = "Component"
            ads.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
            ads.PrivateBinPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "private")
            ads.CachePath = ads.ApplicationBase
            ' ShadowCopyFiles takes the text "true", not a Boolean.
            ads.ShadowCopyFiles = "true"
            ads.ShadowCopyDirectories = ads.ApplicationBase

            _appDomain = AppDomain.CreateDomain("Application_Domain", Nothing, ads)
            ' RemoteLoader is defined in this executing assembly, so the child domain loads it by
            ' full name from ApplicationBase before creating the proxy.
            Dim name As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().FullName
            _remoteLoader = CType(_appDomain.CreateInstanceAndUnwrap(name, GetType(RemoteLoader).FullName), RemoteLoader)
        End Sub


        Public Sub LoadAssembly(ByVal fullName As String)
            _remoteLoader.LoadAssembly(fullName)
        End Sub

        Public Sub Unload()
            ' After this, _appDomain is Nothing, so a second call passes Nothing to
            ' AppDomain.Unload, which throws ArgumentNullException.
            AppDomain.Unload(_appDomain)
            _appDomain = Nothing
        End Sub

        Public ReadOnly Property FullName() As String
            Get
                Return _remoteLoader.FullName
            End Get
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Nothing until OpenSQLConnection runs.
    ''' </summary>
    Public Connection As OleDbConnection

    Public SettingMapping As Setting_Mapping = Nothing
    Public SettingCar As Setting_Car = Nothing
    Public SettingCarS As Setting_Car_S = Nothing
    Public SettingDriver As Setting_Driver = Nothing
    Public SettingLine As Setting_Line = Nothing
    Public SettingCO As Setting_CO = Nothing
    Public SettingStation As Setting_Station = Nothing
    Public AbnormalSpeed As Abnormal_Speed = Nothing
    Public AbnormalRPM As Abnormal_RPM = Nothing
    Public AbnormalAcc As Abnormal_Acc = Nothing
    Public AbnormalBrake As Abnormal_Brake = Nothing
    Public AbnormalIdle As Abnormal_Idle = Nothing
    Public SettingSystem As Setting_System = Nothing
    Public SettingIO As Setting_IO = Nothing
    Public SettingDelete As Setting_DeleteFile = Nothing
    Public DrawCurve1 As Draw_Curve1 = Nothing
    Public DrawCurve2 As Draw_Curve2 = Nothing
    Public FormGIS As GIS = Nothing
    Public FormUpdate As Update = Nothing

    ''' <summary>
    ''' Most Fill_ methods assign a new DataTable instead of refilling this one, so code still
    ''' holding an old reference keeps its old rows; for Car_DT, Driver_DT, Event_DT and
    ''' Event_Value_DT the old table is cleared first, so such code sees it empty.
    ''' </summary>
    Public Version_DT As New DataTable
    Public Car_DT As New DataTable
    Public Driver_DT As New DataTable
    Public Line_DT As New DataTable
    Public Station_DT As New DataTable
    Public CO_DT As New DataTable
    Public Map_DT As New DataTable
    Public Event_DT As DataTable = New DataTable
    Public Event_Value_DT As DataTable = New DataTable

    Public Print_Table As New DataSet
    Public Print_Title As String = ""
    Public Print_Forms As String = ""
    Public CheckForm As Boolean = False

    Public Major As String = CStr(My.Application.Info.Version.Major)
    Public Minor As String = CStr(My.Application.Info.Version.Minor)
    Public Build As String = CStr(My.Application.Info.Version.Build)
    Public Revision As String = CStr(My.Application.Info.Version.Revision)

    Public UserAdmin As Boolean = False
    Public TripsTypeName1 As String = ""
    Public TripsTypeName2 As String = ""
    Public System_Path As String = My.Application.Info.DirectoryPath + "\" + "Car_Data"

    Public OpenForm As Form = Nothing

    Public Uploads As Boolean = False
    Public CanUpdate As Boolean = False

    Public Sub OpenSQLConnection()
        Connection = New OleDbConnection
        ' Jet 4.0 opens the Trips_Database.mdb file found in the program directory.
        Connection.ConnectionString = "Provider=" + _
                                      "Microsoft.Jet.OLEDB.4.0" + _
                                      ";Data Source=" + _
                                      My.Application.Info.DirectoryPath + _
                                      "\Trips_Database.mdb" + _
                                      ";Persist Security Info=False"
        Connection.Open()

        'default information
        Dim Command As OleDbCommand

        ' Runs on every open, so the name saved for id 1 in each of these three tables is
        ' overwritten before anything is loaded; if that row is absent, the update affects zero
        ' rows and raises no error.
        Command = New OleDbCommand("update information_station set station_name = '不顯示' where station_id = 1", Connection)
        Command.ExecuteNonQuery()

        Command = New OleDbCommand("update information_line set line_name = '不顯示' where line_id = 1", Connection)
        Command.ExecuteNonQuery()

        Command = New OleDbCommand("update information_co set co_name = '不顯示' where co_id = 1", Connection)
        Command.ExecuteNonQuery()

        ' Called after the updates, so the cached tables hold the reset names.
        All_Data()

    End Sub

    Public Sub All_Data()
        Fill_Data()
    End Sub

    ''' <summary>
    ''' All four source tables are refilled before Map_DT is built from them.
    ''' </summary>
    Public Sub Fill_Data()
        Fill_Station_Data()
        Fill_CO_Data()
        Fill_Line_Data()
        Fill_Car_Data()
        Fill_Driver_Data()
        Fill_Event_Data()
        Fill_Event_Value_Data()
        ' For each station, Map_DT gets one row per car there, then one row per driver there not
        ' already matched as a car's manager, with Car_ID "". Example: station 2 has car A with
        ' Manager 5 and car B with none, drivers 5 and 6 belong to it: rows are (2, A, name of 5),
        ' (2, B, DBNull), (2, "", name of 6).
        Map_DT = New DataTable
        Map_DT.Columns.Add("Station_Name")
        Map_DT.Columns.Add("Driver_Name")
        Map_DT.Columns.Add("Car_ID")

        ' Removing matched drivers from the copy leaves the cached Driver_DT intact.
        Dim New_Car_DT As DataTable = Car_DT.Copy()
        Dim New_Line_DT As DataTable = Line_DT.Copy()
        Dim New_Driver_DT As DataTable = Driver_DT.Copy()
        Dim New_Station_DT As DataTable = Station_DT.Copy()
        For Each Row_Station As DataRow In New_Station_DT.Rows
            For Each Row_Car As DataRow In New_Car_DT.Rows
                ' IDs are compared as text, and DBNull gives "", so a car with no station matches
                ' no station with a non-empty id and never appears in Map_DT.
                If Row_Car.Item("Station_ID").ToString = Row_Station.Item("Station_ID").ToString Then
                    Dim Row As DataRow = Map_DT.NewRow()
                    Row.Item("Station_Name") = Row_Station.Item("Station_Name").ToString
                    Row.Item("Car_ID") = Row_Car.Item("Car_ID").ToString
                    ' With no manager, Driver_Name is left unset and stays DBNull.
                    If Row_Car.Item("manager").ToString <> "" Then
                        ' The Manager value goes unquoted into the filter, so it is read as a
                        ' number; one match gives the name, none gives "", and several give
                        ' "-----".
                        Dim found() As DataRow = Driver_DT.Select("Driver_ID = " & Row_Car.Item("Manager").ToString)
                        If found.Length = 1 Then
                            Row.Item("Driver_Name") = found(0).Item("Driver_Name").ToString
                            ' Once matched, a driver leaves the copy for all later stations, so the
                            ' driver loop below never lists that driver. The name is looked up in
                            ' Driver_DT, so each car of the same Manager shows it.
                            For Each Matched As DataRow In New_Driver_DT.Select("Driver_ID = " & Row_Car.Item("Manager").ToString)
                                ' Removing while looping is allowed here because Select returned a
                                ' separate array, not the Rows collection.
                                New_Driver_DT.Rows.Remove(Matched)
                            Next
                        ElseIf found.Length = 0 Then
                            Row.Item("Driver_Name") = ""
                        Else
                            Row.Item("Driver_Name") = "-----"
                        End If
                    End If
                    Map_DT.Rows.Add(Row)

                End If
            Next

            ' Only drivers never matched as a manager remain in the copy at this point.
            For Each Row_Driver As DataRow In New_Driver_DT.Rows
                If Row_Driver.Item("Station_ID").ToString = Row_Station.Item("Station_ID").ToString Then
                    Dim Row As DataRow = Map_DT.NewRow()
                    Row.Item("Station_Name") = Row_Station.Item("Station_Name").ToString
                    Row.Item("Car_ID") = ""
                    Row.Item("driver_name") = Row_Driver.Item("driver_name").ToString
                    Map_DT.Rows.Add(Row)
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Any other text, including "", gets icon_s.
    ''' </summary>
    Public Function Set_Icon(ByVal type As String) As System.Drawing.Icon
        Select Case type
            Case "Trips P1"
                Return My.Resources.icon_p1

            Case "Trips P2"
                Return My.Resources.icon_p2

            Case Else
                Return My.Resources.icon_s

        End Select
    End Function

    ''' <summary>
    ''' Mono's PrintPreviewDialog shows a print button on its ToolBar that prints nothing: this makes
    ''' it print the dialog's document, without the status dialog, which under Mono stops the job
    ''' while the preview is open. The .NET dialog has no ToolBar, so there nothing changes.
    ''' </summary>
    Public Sub Set_Preview_Print(ByVal Dialog As PrintPreviewDialog)
        For Each C As Control In Dialog.Controls
            If TypeOf C Is ToolBar Then
                ' Removing first keeps a repeated call on the same dialog from attaching the
                ' handler twice; RemoveHandler does nothing when the handler is absent.
                RemoveHandler CType(C, ToolBar).ButtonClick, AddressOf Preview_Print
                AddHandler CType(C, ToolBar).ButtonClick, AddressOf Preview_Print
            End If
        Next
    End Sub

    Private Sub Preview_Print(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        ' sender is typed Object, so Buttons and FindForm are late-bound calls; clicks on any
        ' button but the first are ignored.
        If e.Button IsNot sender.Buttons(0) Then Exit Sub
        Dim Document As System.Drawing.Printing.PrintDocument = CType(sender.FindForm, PrintPreviewDialog).Document
        Document.PrintController = New System.Drawing.Printing.StandardPrintController
        Document.Print()
    End Sub

    ''' <summary>
    ''' Line, Station and CO tables are only replaced, while Car, Driver and the event tables are
    ''' cleared first.
    ''' </summary>
    Public Sub Fill_Line_Data()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from information_Line order by Line_ID", Connection)
        Line_DT = New DataTable
        da.Fill(Line_DT)
    End Sub
    Public Sub Fill_Car_Data()
        Car_DT.Clear()
        Dim da As OleDbDataAdapter
        ' Left outer joins keep every car even when its station, company, line or manager has no
        ' matching row; the joined names are then DBNull.
        da = New OleDbDataAdapter("SELECT Information_Car.*, Information_Driver.Driver_Name, Information_Station.Station_Name, Information_CO.CO_Name, Information_Line.Line_Name FROM (((Information_Car LEFT OUTER JOIN Information_Station ON Information_Car.Station_ID = Information_Station.Station_ID) LEFT OUTER JOIN Information_CO ON Information_Car.CO_ID = Information_CO.CO_ID) LEFT OUTER JOIN Information_Line ON Information_Car.Line_ID = Information_Line.Line_ID) LEFT OUTER JOIN Information_Driver ON Information_Car.Manager = Information_Driver.Driver_ID ORDER BY Information_Car.Car_ID", Connection)
        Car_DT = New DataTable
        da.Fill(Car_DT)
    End Sub
    Public Sub Fill_Driver_Data()
        Driver_DT.Clear()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from information_Driver order by Driver_ID", Connection)
        Driver_DT = New DataTable
        da.Fill(Driver_DT)
    End Sub
    Public Sub Fill_Station_Data()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from information_Station order by Station_ID", Connection)
        Station_DT = New DataTable
        da.Fill(Station_DT)
    End Sub
    Public Sub Fill_CO_Data()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from information_CO order by CO_ID", Connection)
        CO_DT = New DataTable
        da.Fill(CO_DT)
    End Sub

    Public Sub Fill_Event_Data()
        Event_DT.Clear()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from Events_Index", Connection)
        Event_DT = New DataTable
        da.Fill(Event_DT)
    End Sub
    Public Sub Fill_Event_Value_Data()
        Event_Value_DT.Clear()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from Events_Setting", Connection)
        Event_Value_DT = New DataTable
        da.Fill(Event_Value_DT)
    End Sub

    ''' <summary>
    ''' Runs the same query into the same table as Fill_Event_Value_Data.
    ''' </summary>
    Public Sub Fill_Events_Setting()
        Event_Value_DT.Clear()
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from Events_Setting", Connection)
        Event_Value_DT = New DataTable
        da.Fill(Event_Value_DT)
    End Sub
    ''' <summary>
    ''' Texts for delete prompts, add and edit labels and the completion notice.
    ''' </summary>
    Public Msg1 As String = "是否要刪除 "
    Public Msg2 As String = "刪除"
    Public Msg_Class_1 As String = "新增"
    Public Msg_Class_2 As String = "修改"
    Public Msg As String = "參數設定完成"

    ''' <summary>
    ''' Titles for the six abnormal-event kinds, then the setting labels and validation messages.
    ''' </summary>
    Public Msg_Title1 As String = "超速"
    Public Msg_Title2 As String = "引擎轉速"
    Public Msg_Title3 As String = "急加速"
    Public Msg_Title4 As String = "急煞車"
    Public Msg_Title5 As String = "怠速過久"
    Public Msg_Title6 As String = "油電車超轉"

    Public Msg_Type1 As String = "持續時間"
    Public Msg_Type2 As String = "間隔時間"
    Public Msg_Type3 As String = "速限"
    Public Msg_Type4 As String = "轉速"
    Public Msg_Type5 As String = "加速度"
    Public Msg_Type6 As String = "最低速限"
    Public Msg_Type7 As String = "用電時間"

    Public Msg_Event1 As String = "必須大於零"
    Public Msg_Event2 As String = "必須大於或等於零"
    Public Msg_Event3 As String = "必須小於零"
    Public Msg_Event4 As String = "持續時間必須大於零"
    Public Msg_Event5 As String = "間隔時間必須大於或等於零"
    Public Msg_Event6 As String = "速限必須大於零"
    Public Msg_Event7 As String = "轉速必須大於零"
    Public Msg_Event8 As String = "加速度必須大於零"
    Public Msg_Event9 As String = "減速度必須大於零"
End Module
