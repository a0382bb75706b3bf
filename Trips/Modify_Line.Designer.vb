<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Modify_Line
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
        Me.Line_Name = New System.Windows.Forms.TextBox
        Me.Line_Desc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn_No = New System.Windows.Forms.Button
        Me.Btn_Yes = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Line_Name
        '
        Me.Line_Name.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Line_Name.Location = New System.Drawing.Point(88, 82)
        Me.Line_Name.Name = "Line_Name"
        Me.Line_Name.Size = New System.Drawing.Size(325, 22)
        Me.Line_Name.TabIndex = 9
        '
        'Line_Desc
        '
        Me.Line_Desc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Line_Desc.Location = New System.Drawing.Point(88, 118)
        Me.Line_Desc.Multiline = True
        Me.Line_Desc.Name = "Line_Desc"
        Me.Line_Desc.Size = New System.Drawing.Size(325, 80)
        Me.Line_Desc.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(17, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 27)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "附註"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_No
        '
        Me.Btn_No.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(322, 223)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(91, 30)
        Me.Btn_No.TabIndex = 29
        Me.Btn_No.Text = "關閉"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Btn_Yes
        '
        Me.Btn_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(195, 223)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Yes.TabIndex = 28
        Me.Btn_Yes.Text = "新增"
        Me.Btn_Yes.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(17, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 27)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "路線"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label14.Location = New System.Drawing.Point(14, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(233, 36)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "路線基本資料設定"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 70)
        Me.Panel1.TabIndex = 52
        '
        'Modify_Line
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(432, 273)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Line_Name)
        Me.Controls.Add(Me.Line_Desc)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(440, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 300)
        Me.Name = "Modify_Line"
        Me.Text = "Modify_Line"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Line_Name As System.Windows.Forms.TextBox
    Friend WithEvents Line_Desc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
