' Applies border-style effects to vectorial objects on the imager control: inner glow, a two-color
' 3D bevel, a style-based bevel, perspective, emboss and the common transformation options. Each
' effect has a private Excute routine that works in four steps: write the settings into the
' object's VObjEffects, re-render the object into its inner buffers, then repaint the union of its
' screen bounds from before and after the change. A public per-object overload forwards to that
' routine. A second overload works on the current selection: it adds a _B history entry before any
' change, applies the effect to each selected object with repainting turned off, and repaints once
' over the merged area. With no selection, it applies the effect to the active object with an
' immediate repaint, and it adds the matching _A entry last.
Option Strict Off
Option Explicit On

Imports TelviNix.MdlMain
Imports TelviNix.MdlBitmapFunctions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



#Region "Effects"

    '##########################################################################
    '###############################  ALL Effects Code  #########################
    '##########################################################################


#Region "Effects / BorderStuff"

#Region "InnerGlow"

    ''' <summary>
    ''' Applies inner glow to every selected object or, with no selection, to the active object. The
    ''' per-object overload takes an object first and a flag after InnerLightLevel. That flag is
    ''' False inside the loop and True for the lone active object, matching how the other effects
    ''' here suppress per-object repaints while iterating.
    ''' </summary>
    Sub SetInnerGlow(ByRef InnerGlowStyle As Cls2010Styles, Optional ByVal InnerGlowLevel As Long = 5, Optional ByVal InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, Optional ByVal DirectionRadiusSize As Double = -1, Optional ByVal InnerGlowBlur As Long = 5, Optional ByVal InnerGlowOpacity As Long = 20, Optional ByVal HighQuality As Boolean = False, Optional ByVal EffectIntensity As Integer = 50, Optional ByVal InvertInnerGlow As Boolean = False, Optional ByVal InnerLightLevel As Long = 50, Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100)
        ' The history label comes from replacing the ~ placeholder, so "~ Effect" becomes "Inner
        ' Glow Effect". This _B entry is written before any object changes, and the _A entry at
        ' the end closes the pair.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Inner Glow"), Nothing, False)
        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        ' tPos is the cursor that GetNextSelectedObject advances. It starts at 0, and the loop
        ' ends as soon as the call returns False.
        Dim tPos As Integer = 0

        ' l_rcc records whether l_rc has been seeded. The first object's rectangle is taken as is
        ' and later ones are merged into it, so the default empty Rectangle never enters the
        ' merge.
        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)
                SetInnerGlow(l_vobj, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, False, Effect_BlendMode, EffectDensity)
                If l_rcc = False Then
                    l_rcc = True
                    ' Bounds are read after the effect has been applied, so the rectangle reflects
                    ' each object's new screen extent.
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    ' Folds this object's bounds into the running rectangle through GetTotalRect,
                    ' which is also given AdditionalFrameBorderToRefresh, the same call the Excute
                    ' routines use for their before/after repaint.
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            ' In full-refresh mode the whole view is redrawn, and the accumulated rectangle is not
            ' used.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The shown image is disposed only when it is a separate bitmap, never when it is
                ' PicImgV_Image_Buffer itself. Disposing the buffer would break every later clone
                ' taken from it.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                ' Clearing Image before assigning the clone means the picture box never points at
                ' the just-disposed bitmap.
                PicImgV.Image = Nothing
                ' The picture box receives its own clone, so the next refresh of this kind can
                ' dispose it without touching the buffer.
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                ' Repaints only the merged rectangle, limited to the view by
                ' LimitAnyRealRectToViewRect. If the loop yielded no object, l_rc is still the
                ' empty default Rectangle.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If
        Else
            ' With nothing selected, the active object is changed with its own repaint switched
            ' on. No merged rectangle or buffer clone is needed on this path.
            SetInnerGlow(PPPImgActiveFrame_ActiveObject, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, True, Effect_BlendMode, EffectDensity)
        End If
        ' The _A entry is written only after all objects have changed, completing the pair opened
        ' by the _B entry.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Inner Glow"), Nothing, False)
    End Sub 'SetInnerGlow
#End Region


#Region "3d Bevel"

