<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlStyleTypePopupSelector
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LblCaption = New System.Windows.Forms.Label()
        Me.Pic1 = New System.Windows.Forms.PictureBox()
        Me.BtnSelect = New System.Windows.Forms.Button()
        Me.MenuStyleTypes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuSolidColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuGradient = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPattern = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImage = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStyleTypes.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblCaption)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnSelect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Pic1)
        Me.SplitContainer1.Size = New System.Drawing.Size(147, 45)
        Me.SplitContainer1.SplitterDistance = 76
        Me.SplitContainer1.TabIndex = 0
        '
        'LblCaption
        '
        Me.LblCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblCaption.Location = New System.Drawing.Point(0, 0)
        Me.LblCaption.Name = "LblCaption"
        Me.LblCaption.Size = New System.Drawing.Size(76, 45)
        Me.LblCaption.TabIndex = 0
        Me.LblCaption.Text = "Style Type"
        Me.LblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pic1
        '
        Me.Pic1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pic1.BackColor = System.Drawing.SystemColors.Window
        Me.Pic1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Pic1.Location = New System.Drawing.Point(0, 0)
        Me.Pic1.Name = "Pic1"
        Me.Pic1.Size = New System.Drawing.Size(50, 45)
        Me.Pic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Pic1.TabIndex = 0
        Me.Pic1.TabStop = False
        '
        'BtnSelect
        '
        Me.BtnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelect.FlatAppearance.BorderSize = 0
        Me.BtnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelect.Image = Global.TelviNix.My.Resources.Resources.ArrowDown1
        Me.BtnSelect.Location = New System.Drawing.Point(51, 27)
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.Size = New System.Drawing.Size(16, 18)
        Me.BtnSelect.TabIndex = 1
        Me.BtnSelect.UseVisualStyleBackColor = True
        '
        'MenuStyleTypes
        '
        Me.MenuStyleTypes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSolidColor, Me.MenuGradient, Me.MenuPattern, Me.MenuImage})
        Me.MenuStyleTypes.Name = "MenuStyleTypes"
        Me.MenuStyleTypes.Size = New System.Drawing.Size(140, 92)
        '
        'MenuSolidColor
        '
        Me.MenuSolidColor.Image = Global.TelviNix.My.Resources.Resources.SolidColorBW1
        Me.MenuSolidColor.Name = "MenuSolidColor"
        Me.MenuSolidColor.Size = New System.Drawing.Size(139, 22)
        Me.MenuSolidColor.Text = "Solid Color"
        '
        'MenuGradient
        '
        Me.MenuGradient.Image = Global.TelviNix.My.Resources.Resources.Gradient64_A
        Me.MenuGradient.Name = "MenuGradient"
        Me.MenuGradient.Size = New System.Drawing.Size(139, 22)
        Me.MenuGradient.Text = "Gradient"
        '
        'MenuPattern
        '
        Me.MenuPattern.Image = Global.TelviNix.My.Resources.Resources.Pattern64_A
        Me.MenuPattern.Name = "MenuPattern"
        Me.MenuPattern.Size = New System.Drawing.Size(139, 22)
        Me.MenuPattern.Text = "Pattern"
        '
        'MenuImage
        '
        Me.MenuImage.Image = Global.TelviNix.My.Resources.Resources.Image64_A
        Me.MenuImage.Name = "MenuImage"
        Me.MenuImage.Size = New System.Drawing.Size(139, 22)
        Me.MenuImage.Text = "Image"
        '
        'CtlStyleTypePopupSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlStyleTypePopupSelector"
        Me.Size = New System.Drawing.Size(147, 45)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStyleTypes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents LblCaption As System.Windows.Forms.Label
    Friend WithEvents Pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnSelect As System.Windows.Forms.Button
    Friend WithEvents MenuStyleTypes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuSolidColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuGradient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImage As System.Windows.Forms.ToolStripMenuItem

End Class
