<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPosMultiAnglePicker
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
        Me.CtlCombSilder1 = New TelviNix.CtlCombSilder()
        Me.CtlPosAngleSelect1 = New TelviNix.CtlPosAngleSelect()
        Me.SuspendLayout()
        '
        'CtlCombSilder1
        '
        Me.CtlCombSilder1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilder1.CaptionText = "         Angle"
        Me.CtlCombSilder1.CaptionVisible = True
        Me.CtlCombSilder1.CaptionWidth = 65
        Me.CtlCombSilder1.IconImage = Global.TelviNix.My.Resources.Resources.Rotate
        Me.CtlCombSilder1.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlCombSilder1.Location = New System.Drawing.Point(3, 6)
        Me.CtlCombSilder1.MaxValue = 360.0!
        Me.CtlCombSilder1.MinValue = -360.0!
        Me.CtlCombSilder1.Name = "CtlCombSilder1"
        Me.CtlCombSilder1.ResetButtonVisible = True
        Me.CtlCombSilder1.Size = New System.Drawing.Size(248, 21)
        Me.CtlCombSilder1.TabIndex = 1
        Me.CtlCombSilder1.TextBoxHeight = 20
        Me.CtlCombSilder1.TextBoxReadOnly = False
        Me.CtlCombSilder1.TextBoxVisible = True
        Me.CtlCombSilder1.TextBoxWidth = 30
        Me.CtlCombSilder1.TimerStableValueInterval = 500
        Me.CtlCombSilder1.Value = 0!
        '
        'CtlPosAngleSelect1
        '
        Me.CtlPosAngleSelect1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosAngleSelect1.AngleValue = 0.0!
        Me.CtlPosAngleSelect1.LevelValue = 0.0!
        Me.CtlPosAngleSelect1.Location = New System.Drawing.Point(248, -2)
        Me.CtlPosAngleSelect1.Name = "CtlPosAngleSelect1"
        Me.CtlPosAngleSelect1.Size = New System.Drawing.Size(35, 35)
        Me.CtlPosAngleSelect1.TabIndex = 0
        '
        'CtlPosMultiAnglePicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlCombSilder1)
        Me.Controls.Add(Me.CtlPosAngleSelect1)
        Me.Name = "CtlPosMultiAnglePicker"
        Me.Size = New System.Drawing.Size(287, 32)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlPosAngleSelect1 As TelviNix.CtlPosAngleSelect
    Friend WithEvents CtlCombSilder1 As TelviNix.CtlCombSilder

End Class
