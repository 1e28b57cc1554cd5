<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPosThubmView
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
    Me.PicPreview = New System.Windows.Forms.PictureBox
    Me.LblLoadInfo = New System.Windows.Forms.Label
    CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PicPreview
    '
    Me.PicPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PicPreview.BackColor = System.Drawing.SystemColors.Control
    Me.PicPreview.Location = New System.Drawing.Point(0, 0)
    Me.PicPreview.Name = "PicPreview"
    Me.PicPreview.Size = New System.Drawing.Size(227, 205)
    Me.PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.PicPreview.TabIndex = 0
    Me.PicPreview.TabStop = False
    '
    'LblLoadInfo
    '
    Me.LblLoadInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LblLoadInfo.BackColor = System.Drawing.Color.White
    Me.LblLoadInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.LblLoadInfo.ForeColor = System.Drawing.Color.Red
    Me.LblLoadInfo.Location = New System.Drawing.Point(12, 14)
    Me.LblLoadInfo.Name = "LblLoadInfo"
    Me.LblLoadInfo.Size = New System.Drawing.Size(200, 175)
    Me.LblLoadInfo.TabIndex = 1
    Me.LblLoadInfo.Text = "LblLoadInfo"
    Me.LblLoadInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.LblLoadInfo.Visible = False
    '
    'CtlPosThubmView
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.Controls.Add(Me.LblLoadInfo)
    Me.Controls.Add(Me.PicPreview)
    Me.DoubleBuffered = true
    Me.Name = "CtlPosThubmView"
    Me.Size = New System.Drawing.Size(227, 205)
    CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(false)

  End Sub
  Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
  Friend WithEvents LblLoadInfo As System.Windows.Forms.Label

End Class
