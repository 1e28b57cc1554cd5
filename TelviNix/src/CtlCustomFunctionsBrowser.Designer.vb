<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCustomFunctionsBrowser
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlCustomFunctionsBrowser))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CtlPosPathSelect1 = New TelviNix.CtlPosPathSelect()
        Me.ShellTreeView1 = New GongSolutions.Shell.ShellTreeView()
        Me.CtlPosThumbMultiView1 = New TelviNix.CtlPosThumbMultiView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnCreateNew = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnEditStyle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnShowTree = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnSmallThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMediumThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLargeThumb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(2, 29)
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
        Me.SplitContainer1.Size = New System.Drawing.Size(508, 247)
        Me.SplitContainer1.SplitterDistance = 151
        Me.SplitContainer1.TabIndex = 1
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
        Me.CtlPosPathSelect1.Size = New System.Drawing.Size(149, 25)
        Me.CtlPosPathSelect1.TabIndex = 1
        '
        'ShellTreeView1
        '
        Me.ShellTreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShellTreeView1.Location = New System.Drawing.Point(-2, 23)
        Me.ShellTreeView1.Name = "ShellTreeView1"
        Me.ShellTreeView1.Size = New System.Drawing.Size(154, 226)
        Me.ShellTreeView1.TabIndex = 0
        '
        'CtlPosThumbMultiView1
        '
        Me.CtlPosThumbMultiView1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CtlPosThumbMultiView1.BGColor = System.Drawing.SystemColors.ButtonFace
        Me.CtlPosThumbMultiView1.ControlViewStyle = TelviNix.CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
        Me.CtlPosThumbMultiView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPosThumbMultiView1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPosThumbMultiView1.Name = "CtlPosThumbMultiView1"
        Me.CtlPosThumbMultiView1.SelectedIndex = 0
        Me.CtlPosThumbMultiView1.Size = New System.Drawing.Size(353, 247)
        Me.CtlPosThumbMultiView1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnCreateNew, Me.TSBtnEditStyle, Me.ToolStripSeparator3, Me.TSBtnDelete, Me.ToolStripSeparator4, Me.TSBtnShowTree, Me.ToolStripSeparator1, Me.TSBtnSmallThumb, Me.TSBtnMediumThumb, Me.TSBtnLargeThumb, Me.ToolStripSeparator2, Me.TSBtnRefresh})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(514, 27)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnCreateNew
        '
        Me.TSBtnCreateNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnCreateNew.Image = My.Resources.Resources._New
        Me.TSBtnCreateNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCreateNew.Name = "TSBtnCreateNew"
        Me.TSBtnCreateNew.Size = New System.Drawing.Size(48, 24)
        Me.TSBtnCreateNew.Text = "New"
        Me.TSBtnCreateNew.ToolTipText = "Create New Style"
        '
        'TSBtnEditStyle
        '
        Me.TSBtnEditStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnEditStyle.Image = My.Resources.Resources.Design
        Me.TSBtnEditStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnEditStyle.Name = "TSBtnEditStyle"
        Me.TSBtnEditStyle.Size = New System.Drawing.Size(45, 24)
        Me.TSBtnEditStyle.Text = "Edit"
        Me.TSBtnEditStyle.ToolTipText = "Design Style"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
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
        Me.TSBtnSmallThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSmallThumb.Image = CType(resources.GetObject("TSBtnSmallThumb.Image"), System.Drawing.Image)
        Me.TSBtnSmallThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSmallThumb.Name = "TSBtnSmallThumb"
        Me.TSBtnSmallThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSmallThumb.Text = "Small Thumbnails"
        '
        'TSBtnMediumThumb
        '
        Me.TSBtnMediumThumb.Checked = True
        Me.TSBtnMediumThumb.CheckState = System.Windows.Forms.CheckState.Checked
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
        'TSBtnDelete
        '
        Me.TSBtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDelete.Image = My.Resources.Resources.Delete_Red
        Me.TSBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDelete.Name = "TSBtnDelete"
        Me.TSBtnDelete.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnDelete.Text = "Delete"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'CtlCustomFunctionsBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlCustomFunctionsBrowser"
        Me.Size = New System.Drawing.Size(514, 277)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CtlPosPathSelect1 As TelviNix.CtlPosPathSelect
    Friend WithEvents ShellTreeView1 As GongSolutions.Shell.ShellTreeView
    Friend WithEvents CtlPosThumbMultiView1 As TelviNix.CtlPosThumbMultiView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnCreateNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnEditStyle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnShowTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnSmallThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMediumThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLargeThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDelete As System.Windows.Forms.ToolStripButton

End Class
