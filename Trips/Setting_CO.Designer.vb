<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting_CO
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
        Me.CO_ListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader_CO_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_CO_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Add = New System.Windows.Forms.Button()
        Me.Edit = New System.Windows.Forms.Button()
        Me.Del = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CO_ListView
        '
        Me.CO_ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CO_ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_CO_1, Me.ColumnHeader_CO_2})
        Me.CO_ListView.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CO_ListView.FullRowSelect = True
        Me.CO_ListView.GridLines = True
        Me.CO_ListView.HideSelection = False
        Me.CO_ListView.Location = New System.Drawing.Point(0, 70)
        Me.CO_ListView.MultiSelect = False
        Me.CO_ListView.Name = "CO_ListView"
        Me.CO_ListView.Size = New System.Drawing.Size(941, 451)
        Me.CO_ListView.TabIndex = 17
        Me.CO_ListView.UseCompatibleStateImageBehavior = False
        Me.CO_ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_CO_1
        '
        Me.ColumnHeader_CO_1.Text = "主管機關"
        Me.ColumnHeader_CO_1.Width = 206
        '
        'ColumnHeader_CO_2
        '
        Me.ColumnHeader_CO_2.Text = "說明"
        Me.ColumnHeader_CO_2.Width = 661
        '
        'Add
        '
        Me.Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Add.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Add.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Add.Location = New System.Drawing.Point(259, 550)
        Me.Add.Name = "Add"
        Me.Add.Size = New System.Drawing.Size(91, 30)
        Me.Add.TabIndex = 18
        Me.Add.Text = "新增"
        Me.Add.UseVisualStyleBackColor = False
        '
        'Edit
        '
        Me.Edit.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Edit.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Edit.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Edit.Location = New System.Drawing.Point(372, 550)
        Me.Edit.Name = "Edit"
        Me.Edit.Size = New System.Drawing.Size(91, 30)
        Me.Edit.TabIndex = 19
        Me.Edit.Text = "修改"
        Me.Edit.UseVisualStyleBackColor = False
        '
        'Del
        '
        Me.Del.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Del.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Del.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Del.Location = New System.Drawing.Point(605, 550)
        Me.Del.Name = "Del"
        Me.Del.Size = New System.Drawing.Size(91, 30)
        Me.Del.TabIndex = 20
        Me.Del.Text = "刪除"
        Me.Del.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(950, 70)
        Me.Panel1.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(14, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 41)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "主管機關設定"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Setting_CO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(942, 603)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Del)
        Me.Controls.Add(Me.Edit)
        Me.Controls.Add(Me.Add)
        Me.Controls.Add(Me.CO_ListView)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(950, 630)
        Me.MinimumSize = New System.Drawing.Size(950, 630)
        Me.Name = "Setting_CO"
        Me.Text = "Setting_CO"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CO_ListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_CO_1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_CO_2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Add As System.Windows.Forms.Button
    Friend WithEvents Edit As System.Windows.Forms.Button
    Friend WithEvents Del As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
