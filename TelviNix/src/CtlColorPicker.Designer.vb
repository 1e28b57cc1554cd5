<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorPicker
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlColorPicker))
        Me.TblColors = New System.Windows.Forms.TableLayoutPanel
        Me.BtnColorSmapler = New System.Windows.Forms.Button
        Me.BtnBack = New System.Windows.Forms.Button
        Me.PicSelectedColor = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CtlOpacity = New TelviNix.CtlPosPopupCombSlider
        Me.CtlLum = New TelviNix.CtlPosPopupCombSlider
        Me.CtlSat = New TelviNix.CtlPosPopupCombSlider
        Me.CtlHue = New TelviNix.CtlPosPopupCombSlider
        Me.CtlBlue = New TelviNix.CtlPosPopupCombSlider
        Me.CtlGreen = New TelviNix.CtlPosPopupCombSlider
        Me.CtlRed = New TelviNix.CtlPosPopupCombSlider
        Me.CtlColorLumPicker1 = New TelviNix.CtlColorLumPicker
        Me.CtlColorHueSatPicker1 = New TelviNix.CtlColorHueSatPicker
        Me.BtnDesignStyle = New System.Windows.Forms.Button
        CType(Me.PicSelectedColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TblColors
        '
        Me.TblColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblColors.ColumnCount = 10
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TblColors.Location = New System.Drawing.Point(15, 185)
        Me.TblColors.Name = "TblColors"
        Me.TblColors.RowCount = 2
        Me.TblColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TblColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TblColors.Size = New System.Drawing.Size(190, 35)
        Me.TblColors.TabIndex = 21
        '
        'BtnColorSmapler
        '
        Me.BtnColorSmapler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnColorSmapler.FlatAppearance.BorderSize = 0
        Me.BtnColorSmapler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnColorSmapler.Image = My.Resources.Resources.Color_Picker2
        Me.BtnColorSmapler.Location = New System.Drawing.Point(15, 159)
        Me.BtnColorSmapler.Name = "BtnColorSmapler"
        Me.BtnColorSmapler.Size = New System.Drawing.Size(20, 20)
        Me.BtnColorSmapler.TabIndex = 23
        Me.BtnColorSmapler.UseVisualStyleBackColor = True
        '
        'BtnBack
        '
        Me.BtnBack.FlatAppearance.BorderSize = 0
        Me.BtnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBack.Image = My.Resources.Resources.Back
        Me.BtnBack.Location = New System.Drawing.Point(0, -1)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(20, 20)
        Me.BtnBack.TabIndex = 22
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'PicSelectedColor
        '
        Me.PicSelectedColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicSelectedColor.BackgroundImage = My.Resources.Resources.ColorPickerTransBG
        Me.PicSelectedColor.Location = New System.Drawing.Point(237, 185)
        Me.PicSelectedColor.Name = "PicSelectedColor"
        Me.PicSelectedColor.Size = New System.Drawing.Size(48, 48)
        Me.PicSelectedColor.TabIndex = 2
        Me.PicSelectedColor.TabStop = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label7.Location = New System.Drawing.Point(237, 236)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 17)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Preview"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CtlOpacity
        '
        Me.CtlOpacity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOpacity.BorderDraw = True
        Me.CtlOpacity.ButtonOffset = 0
        Me.CtlOpacity.Caption = "A:"
        Me.CtlOpacity.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlOpacity.DefaultValue = CType(0, Single)
        Me.CtlOpacity.DropDownButtonImage = CType(resources.GetObject("CtlOpacity.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlOpacity.Location = New System.Drawing.Point(235, 276)
        Me.CtlOpacity.MaxValue = 255
        Me.CtlOpacity.MinValue = 0
        Me.CtlOpacity.Name = "CtlOpacity"
        Me.CtlOpacity.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomLeft
        Me.CtlOpacity.PopUpSliderWidth = 150
        Me.CtlOpacity.ShowResetButton = True
        Me.CtlOpacity.Size = New System.Drawing.Size(62, 19)
        Me.CtlOpacity.StableValueTimeInterval = CType(500, Long)
        Me.CtlOpacity.TabIndex = 31
        Me.CtlOpacity.TextBoxWidth = 23
        Me.CtlOpacity.Value = CType(255, Single)
        Me.CtlOpacity.Visible = False
        '
        'CtlLum
        '
        Me.CtlLum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlLum.BorderDraw = True
        Me.CtlLum.ButtonOffset = 0
        Me.CtlLum.Caption = "Lum:"
        Me.CtlLum.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlLum.DefaultValue = CType(0, Single)
        Me.CtlLum.DropDownButtonImage = CType(resources.GetObject("CtlLum.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlLum.Location = New System.Drawing.Point(98, 276)
        Me.CtlLum.MaxValue = 255
        Me.CtlLum.MinValue = 0
        Me.CtlLum.Name = "CtlLum"
        Me.CtlLum.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlLum.PopUpSliderWidth = 150
        Me.CtlLum.ShowResetButton = True
        Me.CtlLum.Size = New System.Drawing.Size(78, 19)
        Me.CtlLum.StableValueTimeInterval = CType(500, Long)
        Me.CtlLum.TabIndex = 30
        Me.CtlLum.TextBoxWidth = 23
        Me.CtlLum.Value = CType(255, Single)
        '
        'CtlSat
        '
        Me.CtlSat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlSat.BorderDraw = True
        Me.CtlSat.ButtonOffset = 0
        Me.CtlSat.Caption = "Sat:"
        Me.CtlSat.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlSat.DefaultValue = CType(0, Single)
        Me.CtlSat.DropDownButtonImage = CType(resources.GetObject("CtlSat.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlSat.Location = New System.Drawing.Point(98, 251)
        Me.CtlSat.MaxValue = 255
        Me.CtlSat.MinValue = 0
        Me.CtlSat.Name = "CtlSat"
        Me.CtlSat.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlSat.PopUpSliderWidth = 150
        Me.CtlSat.ShowResetButton = True
        Me.CtlSat.Size = New System.Drawing.Size(78, 19)
        Me.CtlSat.StableValueTimeInterval = CType(500, Long)
        Me.CtlSat.TabIndex = 29
        Me.CtlSat.TextBoxWidth = 23
        Me.CtlSat.Value = CType(255, Single)
        '
        'CtlHue
        '
        Me.CtlHue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlHue.BorderDraw = True
        Me.CtlHue.ButtonOffset = 0
        Me.CtlHue.Caption = "Hue:"
        Me.CtlHue.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlHue.DefaultValue = CType(0, Single)
        Me.CtlHue.DropDownButtonImage = CType(resources.GetObject("CtlHue.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlHue.Location = New System.Drawing.Point(98, 226)
        Me.CtlHue.MaxValue = 255
        Me.CtlHue.MinValue = 0
        Me.CtlHue.Name = "CtlHue"
        Me.CtlHue.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlHue.PopUpSliderWidth = 150
        Me.CtlHue.ShowResetButton = True
        Me.CtlHue.Size = New System.Drawing.Size(78, 19)
        Me.CtlHue.StableValueTimeInterval = CType(500, Long)
        Me.CtlHue.TabIndex = 28
        Me.CtlHue.TextBoxWidth = 23
        Me.CtlHue.Value = CType(255, Single)
        '
        'CtlBlue
        '
        Me.CtlBlue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlBlue.BorderDraw = True
        Me.CtlBlue.ButtonOffset = 0
        Me.CtlBlue.Caption = "Blue:"
        Me.CtlBlue.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlBlue.DefaultValue = CType(0, Single)
        Me.CtlBlue.DropDownButtonImage = CType(resources.GetObject("CtlBlue.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlBlue.Location = New System.Drawing.Point(15, 276)
        Me.CtlBlue.MaxValue = 255
        Me.CtlBlue.MinValue = 0
        Me.CtlBlue.Name = "CtlBlue"
        Me.CtlBlue.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlBlue.PopUpSliderWidth = 150
        Me.CtlBlue.ShowResetButton = True
        Me.CtlBlue.Size = New System.Drawing.Size(78, 19)
        Me.CtlBlue.StableValueTimeInterval = CType(500, Long)
        Me.CtlBlue.TabIndex = 27
        Me.CtlBlue.TextBoxWidth = 23
        Me.CtlBlue.Value = CType(255, Single)
        '
        'CtlGreen
        '
        Me.CtlGreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlGreen.BorderDraw = True
        Me.CtlGreen.ButtonOffset = 0
        Me.CtlGreen.Caption = "Gre.:"
        Me.CtlGreen.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGreen.DefaultValue = CType(0, Single)
        Me.CtlGreen.DropDownButtonImage = CType(resources.GetObject("CtlGreen.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGreen.Location = New System.Drawing.Point(15, 251)
        Me.CtlGreen.MaxValue = 255
        Me.CtlGreen.MinValue = 0
        Me.CtlGreen.Name = "CtlGreen"
        Me.CtlGreen.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlGreen.PopUpSliderWidth = 150
        Me.CtlGreen.ShowResetButton = True
        Me.CtlGreen.Size = New System.Drawing.Size(78, 19)
        Me.CtlGreen.StableValueTimeInterval = CType(500, Long)
        Me.CtlGreen.TabIndex = 26
        Me.CtlGreen.TextBoxWidth = 23
        Me.CtlGreen.Value = CType(255, Single)
        '
        'CtlRed
        '
        Me.CtlRed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlRed.BorderDraw = True
        Me.CtlRed.ButtonOffset = 0
        Me.CtlRed.Caption = "Red:"
        Me.CtlRed.ControlViewStyle = TelviNix.CtlPosPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlRed.DefaultValue = CType(0, Single)
        Me.CtlRed.DropDownButtonImage = CType(resources.GetObject("CtlRed.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlRed.Location = New System.Drawing.Point(15, 226)
        Me.CtlRed.MaxValue = 255
        Me.CtlRed.MinValue = 0
        Me.CtlRed.Name = "CtlRed"
        Me.CtlRed.PopupPlacement = TelviNix.CtlPosPopup.ePlacement.BottomRight
        Me.CtlRed.PopUpSliderWidth = 150
        Me.CtlRed.ShowResetButton = True
        Me.CtlRed.Size = New System.Drawing.Size(78, 19)
        Me.CtlRed.StableValueTimeInterval = CType(500, Long)
        Me.CtlRed.TabIndex = 25
        Me.CtlRed.TextBoxWidth = 23
        Me.CtlRed.Value = CType(255, Single)
        '
        'CtlColorLumPicker1
        '
        Me.CtlColorLumPicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlColorLumPicker1.BaseColor = System.Drawing.Color.White
        Me.CtlColorLumPicker1.Location = New System.Drawing.Point(245, -1)
        Me.CtlColorLumPicker1.Name = "CtlColorLumPicker1"
        Me.CtlColorLumPicker1.PickerLum = CType(100, Single)
        Me.CtlColorLumPicker1.Size = New System.Drawing.Size(45, 189)
        Me.CtlColorLumPicker1.TabIndex = 1
        '
        'CtlColorHueSatPicker1
        '
        Me.CtlColorHueSatPicker1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlColorHueSatPicker1.Location = New System.Drawing.Point(15, -3)
        Me.CtlColorHueSatPicker1.Name = "CtlColorHueSatPicker1"
        Me.CtlColorHueSatPicker1.PickerHue = CType(0, Single)
        Me.CtlColorHueSatPicker1.PickerSat = CType(100, Single)
        Me.CtlColorHueSatPicker1.SelectedColor = System.Drawing.Color.Empty
        Me.CtlColorHueSatPicker1.Size = New System.Drawing.Size(190, 190)
        Me.CtlColorHueSatPicker1.TabIndex = 0
        '
        'BtnDesignStyle
        '
        Me.BtnDesignStyle.FlatAppearance.BorderSize = 0
        Me.BtnDesignStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDesignStyle.Image = My.Resources.Resources.Design
        Me.BtnDesignStyle.Location = New System.Drawing.Point(22, -1)
        Me.BtnDesignStyle.Name = "BtnDesignStyle"
        Me.BtnDesignStyle.Size = New System.Drawing.Size(20, 20)
        Me.BtnDesignStyle.TabIndex = 32
        Me.BtnDesignStyle.UseVisualStyleBackColor = True
        '
        'CtlColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnDesignStyle)
        Me.Controls.Add(Me.CtlOpacity)
        Me.Controls.Add(Me.CtlLum)
        Me.Controls.Add(Me.CtlSat)
        Me.Controls.Add(Me.CtlHue)
        Me.Controls.Add(Me.CtlBlue)
        Me.Controls.Add(Me.CtlGreen)
        Me.Controls.Add(Me.CtlRed)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BtnColorSmapler)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.TblColors)
        Me.Controls.Add(Me.PicSelectedColor)
        Me.Controls.Add(Me.CtlColorLumPicker1)
        Me.Controls.Add(Me.CtlColorHueSatPicker1)
        Me.Name = "CtlColorPicker"
        Me.Size = New System.Drawing.Size(300, 300)
        CType(Me.PicSelectedColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlColorHueSatPicker1 As TelviNix.CtlColorHueSatPicker
    Friend WithEvents CtlColorLumPicker1 As TelviNix.CtlColorLumPicker
    Friend WithEvents PicSelectedColor As System.Windows.Forms.PictureBox
    Friend WithEvents TblColors As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents BtnColorSmapler As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CtlRed As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlGreen As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlBlue As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlLum As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlSat As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlHue As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents CtlOpacity As TelviNix.CtlPosPopupCombSlider
    Friend WithEvents BtnDesignStyle As System.Windows.Forms.Button

End Class
