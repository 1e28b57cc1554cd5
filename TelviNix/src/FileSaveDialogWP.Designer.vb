<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileSaveDialogWP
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CtlPreviewDialog1 = New TelviNix.CtlPreviewDialog()
        Me.SuspendLayout()
        '
        'CtlPreviewDialog1
        '
        Me.CtlPreviewDialog1.CurrentFolder = "C:\Documents and Settings\Sample User\שולחן העבודה"
        Me.CtlPreviewDialog1.DialogType = TelviNix.CtlPreviewDialog_DialogType.OpenDialog
        Me.CtlPreviewDialog1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPreviewDialog1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPreviewDialog1.MaxSelectedItemsAllowed = CType(10, Long)
        Me.CtlPreviewDialog1.MultiSelect = True
        Me.CtlPreviewDialog1.Name = "CtlPreviewDialog1"
        Me.CtlPreviewDialog1.Size = New System.Drawing.Size(702, 422)
        Me.CtlPreviewDialog1.TabIndex = 0
        '
        'FileSaveDialogWP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 422)
        Me.Controls.Add(Me.CtlPreviewDialog1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FileSaveDialogWP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Save As"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlPreviewDialog1 As TelviNix.CtlPreviewDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
