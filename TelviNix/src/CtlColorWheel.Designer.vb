<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorWheel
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
        Me.PicColorWheel = New System.Windows.Forms.PictureBox()
        CType(Me.PicColorWheel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicColorWheel
        '
        Me.PicColorWheel.BackColor = System.Drawing.SystemColors.Control
        Me.PicColorWheel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicColorWheel.Location = New System.Drawing.Point(0, 0)
        Me.PicColorWheel.Name = "PicColorWheel"
        Me.PicColorWheel.Size = New System.Drawing.Size(165, 163)
        Me.PicColorWheel.TabIndex = 0
        Me.PicColorWheel.TabStop = False
        '
        'CtlColorWheel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PicColorWheel)
        Me.Name = "CtlColorWheel"
        Me.Size = New System.Drawing.Size(165, 163)
        CType(Me.PicColorWheel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicColorWheel As System.Windows.Forms.PictureBox

End Class
