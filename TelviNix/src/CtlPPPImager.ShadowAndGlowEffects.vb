' Switches rendering effects on vectorial objects of the imager control: drop shadow, inner
' shadow, glow and 3D depth, plus an on/off toggle for a wider set of effect types. Each effect
' has a private worker that does three things in order: it writes the settings into the object's
' VObjEffects, re-renders the object into its inner buffers, and optionally repaints the combined
' rectangle of the object's screen bounds before and after the change. Public per-object overloads
' call that worker with either a plain colour or a style. Selection-level overloads write a
' before-change history record and apply the per-object call to each selected object with
' repainting suppressed. They then do one combined repaint and write an after-change record, or
' act on the active object when nothing is selected. Shared control state used throughout includes
' the PicImgV image and its PicImgV_Image_Buffer, the full-refresh mode flag and the
' AdditionalFrameBorderToRefresh margin.
Imports VB = Microsoft.VisualBasic
Imports PosEventArgs
Imports PosBaseVObject
Imports PosFeatures
Imports PosMPEG4_Lib
Imports PosPicture
Imports PosImgCtl
Imports PosPrinterCtl
Imports PosOptimaizer
Imports IEvolution2
Imports System.Threading.Thread
Imports mshtml
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports GongSolutions.Shell
Imports SelectionRectangleAdorner
Imports PosStyler_Lib
Imports PosImagerFilters_Lib
Imports PosVectorialEffects
Imports PosTextEditor
Imports PosFreehandDraw
Imports PosVectorialLines
Imports PosDTPShapes
Imports PosAlphaChannelManager
Imports PosMathFunctions
Imports PosMathPrimitives
Imports PosPaperSize
Imports PosExtensionMethods
Imports System.Numerics

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "Vectorial Active Objects Effects ..."

