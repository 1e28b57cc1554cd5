<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPPPCurveEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlPPPCurveEdit))
        Me.TimerCurveChangedStable = New System.Windows.Forms.Timer(Me.components)
        Me.TSBtnCurveName = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBBtnInputCH = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBBtnOutputCH = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnAddControlPointToTheLeft = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnCopyControlPointToTheLeft = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnCopyControlPointToTheRight = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnAddControlPointToTheRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnDeleteControlPoint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnFilpH = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnFlipV = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnMenuCurveRenderMode = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MenuRenderToThisLayerOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRenderToThisLayerAndALLUnderlyingLayers = New System.Windows.Forms.ToolStripMenuItem()
        Me.CtlTension = New TelviNix.CtlPosPopupCombSlider()
        Me.CtlPPPGraph1 = New TelviNix.CtlPPPGraph()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerCurveChangedStable
        '
        Me.TimerCurveChangedStable.Interval = 300
        '
        'TSBtnCurveName
        '
        Me.TSBtnCurveName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCurveName.Image = My.Resources.Resources.Document_Edit
        Me.TSBtnCurveName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCurveName.Name = "TSBtnCurveName"
        Me.TSBtnCurveName.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCurveName.Text = "Curve Name"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TBBtnInputCH
        '
        Me.TBBtnInputCH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TBBtnInputCH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.TBBtnInputCH.Image = CType(resources.GetObject("TBBtnInputCH.Image"), System.Drawing.Image)
        Me.TBBtnInputCH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBBtnInputCH.Name = "TBBtnInputCH"
        Me.TBBtnInputCH.Size = New System.Drawing.Size(29, 22)
        Me.TBBtnInputCH.Text = "Input Channel"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem2.Text = "1"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem3.Text = "2"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem4.Text = "3"
        '
        'TBBtnOutputCH
        '
        Me.TBBtnOutputCH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TBBtnOutputCH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7})
        Me.TBBtnOutputCH.Image = CType(resources.GetObject("TBBtnOutputCH.Image"), System.Drawing.Image)
        Me.TBBtnOutputCH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBBtnOutputCH.Name = "TBBtnOutputCH"
        Me.TBBtnOutputCH.Size = New System.Drawing.Size(29, 22)
        Me.TBBtnOutputCH.Text = "Output Channel"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem5.Text = "1"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem6.Text = "2"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripMenuItem7.Text = "3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnAddControlPointToTheLeft
        '
        Me.TSBtnAddControlPointToTheLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddControlPointToTheLeft.Image = CType(resources.GetObject("TSBtnAddControlPointToTheLeft.Image"), System.Drawing.Image)
        Me.TSBtnAddControlPointToTheLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddControlPointToTheLeft.Name = "TSBtnAddControlPointToTheLeft"
        Me.TSBtnAddControlPointToTheLeft.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnAddControlPointToTheLeft.Text = "Add Control Point to The Left"
        '
        'TSBtnCopyControlPointToTheLeft
        '
        Me.TSBtnCopyControlPointToTheLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCopyControlPointToTheLeft.Image = CType(resources.GetObject("TSBtnCopyControlPointToTheLeft.Image"), System.Drawing.Image)
        Me.TSBtnCopyControlPointToTheLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCopyControlPointToTheLeft.Name = "TSBtnCopyControlPointToTheLeft"
        Me.TSBtnCopyControlPointToTheLeft.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCopyControlPointToTheLeft.Text = "Copy Control Point to The Left"
        Me.TSBtnCopyControlPointToTheLeft.Visible = False
        '
        'TSBtnCopyControlPointToTheRight
        '
        Me.TSBtnCopyControlPointToTheRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCopyControlPointToTheRight.Image = CType(resources.GetObject("TSBtnCopyControlPointToTheRight.Image"), System.Drawing.Image)
        Me.TSBtnCopyControlPointToTheRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCopyControlPointToTheRight.Name = "TSBtnCopyControlPointToTheRight"
        Me.TSBtnCopyControlPointToTheRight.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCopyControlPointToTheRight.Text = "Copy Control Point to The Right"
        Me.TSBtnCopyControlPointToTheRight.Visible = False
        '
        'TSBtnAddControlPointToTheRight
        '
        Me.TSBtnAddControlPointToTheRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddControlPointToTheRight.Image = CType(resources.GetObject("TSBtnAddControlPointToTheRight.Image"), System.Drawing.Image)
        Me.TSBtnAddControlPointToTheRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddControlPointToTheRight.Name = "TSBtnAddControlPointToTheRight"
        Me.TSBtnAddControlPointToTheRight.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnAddControlPointToTheRight.Text = "Add Control Point to The Right"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnDeleteControlPoint
        '
        Me.TSBtnDeleteControlPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDeleteControlPoint.Image = CType(resources.GetObject("TSBtnDeleteControlPoint.Image"), System.Drawing.Image)
        Me.TSBtnDeleteControlPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDeleteControlPoint.Name = "TSBtnDeleteControlPoint"
        Me.TSBtnDeleteControlPoint.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnDeleteControlPoint.Text = "Delete Control Point"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnFilpH
        '
        Me.TSBtnFilpH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnFilpH.Image = CType(resources.GetObject("TSBtnFilpH.Image"), System.Drawing.Image)
        Me.TSBtnFilpH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnFilpH.Name = "TSBtnFilpH"
        Me.TSBtnFilpH.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnFilpH.Text = "Flip Horizontal (Mirror)"
        '
        'TSBtnFlipV
        '
        Me.TSBtnFlipV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnFlipV.Image = CType(resources.GetObject("TSBtnFlipV.Image"), System.Drawing.Image)
        Me.TSBtnFlipV.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnFlipV.Name = "TSBtnFlipV"
        Me.TSBtnFlipV.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnFlipV.Text = "Flip Vertical"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnCurveName, Me.ToolStripSeparator3, Me.TSBtnMenuCurveRenderMode, Me.ToolStripSeparator2, Me.TBBtnInputCH, Me.TBBtnOutputCH, Me.ToolStripSeparator1, Me.TSBtnAddControlPointToTheLeft, Me.TSBtnCopyControlPointToTheLeft, Me.TSBtnCopyControlPointToTheRight, Me.TSBtnAddControlPointToTheRight, Me.ToolStripSeparator6, Me.TSBtnDeleteControlPoint, Me.ToolStripSeparator7, Me.TSBtnFilpH, Me.TSBtnFlipV})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(326, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnMenuCurveRenderMode
        '
        Me.TSBtnMenuCurveRenderMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMenuCurveRenderMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRenderToThisLayerOnly, Me.MenuRenderToThisLayerAndALLUnderlyingLayers})
        Me.TSBtnMenuCurveRenderMode.Image = CType(resources.GetObject("TSBtnMenuCurveRenderMode.Image"), System.Drawing.Image)
        Me.TSBtnMenuCurveRenderMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMenuCurveRenderMode.Name = "TSBtnMenuCurveRenderMode"
        Me.TSBtnMenuCurveRenderMode.Size = New System.Drawing.Size(29, 22)
        Me.TSBtnMenuCurveRenderMode.Text = "Render Mode"
        '
        'MenuRenderToThisLayerOnly
        '
        Me.MenuRenderToThisLayerOnly.Name = "MenuRenderToThisLayerOnly"
        Me.MenuRenderToThisLayerOnly.Size = New System.Drawing.Size(304, 22)
        Me.MenuRenderToThisLayerOnly.Text = "Render to This Layer Only"
        '
        'MenuRenderToThisLayerAndALLUnderlyingLayers
        '
        Me.MenuRenderToThisLayerAndALLUnderlyingLayers.Name = "MenuRenderToThisLayerAndALLUnderlyingLayers"
        Me.MenuRenderToThisLayerAndALLUnderlyingLayers.Size = New System.Drawing.Size(304, 22)
        Me.MenuRenderToThisLayerAndALLUnderlyingLayers.Text = "Render to This Layer and ALL Underlying Layers"
        '
        'CtlTension
        '
        Me.CtlTension.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlTension.BorderDraw = True
        Me.CtlTension.ButtonOffset = 0
        Me.CtlTension.Caption = ""
        Me.CtlTension.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlTension.DefaultValue = 0!
        Me.CtlTension.DropDownButtonImage = CType(resources.GetObject("CtlTension.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlTension.Location = New System.Drawing.Point(272, 223)
        Me.CtlTension.MaxValue = 100.0!
        Me.CtlTension.MinValue = 0!
        Me.CtlTension.Name = "CtlTension"
        Me.CtlTension.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomLeft
        Me.CtlTension.PopupSliderCaption = "Tens: "
        Me.CtlTension.PopupSliderCaptionWidth = 40
        Me.CtlTension.PopUpSliderWidth = 275
        Me.CtlTension.ShowResetButton = True
        Me.CtlTension.Size = New System.Drawing.Size(54, 22)
        Me.CtlTension.StableValueTimeInterval = 500
        Me.CtlTension.TabIndex = 12
        Me.CtlTension.TextBoxWidth = 26
        Me.CtlTension.Value = 100.0!
        Me.CtlTension.Visible = False
        '
        'CtlPPPGraph1
        '
        Me.CtlPPPGraph1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPGraph1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPGraph1.Location = New System.Drawing.Point(0, 26)
        Me.CtlPPPGraph1.Name = "CtlPPPGraph1"
        Me.CtlPPPGraph1.Size = New System.Drawing.Size(326, 219)
        Me.CtlPPPGraph1.TabIndex = 3
        Me.CtlPPPGraph1.Visible = False
        '
        'CtlPPPCurveEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.CtlTension)
        Me.Controls.Add(Me.CtlPPPGraph1)
        Me.Name = "CtlPPPCurveEdit"
        Me.Size = New System.Drawing.Size(326, 245)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TSBtnCopyControlPointToTheLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCopyControlPointToTheRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDeleteControlPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnFilpH As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnFlipV As System.Windows.Forms.ToolStripButton
    Friend WithEvents CtlPPPGraph1 As CtlPPPGraph
    Friend WithEvents TSBtnAddControlPointToTheLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnAddControlPointToTheRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TimerCurveChangedStable As System.Windows.Forms.Timer
    Friend WithEvents CtlTension As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents TSBtnCurveName As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TBBtnInputCH As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBBtnOutputCH As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnMenuCurveRenderMode As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuRenderToThisLayerOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRenderToThisLayerAndALLUnderlyingLayers As System.Windows.Forms.ToolStripMenuItem

End Class
