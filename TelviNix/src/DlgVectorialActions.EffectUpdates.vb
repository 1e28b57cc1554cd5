' Routes every edit made in the vectorial-effects dialog to the image control that holds the
' active vector object. Slider, angle, popup, checkbox, combo, style and curve events all lead to
' UpdateEffects. UpdateEffects reads current values from the controls rather than from event
' arguments. It pushes only the effect chosen by DefEffectToEdit, through the matching
' l_PPPImageCtl setter. Style changes on the transform background go to
' UpdateTransformationsCommon instead, and the per-effect enable checkboxes call
' EnableVectorialEffect directly. The update paths act only in HookToPPPImageCtl mode and only
' while ActiveVObjRef is set.
Imports TelviNix.ClsBlendModeItem

Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

#Region "Public Props"
    ''' <summary>
    ''' Chooses where dialog edits are sent. Every update path in this class acts only when
    ''' ControlHookMode is HookToPPPImageCtl, so in HookToVobjEffectsClass mode these handlers send
    ''' nothing to an image control.
    ''' </summary>
    Private Enum VectorialActionHookMode
        HookToPPPImageCtl
        HookToVobjEffectsClass
    End Enum

#End Region

#Region "ControlEvents"
    ''' <summary>
    ''' The threshold slider's Enabled state follows ChkInvertGlow only when that box is the sender;
    ''' any other sender leaves the slider as it was before the refresh.
    ''' </summary>
    Private Sub ChkGlow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender Is ChkInvertGlow Then
            CtlInvertGlowTH.Enabled = ChkInvertGlow.Checked
        End If

        UpdateEffects()
    End Sub

    ''' <summary>
    ''' Picking an explicit angle turns off all-directions mode, because UpdateEffects sends -1
    ''' instead of the angle while that box is checked. The box's handler is detached while it is
    ''' unchecked, so the change does not run ChkInnerGlow_CheckedChanged and cause a second
    ''' UpdateEffects before this one.
    ''' </summary>
    Private Sub InnerGlowPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlInnerGlowAngle.UserSelectedNewAngle
        RemoveHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        ChkInnerGlowAllDirections.Checked = False
        AddHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The single parameter is ignored: UpdateEffects rereads every inner-glow control. That lets
    ''' one handler serve both ScrollEnded and UserSelectedNewValue for all five sliders.
    ''' </summary>
    Private Sub InnerGlowPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlInnerGlowIntensity.ScrollEnded, _
                                                             CtlInnerGlowIntensity.UserSelectedNewValue, _
                                                             CtlInnerGlowBlur.ScrollEnded, _
                                                             CtlInnerGlowBlur.UserSelectedNewValue, _
                                                             CtlInnerGlowOpacity.ScrollEnded, _
                                                             CtlInnerGlowOpacity.UserSelectedNewValue, _
                                                             CtlInnerGlowInnerLight.ScrollEnded, _
                                                             CtlInnerGlowInnerLight.UserSelectedNewValue, _
                                                             CtlInnerGlowLevel.ScrollEnded, _
                                                             CtlInnerGlowLevel.UserSelectedNewValue

        UpdateEffects()
    End Sub

    Private Sub ChkInnerGlow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The bevel angle is passed to Setd3DBevelAdvanced unchanged, unlike the shadow and emboss
    ''' angles, which are mirrored to 360 minus the control value.
    ''' </summary>
    Private Sub BevelPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlBevelAngle.UserSelectedNewAngle
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' Responds to ScrollEnded and UserSelectedNewValue, so the bevel is recomputed when a drag
    ''' finishes or a value is entered; the value argument goes unused.
    ''' </summary>
    Private Sub BevelPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlBevelLight.ScrollEnded, _
                                                                 CtlBevelLight.UserSelectedNewValue, _
                                                                 CtlBevelSlope.ScrollEnded, _
                                                                 CtlBevelSlope.UserSelectedNewValue, _
                                                                 CtlBevelLevel.ScrollEnded, _
                                                                 CtlBevelLevel.UserSelectedNewValue

        UpdateEffects()
    End Sub

    Private Sub ChkBevelHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The selected index itself is what Setd3DBevelAdvanced receives, so reordering the
    ''' CmbBevelType items changes which bevel type is sent.
    ''' </summary>
    Private Sub CmbBevelType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    Private Sub OutlinePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlOutlineLevel.ScrollEnded, _
                                                                     CtlOutlineLevel.UserSelectedNewValue, _
                                                                     CtlOutlineOpacity.ScrollEnded, _
                                                                     CtlOutlineOpacity.UserSelectedNewValue, _
                                                                     CtlOutlineTens.ScrollEnded, _
                                                                     CtlOutlineTens.UserSelectedNewValue

        UpdateEffects()
    End Sub

    Private Sub ChkOutline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The new quality is read back from CtlOutlineQuality.SelectedFilterQuality inside
    ''' UpdateEffects, not taken from l_NewValue.
    ''' </summary>
    Private Sub CtlOutlineQuality_QualityValueChanged(ByVal l_NewValue As TelviNix.MdlBitmapFunctions.FilterQuality) Handles CtlOutlineQuality.QualityValueChanged
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' As with quality, the edge algorithm reaches SetOutline through
    ''' CtlOutineEdgeType.SelectedEdgeType, read when UpdateEffects runs.
    ''' </summary>
    Private Sub CtlOutineEdgeType_EdgeValueChanged(ByVal l_NewValue As TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlOutineEdgeType.EdgeValueChanged
        UpdateEffects()
    End Sub

    Private Sub InlinePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlInlineOpacity.ScrollEnded, _
                                                                      CtlInlineOpacity.UserSelectedNewValue, _
                                                                      CtlInlineLevel.ScrollEnded, _
                                                                      CtlInlineLevel.UserSelectedNewValue

        UpdateEffects()
    End Sub

    Private Sub ChkInline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The Prespective case of UpdateEffects reads width, height and ChkPerspectiveHQ from the
    ''' controls when it runs.
    ''' </summary>
    Private Sub PerspectivePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlPerspectiveHeight.ScrollEnded, _
                                                                            CtlPerspectiveHeight.UserSelectedNewValue, _
                                                                            CtlPerspectiveWidth.ScrollEnded, _
                                                                            CtlPerspectiveWidth.UserSelectedNewValue, _
                                                                            CtlPerspectiveScale.ScrollEnded, _
                                                                            CtlPerspectiveScale.UserSelectedNewValue

        UpdateEffects()
    End Sub

    Private Sub ChkPerspectiveHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' UpdateEffects sends 360 minus this angle to SetEmboss, so for example 30 becomes 330.
    ''' </summary>
    Private Sub EmbossPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlEmbossAngle.UserSelectedNewAngle
        UpdateEffects()
    End Sub

    Private Sub EmbossPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlEmbossLight.ScrollEnded, _
                                                                     CtlEmbossLight.UserSelectedNewValue, _
                                                                     CtlEmbossIntensity.ScrollEnded, _
                                                                     CtlEmbossIntensity.UserSelectedNewValue, _
                                                                     CtlEmbossOpacity.ScrollEnded, _
                                                                     CtlEmbossOpacity.UserSelectedNewValue, _
                                                                     CtlEmbossLevel.ScrollEnded, _
                                                                     CtlEmbossLevel.UserSelectedNewValue

        UpdateEffects()
    End Sub

    ''' <summary>
    ''' One handler serves all six emboss popups; each value is read back from its own control when
    ''' SetEmboss is called.
    ''' </summary>
    Private Sub CtlEmbossPopups_PopupNewValueSelected(ByVal l_NewValue As System.Single) Handles CtlEmbossContourOFFLevel.PopupNewValueSelected, _
                                                                                  CtlEmbossContourONLevel.PopupNewValueSelected, _
                                                                                  CtlEmbossContours.PopupNewValueSelected, _
                                                                                  CtlEmbossMarginsSmoothFactor.PopupNewValueSelected, _
                                                                                  CtlEmbossMargins.PopupNewValueSelected, _
                                                                                  CtlEmbossContoursSmoothFactor.PopupNewValueSelected
        UpdateEffects()
    End Sub

    Private Sub ChkEmboss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    Private Sub CmbEmbossType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    Private Sub ChkEmbossMisc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' CtlDeep3DAngle's UserSelectedNewAngle shares this handler with the sliders because all of
    ''' them feed the same SetDepth3D call.
    ''' </summary>
    Private Sub Deep3DPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlSmoothLevel.ScrollEnded, _
                                                                 CtlSmoothLevel.UserSelectedNewValue, _
                                                                 Ctl3DFactor.ScrollEnded, _
                                                                 Ctl3DFactor.UserSelectedNewValue, _
                                                                 CtlDeep3DLevel.ScrollEnded, _
                                                                 CtlDeep3DLevel.UserSelectedNewValue, _
                                                                 CtlDeep3DAngle.UserSelectedNewAngle
        UpdateEffects()
    End Sub

    Private Sub ChkDeep3D_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    Private Sub PaintPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlPaintOpacity.ScrollEnded, _
                                                                 CtlPaintOpacity.UserSelectedNewValue

        UpdateEffects()
    End Sub

    ''' <summary>
    ''' The content and mask checkboxes feed SetTransformationsCommon, not an effect setter, so they
    ''' take the transformation path instead of UpdateEffects.
    ''' </summary>
    Private Sub ChkTransforomCommon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateTransformationsCommon()
    End Sub

    ''' <summary>
    ''' Decides by reference identity. If the fore picker's current style is the same object as
    ''' l_RelatedEffectsClass.TransforomObjectBGStyle, the change belongs to the common
    ''' transformation. Otherwise it is a parameter of the effect being edited. The ByRef argument
    ''' itself is not inspected.
    ''' </summary>
    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)
        If CtlCombinedForeStylePicker1.SelectedStyle Is l_RelatedEffectsClass.TransforomObjectBGStyle Then
            UpdateTransformationsCommon()
        Else
            UpdateEffects()
        End If

    End Sub

    ''' <summary>
    ''' The selected item is unwrapped by GetSelectedBlendMode and passed to every effect setter
    ''' except SetPrespective and SetDepth3D.
    ''' </summary>
    Private Sub CmbBlendMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' CtlCombDensity.Value goes to every effect setter that also takes a blend mode, so one
    ''' density slider serves all of those effects.
    ''' </summary>
    Private Sub CtlCombDensity_UserSelectedNewValue(ByVal l_NewSelectedValue As System.Single) Handles CtlCombDensity.UserSelectedNewValue, _
                                                                         CtlCombDensity.ScrollEnded
        UpdateEffects()
    End Sub


