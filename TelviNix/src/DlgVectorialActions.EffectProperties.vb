' Binds the dialog's effect-editing controls to the effect settings held in l_RelatedEffectsClass,
' and sends user edits back through UpdateEffects. DefEffectToEdit maps the selected page of
' TabControlEffects to an effect type. Setting it points the shared style pickers, density control
' and blend-mode combo at that effect's fields, and adds the back-style or contour page the effect
' needs. LoadControlPropertiesFromVobjEffectsClass copies the stored values of every effect into
' the controls on that effect's own page. Both write check boxes, combos and pickers with their
' change handlers detached and reattach them afterwards, so loading values does not fire an
' update. l_RelatedEffectsClass must be assigned before either runs.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

#Region "Class members"

    ''' <summary>
    ''' Reading it gives the effect whose page is selected in TabControlEffects. Writing it selects
    ''' that page and rebinds the controls shared by all effects to the chosen effect's data. The
    ''' getter's If chain and the setter's Select Case pair each effect type with the same page, so
    ''' a new effect needs a branch in both.
    ''' </summary>
    Property DefEffectToEdit() As VectorialEffectTypes

        Get
            ' Pages are compared by reference with Is, not by index, so reordering the pages does
            ' not change which effect type is returned.
            If TabControlEffects.SelectedTab Is TabPageShadow Then
                Return VectorialEffectTypes.ShadowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInnerShadow Then
                Return VectorialEffectTypes.InnerShadowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageGlow Then
                Return VectorialEffectTypes.GlowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInnerGlow Then
                Return VectorialEffectTypes.InnerGlowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageBevel Then
                Return VectorialEffectTypes.d3DBevel
            ElseIf TabControlEffects.SelectedTab Is TabPageOutline Then
                Return VectorialEffectTypes.OutlineEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInline Then
                Return VectorialEffectTypes.InlineEffect
            ElseIf TabControlEffects.SelectedTab Is TabPagePerspective Then
                Return VectorialEffectTypes.Prespective
            ElseIf TabControlEffects.SelectedTab Is TabPageEmboss Then
                Return VectorialEffectTypes.Emboss
            ElseIf TabControlEffects.SelectedTab Is TabPageDeep3D Then
                Return VectorialEffectTypes.Depth3D
            ElseIf TabControlEffects.SelectedTab Is TabPagePaint Then
                Return VectorialEffectTypes.PaintEffect
            End If
        End Get

        Set(ByVal value As VectorialEffectTypes)

            ' The shared pickers and the effects tab control are unhooked while they are reloaded.
            ' Otherwise InitCustomStyle and the SelectedTab assignments below would raise
            ' SelectedStyleChanged and SelectedIndexChanged and run the edit handlers partway
            ' through the switch.
            RemoveHandler CtlCombinedForeStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            RemoveHandler CtlCombinedBackStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            RemoveHandler TabControlEffects.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged

            ' Both optional pages are taken out first so that each effect branch re-adds only what
            ' it needs. The empty Catch swallows any exception from the removal, and setup
            ' continues.
            Try
                TabControlCommon.TabPages.Remove(l_BackStyleTab)
                TabControlCommon.TabPages.Remove(l_ContourTab)
                ' Clearing the link here means that, after the setter, only Glow, InnerGlow,
                ' Outline and Inline have a curve set attached, since they call
                ' EnableEffectContourCurve.
                l_RelatedContourControlCurves = Nothing
            Catch ex As Exception
            End Try

            ' These are the visibility defaults for most effects; the Perspective and Depth3D
            ' branches override them.
            GBAdvanced.Visible = True
            GBTransformationsAdvanced.Visible = False
            CtlCombinedForeStylePicker1.Visible = True
            CtlColorSetTYPEPicker1.Visible = False

            ' Every branch except Perspective and Depth3D loads the same trio of fore style,
            ' density and blend mode from that effect's own fields. A value matched by no Case
            ' leaves the controls as reset above.
            Select Case value
                Case VectorialEffectTypes.ShadowEffect
                    TabControlEffects.SelectedTab = TabPageShadow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Shadow_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Shadow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Shadow_BlendMode)
                Case VectorialEffectTypes.InnerShadowEffect
                    TabControlEffects.SelectedTab = TabPageInnerShadow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.InnerShadow_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.InnerShadow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.InnerShadow_BlendMode)
                Case VectorialEffectTypes.GlowEffect
                    TabControlEffects.SelectedTab = TabPageGlow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Glow_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Glow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Glow_BlendMode)
                    ' Glow is contour-capable, so its curve set is attached and the Contour page
                    ' is appended to TabControlCommon.
                    EnableEffectContourCurve(l_RelatedEffectsClass.Glow_ContourCurvesSet)
                Case VectorialEffectTypes.InnerGlowEffect
                    TabControlEffects.SelectedTab = TabPageInnerGlow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.InnerGlow_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.InnerGlow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.InnerGlow_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.InnerGlow_ContourCurvesSet)
                Case VectorialEffectTypes.d3DBevel
                    TabControlEffects.SelectedTab = TabPageBevel
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.d3D_BevelForeStyle)
                    CtlCombinedBackStylePicker1.InitCustomStyle(l_RelatedEffectsClass.d3D_BevelBackStyle)
                    CtlCombDensity.Value = l_RelatedEffectsClass.d3D_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.d3D_BlendMode)
                    ' Bevel alone uses a back style. The Advanced page is removed and appended
                    ' again after the back-style page, so the page order ends with back style and
                    ' then Advanced.
                    Dim l_AdvancedTabPage As TabPage = TabPageAdvanced
                    TabControlCommon.TabPages.Remove(l_AdvancedTabPage)
                    TabControlCommon.TabPages.Add(l_BackStyleTab)
                    TabControlCommon.TabPages.Add(l_AdvancedTabPage)
                Case VectorialEffectTypes.OutlineEffect
                    TabControlEffects.SelectedTab = TabPageOutline
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Outline_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Outline_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Outline_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Outline_ContourCurvesSet)
                Case VectorialEffectTypes.InlineEffect
                    TabControlEffects.SelectedTab = TabPageInline
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Inline_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Inline_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Inline_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Inline_ContourCurvesSet)
                ' Perspective sets no density or blend mode. It shows the transformation group in
                ' place of the advanced group, and the fore picker edits TransforomObjectBGStyle.
                Case VectorialEffectTypes.Prespective
                    TabControlEffects.SelectedTab = TabPagePerspective
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.TransforomObjectBGStyle)
                    GBAdvanced.Visible = False
                    GBTransformationsAdvanced.Visible = True
                Case VectorialEffectTypes.Emboss
                    TabControlEffects.SelectedTab = TabPageEmboss
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Emboss_EmbossOverlayStyle)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Emboss_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Emboss_BlendMode)
                    ' Only the Emboss branch passes its property group to
                    ' ForceRefresfCtlPosPopupCombSlider, and it does so after its page has been
                    ' selected.
                    ForceRefresfCtlPosPopupCombSlider(GBEmbossProps)
                ' Depth3D edits a gradient color set rather than a style, so the fore picker is
                ' hidden and CtlColorSetTYPEPicker1 takes its place. Density and blend mode are
                ' not written here and keep the values last loaded into them.
                Case VectorialEffectTypes.Depth3D
                    TabControlEffects.SelectedTab = TabPageDeep3D
                    CtlColorSetTYPEPicker1.HookGradientColorSet(l_RelatedEffectsClass.DeepD3_Depth3DColorsGrd)
                    CtlCombinedForeStylePicker1.Visible = False
                    CtlColorSetTYPEPicker1.Visible = True
                Case VectorialEffectTypes.PaintEffect
                    TabControlEffects.SelectedTab = TabPagePaint
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Paint_StyleHolder)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Paint_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Paint_BlendMode)
            End Select

            ' The handlers are reattached only after every shared control holds the new effect's
            ' values.
            AddHandler CtlCombinedForeStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            AddHandler CtlCombinedBackStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            AddHandler TabControlEffects.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged
        End Set
    End Property

    ''' <summary>
    ''' Selects the CmbBlendMode item whose ClsBlendModeItem.Value equals value, without raising
    ''' CmbBlendMode_SelectedIndexChanged. Nothing happens when the combo is empty or already shows
    ''' that mode, and the old selection stays if no item matches. For example, if item 2 holds
    ''' value, the loop sets SelectedIndex to 2 and exits.
    ''' </summary>
    Private Sub SetBlendModeComboValue(ByVal value As VObj_BlendMode)
        ' AndAlso short-circuits, so SelectedItem is only cast and compared when the combo has
        ' items.
        If CmbBlendMode.Items.Count > 0 AndAlso value <> DirectCast(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value Then
            RemoveHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
            ' The search is by Value, not by index, so the combo's item order need not follow the
            ' enum's numbering.
            For SelIndex As Integer = 0 To CmbBlendMode.Items.Count - 1
                If DirectCast(CmbBlendMode.Items(SelIndex), ClsBlendModeItem).Value = value Then
                    CmbBlendMode.SelectedIndex = SelIndex
                    Exit For
                End If
            Next
            AddHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' Appends the Contour page after whatever pages are present and links CtlEditCurvesSet1 to the
    ''' given curve set. The curve set is also kept in l_RelatedContourControlCurves, so the setter
    ''' can clear it on the next switch. In the setter it runs after the optional pages have been
    ''' removed, so the Contour page appears once per switch.
    ''' </summary>
    Private Sub EnableEffectContourCurve(ByRef l_ContourControlCurve As ClsPPPCurvesSet)
        TabControlCommon.TabPages.Add(l_ContourTab)
        l_RelatedContourControlCurves = l_ContourControlCurve
        CtlEditCurvesSet1.LinkToPPPCurvesSet(l_RelatedContourControlCurves, False, False, l_RelatedEffectsClass.Outline_ContourCurvesSet_Enabled)
    End Sub

    ''' <summary>
    ''' Copies the stored settings of every effect, not only the selected one, into the per-effect
    ''' controls. It also gives each slider and angle control its DefaultValue or DefualtValueValue.
    ''' Check boxes and combos are written with their handlers detached. Sliders and angle controls
    ''' are written directly, because the handlers in this file listen to their ScrollEnded,
    ''' UserSelectedNewValue and UserSelectedNewAngle events.
    ''' </summary>
    Private Sub LoadControlPropertiesFromVobjEffectsClass()

        '------------------------------------------------------------------------------------------ SHADOWS

        CtlShadowAngle.AngleValue = CInt(System.Math.Round(l_RelatedEffectsClass.ShadowAngle))
        ' The shadow angle assigned above is rounded with Math.Round, which rounds ties to even,
        ' so 44.5 becomes 44 and 45.5 becomes 46.
        CtlShadowAngle.DefualtValueValue = 315
        ' The level is rounded to a whole number before the conversion to Single, so a stored 4.6
        ' shows as 5.
        CtlShadowLevel.Value = CSng(System.Math.Round(l_RelatedEffectsClass.ShadowLevel))
        CtlShadowLevel.DefaultValue = 5
        CtlShadowBlur.Value = l_RelatedEffectsClass.Shadow_Opacity
        CtlShadowBlur.DefaultValue = 25
        CtlShadowOpacity.Value = l_RelatedEffectsClass.Shadow_Blur
        CtlShadowOpacity.DefaultValue = 30

        RemoveHandler ChkShadowHQ.CheckedChanged, AddressOf ChkShadowHQ_CheckedChanged
        ChkShadowHQ.Checked = l_RelatedEffectsClass.Shadow_HighQuality
        AddHandler ChkShadowHQ.CheckedChanged, AddressOf ChkShadowHQ_CheckedChanged

        ' ChkShadowEnabled shares ChkEffectEnabled_CheckedChanged with every other effect's
        ' enabled box, and each of them is detached the same way while being written.
        RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkShadowEnabled.Checked = l_RelatedEffectsClass.Shadow_Enabled
        AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '--------------------------------------------------------------------------------------------- INNER SHADOW

        CtlInnerShadowAngle.AngleValue = Convert.ToInt32(180 - l_RelatedEffectsClass.InnerShadow_Direction)
        ' The inner shadow's angle control shows 180 minus the stored direction, so a stored 45
        ' displays as 135 and a stored 200 as -20. Any fraction is rounded by Convert.ToInt32 to
        ' the nearest integer, with ties going to even.
        CtlInnerShadowAngle.DefualtValueValue = 315
        CtlInnerShadowLevel.Value = Convert.ToSingle(l_RelatedEffectsClass.InnerShadow_Level)
        CtlInnerShadowLevel.DefaultValue = 5

        CtlInnerShadowBlur.Value = l_RelatedEffectsClass.InnerShadow_Opacity
        CtlInnerShadowBlur.DefaultValue = 10
        CtlInnerShadowOpacity.Value = l_RelatedEffectsClass.InnerShadow_Blur
        CtlInnerShadowOpacity.DefaultValue = 30
        CtlInnerShadowIntensity.Value = l_RelatedEffectsClass.InnerShadow_Intensity
        CtlInnerShadowIntensity.DefaultValue = 50

        RemoveHandler ChkInnerShadowHQ.CheckedChanged, AddressOf ChkInnerShadowHQ_CheckedChanged
        ChkInnerShadowHQ.Checked = l_RelatedEffectsClass.InnerShadow_HighQuality
        AddHandler ChkInnerShadowHQ.CheckedChanged, AddressOf ChkInnerShadowHQ_CheckedChanged

        RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkInnerShadowEnabled.Checked = l_RelatedEffectsClass.InnerShadow_Enabled
        AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '--------------------------------------------------------------------------------------------------- GLOW

        RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ' All four glow boxes stay detached for the whole glow block, because several of them are
        ' set inside the branches below.
        RemoveHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        RemoveHandler ChkInvertGlow.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        RemoveHandler ChkGlowHQ.CheckedChanged, AddressOf ChkGlow_CheckedChanged

        ' A stored EffectDirection_All checks the all-directions box and sets the angle control to
        ' 360. Any other direction is shown as the stored value minus 90, so 180 displays as 90
        ' and 45 as -45.
        If l_RelatedEffectsClass.Glow_Direction = Effects_Directions.EffectDirection_All Then
            ChkGlowAllDirections.Checked = True
            CtlGlowAngle.AngleValue = 360
            CtlGlowAngle.DefualtValueValue = 315
        Else
            ChkGlowAllDirections.Checked = False
            CtlGlowAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.Glow_Direction - 90)
            CtlGlowAngle.DefualtValueValue = 315
        End If

        CtlGlowLevel.Value = l_RelatedEffectsClass.Glow_Level
        CtlGlowLevel.DefaultValue = 15

        CtlGlowBlur.Value = l_RelatedEffectsClass.Glow_Blur
        CtlGlowBlur.DefaultValue = 20

        CtlGlowOpacity.Value = l_RelatedEffectsClass.Glow_Opacity
        CtlGlowOpacity.DefaultValue = 20

        CtlGlowIntensity.Value = l_RelatedEffectsClass.Glow_Intensity
        CtlGlowIntensity.DefaultValue = 50

        ' Only a stored value of exactly 1 checks the invert box and enables the threshold slider;
        ' any other value leaves both off.
        If l_RelatedEffectsClass.Glow_InvertGlow = 1 Then
            ChkInvertGlow.Checked = True
            CtlInvertGlowTH.Enabled = True
        Else
            ChkInvertGlow.Checked = False
            CtlInvertGlowTH.Enabled = False
        End If

        ' The threshold is loaded even while its slider is disabled, so the stored value is
        ' already in place when invert is turned on.
        CtlInvertGlowTH.Value = l_RelatedEffectsClass.Glow_InvertGlowTH
        CtlInvertGlowTH.DefaultValue = 32


        CtlGlowTens.Value = l_RelatedEffectsClass.Glow_CountorTens

        ChkGlowHQ.Checked = l_RelatedEffectsClass.Glow_HighQuality
        ChkGlowEnabled.Checked = l_RelatedEffectsClass.Glow_Enabled

        AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        AddHandler ChkInvertGlow.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        AddHandler ChkGlowHQ.CheckedChanged, AddressOf ChkGlow_CheckedChanged


        '---------------------------------------------------------------------------------- INNER GLOW

        RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        RemoveHandler ChkInvertInnerGlow.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        RemoveHandler ChkInnerGlowHQ.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged


        ' Inner glow uses the same direction rule as glow: EffectDirection_All checks the box and
        ' sets 360, and any other direction is shown as the stored value minus 90.
        If l_RelatedEffectsClass.InnerGlow_Direction = TelviNix.Effects_Directions.EffectDirection_All Then
            ChkInnerGlowAllDirections.Checked = True
            CtlInnerGlowAngle.AngleValue = 360
            CtlInnerGlowAngle.DefualtValueValue = 315
        Else
            ChkInnerGlowAllDirections.Checked = False
            CtlInnerGlowAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.InnerGlow_Direction - 90)
            CtlInnerGlowAngle.DefualtValueValue = 315
        End If

        CtlInnerGlowLevel.Value = l_RelatedEffectsClass.InnerGlow_Level
        CtlInnerGlowLevel.DefaultValue = 5

        CtlInnerGlowInnerLight.Value = l_RelatedEffectsClass.InnerGlow_InnerLightLevel
        CtlInnerGlowInnerLight.DefaultValue = 50

        CtlInnerGlowBlur.Value = l_RelatedEffectsClass.InnerGlow_Blur
        CtlInnerGlowBlur.DefaultValue = 5
        CtlInnerGlowOpacity.Value = l_RelatedEffectsClass.InnerGlow_Opacity
        CtlInnerGlowOpacity.DefaultValue = 20
        CtlInnerGlowIntensity.Value = l_RelatedEffectsClass.InnerGlow_Intensity
        CtlInnerGlowIntensity.DefaultValue = 50


        ' Unlike glow, inverting inner glow enables no threshold control here. Only a stored value
        ' of exactly 1 checks the box.
        If l_RelatedEffectsClass.InnerGlow_InvertGlow = 1 Then
            ChkInvertInnerGlow.Checked = True
        Else
            ChkInvertInnerGlow.Checked = False
        End If

        CtlInnerGlowTens.Value = l_RelatedEffectsClass.InnerGlow_CountorTens
        ChkInnerGlowHQ.Checked = l_RelatedEffectsClass.InnerGlow_HighQuality
        ChkInnerGlowEnabled.Checked = l_RelatedEffectsClass.InnerGlow_Enabled


        AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        AddHandler ChkInvertInnerGlow.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        AddHandler ChkInnerGlowHQ.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged

        '-------------------------------------------------------------------------------------------------- BEVEL



        CtlBevelAngle.AngleValue = Convert.ToInt32(180 - l_RelatedEffectsClass.d3D_Angle)
        ' Bevel uses the same mirroring as the inner shadow: the control shows 180 minus
        ' d3D_Angle, so a stored 135 shows as 45.
        CtlBevelAngle.DefualtValueValue = 315

        CtlBevelLevel.Value = Convert.ToSingle(l_RelatedEffectsClass.d3D_Level)
        CtlBevelLevel.DefaultValue = 20

        CtlBevelLight.Value = l_RelatedEffectsClass.d3D_Light
        CtlBevelLight.DefaultValue = 200

        CtlBevelSlope.Value = l_RelatedEffectsClass.d3D_SloopFactor
        CtlBevelSlope.DefaultValue = 5


        RemoveHandler CmbBevelType.SelectedIndexChanged, AddressOf CmbBevelType_SelectedIndexChanged
        ' The stored bevel type is used directly as the combo's SelectedIndex, so its values must
        ' follow the order of CmbBevelType's items.
        CmbBevelType.SelectedIndex = l_RelatedEffectsClass.d3D_BevelType
        AddHandler CmbBevelType.SelectedIndexChanged, AddressOf CmbBevelType_SelectedIndexChanged


        RemoveHandler ChkBevelHQ.CheckedChanged, AddressOf ChkBevelHQ_CheckedChanged
        ChkBevelHQ.Checked = l_RelatedEffectsClass.d3d_BevelHighQuality
        AddHandler ChkBevelHQ.CheckedChanged, AddressOf ChkBevelHQ_CheckedChanged


        RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkBevelEnabled.Checked = l_RelatedEffectsClass.d3D_Enabled
        AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '----------------------------------------------------------------------------------------- OUTLINE

        CtlOutlineLevel.Value = Convert.ToSingle(l_RelatedEffectsClass.Outline_Level)
        CtlOutlineLevel.DefaultValue = 2
        CtlOutlineOpacity.Value = l_RelatedEffectsClass.Outline_Opacity
        CtlOutlineOpacity.DefaultValue = 0
        ' The outline antialias setting goes straight to the quality selector, and outline has no
        ' high-quality box of its own here.
        CtlOutlineQuality.SelectedFilterQuality = l_RelatedEffectsClass.Outline_Antialias
        RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkOutlineEnabled.Checked = l_RelatedEffectsClass.Outline_Enabled
        AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged


        CtlOutlineTens.Value = l_RelatedEffectsClass.Outline_CountorTens

        '------------------------------------------------------------------------------------------ INLINE

        CtlInlineLevel.Value = Convert.ToSingle(l_RelatedEffectsClass.Inline_Level)
        CtlInlineLevel.DefaultValue = 2
        CtlInlineOpacity.Value = l_RelatedEffectsClass.Inline_Opacity
        CtlInlineOpacity.DefaultValue = 0

        RemoveHandler ChkInlineHQ.CheckedChanged, AddressOf ChkInline_CheckedChanged
        ChkInlineHQ.Checked = l_RelatedEffectsClass.Inline_HighQuality
        AddHandler ChkInlineHQ.CheckedChanged, AddressOf ChkInline_CheckedChanged

        RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkInlineEnabled.Checked = l_RelatedEffectsClass.Inline_Enabled
        AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        CtlInlineTens.Value = l_RelatedEffectsClass.Inline_CountorTens
        '-------------------------------------------------------------

        '----------------------------------------------------------------

        CtlPerspectiveWidth.Value = l_RelatedEffectsClass.Prespective_ParmWi
        CtlPerspectiveWidth.DefaultValue = 15
        CtlPerspectiveHeight.Value = l_RelatedEffectsClass.Prespective_ParmHe
        CtlPerspectiveHeight.DefaultValue = -15
        CtlPerspectiveScale.Value = l_RelatedEffectsClass.Prespective_ParmScale
        CtlPerspectiveScale.DefaultValue = 100
        ' Prespective_HighQuality is compared with 1, so any other stored value leaves the box
        ' unchecked.
        RemoveHandler ChkPerspectiveHQ.CheckedChanged, AddressOf ChkPerspectiveHQ_CheckedChanged


        If l_RelatedEffectsClass.Prespective_HighQuality = 1 Then
            ChkPerspectiveHQ.Checked = True
        Else
            ChkPerspectiveHQ.Checked = False
        End If

        AddHandler ChkPerspectiveHQ.CheckedChanged, AddressOf ChkPerspectiveHQ_CheckedChanged


        RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkPerspectiveEnabled.Checked = l_RelatedEffectsClass.Prespective_Enabled
        AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged


        '--------------------------------------------------------------------------- EMBOSS

        CtlEmbossAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.Emboss_Angle)
        ' The emboss angle is shown as stored, with no offset, unlike the shadow, glow, bevel and
        ' depth angles.
        CtlEmbossAngle.DefualtValueValue = 135

        CtlEmbossLevel.Value = l_RelatedEffectsClass.Emboss_SlopeLevel
        CtlEmbossLevel.DefaultValue = 9

        CtlEmbossLight.Value = l_RelatedEffectsClass.Emboss_Light
        CtlEmbossLight.DefaultValue = 0

        CtlEmbossIntensity.Value = l_RelatedEffectsClass.Emboss_Intensity
        CtlEmbossIntensity.DefaultValue = 128

        CtlEmbossOpacity.Value = l_RelatedEffectsClass.Emboss_Opacity
        CtlEmbossOpacity.DefaultValue = 0

        RemoveHandler CmbEmbossType.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged
        ' Like the bevel type, the emboss type is used directly as the combo's SelectedIndex.
        CmbEmbossType.SelectedIndex = l_RelatedEffectsClass.Emboss_EffectType
        AddHandler CmbEmbossType.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged

        '----------------------------------------------------------------------------
        RemoveHandler ChkEmbossInvert.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged
        ' ChkEmbossInvert and ChkEmbossRenderWithOutline share ChkEmbossMisc_CheckedChanged, while
        ' ChkEmbossHQ is wired to ChkEmboss_CheckedChanged.
        ChkEmbossInvert.Checked = l_RelatedEffectsClass.Ebmoss_Invert

        AddHandler ChkEmbossInvert.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged


        '-------------------------------------------------------------------------------

        CtlEmbossMargins.Value = l_RelatedEffectsClass.Emboss_Margins
        CtlEmbossMargins.DefaultValue = 0

        CtlEmbossMarginsSmoothFactor.Value = l_RelatedEffectsClass.Emboss_MarginSmoothFactor
        CtlEmbossMarginsSmoothFactor.DefaultValue = 0


        CtlEmbossContours.Value = l_RelatedEffectsClass.Emboss_CountoursCount
        CtlEmbossContours.DefaultValue = 1

        CtlEmbossContoursSmoothFactor.Value = l_RelatedEffectsClass.Emboss_CountourSmoothFactor
        CtlEmbossContoursSmoothFactor.DefaultValue = 0

        CtlEmbossContourONLevel.Value = l_RelatedEffectsClass.Emboss_CountoursThicknessONLevel
        CtlEmbossContourONLevel.DefaultValue = 5

        CtlEmbossContourOFFLevel.Value = l_RelatedEffectsClass.Emboss_CountoursThicknessOFFLevel
        CtlEmbossContourOFFLevel.DefaultValue = 5

        RemoveHandler ChkEmbossHQ.CheckedChanged, AddressOf ChkEmboss_CheckedChanged
        ChkEmbossHQ.Checked = l_RelatedEffectsClass.Emboss_HighQuality
        AddHandler ChkEmbossHQ.CheckedChanged, AddressOf ChkEmboss_CheckedChanged

        RemoveHandler ChkEmbossRenderWithOutline.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged
        ChkEmbossRenderWithOutline.Checked = l_RelatedEffectsClass.Emboss_RenderIncludeOutline
        AddHandler ChkEmbossRenderWithOutline.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged

        RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkEmbossEnabled.Checked = l_RelatedEffectsClass.Emboss_Enabled
        AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '------------------------------------------------------------------------------ DEEP 3D

        CtlDeep3DAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.Deep3D_DepthAngGrad + 90)
        ' The Depth3D angle control shows Deep3D_DepthAngGrad plus 90, the reverse of the glow
        ' offset, so a stored 225 displays as 315.
        CtlDeep3DAngle.DefualtValueValue = 315

        CtlDeep3DLevel.Value = l_RelatedEffectsClass.Deep3D_DepthLevel
        CtlDeep3DLevel.DefaultValue = 10

        Ctl3DFactor.Value = l_RelatedEffectsClass.Deep3D_ResizeFactor
        Ctl3DFactor.DefaultValue = 90

        CtlSmoothLevel.Value = l_RelatedEffectsClass.Deep3D_DethSoften
        CtlSmoothLevel.DefaultValue = 0

        RemoveHandler ChkDeep3DGaussianBlur.CheckedChanged, AddressOf ChkDeep3D_CheckedChanged
        ChkDeep3DGaussianBlur.Checked = l_RelatedEffectsClass.Deep3D_DethSoftenGuassianFilter
        AddHandler ChkDeep3DGaussianBlur.CheckedChanged, AddressOf ChkDeep3D_CheckedChanged

        RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkDeep3DEnabled.Checked = l_RelatedEffectsClass.Deep3D_Enabled
        AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '-------------------------------------------------------------------------------

        CtlPaintOpacity.Value = l_RelatedEffectsClass.Paint_Opacity
        ' Only opacity and the enabled box are loaded here for paint. Its style, density and blend
        ' mode go through the shared controls in the DefEffectToEdit setter.
        CtlPaintOpacity.DefaultValue = 0

        RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkPaintEnabled.Checked = l_RelatedEffectsClass.Paint_Enabled
        AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        '---------------------------------------------------------------Prespective props

        RemoveHandler ChkTransforomObjectContent.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged
        ' The two object-transform boxes share ChkTransforomCommon_CheckedChanged and are detached
        ' together while both are written.
        RemoveHandler ChkTransforomObjectMask.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged

        ChkTransforomObjectContent.Checked = l_RelatedEffectsClass.TransforomObjectContent
        ChkTransforomObjectMask.Checked = l_RelatedEffectsClass.TransforomObjectMask

        AddHandler ChkTransforomObjectContent.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged
        AddHandler ChkTransforomObjectMask.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged


    End Sub

    ''' <summary>
    ''' A shadow edit made by picking an angle or by either slider event calls UpdateEffects(False).
    ''' The Single parameter matches the event signatures and is not read.
    ''' </summary>
    Private Sub ShadowPropertiesChanged(ByVal NewAngleValue As Single) Handles CtlShadowAngle.UserSelectedNewAngle, CtlShadowLevel.ScrollEnded, CtlShadowLevel.UserSelectedNewValue, CtlShadowBlur.ScrollEnded, CtlShadowBlur.UserSelectedNewValue, CtlShadowOpacity.ScrollEnded, CtlShadowOpacity.UserSelectedNewValue
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' This handler is attached with AddHandler rather than Handles, so the loader can detach it
    ''' while writing the box.
    ''' </summary>
    Private Sub ChkShadowHQ_CheckedChanged(sender As Object, e As EventArgs)
        UpdateEffects(False)
    End Sub


    ''' <summary>
    ''' This works like the shadow handler and also covers the inner shadow's intensity slider.
    ''' </summary>
    Private Sub InnerShadowPropertiesChanged(ByVal NewAngleValue As Single) Handles CtlInnerShadowAngle.UserSelectedNewAngle, CtlInnerShadowLevel.ScrollEnded, CtlInnerShadowLevel.UserSelectedNewValue, CtlInnerShadowBlur.ScrollEnded, CtlInnerShadowBlur.UserSelectedNewValue, CtlInnerShadowOpacity.ScrollEnded, CtlInnerShadowOpacity.UserSelectedNewValue, CtlInnerShadowIntensity.ScrollEnded, CtlInnerShadowIntensity.UserSelectedNewValue
        UpdateEffects(False)
    End Sub

    Private Sub ChkInnerShadowHQ_CheckedChanged(sender As Object, e As EventArgs)
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Picking a glow angle by hand means a single direction, so the all-directions box is cleared.
    ''' Its handler is detached while the box is cleared, so ChkGlow_CheckedChanged does not fire as
    ''' well, and one UpdateEffects call follows.
    ''' </summary>
    Private Sub GlowPropertiesDirectionChanged(ByVal NewAngleValue As Single) Handles CtlGlowAngle.UserSelectedNewAngle
        RemoveHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        ChkGlowAllDirections.Checked = False
        AddHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' The invert-threshold slider is routed here too, so threshold edits update the effect in the
    ''' same way as the other glow sliders.
    ''' </summary>
    Private Sub GlowPropertiesChanged(ByVal NewAngleValue As Single) Handles CtlGlowLevel.ScrollEnded, CtlGlowLevel.UserSelectedNewValue, CtlGlowBlur.ScrollEnded, CtlGlowBlur.UserSelectedNewValue, CtlGlowOpacity.ScrollEnded, CtlGlowOpacity.UserSelectedNewValue, CtlGlowIntensity.ScrollEnded, CtlGlowIntensity.UserSelectedNewValue, CtlInvertGlowTH.ScrollEnded, CtlInvertGlowTH.UserSelectedNewValue
        UpdateEffects(False)
    End Sub
#End Region


End Class