#Region "3D Bevel Normal"
    ''' <summary>
    ''' Writes the two-color bevel settings into the object's effects, re-renders the object once,
    ''' and optionally repaints the area it covered before and after. Callers that handle many
    ''' objects pass RefreshView False and repaint themselves.
    ''' </summary>
    Private Sub ExcuteAdd3DBevel(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ForeColor As Color = Nothing, Optional ByVal BackColor As Color = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200, _
    Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal RefreshView As Boolean = True)

        Dim l_rcAfter, l_rcBefore As Rectangle

        ' Bounds are captured before any change, so a bevel that shrinks the object still gets its
        ' old area repainted.
        l_rcBefore = l_Vobj.Get_bmScreenRect


        ' Every bevel setting is written before RenderObjectToInnerBuffers, so a single render
        ' reflects all of them together.
        l_Vobj.VObjEffects.d3D_Enabled = True
        l_Vobj.VObjEffects.d3D_Level = BevelLevel
        l_Vobj.VObjEffects.d3D_SloopFactor = BevelSloopFactor
        l_Vobj.VObjEffects.d3D_Light = BevelLight
        l_Vobj.VObjEffects.d3D_Angle = BevelAngle
        l_Vobj.VObjEffects.d3D_BevelType = BevelType

        ' Color is a structure, so an omitted argument arrives as its default value. In that case
        ' the back color falls back to opaque black (alpha 255, RGB 0,0,0).
        If BackColor = Nothing Then BackColor = Color.FromArgb(255, 0, 0, 0)
        l_Vobj.VObjEffects.d3D_BevelBackColor = BackColor

        ' Likewise, an omitted fore color falls back to opaque white (alpha 255, RGB 255,255,255).
        If ForeColor = Nothing Then ForeColor = Color.FromArgb(255, 255, 255, 255)
        l_Vobj.VObjEffects.d3D_BevelForeColor = ForeColor

        ' Re-renders the object into its inner buffers so its screen rectangle and pixels reflect
        ' the new bevel.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        ' Bounds are read again after rendering, because the effect can change the object's
        ' extent.
        l_rcAfter = l_Vobj.Get_bmScreenRect

        If RefreshView Then
            ' Repaints the merge of the old and new bounds. For example, bounds moving from
            ' (10,10,40,40) to (6,6,48,48) need the area from 6 to 54 on each axis refreshed,
            ' together with the additional frame border.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_rcBefore, l_rcAfter, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub 'ExcuteAdd3DBevel

    ''' <summary>
    ''' Public per-object entry point; it passes every argument through unchanged.
    ''' </summary>
    Public Sub Setd3DBevel(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ForeColor As Color = Nothing, Optional ByVal BackColor As Color = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200, _
Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal RefreshView As Boolean = True)

        ExcuteAdd3DBevel(l_Vobj, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, RefreshView)
    End Sub 'Setd3DBevel

    ''' <summary>
    ''' Selection-level bevel with the history label "Bevel Effect". Its last parameter controls
    ''' history, not repainting, unlike the per-object overload.
    ''' </summary>
    Sub Setd3DBevel(Optional ByVal ForeColor As Color = Nothing, Optional ByVal BackColor As Color = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200, Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal AddEffectActionToHistory As Boolean = True)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Bevel"), Nothing, False)

        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        Dim tPos As Integer = 0

        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)
                ' RefreshView is False here, so repainting waits for the single pass after the
                ' loop.
                Setd3DBevel(l_vobj, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, False)
                If l_rcc = False Then
                    l_rcc = True
                    ' The first object seeds the rectangle directly.
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    ' Later objects are merged into it, with the frame border passed along.
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            ' Same refresh choice as inner glow: either the full view, or a fresh buffer clone
            ' plus the merged rectangle.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' Disposes only an image that is not the buffer, then hands the picture box a new
                ' clone.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If

        Else
            ' RefreshView is True because no later pass repaints in the active-object case.
            Setd3DBevel(PPPImgActiveFrame_ActiveObject, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, True)
        End If
        ' Closing _A history entry, written after the bevel has been applied.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Bevel"), Nothing, False)
    End Sub 'Setd3DBevel
#End Region

