<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GIS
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
        Me.Trip_Box = New System.Windows.Forms.PictureBox
        CType(Me.Trip_Box, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Trip_Box
        '
        Me.Trip_Box.BackColor = System.Drawing.Color.White
        Me.Trip_Box.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Trip_Box.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Trip_Box.Location = New System.Drawing.Point(0, 0)
        Me.Trip_Box.Name = "Trip_Box"
        Me.Trip_Box.Size = New System.Drawing.Size(344, 328)
        Me.Trip_Box.TabIndex = 0
        Me.Trip_Box.TabStop = False
        '
        'GIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 328)
        Me.Controls.Add(Me.Trip_Box)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(350, 350)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 350)
        Me.Name = "GIS"
        Me.Text = "行車曲線圖 - 對應地圖"
        CType(Me.Trip_Box, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Trip_Box As System.Windows.Forms.PictureBox

End Class