#End Region

#Region "Updating Effects"
    ''' <summary>
    ''' Gradient colour-set changes matter to the Depth3D case, which sends
    ''' CtlColorSetTYPEPicker1.RelatedHookedSytle instead of the fore style; the refresh still runs
    ''' for whichever effect is being edited.
    ''' </summary>
    Private Sub CtlColorSetTYPEPicker1_GradientColorSet_Changed() Handles CtlColorSetTYPEPicker1.GradientColorSet_Changed
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' Unwraps the ClsBlendModeItem held in the combo. With an empty list no Return runs, and the
    ''' function yields the default value of VObj_BlendMode, so setters still receive a value before
    ''' the combo is filled.
    ''' </summary>
    Private Function GetSelectedBlendMode() As VObj_BlendMode
        If CmbBlendMode.Items.Count > 0 Then
            Return CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value
        End If
    End Function


    ''' <summary>
    ''' Also bound to CurveSetPointMoving, so the effect refreshes continuously while a curve point
    ''' is dragged. The guard skips the refresh while l_RelatedContourControlCurves is Nothing.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetChanged, _
                                                                                CtlEditCurvesSet1.CurveSetPointMoving
        If Not l_RelatedContourControlCurves Is Nothing Then
            UpdateEffects()
        End If
    End Sub

    ''' <summary>
    ''' Toggling the curve set changes the outline call: UpdateEffects passes the flag through and
    ''' passes Nothing for the curve reference when the set is off.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean) Handles CtlEditCurvesSet1.CurvesSetEnabledChanged
        UpdateEffects()
    End Sub

    ''' <summary>
    ''' Maps the clicked enable checkbox to its VectorialEffectTypes value by reference comparison,
    ''' then switches that effect on or off on the active object. sender is typed Object, so
    ''' sender.checked is resolved by late binding. UpdateEffects detaches this handler while it
    ''' forces a box to checked, so those forced changes do not arrive here.
    ''' </summary>
    Private Sub ChkEffectEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Outside HookToPPPImageCtl mode, or with no active vector object, the checkbox changes
        ' visually and nothing is sent.
        If ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl Then
            If Not l_PPPImageCtl.ActiveVObjRef Is Nothing Then
                ' The tests are separate Ifs, but sender is a single object, so at most one of
                ' them matches.
                If sender Is ChkShadowEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.ShadowEffect, sender.checked, False, False)
                End If
                If sender Is ChkInnerShadowEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InnerShadowEffect, sender.checked, False, False)
                End If
                If sender Is ChkGlowEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.GlowEffect, sender.checked, False, False)
                End If
                If sender Is ChkInnerGlowEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InnerGlowEffect, sender.checked, False, False)
                End If
                If sender Is ChkBevelEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.d3DBevel, sender.checked, False, False)
                End If
                If sender Is ChkOutlineEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.OutlineEffect, sender.checked, False, False)
                End If
                If sender Is ChkInlineEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InlineEffect, sender.checked, False, False)
                End If
                If sender Is ChkPerspectiveEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Prespective, sender.checked, False, False)
                End If
                If sender Is ChkEmbossEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Emboss, sender.checked, False, False)
                End If
                If sender Is ChkDeep3DEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Depth3D, sender.checked, False, False)
                End If
                If sender Is ChkPaintEnabled Then
                    l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.PaintEffect, sender.checked, False, False)
                End If
            End If
        End If
    End Sub

    ' Call this sub every time a property change
    Private Sub UpdateTransformationsCommon(Optional ByVal AddEffectsToHistory As Boolean = False)
        ' Sends the fore style plus the content and mask flags in one call. AddEffectsToHistory
        ' defaults to False, and every caller in this file uses the default.
        If ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl Then
            If Not l_PPPImageCtl.ActiveVObjRef Is Nothing Then
                l_PPPImageCtl.SetTransformationsCommon(AddEffectsToHistory, CtlCombinedForeStylePicker1.SelectedStyle, _
                                                                                              ChkTransforomObjectContent.Checked, _
                                                                                              ChkTransforomObjectMask.Checked)
            End If
        End If
    End Sub


    ' Call this sub every time a property change
    Private Sub UpdateEffects(Optional ByVal AddEffectsToHistory As Boolean = False)
        Dim l_CurvesSetEnable As Boolean, _
            l_EffectsCurvesSetObjectRef As ClsPPPCurvesSet

        Dim l_HourGlass As ClsHourGlass

        ' Read once so that the flag and the reference passed to SetOutline agree with each other.
        l_CurvesSetEnable = CtlEditCurvesSet1.EnableCurvesSet

        ' IIf evaluates both branches, so GetControlCurveSetReference is called even when the set
        ' is disabled. Its result is then discarded, leaving Nothing for SetOutline.
        l_EffectsCurvesSetObjectRef = IIf(l_CurvesSetEnable = True, CtlEditCurvesSet1.GetControlCurveSetReference, Nothing)

        If ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl Then
            If Not l_PPPImageCtl.ActiveVObjRef Is Nothing Then
                ' Created only after both guards pass and released after the Select, so its
                ' lifetime spans the setter call.
                l_HourGlass = New ClsHourGlass

                ' Only the effect chosen by DefEffectToEdit is pushed. If DefEffectToEdit matches
                ' no case, nothing is sent, although the hourglass object is still created and
                ' released.
                Select Case DefEffectToEdit

                    Case VectorialEffectTypes.ShadowEffect
                        ' Every case follows the same pattern: detach the enable handler, push all
                        ' parameters, mark the box checked, reattach the handler. Without the
                        ' detach, setting Checked to True would run
                        ' ChkEffectEnabled_CheckedChanged and call EnableVectorialEffect on top of
                        ' the setter.
                        RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' The shadow angle is mirrored as 360 minus the control value, so for
                        ' example 90 becomes 270 and 0 becomes 360.
                        l_PPPImageCtl.SetShadow(CtlCombinedForeStylePicker1.SelectedStyle, _
                                          CtlShadowLevel.Value, _
                                          360 - CtlShadowAngle.AngleValue, _
                                          CtlShadowBlur.Value, _
                                          CtlShadowOpacity.Value, _
                                          ChkShadowHQ.Checked, _
                                          AddEffectsToHistory, _
                                                  GetSelectedBlendMode(), _
                                          CtlCombDensity.Value)

                        ' Applying parameters leaves the effect shown as enabled, so the box is
                        ' forced to match the object.
                        ChkShadowEnabled.Checked = True
                        AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        '-------------------------------------------------------------------------

                    Case VectorialEffectTypes.InnerShadowEffect
                        RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Inner shadow uses 180 minus the angle instead, so 45 becomes 135 and 200
                        ' becomes -20; the value sent can be negative.
                        l_PPPImageCtl.SetInnerShadow(CtlCombinedForeStylePicker1.SelectedStyle, _
                                                          CtlInnerShadowLevel.Value, _
                                                          180 - CtlInnerShadowAngle.AngleValue, _
                                                          CtlInnerShadowBlur.Value, _
                                                          CtlInnerShadowOpacity.Value, _
                                                          CtlInnerShadowIntensity.Value, _
                                                          ChkInnerShadowHQ.Checked, _
                                                          AddEffectsToHistory, _
                                                        GetSelectedBlendMode(), _
                                                          CtlCombDensity.Value)
                        ChkInnerShadowEnabled.Checked = True
                        AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '-------------------------------------------------------------------------
                    Case VectorialEffectTypes.GlowEffect
                        RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' When all directions is checked, the angle argument is -1; otherwise the
                        ' control angle is shifted by 90, so 90 becomes 0 and 30 becomes -60. The
                        ' invert checkbox goes as the integer 1 or 0, followed by the threshold
                        ' slider.
                        l_PPPImageCtl.SetGlow(CtlCombinedForeStylePicker1.SelectedStyle, _
                                              CtlGlowLevel.Value, _
                                              IIf(ChkGlowAllDirections.Checked, -1, CtlGlowAngle.AngleValue - 90), _
                                              -1, _
                                              CtlGlowBlur.Value, _
                                              CtlGlowOpacity.Value, _
                                              ChkGlowHQ.Checked, _
                                              CtlGlowIntensity.Value, _
                                              IIf(ChkInvertGlow.Checked = True, 1, 0), _
                                              CtlInvertGlowTH.Value, _
                                              AddEffectsToHistory, _
                                                    GetSelectedBlendMode(), _
                                              CtlCombDensity.Value)

                        ChkGlowEnabled.Checked = True
                        AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '-------------------------------------------------------------------------

                    Case VectorialEffectTypes.InnerGlowEffect
                        RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Uses the same angle and invert encoding as the glow case, but the slot
                        ' after the invert flag carries CtlInnerGlowInnerLight instead of a
                        ' threshold.
                        l_PPPImageCtl.SetInnerGlow(CtlCombinedForeStylePicker1.SelectedStyle, _
                                                        CtlInnerGlowLevel.Value, _
                                                        IIf(ChkInnerGlowAllDirections.Checked, -1, CtlInnerGlowAngle.AngleValue - 90), _
                                                        -1, _
                                                        CtlInnerGlowBlur.Value, _
                                                        CtlInnerGlowOpacity.Value, _
                                                        ChkInnerGlowHQ.Checked, _
                                                        CtlInnerGlowIntensity.Value, _
                                                        IIf(ChkInvertInnerGlow.Checked = True, 1, 0), _
                                                        CtlInnerGlowInnerLight.Value, _
                                                        AddEffectsToHistory, _
                                                        GetSelectedBlendMode(), _
                                                        CtlCombDensity.Value)

                        ChkInnerGlowEnabled.Checked = True
                        AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '-------------------------------------------------------------------------

                    Case VectorialEffectTypes.d3DBevel
                        RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' This is the only setter here that takes both fore and back styles. Angle
                        ' and bevel type go unconverted, the type being the combo's SelectedIndex.
                        l_PPPImageCtl.Setd3DBevelAdvanced(CtlCombinedForeStylePicker1.SelectedStyle, _
                                                   CtlCombinedBackStylePicker1.SelectedStyle, _
                                                                             CtlBevelLevel.Value, _
                                                                             CtlBevelSlope.Value, _
                                                                             CtlBevelLight.Value, _
                                                                             CtlBevelAngle.AngleValue, _
                                                                             CmbBevelType.SelectedIndex, _
                                                                             AddEffectsToHistory, _
                                                                          GetSelectedBlendMode(), _
                                                                          CtlCombDensity.Value, _
                                                                          ChkBevelHQ.Checked)


                        ChkBevelEnabled.Checked = True
                        AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '-------------------------------------------------------------------------

                    Case VectorialEffectTypes.OutlineEffect
                        RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' This is the only setter that receives the curve set: l_CurvesSetEnable
                        ' and the reference computed above, which is Nothing whenever the set is
                        ' disabled.
                        l_PPPImageCtl.SetOutline(CtlCombinedForeStylePicker1.SelectedStyle, _
                                                        CtlOutlineLevel.Value, _
                                                        CtlOutlineOpacity.Value, _
                                                        CtlOutlineQuality.SelectedFilterQuality, _
                                                        AddEffectsToHistory, _
                                                        GetSelectedBlendMode(), _
                                                        CtlCombDensity.Value, _
                                                        l_CurvesSetEnable, _
                                                        l_EffectsCurvesSetObjectRef, _
                                                        CtlOutlineTens.Value, _
                                                        CtlOutineEdgeType.SelectedEdgeType)

                        ChkOutlineEnabled.Checked = True
                        AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '-------------------------------------------------------------------------

                    Case VectorialEffectTypes.InlineEffect
                        RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Inline takes style, level, opacity and quality plus the shared blend
                        ' mode and density, with no angle.
                        l_PPPImageCtl.SetInline(CtlCombinedForeStylePicker1.SelectedStyle, _
                                              CtlInlineLevel.Value, _
                                              CtlInlineOpacity.Value, _
                                              ChkInlineHQ.Checked, _
                                              AddEffectsToHistory, _
                                              GetSelectedBlendMode(), _
                                              CtlCombDensity.Value)

                        ChkInlineEnabled.Checked = True
                        AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '------------------------------------------------------------------------

                    Case VectorialEffectTypes.Prespective
                        RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Perspective takes no style, blend mode or density, only the two size
                        ' values, quality and the history flag.
                        l_PPPImageCtl.SetPrespective(CtlPerspectiveWidth.Value, _
                                                  CtlPerspectiveHeight.Value, _
                                                  ChkPerspectiveHQ.Checked, _
                                                  AddEffectsToHistory)
                        ChkPerspectiveEnabled.Checked = True
                        AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '------------------------------------------------------------------------

                    Case VectorialEffectTypes.Emboss
                        RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Here the history flag comes first, unlike in the other setters. The
                        ' emboss type is CmbEmbossType.SelectedIndex, and the angle is mirrored as
                        ' 360 minus the control value, so 120 becomes 240.
                        l_PPPImageCtl.SetEmboss(AddEffectsToHistory, _
                                                         CmbEmbossType.SelectedIndex, _
                                                         CtlCombinedForeStylePicker1.SelectedStyle, _
                                                         CtlEmbossLevel.Value, _
                                                         360 - CtlEmbossAngle.AngleValue, _
                                                         CtlEmbossLight.Value, _
                                                         CtlEmbossIntensity.Value, _
                                                         CtlEmbossContours.Value, _
                                                         CtlEmbossContourONLevel.Value, _
                                                         CtlEmbossContourOFFLevel.Value, _
                                                         CtlEmbossOpacity.Value, _
                                                         CtlEmbossMargins.Value, _
                                                         GetSelectedBlendMode(), _
                                                         CtlCombDensity.Value, _
                                                         ChkEmbossHQ.Checked, _
                                                         ChkEmbossRenderWithOutline.Checked, _
                                                         CtlEmbossMarginsSmoothFactor.Value, _
                                                         CtlEmbossContoursSmoothFactor.Value, _
                                                         ChkEmbossInvert.Checked)

                        ChkEmbossEnabled.Checked = True
                        AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '------------------------------------------------------------------------

                    Case VectorialEffectTypes.Depth3D
                        RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Depth3D takes its style from the gradient colour-set picker and applies
                        ' the same minus-90 angle shift as glow, so 180 becomes 90. It takes no
                        ' blend mode or density.
                        l_PPPImageCtl.SetDepth3D(CtlColorSetTYPEPicker1.RelatedHookedSytle, _
                                           CtlDeep3DLevel.Value, _
                                           CtlDeep3DAngle.AngleValue - 90, _
                                           Ctl3DFactor.Value, _
                                           CtlSmoothLevel.Value, _
                                           ChkDeep3DGaussianBlur.Checked, _
                                           AddEffectsToHistory)
                        ChkDeep3DEnabled.Checked = True
                        AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '------------------------------------------------------------------------

                    Case VectorialEffectTypes.PaintEffect
                        RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                        ' Paint sends only the fore style, opacity, history flag, blend mode and
                        ' density.
                        l_PPPImageCtl.SetPaint(CtlCombinedForeStylePicker1.SelectedStyle, _
                                               CtlPaintOpacity.Value, _
                                               AddEffectsToHistory, _
                                               GetSelectedBlendMode(), _
                                               CtlCombDensity.Value)
                        ChkPaintEnabled.Checked = True
                        AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                        '------------------------------------------------------------------------
                End Select

                ' Dropping the reference ends this method's hold on the hourglass object once the
                ' setter has returned.
                l_HourGlass = Nothing

            End If
        End If

    End Sub

#End Region


End Class
