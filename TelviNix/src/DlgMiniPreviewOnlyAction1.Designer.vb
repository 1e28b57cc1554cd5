<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgMiniPreviewOnlyAction1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgMiniPreviewOnlyAction1))
        Me.PicPrev1 = New System.Windows.Forms.PictureBox
        Me.CmbFuncMode = New System.Windows.Forms.ComboBox
        Me.GBRotate = New System.Windows.Forms.GroupBox
        Me.RDRotatr180cw = New System.Windows.Forms.RadioButton
        Me.RDRotatr90cw = New System.Windows.Forms.RadioButton
        Me.RDRotatr90acw = New System.Windows.Forms.RadioButton
        Me.RDRotatr180acw = New System.Windows.Forms.RadioButton
        Me.GBPreview = New System.Windows.Forms.GroupBox
        Me.BtnHelp = New TelviNix.CtlPosHelpBtn
        Me.BtnCancel = New TelviNix.CtlPosCancelBtn
        Me.BtnOK = New TelviNix.CtlPosOKBtn
        Me.CtlPosMultiAnglePicker1 = New TelviNix.CtlPosMultiAnglePicker
        CType(Me.PicPrev1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBRotate.SuspendLayout()
        Me.GBPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicPrev1
        '
        Me.PicPrev1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PicPrev1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PicPrev1.Location = New System.Drawing.Point(56, 19)
        Me.PicPrev1.Name = "PicPrev1"
        Me.PicPrev1.Size = New System.Drawing.Size(170, 122)
        Me.PicPrev1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPrev1.TabIndex = 0
        Me.PicPrev1.TabStop = False
        '
        'CmbFuncMode
        '
        Me.CmbFuncMode.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CmbFuncMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFuncMode.FormattingEnabled = True
        Me.CmbFuncMode.Location = New System.Drawing.Point(56, 149)
        Me.CmbFuncMode.Name = "CmbFuncMode"
        Me.CmbFuncMode.Size = New System.Drawing.Size(170, 21)
        Me.CmbFuncMode.TabIndex = 1
        '
        'GBRotate
        '
        Me.GBRotate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBRotate.Controls.Add(Me.RDRotatr180cw)
        Me.GBRotate.Controls.Add(Me.RDRotatr90cw)
        Me.GBRotate.Controls.Add(Me.RDRotatr90acw)
        Me.GBRotate.Controls.Add(Me.RDRotatr180acw)
        Me.GBRotate.Controls.Add(Me.CtlPosMultiAnglePicker1)
        Me.GBRotate.Location = New System.Drawing.Point(6, 192)
        Me.GBRotate.Name = "GBRotate"
        Me.GBRotate.Size = New System.Drawing.Size(283, 113)
        Me.GBRotate.TabIndex = 2
        Me.GBRotate.TabStop = False
        Me.GBRotate.Text = "Rotate"
        Me.GBRotate.Visible = False
        '
        'RDRotatr180cw
        '
        Me.RDRotatr180cw.Location = New System.Drawing.Point(190, 71)
        Me.RDRotatr180cw.Name = "RDRotatr180cw"
        Me.RDRotatr180cw.Size = New System.Drawing.Size(57, 24)
        Me.RDRotatr180cw.TabIndex = 4
        Me.RDRotatr180cw.TabStop = True
        Me.RDRotatr180cw.Text = "180"
        Me.RDRotatr180cw.UseVisualStyleBackColor = True
        '
        'RDRotatr90cw
        '
        Me.RDRotatr90cw.Location = New System.Drawing.Point(132, 71)
        Me.RDRotatr90cw.Name = "RDRotatr90cw"
        Me.RDRotatr90cw.Size = New System.Drawing.Size(57, 24)
        Me.RDRotatr90cw.TabIndex = 3
        Me.RDRotatr90cw.TabStop = True
        Me.RDRotatr90cw.Text = "90"
        Me.RDRotatr90cw.UseVisualStyleBackColor = True
        '
        'RDRotatr90acw
        '
        Me.RDRotatr90acw.Location = New System.Drawing.Point(74, 71)
        Me.RDRotatr90acw.Name = "RDRotatr90acw"
        Me.RDRotatr90acw.Size = New System.Drawing.Size(57, 24)
        Me.RDRotatr90acw.TabIndex = 2
        Me.RDRotatr90acw.TabStop = True
        Me.RDRotatr90acw.Text = "-90"
        Me.RDRotatr90acw.UseVisualStyleBackColor = True
        '
        'RDRotatr180acw
        '
        Me.RDRotatr180acw.Location = New System.Drawing.Point(16, 72)
        Me.RDRotatr180acw.Name = "RDRotatr180acw"
        Me.RDRotatr180acw.Size = New System.Drawing.Size(57, 24)
        Me.RDRotatr180acw.TabIndex = 1
        Me.RDRotatr180acw.TabStop = True
        Me.RDRotatr180acw.Text = "-180"
        Me.RDRotatr180acw.UseVisualStyleBackColor = True
        '
        'GBPreview
        '
        Me.GBPreview.Controls.Add(Me.PicPrev1)
        Me.GBPreview.Controls.Add(Me.CmbFuncMode)
        Me.GBPreview.Location = New System.Drawing.Point(6, 3)
        Me.GBPreview.Name = "GBPreview"
        Me.GBPreview.Size = New System.Drawing.Size(283, 183)
        Me.GBPreview.TabIndex = 20
        Me.GBPreview.TabStop = False
        Me.GBPreview.Text = "Preview"
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(261, 312)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 19
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(85, 312)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(73, 24)
        Me.BtnCancel.TabIndex = 18
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(5, 312)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(74, 24)
        Me.BtnOK.TabIndex = 17
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'CtlPosMultiAnglePicker1
        '
        Me.CtlPosMultiAnglePicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosMultiAnglePicker1.AngleValue = 0
        Me.CtlPosMultiAnglePicker1.CaptionWidth = 65
        Me.CtlPosMultiAnglePicker1.DefualtValueValue = 0
        Me.CtlPosMultiAnglePicker1.Location = New System.Drawing.Point(6, 24)
        Me.CtlPosMultiAnglePicker1.Name = "CtlPosMultiAnglePicker1"
        Me.CtlPosMultiAnglePicker1.Size = New System.Drawing.Size(271, 45)
        Me.CtlPosMultiAnglePicker1.TabIndex = 0
        '
        'DlgMiniPreviewOnlyAction1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 342)
        Me.Controls.Add(Me.GBPreview)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBRotate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgMiniPreviewOnlyAction1"
        Me.Tag = "IC"
        Me.Text = "DlgMiniPreviewOnlyAction1"
        CType(Me.PicPrev1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBRotate.ResumeLayout(False)
        Me.GBPreview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicPrev1 As System.Windows.Forms.PictureBox
    Friend WithEvents CmbFuncMode As System.Windows.Forms.ComboBox
    Friend WithEvents GBRotate As System.Windows.Forms.GroupBox
    Friend WithEvents BtnHelp As TelviNix.CtlPosHelpBtn
    Friend WithEvents BtnCancel As TelviNix.CtlPosCancelBtn
    Friend WithEvents BtnOK As TelviNix.CtlPosOKBtn
    Friend WithEvents CtlPosMultiAnglePicker1 As TelviNix.CtlPosMultiAnglePicker
    Friend WithEvents RDRotatr180cw As System.Windows.Forms.RadioButton
    Friend WithEvents RDRotatr90cw As System.Windows.Forms.RadioButton
    Friend WithEvents RDRotatr90acw As System.Windows.Forms.RadioButton
    Friend WithEvents RDRotatr180acw As System.Windows.Forms.RadioButton
    Friend WithEvents GBPreview As System.Windows.Forms.GroupBox
End Class
