<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPosThubmInfo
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
    Me.LblInfo = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'LblInfo
    '
    Me.LblInfo.Dock = System.Windows.Forms.DockStyle.Fill
    Me.LblInfo.Location = New System.Drawing.Point(0, 0)
    Me.LblInfo.Name = "LblInfo"
    Me.LblInfo.Size = New System.Drawing.Size(168, 158)
    Me.LblInfo.TabIndex = 0
    '
    'CtlPosThubmInfo
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.LblInfo)
    Me.Name = "CtlPosThubmInfo"
    Me.Size = New System.Drawing.Size(168, 158)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents LblInfo As System.Windows.Forms.Label

End Class
