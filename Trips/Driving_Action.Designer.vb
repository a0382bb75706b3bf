<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Driving_Action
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
      Me.components = New System.ComponentModel.Container
      Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
      Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
      Me.Target_ListBox = New System.Windows.Forms.ListBox
      Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
      Me.Panel2 = New System.Windows.Forms.Panel
      Me.Label6 = New System.Windows.Forms.Label
      Me.Btn_Report = New System.Windows.Forms.Button
      Me.Label5 = New System.Windows.Forms.Label
      Me.Label4 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.Label2 = New System.Windows.Forms.Label
      Me.Com_Station = New System.Windows.Forms.ComboBox
      Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
      Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
      Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
      Me.Panel1 = New System.Windows.Forms.Panel
      Me.DataGridView1 = New System.Windows.Forms.DataGridView
      Me.Label1 = New System.Windows.Forms.Label
      Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.Save_ToolStrip = New System.Windows.Forms.ToolStripMenuItem
      Me.Lab_Watting = New System.Windows.Forms.Label
      Me.SplitContainer1.Panel1.SuspendLayout()
      Me.SplitContainer1.Panel2.SuspendLayout()
      Me.SplitContainer1.SuspendLayout()
      Me.Panel2.SuspendLayout()
      Me.Panel1.SuspendLayout()
      CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.ContextMenuStrip1.SuspendLayout()
      Me.SuspendLayout()
      '
      'Target_ListBox
      '
      Me.Target_ListBox.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.Target_ListBox.FormattingEnabled = True
      Me.Target_ListBox.ItemHeight = 12
      Me.Target_ListBox.Location = New System.Drawing.Point(91, 216)
      Me.Target_ListBox.Name = "Target_ListBox"
      Me.Target_ListBox.Size = New System.Drawing.Size(115, 232)
      Me.Target_ListBox.TabIndex = 7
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
      Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_Report)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Target_ListBox)
      Me.SplitContainer1.Panel1.Controls.Add(Me.Com_Station)
      Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker3)
      Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker1)
      Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker2)
      '
      'SplitContainer1.Panel2
      '
      Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
      Me.SplitContainer1.Size = New System.Drawing.Size(992, 523)
      Me.SplitContainer1.SplitterDistance = 233
      Me.SplitContainer1.SplitterWidth = 2
      Me.SplitContainer1.TabIndex = 3
      '
      'Panel2
      '
      Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
      Me.Panel2.Controls.Add(Me.Label6)
      Me.Panel2.Location = New System.Drawing.Point(0, 0)
      Me.Panel2.Name = "Panel2"
      Me.Panel2.Size = New System.Drawing.Size(230, 73)
      Me.Panel2.TabIndex = 81
      '
      'Label6
      '
      Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
      Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Label6.Location = New System.Drawing.Point(0, 15)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(230, 43)
      Me.Label6.TabIndex = 74
      Me.Label6.Text = "行車行為分析表"
      Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'Btn_Report
      '
      Me.Btn_Report.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
      Me.Btn_Report.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
      Me.Btn_Report.FlatAppearance.BorderSize = 0
      Me.Btn_Report.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
      Me.Btn_Report.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
      Me.Btn_Report.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
      Me.Btn_Report.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Btn_Report.Location = New System.Drawing.Point(91, 469)
      Me.Btn_Report.Name = "Btn_Report"
      Me.Btn_Report.Size = New System.Drawing.Size(91, 30)
      Me.Btn_Report.TabIndex = 12
      Me.Btn_Report.Text = "查詢"
      Me.Btn_Report.UseVisualStyleBackColor = False
      '
      'Label5
      '
      Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
      Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Label5.Location = New System.Drawing.Point(18, 216)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(65, 23)
      Me.Label5.TabIndex = 76
      Me.Label5.Text = "目標車輛"
      Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Label4
      '
      Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
      Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Label4.Location = New System.Drawing.Point(18, 180)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(65, 23)
      Me.Label4.TabIndex = 75
      Me.Label4.Text = "所屬場站"
      Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Label3
      '
      Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
      Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Label3.Location = New System.Drawing.Point(18, 113)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(65, 23)
      Me.Label3.TabIndex = 74
      Me.Label3.Text = "時間區段"
      Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Label2
      '
      Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
      Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
      Me.Label2.Location = New System.Drawing.Point(18, 81)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(65, 23)
      Me.Label2.TabIndex = 73
      Me.Label2.Text = "資料日期"
      Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Com_Station
      '
      Me.Com_Station.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer))
      Me.Com_Station.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.Com_Station.FormattingEnabled = True
      Me.Com_Station.Location = New System.Drawing.Point(91, 182)
      Me.Com_Station.Name = "Com_Station"
      Me.Com_Station.Size = New System.Drawing.Size(115, 20)
      Me.Com_Station.TabIndex = 4
      '
      'DateTimePicker3
      '
      Me.DateTimePicker3.CustomFormat = "HH:mm:ss"
      Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
      Me.DateTimePicker3.Location = New System.Drawing.Point(91, 145)
      Me.DateTimePicker3.Name = "DateTimePicker3"
      Me.DateTimePicker3.ShowUpDown = True
      Me.DateTimePicker3.Size = New System.Drawing.Size(115, 22)
      Me.DateTimePicker3.TabIndex = 5
      '
      'DateTimePicker1
      '
      Me.DateTimePicker1.Location = New System.Drawing.Point(91, 82)
      Me.DateTimePicker1.Name = "DateTimePicker1"
      Me.DateTimePicker1.Size = New System.Drawing.Size(115, 22)
      Me.DateTimePicker1.TabIndex = 1
      '
      'DateTimePicker2
      '
      Me.DateTimePicker2.CustomFormat = "HH:mm:ss"
      Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
      Me.DateTimePicker2.Location = New System.Drawing.Point(91, 114)
      Me.DateTimePicker2.Name = "DateTimePicker2"
      Me.DateTimePicker2.ShowUpDown = True
      Me.DateTimePicker2.Size = New System.Drawing.Size(115, 22)
      Me.DateTimePicker2.TabIndex = 4
      Me.DateTimePicker2.Value = New Date(2011, 9, 26, 15, 50, 35, 0)
      '
      'Panel1
      '
      Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
      Me.Panel1.Controls.Add(Me.Label1)
      Me.Panel1.Controls.Add(Me.DataGridView1)
      Me.Panel1.Controls.Add(Me.Lab_Watting)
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
      DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
      DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
      DataGridViewCellStyle1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
      DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
      DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
      DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
      DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
      Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
      Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
      DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
      DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
      DataGridViewCellStyle2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
      DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
      DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
      DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
      DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
      Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
      Me.DataGridView1.Location = New System.Drawing.Point(0, 28)
      Me.DataGridView1.MultiSelect = False
      Me.DataGridView1.Name = "DataGridView1"
      Me.DataGridView1.ReadOnly = True
      Me.DataGridView1.RowTemplate.Height = 24
      Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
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
      Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Save_ToolStrip})
      Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
      Me.ContextMenuStrip1.Size = New System.Drawing.Size(95, 26)
      '
      'Save_ToolStrip
      '
      Me.Save_ToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
      Me.Save_ToolStrip.Enabled = False
      Me.Save_ToolStrip.Name = "Save_ToolStrip"
      Me.Save_ToolStrip.Size = New System.Drawing.Size(94, 22)
      Me.Save_ToolStrip.Text = "儲存"
      Me.Save_ToolStrip.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
      '
      'Lab_Watting
      '
      Me.Lab_Watting.Dock = System.Windows.Forms.DockStyle.Fill
      Me.Lab_Watting.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
      Me.Lab_Watting.Location = New System.Drawing.Point(0, 0)
      Me.Lab_Watting.Name = "Lab_Watting"
      Me.Lab_Watting.Size = New System.Drawing.Size(753, 519)
      Me.Lab_Watting.TabIndex = 5
      Me.Lab_Watting.Text = "儲存中，請稍後‧‧‧"
      Me.Lab_Watting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'Driving_Action
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.SystemColors.ButtonShadow
      Me.ClientSize = New System.Drawing.Size(992, 523)
      Me.Controls.Add(Me.SplitContainer1)
      Me.MaximizeBox = False
      Me.MaximumSize = New System.Drawing.Size(1000, 550)
      Me.MinimumSize = New System.Drawing.Size(1000, 550)
      Me.Name = "Driving_Action"
      Me.Text = "Driving_Action"
      Me.SplitContainer1.Panel1.ResumeLayout(False)
      Me.SplitContainer1.Panel2.ResumeLayout(False)
      Me.SplitContainer1.ResumeLayout(False)
      Me.Panel2.ResumeLayout(False)
      Me.Panel1.ResumeLayout(False)
      CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ContextMenuStrip1.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents Target_ListBox As System.Windows.Forms.ListBox
   Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
   Friend WithEvents Com_Station As System.Windows.Forms.ComboBox
   Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
   Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
   Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
   Friend WithEvents Btn_Report As System.Windows.Forms.Button
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
   Friend WithEvents Save_ToolStrip As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Panel2 As System.Windows.Forms.Panel
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents Lab_Watting As System.Windows.Forms.Label
End Class
