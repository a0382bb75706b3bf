<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting_System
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
        Me.TextBox_Path = New System.Windows.Forms.TextBox()
        Me.Btn_Path = New System.Windows.Forms.Button()
        Me.CheckBox_SaveFile = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_Path
        '
        Me.TextBox_Path.BackColor = System.Drawing.Color.White
        Me.TextBox_Path.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_Path.Location = New System.Drawing.Point(100, 98)
        Me.TextBox_Path.Name = "TextBox_Path"
        Me.TextBox_Path.Size = New System.Drawing.Size(260, 27)
        Me.TextBox_Path.TabIndex = 16
        '
        'Btn_Path
        '
        Me.Btn_Path.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Path.FlatAppearance.BorderSize = 0
        Me.Btn_Path.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Path.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Path.Location = New System.Drawing.Point(370, 96)
        Me.Btn_Path.Name = "Btn_Path"
        Me.Btn_Path.Size = New System.Drawing.Size(100, 30)
        Me.Btn_Path.TabIndex = 17
        Me.Btn_Path.Text = "選擇資料夾"
        Me.Btn_Path.UseVisualStyleBackColor = False
        '
        'CheckBox_SaveFile
        '
        Me.CheckBox_SaveFile.AutoSize = True
        Me.CheckBox_SaveFile.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.CheckBox_SaveFile.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.CheckBox_SaveFile.Location = New System.Drawing.Point(100, 150)
        Me.CheckBox_SaveFile.Name = "CheckBox_SaveFile"
        Me.CheckBox_SaveFile.TabIndex = 18
        Me.CheckBox_SaveFile.Text = "分析後保留原始檔案"
        Me.CheckBox_SaveFile.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button2.Location = New System.Drawing.Point(379, 200)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 30)
        Me.Button2.TabIndex = 92
        Me.Button2.Text = "關閉"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button3.Location = New System.Drawing.Point(282, 200)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(91, 30)
        Me.Button3.TabIndex = 91
        Me.Button3.Text = "確認"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label0.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label0.Location = New System.Drawing.Point(12, 98)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(82, 27)
        Me.Label0.TabIndex = 93
        Me.Label0.Text = "儲存路徑"
        Me.Label0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(492, 73)
        Me.Panel1.TabIndex = 101
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label8.Location = New System.Drawing.Point(15, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(220, 43)
        Me.Label8.TabIndex = 92
        Me.Label8.Text = "資料擷取儲存"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Setting_System
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(492, 250)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.CheckBox_SaveFile)
        Me.Controls.Add(Me.Btn_Path)
        Me.Controls.Add(Me.TextBox_Path)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setting_System"
        Me.Text = "Setting_System"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_Path As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Path As System.Windows.Forms.Button
    Friend WithEvents CheckBox_SaveFile As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
