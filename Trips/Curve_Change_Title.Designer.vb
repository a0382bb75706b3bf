<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Curve_Change_Title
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
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.TextBox_CarID = New System.Windows.Forms.TextBox()
        Me.TextBox_Station = New System.Windows.Forms.TextBox()
        Me.TextBox_Line = New System.Windows.Forms.TextBox()
        Me.TextBox_DriverName = New System.Windows.Forms.TextBox()
        Me.TextBox_DriverNumber = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Btn_Yes = New System.Windows.Forms.Button()
        Me.Btn_No = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(110, 90)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(250, 27)
        Me.DateTimePicker1.TabIndex = 1
        '
        'TextBox_CarID
        '
        Me.TextBox_CarID.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_CarID.Location = New System.Drawing.Point(110, 130)
        Me.TextBox_CarID.Name = "TextBox_CarID"
        Me.TextBox_CarID.Size = New System.Drawing.Size(250, 27)
        Me.TextBox_CarID.TabIndex = 2
        '
        'TextBox_Station
        '
        Me.TextBox_Station.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_Station.Location = New System.Drawing.Point(110, 170)
        Me.TextBox_Station.Name = "TextBox_Station"
        Me.TextBox_Station.Size = New System.Drawing.Size(250, 27)
        Me.TextBox_Station.TabIndex = 3
        '
        'TextBox_Line
        '
        Me.TextBox_Line.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_Line.Location = New System.Drawing.Point(110, 210)
        Me.TextBox_Line.Name = "TextBox_Line"
        Me.TextBox_Line.Size = New System.Drawing.Size(250, 27)
        Me.TextBox_Line.TabIndex = 4
        '
        'TextBox_DriverName
        '
        Me.TextBox_DriverName.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_DriverName.Location = New System.Drawing.Point(110, 250)
        Me.TextBox_DriverName.Name = "TextBox_DriverName"
        Me.TextBox_DriverName.Size = New System.Drawing.Size(250, 27)
        Me.TextBox_DriverName.TabIndex = 5
        '
        'TextBox_DriverNumber
        '
        Me.TextBox_DriverNumber.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_DriverNumber.Location = New System.Drawing.Point(110, 290)
        Me.TextBox_DriverNumber.Name = "TextBox_DriverNumber"
        Me.TextBox_DriverNumber.Size = New System.Drawing.Size(250, 27)
        Me.TextBox_DriverNumber.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(17, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 27)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "日期"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(17, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 27)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "車號"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(17, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 27)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "場站"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(17, 210)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 27)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "路線"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(17, 250)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 27)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "駕駛員"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(17, 290)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 27)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "職員編號"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_Yes
        '
        Me.Btn_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(172, 335)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Yes.TabIndex = 7
        Me.Btn_Yes.Text = "確認"
        Me.Btn_Yes.UseVisualStyleBackColor = False
        '
        'Btn_No
        '
        Me.Btn_No.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_No.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(269, 335)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(91, 30)
        Me.Btn_No.TabIndex = 8
        Me.Btn_No.Text = "取消"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(380, 70)
        Me.Panel1.TabIndex = 52
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label14.Location = New System.Drawing.Point(14, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(233, 36)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "編輯註解"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Curve_Change_Title
        '
        Me.AcceptButton = Me.Btn_Yes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.CancelButton = Me.Btn_No
        Me.ClientSize = New System.Drawing.Size(380, 385)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.TextBox_CarID)
        Me.Controls.Add(Me.TextBox_Station)
        Me.Controls.Add(Me.TextBox_Line)
        Me.Controls.Add(Me.TextBox_DriverName)
        Me.Controls.Add(Me.TextBox_DriverNumber)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Btn_No)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Curve_Change_Title"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Curve_Change_Title"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox_CarID As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Station As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Line As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_DriverName As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_DriverNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
