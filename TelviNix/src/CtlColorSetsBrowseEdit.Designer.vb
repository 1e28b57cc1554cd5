<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorSetsBrowseEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlColorSetsBrowseEdit))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnBack = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnCreateNew = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnOpen = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnEdit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnShowTree = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnSmallThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMediumThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLargeThumb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ShellTreeView1 = New GongSolutions.Shell.ShellTreeView()
        Me.GBControlPoint = New System.Windows.Forms.GroupBox()
        Me.GBColorSetGraph = New System.Windows.Forms.GroupBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnAddControlPointToTheLeft = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnCopyControlPointToTheLeft = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnCopyControlPointToTheRight = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnAddControlPointToTheRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnDeleteControlPoint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnFilpH = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnFlipV = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnBrightDown = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnBrightUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnContrastDown = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnContrastUP = New System.Windows.Forms.ToolStripButton()
        Me.CtlPosPathSelect1 = New TelviNix.CtlPosPathSelect()
        Me.CtlPosThumbMultiView1 = New TelviNix.CtlPosThumbMultiView()
        Me.CtlPointX = New TelviNix.CtlPosPopupCombSlider()
        Me.CtlPointColor = New TelviNix.CtlPopUpColorPicker()
        Me.CtlPosPointOpacity = New TelviNix.CtlPosPopupCombSlider()
        Me.CtlPPPGradEdit1 = New TelviNix.CtlPPPGradEdit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GBControlPoint.SuspendLayout()
        Me.GBColorSetGraph.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnBack, Me.ToolStripSeparator3, Me.TSBtnCreateNew, Me.TSBtnOpen, Me.TSBtnSave, Me.TSBtnSaveAs, Me.ToolStripSeparator5, Me.TSBtnEdit, Me.ToolStripSeparator4, Me.TSBtnShowTree, Me.ToolStripSeparator1, Me.TSBtnSmallThumb, Me.TSBtnMediumThumb, Me.TSBtnLargeThumb, Me.ToolStripSeparator2, Me.TSBtnRefresh})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(397, 27)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnBack
        '
        Me.TSBtnBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnBack.Image = CType(resources.GetObject("TSBtnBack.Image"), System.Drawing.Image)
        Me.TSBtnBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnBack.Name = "TSBtnBack"
        Me.TSBtnBack.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnBack.Text = "Back"
        Me.TSBtnBack.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        Me.ToolStripSeparator3.Visible = False
        '
        'TSBtnCreateNew
        '
        Me.TSBtnCreateNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnCreateNew.Image = My.Resources.Resources._New
        Me.TSBtnCreateNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCreateNew.Name = "TSBtnCreateNew"
        Me.TSBtnCreateNew.Size = New System.Drawing.Size(48, 24)
        Me.TSBtnCreateNew.Text = "New"
        Me.TSBtnCreateNew.ToolTipText = "Create New Gradient Color Set"
        '
        'TSBtnOpen
        '
        Me.TSBtnOpen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnOpen.Image = CType(resources.GetObject("TSBtnOpen.Image"), System.Drawing.Image)
        Me.TSBtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnOpen.Name = "TSBtnOpen"
        Me.TSBtnOpen.Size = New System.Drawing.Size(53, 24)
        Me.TSBtnOpen.Text = "Open"
        Me.TSBtnOpen.ToolTipText = "Open Gradient Color Set"
        '
        'TSBtnSave
        '
        Me.TSBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSave.Image = CType(resources.GetObject("TSBtnSave.Image"), System.Drawing.Image)
        Me.TSBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSave.Name = "TSBtnSave"
        Me.TSBtnSave.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSave.Text = "Save"
        Me.TSBtnSave.ToolTipText = "Save  Gradient Color Set"
        '
        'TSBtnSaveAs
        '
        Me.TSBtnSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSaveAs.Image = CType(resources.GetObject("TSBtnSaveAs.Image"), System.Drawing.Image)
        Me.TSBtnSaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSaveAs.Name = "TSBtnSaveAs"
        Me.TSBtnSaveAs.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSaveAs.Text = "Save As..."
        Me.TSBtnSaveAs.ToolTipText = "Save  Gradient Color Set As..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnEdit
        '
        Me.TSBtnEdit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnEdit.Image = CType(resources.GetObject("TSBtnEdit.Image"), System.Drawing.Image)
        Me.TSBtnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnEdit.Name = "TSBtnEdit"
        Me.TSBtnEdit.Size = New System.Drawing.Size(45, 24)
        Me.TSBtnEdit.Text = "Edit"
        Me.TSBtnEdit.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        Me.ToolStripSeparator4.Visible = False
        '
        'TSBtnShowTree
        '
        Me.TSBtnShowTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnShowTree.Image = CType(resources.GetObject("TSBtnShowTree.Image"), System.Drawing.Image)
        Me.TSBtnShowTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnShowTree.Name = "TSBtnShowTree"
        Me.TSBtnShowTree.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnShowTree.Text = "Browse"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnSmallThumb
        '
        Me.TSBtnSmallThumb.Checked = True
        Me.TSBtnSmallThumb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSBtnSmallThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSmallThumb.Image = CType(resources.GetObject("TSBtnSmallThumb.Image"), System.Drawing.Image)
        Me.TSBtnSmallThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSmallThumb.Name = "TSBtnSmallThumb"
        Me.TSBtnSmallThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSmallThumb.Text = "Small Thumbnails"
        '
        'TSBtnMediumThumb
        '
        Me.TSBtnMediumThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMediumThumb.Image = CType(resources.GetObject("TSBtnMediumThumb.Image"), System.Drawing.Image)
        Me.TSBtnMediumThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMediumThumb.Name = "TSBtnMediumThumb"
        Me.TSBtnMediumThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnMediumThumb.Text = "Medium Thumbnails"
        '
        'TSBtnLargeThumb
        '
        Me.TSBtnLargeThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnLargeThumb.Image = CType(resources.GetObject("TSBtnLargeThumb.Image"), System.Drawing.Image)
        Me.TSBtnLargeThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnLargeThumb.Name = "TSBtnLargeThumb"
        Me.TSBtnLargeThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnLargeThumb.Text = "Large Thumbnails"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnRefresh
        '
        Me.TSBtnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRefresh.Image = CType(resources.GetObject("TSBtnRefresh.Image"), System.Drawing.Image)
        Me.TSBtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRefresh.Name = "TSBtnRefresh"
        Me.TSBtnRefresh.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnRefresh.Text = "Refresh"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GBControlPoint)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GBColorSetGraph)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Panel2MinSize = 147
        Me.SplitContainer2.Size = New System.Drawing.Size(397, 328)
        Me.SplitContainer2.SplitterDistance = 176
        Me.SplitContainer2.TabIndex = 3
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CtlPosPathSelect1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ShellTreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CtlPosThumbMultiView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(391, 170)
        Me.SplitContainer1.SplitterDistance = 110
        Me.SplitContainer1.TabIndex = 1
        '
        'ShellTreeView1
        '
        Me.ShellTreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShellTreeView1.Location = New System.Drawing.Point(-2, 23)
        Me.ShellTreeView1.Name = "ShellTreeView1"
        Me.ShellTreeView1.Size = New System.Drawing.Size(115, 148)
        Me.ShellTreeView1.TabIndex = 0
        '
        'GBControlPoint
        '
        Me.GBControlPoint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBControlPoint.Controls.Add(Me.CtlPointX)
        Me.GBControlPoint.Controls.Add(Me.CtlPointColor)
        Me.GBControlPoint.Controls.Add(Me.CtlPosPointOpacity)
        Me.GBControlPoint.Location = New System.Drawing.Point(310, 26)
        Me.GBControlPoint.Name = "GBControlPoint"
        Me.GBControlPoint.Size = New System.Drawing.Size(80, 116)
        Me.GBControlPoint.TabIndex = 6
        Me.GBControlPoint.TabStop = False
        Me.GBControlPoint.Text = "Properties"
        '
        'GBColorSetGraph
        '
        Me.GBColorSetGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBColorSetGraph.Controls.Add(Me.CtlPPPGradEdit1)
        Me.GBColorSetGraph.Location = New System.Drawing.Point(6, 26)
        Me.GBColorSetGraph.Name = "GBColorSetGraph"
        Me.GBColorSetGraph.Size = New System.Drawing.Size(298, 116)
        Me.GBColorSetGraph.TabIndex = 5
        Me.GBColorSetGraph.TabStop = False
        Me.GBColorSetGraph.Text = "Gradient Color Set"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnAddControlPointToTheLeft, Me.TSBtnCopyControlPointToTheLeft, Me.TSBtnCopyControlPointToTheRight, Me.TSBtnAddControlPointToTheRight, Me.ToolStripSeparator6, Me.TSBtnDeleteControlPoint, Me.ToolStripSeparator7, Me.TSBtnFilpH, Me.TSBtnFlipV, Me.ToolStripSeparator8, Me.TSBtnBrightDown, Me.TSBtnBrightUp, Me.ToolStripSeparator9, Me.TSBtnContrastDown, Me.TSBtnContrastUP})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(397, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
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
        '
        'TSBtnCopyControlPointToTheRight
        '
        Me.TSBtnCopyControlPointToTheRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCopyControlPointToTheRight.Image = CType(resources.GetObject("TSBtnCopyControlPointToTheRight.Image"), System.Drawing.Image)
        Me.TSBtnCopyControlPointToTheRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCopyControlPointToTheRight.Name = "TSBtnCopyControlPointToTheRight"
        Me.TSBtnCopyControlPointToTheRight.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCopyControlPointToTheRight.Text = "Copy Control Point to The Right"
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
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnBrightDown
        '
        Me.TSBtnBrightDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnBrightDown.Image = My.Resources.Resources.Brightness_Down_Veldaria
        Me.TSBtnBrightDown.Name = "TSBtnBrightDown"
        Me.TSBtnBrightDown.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnBrightDown.Text = "Brightness Down"
        '
        'TSBtnBrightUp
        '
        Me.TSBtnBrightUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnBrightUp.Image = CType(resources.GetObject("TSBtnBrightUp.Image"), System.Drawing.Image)
        Me.TSBtnBrightUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnBrightUp.Name = "TSBtnBrightUp"
        Me.TSBtnBrightUp.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnBrightUp.Text = "Brightness Up"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnContrastDown
        '
        Me.TSBtnContrastDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnContrastDown.Image = CType(resources.GetObject("TSBtnContrastDown.Image"), System.Drawing.Image)
        Me.TSBtnContrastDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnContrastDown.Name = "TSBtnContrastDown"
        Me.TSBtnContrastDown.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnContrastDown.Text = "Contrast Down"
        '
        'TSBtnContrastUP
        '
        Me.TSBtnContrastUP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnContrastUP.Image = CType(resources.GetObject("TSBtnContrastUP.Image"), System.Drawing.Image)
        Me.TSBtnContrastUP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnContrastUP.Name = "TSBtnContrastUP"
        Me.TSBtnContrastUP.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnContrastUP.Text = "Contrast Up"
        '
        'CtlPosPathSelect1
        '
        Me.CtlPosPathSelect1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosPathSelect1.DirectSelect = True
        Me.CtlPosPathSelect1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPosPathSelect1.Name = "CtlPosPathSelect1"
        Me.CtlPosPathSelect1.Path = "C:\"
        Me.CtlPosPathSelect1.SelectMode = TelviNix.CtlPosPathSelect.PathSelectMode.DirectorySelect
        Me.CtlPosPathSelect1.Size = New System.Drawing.Size(110, 25)
        Me.CtlPosPathSelect1.TabIndex = 1
        '
        'CtlPosThumbMultiView1
        '
        Me.CtlPosThumbMultiView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosThumbMultiView1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CtlPosThumbMultiView1.BGColor = System.Drawing.SystemColors.ButtonFace
        Me.CtlPosThumbMultiView1.ControlViewStyle = TelviNix.CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
        Me.CtlPosThumbMultiView1.Location = New System.Drawing.Point(3, 3)
        Me.CtlPosThumbMultiView1.Name = "CtlPosThumbMultiView1"
        Me.CtlPosThumbMultiView1.SelectedIndex = 0
        Me.CtlPosThumbMultiView1.Size = New System.Drawing.Size(271, 164)
        Me.CtlPosThumbMultiView1.TabIndex = 0
        '
        'CtlPointX
        '
        Me.CtlPointX.BorderDraw = True
        Me.CtlPointX.ButtonOffset = 0
        Me.CtlPointX.Caption = ""
        Me.CtlPointX.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlPointX.DefaultValue = 0.0!
        Me.CtlPointX.DropDownButtonImage = CType(resources.GetObject("CtlPointX.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlPointX.Location = New System.Drawing.Point(12, 45)
        Me.CtlPointX.MaxValue = 100.0!
        Me.CtlPointX.MinValue = 0.0!
        Me.CtlPointX.Name = "CtlPointX"
        Me.CtlPointX.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomLeft
        Me.CtlPointX.PopUpSliderWidth = 275
        Me.CtlPointX.ShowResetButton = True
        Me.CtlPointX.Size = New System.Drawing.Size(59, 18)
        Me.CtlPointX.StableValueTimeInterval = 500
        Me.CtlPointX.TabIndex = 3
        Me.CtlPointX.TextBoxWidth = 25
        Me.CtlPointX.Value = 0.0!
        '
        'CtlPointColor
        '
        Me.CtlPointColor.Location = New System.Drawing.Point(12, 69)
        Me.CtlPointColor.Name = "CtlPointColor"
        Me.CtlPointColor.SelectedColor = System.Drawing.Color.Black
        Me.CtlPointColor.Size = New System.Drawing.Size(59, 35)
        Me.CtlPointColor.TabIndex = 2
        '
        'CtlPosPointOpacity
        '
        Me.CtlPosPointOpacity.BorderDraw = True
        Me.CtlPosPointOpacity.ButtonOffset = 0
        Me.CtlPosPointOpacity.Caption = ""
        Me.CtlPosPointOpacity.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlPosPointOpacity.DefaultValue = 0.0!
        Me.CtlPosPointOpacity.DropDownButtonImage = My.Resources.Resources.Transparency1
        Me.CtlPosPointOpacity.Location = New System.Drawing.Point(12, 21)
        Me.CtlPosPointOpacity.MaxValue = 100.0!
        Me.CtlPosPointOpacity.MinValue = 0.0!
        Me.CtlPosPointOpacity.Name = "CtlPosPointOpacity"
        Me.CtlPosPointOpacity.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomLeft
        Me.CtlPosPointOpacity.PopUpSliderWidth = 275
        Me.CtlPosPointOpacity.ShowResetButton = True
        Me.CtlPosPointOpacity.Size = New System.Drawing.Size(59, 18)
        Me.CtlPosPointOpacity.StableValueTimeInterval = 500
        Me.CtlPosPointOpacity.TabIndex = 4
        Me.CtlPosPointOpacity.TextBoxWidth = 25
        Me.CtlPosPointOpacity.Value = 0.0!
        '
        'CtlPPPGradEdit1
        '
        Me.CtlPPPGradEdit1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPGradEdit1.GradColorSetWasEdit = False
        Me.CtlPPPGradEdit1.InEditGradFileName = Nothing
        Me.CtlPPPGradEdit1.Location = New System.Drawing.Point(3, 14)
        Me.CtlPPPGradEdit1.Name = "CtlPPPGradEdit1"
        Me.CtlPPPGradEdit1.Size = New System.Drawing.Size(292, 98)
        Me.CtlPPPGradEdit1.TabIndex = 0
        '
        'CtlColorSetsBrowseEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "CtlColorSetsBrowseEdit"
        Me.Size = New System.Drawing.Size(397, 355)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GBControlPoint.ResumeLayout(False)
        Me.GBColorSetGraph.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCreateNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnShowTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnSmallThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMediumThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLargeThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CtlPosPathSelect1 As TelviNix.CtlPosPathSelect
    Friend WithEvents ShellTreeView1 As GongSolutions.Shell.ShellTreeView
    Friend WithEvents CtlPosThumbMultiView1 As TelviNix.CtlPosThumbMultiView
    Friend WithEvents CtlPPPGradEdit1 As TelviNix.CtlPPPGradEdit
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents CtlPosPointOpacity As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlPointX As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlPointColor As TelviNix.CtlPopUpColorPicker
    Friend WithEvents GBColorSetGraph As System.Windows.Forms.GroupBox
    Friend WithEvents GBControlPoint As System.Windows.Forms.GroupBox
    Friend WithEvents TSBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnAddControlPointToTheRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnAddControlPointToTheLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDeleteControlPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCopyControlPointToTheLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCopyControlPointToTheRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnFilpH As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnFlipV As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnBrightUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnBrightDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnContrastDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnContrastUP As System.Windows.Forms.ToolStripButton

End Class
