<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Detail_Abnormal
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Btn_Day4 = New System.Windows.Forms.Button()
        Me.Btn_Day3 = New System.Windows.Forms.Button()
        Me.Btn_Day2 = New System.Windows.Forms.Button()
        Me.Btn_Day1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_Report = New System.Windows.Forms.Button()
        Me.Target_ListBox = New System.Windows.Forms.ListBox()
        Me.Com_Target = New System.Windows.Forms.ComboBox()
        Me.Com_Station = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Detail_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abridge_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Print_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Day4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Day3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Day2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Day1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Report)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Target_ListBox)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Com_Target)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Com_Station)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Size = New System.Drawing.Size(992, 523)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 3
        '
        'Btn_Day4
        '
        Me.Btn_Day4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Day4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Day4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Day4.Location = New System.Drawing.Point(148, 179)
        Me.Btn_Day4.Name = "Btn_Day4"
        Me.Btn_Day4.Size = New System.Drawing.Size(58, 23)
        Me.Btn_Day4.TabIndex = 87
        Me.Btn_Day4.Text = "今日"
        Me.Btn_Day4.UseVisualStyleBackColor = True
        '
        'Btn_Day3
        '
        Me.Btn_Day3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Day3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Day3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Day3.Location = New System.Drawing.Point(91, 179)
        Me.Btn_Day3.Name = "Btn_Day3"
        Me.Btn_Day3.Size = New System.Drawing.Size(58, 23)
        Me.Btn_Day3.TabIndex = 86
        Me.Btn_Day3.Text = "昨二日"
        Me.Btn_Day3.UseVisualStyleBackColor = True
        '
        'Btn_Day2
        '
        Me.Btn_Day2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Day2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Day2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Day2.Location = New System.Drawing.Point(148, 150)
        Me.Btn_Day2.Name = "Btn_Day2"
        Me.Btn_Day2.Size = New System.Drawing.Size(58, 23)
        Me.Btn_Day2.TabIndex = 85
        Me.Btn_Day2.Text = "前日"
        Me.Btn_Day2.UseVisualStyleBackColor = True
        '
        'Btn_Day1
        '
        Me.Btn_Day1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Day1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Day1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Day1.Location = New System.Drawing.Point(91, 150)
        Me.Btn_Day1.Name = "Btn_Day1"
        Me.Btn_Day1.Size = New System.Drawing.Size(58, 23)
        Me.Btn_Day1.TabIndex = 84
        Me.Btn_Day1.Text = "昨日"
        Me.Btn_Day1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(18, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 23)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "結束日期"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(18, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 23)
        Me.Label3.TabIndex = 79
        Me.Label3.Text = "起始日期"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(230, 73)
        Me.Panel2.TabIndex = 80
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(0, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(230, 43)
        Me.Label2.TabIndex = 74
        Me.Label2.Text = "異常事件明細表"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label8.Location = New System.Drawing.Point(17, 288)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 23)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "篩選結果"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(16, 250)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 23)
        Me.Label7.TabIndex = 71
        Me.Label7.Text = "查詢類型"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(16, 216)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 70
        Me.Label6.Text = "所屬場站"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(18, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 23)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "快速擇日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Report
        '
        Me.Btn_Report.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Report.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Report.FlatAppearance.BorderSize = 0
        Me.Btn_Report.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Btn_Report.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Btn_Report.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Report.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Report.Location = New System.Drawing.Point(91, 469)
        Me.Btn_Report.Name = "Btn_Report"
        Me.Btn_Report.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Report.TabIndex = 5
        Me.Btn_Report.Text = "查詢"
        Me.Btn_Report.UseVisualStyleBackColor = False
        '
        'Target_ListBox
        '
        Me.Target_ListBox.FormattingEnabled = True
        Me.Target_ListBox.ItemHeight = 12
        Me.Target_ListBox.Location = New System.Drawing.Point(91, 288)
        Me.Target_ListBox.Name = "Target_ListBox"
        Me.Target_ListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Target_ListBox.Size = New System.Drawing.Size(115, 160)
        Me.Target_ListBox.TabIndex = 4
        '
        'Com_Target
        '
        Me.Com_Target.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Com_Target.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Com_Target.FormattingEnabled = True
        Me.Com_Target.Items.AddRange(New Object() {"車輛", "路線", "駕駛員"})
        Me.Com_Target.Location = New System.Drawing.Point(91, 251)
        Me.Com_Target.Name = "Com_Target"
        Me.Com_Target.Size = New System.Drawing.Size(115, 20)
        Me.Com_Target.TabIndex = 3
        '
        'Com_Station
        '
        Me.Com_Station.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Com_Station.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Com_Station.FormattingEnabled = True
        Me.Com_Station.Location = New System.Drawing.Point(91, 217)
        Me.Com_Station.Name = "Com_Station"
        Me.Com_Station.Size = New System.Drawing.Size(115, 20)
        Me.Com_Station.TabIndex = 2
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(91, 114)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(115, 22)
        Me.DateTimePicker2.TabIndex = 1
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(91, 82)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(115, 22)
        Me.DateTimePicker1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(753, 519)
        Me.Panel1.TabIndex = 5
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView1.Location = New System.Drawing.Point(0, 28)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.Size = New System.Drawing.Size(752, 492)
        Me.DataGridView1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(752, 28)
        Me.Label1.TabIndex = 4
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Detail_ToolStrip, Me.Abridge_ToolStrip, Me.Print_ToolStrip})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(119, 70)
        '
        'Detail_ToolStrip
        '
        Me.Detail_ToolStrip.Enabled = False
        Me.Detail_ToolStrip.Name = "Detail_ToolStrip"
        Me.Detail_ToolStrip.Size = New System.Drawing.Size(118, 22)
        Me.Detail_ToolStrip.Text = "詳細資料"
        '
        'Abridge_ToolStrip
        '
        Me.Abridge_ToolStrip.Name = "Abridge_ToolStrip"
        Me.Abridge_ToolStrip.Size = New System.Drawing.Size(118, 22)
        Me.Abridge_ToolStrip.Text = "簡易資料"
        '
        'Print_ToolStrip
        '
        Me.Print_ToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Print_ToolStrip.Enabled = False
        Me.Print_ToolStrip.Name = "Print_ToolStrip"
        Me.Print_ToolStrip.Size = New System.Drawing.Size(118, 22)
        Me.Print_ToolStrip.Text = "列印"
        Me.Print_ToolStrip.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'Detail_Abnormal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(992, 523)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 550)
        Me.MinimumSize = New System.Drawing.Size(1000, 550)
        Me.Name = "Detail_Abnormal"
        Me.Text = "Detail_Abnormal"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Btn_Report As System.Windows.Forms.Button
    Friend WithEvents Target_ListBox As System.Windows.Forms.ListBox
    Friend WithEvents Com_Target As System.Windows.Forms.ComboBox
    Friend WithEvents Com_Station As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Detail_ToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abridge_ToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Print_ToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Day4 As System.Windows.Forms.Button
    Friend WithEvents Btn_Day3 As System.Windows.Forms.Button
    Friend WithEvents Btn_Day2 As System.Windows.Forms.Button
    Friend WithEvents Btn_Day1 As System.Windows.Forms.Button
End Class
