<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAddNewLayer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAddNewLayer))
        Me.GBAdvanced = New System.Windows.Forms.GroupBox
        Me.ChkLinkToStylePicker = New System.Windows.Forms.CheckBox
        Me.CmbClipingsRenderTiming = New System.Windows.Forms.ComboBox
        Me.CmbAlphaMaskRenderTiming = New System.Windows.Forms.ComboBox
        Me.ChkCreateAsVectorial = New System.Windows.Forms.CheckBox
        Me.GBPreview = New System.Windows.Forms.GroupBox
        Me.CtlStyleHolder1 = New TelviNix.CtlStyleHolder
        Me.GBLayerName = New System.Windows.Forms.GroupBox
        Me.TxtLayerName = New System.Windows.Forms.TextBox
        Me.GBImageStyle = New System.Windows.Forms.GroupBox
        Me.CtlCombinedPicker1 = New TelviNix.CtlCombinedPicker
        Me.ChkPreserveAspectRatio = New System.Windows.Forms.CheckBox
        Me.PicReplace = New System.Windows.Forms.PictureBox
        Me.lBLResolution = New System.Windows.Forms.Label
        Me.GBDimensions = New System.Windows.Forms.GroupBox
        Me.CtlHeVal = New TelviNix.ClsPosNumTBox
        Me.CtlWiVal = New TelviNix.ClsPosNumTBox
        Me.CtlUnitsCombo1 = New TelviNix.CtlUnitsCombo
        Me.LblHe = New System.Windows.Forms.Label
        Me.LblWi = New System.Windows.Forms.Label
        Me.LblUnits = New System.Windows.Forms.Label
        Me.GBResolution = New System.Windows.Forms.GroupBox
        Me.CtlDPIVal = New TelviNix.ClsPosNumTBox
        Me.BtnCancel = New TelviNix.CtlPosCancelBtn
        Me.BtnHelp = New TelviNix.CtlPosHelpBtn
        Me.BtnOK = New TelviNix.CtlPosOKBtn
        Me.GBAdvanced.SuspendLayout()
        Me.GBPreview.SuspendLayout()
        Me.GBLayerName.SuspendLayout()
        Me.GBImageStyle.SuspendLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBDimensions.SuspendLayout()
        Me.GBResolution.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBAdvanced
        '
        Me.GBAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBAdvanced.Controls.Add(Me.ChkLinkToStylePicker)
        Me.GBAdvanced.Controls.Add(Me.CmbClipingsRenderTiming)
        Me.GBAdvanced.Controls.Add(Me.CmbAlphaMaskRenderTiming)
        Me.GBAdvanced.Controls.Add(Me.ChkCreateAsVectorial)
        Me.GBAdvanced.Location = New System.Drawing.Point(237, 289)
        Me.GBAdvanced.Name = "GBAdvanced"
        Me.GBAdvanced.Size = New System.Drawing.Size(274, 96)
        Me.GBAdvanced.TabIndex = 30
        Me.GBAdvanced.TabStop = False
        Me.GBAdvanced.Text = "Advanced"
        '
        'ChkLinkToStylePicker
        '
        Me.ChkLinkToStylePicker.Location = New System.Drawing.Point(140, 24)
        Me.ChkLinkToStylePicker.Name = "ChkLinkToStylePicker"
        Me.ChkLinkToStylePicker.Size = New System.Drawing.Size(119, 19)
        Me.ChkLinkToStylePicker.TabIndex = 7
        Me.ChkLinkToStylePicker.Text = "Link to Style Picker"
        Me.ChkLinkToStylePicker.UseVisualStyleBackColor = True
        '
        'CmbClipingsRenderTiming
        '
        Me.CmbClipingsRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbClipingsRenderTiming.FormattingEnabled = True
        Me.CmbClipingsRenderTiming.Items.AddRange(New Object() {"Render Clippings Before Effects", "Render Clippings After Effects"})
        Me.CmbClipingsRenderTiming.Location = New System.Drawing.Point(20, 60)
        Me.CmbClipingsRenderTiming.Name = "CmbClipingsRenderTiming"
        Me.CmbClipingsRenderTiming.Size = New System.Drawing.Size(239, 21)
        Me.CmbClipingsRenderTiming.TabIndex = 8
        '
        'CmbAlphaMaskRenderTiming
        '
        Me.CmbAlphaMaskRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAlphaMaskRenderTiming.FormattingEnabled = True
        Me.CmbAlphaMaskRenderTiming.Items.AddRange(New Object() {"Render Alpha Mask Before Effects", "Render Alpha Mask After Effects"})
        Me.CmbAlphaMaskRenderTiming.Location = New System.Drawing.Point(6, 87)
        Me.CmbAlphaMaskRenderTiming.Name = "CmbAlphaMaskRenderTiming"
        Me.CmbAlphaMaskRenderTiming.Size = New System.Drawing.Size(239, 21)
        Me.CmbAlphaMaskRenderTiming.TabIndex = 3
        Me.CmbAlphaMaskRenderTiming.Visible = False
        '
        'ChkCreateAsVectorial
        '
        Me.ChkCreateAsVectorial.Location = New System.Drawing.Point(20, 24)
        Me.ChkCreateAsVectorial.Name = "ChkCreateAsVectorial"
        Me.ChkCreateAsVectorial.Size = New System.Drawing.Size(121, 19)
        Me.ChkCreateAsVectorial.TabIndex = 6
        Me.ChkCreateAsVectorial.Text = "Create as Vectorial"
        Me.ChkCreateAsVectorial.UseVisualStyleBackColor = True
        '
        'GBPreview
        '
        Me.GBPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPreview.Controls.Add(Me.CtlStyleHolder1)
        Me.GBPreview.Location = New System.Drawing.Point(237, 6)
        Me.GBPreview.Name = "GBPreview"
        Me.GBPreview.Size = New System.Drawing.Size(274, 277)
        Me.GBPreview.TabIndex = 29
        Me.GBPreview.TabStop = False
        Me.GBPreview.Text = "New Layer Preview"
        '
        'CtlStyleHolder1
        '
        Me.CtlStyleHolder1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlStyleHolder1.Location = New System.Drawing.Point(20, 28)
        Me.CtlStyleHolder1.Name = "CtlStyleHolder1"
        Me.CtlStyleHolder1.Selected = False
        Me.CtlStyleHolder1.Size = New System.Drawing.Size(235, 228)
        Me.CtlStyleHolder1.TabIndex = 0
        '
        'GBLayerName
        '
        Me.GBLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBLayerName.Controls.Add(Me.TxtLayerName)
        Me.GBLayerName.Location = New System.Drawing.Point(7, 6)
        Me.GBLayerName.Name = "GBLayerName"
        Me.GBLayerName.Size = New System.Drawing.Size(216, 82)
        Me.GBLayerName.TabIndex = 31
        Me.GBLayerName.TabStop = False
        Me.GBLayerName.Text = "Layer Name"
        '
        'TxtLayerName
        '
        Me.TxtLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLayerName.Location = New System.Drawing.Point(16, 34)
        Me.TxtLayerName.Name = "TxtLayerName"
        Me.TxtLayerName.Size = New System.Drawing.Size(181, 20)
        Me.TxtLayerName.TabIndex = 0
        '
        'GBImageStyle
        '
        Me.GBImageStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBImageStyle.Controls.Add(Me.CtlCombinedPicker1)
        Me.GBImageStyle.Location = New System.Drawing.Point(7, 289)
        Me.GBImageStyle.Name = "GBImageStyle"
        Me.GBImageStyle.Size = New System.Drawing.Size(217, 96)
        Me.GBImageStyle.TabIndex = 25
        Me.GBImageStyle.TabStop = False
        Me.GBImageStyle.Text = "New Layer Color/Style"
        '
        'CtlCombinedPicker1
        '
        Me.CtlCombinedPicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombinedPicker1.Location = New System.Drawing.Point(14, 24)
        Me.CtlCombinedPicker1.Name = "CtlCombinedPicker1"
        Me.CtlCombinedPicker1.Size = New System.Drawing.Size(197, 62)
        Me.CtlCombinedPicker1.TabIndex = 5
        '
        'ChkPreserveAspectRatio
        '
        Me.ChkPreserveAspectRatio.Location = New System.Drawing.Point(16, 157)
        Me.ChkPreserveAspectRatio.Name = "ChkPreserveAspectRatio"
        Me.ChkPreserveAspectRatio.Size = New System.Drawing.Size(158, 17)
        Me.ChkPreserveAspectRatio.TabIndex = 3
        Me.ChkPreserveAspectRatio.Text = "Preserve Aspect Ratio"
        Me.ChkPreserveAspectRatio.UseVisualStyleBackColor = True
        '
        'PicReplace
        '
        Me.PicReplace.Image = My.Resources.Resources.ReplaceArrow_FrmNew
        Me.PicReplace.Location = New System.Drawing.Point(153, 49)
        Me.PicReplace.Name = "PicReplace"
        Me.PicReplace.Size = New System.Drawing.Size(9, 15)
        Me.PicReplace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicReplace.TabIndex = 9
        Me.PicReplace.TabStop = False
        '
        'lBLResolution
        '
        Me.lBLResolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lBLResolution.Location = New System.Drawing.Point(12, 33)
        Me.lBLResolution.Name = "lBLResolution"
        Me.lBLResolution.Size = New System.Drawing.Size(94, 20)
        Me.lBLResolution.TabIndex = 6
        Me.lBLResolution.Text = "DPI"
        Me.lBLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBDimensions
        '
        Me.GBDimensions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDimensions.Controls.Add(Me.ChkPreserveAspectRatio)
        Me.GBDimensions.Controls.Add(Me.PicReplace)
        Me.GBDimensions.Controls.Add(Me.CtlHeVal)
        Me.GBDimensions.Controls.Add(Me.CtlWiVal)
        Me.GBDimensions.Controls.Add(Me.CtlUnitsCombo1)
        Me.GBDimensions.Controls.Add(Me.LblHe)
        Me.GBDimensions.Controls.Add(Me.LblWi)
        Me.GBDimensions.Controls.Add(Me.LblUnits)
        Me.GBDimensions.Location = New System.Drawing.Point(7, 94)
        Me.GBDimensions.Name = "GBDimensions"
        Me.GBDimensions.Size = New System.Drawing.Size(217, 189)
        Me.GBDimensions.TabIndex = 23
        Me.GBDimensions.TabStop = False
        Me.GBDimensions.Text = "Dimensions"
        '
        'CtlHeVal
        '
        Me.CtlHeVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlHeVal.AutoSelectText = False
        Me.CtlHeVal.Location = New System.Drawing.Point(109, 66)
        Me.CtlHeVal.MaxValue = 5000.0!
        Me.CtlHeVal.MinValue = 1.0!
        Me.CtlHeVal.Name = "CtlHeVal"
        Me.CtlHeVal.Size = New System.Drawing.Size(89, 20)
        Me.CtlHeVal.TabIndex = 1
        Me.CtlHeVal.Text = "500"
        '
        'CtlWiVal
        '
        Me.CtlWiVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlWiVal.AutoSelectText = False
        Me.CtlWiVal.Location = New System.Drawing.Point(109, 27)
        Me.CtlWiVal.MaxValue = 5000.0!
        Me.CtlWiVal.MinValue = 1.0!
        Me.CtlWiVal.Name = "CtlWiVal"
        Me.CtlWiVal.Size = New System.Drawing.Size(89, 20)
        Me.CtlWiVal.TabIndex = 0
        Me.CtlWiVal.Text = "500"
        '
        'CtlUnitsCombo1
        '
        Me.CtlUnitsCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlUnitsCombo1.DPI = 1.0R
        Me.CtlUnitsCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CtlUnitsCombo1.FormattingEnabled = True
        Me.CtlUnitsCombo1.HeInDefUnits = 1.0R
        Me.CtlUnitsCombo1.HeInPixels = 1.0R
        Me.CtlUnitsCombo1.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.CtlUnitsCombo1.Location = New System.Drawing.Point(109, 102)
        Me.CtlUnitsCombo1.Name = "CtlUnitsCombo1"
        Me.CtlUnitsCombo1.Size = New System.Drawing.Size(89, 21)
        Me.CtlUnitsCombo1.TabIndex = 2
        Me.CtlUnitsCombo1.WiInDefUnits = 1.0R
        Me.CtlUnitsCombo1.WiInPixels = 1.0R
        '
        'LblHe
        '
        Me.LblHe.Image = My.Resources.Resources.Same_Size_Height
        Me.LblHe.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblHe.Location = New System.Drawing.Point(12, 66)
        Me.LblHe.Name = "LblHe"
        Me.LblHe.Size = New System.Drawing.Size(95, 18)
        Me.LblHe.TabIndex = 5
        Me.LblHe.Text = "Height"
        Me.LblHe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWi
        '
        Me.LblWi.Image = My.Resources.Resources.Same_Size_Width
        Me.LblWi.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWi.Location = New System.Drawing.Point(12, 29)
        Me.LblWi.Name = "LblWi"
        Me.LblWi.Size = New System.Drawing.Size(94, 16)
        Me.LblWi.TabIndex = 4
        Me.LblWi.Text = "Width"
        Me.LblWi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUnits
        '
        Me.LblUnits.Image = My.Resources.Resources.Design
        Me.LblUnits.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblUnits.Location = New System.Drawing.Point(12, 102)
        Me.LblUnits.Name = "LblUnits"
        Me.LblUnits.Size = New System.Drawing.Size(94, 21)
        Me.LblUnits.TabIndex = 3
        Me.LblUnits.Text = "Units"
        Me.LblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBResolution
        '
        Me.GBResolution.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBResolution.Controls.Add(Me.CtlDPIVal)
        Me.GBResolution.Controls.Add(Me.lBLResolution)
        Me.GBResolution.Location = New System.Drawing.Point(7, 201)
        Me.GBResolution.Name = "GBResolution"
        Me.GBResolution.Size = New System.Drawing.Size(217, 82)
        Me.GBResolution.TabIndex = 24
        Me.GBResolution.TabStop = False
        Me.GBResolution.Text = "Resolution"
        Me.GBResolution.Visible = False
        '
        'CtlDPIVal
        '
        Me.CtlDPIVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDPIVal.AutoSelectText = False
        Me.CtlDPIVal.Enabled = False
        Me.CtlDPIVal.Location = New System.Drawing.Point(108, 33)
        Me.CtlDPIVal.MaxValue = 5000.0!
        Me.CtlDPIVal.MinValue = 1.0!
        Me.CtlDPIVal.Name = "CtlDPIVal"
        Me.CtlDPIVal.Size = New System.Drawing.Size(89, 20)
        Me.CtlDPIVal.TabIndex = 4
        Me.CtlDPIVal.Text = "72"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(517, 42)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 27
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(593, 361)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 28
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(517, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 26
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmAddNewLayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 390)
        Me.Controls.Add(Me.GBAdvanced)
        Me.Controls.Add(Me.GBPreview)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GBLayerName)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBImageStyle)
        Me.Controls.Add(Me.GBDimensions)
        Me.Controls.Add(Me.GBResolution)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAddNewLayer"
        Me.Tag = "IC"
        Me.Text = "Add New Layer"
        Me.GBAdvanced.ResumeLayout(False)
        Me.GBPreview.ResumeLayout(False)
        Me.GBLayerName.ResumeLayout(False)
        Me.GBLayerName.PerformLayout()
        Me.GBImageStyle.ResumeLayout(False)
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBDimensions.ResumeLayout(False)
        Me.GBDimensions.PerformLayout()
        Me.GBResolution.ResumeLayout(False)
        Me.GBResolution.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlStyleHolder1 As TelviNix.CtlStyleHolder
    Friend WithEvents GBAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLinkToStylePicker As System.Windows.Forms.CheckBox
    Friend WithEvents CmbClipingsRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents CmbAlphaMaskRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents ChkCreateAsVectorial As System.Windows.Forms.CheckBox
    Friend WithEvents GBPreview As System.Windows.Forms.GroupBox
    Friend WithEvents CtlCombinedPicker1 As TelviNix.CtlCombinedPicker
    Friend WithEvents BtnCancel As TelviNix.CtlPosCancelBtn
    Friend WithEvents GBLayerName As System.Windows.Forms.GroupBox
    Friend WithEvents TxtLayerName As System.Windows.Forms.TextBox
    Friend WithEvents BtnHelp As TelviNix.CtlPosHelpBtn
    Friend WithEvents BtnOK As TelviNix.CtlPosOKBtn
    Friend WithEvents GBImageStyle As System.Windows.Forms.GroupBox
    Friend WithEvents CtlDPIVal As TelviNix.ClsPosNumTBox
    Friend WithEvents ChkPreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents CtlHeVal As TelviNix.ClsPosNumTBox
    Friend WithEvents PicReplace As System.Windows.Forms.PictureBox
    Friend WithEvents lBLResolution As System.Windows.Forms.Label
    Friend WithEvents GBDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents CtlWiVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlUnitsCombo1 As TelviNix.CtlUnitsCombo
    Friend WithEvents LblHe As System.Windows.Forms.Label
    Friend WithEvents LblWi As System.Windows.Forms.Label
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents GBResolution As System.Windows.Forms.GroupBox
End Class
