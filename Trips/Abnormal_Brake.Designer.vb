<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Abnormal_Brake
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Abnormal_Brake))
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Brake_Interval = New System.Windows.Forms.TextBox
        Me.Brake_Enable = New System.Windows.Forms.CheckBox
        Me.Brake_Endure_Time = New System.Windows.Forms.TextBox
        Me.Brake_Check_Value = New System.Windows.Forms.TextBox
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(22, 188)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(186, 27)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "減速間隔時間 (秒)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(22, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 27)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "減速持續時間 (秒)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(22, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(186, 27)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "每秒(s)瞬間降低時速(km/hr)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(251, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 27)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "啟用"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button2.Location = New System.Drawing.Point(179, 234)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 30)
        Me.Button2.TabIndex = 74
        Me.Button2.Text = "離開"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.Location = New System.Drawing.Point(73, 234)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 30)
        Me.Button1.TabIndex = 73
        Me.Button1.Text = "儲存"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Brake_Interval
        '
        Me.Brake_Interval.BackColor = System.Drawing.Color.White
        Me.Brake_Interval.Enabled = False
        Me.Brake_Interval.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.Brake_Interval.Location = New System.Drawing.Point(214, 191)
        Me.Brake_Interval.Name = "Brake_Interval"
        Me.Brake_Interval.Size = New System.Drawing.Size(56, 22)
        Me.Brake_Interval.TabIndex = 82
        Me.Brake_Interval.Tag = "Brake"
        '
        'Brake_Enable
        '
        Me.Brake_Enable.AutoSize = True
        Me.Brake_Enable.BackColor = System.Drawing.Color.Transparent
        Me.Brake_Enable.ForeColor = System.Drawing.Color.Transparent
        Me.Brake_Enable.Location = New System.Drawing.Point(230, 27)
        Me.Brake_Enable.Name = "Brake_Enable"
        Me.Brake_Enable.Size = New System.Drawing.Size(15, 14)
        Me.Brake_Enable.TabIndex = 79
        Me.Brake_Enable.UseVisualStyleBackColor = False
        '
        'Brake_Endure_Time
        '
        Me.Brake_Endure_Time.BackColor = System.Drawing.Color.White
        Me.Brake_Endure_Time.Enabled = False
        Me.Brake_Endure_Time.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.Brake_Endure_Time.Location = New System.Drawing.Point(214, 147)
        Me.Brake_Endure_Time.Name = "Brake_Endure_Time"
        Me.Brake_Endure_Time.Size = New System.Drawing.Size(56, 22)
        Me.Brake_Endure_Time.TabIndex = 81
        Me.Brake_Endure_Time.Tag = "Brake"
        '
        'Brake_Check_Value
        '
        Me.Brake_Check_Value.BackColor = System.Drawing.Color.White
        Me.Brake_Check_Value.Enabled = False
        Me.Brake_Check_Value.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.Brake_Check_Value.Location = New System.Drawing.Point(214, 104)
        Me.Brake_Check_Value.Name = "Brake_Check_Value"
        Me.Brake_Check_Value.Size = New System.Drawing.Size(56, 22)
        Me.Brake_Check_Value.TabIndex = 80
        Me.Brake_Check_Value.Tag = "Brake"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.Icon = CType(resources.GetObject("ErrorProvider1.Icon"), System.Drawing.Icon)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(14, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 34)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "急減速設定"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label6.Location = New System.Drawing.Point(17, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(277, 20)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "公車急煞車一般約每秒降低 15 km/hr 以上就很明顯"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Brake_Enable)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(301, 88)
        Me.Panel1.TabIndex = 85
        '
        'Abnormal_Brake
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(302, 283)
        Me.Controls.Add(Me.Brake_Enable)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Brake_Interval)
        Me.Controls.Add(Me.Brake_Endure_Time)
        Me.Controls.Add(Me.Brake_Check_Value)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(310, 310)
        Me.MinimumSize = New System.Drawing.Size(310, 310)
        Me.Name = "Abnormal_Brake"
        Me.Text = "Abnormal_Brake"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Brake_Interval As System.Windows.Forms.TextBox
    Friend WithEvents Brake_Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Brake_Endure_Time As System.Windows.Forms.TextBox
    Friend WithEvents Brake_Check_Value As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
