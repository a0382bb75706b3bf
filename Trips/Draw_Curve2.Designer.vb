<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Draw_Curve2
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Draw_Curve2))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Curve_Box = New System.Windows.Forms.PictureBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Driver_Combo = New System.Windows.Forms.ComboBox()
        Me.DTP_Date = New System.Windows.Forms.DateTimePicker()
        Me.Target_Combo = New System.Windows.Forms.ComboBox()
        Me.Station_Combo = New System.Windows.Forms.ComboBox()
        Me.Distance_Chceck = New System.Windows.Forms.Button()
        Me.DTP_StartTime = New System.Windows.Forms.DateTimePicker()
        Me.Zoom_All = New System.Windows.Forms.Button()
        Me.Change_Title = New System.Windows.Forms.Button()
        Me.Zoom_out = New System.Windows.Forms.Button()
        Me.Zoom_in = New System.Windows.Forms.Button()
        Me.Show_RPM = New System.Windows.Forms.Button()
        Me.Show_Speed = New System.Windows.Forms.Button()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Chb_End = New System.Windows.Forms.CheckBox()
        Me.Chb_Start = New System.Windows.Forms.CheckBox()
        Me.Lab_Distance = New System.Windows.Forms.Label()
        Me.DTP_EndTime = New System.Windows.Forms.DateTimePicker()
        Me.Curve_Box2 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.Curve_Box, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.Curve_Box2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(20, 180)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1Collapsed = True
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.Curve_Box)
        Me.SplitContainer1.Panel2.Controls.Add(Me.HScrollBar1)
        Me.SplitContainer1.Size = New System.Drawing.Size(952, 539)
        Me.SplitContainer1.SplitterDistance = 54
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 1
        '
        'Curve_Box
        '
        Me.Curve_Box.BackColor = System.Drawing.Color.White
        Me.Curve_Box.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Curve_Box.Location = New System.Drawing.Point(0, 0)
        Me.Curve_Box.Name = "Curve_Box"
        Me.Curve_Box.Size = New System.Drawing.Size(950, 520)
        Me.Curve_Box.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Curve_Box.TabIndex = 4
        Me.Curve_Box.TabStop = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.LargeChange = 172800
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 520)
        Me.HScrollBar1.Maximum = 172800
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(950, 17)
        Me.HScrollBar1.SmallChange = 172800
        Me.HScrollBar1.TabIndex = 0
        '
        'Driver_Combo
        '
        Me.Driver_Combo.BackColor = System.Drawing.SystemColors.MenuBar
        Me.Driver_Combo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Driver_Combo.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Combo.FormattingEnabled = True
        Me.Driver_Combo.Location = New System.Drawing.Point(728, 59)
        Me.Driver_Combo.Name = "Driver_Combo"
        Me.Driver_Combo.Size = New System.Drawing.Size(96, 21)
        Me.Driver_Combo.TabIndex = 35
        Me.Driver_Combo.Text = "無對應資料"
        '
        'DTP_Date
        '
        Me.DTP_Date.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DTP_Date.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DTP_Date.Location = New System.Drawing.Point(557, 23)
        Me.DTP_Date.Name = "DTP_Date"
        Me.DTP_Date.Size = New System.Drawing.Size(115, 23)
        Me.DTP_Date.TabIndex = 34
        Me.DTP_Date.Visible = False
        '
        'Target_Combo
        '
        Me.Target_Combo.BackColor = System.Drawing.SystemColors.MenuBar
        Me.Target_Combo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Target_Combo.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Target_Combo.FormattingEnabled = True
        Me.Target_Combo.Location = New System.Drawing.Point(728, 26)
        Me.Target_Combo.Name = "Target_Combo"
        Me.Target_Combo.Size = New System.Drawing.Size(96, 21)
        Me.Target_Combo.TabIndex = 32
        Me.Target_Combo.Text = "無對應資料"
        Me.Target_Combo.Visible = False
        '
        'Station_Combo
        '
        Me.Station_Combo.BackColor = System.Drawing.SystemColors.MenuBar
        Me.Station_Combo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Station_Combo.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Combo.FormattingEnabled = True
        Me.Station_Combo.Location = New System.Drawing.Point(559, 61)
        Me.Station_Combo.Name = "Station_Combo"
        Me.Station_Combo.Size = New System.Drawing.Size(113, 21)
        Me.Station_Combo.TabIndex = 33
        Me.Station_Combo.Tag = ""
        Me.Station_Combo.Text = "無對應資料"
        Me.Station_Combo.Visible = False
        '
        'Distance_Chceck
        '
        Me.Distance_Chceck.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Distance_Chceck.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Distance_Chceck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Distance_Chceck.FlatAppearance.BorderSize = 0
        Me.Distance_Chceck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Distance_Chceck.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Distance_Chceck.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Distance_Chceck.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Distance_Chceck.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Distance_Chceck.Location = New System.Drawing.Point(424, 94)
        Me.Distance_Chceck.Name = "Distance_Chceck"
        Me.Distance_Chceck.Size = New System.Drawing.Size(70, 30)
        Me.Distance_Chceck.TabIndex = 45
        Me.Distance_Chceck.Text = "搜尋"
        Me.Distance_Chceck.UseVisualStyleBackColor = False
        '
        'DTP_StartTime
        '
        Me.DTP_StartTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DTP_StartTime.CustomFormat = " HH : mm : ss"
        Me.DTP_StartTime.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DTP_StartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_StartTime.Location = New System.Drawing.Point(258, 98)
        Me.DTP_StartTime.Name = "DTP_StartTime"
        Me.DTP_StartTime.ShowUpDown = True
        Me.DTP_StartTime.Size = New System.Drawing.Size(80, 23)
        Me.DTP_StartTime.TabIndex = 44
        Me.DTP_StartTime.Value = New Date(2012, 6, 14, 0, 0, 0, 0)
        '
        'Zoom_All
        '
        Me.Zoom_All.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Zoom_All.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Zoom_All.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Zoom_All.FlatAppearance.BorderSize = 0
        Me.Zoom_All.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Zoom_All.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Zoom_All.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom_All.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Zoom_All.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Zoom_All.Location = New System.Drawing.Point(198, 57)
        Me.Zoom_All.Name = "Zoom_All"
        Me.Zoom_All.Size = New System.Drawing.Size(112, 30)
        Me.Zoom_All.TabIndex = 43
        Me.Zoom_All.Text = "顯示全部"
        Me.Zoom_All.UseVisualStyleBackColor = False
        '
        'Change_Title
        '
        Me.Change_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Change_Title.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Change_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Change_Title.FlatAppearance.BorderSize = 0
        Me.Change_Title.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Change_Title.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Change_Title.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Change_Title.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Change_Title.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Change_Title.Location = New System.Drawing.Point(420, 20)
        Me.Change_Title.Name = "Change_Title"
        Me.Change_Title.Size = New System.Drawing.Size(74, 30)
        Me.Change_Title.TabIndex = 40
        Me.Change_Title.Text = "編輯註解"
        Me.Change_Title.UseVisualStyleBackColor = False
        '
        'Zoom_out
        '
        Me.Zoom_out.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Zoom_out.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Zoom_out.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Zoom_out.FlatAppearance.BorderSize = 0
        Me.Zoom_out.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Zoom_out.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Zoom_out.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom_out.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Zoom_out.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Zoom_out.Location = New System.Drawing.Point(420, 57)
        Me.Zoom_out.Name = "Zoom_out"
        Me.Zoom_out.Size = New System.Drawing.Size(74, 30)
        Me.Zoom_out.TabIndex = 42
        Me.Zoom_out.Text = "縮小"
        Me.Zoom_out.UseVisualStyleBackColor = False
        '
        'Zoom_in
        '
        Me.Zoom_in.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Zoom_in.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Zoom_in.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Zoom_in.FlatAppearance.BorderSize = 0
        Me.Zoom_in.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Zoom_in.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Zoom_in.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom_in.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Zoom_in.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Zoom_in.Location = New System.Drawing.Point(309, 57)
        Me.Zoom_in.Name = "Zoom_in"
        Me.Zoom_in.Size = New System.Drawing.Size(112, 30)
        Me.Zoom_in.TabIndex = 41
        Me.Zoom_in.Text = "放大"
        Me.Zoom_in.UseVisualStyleBackColor = False
        '
        'Show_RPM
        '
        Me.Show_RPM.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Show_RPM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Show_RPM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Show_RPM.FlatAppearance.BorderSize = 0
        Me.Show_RPM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Show_RPM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Show_RPM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Show_RPM.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Show_RPM.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Show_RPM.Location = New System.Drawing.Point(309, 20)
        Me.Show_RPM.Name = "Show_RPM"
        Me.Show_RPM.Size = New System.Drawing.Size(112, 30)
        Me.Show_RPM.TabIndex = 39
        Me.Show_RPM.Text = "隱藏轉速曲線"
        Me.Show_RPM.UseVisualStyleBackColor = False
        '
        'Show_Speed
        '
        Me.Show_Speed.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Show_Speed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Show_Speed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Show_Speed.FlatAppearance.BorderSize = 0
        Me.Show_Speed.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Show_Speed.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Show_Speed.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Show_Speed.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Show_Speed.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Show_Speed.Location = New System.Drawing.Point(198, 20)
        Me.Show_Speed.Name = "Show_Speed"
        Me.Show_Speed.Size = New System.Drawing.Size(112, 30)
        Me.Show_Speed.TabIndex = 38
        Me.Show_Speed.Text = "隱藏時速曲線"
        Me.Show_Speed.UseVisualStyleBackColor = False
        '
        'Btn_Print
        '
        Me.Btn_Print.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Print.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Print.FlatAppearance.BorderSize = 0
        Me.Btn_Print.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Btn_Print.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Btn_Print.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Print.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Print.Location = New System.Drawing.Point(846, 20)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Print.TabIndex = 37
        Me.Btn_Print.Text = "列印"
        Me.Btn_Print.UseVisualStyleBackColor = False
        '
        'OK
        '
        Me.OK.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK.FlatAppearance.BorderSize = 0
        Me.OK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.OK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.OK.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.OK.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.OK.Location = New System.Drawing.Point(663, 89)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(84, 30)
        Me.OK.TabIndex = 36
        Me.OK.Text = "查詢"
        Me.OK.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.OK.UseVisualStyleBackColor = False
        Me.OK.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(510, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 23)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "日期"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(511, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 23)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "場站"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(680, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 22)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "車號"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(675, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 22)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "駕駛"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDocument1
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 704)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(998, 22)
        Me.StatusStrip1.TabIndex = 71
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Chb_End)
        Me.Panel1.Controls.Add(Me.Chb_Start)
        Me.Panel1.Controls.Add(Me.Lab_Distance)
        Me.Panel1.Controls.Add(Me.DTP_EndTime)
        Me.Panel1.Controls.Add(Me.Curve_Box2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Station_Combo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Target_Combo)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.DTP_Date)
        Me.Panel1.Controls.Add(Me.Driver_Combo)
        Me.Panel1.Controls.Add(Me.Distance_Chceck)
        Me.Panel1.Controls.Add(Me.OK)
        Me.Panel1.Controls.Add(Me.DTP_StartTime)
        Me.Panel1.Controls.Add(Me.Btn_Print)
        Me.Panel1.Controls.Add(Me.Zoom_All)
        Me.Panel1.Controls.Add(Me.Show_Speed)
        Me.Panel1.Controls.Add(Me.Change_Title)
        Me.Panel1.Controls.Add(Me.Show_RPM)
        Me.Panel1.Controls.Add(Me.Zoom_out)
        Me.Panel1.Controls.Add(Me.Zoom_in)
        Me.Panel1.Location = New System.Drawing.Point(20, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(951, 150)
        Me.Panel1.TabIndex = 72
        '
        'Chb_End
        '
        Me.Chb_End.AutoSize = True
        Me.Chb_End.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Chb_End.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Chb_End.Location = New System.Drawing.Point(340, 127)
        Me.Chb_End.Name = "Chb_End"
        Me.Chb_End.Size = New System.Drawing.Size(66, 21)
        Me.Chb_End.TabIndex = 79
        Me.Chb_End.Text = "第二日"
        Me.Chb_End.UseVisualStyleBackColor = True
        '
        'Chb_Start
        '
        Me.Chb_Start.AutoSize = True
        Me.Chb_Start.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Chb_Start.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Chb_Start.Location = New System.Drawing.Point(258, 126)
        Me.Chb_Start.Name = "Chb_Start"
        Me.Chb_Start.Size = New System.Drawing.Size(66, 21)
        Me.Chb_Start.TabIndex = 78
        Me.Chb_Start.Text = "第二日"
        Me.Chb_Start.UseVisualStyleBackColor = True
        '
        'Lab_Distance
        '
        Me.Lab_Distance.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Lab_Distance.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Lab_Distance.Location = New System.Drawing.Point(663, 122)
        Me.Lab_Distance.Name = "Lab_Distance"
        Me.Lab_Distance.Size = New System.Drawing.Size(274, 23)
        Me.Lab_Distance.TabIndex = 77
        Me.Lab_Distance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DTP_EndTime
        '
        Me.DTP_EndTime.CalendarMonthBackground = System.Drawing.SystemColors.MenuHighlight
        Me.DTP_EndTime.CalendarTitleForeColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.DTP_EndTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DTP_EndTime.CustomFormat = " HH : mm : ss"
        Me.DTP_EndTime.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DTP_EndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_EndTime.Location = New System.Drawing.Point(340, 98)
        Me.DTP_EndTime.Name = "DTP_EndTime"
        Me.DTP_EndTime.ShowUpDown = True
        Me.DTP_EndTime.Size = New System.Drawing.Size(80, 23)
        Me.DTP_EndTime.TabIndex = 76
        Me.DTP_EndTime.Value = New Date(2016, 3, 11, 23, 59, 59, 0)
        '
        'Curve_Box2
        '
        Me.Curve_Box2.BackColor = System.Drawing.Color.White
        Me.Curve_Box2.Location = New System.Drawing.Point(16, 50)
        Me.Curve_Box2.Name = "Curve_Box2"
        Me.Curve_Box2.Size = New System.Drawing.Size(172, 83)
        Me.Curve_Box2.TabIndex = 74
        Me.Curve_Box2.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(195, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "查詢里程"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 20.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(10, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 34)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "行車曲線圖"
        '
        'Draw_Curve2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(992, 738)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 765)
        Me.MinimumSize = New System.Drawing.Size(1000, 765)
        Me.Name = "Draw_Curve2"
        Me.Text = "Draw_Curve"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.Curve_Box, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Curve_Box2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Curve_Box As System.Windows.Forms.PictureBox
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Driver_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents DTP_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Target_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Station_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Distance_Chceck As System.Windows.Forms.Button
    Friend WithEvents DTP_StartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Zoom_All As System.Windows.Forms.Button
    Friend WithEvents Change_Title As System.Windows.Forms.Button
    Friend WithEvents Zoom_out As System.Windows.Forms.Button
    Friend WithEvents Zoom_in As System.Windows.Forms.Button
    Friend WithEvents Show_RPM As System.Windows.Forms.Button
    Friend WithEvents Show_Speed As System.Windows.Forms.Button
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Curve_Box2 As System.Windows.Forms.PictureBox
    Friend WithEvents DTP_EndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Lab_Distance As System.Windows.Forms.Label
    Friend WithEvents Chb_Start As System.Windows.Forms.CheckBox
    Friend WithEvents Chb_End As System.Windows.Forms.CheckBox
End Class
