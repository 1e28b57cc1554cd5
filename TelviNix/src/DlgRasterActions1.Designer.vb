Partial Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgRasterActions1))
        Me.GBoxProperties = New System.Windows.Forms.GroupBox()
        Me.LblExtraMode2 = New System.Windows.Forms.Label()
        Me.LblExtraMode1 = New System.Windows.Forms.Label()
        Me.CmbExtraMode1 = New System.Windows.Forms.ComboBox()
        Me.CmbExtraMode2 = New System.Windows.Forms.ComboBox()
        Me.ChkHQ = New System.Windows.Forms.CheckBox()
        Me.CtlCombSilderParam6 = New CtlCombSilder()
        Me.CtlCombSilderParam5 = New CtlCombSilder()
        Me.CtlCombSilderParam4 = New CtlCombSilder()
        Me.ChkInvert = New System.Windows.Forms.CheckBox()
        Me.ChkLink = New System.Windows.Forms.CheckBox()
        Me.CtlCombSilderParam3 = New CtlCombSilder()
        Me.CtlCombSilderParam2 = New CtlCombSilder()
        Me.CtlCombSilderParam1 = New CtlCombSilder()
        Me.GBOpacityAndBlendMode = New System.Windows.Forms.GroupBox()
        Me.CmbBlendMode = New System.Windows.Forms.ComboBox()
        Me.CtlCombSilderOpacity = New CtlCombSilder()
        Me.LblBmode = New System.Windows.Forms.Label()
        Me.TablePreviewLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PicPrevAfter = New System.Windows.Forms.PictureBox()
        Me.PicPrevBefore = New System.Windows.Forms.PictureBox()
        Me.ChkAutoProof = New System.Windows.Forms.CheckBox()
        Me.GBTexture = New System.Windows.Forms.GroupBox()
        Me.CtlPopupTextureSelector1 = New CtlPopupTextureSelector()
        Me.PanelAdbavced = New System.Windows.Forms.Panel()
        Me.TimerLoadSettings = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnOK = New CtlPosOKBtn()
        Me.BtnCancel = New CtlPosCancelBtn()
        Me.BtnHelp = New CtlPosHelpBtn()
        Me.ChkAdvanced = New System.Windows.Forms.CheckBox()
        Me.PanelFuncMode = New System.Windows.Forms.Panel()
        Me.CmbFuncMode = New System.Windows.Forms.ComboBox()
        Me.LblFuncMode = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerSlowFunctionsRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFunctionBrowserPreviewRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.GBoxProperties.SuspendLayout()
        Me.GBOpacityAndBlendMode.SuspendLayout()
        Me.TablePreviewLayout.SuspendLayout()
        CType(Me.PicPrevAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPrevBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBTexture.SuspendLayout()
        Me.PanelAdbavced.SuspendLayout()
        Me.PanelFuncMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBoxProperties
        '
        Me.GBoxProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBoxProperties.Controls.Add(Me.LblExtraMode2)
        Me.GBoxProperties.Controls.Add(Me.LblExtraMode1)
        Me.GBoxProperties.Controls.Add(Me.CmbExtraMode1)
        Me.GBoxProperties.Controls.Add(Me.CmbExtraMode2)
        Me.GBoxProperties.Controls.Add(Me.ChkHQ)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam6)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam5)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam4)
        Me.GBoxProperties.Controls.Add(Me.ChkInvert)
        Me.GBoxProperties.Controls.Add(Me.ChkLink)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam3)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam2)
        Me.GBoxProperties.Controls.Add(Me.CtlCombSilderParam1)
        Me.GBoxProperties.Location = New System.Drawing.Point(12, 7)
        Me.GBoxProperties.Name = "GBoxProperties"
        Me.GBoxProperties.Size = New System.Drawing.Size(375, 253)
        Me.GBoxProperties.TabIndex = 5
        Me.GBoxProperties.TabStop = False
        Me.GBoxProperties.Text = "Properties"
        '
        'LblExtraMode2
        '
        Me.LblExtraMode2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblExtraMode2.Location = New System.Drawing.Point(131, 194)
        Me.LblExtraMode2.Name = "LblExtraMode2"
        Me.LblExtraMode2.Size = New System.Drawing.Size(100, 21)
        Me.LblExtraMode2.TabIndex = 12
        Me.LblExtraMode2.Text = "LblExtraMode2"
        Me.LblExtraMode2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblExtraMode1
        '
        Me.LblExtraMode1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblExtraMode1.Location = New System.Drawing.Point(131, 222)
        Me.LblExtraMode1.Name = "LblExtraMode1"
        Me.LblExtraMode1.Size = New System.Drawing.Size(100, 21)
        Me.LblExtraMode1.TabIndex = 11
        Me.LblExtraMode1.Text = "LblExtraMode1"
        Me.LblExtraMode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbExtraMode1
        '
        Me.CmbExtraMode1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbExtraMode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbExtraMode1.FormattingEnabled = True
        Me.CmbExtraMode1.Location = New System.Drawing.Point(237, 222)
        Me.CmbExtraMode1.Name = "CmbExtraMode1"
        Me.CmbExtraMode1.Size = New System.Drawing.Size(125, 21)
        Me.CmbExtraMode1.TabIndex = 10
        '
        'CmbExtraMode2
        '
        Me.CmbExtraMode2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbExtraMode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbExtraMode2.FormattingEnabled = True
        Me.CmbExtraMode2.Location = New System.Drawing.Point(237, 195)
        Me.CmbExtraMode2.Name = "CmbExtraMode2"
        Me.CmbExtraMode2.Size = New System.Drawing.Size(125, 21)
        Me.CmbExtraMode2.TabIndex = 9
        '
        'ChkHQ
        '
        Me.ChkHQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkHQ.AutoSize = True
        Me.ChkHQ.Location = New System.Drawing.Point(23, 203)
        Me.ChkHQ.Name = "ChkHQ"
        Me.ChkHQ.Size = New System.Drawing.Size(83, 17)
        Me.ChkHQ.TabIndex = 8
        Me.ChkHQ.Text = "High Quality"
        Me.ChkHQ.UseVisualStyleBackColor = True
        Me.ChkHQ.Visible = False
        '
        'CtlCombSilderParam6
        '
        Me.CtlCombSilderParam6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam6.CaptionText = "Parm6"
        Me.CtlCombSilderParam6.CaptionVisible = True
        Me.CtlCombSilderParam6.CaptionWidth = 43
        Me.CtlCombSilderParam6.IconImage = Nothing
        Me.CtlCombSilderParam6.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam6.Location = New System.Drawing.Point(16, 158)
        Me.CtlCombSilderParam6.MaxValue = 255.0!
        Me.CtlCombSilderParam6.MinValue = -255.0!
        Me.CtlCombSilderParam6.Name = "CtlCombSilderParam6"
        Me.CtlCombSilderParam6.ResetButtonVisible = True
        Me.CtlCombSilderParam6.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam6.TabIndex = 7
        Me.CtlCombSilderParam6.TextBoxHeight = 20
        Me.CtlCombSilderParam6.TextBoxReadOnly = False
        Me.CtlCombSilderParam6.TextBoxVisible = True
        Me.CtlCombSilderParam6.TextBoxWidth = 30
        Me.CtlCombSilderParam6.TimerStableValueInterval = 150
        Me.CtlCombSilderParam6.Value = 0.0!
        '
        'CtlCombSilderParam5
        '
        Me.CtlCombSilderParam5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam5.CaptionText = "Parm5"
        Me.CtlCombSilderParam5.CaptionVisible = True
        Me.CtlCombSilderParam5.CaptionWidth = 43
        Me.CtlCombSilderParam5.IconImage = Nothing
        Me.CtlCombSilderParam5.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam5.Location = New System.Drawing.Point(16, 130)
        Me.CtlCombSilderParam5.MaxValue = 255.0!
        Me.CtlCombSilderParam5.MinValue = -255.0!
        Me.CtlCombSilderParam5.Name = "CtlCombSilderParam5"
        Me.CtlCombSilderParam5.ResetButtonVisible = True
        Me.CtlCombSilderParam5.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam5.TabIndex = 6
        Me.CtlCombSilderParam5.TextBoxHeight = 20
        Me.CtlCombSilderParam5.TextBoxReadOnly = False
        Me.CtlCombSilderParam5.TextBoxVisible = True
        Me.CtlCombSilderParam5.TextBoxWidth = 30
        Me.CtlCombSilderParam5.TimerStableValueInterval = 150
        Me.CtlCombSilderParam5.Value = 0.0!
        '
        'CtlCombSilderParam4
        '
        Me.CtlCombSilderParam4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam4.CaptionText = "Parm4"
        Me.CtlCombSilderParam4.CaptionVisible = True
        Me.CtlCombSilderParam4.CaptionWidth = 43
        Me.CtlCombSilderParam4.IconImage = Nothing
        Me.CtlCombSilderParam4.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam4.Location = New System.Drawing.Point(16, 102)
        Me.CtlCombSilderParam4.MaxValue = 255.0!
        Me.CtlCombSilderParam4.MinValue = -255.0!
        Me.CtlCombSilderParam4.Name = "CtlCombSilderParam4"
        Me.CtlCombSilderParam4.ResetButtonVisible = True
        Me.CtlCombSilderParam4.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam4.TabIndex = 5
        Me.CtlCombSilderParam4.TextBoxHeight = 20
        Me.CtlCombSilderParam4.TextBoxReadOnly = False
        Me.CtlCombSilderParam4.TextBoxVisible = True
        Me.CtlCombSilderParam4.TextBoxWidth = 30
        Me.CtlCombSilderParam4.TimerStableValueInterval = 150
        Me.CtlCombSilderParam4.Value = 0.0!
        '
        'ChkInvert
        '
        Me.ChkInvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkInvert.AutoSize = True
        Me.ChkInvert.Location = New System.Drawing.Point(72, 226)
        Me.ChkInvert.Name = "ChkInvert"
        Me.ChkInvert.Size = New System.Drawing.Size(53, 17)
        Me.ChkInvert.TabIndex = 4
        Me.ChkInvert.Text = "Invert"
        Me.ChkInvert.UseVisualStyleBackColor = True
        Me.ChkInvert.Visible = False
        '
        'ChkLink
        '
        Me.ChkLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkLink.AutoSize = True
        Me.ChkLink.Location = New System.Drawing.Point(23, 226)
        Me.ChkLink.Name = "ChkLink"
        Me.ChkLink.Size = New System.Drawing.Size(46, 17)
        Me.ChkLink.TabIndex = 3
        Me.ChkLink.Text = "Link"
        Me.ChkLink.UseVisualStyleBackColor = True
        Me.ChkLink.Visible = False
        '
        'CtlCombSilderParam3
        '
        Me.CtlCombSilderParam3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam3.CaptionText = "Blue"
        Me.CtlCombSilderParam3.CaptionVisible = True
        Me.CtlCombSilderParam3.CaptionWidth = 43
        Me.CtlCombSilderParam3.IconImage = Nothing
        Me.CtlCombSilderParam3.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam3.Location = New System.Drawing.Point(16, 74)
        Me.CtlCombSilderParam3.MaxValue = 255.0!
        Me.CtlCombSilderParam3.MinValue = -255.0!
        Me.CtlCombSilderParam3.Name = "CtlCombSilderParam3"
        Me.CtlCombSilderParam3.ResetButtonVisible = True
        Me.CtlCombSilderParam3.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam3.TabIndex = 2
        Me.CtlCombSilderParam3.TextBoxHeight = 20
        Me.CtlCombSilderParam3.TextBoxReadOnly = False
        Me.CtlCombSilderParam3.TextBoxVisible = True
        Me.CtlCombSilderParam3.TextBoxWidth = 30
        Me.CtlCombSilderParam3.TimerStableValueInterval = 150
        Me.CtlCombSilderParam3.Value = 0.0!
        '
        'CtlCombSilderParam2
        '
        Me.CtlCombSilderParam2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam2.CaptionText = "Green"
        Me.CtlCombSilderParam2.CaptionVisible = True
        Me.CtlCombSilderParam2.CaptionWidth = 43
        Me.CtlCombSilderParam2.IconImage = Nothing
        Me.CtlCombSilderParam2.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam2.Location = New System.Drawing.Point(16, 46)
        Me.CtlCombSilderParam2.MaxValue = 255.0!
        Me.CtlCombSilderParam2.MinValue = -255.0!
        Me.CtlCombSilderParam2.Name = "CtlCombSilderParam2"
        Me.CtlCombSilderParam2.ResetButtonVisible = True
        Me.CtlCombSilderParam2.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam2.TabIndex = 1
        Me.CtlCombSilderParam2.TextBoxHeight = 20
        Me.CtlCombSilderParam2.TextBoxReadOnly = False
        Me.CtlCombSilderParam2.TextBoxVisible = True
        Me.CtlCombSilderParam2.TextBoxWidth = 30
        Me.CtlCombSilderParam2.TimerStableValueInterval = 150
        Me.CtlCombSilderParam2.Value = 0.0!
        '
        'CtlCombSilderParam1
        '
        Me.CtlCombSilderParam1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderParam1.CaptionText = "Red"
        Me.CtlCombSilderParam1.CaptionVisible = True
        Me.CtlCombSilderParam1.CaptionWidth = 43
        Me.CtlCombSilderParam1.IconImage = Nothing
        Me.CtlCombSilderParam1.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlCombSilderParam1.Location = New System.Drawing.Point(16, 18)
        Me.CtlCombSilderParam1.MaxValue = 255.0!
        Me.CtlCombSilderParam1.MinValue = -255.0!
        Me.CtlCombSilderParam1.Name = "CtlCombSilderParam1"
        Me.CtlCombSilderParam1.ResetButtonVisible = True
        Me.CtlCombSilderParam1.Size = New System.Drawing.Size(346, 21)
        Me.CtlCombSilderParam1.TabIndex = 0
        Me.CtlCombSilderParam1.TextBoxHeight = 20
        Me.CtlCombSilderParam1.TextBoxReadOnly = False
        Me.CtlCombSilderParam1.TextBoxVisible = True
        Me.CtlCombSilderParam1.TextBoxWidth = 30
        Me.CtlCombSilderParam1.TimerStableValueInterval = 150
        Me.CtlCombSilderParam1.Value = 0.0!
        '
        'GBOpacityAndBlendMode
        '
        Me.GBOpacityAndBlendMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBOpacityAndBlendMode.Controls.Add(Me.CmbBlendMode)
        Me.GBOpacityAndBlendMode.Controls.Add(Me.CtlCombSilderOpacity)
        Me.GBOpacityAndBlendMode.Controls.Add(Me.LblBmode)
        Me.GBOpacityAndBlendMode.Location = New System.Drawing.Point(160, -1)
        Me.GBOpacityAndBlendMode.Name = "GBOpacityAndBlendMode"
        Me.GBOpacityAndBlendMode.Size = New System.Drawing.Size(218, 78)
        Me.GBOpacityAndBlendMode.TabIndex = 6
        Me.GBOpacityAndBlendMode.TabStop = False
        Me.GBOpacityAndBlendMode.Text = "Blend Mode && Opacity"
        '
        'CmbBlendMode
        '
        Me.CmbBlendMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBlendMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBlendMode.FormattingEnabled = True
        Me.CmbBlendMode.Location = New System.Drawing.Point(80, 48)
        Me.CmbBlendMode.Name = "CmbBlendMode"
        Me.CmbBlendMode.Size = New System.Drawing.Size(128, 21)
        Me.CmbBlendMode.TabIndex = 4
        '
        'CtlCombSilderOpacity
        '
        Me.CtlCombSilderOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombSilderOpacity.CaptionText = "Opacity"
        Me.CtlCombSilderOpacity.CaptionVisible = True
        Me.CtlCombSilderOpacity.CaptionWidth = 45
        Me.CtlCombSilderOpacity.IconImage = Global.TelviNix.My.Resources.Resources.Transparency
        Me.CtlCombSilderOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlCombSilderOpacity.Location = New System.Drawing.Point(8, 19)
        Me.CtlCombSilderOpacity.MaxValue = 255.0!
        Me.CtlCombSilderOpacity.MinValue = 0.0!
        Me.CtlCombSilderOpacity.Name = "CtlCombSilderOpacity"
        Me.CtlCombSilderOpacity.ResetButtonVisible = True
        Me.CtlCombSilderOpacity.Size = New System.Drawing.Size(204, 21)
        Me.CtlCombSilderOpacity.TabIndex = 3
        Me.CtlCombSilderOpacity.TextBoxHeight = 20
        Me.CtlCombSilderOpacity.TextBoxReadOnly = False
        Me.CtlCombSilderOpacity.TextBoxVisible = True
        Me.CtlCombSilderOpacity.TextBoxWidth = 30
        Me.CtlCombSilderOpacity.TimerStableValueInterval = 150
        Me.CtlCombSilderOpacity.Value = 0.0!
        '
        'LblBmode
        '
        Me.LblBmode.Image = Global.TelviNix.My.Resources.Resources.Color_Replace
        Me.LblBmode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblBmode.Location = New System.Drawing.Point(10, 48)
        Me.LblBmode.Name = "LblBmode"
        Me.LblBmode.Size = New System.Drawing.Size(68, 18)
        Me.LblBmode.TabIndex = 5
        Me.LblBmode.Text = "       B.Mode"
        Me.LblBmode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TablePreviewLayout
        '
        Me.TablePreviewLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TablePreviewLayout.ColumnCount = 3
        Me.TablePreviewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.TablePreviewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 4.0!))
        Me.TablePreviewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.TablePreviewLayout.Controls.Add(Me.PicPrevAfter, 2, 0)
        Me.TablePreviewLayout.Controls.Add(Me.PicPrevBefore, 0, 0)
        Me.TablePreviewLayout.Location = New System.Drawing.Point(13, 8)
        Me.TablePreviewLayout.Name = "TablePreviewLayout"
        Me.TablePreviewLayout.RowCount = 1
        Me.TablePreviewLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TablePreviewLayout.Size = New System.Drawing.Size(389, 1)
        Me.TablePreviewLayout.TabIndex = 7
        '
        'PicPrevAfter
        '
        Me.PicPrevAfter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicPrevAfter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicPrevAfter.Location = New System.Drawing.Point(204, 3)
        Me.PicPrevAfter.Name = "PicPrevAfter"
        Me.PicPrevAfter.Size = New System.Drawing.Size(182, 1)
        Me.PicPrevAfter.TabIndex = 4
        Me.PicPrevAfter.TabStop = False
        '
        'PicPrevBefore
        '
        Me.PicPrevBefore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicPrevBefore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicPrevBefore.Location = New System.Drawing.Point(3, 3)
        Me.PicPrevBefore.Name = "PicPrevBefore"
        Me.PicPrevBefore.Size = New System.Drawing.Size(180, 1)
        Me.PicPrevBefore.TabIndex = 3
        Me.PicPrevBefore.TabStop = False
        '
        'ChkAutoProof
        '
        Me.ChkAutoProof.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAutoProof.Checked = True
        Me.ChkAutoProof.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoProof.Location = New System.Drawing.Point(401, 72)
        Me.ChkAutoProof.Name = "ChkAutoProof"
        Me.ChkAutoProof.Size = New System.Drawing.Size(104, 17)
        Me.ChkAutoProof.TabIndex = 11
        Me.ChkAutoProof.Text = "Auto Preview"
        Me.ChkAutoProof.UseVisualStyleBackColor = True
        '
        'GBTexture
        '
        Me.GBTexture.Controls.Add(Me.CtlPopupTextureSelector1)
        Me.GBTexture.Location = New System.Drawing.Point(3, -1)
        Me.GBTexture.Name = "GBTexture"
        Me.GBTexture.Size = New System.Drawing.Size(148, 78)
        Me.GBTexture.TabIndex = 12
        Me.GBTexture.TabStop = False
        Me.GBTexture.Text = "Texture Mask"
        '
        'CtlPopupTextureSelector1
        '
        Me.CtlPopupTextureSelector1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPopupTextureSelector1.Caption = "Use Texture"
        Me.CtlPopupTextureSelector1.CurrentBrowsePath = "C:\"
        Me.CtlPopupTextureSelector1.Location = New System.Drawing.Point(6, 18)
        Me.CtlPopupTextureSelector1.Name = "CtlPopupTextureSelector1"
        Me.CtlPopupTextureSelector1.ShowUseTextureCheckbox = True
        Me.CtlPopupTextureSelector1.Size = New System.Drawing.Size(136, 49)
        Me.CtlPopupTextureSelector1.SplitterDistance = 68
        Me.CtlPopupTextureSelector1.TabIndex = 0
        Me.CtlPopupTextureSelector1.UseTexture_Checked = False
        '
        'PanelAdbavced
        '
        Me.PanelAdbavced.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAdbavced.Controls.Add(Me.GBTexture)
        Me.PanelAdbavced.Controls.Add(Me.GBOpacityAndBlendMode)
        Me.PanelAdbavced.Location = New System.Drawing.Point(9, 266)
        Me.PanelAdbavced.Name = "PanelAdbavced"
        Me.PanelAdbavced.Size = New System.Drawing.Size(381, 84)
        Me.PanelAdbavced.TabIndex = 13
        '
        'TimerLoadSettings
        '
        Me.TimerLoadSettings.Interval = 500
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Hue")
        Me.ImageList1.Images.SetKeyName(1, "Red")
        Me.ImageList1.Images.SetKeyName(2, "Blue")
        Me.ImageList1.Images.SetKeyName(3, "Green")
        Me.ImageList1.Images.SetKeyName(4, "Contrast")
        Me.ImageList1.Images.SetKeyName(5, "Brightness")
        Me.ImageList1.Images.SetKeyName(6, "Sat")
        Me.ImageList1.Images.SetKeyName(7, "Cold/Warm")
        Me.ImageList1.Images.SetKeyName(8, "Lum")
        Me.ImageList1.Images.SetKeyName(9, "Log Factor")
        Me.ImageList1.Images.SetKeyName(10, "Exp Factor")
        Me.ImageList1.Images.SetKeyName(11, "Stretch")
        Me.ImageList1.Images.SetKeyName(12, "Red (x10)")
        Me.ImageList1.Images.SetKeyName(13, "Green (x10)")
        Me.ImageList1.Images.SetKeyName(14, "Blue (x10)")
        Me.ImageList1.Images.SetKeyName(15, "Level")
        Me.ImageList1.Images.SetKeyName(16, "Amount")
        Me.ImageList1.Images.SetKeyName(17, "Radius")
        Me.ImageList1.Images.SetKeyName(18, "Threshold")
        Me.ImageList1.Images.SetKeyName(19, "Angle")
        Me.ImageList1.Images.SetKeyName(20, "Off.X")
        Me.ImageList1.Images.SetKeyName(21, "Off.Y")
        Me.ImageList1.Images.SetKeyName(22, "Resize")
        Me.ImageList1.Images.SetKeyName(23, "Frequency")
        Me.ImageList1.Images.SetKeyName(24, "Amplitude")
        Me.ImageList1.Images.SetKeyName(25, "Red T.H.")
        Me.ImageList1.Images.SetKeyName(26, "Green T.H.")
        Me.ImageList1.Images.SetKeyName(27, "Blue T.H.")
        Me.ImageList1.Images.SetKeyName(28, "Intensity")
        Me.ImageList1.Images.SetKeyName(29, "Gray/BW T.H.")
        Me.ImageList1.Images.SetKeyName(30, "T.H.")
        Me.ImageList1.Images.SetKeyName(31, "Harshness")
        Me.ImageList1.Images.SetKeyName(32, "Bits.p.s")
        Me.ImageList1.Images.SetKeyName(33, "Tint")
        Me.ImageList1.Images.SetKeyName(34, "Level X")
        Me.ImageList1.Images.SetKeyName(35, "Level Y")
        Me.ImageList1.Images.SetKeyName(36, "Amplitude X")
        Me.ImageList1.Images.SetKeyName(37, "Amplitude Y")
        Me.ImageList1.Images.SetKeyName(38, "Frequency X")
        Me.ImageList1.Images.SetKeyName(39, "Frequency Y")
        Me.ImageList1.Images.SetKeyName(40, "Value")
        Me.ImageList1.Images.SetKeyName(41, "K.Temp")
        Me.ImageList1.Images.SetKeyName(42, "Tint T.H.")
        Me.ImageList1.Images.SetKeyName(43, "Tolerance")
        Me.ImageList1.Images.SetKeyName(44, "Edges")
        Me.ImageList1.Images.SetKeyName(45, "Sat T.H.")
        Me.ImageList1.Images.SetKeyName(46, "Lum T.H.")
        Me.ImageList1.Images.SetKeyName(47, "Low T.H.")
        Me.ImageList1.Images.SetKeyName(48, "High T.H.")
        Me.ImageList1.Images.SetKeyName(49, "Inner C.V.")
        Me.ImageList1.Images.SetKeyName(50, "Outer C.V.")
        Me.ImageList1.Images.SetKeyName(51, "Fractions")
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(399, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 14
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(431, 41)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 24)
        Me.BtnCancel.TabIndex = 15
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(399, 41)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 16
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'ChkAdvanced
        '
        Me.ChkAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAdvanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAdvanced.ForeColor = System.Drawing.SystemColors.InfoText
        Me.ChkAdvanced.Image = Global.TelviNix.My.Resources.Resources.Open1
        Me.ChkAdvanced.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkAdvanced.Location = New System.Drawing.Point(399, 321)
        Me.ChkAdvanced.Name = "ChkAdvanced"
        Me.ChkAdvanced.Size = New System.Drawing.Size(104, 24)
        Me.ChkAdvanced.TabIndex = 10
        Me.ChkAdvanced.Text = "        Advanced"
        Me.ChkAdvanced.UseVisualStyleBackColor = True
        '
        'PanelFuncMode
        '
        Me.PanelFuncMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFuncMode.Controls.Add(Me.CmbFuncMode)
        Me.PanelFuncMode.Controls.Add(Me.LblFuncMode)
        Me.PanelFuncMode.Location = New System.Drawing.Point(395, 261)
        Me.PanelFuncMode.Name = "PanelFuncMode"
        Me.PanelFuncMode.Size = New System.Drawing.Size(112, 55)
        Me.PanelFuncMode.TabIndex = 17
        '
        'CmbFuncMode
        '
        Me.CmbFuncMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFuncMode.FormattingEnabled = True
        Me.CmbFuncMode.Location = New System.Drawing.Point(4, 23)
        Me.CmbFuncMode.Name = "CmbFuncMode"
        Me.CmbFuncMode.Size = New System.Drawing.Size(104, 21)
        Me.CmbFuncMode.TabIndex = 1
        '
        'LblFuncMode
        '
        Me.LblFuncMode.Location = New System.Drawing.Point(2, 5)
        Me.LblFuncMode.Name = "LblFuncMode"
        Me.LblFuncMode.Size = New System.Drawing.Size(100, 23)
        Me.LblFuncMode.TabIndex = 0
        Me.LblFuncMode.Text = "Function Mode"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "ColorSampler1.png")
        '
        'TimerSlowFunctionsRefresh
        '
        Me.TimerSlowFunctionsRefresh.Interval = 250
        '
        'DlgRasterActions1
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(511, 353)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.PanelAdbavced)
        Me.Controls.Add(Me.ChkAutoProof)
        Me.Controls.Add(Me.ChkAdvanced)
        Me.Controls.Add(Me.TablePreviewLayout)
        Me.Controls.Add(Me.GBoxProperties)
        Me.Controls.Add(Me.PanelFuncMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgRasterActions1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "DlgRasterActions1"
        Me.GBoxProperties.ResumeLayout(False)
        Me.GBoxProperties.PerformLayout()
        Me.GBOpacityAndBlendMode.ResumeLayout(False)
        Me.TablePreviewLayout.ResumeLayout(False)
        CType(Me.PicPrevAfter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPrevBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBTexture.ResumeLayout(False)
        Me.PanelAdbavced.ResumeLayout(False)
        Me.PanelFuncMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