#Region "General Vectorial Effects ..."
    ''' <summary>
    ''' Toggles one effect on a single object. Twelve effect types are handled. For six of them
    ''' (shadow, inner shadow, glow, inner glow, outline, inline) the effect's style holder can also
    ''' be dropped; the other six only get their enabled flag set. EffectNameToRemove picks the
    ''' effect in both directions: EnableEffect True switches it on and False switches it off.
    ''' RefreshView False skips the repaint, so a caller can change several objects and repaint
    ''' once.
    ''' </summary>
    Public Sub EnableVectorialEffect(ByRef l_Vobj As Cls2010VectorialObject, ByVal EffectNameToRemove As VectorialEffectTypes, Optional ByVal EnableEffect As Boolean = True, Optional ByVal ClearEffectSyle As Boolean = False, Optional ByVal RefreshView As Boolean = True)

        ' Bounds are read before the change because switching an effect can change the object's
        ' screen rectangle, and the repaint below needs both the old and the new extent.
        Dim srect As Rectangle = l_Vobj.Get_bmScreenRect
        Select Case EffectNameToRemove
            Case VectorialEffectTypes.ShadowEffect
                l_Vobj.VObjEffects.Shadow_Enabled = EnableEffect
                ' ClearEffectSyle only matters in the six branches that have a style holder. It is
                ' ignored for the effect types further down, whose branches only set a flag.
                If ClearEffectSyle Then l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing
            Case VectorialEffectTypes.InnerShadowEffect
                l_Vobj.VObjEffects.InnerShadow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing
            Case VectorialEffectTypes.GlowEffect
                l_Vobj.VObjEffects.Glow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Glow_StyleHolder = Nothing
            Case VectorialEffectTypes.InnerGlowEffect
                l_Vobj.VObjEffects.InnerGlow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.InnerGlow_StyleHolder = Nothing
            Case VectorialEffectTypes.OutlineEffect
                l_Vobj.VObjEffects.Outline_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Outline_StyleHolder = Nothing
            Case VectorialEffectTypes.InlineEffect
                l_Vobj.VObjEffects.Inline_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Inline_StyleHolder = Nothing
            Case VectorialEffectTypes.Prespective
                l_Vobj.VObjEffects.Prespective_Enabled = EnableEffect
            Case VectorialEffectTypes.d3DBevel
                l_Vobj.VObjEffects.d3D_Enabled = EnableEffect
            Case VectorialEffectTypes.Depth3D
                l_Vobj.VObjEffects.Deep3D_Enabled = EnableEffect
            Case VectorialEffectTypes.Emboss
                l_Vobj.VObjEffects.Emboss_Enabled = EnableEffect
            Case VectorialEffectTypes.PaintEffect
                l_Vobj.VObjEffects.Paint_Enabled = EnableEffect
            Case VectorialEffectTypes.Curves
                l_Vobj.VObjEffects.CurvesSet_Enabled = EnableEffect
            Case Else
                ' An effect type not listed above returns here, before rendering. The object is
                ' left unchanged and nothing is repainted.
                Exit Sub
        End Select

        ' Re-rendering into the object's inner buffers applies the new flag. Get_bmScreenRect is
        ' read only after this call so the new bounds reflect the effect as it is now set.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        Dim sRectA As Rectangle = l_Vobj.Get_bmScreenRect
        ' Repainting the old and new rectangles together covers both growth and shrinkage.
        ' Example: the old bounds span X 10..118 with a shadow on, and turning the shadow off
        ' brings them to 10..110. The new bounds alone would leave the 110..118 strip showing the
        ' stale shadow; the combined rectangle covers it.
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(srect, sRectA, AdditionalFrameBorderToRefresh), False)

    End Sub
    ''' <summary>
    ''' Selection-level toggle. It applies the per-object overload to every selected object, or to
    ''' PPPImgActiveFrame_ActiveObject when no object is selected. It brackets the change with
    ''' history records. AddEffectActionToHistory False skips both history entries but still
    ''' performs the toggle and repaint.
    ''' </summary>
    Public Sub EnableVectorialEffect(ByVal EffectNameToRemove As VectorialEffectTypes, Optional ByVal EnableEffect As Boolean = True, Optional ByVal ClearEffectSyle As Boolean = False, Optional ByVal AddEffectActionToHistory As Boolean = True)
        ' When a selected area exists it is first floated into content. If that call returns
        ' False, the method leaves before writing any history or touching any object.
        If SelectedArea AndAlso FloatSelectedAreaContect(True, True) = False Then Exit Sub
        ' The before-change (_B) record is written before any object is modified, paired with the
        ' after-change (_A) record at the end. Its label is "Toggle ~ Effect" with the tilde
        ' replaced by GetEffectNameString's result.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), Nothing, False)
        If ObjectSelected Then
            Dim l_Vobj As Cls2010VectorialObject
            ' Nothing for an Integer is 0. That is the starting value handed to
            ' GetNextSelectedObject, and the loop continues for as long as that call returns True.
            Dim ObjId As Integer = Nothing
            Dim TotatRect As Rectangle : Dim isTotatRectSet As Boolean = False
            Do While GetNextSelectedObject(ObjId, l_Vobj)
                ' Each object's bounds are captured before its effect changes, so an area the
                ' effect stops covering is still included in the final repaint.
                Dim oRect As Rectangle = l_Vobj.Get_bmScreenRect
                ' RefreshView False suppresses the per-object repaint. A single repaint of the
                ' accumulated rectangle follows the loop.
                EnableVectorialEffect(l_Vobj, EffectNameToRemove, EnableEffect, ClearEffectSyle, False)
                ' The first object's old bounds are taken as they are. Its new bounds and every
                ' later rectangle are merged through GetTotalRect, which adds the frame border margin.
                If isTotatRectSet = False Then
                    isTotatRectSet = True
                    TotatRect = oRect
                Else : TotatRect = GetTotalRect(TotatRect, oRect, AdditionalFrameBorderToRefresh)
                End If
                ' Merging the post-change bounds too means TotatRect ends up spanning both the
                ' before and the after extent of every object visited.
                TotatRect = GetTotalRect(TotatRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

            Loop
            ' With the full-refresh mode flag set, the whole view is redrawn and the accumulated
            ' rectangle is not used.
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The viewer gets a fresh clone of PicImgV_Image_Buffer, and the image it showed
                ' before is disposed afterwards. The buffer is excluded from disposal because
                ' every later Clone reads from it. Setting Image to Nothing detaches the old image
                ' from the control before the new one is assigned.
                Dim oldImg As Image = PicImgV.Image
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                If oldImg IsNot Nothing AndAlso oldImg IsNot PicImgV_Image_Buffer Then oldImg.Dispose()
                ' Only the accumulated rectangle, after LimitAnyRealRectToViewRect, is repainted
                ' from the new image, rather than the whole view.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotatRect), False)
            End If
        Else : EnableVectorialEffect(PPPImgActiveFrame_ActiveObject, EffectNameToRemove, EnableEffect, ClearEffectSyle)
        End If
        ' The after-change record carries a ClsActionCommand of the custom-script type. The
        ' command wraps a script of the selected objects' effect properties, built only now so it
        ' describes the state after the toggle. It is the only history entry in this file that
        ' passes a command instead of Nothing.
        If AddEffectActionToHistory Then
            Dim l_Script As String = GetSelectedObjectsVectorialEffectsPropertiesScript(False)
            Dim l_ActionCommand As New ClsActionCommand
            l_ActionCommand.SetActionCommand("EnableVectorialEffect", Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), GeneralActionTypes.CustomHistoryActionSctipt, l_Script, ExecuteActionMode.DefAutoExecute, 115)
            ' Clearing the local script and command only drops these local references after they
            ' have been handed to SetActionCommand and AddActionToHistory.
            l_Script = ""
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), l_ActionCommand, False)
            l_ActionCommand = Nothing
        End If

    End Sub

#End Region