#Region "3D Bevel Advanced"
    ''' <summary>
    ''' Same flow as the two-color bevel, but it takes fill styles instead of colors and also stores
    ''' blend mode, density and the quality flag. HighQuality defaults to False here.
    ''' </summary>
    Private Sub ExcuteAdd3DBevelAdvanced(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ForeStyle As Cls2010Styles = Nothing, Optional ByVal BackStyle As Cls2010Styles = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200,
             Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = False)

        Dim l_rcAfter, l_rcBefore As Rectangle

        ' Bounds are captured before the change so the old extent can be repainted.
        l_rcBefore = l_Vobj.Get_bmScreenRect


        l_Vobj.VObjEffects.d3D_Enabled = True
        l_Vobj.VObjEffects.d3D_Level = BevelLevel
        l_Vobj.VObjEffects.d3D_SloopFactor = BevelSloopFactor
        l_Vobj.VObjEffects.d3D_Light = BevelLight
        l_Vobj.VObjEffects.d3D_Angle = BevelAngle
        l_Vobj.VObjEffects.d3D_BevelType = BevelType
        ' Blend mode, density and quality are stored only by this advanced variant; the plain
        ' bevel leaves them as they were.
        l_Vobj.VObjEffects.d3D_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.d3D_Density = EffectDensity
        l_Vobj.VObjEffects.d3d_BevelHighQuality = HighQuality

        ' With no back style, the field gets a new Cls2010Styles that SetSolidColorStyle sets to
        ' opaque black.
        If BackStyle Is Nothing Then
            l_Vobj.VObjEffects.d3D_BevelBackStyle = New Cls2010Styles(False)
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.d3D_BevelBackStyle, Color.FromArgb(255, 0, 0, 0))
        Else
            ' Otherwise the field is cleared first and then filled by CloneStyleTo from the
            ' caller's style, so the previous style instance is dropped.
            l_Vobj.VObjEffects.d3D_BevelBackStyle = Nothing
            BackStyle.CloneStyleTo(l_Vobj.VObjEffects.d3D_BevelBackStyle)
        End If

        ' With no fore style, the field gets a new solid opaque white style, mirroring the
        ' back-style handling.
        If ForeStyle Is Nothing Then
            l_Vobj.VObjEffects.d3D_BevelForeStyle = New Cls2010Styles(False)
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.d3D_BevelForeStyle, Color.FromArgb(255, 255, 255, 255))
        Else
            ' Clears the fore style field before CloneStyleTo writes the caller's style into it.
            l_Vobj.VObjEffects.d3D_BevelForeStyle = Nothing
            ForeStyle.CloneStyleTo(l_Vobj.VObjEffects.d3D_BevelForeStyle)
        End If

        ' A single render picks up all the settings and both styles at once.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        l_rcAfter = l_Vobj.Get_bmScreenRect

        If RefreshView Then
            ' Repaints the merged before/after bounds plus the frame border, unless the caller
            ' defers repainting.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_rcBefore, l_rcAfter, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub 'ExcuteAdd3DBevelAdvanced


    Public Sub Setd3DBevelAdvanced(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ForeStyle As Cls2010Styles = Nothing, Optional ByVal BackStyle As Cls2010Styles = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200, _
    Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = False)

        ' Forwards all twelve arguments unchanged to the private routine.
        ExcuteAdd3DBevelAdvanced(l_Vobj, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, RefreshView, Effect_BlendMode, EffectDensity, HighQuality)
    End Sub 'Setd3DBevelAdvanced

    ''' <summary>
    ''' Selection-level advanced bevel. It shares the "Bevel Effect" history label with the plain
    ''' bevel, so both appear under the same name.
    ''' </summary>
    Sub Setd3DBevelAdvanced(Optional ByVal ForeStyle As Cls2010Styles = Nothing, Optional ByVal BackStyle As Cls2010Styles = Nothing, Optional ByVal BevelLevel As Long = 20, Optional ByVal BevelSloopFactor As Long = 5, Optional ByVal BevelLight As Long = 200, Optional ByVal BevelAngle As Integer = 45, Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = False)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Bevel"), Nothing, False)
        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        Dim tPos As Integer = 0

        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)
                ' RefreshView False defers repainting; blend mode, density and quality follow it
                ' positionally.
                Setd3DBevelAdvanced(l_vobj, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, False, Effect_BlendMode, EffectDensity, HighQuality)
                If l_rcc = False Then
                    l_rcc = True
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            ' Same full-view or partial-refresh choice as the other selection overloads.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' Swaps in a fresh clone of the buffer, disposing only an image that is not the
                ' buffer itself.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If
        Else
            ' The active object is changed with its own repaint, since no merged rectangle is
            ' built on this path.
            Setd3DBevelAdvanced(PPPImgActiveFrame_ActiveObject, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, True, Effect_BlendMode, EffectDensity, HighQuality)
        End If

        ' Closing _A history entry for the advanced bevel.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Bevel"), Nothing, False)
    End Sub 'Setd3DBevelAdvanced
#End Region

#End Region


