<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.MnuMain = New System.Windows.Forms.MenuStrip
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuImage = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuLayer = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTools = New System.Windows.Forms.ToolStrip
        Me.StsMain = New System.Windows.Forms.StatusStrip
        Me.LblXY = New System.Windows.Forms.ToolStripStatusLabel
        Me.LblWiHe = New System.Windows.Forms.ToolStripStatusLabel
        Me.PnlSide = New System.Windows.Forms.Panel
        Me.CtlLayersManage1 = New TelviNix.CtlLayersManage
        Me.CtlHistoryManage1 = New TelviNix.CtlHistoryManage
        Me.PnlStyles = New System.Windows.Forms.Panel
        Me.PickerFill = New TelviNix.CtlStylePicker
        Me.PickerOutline = New TelviNix.CtlStylePicker
        Me.Imager = New TelviNix.CtlPPPImager
        Me.MnuMain.SuspendLayout()
        Me.StsMain.SuspendLayout()
        Me.PnlSide.SuspendLayout()
        Me.PnlStyles.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnuMain
        '
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuEdit, Me.MnuImage, Me.MnuLayer, Me.MnuView})
        Me.MnuMain.Location = New System.Drawing.Point(0, 0)
        Me.MnuMain.Name = "MnuMain"
        Me.MnuMain.Size = New System.Drawing.Size(1000, 24)
        Me.MnuMain.TabIndex = 0
        '
        'MnuFile
        '
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Text = "&File"
        '
        'MnuEdit
        '
        Me.MnuEdit.Name = "MnuEdit"
        Me.MnuEdit.Text = "&Edit"
        '
        'MnuImage
        '
        Me.MnuImage.Name = "MnuImage"
        Me.MnuImage.Text = "&Image"
        '
        'MnuLayer
        '
        Me.MnuLayer.Name = "MnuLayer"
        Me.MnuLayer.Text = "&Layer"
        '
        'MnuView
        '
        Me.MnuView.Name = "MnuView"
        Me.MnuView.Text = "&View"
        '
        'TSTools
        '
        Me.TSTools.Dock = System.Windows.Forms.DockStyle.Left
        Me.TSTools.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.TSTools.Location = New System.Drawing.Point(0, 24)
        Me.TSTools.Name = "TSTools"
        Me.TSTools.Size = New System.Drawing.Size(110, 654)
        Me.TSTools.TabIndex = 1
        '
        'StsMain
        '
        Me.StsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblXY, Me.LblWiHe})
        Me.StsMain.Location = New System.Drawing.Point(0, 678)
        Me.StsMain.Name = "StsMain"
        Me.StsMain.Size = New System.Drawing.Size(1000, 22)
        Me.StsMain.TabIndex = 2
        '
        'LblXY
        '
        Me.LblXY.Name = "LblXY"
        Me.LblXY.Size = New System.Drawing.Size(120, 17)
        '
        'LblWiHe
        '
        Me.LblWiHe.Name = "LblWiHe"
        Me.LblWiHe.Size = New System.Drawing.Size(120, 17)
        '
        'PnlSide
        '
        Me.PnlSide.Controls.Add(Me.CtlLayersManage1)
        Me.PnlSide.Controls.Add(Me.CtlHistoryManage1)
        Me.PnlSide.Controls.Add(Me.PnlStyles)
        Me.PnlSide.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlSide.Location = New System.Drawing.Point(690, 24)
        Me.PnlSide.Name = "PnlSide"
        Me.PnlSide.Size = New System.Drawing.Size(310, 654)
        Me.PnlSide.TabIndex = 3
        '
        'CtlLayersManage1
        '
        Me.CtlLayersManage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlLayersManage1.Location = New System.Drawing.Point(0, 60)
        Me.CtlLayersManage1.Name = "CtlLayersManage1"
        Me.CtlLayersManage1.Size = New System.Drawing.Size(310, 394)
        Me.CtlLayersManage1.TabIndex = 1
        '
        'CtlHistoryManage1
        '
        Me.CtlHistoryManage1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CtlHistoryManage1.Location = New System.Drawing.Point(0, 454)
        Me.CtlHistoryManage1.Name = "CtlHistoryManage1"
        Me.CtlHistoryManage1.Size = New System.Drawing.Size(310, 200)
        Me.CtlHistoryManage1.TabIndex = 2
        '
        'PnlStyles
        '
        Me.PnlStyles.Controls.Add(Me.PickerFill)
        Me.PnlStyles.Controls.Add(Me.PickerOutline)
        Me.PnlStyles.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlStyles.Location = New System.Drawing.Point(0, 0)
        Me.PnlStyles.Name = "PnlStyles"
        Me.PnlStyles.Size = New System.Drawing.Size(310, 60)
        Me.PnlStyles.TabIndex = 0
        '
        'PickerFill
        '
        Me.PickerFill.Location = New System.Drawing.Point(4, 4)
        Me.PickerFill.Name = "PickerFill"
        Me.PickerFill.Size = New System.Drawing.Size(62, 51)
        Me.PickerFill.TabIndex = 0
        '
        'PickerOutline
        '
        Me.PickerOutline.Location = New System.Drawing.Point(72, 4)
        Me.PickerOutline.Name = "PickerOutline"
        Me.PickerOutline.Size = New System.Drawing.Size(62, 51)
        Me.PickerOutline.TabIndex = 1
        '
        'Imager
        '
        Me.Imager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Imager.Location = New System.Drawing.Point(110, 24)
        Me.Imager.Name = "Imager"
        Me.Imager.Size = New System.Drawing.Size(580, 654)
        Me.Imager.TabIndex = 4
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.Imager)
        Me.Controls.Add(Me.PnlSide)
        Me.Controls.Add(Me.TSTools)
        Me.Controls.Add(Me.StsMain)
        Me.Controls.Add(Me.MnuMain)
        Me.MainMenuStrip = Me.MnuMain
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.StsMain.ResumeLayout(False)
        Me.StsMain.PerformLayout()
        Me.PnlSide.ResumeLayout(False)
        Me.PnlStyles.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSTools As System.Windows.Forms.ToolStrip
    Friend WithEvents StsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents LblXY As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblWiHe As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PnlSide As System.Windows.Forms.Panel
    Friend WithEvents CtlLayersManage1 As TelviNix.CtlLayersManage
    Friend WithEvents CtlHistoryManage1 As TelviNix.CtlHistoryManage
    Friend WithEvents PnlStyles As System.Windows.Forms.Panel
    Friend WithEvents PickerFill As TelviNix.CtlStylePicker
    Friend WithEvents PickerOutline As TelviNix.CtlStylePicker
    Friend WithEvents Imager As TelviNix.CtlPPPImager

End Class