#Region "Drop Shadow Effect ..."
    ''' <summary>
    ''' Shared worker for both per-object SetShadow overloads. It switches the drop shadow on and
    ''' stores every shadow parameter on the object as given, with no clamping here. It then chooses
    ''' between a style and a plain colour, re-renders, and optionally repaints the combined old and
    ''' new bounds.
    ''' </summary>
    Private Sub ExcuteDropShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                                Optional ByVal ShadowColor As Color = Nothing, _
                                Optional ByRef ShadowStyle As Cls2010Styles = Nothing, _
                                Optional ByVal ShadowLevel As Long = 5, _
                                Optional ByVal ShadowAngledDeg As Long = 45, _
                                Optional ByVal ShadowBlur As Long = 25, _
                                                 Optional ByVal ShadowOpacity As Long = 30, _
                                                 Optional ByVal HighQuality As Boolean = False, _
                                                 Optional ByVal RefreshView As Boolean = True, _
                                                 Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                                 Optional ByVal EffectDensity As Integer = 100)

        ' Bounds are taken before any shadow field changes, so a shadow that shrinks or moves
        ' still gets its old area repainted.
        Dim srect As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.Shadow_Enabled = True
        l_Vobj.VObjEffects.ShadowLevel = ShadowLevel
        l_Vobj.VObjEffects.ShadowAngle = ShadowAngledDeg
        l_Vobj.VObjEffects.Shadow_Blur = ShadowBlur
        l_Vobj.VObjEffects.Shadow_Opacity = ShadowOpacity
        l_Vobj.VObjEffects.Shadow_HighQuality = HighQuality
        l_Vobj.VObjEffects.Shadow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Shadow_Density = EffectDensity

        ' A style and a colour are not kept side by side. With a style, the object gets a new
        ' Cls2010Styles of its own that CloneStyleTo fills from the caller's style, rather than a
        ' reference to the caller's instance, and the shadow colour is set to a zero ARGB value.
        If ShadowStyle IsNot Nothing Then
            l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing
            l_Vobj.VObjEffects.Shadow_StyleHolder = New Cls2010Styles(False)
            ShadowStyle.CloneStyleTo(l_Vobj.VObjEffects.Shadow_StyleHolder)

            l_Vobj.VObjEffects.Shadow_Color = System.Drawing.Color.FromArgb(0)
        Else
            ' Without a style, any previous style holder is dropped, so the colour set next is the
            ' only fill setting left.
            l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing
            ' An omitted colour arrives as the Color default and becomes opaque black. For
            ' example, the style overload of SetShadow called with a Nothing style reaches this
            ' branch with no colour and ends with ARGB 255,0,0,0.
            If ShadowColor = Nothing Then ShadowColor = Color.FromArgb(255, 0, 0, 0)
            l_Vobj.VObjEffects.Shadow_Color = ShadowColor
        End If

        ' All fields set above take effect together in this single render. The bounds read next
        ' therefore include the shadow as configured.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        Dim sRectA As Rectangle = l_Vobj.Get_bmScreenRect
        ' RefreshView False is how the selection-level SetShadow defers repainting to one combined
        ' refresh after its loop.
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(srect, sRectA, AdditionalFrameBorderToRefresh), False)

    End Sub
    ''' <summary>
    ''' Colour variant. ShadowStyle is left at Nothing, so the worker always takes the colour branch
    ''' and drops any style holder the object had.
    ''' </summary>
    Public Sub SetShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                                             ByVal ShadowColor As Color, _
                                             Optional ByVal ShadowLevel As Long = 5, _
                                             Optional ByVal ShadowAngledDeg As Long = 45, _
                                             Optional ByVal ShadowBlur As Long = 25, _
                                             Optional ByVal ShadowOpacity As Long = 30, _
                                             Optional ByVal HighQuality As Boolean = False, _
                                             Optional ByVal RefreshView As Boolean = True, _
                                             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                             Optional ByVal EffectDensity As Integer = 100)
        ExcuteDropShadow(l_Vobj, ShadowColor:=ShadowColor, _
                                  ShadowLevel:=ShadowLevel, _
                                  ShadowAngledDeg:=ShadowAngledDeg, _
                                  ShadowBlur:=ShadowBlur, _
                                  ShadowOpacity:=ShadowOpacity, _
                                  HighQuality:=HighQuality, _
                                  RefreshView:=RefreshView, _
                                  Effect_BlendMode:=Effect_BlendMode, _
                                  EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Style variant. No colour is passed, so a Nothing ShadowStyle makes the worker fall back to
    ''' opaque black. The worker never assigns to ShadowStyle despite the ByRef parameter; it only
    ''' copies from it.
    ''' </summary>
    Public Sub SetShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                        ByRef ShadowStyle As Cls2010Styles, _
                        Optional ByVal ShadowLevel As Long = 5, _
                        Optional ByVal ShadowAngledDeg As Long = 45, _
                        Optional ByVal ShadowBlur As Long = 25, _
                        Optional ByVal ShadowOpacity As Long = 30, _
                        Optional ByVal HighQuality As Boolean = False, _
                        Optional ByVal RefreshView As Boolean = True, _
                        Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                        Optional ByVal EffectDensity As Integer = 100)

        ExcuteDropShadow(l_Vobj, ShadowStyle:=ShadowStyle, _
                                  ShadowLevel:=ShadowLevel, _
                                  ShadowAngledDeg:=ShadowAngledDeg, _
                                  ShadowBlur:=ShadowBlur, _
                                  ShadowOpacity:=ShadowOpacity, _
                                  HighQuality:=HighQuality, _
                                  RefreshView:=RefreshView, _
                                  Effect_BlendMode:=Effect_BlendMode, _
                                  EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Selection-level shadow setter. It writes _B and _A history records around the change and
    ''' applies the style variant to each selected object without per-object repaint, then repaints
    ''' once. With no selection it targets the active object and lets that call repaint itself. Only
    ''' a style can be given here, and both records pass Nothing as the command.
    ''' </summary>
    Public Sub SetShadow(ByRef ShadowStyle As Cls2010Styles, _
                                             Optional ByVal ShadowLevel As Long = 5, _
                                             Optional ByVal ShadowAngledDeg As Long = 45, _
                                             Optional ByVal ShadowBlur As Long = 25, _
                                             Optional ByVal ShadowOpacity As Long = 30, _
                                             Optional ByVal HighQuality As Boolean = False, _
                                             Optional ByVal AddEffectActionToHistory As Boolean = True, _
                                             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                             Optional ByVal EffectDensity As Integer = 100)
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Shadow"), Nothing, False)
        If ObjectSelected Then
            Dim l_Vobj As Cls2010VectorialObject
            Dim ObjId As Integer = Nothing
            Dim TotatRect As Rectangle : Dim isTotatRectSet As Boolean = False
            ' Only each object's bounds after the change are merged; the first object's rectangle
            ' is taken as it is.
            Do While GetNextSelectedObject(ObjId, l_Vobj)
                SetShadow(l_Vobj, ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                                       HighQuality, RefreshView:=False, Effect_BlendMode:=Effect_BlendMode, EffectDensity:=EffectDensity)
                If isTotatRectSet = False Then
                    isTotatRectSet = True
                    TotatRect = l_Vobj.Get_bmScreenRect
                Else : TotatRect = GetTotalRect(TotatRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The current viewer image is disposed before being replaced, except when it is
                ' PicImgV_Image_Buffer itself, which must stay alive as the source of the Clone
                ' two lines down.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotatRect), False)
            End If
        Else
            ' RefreshView is not passed, so its default of True makes the active object repaint
            ' its own old and new bounds.
            SetShadow(PPPImgActiveFrame_ActiveObject, ShadowStyle,
                                   ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                                   HighQuality, Effect_BlendMode:=Effect_BlendMode, EffectDensity:=EffectDensity)
        End If

        ' The after-change record closes the pair opened before the objects were modified; it is
        ' skipped together with the first one when AddEffectActionToHistory is False.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Shadow"), Nothing, False)

    End Sub

#End Region

#Region "Drop Inner Shadow Effect ..."
    ''' <summary>
    ''' Worker for the inner shadow, shared by both per-object SetInnerShadow overloads. It follows
    ''' the same steps as the drop shadow worker: capture the bounds, store the settings, choose a
    ''' style or a colour, render, and optionally repaint. It adds an EffectIntensity value, default
    ''' 50.
    ''' </summary>
    Private Sub ExcuteDropInnerShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                                                 Optional ByVal ShadowColor As Color = Nothing, _
                                                 Optional ByRef ShadowStyle As Cls2010Styles = Nothing, _
                                                 Optional ByVal ShadowLevel As Long = 5, _
                                                 Optional ByVal ShadowAngledDeg As Long = 45, _
                                                 Optional ByVal ShadowBlur As Long = 25, _
                                                Optional ByVal ShadowOpacity As Long = 30, _
                                                     Optional ByVal EffectIntensity As Integer = 50, _
                                                          Optional ByVal HighQuality As Boolean = False, _
                                                 Optional ByVal RefreshView As Boolean = True, _
                                                 Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                                 Optional ByVal EffectDensity As Integer = 100)

        Dim srect As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.InnerShadow_Enabled = True
        ' The angle argument is stored in InnerShadow_Direction, while the drop shadow keeps its
        ' angle in ShadowAngle.
        l_Vobj.VObjEffects.InnerShadow_Direction = ShadowAngledDeg
        l_Vobj.VObjEffects.InnerShadow_Level = ShadowLevel
        l_Vobj.VObjEffects.InnerShadow_Blur = ShadowBlur
        l_Vobj.VObjEffects.InnerShadow_Opacity = ShadowOpacity
        l_Vobj.VObjEffects.InnerShadow_Intensity = EffectIntensity
        l_Vobj.VObjEffects.InnerShadow_HighQuality = HighQuality
        l_Vobj.VObjEffects.InnerShadow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.InnerShadow_Density = EffectDensity

        ' Same exclusive rule as the drop shadow: a style gets a new holder filled by CloneStyleTo
        ' and a zero ARGB colour, while no style drops the holder.
        If ShadowStyle IsNot Nothing Then
            l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing
            l_Vobj.VObjEffects.InnerShadow_StyleHolder = New Cls2010Styles(False)
            ShadowStyle.CloneStyleTo(l_Vobj.VObjEffects.InnerShadow_StyleHolder)

            l_Vobj.VObjEffects.InnerShadow_Color = System.Drawing.Color.FromArgb(0)
        Else : l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing

            ' An omitted colour again becomes opaque black, ARGB 255,0,0,0.
            If ShadowColor = Nothing Then ShadowColor = Color.FromArgb(255, 0, 0, 0)
            l_Vobj.VObjEffects.InnerShadow_Color = ShadowColor
        End If

        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        Dim sRectA As Rectangle = l_Vobj.Get_bmScreenRect
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(srect, sRectA, AdditionalFrameBorderToRefresh), False)

    End Sub
    ''' <summary>
    ''' Colour variant. It leaves the style at Nothing, so the worker takes the colour branch and
    ''' removes any existing inner shadow style holder.
    ''' </summary>
    Public Sub SetInnerShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                              ByVal ShadowColor As Color, _
                                             Optional ByVal ShadowLevel As Long = 5, _
                                             Optional ByVal ShadowAngledDeg As Long = 45, _
                                             Optional ByVal ShadowBlur As Long = 25, _
                                             Optional ByVal ShadowOpacity As Long = 30, _
                                             Optional ByVal EffectIntensity As Integer = 50, _
                                             Optional ByVal HighQuality As Boolean = False, _
                                             Optional ByVal RefreshView As Boolean = True, _
                                             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                             Optional ByVal EffectDensity As Integer = 100)
        ExcuteDropInnerShadow(l_Vobj, ShadowColor:=ShadowColor, _
                                  ShadowLevel:=ShadowLevel, _
                                  ShadowAngledDeg:=ShadowAngledDeg, _
                                  ShadowBlur:=ShadowBlur, _
                                  ShadowOpacity:=ShadowOpacity, _
                                  EffectIntensity:=EffectIntensity, _
                                  HighQuality:=HighQuality, _
                                  RefreshView:=RefreshView, _
                                  Effect_BlendMode:=Effect_BlendMode, _
                                  EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Style variant. A Nothing ShadowStyle here leads to the opaque black colour default in the
    ''' worker.
    ''' </summary>
    Public Sub SetInnerShadow(ByRef l_Vobj As Cls2010VectorialObject, _
                                  ByRef ShadowStyle As Cls2010Styles, _
                                  Optional ByVal ShadowLevel As Long = 5, _
                                  Optional ByVal ShadowAngledDeg As Long = 45, _
                                  Optional ByVal ShadowBlur As Long = 25, _
                                  Optional ByVal ShadowOpacity As Long = 30, _
                                  Optional ByVal EffectIntensity As Integer = 50, _
                                  Optional ByVal HighQuality As Boolean = False, _
                                  Optional ByVal RefreshView As Boolean = True, _
                                  Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                  Optional ByVal EffectDensity As Integer = 100)
        ExcuteDropInnerShadow(l_Vobj, ShadowStyle:=ShadowStyle, _
                                  ShadowLevel:=ShadowLevel, _
                                  ShadowAngledDeg:=ShadowAngledDeg, _
                                  ShadowBlur:=ShadowBlur, _
                                  ShadowOpacity:=ShadowOpacity, _
                                  EffectIntensity:=EffectIntensity, _
                                  HighQuality:=HighQuality, _
                                  RefreshView:=RefreshView, _
                                  Effect_BlendMode:=Effect_BlendMode, _
                                  EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Selection-level inner shadow setter. It uses the same before and after history records,
    ''' per-object loop, buffer swap and single repaint as the selection-level SetShadow, labelled
    ''' "Inner Shadow Effect".
    ''' </summary>
    Public Sub SetInnerShadow(ByRef ShadowStyle As Cls2010Styles, _
                                             Optional ByVal ShadowLevel As Long = 5, _
                                             Optional ByVal ShadowAngledDeg As Long = 45, _
                                             Optional ByVal ShadowBlur As Long = 25, _
                                             Optional ByVal ShadowOpacity As Long = 30, _
                                             Optional ByVal EffectIntensity As Integer = 50, _
                                             Optional ByVal HighQuality As Boolean = False, _
                                             Optional ByVal AddEffectActionToHistory As Boolean = True, _
                                      Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                      Optional ByVal EffectDensity As Integer = 100)
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Inner Shadow"), Nothing, False)
        If ObjectSelected Then
            Dim l_Vobj As Cls2010VectorialObject
            Dim ObjId As Integer = Nothing
            Dim TotatRect As Rectangle : Dim isTotatRectSet As Boolean = False
            Do While GetNextSelectedObject(ObjId, l_Vobj)
                ' RefreshView False keeps each object from repainting; the combined rectangle is
                ' repainted once after the loop.
                SetInnerShadow(l_Vobj, ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                                             EffectIntensity, HighQuality, RefreshView:=False, _
                                             Effect_BlendMode:=Effect_BlendMode, _
                                             EffectDensity:=EffectDensity)
                If isTotatRectSet = False Then
                    isTotatRectSet = True
                    TotatRect = l_Vobj.Get_bmScreenRect
                Else : TotatRect = GetTotalRect(TotatRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The old viewer image is disposed only when it is a separate image, never the
                ' buffer that the following Clone reads.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotatRect), False)
            End If
        Else
            ' With no selected objects the active object is changed, and the default RefreshView
            ' True repaints its own area.
            SetInnerShadow(PPPImgActiveFrame_ActiveObject, ShadowStyle,
                                         ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                                             EffectIntensity, HighQuality, Effect_BlendMode:=Effect_BlendMode, EffectDensity:=EffectDensity)
        End If

        ' Written only when the first record was, so the history pair stays matched.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Inner Shadow"), Nothing, False)

    End Sub

#End Region

#Region "Drop Add Glow Effect ..."
    ''' <summary>
    ''' Worker for the outer glow, shared by both per-object SetGlow overloads. GlowAngledDeg is an
    ''' Effects_Directions value, defaulting to EffectDirection_All, and is stored in
    ''' Glow_Direction. DirectionRadiusSize, InvertGlow and InvertGlowTH are stored exactly as
    ''' received.
    ''' </summary>
    Private Sub ExcuteAddGlow(ByRef l_Vobj As Cls2010VectorialObject, _
                              Optional ByVal GlowColor As Color = Nothing, _
                                              Optional ByRef GlowStyle As Cls2010Styles = Nothing, _
                                              Optional ByVal GlowLevel As Long = 5, _
                                              Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                                              Optional ByVal DirectionRadiusSize As Double = -1, _
                                               Optional ByVal GlowBlur As Long = 25, _
                                               Optional ByVal GlowOpacity As Long = 30, _
                                               Optional ByVal HighQuality As Boolean = False, _
                                               Optional ByVal EffectIntensity As Integer = 50, _
                                               Optional ByVal InvertGlow As Boolean = False, _
                                               Optional ByVal InvertGlowTH As Long = 32, _
                                               Optional ByVal RefreshView As Boolean = True, _
                                               Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                               Optional ByVal EffectDensity As Integer = 100)

        ' Bounds are captured before the glow fields change so the combined repaint also covers
        ' the old glow extent.
        Dim srect As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.Glow_Enabled = True
        l_Vobj.VObjEffects.Glow_Level = GlowLevel
        l_Vobj.VObjEffects.Glow_Blur = GlowBlur
        l_Vobj.VObjEffects.Glow_Opacity = GlowOpacity
        l_Vobj.VObjEffects.Glow_HighQuality = HighQuality
        l_Vobj.VObjEffects.Glow_Direction = GlowAngledDeg
        l_Vobj.VObjEffects.Glow_DirectionRadiusSize = DirectionRadiusSize
        l_Vobj.VObjEffects.Glow_Intensity = EffectIntensity
        l_Vobj.VObjEffects.Glow_InvertGlow = InvertGlow
        l_Vobj.VObjEffects.Glow_InvertGlowTH = InvertGlowTH
        l_Vobj.VObjEffects.Glow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Glow_Density = EffectDensity

        ' A style and a colour are again exclusive. A style gets a new holder filled by
        ' CloneStyleTo and the glow colour is set to a zero ARGB value.
        If GlowStyle IsNot Nothing Then
            l_Vobj.VObjEffects.Glow_StyleHolder = Nothing
            l_Vobj.VObjEffects.Glow_StyleHolder = New Cls2010Styles(False)
            GlowStyle.CloneStyleTo(l_Vobj.VObjEffects.Glow_StyleHolder)
            l_Vobj.VObjEffects.Glow_Color = System.Drawing.Color.FromArgb(0)
        Else : l_Vobj.VObjEffects.Glow_StyleHolder = Nothing
            ' With neither a style nor a colour, the glow defaults to opaque light cyan, ARGB
            ' 255,128,255,255, unlike the black default of both shadow workers.
            If GlowColor = Nothing Then GlowColor = Color.FromArgb(255, 128, 255, 255)
            l_Vobj.VObjEffects.Glow_Color = GlowColor
        End If

        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        Dim sRectA As Rectangle = l_Vobj.Get_bmScreenRect
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(srect, sRectA, AdditionalFrameBorderToRefresh), False)

    End Sub
    ''' <summary>
    ''' Colour variant. Its GlowLevel default is 15 and is always passed on, so the worker's own
    ''' default of 5 never reaches the object through either SetGlow wrapper.
    ''' </summary>
    Public Sub SetGlow(ByRef l_Vobj As Cls2010VectorialObject, _
                       ByVal GlowColor As Color, _
                                              Optional ByVal GlowLevel As Long = 15, _
                                              Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                                              Optional ByVal DirectionRadiusSize As Double = -1, _
                                               Optional ByVal GlowBlur As Long = 25, _
                                               Optional ByVal GlowOpacity As Long = 30, _
                                               Optional ByVal HighQuality As Boolean = False, _
                                               Optional ByVal EffectIntensity As Integer = 50, _
                                               Optional ByVal InvertGlow As Boolean = False, _
                                               Optional ByVal InvertGlowTH As Long = 32, _
                                               Optional ByVal RefreshView As Boolean = True, _
                                              Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                              Optional ByVal EffectDensity As Integer = 100)
        ExcuteAddGlow(l_Vobj, GlowColor:=GlowColor, _
                                          GlowLevel:=GlowLevel, _
                                          GlowAngledDeg:=GlowAngledDeg, _
                                          DirectionRadiusSize:=DirectionRadiusSize, _
                                          GlowBlur:=GlowBlur, _
                                          GlowOpacity:=GlowOpacity, _
                                          HighQuality:=HighQuality, _
                                          EffectIntensity:=EffectIntensity, _
                                          InvertGlow:=InvertGlow, _
                                          InvertGlowTH:=InvertGlowTH, _
                                          RefreshView:=RefreshView, _
                                          Effect_BlendMode:=Effect_BlendMode, _
                                          EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Style variant. A Nothing GlowStyle sends the worker to the light cyan colour default.
    ''' </summary>
    Public Sub SetGlow(ByRef l_Vobj As Cls2010VectorialObject, _
                          ByRef GlowStyle As Cls2010Styles, _
                                             Optional ByVal GlowLevel As Long = 15, _
                                             Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                                             Optional ByVal DirectionRadiusSize As Double = -1, _
                                               Optional ByVal GlowBlur As Long = 25, _
                                               Optional ByVal GlowOpacity As Long = 30, _
                                               Optional ByVal HighQuality As Boolean = False, _
                                               Optional ByVal EffectIntensity As Integer = 50, _
                                               Optional ByVal InvertGlow As Boolean = False, _
                                               Optional ByVal InvertGlowTH As Long = 32, _
                                               Optional ByVal RefreshView As Boolean = True, _
                                              Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                              Optional ByVal EffectDensity As Integer = 100)
        ExcuteAddGlow(l_Vobj, GlowStyle:=GlowStyle, _
                                          GlowLevel:=GlowLevel, _
                                          GlowAngledDeg:=GlowAngledDeg, _
                                          DirectionRadiusSize:=DirectionRadiusSize, _
                                          GlowBlur:=GlowBlur, _
                                          GlowOpacity:=GlowOpacity, _
                                          HighQuality:=HighQuality, _
                                          EffectIntensity:=EffectIntensity, _
                                          InvertGlow:=InvertGlow, _
                                          InvertGlowTH:=InvertGlowTH, _
                                          RefreshView:=RefreshView, _
                                          Effect_BlendMode:=Effect_BlendMode, _
                                          EffectDensity:=EffectDensity)

    End Sub
    ''' <summary>
    ''' Selection-level glow setter. It follows the same pattern as the shadow setters: history
    ''' record before, per-object loop without repaint, then a full refresh or a buffer swap with a
    ''' partial refresh, then history record after.
    ''' </summary>
    Public Sub SetGlow(ByRef GlowStyle As Cls2010Styles, _
                                               Optional ByVal GlowLevel As Long = 15, _
                                               Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                                             Optional ByVal DirectionRadiusSize As Double = -1, _
                                               Optional ByVal GlowBlur As Long = 25, _
                                               Optional ByVal GlowOpacity As Long = 30, _
                                               Optional ByVal HighQuality As Boolean = False, _
                                               Optional ByVal EffectIntensity As Integer = 50, _
                                               Optional ByVal InvertGlow As Boolean = False, _
                                               Optional ByVal InvertGlowTH As Long = 32, _
                                               Optional ByVal AddEffectActionToHistory As Boolean = True, _
                                                Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                      Optional ByVal EffectDensity As Integer = 100)
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Glow"), Nothing, False)
        If ObjectSelected Then
            Dim l_Vobj As Cls2010VectorialObject
            Dim ObjId As Integer = Nothing
            Dim TotatRect As Rectangle : Dim isTotatRectSet As Boolean = False
            Do While GetNextSelectedObject(ObjId, l_Vobj)
                ' Arguments up to InvertGlowTH are positional and must stay in the style variant's
                ' parameter order; RefreshView False defers the repaint.
                SetGlow(l_Vobj, GlowStyle, GlowLevel, GlowAngledDeg, DirectionRadiusSize, _
                                           GlowBlur, GlowOpacity, HighQuality, EffectIntensity, _
                                           InvertGlow, InvertGlowTH, RefreshView:=False, Effect_BlendMode:=Effect_BlendMode, EffectDensity:=EffectDensity)

                If isTotatRectSet = False Then
                    isTotatRectSet = True
                    TotatRect = l_Vobj.Get_bmScreenRect
                Else : TotatRect = GetTotalRect(TotatRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)
            Else
                ' Disposal skips PicImgV_Image_Buffer, which is still needed as the source of the
                ' Clone below.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotatRect), False)
            End If
        Else
            ' RefreshView is passed explicitly as True, so the active object repaints its own old
            ' and new bounds.
            SetGlow(PPPImgActiveFrame_ActiveObject, GlowStyle,
                                        GlowLevel, GlowAngledDeg, DirectionRadiusSize, _
                                           GlowBlur, GlowOpacity, HighQuality, EffectIntensity, _
                                           InvertGlow, InvertGlowTH, True, Effect_BlendMode:=Effect_BlendMode, EffectDensity:=EffectDensity)
        End If

        ' Closes the history pair for the glow change, labelled "Glow Effect".
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Glow"), Nothing, False)

    End Sub

#End Region

#Region "Drop Deepth3D Effect ..."
    ''' <summary>
    ''' Worker for the 3D depth effect. It switches the effect on and sets its gradient, either
    ''' copied from the caller or set to a grey default. It then stores the depth settings (level,
    ''' direction defaulting to north-west, resize factor 90, soften amount and filter flag),
    ''' re-renders and optionally repaints. No history is written here.
    ''' </summary>
    Private Sub ExcuteAddDepth3D(ByRef l_Vobj As Cls2010VectorialObject,
                                           Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing,
                                           Optional ByVal DepthLevel As Integer = 10, _
                                            Optional ByVal DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, _
                                           Optional ByVal ResizeFactor As Single = 90.0F, _
                                            Optional ByVal DethSoften As Integer = 0, _
                                            Optional ByVal DethSoftenGuassianFilter As Boolean = False, _
                                            Optional ByVal RefreshView As Boolean = True)

        Dim srect As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.Deep3D_Enabled = True
        ' A supplied gradient is copied by CloneStyleTo into a new Cls2010Styles owned by the
        ' object.
        If Depth3DColorsGrd IsNot Nothing Then
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd = New Cls2010Styles(False)
            Depth3DColorsGrd.CloneStyleTo(l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd)


        Else
            ' Without a gradient, the object's existing DeepD3_Depth3DColorsGrd is edited in place
            ' rather than replaced. It becomes a custom two-colour gradient from dark grey (92) to
            ' light grey (222), and RefreshGrads is called only after the type and both colours
            ' are set.
            With l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd
                .PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
                .PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                .c2ColorsGrad_Clr1 = Color.FromArgb(255, 92, 92, 92)
                .c2ColorsGrad_Clr2 = Color.FromArgb(255, 222, 222, 222)
                .RefreshGrads()
            End With
        End If

        ' The depth fields are stored after the gradient is settled and before the single render,
        ' so that render uses the complete new configuration.
        l_Vobj.VObjEffects.Deep3D_DepthLevel = DepthLevel
        l_Vobj.VObjEffects.Deep3D_DepthAngGrad = DepthAngGrad
        l_Vobj.VObjEffects.Deep3D_ResizeFactor = ResizeFactor
        l_Vobj.VObjEffects.Deep3D_DethSoften = DethSoften
        l_Vobj.VObjEffects.Deep3D_DethSoftenGuassianFilter = DethSoftenGuassianFilter

        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        Dim sRectA As Rectangle = l_Vobj.Get_bmScreenRect
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(srect, sRectA, AdditionalFrameBorderToRefresh), False)

    End Sub
    ''' <summary>
    ''' Public entry for the 3D depth effect on one object; it passes every argument to the worker
    ''' by position. This file has no selection-level or history-writing Depth3D setter.
    ''' </summary>
    Public Sub SetDepth3D(ByRef l_Vobj As Cls2010VectorialObject, _
                                          Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing, _
                                          Optional ByVal DepthLevel As Integer = 10, _
                                           Optional ByVal DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, _
                                           Optional ByVal ResizeFactor As Single = 90.0F, _
                                          Optional ByVal DethSoften As Integer = 0, _
                                          Optional ByVal DethSoftenGuassianFilter As Boolean = False, _
                                          Optional ByVal RefreshView As Boolean = True)
        ExcuteAddDepth3D(l_Vobj, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, RefreshView)

    End Sub
#End Region

#End Region


End Class
