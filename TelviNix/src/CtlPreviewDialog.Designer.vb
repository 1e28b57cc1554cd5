<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPreviewDialog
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
        Me.components = New System.ComponentModel.Container
        Dim filenameLabel As System.Windows.Forms.Label
        Dim filetypeLabel As System.Windows.Forms.Label
        Me.shellView = New GongSolutions.Shell.ShellView
        Me.cancelButton = New System.Windows.Forms.Button
        Me.toolbar = New GongSolutions.Shell.FileDialogToolbar
        Me.filterCombo = New GongSolutions.Shell.FileFilterComboBox
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel
        Me.openButton = New System.Windows.Forms.Button
        Me.fileNameCombo = New GongSolutions.Shell.FileNameComboBox
        Me.placesToolbar1 = New GongSolutions.Shell.PlacesToolbar
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CtlPosThubmInfo1 = New TelviNix.CtlPosThubmInfo
        Me.CtlPosThubmView1 = New TelviNix.CtlPosThubmView
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        filenameLabel = New System.Windows.Forms.Label
        filetypeLabel = New System.Windows.Forms.Label
        Me.mainLayout.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'filenameLabel
        '
        filenameLabel.AutoSize = True
        filenameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        filenameLabel.Location = New System.Drawing.Point(99, 299)
        filenameLabel.Name = "filenameLabel"
        filenameLabel.Size = New System.Drawing.Size(66, 29)
        filenameLabel.TabIndex = 0
        filenameLabel.Text = "File &name:"
        filenameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'filetypeLabel
        '
        filetypeLabel.AutoSize = True
        filetypeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        filetypeLabel.Location = New System.Drawing.Point(99, 328)
        filetypeLabel.Name = "filetypeLabel"
        filetypeLabel.Size = New System.Drawing.Size(66, 29)
        filetypeLabel.TabIndex = 2
        filetypeLabel.Text = "Files of &type:"
        filetypeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'shellView
        '
        Me.mainLayout.SetColumnSpan(Me.shellView, 3)
        Me.shellView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shellView.Location = New System.Drawing.Point(99, 44)
        Me.shellView.Name = "shellView"
        Me.shellView.Size = New System.Drawing.Size(384, 252)
        Me.shellView.StatusBar = Nothing
        Me.shellView.TabIndex = 6
        Me.shellView.Text = "shellView1"
        Me.shellView.View = GongSolutions.Shell.ShellViewStyle.Thumbnail
        '
        'cancelButton
        '
        Me.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.cancelButton.Location = New System.Drawing.Point(408, 331)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 5
        Me.cancelButton.Text = "Cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'toolbar
        '
        Me.toolbar.AutoSize = True
        Me.mainLayout.SetColumnSpan(Me.toolbar, 4)
        Me.toolbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.toolbar.Location = New System.Drawing.Point(7, 7)
        Me.toolbar.Name = "toolbar"
        Me.toolbar.ShellView = Me.shellView
        Me.toolbar.Size = New System.Drawing.Size(476, 31)
        Me.toolbar.TabIndex = 7
        '
        'filterCombo
        '
        Me.filterCombo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCombo.FilterItems = "All Files (*.*)|*.*"
        Me.filterCombo.FormattingEnabled = True
        Me.filterCombo.Location = New System.Drawing.Point(171, 331)
        Me.filterCombo.Name = "filterCombo"
        Me.filterCombo.ShellView = Me.shellView
        Me.filterCombo.Size = New System.Drawing.Size(231, 21)
        Me.filterCombo.TabIndex = 3
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.Transparent
        Me.mainLayout.ColumnCount = 4
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.mainLayout.Controls.Add(Me.openButton, 3, 2)
        Me.mainLayout.Controls.Add(Me.shellView, 1, 1)
        Me.mainLayout.Controls.Add(filenameLabel, 1, 2)
        Me.mainLayout.Controls.Add(filetypeLabel, 1, 3)
        Me.mainLayout.Controls.Add(Me.cancelButton, 3, 3)
        Me.mainLayout.Controls.Add(Me.toolbar, 0, 0)
        Me.mainLayout.Controls.Add(Me.filterCombo, 2, 3)
        Me.mainLayout.Controls.Add(Me.fileNameCombo, 2, 2)
        Me.mainLayout.Controls.Add(Me.placesToolbar1, 0, 1)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(4)
        Me.mainLayout.RowCount = 4
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mainLayout.Size = New System.Drawing.Size(490, 361)
        Me.mainLayout.TabIndex = 2
        '
        'openButton
        '
        Me.openButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.openButton.Enabled = False
        Me.openButton.Location = New System.Drawing.Point(408, 302)
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(75, 23)
        Me.openButton.TabIndex = 5
        Me.openButton.Text = "&Open"
        Me.openButton.UseVisualStyleBackColor = True
        '
        'fileNameCombo
        '
        Me.fileNameCombo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fileNameCombo.FilterControl = Me.filterCombo
        Me.fileNameCombo.FormattingEnabled = True
        Me.fileNameCombo.Location = New System.Drawing.Point(171, 302)
        Me.fileNameCombo.Name = "fileNameCombo"
        Me.fileNameCombo.ShellView = Me.shellView
        Me.fileNameCombo.Size = New System.Drawing.Size(231, 21)
        Me.fileNameCombo.TabIndex = 1
        '
        'placesToolbar1
        '
        Me.placesToolbar1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.placesToolbar1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.placesToolbar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.placesToolbar1.Location = New System.Drawing.Point(7, 44)
        Me.placesToolbar1.Name = "placesToolbar1"
        Me.mainLayout.SetRowSpan(Me.placesToolbar1, 3)
        Me.placesToolbar1.ShellView = Me.shellView
        Me.placesToolbar1.Size = New System.Drawing.Size(86, 310)
        Me.placesToolbar1.TabIndex = 8
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(1)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.mainLayout)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(667, 361)
        Me.SplitContainer1.SplitterDistance = 490
        Me.SplitContainer1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CtlPosThubmInfo1)
        Me.GroupBox1.Controls.Add(Me.CtlPosThubmView1)
        Me.GroupBox1.Controls.Add(Me.ShapeContainer1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(166, 260)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'CtlPosThubmInfo1
        '
        Me.CtlPosThubmInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosThubmInfo1.Location = New System.Drawing.Point(12, 87)
        Me.CtlPosThubmInfo1.Name = "CtlPosThubmInfo1"
        Me.CtlPosThubmInfo1.Size = New System.Drawing.Size(145, 163)
        Me.CtlPosThubmInfo1.TabIndex = 2
        '
        'CtlPosThubmView1
        '
        Me.CtlPosThubmView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPosThubmView1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPosThubmView1.BGColor = System.Drawing.SystemColors.Control
        Me.CtlPosThubmView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtlPosThubmView1.Location = New System.Drawing.Point(15, 19)
        Me.CtlPosThubmView1.Name = "CtlPosThubmView1"
        Me.CtlPosThubmView1.Size = New System.Drawing.Size(136, 57)
        Me.CtlPosThubmView1.TabIndex = 0
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(160, 241)
        Me.ShapeContainer1.TabIndex = 1
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BackColor = System.Drawing.Color.Gray
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.Silver
        Me.RectangleShape1.Location = New System.Drawing.Point(17, 7)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(136, 57)
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'CtlPreviewDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlPreviewDialog"
        Me.Size = New System.Drawing.Size(667, 361)
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents shellView As GongSolutions.Shell.ShellView
    Private WithEvents mainLayout As System.Windows.Forms.TableLayoutPanel
    Private WithEvents cancelButton As System.Windows.Forms.Button
    Private WithEvents toolbar As GongSolutions.Shell.FileDialogToolbar
    Private WithEvents filterCombo As GongSolutions.Shell.FileFilterComboBox
    Private WithEvents fileNameCombo As GongSolutions.Shell.FileNameComboBox
    Private WithEvents placesToolbar1 As GongSolutions.Shell.PlacesToolbar
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CtlPosThubmView1 As TelviNix.CtlPosThubmView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents CtlPosThubmInfo1 As TelviNix.CtlPosThubmInfo
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private WithEvents openButton As System.Windows.Forms.Button

End Class
