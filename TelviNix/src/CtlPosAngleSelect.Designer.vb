<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPosAngleSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PicMain = New System.Windows.Forms.PictureBox()
        Me.TimerScrollStableValue = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PicMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicMain
        '
        Me.PicMain.Location = New System.Drawing.Point(18, 22)
        Me.PicMain.Name = "PicMain"
        Me.PicMain.Size = New System.Drawing.Size(100, 50)
        Me.PicMain.TabIndex = 0
        Me.PicMain.TabStop = False
        '
        'TimerScrollStableValue
        '
        Me.TimerScrollStableValue.Interval = 250
        '
        'CtlPosAngleSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicMain)
        Me.Name = "CtlPosAngleSelect"
        CType(Me.PicMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicMain As System.Windows.Forms.PictureBox
    Friend WithEvents TimerScrollStableValue As System.Windows.Forms.Timer

End Class
