<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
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
        Me.Label_Version = New System.Windows.Forms.Label()
        Me.Btn_Login = New System.Windows.Forms.Button()
        Me.MaskedTextBox1 = New System.Windows.Forms.TextBox()
        Me.AccountTextBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_Leave = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label_Version
        '
        Me.Label_Version.BackColor = System.Drawing.Color.Transparent
        Me.Label_Version.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label_Version.ForeColor = System.Drawing.Color.Transparent
        Me.Label_Version.Location = New System.Drawing.Point(0, 365)
        Me.Label_Version.Name = "Label_Version"
        Me.Label_Version.Size = New System.Drawing.Size(135, 25)
        Me.Label_Version.TabIndex = 0
        Me.Label_Version.Text = "Version {0}.{1}.{2}.{3}"
        Me.Label_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Login
        '
        Me.Btn_Login.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Login.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Login.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Login.Location = New System.Drawing.Point(86, 318)
        Me.Btn_Login.Name = "Btn_Login"
        Me.Btn_Login.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Login.TabIndex = 2
        Me.Btn_Login.Text = "登入"
        Me.Btn_Login.UseVisualStyleBackColor = False
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MaskedTextBox1.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MaskedTextBox1.Location = New System.Drawing.Point(150, 277)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9733)
        Me.MaskedTextBox1.Size = New System.Drawing.Size(139, 26)
        Me.MaskedTextBox1.TabIndex = 18
        '
        'AccountTextBox1
        '
        Me.AccountTextBox1.DropDownHeight = 50
        Me.AccountTextBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AccountTextBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AccountTextBox1.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.AccountTextBox1.FormattingEnabled = True
        Me.AccountTextBox1.IntegralHeight = False
        Me.AccountTextBox1.ItemHeight = 19
        Me.AccountTextBox1.Items.AddRange(New Object() {"管理者"})
        Me.AccountTextBox1.Location = New System.Drawing.Point(150, 236)
        Me.AccountTextBox1.Name = "AccountTextBox1"
        Me.AccountTextBox1.Size = New System.Drawing.Size(139, 27)
        Me.AccountTextBox1.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(83, 236)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 27)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "帳號："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(83, 276)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 27)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "密碼："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Leave
        '
        Me.Btn_Leave.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Leave.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Leave.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Leave.Location = New System.Drawing.Point(198, 318)
        Me.Btn_Leave.Name = "Btn_Leave"
        Me.Btn_Leave.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Leave.TabIndex = 21
        Me.Btn_Leave.Text = "離開"
        Me.Btn_Leave.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(310, 365)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 25)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "範例公司"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(392, 400)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Btn_Leave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.AccountTextBox1)
        Me.Controls.Add(Me.Btn_Login)
        Me.Controls.Add(Me.Label_Version)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 427)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 427)
        Me.Name = "Login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_Version As System.Windows.Forms.Label
    Friend WithEvents Btn_Login As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AccountTextBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Leave As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
