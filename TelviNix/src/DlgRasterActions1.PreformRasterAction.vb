' Configures one dialog for a chosen raster action, then shows it modally over the form that holds
' the image control. Each call first puts every slider, check box, combo and helper control back
' into one common layout. A Select on the action type then sets the window title, captions,
' ranges, start values, extra combo entries and form height, and most parameterized branches also
' request a first preview. After the Select, the slider captions get icons, the full height is
' kept in BaseFormHeight and the change handlers are attached. The call then blocks in ShowDialog
' until the dialog closes. The action and the image control are stored in fields before the
' Select, ahead of every preview request a branch makes.
Option Strict Off
Option Explicit On

Imports TelviNix.MdlMain
Imports TelviNix.CtlPPPImager

Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the dialog up for one raster action and shows it modally over the parent form of the
    ''' given image control. Actions that take no parameters leave through Exit Function inside the
    ''' Select. For them the dialog is never shown, no handlers are attached and BaseFormHeight is
    ''' not updated, and the result is False, so the caller runs them straight away. True when the
    ''' dialog was shown.
    ''' </summary>
    Public Function PreformRasterAction(ByRef l_PPPImageControl As CtlPPPImager, ByVal ExecuteRasterAction As RasterActionType) As Boolean

        ' i, j and k hold the three CmbFuncMode entries built below. Each entry pairs a display
        ' caption with the RasterActionMode value it stands for: image only, mask only, or both.
        Dim i As ClsPPPComboItem
        Dim j As ClsPPPComboItem
        Dim k As ClsPPPComboItem

        ' Default caption width in pixels for all six sliders. Some branches change this variable,
        ' and the block after the Select writes its final value to every slider. A branch that
        ' sets CaptionWidth directly on a slider is therefore overridden unless it also changes
        ' this variable.
        Dim CaptionWidth As Integer = 70
        ' Pixels removed from the form when the advanced panel is hidden, and 0 when advanced mode
        ' is on. Every Me.Height assignment below subtracts it, and BaseFormHeight adds it back.
        Dim AdvanceHeight As Integer
        Dim AllocateCommonControlSpace As Integer
        ' A fixed single border stops the user from resizing the dialog, so the fixed widths and
        ' heights set below keep their values.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle


#Region " > Initiaize UI "
        GBoxProperties.Visible = True
        Me.Width = 520
        ' The helper controls are cleared on every call, so nothing built for an earlier action
        ' carries over. Only ColorReplace, Colorize, Metalize and Duotone create a new color
        ' picker; every other action leaves it Nothing.
        CommonColorPicker = Nothing
        AdditionalFunctionSpecialParms = Nothing
        CtlFunctionsBrowser = Nothing
        CtlFunctionFilterEditor = Nothing


        'Fill Commin Controls 
        FillBlendModeComboBoxForRasterActions(CmbBlendMode)
        ' Selecting index 0 needs the fill call to have put at least one item in the combo; on an
        ' empty list WinForms throws ArgumentOutOfRangeException.
        CmbBlendMode.SelectedIndex = 0

        ' Cleared first, so calling this again on the same dialog does not pile up duplicate
        ' target entries.
        CmbFuncMode.Items.Clear()
        i = New ClsPPPComboItem("Run on Image", RasterActionMode.RunActionOnObjectBitmap)
        j = New ClsPPPComboItem("Run on Mask", RasterActionMode.RunActionOnObjectMask)
        k = New ClsPPPComboItem("Run on Image & Mask", RasterActionMode.RunActionOnObjectBitmapANDMask)
        CmbFuncMode.Items.Add(i)
        CmbFuncMode.Items.Add(j)
        CmbFuncMode.Items.Add(k)

        ' Index 0 makes running on the image the default target.
        CmbFuncMode.SelectedIndex = 0

        'Set Standard layout 
        CtlCombSilderParam1.Width = 347
        ' Sliders 1 to 3 are reset on every call to width 347, range -255..255 and default 0.
        ' Several branches shrink them to 70% or narrow their range, and without the reset a
        ' second call would start from the earlier action's width and limits. Value is not
        ' assigned here, so branches that need a start value set it themselves.
        CtlCombSilderParam1.MinValue = -255
        CtlCombSilderParam1.MaxValue = 255
        CtlCombSilderParam1.DefaultValue = 0
        CtlCombSilderParam1.Visible = True
        ' All seven sliders take the same TimerStableValueInterval from the image control's
        ' Switch_RatserEffectsPreiveDelay.
        CtlCombSilderParam1.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        CtlCombSilderParam2.Width = 347
        CtlCombSilderParam2.MinValue = -255
        CtlCombSilderParam2.MaxValue = 255
        CtlCombSilderParam2.DefaultValue = 0
        CtlCombSilderParam2.Visible = True
        CtlCombSilderParam2.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        CtlCombSilderParam3.Width = 347
        CtlCombSilderParam3.MinValue = -255
        CtlCombSilderParam3.MaxValue = 255
        CtlCombSilderParam3.DefaultValue = 0
        CtlCombSilderParam3.Visible = True
        CtlCombSilderParam3.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        CtlCombSilderParam4.Width = 347
        ' Sliders 4 to 6 start hidden and get only width and interval here. The Colorize, Metalize
        ' and Duotone branches make them visible themselves; other branches that use them rely on
        ' their layout call.
        CtlCombSilderParam4.Visible = False
        CtlCombSilderParam4.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        CtlCombSilderParam5.Width = 347
        CtlCombSilderParam5.Visible = False
        CtlCombSilderParam5.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        CtlCombSilderParam6.Width = 347
        CtlCombSilderParam6.Visible = False
        CtlCombSilderParam6.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        ' Opacity runs from 0 to 255 and starts at 255. Unlike the parameter sliders, its Value is
        ' reset on every call.
        CtlCombSilderOpacity.MinValue = 0
        CtlCombSilderOpacity.MaxValue = 255
        CtlCombSilderOpacity.Value = 255
        CtlCombSilderOpacity.DefaultValue = 255
        CtlCombSilderOpacity.Visible = True
        CtlCombSilderOpacity.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        ' Link, Invert and HQ start hidden. Gamma, Solarize and Posterize show Link checked,
        ' Solarize and Metalize show Invert, and no branch here shows HQ.
        ChkLink.Visible = False
        ChkInvert.Visible = False

        ChkHQ.Visible = False


        ' The extra-mode combos and their labels start hidden. Only branches that fill
        ' CmbExtraMode1 or CmbExtraMode2 make them visible and set the label text.
        TablePreviewLayout.Visible = False
        CmbExtraMode1.Visible = False
        CmbExtraMode2.Visible = False
        LblExtraMode1.Visible = False
        LblExtraMode2.Visible = False


        ' The global advanced flag sets both the check box and the two panels. When it is off,
        ' AdvanceHeight takes the panel's height, so the whole layout can shrink by that amount.
        If Glbl_DlgRasterActions_AdvanceMode = True Then
            ChkAdvanced.Checked = True
            PanelAdbavced.Visible = True
            PanelFuncMode.Visible = True
            AdvanceHeight = 0
        Else
            ChkAdvanced.Checked = False
            PanelAdbavced.Visible = False
            PanelFuncMode.Visible = False
            AdvanceHeight = PanelAdbavced.Height
        End If

        ' The group box grows by AdvanceHeight before it is anchored on all four sides, so later
        ' Me.Height changes resize it along with the form. For example, with advanced off and a
        ' 60-pixel panel, the box gets 60 taller here and the base form height becomes 240 - 60 =
        ' 180.
        GBoxProperties.Height += AdvanceHeight
        GBoxProperties.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        'stadard layout without selction sets 
        Me.Height = 240 - AdvanceHeight

#End Region

        ' Both fields are set before the Select, so every PreformRasterActionPreview call inside a
        ' branch comes after the current action and image control are stored.
        Me.l_UserInterfaceRasterAction = ExecuteRasterAction
        Me.l_ActivePPPImageControlPoiner = l_PPPImageControl 'set the active posimages to the show dailgue 

        'set auto resizing on preivew 
        'each function should sent what to be expanded....
        'this one will sent the resize 1 on CtlCombSilderParam1 to stretch
        AutoApplyResizeFactor_OnPreview.ResizeParam1 = False
        ' All six resize flags are cleared on each call. Only Sharp_Custom turns on ResizeParam2,
        ' and only Blur_Custom, Blur_Gaussian, PPPClassis_EdgeDetect and IEMorphingFilter turn on
        ' ResizeParam1; every other action keeps all six False.
        AutoApplyResizeFactor_OnPreview.ResizeParam2 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam3 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam4 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam5 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam6 = False

        ' Each Case configures one action; the ones ending in Exit Function never get icons,
        ' handlers or BaseFormHeight. A Case with an empty body opens the dialog with the base
        ' layout and whatever captions the sliders already hold.
        Select Case Me.l_UserInterfaceRasterAction
            Case RasterActionType.BrightnessContrast
                Me.Text = "Brightness/Contrast"
                ' Setting CaptionWidth here is repeated by the block after the Select, which
                ' writes the same value of 70 to all sliders.
                CtlCombSilderParam1.CaptionWidth = CaptionWidth
                CtlCombSilderParam1.CaptionText = "Brightness"
                CtlCombSilderParam2.CaptionWidth = CaptionWidth
                CtlCombSilderParam2.CaptionText = "Contrast"

                ' Brightness and Contrast keep the reset range -255..255 around 0. No preview is
                ' requested in this branch.
                Call SetTwoParmsLayout()

            Case _
                RasterActionType.AutoBrightness, _
                RasterActionType.AutoContrast, _
                RasterActionType.AutoCorrectDarkPicture, _
                RasterActionType.AutoWhiteBalance, RasterActionType.IEAutoWhiteBalance, RasterActionType.IEWhiteBalanceGrayWorld, _
                RasterActionType.IEAutoBlackWhiteBalance
                'Don't do any UI changes 
                Exit Function

            ' Empty Case: no title, captions or preview request are set. Unlike the Exit Function
            ' cases, the dialog is still shown and the function returns True.
            Case RasterActionType.ManualWhiteBalance

            ' RGB and RGBabs only rename the first three sliders and keep the reset range
            ' -255..255. The 60-pixel caption width takes effect after the Select. Neither branch
            ' requests a preview.
            Case RasterActionType.RGB
                Me.Text = "RGB (Red/Green/Blue) Channels"
                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam3.CaptionText = "Blue"
                CaptionWidth = 60


            Case RasterActionType.RGBabs
                Me.Text = "RGB Absolute (Red/Green/Blue) Channels"
                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam3.CaptionText = "Blue"
                CaptionWidth = 60


            Case RasterActionType.ColdWarm
                Me.Text = "Correct Cold/Warm Picture"
                ' Cold/Warm uses only the middle slider; sliders 1 and 3 are hidden, and slider 2
                ' keeps the -255..255 range around 0.
                CtlCombSilderParam1.Visible = False
                CtlCombSilderParam3.Visible = False

                CtlCombSilderParam2.CaptionWidth = CaptionWidth
                CtlCombSilderParam2.CaptionText = "Cold/Warm"


            Case RasterActionType.LogStretch
                Me.Text = "Logarthim Stretch"
                CtlCombSilderParam1.CaptionWidth = CaptionWidth
                CtlCombSilderParam1.CaptionText = "Log Factor"
                ' Log factor runs 0..100 from 46 and stretch 1..16 from 8. DefaultValue is copied
                ' from Value, so both hold the same start number.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 46
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionWidth = CaptionWidth
                CtlCombSilderParam2.CaptionText = "Stretch"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 16
                CtlCombSilderParam2.Value = 8
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ' The layout call comes before the preview request, so the preview is asked for
                ' only once both sliders have their final ranges and values.
                Call SetTwoParmsLayout()
                Call PreformRasterActionPreview()


            Case RasterActionType.ExpStretch
                Me.Text = "Exponential Stretch"
                CtlCombSilderParam1.CaptionWidth = CaptionWidth
                CtlCombSilderParam1.CaptionText = "Exp Factor"
                ' Exp factor runs 10..35 from 22; the stretch slider is set up the same way as in
                ' the Log branch.
                CtlCombSilderParam1.MinValue = 10
                CtlCombSilderParam1.MaxValue = 35
                CtlCombSilderParam1.Value = 22
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionWidth = CaptionWidth
                CtlCombSilderParam2.CaptionText = "Stretch"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 16
                CtlCombSilderParam2.Value = 8
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                Call SetTwoParmsLayout()
                Call PreformRasterActionPreview()

            Case RasterActionType.Gamma
                Me.Text = "Gamma Correction"
                CtlCombSilderParam1.CaptionWidth = CaptionWidth
                CtlCombSilderParam1.CaptionText = "Red (x10)"
                ' Going by the captions, each channel value is ten times the gamma, so 1..50 reads
                ' as 0.1..5.0 and the start value 10 as 1.0.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                ' Option Strict Off lets the Double product convert silently to Integer, rounding
                ' to nearest: 0.7 × 347 = 242.9 becomes 243. Because the width was reset to 347 at
                ' the top, the factor applies only once per call.
                CtlCombSilderParam1.Width = 0.7 * CtlCombSilderParam1.Width


                CtlCombSilderParam2.CaptionWidth = CaptionWidth
                CtlCombSilderParam2.CaptionText = "Green (x10)"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width = 0.7 * CtlCombSilderParam2.Width

                CtlCombSilderParam3.CaptionWidth = CaptionWidth
                CtlCombSilderParam3.CaptionText = "Blue (x10)"
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 50
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width = 0.7 * CtlCombSilderParam3.Width

                ' Link is shown already checked for the three gamma channels.
                ChkLink.Visible = True
                ChkLink.Checked = True

                ' Like every height here, AdvanceHeight is subtracted, so the form is 260 high
                ' when the advanced panel is shown.
                Me.Height = 260 - AdvanceHeight

                'Add grahics 
                GammaGraphPic.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                ' The graph takes 70% of the width to the right of the narrowed slider and is made
                ' square. With a 500-pixel group box and a 243-pixel slider, the width is 0.7 ×
                ' 257 = 179.9, stored as 180, so the graph is 180 by 180.
                GammaGraphPic.Height = GammaGraphPic.Width

                ' The graph is added to the group box before Left and Top are set, so its
                ' coordinates are relative to the box. It sits 10 pixels right of slider 1 at the
                ' same top, and its top-right anchor makes it follow the box's right edge.
                GBoxProperties.Controls.Add(GammaGraphPic)
                GammaGraphPic.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                GammaGraphPic.Top = CtlCombSilderParam1.Top
                GammaGraphPic.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' A blank 32-bit surface with no alpha (libgdiplus shows a 24-bit one as nothing),
                ' created only after Width and Height are settled so it matches the box.
                GammaGraphPic.Image = New Bitmap(GammaGraphPic.Width, GammaGraphPic.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
                ' The preview is requested only after the graph's bitmap exists.
                Call PreformRasterActionPreview()

            Case _
                RasterActionType.GrayScale, _
                RasterActionType.NegativeBitmap
                Exit Function

            Case RasterActionType.HSL
                ' Hue spans -360..360 while saturation and luminosity keep ±255. The 55-pixel
                ' caption width is applied after the Select, and no preview is requested.
                Me.Text = "HSL (Hue/Saturation/Luminosity)"
                CtlCombSilderParam1.CaptionText = "Hue"
                CtlCombSilderParam1.MinValue = -360
                CtlCombSilderParam1.MaxValue = 360
                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -255
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam3.CaptionText = "Lum"
                CtlCombSilderParam3.MinValue = -255
                CtlCombSilderParam3.MaxValue = 255
                CaptionWidth = 55


            Case RasterActionType.HSV
                ' HSV narrows hue to ±180 and saturation and value to ±100, with no preview
                ' request.
                Me.Text = "HSV (Hue/Saturation/Value)"
                CtlCombSilderParam1.CaptionText = "Hue"
                CtlCombSilderParam1.MinValue = -180
                CtlCombSilderParam1.MaxValue = 180
                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam3.CaptionText = "Value"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CaptionWidth = 55 'due to the word value its 55 and not 50


            Case RasterActionType.ColorReplace
                ' - Name, Top, Left, Width, Height, Type
                Me.Text = "Color Replace"
                'Set the src label 
                Dim newLabel1 As New Windows.Forms.Label
                newLabel1.Name = "LblColorReplaceSrc"
                newLabel1.Text = "Source Color"
                ' The underline font is built from the label's own default font.
                newLabel1.Font = New Drawing.Font(newLabel1.Font, FontStyle.Underline)
                newLabel1.Top = 20
                newLabel1.Left = 10
                newLabel1.Height = 18
                GBoxProperties.Controls.Add(newLabel1)
                newLabel1.Visible = True

                'Set the src Pic 
                Dim newPicbox1 As New Windows.Forms.PictureBox
                newPicbox1.Name = "PicColorReplaceSrc"
                ' The thumbnail is requested at 200, and the picture box takes the returned
                ' image's own width and height. Every position below depends on that height.
                newPicbox1.Image = l_PPPImageControl.GetFlatFrameThumnail(200, True, False)
                newPicbox1.Width = newPicbox1.Image.Width
                newPicbox1.Height = newPicbox1.Image.Height
                newPicbox1.Top = 44
                newPicbox1.Left = 10
                newPicbox1.BorderStyle = BorderStyle.FixedSingle

                'set the cursor of it 
                ' The cursor is built from the Windows icon handle that GetHicon returns, once for
                ' all openings, so no handle is left behind by each one.
                If ColorDropperCursor Is Nothing Then
                    ' Using disposes only the temporary bitmap; the cursor keeps the icon handle
                    ' it was built from.
                    Using ColorDropperIcon As New Bitmap(ImageList2.Images("ColorSampler1.png"))
                        ColorDropperCursor = New Cursor(ColorDropperIcon.GetHicon())
                    End Using
                End If
                newPicbox1.Cursor = ColorDropperCursor

                GBoxProperties.Controls.Add(newPicbox1)
                newPicbox1.Visible = True
                ' Mouse-down on this run-time thumbnail goes to PicColorReplaceSrc_MouseDown, and
                ' the thumbnail exists only in this action.
                AddHandler newPicbox1.MouseDown, AddressOf PicColorReplaceSrc_MouseDown

                'set the Dst label 
                Dim AllocDst As Integer = newPicbox1.Height + 80

                ' AllocDst, the space kept above the sliders, is the thumbnail height plus 80. For
                ' a 150-pixel thumbnail it is 230, the destination label lands at 44 + 150 + 10 =
                ' 204, and the sliders later move down by 230 - 15 = 215.
                Dim newLabel2 As New Windows.Forms.Label
                newLabel2.Name = "LblColorReplaceDes"
                newLabel2.Text = "Destination Color"
                ' newLabel2 takes its underline font from newLabel1, so the two headings match.
                newLabel2.Font = New Drawing.Font(newLabel1.Font, FontStyle.Underline)
                newLabel2.Top = newPicbox1.Top + newPicbox1.Height + 10
                newLabel2.Left = 10
                newLabel2.Height = 18
                GBoxProperties.Controls.Add(newLabel2)
                newLabel2.Visible = True

                'set the HSL Scroll bars 
                CtlCombSilderParam1.CaptionText = "Hue"
                ' The replacement shifts are hue ±360, saturation ±255 and luminosity ±100, all
                ' starting at 0.
                CtlCombSilderParam1.MinValue = -360
                CtlCombSilderParam1.MaxValue = 360
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -255
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Lum"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                'set the tol/edge scroll bars 
                CtlCombSilderParam4.CaptionText = "Tolerance"
                ' Tolerance runs 0..360 from 50 and Edges 0..100 from 50, filling sliders 4 and 5.
                ' This branch does not set their Visible itself.
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 360
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                CtlCombSilderParam5.CaptionText = "Edges"
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 100
                CtlCombSilderParam5.Value = 50
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value


                ' The layout receives AdvanceHeight minus the reserved space. With a 60-pixel
                ' hidden panel and a 150-pixel thumbnail that is 60 - 230 = -170, so the argument
                ' can be negative.
                Call Set5ParmsLayout(AdvanceHeight - AllocDst)

                ' This shift runs after Set5ParmsLayout, so it is added on top of whatever Top the
                ' layout assigned; done earlier, the layout would overwrite it.
                CtlCombSilderParam1.Top += (AllocDst - 15)
                CtlCombSilderParam2.Top += (AllocDst - 15)
                CtlCombSilderParam3.Top += (AllocDst - 15)
                CtlCombSilderParam4.Top += (AllocDst - 15)
                CtlCombSilderParam5.Top += (AllocDst - 15)

                'set the common color picker and load the Color Replacments 
                'Create an instance of color picker 
                CommonColorPicker = New CtlPopUpColorPicker
                CommonColorPicker.Width = 70
                CommonColorPicker.Height = 60
                GBoxProperties.Controls.Add(CommonColorPicker)
                ' The picker sits 10 pixels right of the thumbnail and one pixel below its top, is
                ' anchored top-right, and starts as opaque white.
                CommonColorPicker.Left = newPicbox1.Left + newPicbox1.Width + 10
                CommonColorPicker.Top = newPicbox1.Top + 1
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                CommonColorPicker.SelectedColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)

                'Fill the cmbExtraMode 
                'Add to the mode non continues 
                CmbExtraMode1.Items.Clear()
                ' The match-mode values are the plain integers 0 and 1, not enum members; the
                ' change-mode combo below uses the same scheme.
                Dim NewItem1 As New ClsPPPComboItem("Hue", 0)
                CmbExtraMode1.Items.Add(NewItem1)
                NewItem1 = Nothing
                NewItem1 = New ClsPPPComboItem("Hue + RGB", 1)
                CmbExtraMode1.Items.Add(NewItem1)
                NewItem1 = Nothing

                ' Index 0 starts with Hue matching, and further down with percentage change.
                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Match Mode"
                LblExtraMode1.Visible = True


                CmbExtraMode2.Items.Clear()
                NewItem1 = New ClsPPPComboItem("Percentage (%)", 0)
                CmbExtraMode2.Items.Add(NewItem1)
                NewItem1 = Nothing
                NewItem1 = New ClsPPPComboItem("Absolute (+)", 1)
                CmbExtraMode2.Items.Add(NewItem1)
                NewItem1 = Nothing

                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Color Change Mode"
                LblExtraMode2.Visible = True


            Case RasterActionType.IEConvertToBWDithered
                Exit Function


            Case RasterActionType.IEConvertToBWCustom
                Me.Text = "Convert to B/W &Customize"

                ' Threshold runs 0..255 from 128, and Window runs 2..20 from its minimum of 2.
                CtlCombSilderParam1.CaptionText = "Threshold"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 128
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Window"
                CtlCombSilderParam2.MinValue = 2
                CtlCombSilderParam2.MaxValue = 20
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                Call SetTwoParmsLayout()

                'fill the cmbMode with the convertions modes
                CmbExtraMode1.Items.Clear()

                ' Seven conversion modes are added in this order, each carrying its
                ' IEConvertToBWMode value, so the order of the Add calls decides only the index.
                Dim NewItem2 As New ClsPPPComboItem("Dithering Order", IEConvertToBWMode.ModeDitherOrdered)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Fine Order", IEConvertToBWMode.ModeFloydSteinberg)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Custom Threshold", IEConvertToBWMode.ModeThreshold)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Local Threshold", IEConvertToBWMode.ModeAutoLocalThreshold)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Local Mean", IEConvertToBWMode.ModeLocalMean)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Local Median", IEConvertToBWMode.ModeLocalMedian)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                NewItem2 = New ClsPPPComboItem("Local Min to Max", IEConvertToBWMode.ModeLocalMeanMinMax)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                ' Index 6 is the seventh and last entry, Local Min to Max, so that mode is the one
                ' selected at opening.
                CmbExtraMode1.SelectedIndex = 6
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Mode:"
                LblExtraMode1.Visible = True
                Call PreformRasterActionPreview()

                ' This is set after SetTwoParmsLayout and after the preview request, so it
                ' replaces any height the layout call set; the form is 270 high with the advanced
                ' panel shown.
                Me.Height = 270 - AdvanceHeight


            Case RasterActionType.IEConvertToCustomColorNum
                Me.Text = "Customize Number of Colors"
                CtlCombSilderParam1.CaptionText = "Level"
                ' The color count runs 2..1024 from 256 on a single slider.
                CtlCombSilderParam1.MinValue = 2
                CtlCombSilderParam1.MaxValue = 1024
                CtlCombSilderParam1.Value = 256
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' SetOneParmsLayout gets AdvanceHeight and True, as in every single-slider branch
                ' here.
                Call SetOneParmsLayout(AdvanceHeight, True)
                Call PreformRasterActionPreview()


            Case RasterActionType.HistogramView, RasterActionType.HistogramAutoEqualize
                'Look at each function (function preview on the Lastlook filter 
                '( chanell values means which channels are we adjusting) in the 
                'adjust form , for explanation..
                Exit Function


            Case RasterActionType.HistogramAdjustsSaturationAndLuminance
                Me.Text = "Adjusts Saturation & Luminance Histogram"

                'Set the color channels to their default Values 
                CtlCombSilderParam1.CaptionText = "Sat"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 25
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Lum"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 25
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                Call SetTwoParmsLayout()
                Call PreformRasterActionPreview()


            Case RasterActionType.IEAdjustTemperature
                Me.Text = "Adjust (Kelvin) Temperature"

                CtlCombSilderParam1.CaptionText = "K.Temp"
                ' Kelvin temperature runs 1000..40000 from 10000 on one slider.
                CtlCombSilderParam1.MinValue = 1000
                CtlCombSilderParam1.MaxValue = 40000
                CtlCombSilderParam1.Value = 10000
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Call PreformRasterActionPreview()


            Case RasterActionType.Solarize
                Me.Text = "Solarize"

                ' Each channel threshold runs 0..255 from 128, with Link shown checked and Invert
                ' shown.
                CtlCombSilderParam1.CaptionText = "Red T.H."
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 128
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Green T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 128
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Blue T.H."
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 128
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ChkLink.Visible = True
                ChkLink.Checked = True
                ChkInvert.Visible = True

                Me.Height = 260 - AdvanceHeight
                ' 80 replaces the default 70 for all six sliders once it is applied after the
                ' Select.
                CaptionWidth = 80

                Call PreformRasterActionPreview()


            Case RasterActionType.Colorize
                Me.Text = "Colarize"

                ' Red, Green and Blue start at 64, 128 and 255. The picker below is seeded from
                ' the same three values, so its opening color FromArgb(255, 64, 128, 255) matches
                ' the sliders.
                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 64
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width = 0.7 * CtlCombSilderParam1.Width

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 128
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width = 0.7 * CtlCombSilderParam2.Width

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 255
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width = 0.7 * CtlCombSilderParam3.Width

                ' Intensity runs 0..100 from 50. It is the fourth slider, narrowed to 70% like the
                ' others and shown here.
                CtlCombSilderParam4.CaptionText = "Intensity"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width = 0.7 * CtlCombSilderParam4.Width
                CtlCombSilderParam4.Visible = True

                ' Four sliders need more room, so the height with the advanced panel shown is 280.
                Me.Height = 280 - AdvanceHeight


                ' - Name, Top, Left, Width, Height, Type
                ' - Create an instance of color picker 
                CommonColorPicker = New CtlPopUpColorPicker

                ' The picker takes 70% of the width to the right of the narrowed sliders, and its
                ' height is 80% of its width.
                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width
                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                ' The three sliders were given 0..255 just above, the range FromArgb accepts for
                ' each component.
                CommonColorPicker.SelectedColor = System.Drawing.Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)
                Call PreformRasterActionPreview()

            Case RasterActionType.Xolorize
                Me.Text = "Xolorize"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level runs 1..200 from 100 on one slider.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 200
                CtlCombSilderParam1.Value = 100
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Call PreformRasterActionPreview()

            Case RasterActionType.Posterize
                Me.Text = "Posterize"
                CtlCombSilderParam1.CaptionText = "Red T.H."
                ' Each channel runs 1..8 from 2, with Link shown checked; the height is 260 with
                ' the advanced panel shown, and captions are 80 pixels wide.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 8
                CtlCombSilderParam1.Value = 2
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Green T.H."
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 8
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Blue T.H."
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 8
                CtlCombSilderParam3.Value = 2
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ChkLink.Visible = True
                ChkLink.Checked = True

                Me.Height = 260 - AdvanceHeight
                CaptionWidth = 80

                Call PreformRasterActionPreview()


            Case RasterActionType.FadeToGray
                Me.Text = "Fade to Gray"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level runs 0..255 from 200, Intensity 0..100 from 50, and the gray/BW threshold
                ' 1..8 from 8, its maximum.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 200
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Intensity"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Gray/BW T.H."
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 8
                CtlCombSilderParam3.Value = 8
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                Me.Height = 260 - AdvanceHeight
                CaptionWidth = 80

                Call PreformRasterActionPreview()

            Case RasterActionType.BlackAndWhitePhotograph
                Me.Text = "Black & White Photograph"
                CtlCombSilderParam1.CaptionWidth = CaptionWidth
                CtlCombSilderParam1.CaptionText = "Intensity"
                ' Intensity runs 0..100 from 65, and the second slider runs 1..8 from 5.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 65
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Bits.p.s"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 8
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                Call SetTwoParmsLayout()
                Call PreformRasterActionPreview()

            Case RasterActionType.Metalize
                Me.Text = "Metalize"

                CtlCombSilderParam1.CaptionText = "Red"
                ' Metalize seeds its picker from 0, 0 and 64, giving FromArgb(255, 0, 0, 64) at
                ' opening. The fifth slider is a threshold from 0 to 255.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width = 0.7 * CtlCombSilderParam1.Width

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width = 0.7 * CtlCombSilderParam2.Width

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 64
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width = 0.7 * CtlCombSilderParam3.Width

                CtlCombSilderParam4.CaptionText = "Level"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 50
                CtlCombSilderParam4.Value = 5
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width = 0.7 * CtlCombSilderParam4.Width

                CtlCombSilderParam5.CaptionText = "T.H."
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 128
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width = 0.7 * CtlCombSilderParam5.Width

                CtlCombSilderParam4.Visible = True
                CtlCombSilderParam5.Visible = True

                ' Invert is moved to Link's left position, since Link stays hidden in this action.
                ChkInvert.Left = ChkLink.Left
                ChkInvert.Visible = True

                ' Five narrowed sliders plus the picker give a height of 320 with the advanced
                ' panel shown.
                Me.Height = 320 - AdvanceHeight

                ' - Name, Top, Left, Width, Height, Type
                ' - Create an instance of color picker 
                CommonColorPicker = New CtlPopUpColorPicker

                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width
                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                CommonColorPicker.SelectedColor = System.Drawing.Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)

                Call PreformRasterActionPreview()

            Case RasterActionType.RGBtoBGR
                Exit Function


            Case RasterActionType.Duotone
                Me.Text = "Duotone"

                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                ' Duotone starts at red 255, green 64 and blue 64, so the picker opens at
                ' FromArgb(255, 255, 64, 64). Saturation and luminosity run ±255 from 50 and 30.
                CtlCombSilderParam1.Value = 255
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width = 0.7 * CtlCombSilderParam1.Width

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 64
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width = 0.7 * CtlCombSilderParam2.Width

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 64
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width = 0.7 * CtlCombSilderParam3.Width

                CtlCombSilderParam4.CaptionText = "Sat"
                CtlCombSilderParam4.MinValue = -255
                CtlCombSilderParam4.MaxValue = 255
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width = 0.7 * CtlCombSilderParam4.Width

                CtlCombSilderParam5.CaptionText = "Lum"
                CtlCombSilderParam5.MinValue = -255
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 30
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width = 0.7 * CtlCombSilderParam5.Width

                CtlCombSilderParam4.Visible = True
                CtlCombSilderParam5.Visible = True

                Me.Height = 300 - AdvanceHeight

                ' - Name, Top, Left, Width, Height, Type
                ' - Create an instance of color picker 
                CommonColorPicker = New CtlPopUpColorPicker

                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width
                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                CommonColorPicker.SelectedColor = System.Drawing.Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)

                Call PreformRasterActionPreview()

            Case RasterActionType.Sepia
                Me.Text = "Sepia"

                CtlCombSilderParam1.CaptionText = "Tint"
                ' Tint runs 0..32 from 16, Level 0..255 from 26, and Contrast ±100 from -25. No
                ' layout call is made, so the base three-slider layout and the 240 height stay.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 32
                CtlCombSilderParam1.Value = 16
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Level"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 26
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Contrast"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = -25
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                Call PreformRasterActionPreview()

            Case _
                RasterActionType.Blur_Soften, _
                RasterActionType.Blur_SoftenMore, _
                RasterActionType.Blur_Light, _
                RasterActionType.Blur_Medium, _
                RasterActionType.Blur_Extreme, _
                RasterActionType.Sharp_Light, _
                RasterActionType.Sharp_Medium, _
                RasterActionType.Sharp_Extreme
                ' The preset blur and sharpen strengths take no parameters and leave at once.
                Exit Function


            Case RasterActionType.Sharp_Custom
                ' Sharp_Custom is the only action that sets ResizeParam2.
                AutoApplyResizeFactor_OnPreview.ResizeParam2 = True
                Me.Text = "Sharpness"

                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Harshness"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 30
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                Call SetTwoParmsLayout()
                Call PreformRasterActionPreview()

            Case RasterActionType.Sharp_UnsharpMask
                Me.Text = "Unsharp Mask"

                CtlCombSilderParam1.CaptionText = "Amount"
                ' Amount runs 0..100 from 60, Radius 3..100 from 60, and Threshold 0..100 from 10;
                ' the layout stays the base three-slider one.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 60
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                Call PreformRasterActionPreview()


            Case RasterActionType.Sharp_SuperSharp
                Me.Text = "Super Sharp"

                CtlCombSilderParam1.CaptionText = "Amount"
                ' This branch has the same slider set as Unsharp Mask, but Radius starts at 10 and
                ' Threshold runs only to 60, starting at 50.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 60
                CtlCombSilderParam3.Value = 50
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                Call PreformRasterActionPreview()

            Case RasterActionType.Sharp_MacroSharp
                Me.Text = "Macro Enhance"

                CtlCombSilderParam1.CaptionText = "Amount"
                ' Amount starts at 80, Radius at 50 and Threshold at 15.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 15
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                Call PreformRasterActionPreview()
            Case RasterActionType.Sharp_AutoMacroEnhance
                Exit Function


            Case RasterActionType.Sharp_ColorSharp
                Me.Text = "Color Enhance"

                CtlCombSilderParam1.CaptionText = "Level"
                ' The third slider here is saturation, 0..100 from 15, in place of a threshold.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Sat"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 15
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                Call PreformRasterActionPreview()

            Case RasterActionType.Sharp_AutoColorEnhance
                Exit Function


            Case RasterActionType.Blur_Custom
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Custom Blur"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level runs 1..100 from 10, and ResizeParam1 is on for this action.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Call PreformRasterActionPreview()

            Case RasterActionType.Blur_Gaussian
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Gaussian Blur"

                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                ' Gaussian level runs 1..500 from 30, also with ResizeParam1 on.
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 30
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Call PreformRasterActionPreview()

            Case RasterActionType.Spin_Transfrom
                Me.Text = "Spin Transformation"
                CtlCombSilderParam1.CaptionText = "Angle"
                ' Angle runs ±720 from 60, the two offsets ±100 from 0, and Resize 1..100 from 10.
                CtlCombSilderParam1.MinValue = -720
                CtlCombSilderParam1.MaxValue = 720
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Off.X"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Off.Y"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Resize"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 10
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                Call SetTransformations_4ParmsLayout(AdvanceHeight)

                'fill the cmbMode with the convertions modes
                CmbExtraMode1.Items.Clear()
                'Add to the mode non continues 
                Dim NewItem1 As New ClsPPPComboItem("Continues", RasterActionMode.RunActionOnObjectBitmap)
                ' The first entry, Continues, carries RasterActionMode.RunActionOnObjectBitmap as
                ' its value. The step entries carry the step text, and index 0 keeps continuous
                ' mode as the default.
                CmbExtraMode1.Items.Add(NewItem1)
                NewItem1 = Nothing
                ' Splitting on commas gives eleven strings, 5 through 500, so together with
                ' Continues the combo holds twelve entries. Each step's value is its text; for
                ' example, Steps (75) holds "75".
                Dim Str = "5,10,20,50,75,100,150,200,300,400,500"
                Dim Vals() = Split(Str, ",")
                ' UBound gives the last index, 10, so the loop visits all eleven strings.
                For ValIndex As Integer = 0 To UBound(Vals)
                    NewItem1 = New ClsPPPComboItem("Steps (" & Vals(ValIndex) & ")", Vals(ValIndex))
                    CmbExtraMode1.Items.Add(NewItem1)
                    NewItem1 = Nothing
                Next ValIndex

                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Effect Mode:"
                LblExtraMode1.Visible = True
                Call PreformRasterActionPreview()

            Case RasterActionType.SpinWave_Transfrom

                'Fill one parameter 
                Me.Text = "Spin Wave Transformation"

                CtlCombSilderParam1.CaptionText = "Angle"
                ' SpinWave starts its angle at 0, unlike Spin's 60. It adds Amplitude 1..300 from
                ' 15 and Frequency 1..100 from 10 as sliders 5 and 6.
                CtlCombSilderParam1.MinValue = -720
                CtlCombSilderParam1.MaxValue = 720
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Off.X"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Off.Y"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Resize"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 10
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                CtlCombSilderParam5.CaptionText = "Amplitude"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 300
                CtlCombSilderParam5.Value = 15
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                CtlCombSilderParam6.CaptionText = "Frequency"
                CtlCombSilderParam6.MinValue = 1
                CtlCombSilderParam6.MaxValue = 100
                CtlCombSilderParam6.Value = 10
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value

                Call SetTransformations_6ParmsLayout(AdvanceHeight)

                'Add to the mode non continues 
                CmbExtraMode1.Items.Clear()
                ' This Dim of NewItem1 does not clash with the ones in other Case blocks, because
                ' each Case body is its own scope in Visual Basic.
                Dim NewItem1 As New ClsPPPComboItem("Continues", RasterActionMode.RunActionOnObjectBitmap)
                CmbExtraMode1.Items.Add(NewItem1)
                NewItem1 = Nothing

                Dim Str = "5,10,20,50,75,100,150,200,300,400,500"
                Dim Vals() = Split(Str, ",")
                For ValIndex As Integer = 0 To UBound(Vals)
                    NewItem1 = New ClsPPPComboItem("Steps (" & Vals(ValIndex) & ")", Vals(ValIndex))
                    CmbExtraMode1.Items.Add(NewItem1)
                    NewItem1 = Nothing
                Next ValIndex

                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Effect Mode:"
                LblExtraMode1.Visible = True


                CmbExtraMode2.Items.Clear()
                ' Effect types carry the integers 0, 1 and 2 for Regular, Fade In and Fade Out.
                NewItem1 = New ClsPPPComboItem("Regular", 0)
                CmbExtraMode2.Items.Add(NewItem1)
                NewItem1 = Nothing
                NewItem1 = New ClsPPPComboItem("Fade In", 1)
                CmbExtraMode2.Items.Add(NewItem1)
                NewItem1 = Nothing
                NewItem1 = New ClsPPPComboItem("Fade Out", 2)
                CmbExtraMode2.Items.Add(NewItem1)
                NewItem1 = Nothing

                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Effect Type:"
                LblExtraMode2.Visible = True


                Call PreformRasterActionPreview()

            Case RasterActionType.ShearXY_Transform
                'Fill one parameter 
                Me.Text = "Shear X/Y Transformation"

                CtlCombSilderParam1.CaptionText = "Level X"
                ' Level X and Level Y run ±500, with X starting at -50. Amplitude starts at 10,
                ' Frequency at 3 and Resize at its maximum of 100.
                CtlCombSilderParam1.MinValue = -500
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = -50
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Level Y"
                CtlCombSilderParam2.MinValue = -500
                CtlCombSilderParam2.MaxValue = 500
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Amplitude"
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Frequency"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 3
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                CtlCombSilderParam5.CaptionText = "Resize"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 100
                CtlCombSilderParam5.Value = 100
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                Call SetTransformations_5ParmsLayout(AdvanceHeight)
                ' Both combos are filled by the same helper with True, where the WaveFlag branch
                ' passes False. Index 0 is selected right after each fill, which needs at least
                ' one entry. CmbExtraMode1 is labelled Wave Y and CmbExtraMode2 Wave X.
                Call FullCmbWaveMode(CmbExtraMode1, True)
                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Wave Y:"
                LblExtraMode1.Visible = True


                Call FullCmbWaveMode(CmbExtraMode2, True)
                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Wave X:"
                LblExtraMode2.Visible = True

                Call PreformRasterActionPreview()

            Case RasterActionType.WaveFlag_Transform
                Me.Text = "Wave/Flag Transformation"

                CtlCombSilderParam1.CaptionText = "Amplitude X"
                ' Amplitude X starts at 5 and Amplitude Y at 0, so at opening only the X wave has
                ' any amplitude; Resize starts at 90.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 5
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Frequency X"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Amplitude Y"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Frequency Y"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 5
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                CtlCombSilderParam5.CaptionText = "Resize"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 100
                CtlCombSilderParam5.Value = 90
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                Call SetTransformations_5ParmsLayout(AdvanceHeight)
                Call FullCmbWaveMode(CmbExtraMode1, False)
                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Wave Y:"
                LblExtraMode1.Visible = True


                Call FullCmbWaveMode(CmbExtraMode2, False)
                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Wave X:"
                LblExtraMode2.Visible = True

                Call PreformRasterActionPreview()


            Case RasterActionType.RedEyeAuto_Filter
                Exit Function


            Case RasterActionType.RedEyeCustom_Filter
                Me.Text = "Red Eye Reduction"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Four sliders: Level runs 0..100 from 80, then the tint threshold 0..50 and the
                ' saturation and luminosity thresholds 0..80.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Tint T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Sat T.H."
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 80
                CtlCombSilderParam3.Value = 60
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Lum T.H."
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 80
                CtlCombSilderParam4.Value = 60
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' RedEyeCustom passes AdvanceHeight to the four-slider layout unchanged.
                Call Set4ParmsLayout(AdvanceHeight)
                Call PreformRasterActionPreview()

            Case RasterActionType.PPPNoiseReduction1Auto_Filter, _
                RasterActionType.PPPNoiseReduction1AutoSuper_Filter, _
                RasterActionType.PPPNoiseReduction_ModerateMedian_Filter, _
                RasterActionType.PPPNoiseReduction_ExtremeMedian_Filter
                Exit Function


            Case RasterActionType.PPPNoiseReduction1Custom_Filter
                Me.Text = "Custom Noise Reduction"

                CtlCombSilderParam1.CaptionText = "Low T.H."
                ' Both threshold sliders run 0..255 from 20; the inner and outer sliders run 3..15
                ' from 5 and 3.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "High T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 20
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Inner C.V."
                CtlCombSilderParam3.MinValue = 3
                CtlCombSilderParam3.MaxValue = 15
                CtlCombSilderParam3.Value = 5
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Outer C.V."
                CtlCombSilderParam4.MinValue = 3
                CtlCombSilderParam4.MaxValue = 15
                CtlCombSilderParam4.Value = 3
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' This branch passes 45 less than AdvanceHeight to the four-slider layout.
                Call Set4ParmsLayout(AdvanceHeight - 45)

                'fill the cmbMode with the convertions modes
                CmbExtraMode1.Items.Clear()

                Dim NewItem2 As ClsPPPComboItem

                ' Four kernel sizes, 3, 5, 7 and 9; captions read (3 x 3) and so on, and each
                ' value is the size text.
                Dim Str = "3,5,7,9"
                Dim Vals() = Split(Str, ",")
                For ValIndex As Integer = 0 To UBound(Vals)
                    NewItem2 = New ClsPPPComboItem("(" & Vals(ValIndex) & " x " & Vals(ValIndex) & ")", Vals(ValIndex))
                    CmbExtraMode1.Items.Add(NewItem2)
                    NewItem2 = Nothing
                Next ValIndex


                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Size:"
                LblExtraMode1.Visible = True


                CmbExtraMode2.Items.Clear()
                ' The filter types carry PPPNoiseReduceAlgorithm values, with plain Median
                ' selected first.
                NewItem2 = New ClsPPPComboItem("Median", PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian)
                CmbExtraMode2.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Masked Median", PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian)
                CmbExtraMode2.Items.Add(NewItem2)
                NewItem2 = Nothing
                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Filter Type:"
                LblExtraMode2.Visible = True

                Call PreformRasterActionPreview()

            Case RasterActionType.PPPClassis_EdgeDetect

                Me.Text = "Edges Filter"
                ' Level runs 1..500 from 3, with ResizeParam1 on. The height of 270 is set after
                ' SetOneParmsLayout, so it replaces whatever that call set.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True

                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 3
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Me.Height = 270 - AdvanceHeight

                'fill the cmbMode with the convertions modes
                CmbExtraMode1.Items.Clear()

                Dim NewItem2 As ClsPPPComboItem


                ' The filter-mode entries carry Booleans, False for Outline and True for Inline,
                ' rather than integers.
                NewItem2 = New ClsPPPComboItem("Outline", False)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Inline", True)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Mode:"
                LblExtraMode1.Visible = True

                CmbExtraMode2.Items.Clear()
                ' Three edge directions carry PPPClassicEdgesDetectionMode values, with All Edges
                ' selected first.
                NewItem2 = New ClsPPPComboItem("All Edges", PPPClassicEdgesDetectionMode.AllEdges)
                CmbExtraMode2.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Horizontal Edges", PPPClassicEdgesDetectionMode.HorizontalEdges)
                CmbExtraMode2.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Vertical Edges", PPPClassicEdgesDetectionMode.VerticalEdges)
                CmbExtraMode2.Items.Add(NewItem2)
                NewItem2 = Nothing

                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Filter Type:"
                LblExtraMode2.Visible = True

                Call PreformRasterActionPreview()

            Case RasterActionType.PPPCustomConvlutionFilter
                Me.Text = "Custom Filters"
                Call SetPPPConvolutionFilter_Layout(AdvanceHeight)

                ' The browser keeps its home folder and lists every image there when the folder
                ' it is given does not exist, as on a first run; so the folder is made first.
                FileIO.FileSystem.CreateDirectory(AppFiltersPath)
                ' If GetParentPath throws, the empty Catch leaves FiltersFatherFolder as Nothing,
                ' and that is what the browser receives as its second argument.
                Dim FiltersFatherFolder As String
                Try
                    FiltersFatherFolder = FileIO.FileSystem.GetParentPath(AppFiltersPath)
                Catch ex As Exception

                End Try

                ' CtlFunctionsBrowser was set to Nothing at the top of this call, so this line
                ' relies on SetPPPConvolutionFilter_Layout having assigned it. The browser gets
                ' the filters folder, its parent, the filters-only view type and a 120-pixel
                ' thumbnail of the flattened frame.
                CtlFunctionsBrowser.BrowseCustomFunctionDirectory( _
                AppFiltersPath, _
                FiltersFatherFolder, _
                CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.FiltersOnly, _
                l_PPPImageControl.GetFlatFrameThumnail(120, True, False), Nothing)

                ' For a Windows Forms timer, turning it off and on restarts the countdown, so the
                ' first refresh comes a full interval after this point.
                Me.TimerFunctionBrowserPreviewRefresh.Enabled = False
                Me.TimerFunctionBrowserPreviewRefresh.Enabled = True

            Case RasterActionType.PPPCustomRasterCurvesSet
                Me.Text = "Colors Curves"
                Call SetPPPColorsCurvesSets_Layout(AdvanceHeight)

                ' The curves folder is created first for the same reason as the filters folder;
                ' the parent lookup and the empty Catch work as in that branch.
                FileIO.FileSystem.CreateDirectory(AppCurvesPath)
                Dim CurvesFatherFolder As String
                Try
                    CurvesFatherFolder = FileIO.FileSystem.GetParentPath(AppCurvesPath)
                Catch ex As Exception

                End Try

                ' This is the same browser call as for filters, with the curves folder, its parent
                ' and the curves-only view type.
                CtlFunctionsBrowser.BrowseCustomFunctionDirectory( _
                AppCurvesPath, _
                CurvesFatherFolder, _
                CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.CurvesOnly, _
                l_PPPImageControl.GetFlatFrameThumnail(120, True, False), _
                Nothing)

                Me.TimerFunctionBrowserPreviewRefresh.Enabled = False
                Me.TimerFunctionBrowserPreviewRefresh.Enabled = True

            Case RasterActionType.IEFilter_MedianAuto
                Exit Function


            Case RasterActionType.IEFilter_EdgeDetectShenCastan
                Me.Text = "Shen Castan Edge Detect"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level runs 1..99 from 99, Threshold 1..99 from 90, and Fractions 0..100 from 0.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 99
                CtlCombSilderParam1.Value = 99
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Threshold"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 99
                CtlCombSilderParam2.Value = 90
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Fractions"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                Call PreformRasterActionPreview()


            Case RasterActionType.IEFilter_EdgeDetectSobel
                Exit Function


            Case RasterActionType.IEMorphingFilter
                Me.Text = "Morphing Filter"
                ' Level runs 1..15 from 3, with ResizeParam1 on. The height of 270 is set after
                ' SetOneParmsLayout.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True

                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 15
                CtlCombSilderParam1.Value = 3
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                Call SetOneParmsLayout(AdvanceHeight, True)
                Me.Height = 270 - AdvanceHeight

                'fill the cmbMode with the convertions modes
                CmbExtraMode1.Items.Clear()

                Dim NewItem2 As ClsPPPComboItem

                ' Four morphing types carry IEMorhpingFilterType values, with Minimum selected
                ' first.
                NewItem2 = New ClsPPPComboItem("Minimum", IEMorhpingFilterType.Filter_Minimum)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Maximum", IEMorhpingFilterType.Filter_Maximum)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Opening", IEMorhpingFilterType.Filter_Opening)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing
                NewItem2 = New ClsPPPComboItem("Closing", IEMorhpingFilterType.Filter_Closing)
                CmbExtraMode1.Items.Add(NewItem2)
                NewItem2 = Nothing

                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Type:"
                LblExtraMode1.Visible = True

                Call PreformRasterActionPreview()

        End Select

        'Set The Setting Captions 
        Try
            ' All six sliders get the final CaptionWidth, hidden ones included. HSL, HSV and
            ' ColorReplace end with 55, RGB and RGBabs with 60, Solarize, Posterize and FadeToGray
            ' with 80, and the rest keep 70.
            CtlCombSilderParam1.CaptionWidth = CaptionWidth
            CtlCombSilderParam2.CaptionWidth = CaptionWidth
            CtlCombSilderParam3.CaptionWidth = CaptionWidth
            CtlCombSilderParam4.CaptionWidth = CaptionWidth
            CtlCombSilderParam5.CaptionWidth = CaptionWidth
            CtlCombSilderParam6.CaptionWidth = CaptionWidth

            CtlCombSilderParam1.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
            CtlCombSilderParam2.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
            CtlCombSilderParam3.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
            CtlCombSilderParam4.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
            CtlCombSilderParam5.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
            CtlCombSilderParam6.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft


            ' Each icon is looked up by the bare caption before two spaces are put in front of it,
            ' so swapping each pair of lines would make the lookup use the padded text. A caption
            ' with no matching key gets Nothing from the image list. If any step throws, the empty
            ' Catch skips the remaining captions and icons, but the dialog still opens.
            CtlCombSilderParam1.IconImage = ImageList1.Images(CtlCombSilderParam1.CaptionText)
            CtlCombSilderParam1.CaptionText = "  " & CtlCombSilderParam1.CaptionText
            CtlCombSilderParam2.IconImage = ImageList1.Images(CtlCombSilderParam2.CaptionText)
            CtlCombSilderParam2.CaptionText = "  " & CtlCombSilderParam2.CaptionText
            CtlCombSilderParam3.IconImage = ImageList1.Images(CtlCombSilderParam3.CaptionText)
            CtlCombSilderParam3.CaptionText = "  " & CtlCombSilderParam3.CaptionText
            CtlCombSilderParam4.IconImage = ImageList1.Images(CtlCombSilderParam4.CaptionText)
            CtlCombSilderParam4.CaptionText = "  " & CtlCombSilderParam4.CaptionText
            CtlCombSilderParam5.IconImage = ImageList1.Images(CtlCombSilderParam5.CaptionText)
            CtlCombSilderParam5.CaptionText = "  " & CtlCombSilderParam5.CaptionText
            CtlCombSilderParam6.IconImage = ImageList1.Images(CtlCombSilderParam6.CaptionText)
            CtlCombSilderParam6.CaptionText = "  " & CtlCombSilderParam6.CaptionText
        Catch ex As Exception

        End Try


        ' BaseFormHeight is the form's height with the advanced panel shown. For example, Metalize
        ' sets 320 - 60 = 260 with a hidden 60-pixel panel, and adding 60 gives back 320.
        BaseFormHeight = Me.Height + AdvanceHeight

        ' These subscriptions are made only after every SelectedIndex and Checked assignment
        ' above, so those setup changes never reach them.
        AddHandler ChkAdvanced.CheckedChanged, AddressOf ChkAdvanced_CheckedChanged
        AddHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged

        AddHandler ChkLink.CheckedChanged, AddressOf ChkLink_CheckedChanged
        AddHandler ChkAutoProof.CheckedChanged, AddressOf ChkAutoProof_CheckedChanged
        AddHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged
        ' HQ and Invert share Chk_CheckedChanged, and both extra-mode combos share
        ' CmbExtraMode_SelectedIndexChanged.
        AddHandler ChkHQ.CheckedChanged, AddressOf Chk_CheckedChanged
        AddHandler ChkInvert.CheckedChanged, AddressOf Chk_CheckedChanged

        AddHandler CmbExtraMode1.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged
        AddHandler CmbExtraMode2.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged

        ' The result is set before ShowDialog because ShowDialog blocks until the dialog closes.
        ' After that the function returns True, whatever way the dialog was closed.
        PreformRasterAction = True
        ' The image control's parent form becomes the owner, so the modal dialog stays in front of
        ' that form while it is open.
        Me.ShowDialog(l_ActivePPPImageControlPoiner.ParentForm)


    End Function

    ''' <summary>
    ''' Shared across all instances of the dialog: the cursor is created on the first Color Replace
    ''' opening and reused by every later one.
    ''' </summary>
    Private Shared ColorDropperCursor As Cursor

End Class
