Imports Microsoft.VisualBasic.PowerPacks

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlSingleLayerLine
    Inherits System.Windows.Forms.UserControl

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlSingleLayerLine))
        Me.LblLayerName = New System.Windows.Forms.Label()
        Me.RectShapeFrame1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.CmbBlendMode = New System.Windows.Forms.ComboBox()
        Me.components = New System.ComponentModel.Container()
        Me.ImgLst1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SldOpacity = New CtlCombSilder()
        Me.ChkDisableAlphaMask = New System.Windows.Forms.CheckBox()
        Me.ChkLockLayerTransMask = New System.Windows.Forms.CheckBox()
        Me.ChkLayerVisibility = New System.Windows.Forms.CheckBox()
        Me.PicGroupedObj = New System.Windows.Forms.PictureBox()
        Me.PicLayerAlphaMaskPreview = New System.Windows.Forms.PictureBox()
        Me.PicLayerImagePreview = New System.Windows.Forms.PictureBox()
        Me.PanelMain.SuspendLayout()
        CType(Me.PicGroupedObj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLayerAlphaMaskPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLayerImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblLayerName
        '
        Me.LblLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblLayerName.AutoEllipsis = True
        Me.LblLayerName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLayerName.Location = New System.Drawing.Point(65, 1)
        Me.LblLayerName.Name = "LblLayerName"
        Me.LblLayerName.Size = New System.Drawing.Size(278, 13)
        Me.LblLayerName.TabIndex = 1
        Me.LblLayerName.Text = "LblLayerName"
        Me.LblLayerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RectShapeFrame1
        '
        Me.RectShapeFrame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectShapeFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.RectShapeFrame1.BorderColor = System.Drawing.SystemColors.ScrollBar
        Me.RectShapeFrame1.CornerRadius = 3
        Me.RectShapeFrame1.FillColor = System.Drawing.SystemColors.Control
        Me.RectShapeFrame1.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.RectShapeFrame1.Location = New System.Drawing.Point(0, 0)
        Me.RectShapeFrame1.Name = "RectShapeFrame1"
        Me.RectShapeFrame1.Size = New System.Drawing.Size(370, 44)
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectShapeFrame1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(371, 46)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'PanelMain
        '
        Me.PanelMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMain.Controls.Add(Me.CmbBlendMode)
        Me.PanelMain.Controls.Add(Me.ChkDisableAlphaMask)
        Me.PanelMain.Controls.Add(Me.ChkLockLayerTransMask)
        Me.PanelMain.Controls.Add(Me.ChkLayerVisibility)
        Me.PanelMain.Controls.Add(Me.PicGroupedObj)
        Me.PanelMain.Controls.Add(Me.PicLayerAlphaMaskPreview)
        Me.PanelMain.Controls.Add(Me.LblLayerName)
        Me.PanelMain.Controls.Add(Me.PicLayerImagePreview)
        Me.PanelMain.Controls.Add(Me.SldOpacity)
        Me.PanelMain.Location = New System.Drawing.Point(3, 3)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(365, 40)
        Me.PanelMain.TabIndex = 8
        '
        'CmbBlendMode
        '
        Me.CmbBlendMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBlendMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBlendMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.CmbBlendMode.FormattingEnabled = True
        Me.CmbBlendMode.Items.AddRange(New Object() {"Normal", "Lighter", "Darker"})
        Me.CmbBlendMode.Location = New System.Drawing.Point(309, 17)
        Me.CmbBlendMode.Name = "CmbBlendMode"
        Me.CmbBlendMode.Size = New System.Drawing.Size(53, 20)
        Me.CmbBlendMode.TabIndex = 14
        '
        'ImgLst1
        '
        Me.ImgLst1.ImageStream = CType(resources.GetObject("ImgLst1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLst1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLst1.Images.SetKeyName(0, "VisibleOn")
        Me.ImgLst1.Images.SetKeyName(1, "VisibleOff")
        Me.ImgLst1.Images.SetKeyName(2, "UnLockLayerMask")
        Me.ImgLst1.Images.SetKeyName(3, "LockLayerMask")
        Me.ImgLst1.Images.SetKeyName(4, "AlphaMaskEnabled")
        Me.ImgLst1.Images.SetKeyName(5, "AlphaMaskDisabled")
        '
        'SldOpacity
        '
        Me.SldOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SldOpacity.CaptionText = "LblTitle"
        Me.SldOpacity.CaptionVisible = False
        Me.SldOpacity.CaptionWidth = 43
        Me.SldOpacity.Location = New System.Drawing.Point(62, 17)
        Me.SldOpacity.MaxValue = 100.0!
        Me.SldOpacity.MinValue = 0.0!
        Me.SldOpacity.Name = "SldOpacity"
        Me.SldOpacity.ResetButtonVisible = False
        Me.SldOpacity.Size = New System.Drawing.Size(248, 20)
        Me.SldOpacity.TabIndex = 6
        Me.SldOpacity.TextBoxHeight = 20
        Me.SldOpacity.TextBoxReadOnly = False
        Me.SldOpacity.TextBoxVisible = True
        Me.SldOpacity.TextBoxWidth = 26
        Me.SldOpacity.TimerStableValueInterval = 500
        Me.SldOpacity.Value = 100.0!
        '
        'ChkDisableAlphaMask
        '
        Me.ChkDisableAlphaMask.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDisableAlphaMask.FlatAppearance.BorderSize = 0
        Me.ChkDisableAlphaMask.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskEnabled"
        Me.ChkDisableAlphaMask.ImageList = Me.ImgLst1
        Me.ChkDisableAlphaMask.Location = New System.Drawing.Point(58, 22)
        Me.ChkDisableAlphaMask.Name = "ChkDisableAlphaMask"
        Me.ChkDisableAlphaMask.Size = New System.Drawing.Size(16, 16)
        Me.ChkDisableAlphaMask.TabIndex = 13
        Me.ChkDisableAlphaMask.UseVisualStyleBackColor = True
        '
        'ChkLockLayerTransMask
        '
        Me.ChkLockLayerTransMask.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLockLayerTransMask.FlatAppearance.BorderSize = 0
        Me.ChkLockLayerTransMask.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkLockLayerTransMask.ImageKey = "UnLockLayerMask"
        Me.ChkLockLayerTransMask.ImageList = Me.ImgLst1
        Me.ChkLockLayerTransMask.Location = New System.Drawing.Point(2, 22)
        Me.ChkLockLayerTransMask.Name = "ChkLockLayerTransMask"
        Me.ChkLockLayerTransMask.Size = New System.Drawing.Size(16, 16)
        Me.ChkLockLayerTransMask.TabIndex = 12
        Me.ChkLockLayerTransMask.UseVisualStyleBackColor = True
        '
        'ChkLayerVisibility
        '
        Me.ChkLayerVisibility.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkLayerVisibility.FlatAppearance.BorderSize = 0
        Me.ChkLayerVisibility.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkLayerVisibility.ImageKey = "VisibleOn"
        Me.ChkLayerVisibility.ImageList = Me.ImgLst1
        Me.ChkLayerVisibility.Location = New System.Drawing.Point(2, 2)
        Me.ChkLayerVisibility.Name = "ChkLayerVisibility"
        Me.ChkLayerVisibility.Size = New System.Drawing.Size(16, 16)
        Me.ChkLayerVisibility.TabIndex = 11
        Me.ChkLayerVisibility.UseVisualStyleBackColor = True
        '
        'PicGroupedObj
        '
        Me.PicGroupedObj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicGroupedObj.Image = My.Resources.Resources.Objects_Parallel_Veldaria
        Me.PicGroupedObj.Location = New System.Drawing.Point(351, 3)
        Me.PicGroupedObj.Name = "PicGroupedObj"
        Me.PicGroupedObj.Size = New System.Drawing.Size(11, 11)
        Me.PicGroupedObj.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicGroupedObj.TabIndex = 10
        Me.PicGroupedObj.TabStop = False
        '
        'PicLayerAlphaMaskPreview
        '
        Me.PicLayerAlphaMaskPreview.Location = New System.Drawing.Point(32, 8)
        Me.PicLayerAlphaMaskPreview.Name = "PicLayerAlphaMaskPreview"
        Me.PicLayerAlphaMaskPreview.Size = New System.Drawing.Size(48, 36)
        Me.PicLayerAlphaMaskPreview.TabIndex = 5
        Me.PicLayerAlphaMaskPreview.TabStop = False
        '
        'PicLayerImagePreview
        '
        Me.PicLayerImagePreview.Location = New System.Drawing.Point(23, 2)
        Me.PicLayerImagePreview.Name = "PicLayerImagePreview"
        Me.PicLayerImagePreview.Size = New System.Drawing.Size(48, 36)
        Me.PicLayerImagePreview.TabIndex = 2
        Me.PicLayerImagePreview.TabStop = False
        '
        'CtlSingleLayerLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Name = "CtlSingleLayerLine"
        Me.Size = New System.Drawing.Size(371, 46)
        Me.PanelMain.ResumeLayout(False)
        Me.PanelMain.PerformLayout()
        CType(Me.PicGroupedObj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLayerAlphaMaskPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLayerImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblLayerName As System.Windows.Forms.Label
    Friend WithEvents PicLayerImagePreview As System.Windows.Forms.PictureBox
    Friend WithEvents PicLayerAlphaMaskPreview As System.Windows.Forms.PictureBox
    Friend WithEvents SldOpacity As TelviNix.CtlCombSilder
    Friend WithEvents RectShapeFrame1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents PicGroupedObj As System.Windows.Forms.PictureBox
    Friend WithEvents ChkLayerVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents ImgLst1 As System.Windows.Forms.ImageList
    Friend WithEvents ChkLockLayerTransMask As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDisableAlphaMask As System.Windows.Forms.CheckBox
    Friend WithEvents CmbBlendMode As System.Windows.Forms.ComboBox

End Class
