<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Analysis_Message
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Analysis_Message))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Print_ToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.Date_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Car_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Car_Engine = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Distance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Trip_Count = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Work_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Idle_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Err_Count = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Set_Line = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Date_Time, Me.Car_ID, Me.Car_Engine, Me.Distance, Me.Trip_Count, Me.Work_Time, Me.Idle_Time, Me.Err_Count, Me.Set_Line})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(1006, 262)
        Me.DataGridView1.TabIndex = 2
        '
        'PrintDocument1
        '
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
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Print_ToolStrip})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 26)
        '
        'Print_ToolStrip
        '
        Me.Print_ToolStrip.Name = "Print_ToolStrip"
        Me.Print_ToolStrip.Size = New System.Drawing.Size(100, 22)
        Me.Print_ToolStrip.Text = "列印"
        '
        'Date_Time
        '
        Me.Date_Time.HeaderText = "日期"
        Me.Date_Time.Name = "Date_Time"
        '
        'Car_ID
        '
        Me.Car_ID.HeaderText = "車號"
        Me.Car_ID.Name = "Car_ID"
        '
        'Car_Engine
        '
        Me.Car_Engine.HeaderText = "引擎號碼"
        Me.Car_Engine.Name = "Car_Engine"
        '
        'Distance
        '
        Me.Distance.HeaderText = "里程"
        Me.Distance.Name = "Distance"
        '
        'Trip_Count
        '
        Me.Trip_Count.HeaderText = "趟次"
        Me.Trip_Count.Name = "Trip_Count"
        '
        'Work_Time
        '
        Me.Work_Time.HeaderText = "驅動時間"
        Me.Work_Time.Name = "Work_Time"
        '
        'Idle_Time
        '
        Me.Idle_Time.HeaderText = "怠速時間"
        Me.Idle_Time.Name = "Idle_Time"
        '
        'Err_Count
        '
        Me.Err_Count.HeaderText = "異常累計"
        Me.Err_Count.Name = "Err_Count"
        '
        'Set_Line
        '
        Me.Set_Line.HeaderText = "設定路線"
        Me.Set_Line.Name = "Set_Line"
        Me.Set_Line.Text = "設定"
        Me.Set_Line.ToolTipText = "設定路線"
        Me.Set_Line.UseColumnTextForButtonValue = True
        '
        'Analysis_Message
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1006, 262)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Analysis_Message"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As PrintPreviewDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Print_ToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Date_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Car_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Car_Engine As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Distance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Trip_Count As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Work_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Idle_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Err_Count As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Set_Line As System.Windows.Forms.DataGridViewButtonColumn
End Class
