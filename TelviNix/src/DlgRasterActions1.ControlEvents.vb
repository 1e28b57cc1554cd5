' Event handlers and layout helpers for a raster-action dialog. Most slider, combo, checkbox,
' color-picker, texture and function-browser events end in PreformRasterActionPreview. That method
' reads every control's current value and passes it to
' l_ActivePPPImageControlPoiner.ApplyRasterActionPreview, while BtnOK_Click reads the same values
' for ApplyRasterAction and then hides the form. The layout routines resize the form and show or
' hide parameter sliders for each action; for custom convolution filters and curves sets they
' build a functions browser and an editor laid over GBoxProperties. Nearly every handler branches
' on the shared field l_UserInterfaceRasterAction, and the loaded filter or curves set for
' file-based actions is held in AdditionalFunctionSpecialParms until a preview or apply reads it.
Option Strict Off
Option Explicit On
Imports System.Threading.Thread
Imports PosIpCtlLib.MdlBitmapFunctions


Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

#Region "Module Valirables&Types"
    ''' <summary>
    ''' One-shot deferred preview: the slider and browser handlers restart this timer on every
    ''' change, so a burst of changes inside one interval produces a single preview here.
    ''' </summary>
    Private Sub TimerSlowFunctionsRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSlowFunctionsRefresh.Tick
        Dim l_HourGlass As New ClsHourGlass
        ' Switched off before previewing so the timer fires only once per restart and not again on
        ' every interval.
        TimerSlowFunctionsRefresh.Enabled = False
        PreformRasterActionPreview()
    End Sub

    Private Sub ChkAutoProof_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Turning auto-proof off only redraws the image control's view, without applying the
        ' action; turning it on runs a preview right away, because PreformRasterActionPreview does
        ' nothing while the box is unchecked.
        If ChkAutoProof.Checked = False Then
            l_ActivePPPImageControlPoiner.RefreshView(False)
        Else
            PreformRasterActionPreview()
        End If
    End Sub

    Private Sub CmbFuncMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PreformRasterActionPreview()
    End Sub

    Private Sub Chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        PreformRasterActionPreview()
    End Sub
    Private Sub CmbExtraMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PreformRasterActionPreview()
    End Sub

    Private Sub CommonColorPicker_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CommonColorPicker.UserSelectedNewColor, CommonColorPicker.UserSelectedNewColor_DoubleClick
        ' For these three actions sliders 1 to 3 hold the red, green and blue parts of the chosen
        ' color, so the picker's choice is copied into them before previewing; the preview then
        ' writes the picker back from the sliders, closing the round trip.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Colorize Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Metalize Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Duotone Then
            CtlCombSilderParam1.Value = l_NewColor.R
            CtlCombSilderParam2.Value = l_NewColor.G
            CtlCombSilderParam3.Value = l_NewColor.B
        End If
        PreformRasterActionPreview()
    End Sub

    Private Sub PicColorReplaceSrc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only the color-replace action samples a source color from the clicked picture.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.ColorReplace Then
            Try
                ' GetPixel reads the image at the mouse position, so the sampled pixel matches the
                ' one under the cursor only when the image is drawn unscaled from the control's
                ' top-left corner.
                CommonColorPicker.SelectedColor = CType(CType(sender, PictureBox).Image, System.Drawing.Bitmap).GetPixel(e.X, e.Y)
                ' Any failure, such as a missing image or a point outside the bitmap, jumps to the
                ' empty Catch: the picker keeps its old color and no preview runs.
                PreformRasterActionPreview()
            Catch ex As System.Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Refills a combo with wave-shape items, each built from a "text=value" pair. With
    ''' IncludeIdelMode False the loop starts at index 1 and skips "None=0", so the first item
    ''' becomes "Sinus" with value 1.
    ''' </summary>
    Private Sub FullCmbWaveMode(ByRef l_Cmb As ComboBox, Optional ByVal IncludeIdelMode As Boolean = True)
        Dim l_CmbString As String = "None=0,Sinus=1,Cosinus=2,Squared (1)=1000,Squared (2)=2000,Triangular=3000,Zig Zag=4000"
        Dim L_CmbArray() As String = Split(l_CmbString, ",")
        Dim l_Index As Integer
        Dim l_String_Tbl As String()
        Dim l_ComboItem As ClsPPPComboItem

        ' Clearing first means repeated calls replace the list instead of adding to it.
        l_Cmb.Items.Clear()

        For l_Index = CType(IIf(IncludeIdelMode, 0, 1), Integer) To UBound(L_CmbArray)
            ' Each entry splits at "=" into display text (element 0) and value (element 1), for
            ' example "Squared (2)=2000" gives "Squared (2)" and "2000".
            l_String_Tbl = Split(L_CmbArray(l_Index), "=")
            l_ComboItem = New ClsPPPComboItem(l_String_Tbl(0), l_String_Tbl(1))
            l_Cmb.Items.Add(l_ComboItem)
            l_ComboItem = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Configure Form Layout for One Function parameter
    ''' </summary>
    ''' <param name="HeightOffset"></param>
    ''' <remarks></remarks>
    Private Sub SetOneParmsLayout(ByVal HeightOffset As Integer, Optional ByVal SetSlider1_Location As Boolean = True)
        ' Sliders 2 and 3 are hidden; if asked, slider 1 takes over slider 2's vertical position
        ' so the single visible slider is not left at the top.
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False
        If SetSlider1_Location = True Then
            CtlCombSilderParam1.Top = CtlCombSilderParam2.Top
        End If
    End Sub

    ''' <summary>
    ''' Configure Form Layout for Two function Parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTwoParmsLayout()
        CtlCombSilderParam3.Visible = False
        ' Puts the two slider centres at one third and two thirds of the group box height. For a
        ' 150-pixel box and 30-pixel sliders: 150/3 - 15 = 35 and 2*150/3 - 15 = 85.
        CtlCombSilderParam1.Top = CType(GBoxProperties.Height / 3 - CtlCombSilderParam1.Height / 2, Integer)
        CtlCombSilderParam2.Top = CType(2 * GBoxProperties.Height / 3 - CtlCombSilderParam2.Height / 2, Integer)
    End Sub

    ''' <summary>
    ''' Configure Form Layout for Four function Parameters
    ''' </summary>
    ''' <param name="HeightOffset"></param>
    ''' <remarks></remarks>
    Private Sub Set4ParmsLayout(ByVal HeightOffset As Integer)
        ' The form height is a fixed base less the caller's offset, for example 280 - 40 = 240;
        ' slider 4 is shown to carry the extra parameter.
        Me.Height = 280 - HeightOffset
        CtlCombSilderParam4.Visible = True
    End Sub

    ''' <summary>
    ''' Configure Form Layout for Five function Parameters
    ''' </summary>
    ''' <param name="HeightOffset"></param>
    ''' <remarks></remarks>
    Private Sub Set5ParmsLayout(ByVal HeightOffset As Integer)
        ' Same scheme as the four-parameter layout with a 350 base, and sliders 4 and 5 shown.
        Me.Height = 350 - HeightOffset
        CtlCombSilderParam4.Visible = True
        CtlCombSilderParam5.Visible = True
    End Sub

    ''' <summary>
    ''' Transformation layouts also move ChkHQ into ChkLink's place and show it, and preselect the
    ''' third item (index 2) of CmbFuncMode; CmbFuncMode must already hold at least three items or
    ''' setting the index throws.
    ''' </summary>
    Private Sub SetTransformations_4ParmsLayout(ByVal HeightOffset As Integer)
        Me.Height = 300 - HeightOffset
        CtlCombSilderParam4.Visible = True
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        CmbFuncMode.SelectedIndex = 2
    End Sub
    ''' <summary>
    ''' Five-parameter form of the transformation layout: 350 base height, sliders 4 and 5 shown.
    ''' </summary>
    Private Sub SetTransformations_5ParmsLayout(ByVal HeightOffset As Integer)
        Me.Height = 350 - HeightOffset
        CtlCombSilderParam4.Visible = True
        CtlCombSilderParam5.Visible = True
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        CmbFuncMode.SelectedIndex = 2
    End Sub
    ''' <summary>
    ''' Six-parameter form: 380 base height, sliders 4 to 6 shown.
    ''' </summary>
    Private Sub SetTransformations_6ParmsLayout(ByVal HeightOffset As Integer)
        Me.Height = 380 - HeightOffset
        CtlCombSilderParam4.Visible = True
        CtlCombSilderParam5.Visible = True
        CtlCombSilderParam6.Visible = True
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        CmbFuncMode.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Variant that puts the functions browser inside GBoxProperties with a 10-pixel left margin
    ''' and 20 pixels from the top. The browser stretches with the box through its four-side anchor,
    ''' and the group box stays visible.
    ''' </summary>
    Private Sub SetPPPConvolutionFilter_LayoutA1(ByVal HeightOffset As Integer)
        Me.Width = 650
        Me.Height = 500 - HeightOffset
        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False

        ' Assigning the field also connects the Handles-declared browser events below, so
        ' SelectedPathChanged, PreviewFunction and the other browser events reach this form.
        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = 10
        CtlFunctionsBrowser.Top = 20
        CtlFunctionsBrowser.Width = GBoxProperties.Width - 20
        CtlFunctionsBrowser.Height = GBoxProperties.Height - 35
        CtlFunctionsBrowser.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Right)
        CtlFunctionsBrowser.Visible = True
        GBoxProperties.Controls.Add(CtlFunctionsBrowser)
    End Sub

    ''' <summary>
    ''' Lays out convolution-filter mode: the browser and a hidden filter editor are both placed on
    ''' the form over exactly the rectangle of GBoxProperties, which is then hidden.
    ''' CtlFunctionsBrowser_EditFunctionFile later swaps the editor in for the browser.
    ''' </summary>
    Private Sub SetPPPConvolutionFilter_Layout(ByVal HeightOffset As Integer)
        Me.Width = 650
        Me.Height = 500 - HeightOffset
        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False

        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = GBoxProperties.Left
        CtlFunctionsBrowser.Top = GBoxProperties.Top
        CtlFunctionsBrowser.Width = GBoxProperties.Width
        CtlFunctionsBrowser.Height = GBoxProperties.Height
        ' The browser copies the group box's anchor, so it resizes the same way the hidden box
        ' would.
        CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        CtlFunctionsBrowser.BorderStyle = BorderStyle.FixedSingle
        CtlFunctionsBrowser.Visible = True
        Me.Controls.Add(CtlFunctionsBrowser)

        CtlFunctionFilterEditor = New CtlConvolutionFilterEditor
        CtlFunctionFilterEditor.Left = GBoxProperties.Left
        CtlFunctionFilterEditor.Top = GBoxProperties.Top
        CtlFunctionFilterEditor.Width = GBoxProperties.Width
        CtlFunctionFilterEditor.Height = GBoxProperties.Height
        CtlFunctionFilterEditor.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Right)
        ' The editor starts hidden and is only shown after EditFilter accepts a file.
        CtlFunctionFilterEditor.Visible = False
        Me.Controls.Add(CtlFunctionFilterEditor)

        GBoxProperties.Visible = False
    End Sub
    ''' <summary>
    ''' Curves-set mode: a bordered browser covers GBoxProperties' rectangle, and a hidden "Curves
    ''' Set Properties" group box of the same size holds the curves editor. The editor is inset 10
    ''' pixels from the left and 20 from the top, and is 20 pixels narrower and 30 shorter than the
    ''' box.
    ''' </summary>
    Private Sub SetPPPColorsCurvesSets_Layout(ByVal HeightOffset As Integer)
        Me.Width = 500
        Me.Height = 500 - HeightOffset

        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False

        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = GBoxProperties.Left
        CtlFunctionsBrowser.Top = GBoxProperties.Top
        CtlFunctionsBrowser.Width = GBoxProperties.Width
        CtlFunctionsBrowser.Height = GBoxProperties.Height
        CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        CtlFunctionsBrowser.BorderStyle = BorderStyle.FixedSingle
        CtlFunctionsBrowser.Visible = True
        Me.Controls.Add(CtlFunctionsBrowser)

        CurveSetGB = New GroupBox
        CurveSetGB.Left = GBoxProperties.Left
        CurveSetGB.Top = GBoxProperties.Top
        CurveSetGB.Width = GBoxProperties.Width
        CurveSetGB.Height = GBoxProperties.Height
        CurveSetGB.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Right)
        CurveSetGB.Text = "Curves Set Properties"
        CurveSetGB.Visible = False

        CtlFunctionCurvesSetEditor = New CtlEditCurvesSet
        CtlFunctionCurvesSetEditor.Left = 10
        CtlFunctionCurvesSetEditor.Top = 20
        CtlFunctionCurvesSetEditor.Width = CurveSetGB.Width - 20
        CtlFunctionCurvesSetEditor.Height = CurveSetGB.Height - 30
        CtlFunctionCurvesSetEditor.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Right)
        ' The editor's own enable box and load button are turned off, since the browser chooses
        ' the file.
        CtlFunctionCurvesSetEditor.ShowEnableCurveSetBox = False
        CtlFunctionCurvesSetEditor.ShowLoadCurvesSetButton = False
        ' With Option Strict Off this property receives the text "False", not a Boolean.
        CtlFunctionCurvesSetEditor.SaveInputBoxModeMode = CStr(False)
        CtlFunctionCurvesSetEditor.Visible = True
        CurveSetGB.Controls.Add(CtlFunctionCurvesSetEditor)
        Me.Controls.Add(CurveSetGB)

        GBoxProperties.Visible = False

    End Sub

    Private Sub ChkLink_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Linking copies slider 1's value into sliders 2 and 3 and refreshes the preview;
        ' unchecking leaves the values where they are and does no preview.
        If ChkLink.Checked = True Then
            CtlCombSilderParam2.Value = CtlCombSilderParam1.Value
            CtlCombSilderParam3.Value = CtlCombSilderParam1.Value
            PreformRasterActionPreview()
        End If
    End Sub


    ''' <summary>
    ''' While the user is still dragging, this only keeps linked sliders in step; the preview waits
    ''' for the stable event. The custom noise-reduction filter skips linking.
    ''' </summary>
    Private Sub CtlCombSilderParam_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserScrollsValues, CtlCombSilderParam2.UserScrollsValues, CtlCombSilderParam3.UserScrollsValues, CtlCombSilderParam4.UserScrollsValues, CtlCombSilderParam5.UserScrollsValues, CtlCombSilderParam6.UserScrollsValues
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
            Case Else
                If ChkLink.Checked = True Then
                    SetLinkedValues(l_NewSelectedValue)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' When sliding stops, the custom noise-reduction filter restarts TimerSlowFunctionsRefresh so
    ''' its preview is deferred; every other action previews at once. The opacity slider is included
    ''' here.
    ''' </summary>
    Private Sub CtlCombSilderParam_UserScrollsValuesStable(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserScrollsValuesStable, CtlCombSilderParam2.UserScrollsValuesStable, CtlCombSilderParam3.UserScrollsValuesStable, CtlCombSilderParam4.UserScrollsValuesStable, CtlCombSilderParam5.UserScrollsValuesStable, CtlCombSilderParam6.UserScrollsValuesStable, CtlCombSilderOpacity.UserScrollsValuesStable
        'Forc full stable value when user stops sliding 
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                ' Setting Enabled to False and then True restarts the timer's interval from zero,
                ' so the tick fires one interval after the last change.
                TimerSlowFunctionsRefresh.Enabled = False
                TimerSlowFunctionsRefresh.Enabled = True
            Case Else
                PreformRasterActionPreview()
        End Select
    End Sub
    ''' <summary>
    ''' Writes one value to all six sliders, hidden ones included, while ChkLink_CheckedChanged
    ''' copies only into sliders 2 and 3.
    ''' </summary>
    Private Sub SetLinkedValues(ByVal l_Value As Double)
        CtlCombSilderParam1.Value = CType(l_Value, Single)
        CtlCombSilderParam2.Value = CType(l_Value, Single)
        CtlCombSilderParam3.Value = CType(l_Value, Single)
        CtlCombSilderParam4.Value = CType(l_Value, Single)
        CtlCombSilderParam5.Value = CType(l_Value, Single)
        CtlCombSilderParam6.Value = CType(l_Value, Single)

    End Sub
    ''' <summary>
    ''' A chosen value follows the same split as the stable event, but here the linked sliders are
    ''' synced before the preview so it reads the linked values.
    ''' </summary>
    Private Sub CtlCombSilderParam_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserSelectedNewValue, CtlCombSilderParam2.UserSelectedNewValue, CtlCombSilderParam3.UserSelectedNewValue, CtlCombSilderParam4.UserSelectedNewValue, CtlCombSilderParam5.UserSelectedNewValue, CtlCombSilderParam6.UserSelectedNewValue
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                TimerSlowFunctionsRefresh.Enabled = False
                TimerSlowFunctionsRefresh.Enabled = True
            Case Else
                If ChkLink.Checked = True Then
                    SetLinkedValues(l_NewSelectedValue)
                End If
                PreformRasterActionPreview()
        End Select
    End Sub

    Private Sub CtlCombSilderOpacity_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderOpacity.UserSelectedNewValue
        PreformRasterActionPreview()
    End Sub
    Private Sub CmbBlendMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        PreformRasterActionPreview()
    End Sub

    ''' <summary>
    ''' Does nothing unless auto-proof is checked. Otherwise it gathers every control's value, asks
    ''' the image control for a preview, and then updates the gamma graph or color picker to match.
    ''' </summary>
    Private Sub PreformRasterActionPreview()
        If ChkAutoProof.Checked = True Then

            Dim l_InterfaceActionMode As Double = 0
            Dim l_FuncMode1 As Double = 0
            Dim l_FuncMode2 As Double = 0
            Dim l_FuncModeInvert As Double = 0
            Dim l_FuncModeHQ As Double = 0

            Dim AdditionalFunctionSpecialParmsTemp As Object
            ' Color replace sends the picker's color as its extra parameter; every other action
            ' sends whatever AdditionalFunctionSpecialParms holds, such as a loaded filter or
            ' curves set.
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.ColorReplace Then
                AdditionalFunctionSpecialParmsTemp = CommonColorPicker.SelectedColor
            Else
                AdditionalFunctionSpecialParmsTemp = AdditionalFunctionSpecialParms
            End If
            ' An empty combo leaves its mode at 0. A filled combo's selected ClsPPPComboItem value
            ' is read and turned into a Double.
            If CmbFuncMode.Items.Count > 0 Then
                l_InterfaceActionMode = CType(CType(CmbFuncMode.SelectedItem, ClsPPPComboItem).Value, Double)
            End If
            If CmbExtraMode1.Items.Count > 0 Then
                l_FuncMode1 = CType(CType(CmbExtraMode1.SelectedItem, ClsPPPComboItem).Value, Double)
            End If

            If CmbExtraMode2.Items.Count > 0 Then
                l_FuncMode2 = CType(CType(CmbExtraMode2.SelectedItem, ClsPPPComboItem).Value, Double)
            End If


            ' Invert counts only while its checkbox is visible, so a hidden but checked box sends
            ' 0. HQ is sent whenever checked, whether or not it is shown.
            If ChkInvert.Visible = True Then
                If ChkInvert.Checked Then
                    l_FuncModeInvert = 1
                Else
                    l_FuncModeInvert = 0
                End If
            End If
            If ChkHQ.Checked = True Then
                l_FuncModeHQ = 1
            End If

            Dim l_LutTbl As MdlBitmapFunctions.RGBLut

            ' The texture goes through only when the texture selector's use box is checked,
            ' otherwise Nothing. The mode read from CmbFuncMode is cast to RasterActionMode, and
            ' the lookup table that comes back is used only for gamma.
            l_LutTbl = l_ActivePPPImageControlPoiner.ApplyRasterActionPreview(l_UserInterfaceRasterAction, _
                                                                            False, _
                                                                            IIf(CtlPopupTextureSelector1.UseTexture_Checked, l_Texture, Nothing), _
                                                                           CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value, _
                                                                           True, CInt(CtlCombSilderOpacity.Value), AutoApplyResizeFactor_OnPreview, _
                                                                           CtlCombSilderParam1.Value, _
                                                                           CtlCombSilderParam2.Value, _
                                                                           CtlCombSilderParam3.Value, _
                                                                           CtlCombSilderParam4.Value, _
                                                                           CtlCombSilderParam5.Value, _
                                                                           CtlCombSilderParam6.Value, _
                                                                          CType(l_InterfaceActionMode, RasterActionMode), AdditionalFunctionSpecialParmsTemp, l_FuncMode1, l_FuncMode2, l_FuncModeInvert, l_FuncModeHQ)

            ' For gamma, the returned RGB lookup table is drawn as curves in GammaGraphPic.
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Gamma Then
                DrawGammaGraph(l_LutTbl)
            End If
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Colorize Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Metalize Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Duotone Then
                ' Writes sliders 1 to 3 back into the picker as an opaque color. CInt rounds each
                ' value, and Color.FromArgb throws if any result falls outside 0 to 255.
                CommonColorPicker.SelectedColor = System.Drawing.Color.FromArgb(255, CInt(CtlCombSilderParam1.Value), CInt(CtlCombSilderParam2.Value), CInt(CtlCombSilderParam3.Value))
            End If
        End If
    End Sub

    Private Sub ChkAdvanced_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The bottom anchor is dropped before the form height changes, so the properties box and
        ' any overlay controls keep their own height instead of stretching or shrinking with the
        ' form.
        GBoxProperties.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right)
        If (Not CtlFunctionsBrowser Is Nothing) Then
            CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        End If
        If (Not CtlFunctionFilterEditor Is Nothing) Then
            CtlFunctionFilterEditor.Anchor = GBoxProperties.Anchor
        End If
        If (Not CurveSetGB Is Nothing) Then
            CurveSetGB.Anchor = GBoxProperties.Anchor
        End If
        ' The chosen mode is kept in the global flag Glbl_DlgRasterActions_AdvanceMode as well as
        ' applied to this form.
        Glbl_DlgRasterActions_AdvanceMode = ChkAdvanced.Checked
        '####################Adanced Mode
        If Glbl_DlgRasterActions_AdvanceMode = True Then

            ' Advanced mode uses the full base height; simple mode subtracts the advanced panel's
            ' height and hides both panels, for example 500 - 120 = 380.
            Me.Height = BaseFormHeight

            PanelAdbavced.Visible = True
            PanelFuncMode.Visible = True
        Else


            Me.Height = BaseFormHeight - PanelAdbavced.Height
            PanelAdbavced.Visible = False
            PanelFuncMode.Visible = False
        End If
        ' The bottom anchor is restored afterwards, so later user resizing stretches the box and
        ' the overlays again.
        GBoxProperties.Anchor = (AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Bottom)

        If (Not CtlFunctionsBrowser Is Nothing) Then
            CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        End If
        If (Not CtlFunctionFilterEditor Is Nothing) Then
            CtlFunctionFilterEditor.Anchor = GBoxProperties.Anchor
        End If
        If (Not CurveSetGB Is Nothing) Then
            CurveSetGB.Anchor = GBoxProperties.Anchor
        End If

    End Sub

    ''' <summary>
    ''' A texture without an image is ignored. Otherwise it is copied into the form's l_Texture,
    ''' which the preview and apply calls read.
    ''' </summary>
    Private Sub CtlPopupTextureSelector1_PatternTexturePreview(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupTextureSelector1.PatternTexturePreview
        If l_NewTexture.lImage IsNot Nothing Then
            l_NewTexture.ClonePattenTextureTo(l_Texture)
            PreformRasterActionPreview()
        End If
    End Sub

    ''' <summary>
    ''' Opening a texture is handled exactly like previewing one: copy it into l_Texture when it has
    ''' an image, then refresh.
    ''' </summary>
    Private Sub CtlPopupTextureSelector1_PatternTexurteOpen(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupTextureSelector1.PatternTexurteOpen
        If l_NewTexture.lImage IsNot Nothing Then
            l_NewTexture.ClonePattenTextureTo(l_Texture)
            PreformRasterActionPreview()
        End If
    End Sub

    ''' <summary>
    ''' Toggling texture use changes whether l_Texture or Nothing reaches the preview.
    ''' </summary>
    Private Sub CtlPopupTextureSelector1_CheckedChanged() Handles CtlPopupTextureSelector1.CheckedChanged
        PreformRasterActionPreview()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Hide rather than Close keeps the form instance and its settings alive, and
        ' l_BtnOK_Clicked stays unset for Cancel.
        Me.Hide()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The flag is set before applying, so anything that reads it after the dialog hides can
        ' tell OK from Cancel.
        l_BtnOK_Clicked = True

        Dim l_HourGlass As New ClsHourGlass
        Dim AdditionalFunctionSpecialParmsTemp As Object

        ' Collects the same values as PreformRasterActionPreview, with the same defaults for empty
        ' combos and the same rule for hidden Invert. The difference is the call:
        ' ApplyRasterAction with the form caption and its own fixed flags, not the preview method.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.ColorReplace Then
            AdditionalFunctionSpecialParmsTemp = CommonColorPicker.SelectedColor
        Else
            AdditionalFunctionSpecialParmsTemp = AdditionalFunctionSpecialParms
        End If

        Dim l_InterfaceActionMode As Double = 0
        Dim l_FuncMode1 As Double = 0
        Dim l_FuncMode2 As Double = 0
        Dim l_FuncModeInvert As Double = 0
        Dim l_FuncModeHQ As Double = 0

        If CmbFuncMode.Items.Count > 0 Then
            l_InterfaceActionMode = CType(CType(CmbFuncMode.SelectedItem, ClsPPPComboItem).Value, Double)
        End If
        If CmbExtraMode1.Items.Count > 0 Then
            l_FuncMode1 = CType(CType(CmbExtraMode1.SelectedItem, ClsPPPComboItem).Value, Double)
        End If

        If CmbExtraMode2.Items.Count > 0 Then
            l_FuncMode2 = CType(CType(CmbExtraMode2.SelectedItem, ClsPPPComboItem).Value, Double)
        End If
        If ChkHQ.Checked = True Then
            l_FuncModeHQ = 1
        End If

        If ChkInvert.Visible = True AndAlso ChkInvert.Checked Then
            l_FuncModeInvert = 1
        End If

        l_ActivePPPImageControlPoiner.ApplyRasterAction(l_UserInterfaceRasterAction, _
                                                       True, _
                                                     Me.Text, _
                                                       False, _
                                                         IIf(CtlPopupTextureSelector1.UseTexture_Checked, l_Texture, Nothing), _
                                                           CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value, _
                                                            False, _
                                                               CInt(CtlCombSilderOpacity.Value), CtlCombSilderParam1.Value _
                                                            , CtlCombSilderParam2.Value _
                                                            , CtlCombSilderParam3.Value _
                                                                   , CtlCombSilderParam4.Value _
                                                            , CtlCombSilderParam5.Value _
                                                              , CtlCombSilderParam6.Value _
                                                                   , CType(l_InterfaceActionMode, RasterActionMode) _
                                                                       , AdditionalFunctionSpecialParmsTemp, True, True, l_FuncMode1, l_FuncMode2, l_FuncModeInvert, l_FuncModeHQ)


        Me.Hide()
        l_HourGlass = Nothing
    End Sub

    ''' <summary>
    ''' Clears the graph image to black, draws a grid at fifths of its size, then draws the R, G and
    ''' B tables as semi-transparent 2-pixel polylines. GammaGraphPic.Image must already exist, and
    ''' each table needs entries up to index 255.
    ''' </summary>
    Private Sub DrawGammaGraph(ByRef GammaLUTtbl As RGBLut)

        Dim l_Graphix As Graphics
        l_Graphix = Graphics.FromImage(GammaGraphPic.Image)
        l_Graphix.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        l_Graphix.FillRectangle(System.Drawing.Brushes.Black, 0, 0, GammaGraphPic.Image.Width, GammaGraphPic.Image.Height)
        Dim baseoffset As Integer = CInt(GammaGraphPic.Image.Width / 5)
        'Vertical Lines
        For lnX = baseoffset To GammaGraphPic.Image.Width Step CInt(GammaGraphPic.Image.Width / 5)
            l_Graphix.DrawLine(System.Drawing.Pens.Gray, lnX, 0, lnX, GammaGraphPic.Image.Height)
        Next
        baseoffset = CInt(GammaGraphPic.Image.Height / 5)
        'horizontal Lines
        For lnY = baseoffset To GammaGraphPic.Image.Height Step CInt(GammaGraphPic.Image.Height / 5)
            l_Graphix.DrawLine(System.Drawing.Pens.Gray, 0, lnY, GammaGraphPic.Image.Width, lnY)
        Next
        Dim lnX_p1 As Integer
        Dim Color_LUT_p1 As Integer
        Dim lnY_p1 As Integer
        Dim lnY_p2 As Integer
        Dim lnX_p2 As Integer
        Dim Color_LUT_p2 As Integer


        baseoffset = 5
        Dim l_PenR As New Pen(System.Drawing.Color.FromArgb(192, 255, 0, 0), 2)
        Dim l_PenG As New Pen(System.Drawing.Color.FromArgb(192, 0, 255, 0), 2)
        Dim l_PenB As New Pen(System.Drawing.Color.FromArgb(192, 0, 0, 255), 2)
        ' Steps through lookup indices 5 to 255 in fives. Each step joins index lnX-5 to lnX,
        ' giving 51 segments that cover 0 to 255.
        For lnX = baseoffset To 255 Step baseoffset
            ' The table index sets the vertical position, counted up from the bottom edge. With
            ' width 200 and lnX 5, lnX_p1 = 200 - 0 = 200 and lnX_p2 = CInt(200 - 5/255*200) =
            ' 196.
            lnX_p1 = CInt(GammaGraphPic.Image.Width - ((lnX - baseoffset) / 255 * GammaGraphPic.Image.Width))
            lnX_p2 = CInt(GammaGraphPic.Image.Width - (lnX / 255 * GammaGraphPic.Image.Width))
            Color_LUT_p1 = GammaLUTtbl.RLUT_tbl(lnX - baseoffset)
            ' The table value sets the horizontal position. A value of 255 on a 200-pixel-high
            ' image gives 200, so both coordinates use the image's height and width as their
            ' scale.
            lnY_p1 = CInt(Color_LUT_p1 / 255 * GammaGraphPic.Image.Height)
            Color_LUT_p2 = GammaLUTtbl.RLUT_tbl(lnX)
            lnY_p2 = CInt(Color_LUT_p2 / 255 * GammaGraphPic.Image.Height)
            ' DrawLine takes x then y, so the scaled table value goes first and the scaled index
            ' second.
            l_Graphix.DrawLine(l_PenR, lnY_p1, lnX_p1, lnY_p2, lnX_p2)

            Color_LUT_p1 = GammaLUTtbl.GLUT_tbl(lnX - baseoffset)
            lnY_p1 = CInt(Color_LUT_p1 / 255 * GammaGraphPic.Image.Height)
            Color_LUT_p2 = GammaLUTtbl.GLUT_tbl(lnX)
            lnY_p2 = CInt(Color_LUT_p2 / 255 * GammaGraphPic.Image.Height)
            l_Graphix.DrawLine(l_PenG, lnY_p1, lnX_p1, lnY_p2, lnX_p2)

            Color_LUT_p1 = GammaLUTtbl.BLUT_tbl(lnX - baseoffset)
            lnY_p1 = CInt(Color_LUT_p1 / 255 * GammaGraphPic.Image.Height)
            Color_LUT_p2 = GammaLUTtbl.BLUT_tbl(lnX)
            lnY_p2 = CInt(Color_LUT_p2 / 255 * GammaGraphPic.Image.Height)
            l_Graphix.DrawLine(l_PenB, lnY_p1, lnX_p1, lnY_p2, lnX_p2)
        Next
        l_PenR.Dispose()
        l_PenG.Dispose()
        l_PenB.Dispose()
        l_Graphix.Dispose()

        ' The image was changed in place, so the picture box is refreshed to repaint it.
        GammaGraphPic.Refresh()

    End Sub

    ''' <summary>
    ''' One-shot timer for browser-driven previews, the same restart pattern as
    ''' TimerSlowFunctionsRefresh.
    ''' </summary>
    Private Sub TimerFunctionBrowserPreviewRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFunctionBrowserPreviewRefresh.Tick
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        PreformRasterActionPreview()
    End Sub

    ''' <summary>
    ''' A new browser selection is loaded as a convolution filter or a curves set, depending on the
    ''' action. The preview is deferred through TimerFunctionBrowserPreviewRefresh, so fast browsing
    ''' does not start a preview per file.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_SelectedPathChanged(ByVal NewPath As String) Handles CtlFunctionsBrowser.SelectedPathChanged
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            AdditionalFunctionSpecialParms = New ClsConvolutionFilter(CtlFunctionsBrowser.CurrentFile, False)
        End If
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            ' The curves set is built with default settings, and LoadCurvesSet then fills it from
            ' the selected file.
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(CtlFunctionsBrowser.CurrentFile)
        End If
        Dim l_HourGlass As New ClsHourGlass
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the previewed file the same way as a selection change and defers the preview through
    ''' the same timer.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_PreviewFunction(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.PreviewFunction
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            AdditionalFunctionSpecialParms = New ClsConvolutionFilter(FunctionFilePath, False)
        End If
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(FunctionFilePath)
        End If
        Dim l_HourGlass As New ClsHourGlass
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Opening a file loads it like the other browser events but previews at once instead of
    ''' through the timer.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_OpenFunction(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.OpenFunction
        Dim l_HourGlass As New ClsHourGlass
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            AdditionalFunctionSpecialParms = New ClsConvolutionFilter(FunctionFilePath, False)
        End If
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(FunctionFilePath)
        End If

        PreformRasterActionPreview()
    End Sub

    ''' <summary>
    ''' The new root folder is stored as the filters path or the curves path, depending on which
    ''' custom action is open.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_TREEROOTPathChanged(ByVal NewRootPath As String) Handles CtlFunctionsBrowser.TREEROOTPathChanged
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            AppFiltersPath = NewRootPath
        End If
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            AppCurvesPath = NewRootPath
        End If
    End Sub

    ''' <summary>
    ''' Switches from the browser to the matching editor for the chosen file. For a convolution
    ''' filter the swap happens only when EditFilter returns True; for a curves set it always
    ''' happens. BreakBrowse runs before the browser is hidden in both cases.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_EditFunctionFile(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.EditFunctionFile
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            Dim l_newConvoltution As New ClsConvolutionFilter(FunctionFilePath, False)
            If CtlFunctionFilterEditor.EditFilter(l_newConvoltution, False) = True Then
                CtlFunctionsBrowser.BreakBrowse()
                CtlFunctionsBrowser.Visible = False
                CtlFunctionFilterEditor.Visible = True
            End If
        End If
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            Dim l_CurveSet As New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
            l_CurveSet.LoadCurvesSet(FunctionFilePath)
            ' The loaded curves set is linked to the editor kept inside CurveSetGB, and that group
            ' box is then shown in the browser's place.
            CtlFunctionCurvesSetEditor.LinkToPPPCurvesSet(l_CurveSet, False, False, True)
            CtlFunctionsBrowser.BreakBrowse()
            CtlFunctionsBrowser.Visible = False
            CurveSetGB.Visible = True
        End If
    End Sub
#End Region
End Class
