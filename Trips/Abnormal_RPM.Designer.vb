<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Abnormal_RPM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Abnormal_RPM))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.RPM1_Interval = New System.Windows.Forms.TextBox()
        Me.RPM1_Endure_Time = New System.Windows.Forms.TextBox()
        Me.RPM1_Check_Value = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RPM1_Enable = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(86, 170)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 27)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "轉限間隔時間 (秒)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(86, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 27)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "轉限持續時間 (秒)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(90, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 27)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "轉限 (RPM)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(251, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 27)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "啟用"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button2.Location = New System.Drawing.Point(179, 222)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 30)
        Me.Button2.TabIndex = 50
        Me.Button2.Text = "離開"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.Location = New System.Drawing.Point(73, 222)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 30)
        Me.Button1.TabIndex = 49
        Me.Button1.Text = "儲存"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'RPM1_Interval
        '
        Me.RPM1_Interval.BackColor = System.Drawing.Color.White
        Me.RPM1_Interval.Enabled = False
        Me.RPM1_Interval.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.RPM1_Interval.Location = New System.Drawing.Point(214, 175)
        Me.RPM1_Interval.Name = "RPM1_Interval"
        Me.RPM1_Interval.Size = New System.Drawing.Size(56, 22)
        Me.RPM1_Interval.TabIndex = 62
        Me.RPM1_Interval.Tag = "RPM1"
        '
        'RPM1_Endure_Time
        '
        Me.RPM1_Endure_Time.BackColor = System.Drawing.Color.White
        Me.RPM1_Endure_Time.Enabled = False
        Me.RPM1_Endure_Time.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.RPM1_Endure_Time.Location = New System.Drawing.Point(214, 131)
        Me.RPM1_Endure_Time.Name = "RPM1_Endure_Time"
        Me.RPM1_Endure_Time.Size = New System.Drawing.Size(56, 22)
        Me.RPM1_Endure_Time.TabIndex = 61
        Me.RPM1_Endure_Time.Tag = "RPM1"
        '
        'RPM1_Check_Value
        '
        Me.RPM1_Check_Value.BackColor = System.Drawing.Color.White
        Me.RPM1_Check_Value.Enabled = False
        Me.RPM1_Check_Value.Font = New System.Drawing.Font("新細明體", 9.0!)
        Me.RPM1_Check_Value.Location = New System.Drawing.Point(214, 87)
        Me.RPM1_Check_Value.Name = "RPM1_Check_Value"
        Me.RPM1_Check_Value.Size = New System.Drawing.Size(56, 22)
        Me.RPM1_Check_Value.TabIndex = 60
        Me.RPM1_Check_Value.Tag = "RPM1"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.Icon = CType(resources.GetObject("ErrorProvider1.Icon"), System.Drawing.Icon)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.RPM1_Enable)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(301, 66)
        Me.Panel1.TabIndex = 86
        '
        'RPM1_Enable
        '
        Me.RPM1_Enable.AutoSize = True
        Me.RPM1_Enable.BackColor = System.Drawing.Color.Transparent
        Me.RPM1_Enable.ForeColor = System.Drawing.Color.White
        Me.RPM1_Enable.Location = New System.Drawing.Point(230, 27)
        Me.RPM1_Enable.Name = "RPM1_Enable"
        Me.RPM1_Enable.Size = New System.Drawing.Size(15, 14)
        Me.RPM1_Enable.TabIndex = 85
        Me.RPM1_Enable.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(14, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 34)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "轉速設定"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Abnormal_RPM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(302, 273)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RPM1_Enable)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RPM1_Interval)
        Me.Controls.Add(Me.RPM1_Endure_Time)
        Me.Controls.Add(Me.RPM1_Check_Value)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(310, 300)
        Me.MinimumSize = New System.Drawing.Size(310, 300)
        Me.Name = "Abnormal_RPM"
        Me.Text = "Abnormal_RPM"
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
    Friend WithEvents RPM1_Interval As System.Windows.Forms.TextBox
    Friend WithEvents RPM1_Endure_Time As System.Windows.Forms.TextBox
    Friend WithEvents RPM1_Check_Value As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RPM1_Enable As System.Windows.Forms.CheckBox
End Class
