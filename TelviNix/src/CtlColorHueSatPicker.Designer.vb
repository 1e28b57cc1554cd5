<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorHueSatPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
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
        Me.CtlColorWheel1 = New TelviNix.CtlColorWheel()
        Me.SuspendLayout()
        '
        'CtlColorWheel1
        '
        Me.CtlColorWheel1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlColorWheel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlColorWheel1.Location = New System.Drawing.Point(0, 0)
        Me.CtlColorWheel1.Name = "CtlColorWheel1"
        Me.CtlColorWheel1.Size = New System.Drawing.Size(205, 200)
        Me.CtlColorWheel1.TabIndex = 0
        Me.CtlColorWheel1.WheelMargins = "0"
        '
        'CtlColorHueSatPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlColorWheel1)
        Me.Name = "CtlColorHueSatPicker"
        Me.Size = New System.Drawing.Size(205, 200)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlColorWheel1 As TelviNix.CtlColorWheel

End Class