#Region "Prespective"

    ''' <summary>
    ''' Enables perspective and stores its two parameters, defaults 15 and -15. PrespectX goes to
    ''' Prespective_ParmWi and PrespectY to Prespective_ParmHe.
    ''' </summary>
    Private Sub ExcuteAddPrespective(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal PrespectX As Single = 15, Optional ByVal PrespectY As Single = -15, Optional ByVal PrespectiveHighQuality As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_rcAfter, l_rcBefore As Rectangle

        ' Old bounds are kept because a perspective change can move or resize the rendered area.
        l_rcBefore = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Prespective_Enabled = True
        l_Vobj.VObjEffects.Prespective_ParmWi = PrespectX
        l_Vobj.VObjEffects.Prespective_ParmHe = PrespectY
        ' The quality choice is stored as an integer flag: 1 for True, 0 for False.
        If PrespectiveHighQuality Then
            l_Vobj.VObjEffects.Prespective_HighQuality = 1
        Else
            l_Vobj.VObjEffects.Prespective_HighQuality = 0
        End If

        ' Set before rendering, so the render that follows is the one marked to refresh the
        ' transform matrix.
        l_Vobj.VObjEffects.TransformMatrix_RefreshNextRender = True

        ' Renders with the new perspective parameters into the object's inner buffers.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        l_rcAfter = l_Vobj.Get_bmScreenRect

        If RefreshView Then
            ' Repaints the merged old and new bounds, including the frame border.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_rcBefore, l_rcAfter, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub 'ExcuteAddPrespective

    ''' <summary>
    ''' Public per-object entry point; PrespectiveHighQuality defaults to True.
    ''' </summary>
    Public Sub SetPrespective(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal PrespectX As Single = 15, Optional ByVal PrespectY As Single = -15, Optional ByVal PrespectiveHighQuality As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        ExcuteAddPrespective(l_Vobj, PrespectX, PrespectY, PrespectiveHighQuality, RefreshView)
    End Sub 'SetPrespective

    ''' <summary>
    ''' Selection-level perspective with the history label "Prespective Effect". The fourth
    ''' parameter controls history rather than repainting.
    ''' </summary>
    Sub SetPrespective(Optional ByVal PrespectX As Single = 15, Optional ByVal PrespectY As Single = -15, Optional ByVal PrespectiveHighQuality As Boolean = True, Optional ByVal AddEffectActionToHistory As Boolean = True)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Prespective"), Nothing, False)

        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        Dim tPos As Integer = 0

        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)
                ' RefreshView False inside the loop; the merged rectangle drives one repaint
                ' afterwards.
                SetPrespective(l_vobj, PrespectX, PrespectY, PrespectiveHighQuality, False)
                If l_rcc = False Then
                    l_rcc = True
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            ' Full-view redraw or partial repaint, as in the other selection overloads.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The shown image is replaced by a clone of the buffer; the buffer itself is never
                ' disposed here.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If
        Else
            ' The active object repaints itself because RefreshView is True.
            SetPrespective(PPPImgActiveFrame_ActiveObject, PrespectX, PrespectY, PrespectiveHighQuality, True)
        End If
        ' Closing _A history entry for perspective.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Prespective"), Nothing, False)
    End Sub 'SetPrespective

#End Region


#Region "Emboss"

    ''' <summary>
    ''' Writes every emboss setting into the object's effects, then renders once and optionally
    ''' repaints the old and new bounds. EmbossStyle is passed ByRef but is only read here. Defaults
    ''' include angle 225, intensity 128, slope level 9, one contour and contour thickness levels of
    ''' 5.
    ''' </summary>
    Private Sub ExcuteAddEmboss(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal RefreshView As Boolean = True, Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, Optional ByRef EmbossStyle As Cls2010Styles = Nothing, Optional ByVal EmbossLevel As Integer = 9, Optional ByVal EffectAngle As Single = 225, Optional ByVal EmbossLight As Integer = 0, Optional ByVal EmbossIntensity As Integer = 128, Optional ByVal EmbossCountours As Integer = 1, Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, Optional ByVal EmbossOpacity As Integer = 0, Optional ByVal EmbossMargins As Integer = 0, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = True, Optional ByVal EmbossRenderIncludeOutline As Boolean = False, Optional ByVal EmbossMarginSmoothFactor As Integer = 0, Optional ByVal EmbossCountourSmoothFactor As Integer = 0, Optional ByVal EbmossInvert As Boolean = False)

        Dim l_rcAfter, l_rcBefore As Rectangle

        ' Bounds are captured before the change for the merged repaint.
        l_rcBefore = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Emboss_Enabled = True
        l_Vobj.VObjEffects.Emboss_Enabled = True
        ' The effect type selects the emboss variant; ClassicEmboss is the default.
        l_Vobj.VObjEffects.Emboss_EffectType = EmbossEffectType

        ' A given style is cloned into a newly created overlay style, so the object gets its own
        ' Cls2010Styles instance.
        If EmbossStyle IsNot Nothing Then
            l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle = New Cls2010Styles(False)
            EmbossStyle.CloneStyleTo(l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle)
        Else
            ' With no style, the field is cleared and SetSolidColorStyle gives it a solid opaque
            ' black.
            l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle = Nothing
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle, Color.FromArgb(255, 0, 0, 0))
        End If

        ' The remaining parameters are copied one to one; no range checks are made here.
        l_Vobj.VObjEffects.Emboss_SlopeLevel = EmbossLevel
        l_Vobj.VObjEffects.Emboss_Angle = EffectAngle
        l_Vobj.VObjEffects.Emboss_Light = EmbossLight
        l_Vobj.VObjEffects.Emboss_Intensity = EmbossIntensity
        l_Vobj.VObjEffects.Emboss_CountoursCount = EmbossCountours
        l_Vobj.VObjEffects.Emboss_CountoursThicknessONLevel = EmbossCountoursThicknessONLevel
        l_Vobj.VObjEffects.Emboss_CountoursThicknessOFFLevel = EmbossCountoursThicknessOFFLevel
        l_Vobj.VObjEffects.Emboss_Opacity = EmbossOpacity
        l_Vobj.VObjEffects.Emboss_Margins = EmbossMargins
        l_Vobj.VObjEffects.Emboss_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Emboss_Density = EffectDensity
        l_Vobj.VObjEffects.Emboss_HighQuality = HighQuality
        l_Vobj.VObjEffects.Emboss_RenderIncludeOutline = EmbossRenderIncludeOutline
        l_Vobj.VObjEffects.Emboss_MarginSmoothFactor = EmbossMarginSmoothFactor
        l_Vobj.VObjEffects.Emboss_CountourSmoothFactor = EmbossCountourSmoothFactor
        ' The invert flag is stored under the property name Ebmoss_Invert.
        l_Vobj.VObjEffects.Ebmoss_Invert = EbmossInvert

        ' Renders once after all emboss fields are set.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        l_rcAfter = l_Vobj.Get_bmScreenRect

        If RefreshView Then
            ' Repaints the union of the old and new bounds when the caller asks for it.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_rcBefore, l_rcAfter, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub 'ExcuteAddEmboss

    ''' <summary>
    ''' Public per-object entry point. RefreshView is its second parameter, and all twenty arguments
    ''' pass through unchanged.
    ''' </summary>
    Public Sub SetEmboss(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal RefreshView As Boolean = True, Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, Optional ByRef EmbossStyle As Cls2010Styles = Nothing, Optional ByVal EmbossLevel As Integer = 9, Optional ByVal EffectAngle As Single = 225, Optional ByVal EmbossLight As Integer = 0, Optional ByVal EmbossIntensity As Integer = 128, Optional ByVal EmbossCountours As Integer = 1, Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, Optional ByVal EmbossOpacity As Integer = 0, Optional ByVal EmbossMargins As Integer = 0, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = True, Optional ByVal EmbossRenderIncludeOutline As Boolean = False, Optional ByVal EmbossMarginSmoothFactor As Integer = 0, Optional ByVal EmbossCountourSmoothFactor As Integer = 0, Optional ByVal EbmossInvert As Boolean = False)

        ExcuteAddEmboss(l_Vobj, RefreshView, EmbossEffectType, EmbossStyle, EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity, HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert)
    End Sub 'SetEmboss

    ''' <summary>
    ''' Selection-level emboss with the history label "Emboss Effect". In this overload the first
    ''' parameter is AddEffectActionToHistory, not RefreshView.
    ''' </summary>
    Sub SetEmboss(Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, Optional ByRef EmbossStyle As Cls2010Styles = Nothing, Optional ByVal EmbossLevel As Integer = 9, Optional ByVal EffectAngle As Single = 225, Optional ByVal EmbossLight As Integer = 0, Optional ByVal EmbossIntensity As Integer = 128, Optional ByVal EmbossCountours As Integer = 1, Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, Optional ByVal EmbossOpacity As Integer = 0, Optional ByVal EmbossMargins As Integer = 0, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As Boolean = True, Optional ByVal EmbossRenderIncludeOutline As Boolean = False, Optional ByVal EmbossMarginSmoothFactor As Integer = 0, Optional ByVal EmbossCountourSmoothFactor As Integer = 0, Optional ByVal EbmossInvert As Boolean = False)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Emboss"), Nothing, False)

        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        Dim tPos As Integer = 0

        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)

                ' The second argument, False, is RefreshView, so each object renders without
                ' repainting.
                SetEmboss(l_vobj, False, EmbossEffectType, EmbossStyle, EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity, HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert)
                If l_rcc = False Then
                    l_rcc = True
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            ' Full-view redraw or partial repaint over the merged rectangle.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The shown image is disposed only if it is a separate copy, and is then replaced
                ' by a fresh clone of the buffer.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If
        Else
            ' The active object gets RefreshView True so it repaints itself.
            SetEmboss(PPPImgActiveFrame_ActiveObject, True, EmbossEffectType, EmbossStyle, EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity, HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert)
        End If
        ' Closing _A history entry for emboss.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Emboss"), Nothing, False)

    End Sub 'SetEmboss

#End Region

#Region "Prespective"

    ''' <summary>
    ''' Sets the shared transformation options: it enables perspective, chooses whether content and
    ''' mask are transformed, and sets the background style. The perspective parameters and the
    ''' quality flag are left as they were.
    ''' </summary>
    Private Sub ExcuteSetTransformationsCommon(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional ByVal l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim l_rcAfter, l_rcBefore As Rectangle

        ' Old bounds are captured for the merged repaint.
        l_rcBefore = l_Vobj.Get_bmScreenRect

        ' Perspective is switched on here too, so the transformation options take part in the next
        ' render.
        l_Vobj.VObjEffects.Prespective_Enabled = True

        l_Vobj.VObjEffects.TransforomObjectContent = l_TransforomObjectContent
        l_Vobj.VObjEffects.TransforomObjectMask = l_TransforomObjectMask

        ' A given style goes to CloneStyleTo with the existing background field as its target.
        If l_TransformBGStyle IsNot Nothing Then
            l_TransformBGStyle.CloneStyleTo(l_Vobj.VObjEffects.TransforomObjectBGStyle)
        Else
            ' With no style, the field is cleared and set to solid opaque white, unlike emboss,
            ' which uses black.
            l_Vobj.VObjEffects.TransforomObjectBGStyle = Nothing
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.TransforomObjectBGStyle, Color.FromArgb(255, 255, 255, 255))
        End If

        ' Renders once with the new content, mask and background settings.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        l_rcAfter = l_Vobj.Get_bmScreenRect

        If RefreshView Then
            ' Repaints the merged old and new bounds, including the frame border.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_rcBefore, l_rcAfter, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub 'ExcuteSetTransformationsCommon

    Public Sub SetTransformationsCommon(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional ByVal l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        ' Forwards the object and the four options unchanged.
        ExcuteSetTransformationsCommon(l_Vobj, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, RefreshView)
    End Sub 'SetTransformationsCommon

    ''' <summary>
    ''' Selection-level version. It reuses the "Prespective Effect" history label, so these changes
    ''' appear in history under the same name as perspective.
    ''' </summary>
    Sub SetTransformationsCommon(Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional ByVal l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Prespective"), Nothing, False)

        Dim l_rc As Rectangle
        Dim l_rcc As Boolean
        Dim l_vobj As Cls2010VectorialObject
        Dim tPos As Integer = 0

        l_rcc = False

        If ObjectSelected Then
            While GetNextSelectedObject(tPos, l_vobj)
                ' RefreshView False; repainting happens once after the loop.
                SetTransformationsCommon(l_vobj, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, False)
                If l_rcc = False Then
                    l_rcc = True
                    l_rc = l_vobj.Get_bmScreenRect
                Else
                    l_rc = GetTotalRect(l_rc, l_vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            ' Same full-view or partial-refresh choice as the other effects.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' Disposes only a separate image before assigning a new clone of the buffer.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_rc), False)
            End If
        Else
            ' The active object is updated with its own repaint enabled.
            SetTransformationsCommon(PPPImgActiveFrame_ActiveObject, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, True)
        End If
        ' Closing _A history entry, written after all objects have changed.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Prespective"), Nothing, False)
    End Sub 'SetTransformationsCommon

#End Region

#End Region

#End Region

End Class
