<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting_IO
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
        Me.TextBox_D7 = New System.Windows.Forms.TextBox()
        Me.TextBox_D6 = New System.Windows.Forms.TextBox()
        Me.TextBox_D5 = New System.Windows.Forms.TextBox()
        Me.TextBox_D4 = New System.Windows.Forms.TextBox()
        Me.TextBox_D3 = New System.Windows.Forms.TextBox()
        Me.TextBox_D2 = New System.Windows.Forms.TextBox()
        Me.TextBox_D1 = New System.Windows.Forms.TextBox()
        Me.TextBox_D0 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_D7
        '
        Me.TextBox_D7.BackColor = System.Drawing.Color.White
        Me.TextBox_D7.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D7.Location = New System.Drawing.Point(320, 280)
        Me.TextBox_D7.Name = "TextBox_D7"
        Me.TextBox_D7.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D7.TabIndex = 23
        Me.TextBox_D7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D6
        '
        Me.TextBox_D6.BackColor = System.Drawing.Color.White
        Me.TextBox_D6.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D6.Location = New System.Drawing.Point(320, 219)
        Me.TextBox_D6.Name = "TextBox_D6"
        Me.TextBox_D6.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D6.TabIndex = 22
        Me.TextBox_D6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D5
        '
        Me.TextBox_D5.BackColor = System.Drawing.Color.White
        Me.TextBox_D5.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D5.Location = New System.Drawing.Point(320, 158)
        Me.TextBox_D5.Name = "TextBox_D5"
        Me.TextBox_D5.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D5.TabIndex = 21
        Me.TextBox_D5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D4
        '
        Me.TextBox_D4.BackColor = System.Drawing.Color.White
        Me.TextBox_D4.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D4.Location = New System.Drawing.Point(320, 98)
        Me.TextBox_D4.Name = "TextBox_D4"
        Me.TextBox_D4.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D4.TabIndex = 20
        Me.TextBox_D4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D3
        '
        Me.TextBox_D3.BackColor = System.Drawing.Color.White
        Me.TextBox_D3.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D3.Location = New System.Drawing.Point(75, 280)
        Me.TextBox_D3.Name = "TextBox_D3"
        Me.TextBox_D3.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D3.TabIndex = 19
        Me.TextBox_D3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D2
        '
        Me.TextBox_D2.BackColor = System.Drawing.Color.White
        Me.TextBox_D2.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D2.Location = New System.Drawing.Point(75, 220)
        Me.TextBox_D2.Name = "TextBox_D2"
        Me.TextBox_D2.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D2.TabIndex = 18
        Me.TextBox_D2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D1
        '
        Me.TextBox_D1.BackColor = System.Drawing.Color.White
        Me.TextBox_D1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D1.Location = New System.Drawing.Point(75, 158)
        Me.TextBox_D1.Name = "TextBox_D1"
        Me.TextBox_D1.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D1.TabIndex = 17
        Me.TextBox_D1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_D0
        '
        Me.TextBox_D0.BackColor = System.Drawing.Color.White
        Me.TextBox_D0.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_D0.Location = New System.Drawing.Point(75, 98)
        Me.TextBox_D0.Name = "TextBox_D0"
        Me.TextBox_D0.Size = New System.Drawing.Size(150, 27)
        Me.TextBox_D0.TabIndex = 16
        Me.TextBox_D0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.Button2.Location = New System.Drawing.Point(379, 337)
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
        Me.Button3.Location = New System.Drawing.Point(282, 337)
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
        Me.Label0.Size = New System.Drawing.Size(57, 27)
        Me.Label0.TabIndex = 93
        Me.Label0.Text = "Ｄ０"
        Me.Label0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(12, 158)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 27)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Ｄ１"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(12, 220)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 27)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Ｄ２"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(12, 280)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 27)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = "Ｄ３"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(257, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 27)
        Me.Label4.TabIndex = 97
        Me.Label4.Text = "Ｄ４"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(257, 158)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 27)
        Me.Label5.TabIndex = 98
        Me.Label5.Text = "Ｄ５"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(257, 220)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 27)
        Me.Label6.TabIndex = 99
        Me.Label6.Text = "Ｄ６"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(257, 280)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 27)
        Me.Label7.TabIndex = 100
        Me.Label7.Text = "Ｄ７"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label8.Size = New System.Drawing.Size(132, 43)
        Me.Label8.TabIndex = 92
        Me.Label8.Text = "參數設定"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Setting_IO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(492, 396)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox_D7)
        Me.Controls.Add(Me.TextBox_D6)
        Me.Controls.Add(Me.TextBox_D5)
        Me.Controls.Add(Me.TextBox_D4)
        Me.Controls.Add(Me.TextBox_D3)
        Me.Controls.Add(Me.TextBox_D2)
        Me.Controls.Add(Me.TextBox_D1)
        Me.Controls.Add(Me.TextBox_D0)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 423)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 350)
        Me.Name = "Setting_IO"
        Me.Text = "Setting_IO"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_D7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_D0 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
