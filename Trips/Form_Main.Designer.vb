Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Function_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Curve_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.DrivingAction_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailReport_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailAbnormal_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalReport_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalAbnormal_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.BasicInfo_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cars_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Driver_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Station_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Line_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.CO_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abnormal_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Speed_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.RPM_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Acc_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Brake_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Idle_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.System_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.IO_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delete_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Update_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DTP = New System.Windows.Forms.DateTimePicker()
        Me.CB_Select = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Btn_Curve2 = New System.Windows.Forms.Button()
        Me.Btn_DetailAbnormal = New System.Windows.Forms.Button()
        Me.Btn_DetailReport = New System.Windows.Forms.Button()
        Me.Btn_Curve1 = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Path = New System.Windows.Forms.Button()
        Me.Txt_Path = New System.Windows.Forms.TextBox()
        Me.DataItems = New System.Windows.Forms.ListView()
        Me.SourceItems = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_Start = New System.Windows.Forms.Button()
        Me.Chk_All = New System.Windows.Forms.CheckBox()
        Me.CB_Car = New System.Windows.Forms.ComboBox()
        Me.ilItems1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ilItems2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Txt_Log = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Function_ToolStrip, Me.BasicInfo_ToolStrip, Me.Abnormal_ToolStrip, Me.System_ToolStrip, Me.Update_ToolStrip})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(992, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Function_ToolStrip
        '
        Me.Function_ToolStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Curve_ToolStrip, Me.DrivingAction_ToolStrip, Me.DetailReport_ToolStrip, Me.DetailAbnormal_ToolStrip, Me.TotalReport_ToolStrip, Me.TotalAbnormal_ToolStrip})
        Me.Function_ToolStrip.Name = "Function_ToolStrip"
        Me.Function_ToolStrip.Size = New System.Drawing.Size(79, 20)
        Me.Function_ToolStrip.Text = "圖表功能(&F)"
        '
        'Curve_ToolStrip
        '
        Me.Curve_ToolStrip.Name = "Curve_ToolStrip"
        Me.Curve_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.Curve_ToolStrip.Text = "曲線圖(&C)"
        '
        'DrivingAction_ToolStrip
        '
        Me.DrivingAction_ToolStrip.Name = "DrivingAction_ToolStrip"
        Me.DrivingAction_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.DrivingAction_ToolStrip.Text = "行車記錄表"
        '
        'DetailReport_ToolStrip
        '
        Me.DetailReport_ToolStrip.Name = "DetailReport_ToolStrip"
        Me.DetailReport_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.DetailReport_ToolStrip.Text = "趟次明細表"
        '
        'DetailAbnormal_ToolStrip
        '
        Me.DetailAbnormal_ToolStrip.Name = "DetailAbnormal_ToolStrip"
        Me.DetailAbnormal_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.DetailAbnormal_ToolStrip.Text = "異常事件明細表"
        '
        'TotalReport_ToolStrip
        '
        Me.TotalReport_ToolStrip.Name = "TotalReport_ToolStrip"
        Me.TotalReport_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.TotalReport_ToolStrip.Text = "趟次統計表"
        '
        'TotalAbnormal_ToolStrip
        '
        Me.TotalAbnormal_ToolStrip.Name = "TotalAbnormal_ToolStrip"
        Me.TotalAbnormal_ToolStrip.Size = New System.Drawing.Size(154, 22)
        Me.TotalAbnormal_ToolStrip.Text = "異常事件統計表"
        '
        'BasicInfo_ToolStrip
        '
        Me.BasicInfo_ToolStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Map_ToolStrip, Me.Cars_ToolStrip, Me.Driver_ToolStrip, Me.Station_ToolStrip, Me.Line_ToolStrip, Me.CO_ToolStrip})
        Me.BasicInfo_ToolStrip.Name = "BasicInfo_ToolStrip"
        Me.BasicInfo_ToolStrip.Size = New System.Drawing.Size(105, 20)
        Me.BasicInfo_ToolStrip.Text = "基本資料設定(&B)"
        '
        'Map_ToolStrip
        '
        Me.Map_ToolStrip.Name = "Map_ToolStrip"
        Me.Map_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Map_ToolStrip.Text = "對照表(&M)"
        '
        'Cars_ToolStrip
        '
        Me.Cars_ToolStrip.Name = "Cars_ToolStrip"
        Me.Cars_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Cars_ToolStrip.Text = "車輛設定(&C)"
        '
        'Driver_ToolStrip
        '
        Me.Driver_ToolStrip.Name = "Driver_ToolStrip"
        Me.Driver_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Driver_ToolStrip.Text = "駕駛設定(&D)"
        '
        'Station_ToolStrip
        '
        Me.Station_ToolStrip.Name = "Station_ToolStrip"
        Me.Station_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Station_ToolStrip.Text = "場站設定(&S)"
        '
        'Line_ToolStrip
        '
        Me.Line_ToolStrip.Name = "Line_ToolStrip"
        Me.Line_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Line_ToolStrip.Text = "路線設定(&L)"
        '
        'CO_ToolStrip
        '
        Me.CO_ToolStrip.Name = "CO_ToolStrip"
        Me.CO_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.CO_ToolStrip.Text = "主管機關設定(&O)"
        '
        'Abnormal_ToolStrip
        '
        Me.Abnormal_ToolStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Speed_ToolStrip, Me.RPM_ToolStrip, Me.Acc_ToolStrip, Me.Brake_ToolStrip, Me.Idle_ToolStrip})
        Me.Abnormal_ToolStrip.Name = "Abnormal_ToolStrip"
        Me.Abnormal_ToolStrip.Size = New System.Drawing.Size(81, 20)
        Me.Abnormal_ToolStrip.Text = "參數設定(&A)"
        '
        'Speed_ToolStrip
        '
        Me.Speed_ToolStrip.Name = "Speed_ToolStrip"
        Me.Speed_ToolStrip.Size = New System.Drawing.Size(146, 22)
        Me.Speed_ToolStrip.Text = "超速設定(&S)"
        '
        'RPM_ToolStrip
        '
        Me.RPM_ToolStrip.Name = "RPM_ToolStrip"
        Me.RPM_ToolStrip.Size = New System.Drawing.Size(146, 22)
        Me.RPM_ToolStrip.Text = "超轉設定(&R)"
        '
        'Acc_ToolStrip
        '
        Me.Acc_ToolStrip.Name = "Acc_ToolStrip"
        Me.Acc_ToolStrip.Size = New System.Drawing.Size(146, 22)
        Me.Acc_ToolStrip.Text = "急加速設定(&A)"
        '
        'Brake_ToolStrip
        '
        Me.Brake_ToolStrip.Name = "Brake_ToolStrip"
        Me.Brake_ToolStrip.Size = New System.Drawing.Size(146, 22)
        Me.Brake_ToolStrip.Text = "急減速設定(&B)"
        '
        'Idle_ToolStrip
        '
        Me.Idle_ToolStrip.Name = "Idle_ToolStrip"
        Me.Idle_ToolStrip.Size = New System.Drawing.Size(146, 22)
        Me.Idle_ToolStrip.Text = "怠速設定(&I)"
        '
        'System_ToolStrip
        '
        Me.System_ToolStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_ToolStrip, Me.IO_ToolStrip, Me.Delete_ToolStrip})
        Me.System_ToolStrip.Name = "System_ToolStrip"
        Me.System_ToolStrip.Size = New System.Drawing.Size(79, 20)
        Me.System_ToolStrip.Text = "系統設定(&S)"
        '
        'File_ToolStrip
        '
        Me.File_ToolStrip.Name = "File_ToolStrip"
        Me.File_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.File_ToolStrip.Text = "資料擷取儲存(&F)"
        '
        'IO_ToolStrip
        '
        Me.IO_ToolStrip.Name = "IO_ToolStrip"
        Me.IO_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.IO_ToolStrip.Text = "自訂訊號名稱(&I)"
        '
        'Delete_ToolStrip
        '
        Me.Delete_ToolStrip.Name = "Delete_ToolStrip"
        Me.Delete_ToolStrip.Size = New System.Drawing.Size(158, 22)
        Me.Delete_ToolStrip.Text = "刪除過時資料(&D)"
        '
        'Update_ToolStrip
        '
        Me.Update_ToolStrip.Name = "Update_ToolStrip"
        Me.Update_ToolStrip.Size = New System.Drawing.Size(57, 20)
        Me.Update_ToolStrip.Text = "更新(&U)"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.DTP)
        Me.Panel1.Controls.Add(Me.CB_Select)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Btn_Curve2)
        Me.Panel1.Controls.Add(Me.Btn_DetailAbnormal)
        Me.Panel1.Controls.Add(Me.Btn_DetailReport)
        Me.Panel1.Controls.Add(Me.Btn_Curve1)
        Me.Panel1.Controls.Add(Me.Btn_OK)
        Me.Panel1.Controls.Add(Me.Btn_Path)
        Me.Panel1.Controls.Add(Me.Txt_Path)
        Me.Panel1.Controls.Add(Me.DataItems)
        Me.Panel1.Controls.Add(Me.SourceItems)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Btn_Start)
        Me.Panel1.Controls.Add(Me.Chk_All)
        Me.Panel1.Controls.Add(Me.CB_Car)
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(992, 367)
        Me.Panel1.TabIndex = 1
        '
        'DTP
        '
        Me.DTP.CustomFormat = "yyyy-MM-dd"
        Me.DTP.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP.Location = New System.Drawing.Point(779, 65)
        Me.DTP.Name = "DTP"
        Me.DTP.Size = New System.Drawing.Size(86, 22)
        Me.DTP.TabIndex = 78
        Me.DTP.Value = New Date(2016, 2, 22, 0, 0, 0, 0)
        '
        'CB_Select
        '
        Me.CB_Select.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Select.FormattingEnabled = True
        Me.CB_Select.Items.AddRange(New Object() {"日期", "車號"})
        Me.CB_Select.Location = New System.Drawing.Point(616, 69)
        Me.CB_Select.Name = "CB_Select"
        Me.CB_Select.Size = New System.Drawing.Size(77, 20)
        Me.CB_Select.TabIndex = 87
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(152, 308)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(169, 36)
        Me.Label6.TabIndex = 86
        Me.Label6.Text = "請選擇檔案來輸出圖表"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(699, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 36)
        Me.Label5.TabIndex = 85
        Me.Label5.Text = "轉檔日期"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(569, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 36)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "類型"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Curve2
        '
        Me.Btn_Curve2.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_Curve2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Curve2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Curve2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Curve2.Location = New System.Drawing.Point(668, 307)
        Me.Btn_Curve2.Name = "Btn_Curve2"
        Me.Btn_Curve2.Size = New System.Drawing.Size(105, 40)
        Me.Btn_Curve2.TabIndex = 83
        Me.Btn_Curve2.Text = "雙日曲線圖"
        Me.Btn_Curve2.UseVisualStyleBackColor = False
        '
        'Btn_DetailAbnormal
        '
        Me.Btn_DetailAbnormal.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_DetailAbnormal.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_DetailAbnormal.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_DetailAbnormal.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_DetailAbnormal.Location = New System.Drawing.Point(545, 307)
        Me.Btn_DetailAbnormal.Name = "Btn_DetailAbnormal"
        Me.Btn_DetailAbnormal.Size = New System.Drawing.Size(105, 40)
        Me.Btn_DetailAbnormal.TabIndex = 82
        Me.Btn_DetailAbnormal.Text = "異常明細表"
        Me.Btn_DetailAbnormal.UseVisualStyleBackColor = False
        '
        'Btn_DetailReport
        '
        Me.Btn_DetailReport.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_DetailReport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_DetailReport.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_DetailReport.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_DetailReport.Location = New System.Drawing.Point(441, 307)
        Me.Btn_DetailReport.Name = "Btn_DetailReport"
        Me.Btn_DetailReport.Size = New System.Drawing.Size(105, 40)
        Me.Btn_DetailReport.TabIndex = 81
        Me.Btn_DetailReport.Text = "趟次明細表"
        Me.Btn_DetailReport.UseVisualStyleBackColor = False
        '
        'Btn_Curve1
        '
        Me.Btn_Curve1.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_Curve1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Curve1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Curve1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Curve1.Location = New System.Drawing.Point(337, 307)
        Me.Btn_Curve1.Name = "Btn_Curve1"
        Me.Btn_Curve1.Size = New System.Drawing.Size(105, 40)
        Me.Btn_Curve1.TabIndex = 80
        Me.Btn_Curve1.Text = "行車曲線圖"
        Me.Btn_Curve1.UseVisualStyleBackColor = False
        '
        'Btn_OK
        '
        Me.Btn_OK.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_OK.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_OK.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_OK.Location = New System.Drawing.Point(871, 57)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(74, 40)
        Me.Btn_OK.TabIndex = 79
        Me.Btn_OK.Text = "查詢"
        Me.Btn_OK.UseVisualStyleBackColor = False
        '
        'Btn_Path
        '
        Me.Btn_Path.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_Path.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Path.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Path.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Path.Location = New System.Drawing.Point(312, 57)
        Me.Btn_Path.Name = "Btn_Path"
        Me.Btn_Path.Size = New System.Drawing.Size(105, 40)
        Me.Btn_Path.TabIndex = 78
        Me.Btn_Path.Text = "選擇資料夾"
        Me.Btn_Path.UseVisualStyleBackColor = False
        '
        'Txt_Path
        '
        Me.Txt_Path.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Txt_Path.Location = New System.Drawing.Point(17, 65)
        Me.Txt_Path.Name = "Txt_Path"
        Me.Txt_Path.ReadOnly = True
        Me.Txt_Path.Size = New System.Drawing.Size(281, 22)
        Me.Txt_Path.TabIndex = 77
        '
        'DataItems
        '
        Me.DataItems.Location = New System.Drawing.Point(573, 115)
        Me.DataItems.Name = "DataItems"
        Me.DataItems.Size = New System.Drawing.Size(400, 175)
        Me.DataItems.TabIndex = 8
        Me.DataItems.UseCompatibleStateImageBehavior = False
        Me.DataItems.View = System.Windows.Forms.View.List
        '
        'SourceItems
        '
        Me.SourceItems.Location = New System.Drawing.Point(17, 115)
        Me.SourceItems.Name = "SourceItems"
        Me.SourceItems.Size = New System.Drawing.Size(400, 175)
        Me.SourceItems.TabIndex = 4
        Me.SourceItems.UseCompatibleStateImageBehavior = False
        Me.SourceItems.View = System.Windows.Forms.View.List
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 20.25!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(567, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(287, 36)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "轉檔後檔案(檔名校正)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 20.25!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(11, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(287, 36)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "行車記錄器下載之檔案"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Start
        '
        Me.Btn_Start.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Btn_Start.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Btn_Start.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Start.FlatAppearance.BorderSize = 0
        Me.Btn_Start.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Btn_Start.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Btn_Start.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Start.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Start.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Start.Location = New System.Drawing.Point(430, 151)
        Me.Btn_Start.Name = "Btn_Start"
        Me.Btn_Start.Size = New System.Drawing.Size(133, 67)
        Me.Btn_Start.TabIndex = 73
        Me.Btn_Start.Text = "＞＞轉檔＞＞"
        Me.Btn_Start.UseVisualStyleBackColor = False
        '
        'Chk_All
        '
        Me.Chk_All.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Chk_All.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Chk_All.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Chk_All.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Chk_All.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Chk_All.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Chk_All.Location = New System.Drawing.Point(448, 240)
        Me.Chk_All.Name = "Chk_All"
        Me.Chk_All.Size = New System.Drawing.Size(93, 25)
        Me.Chk_All.TabIndex = 72
        Me.Chk_All.Text = "選取全部"
        Me.Chk_All.UseVisualStyleBackColor = False
        '
        'CB_Car
        '
        Me.CB_Car.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Car.FormattingEnabled = True
        Me.CB_Car.Location = New System.Drawing.Point(779, 67)
        Me.CB_Car.Name = "CB_Car"
        Me.CB_Car.Size = New System.Drawing.Size(86, 20)
        Me.CB_Car.TabIndex = 88
        Me.CB_Car.Visible = False
        '
        'ilItems1
        '
        Me.ilItems1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilItems1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ilItems1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ilItems2
        '
        Me.ilItems2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilItems2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilItems2.TransparentColor = System.Drawing.Color.Transparent
        '
        'Txt_Log
        '
        Me.Txt_Log.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Txt_Log.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Log.Location = New System.Drawing.Point(218, 410)
        Me.Txt_Log.Multiline = True
        Me.Txt_Log.Name = "Txt_Log"
        Me.Txt_Log.ReadOnly = True
        Me.Txt_Log.Size = New System.Drawing.Size(762, 195)
        Me.Txt_Log.TabIndex = 70
        Me.Txt_Log.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(12, 410)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 67)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "轉檔狀態顯示"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(992, 625)
        Me.Controls.Add(Me.Txt_Log)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 652)
        Me.MinimumSize = New System.Drawing.Size(1000, 652)
        Me.Name = "Form_Main"
        Me.Text = "Form_Main"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
