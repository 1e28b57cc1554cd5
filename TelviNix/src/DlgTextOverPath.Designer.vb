<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgTextOverPath
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.TxtPathText = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TxtPathText
        '
        Me.TxtPathText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtPathText.Location = New System.Drawing.Point(0, 0)
        Me.TxtPathText.Multiline = True
        Me.TxtPathText.Name = "TxtPathText"
        Me.TxtPathText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtPathText.Size = New System.Drawing.Size(283, 163)
        Me.TxtPathText.TabIndex = 0
        Me.TxtPathText.WordWrap = False
        '
        'DlgTextOverPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(283, 163)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtPathText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "DlgTextOverPath"
        Me.Text = "Type Your Text Here"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtPathText As System.Windows.Forms.TextBox
End Class
