<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting_Mapping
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
        Me.Map_ListView = New System.Windows.Forms.ListView
        Me.ColumnHeader_Map_1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Map_2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Map_3 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'Map_ListView
        '
        Me.Map_ListView.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.Map_ListView.AllowColumnReorder = True
        Me.Map_ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Map_1, Me.ColumnHeader_Map_2, Me.ColumnHeader_Map_3})
        Me.Map_ListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Map_ListView.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Map_ListView.FullRowSelect = True
        Me.Map_ListView.GridLines = True
        Me.Map_ListView.Location = New System.Drawing.Point(0, 0)
        Me.Map_ListView.Name = "Map_ListView"
        Me.Map_ListView.Size = New System.Drawing.Size(792, 373)
        Me.Map_ListView.TabIndex = 2
        Me.Map_ListView.UseCompatibleStateImageBehavior = False
        Me.Map_ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Map_1
        '
        Me.ColumnHeader_Map_1.Text = "場站"
        Me.ColumnHeader_Map_1.Width = 166
        '
        'ColumnHeader_Map_2
        '
        Me.ColumnHeader_Map_2.Text = "車牌"
        Me.ColumnHeader_Map_2.Width = 176
        '
        'ColumnHeader_Map_3
        '
        Me.ColumnHeader_Map_3.Text = "駕駛員"
        Me.ColumnHeader_Map_3.Width = 182
        '
        'Setting_Mapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 373)
        Me.Controls.Add(Me.Map_ListView)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 400)
        Me.MinimumSize = New System.Drawing.Size(800, 400)
        Me.Name = "Setting_Mapping"
        Me.Text = "Setting_Mapping"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Map_ListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_Map_1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Map_2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Map_3 As System.Windows.Forms.ColumnHeader
End Class
