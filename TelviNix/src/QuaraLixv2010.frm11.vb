' Applies property changes to vector objects in the active frame: border clipping, highlight, fill
' and outline styles with their effects, visibility, opacity, blend mode, alpha mask and mask lock
' mode. Most properties have three layers. A wrapper packs the value into a
' ClsChangeObjectPropertiesActionCommand. A command overload records history, walks the selection
' or falls back to the active object, and refreshes the view. A per-object overload changes one
' object and can redraw its area. Every redraw unions the object's screen rectangle from before
' and after the change, limits it to the view and refreshes only that region.
Imports TelviNix.Ctl2010Dlls
Imports TelviNix.ModPublic
Imports TelviNix.MdlMain
Imports TelviNix.MdlNet
Imports System.Math

Imports TelviNix.VectorialObjects

Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "CONTROL EVENTS"
#Region "Implements Change object clippings Via UI"

#End Region
#End Region

#Region "Change object properties"

#Region "Change object clippings"

    ''' <summary>
    ''' Moves one border clip of the layer named in the command by the command's delta, flipping the
    ''' delta's sign when the object's width or height sign no longer matches the sign recorded in
    ''' the command. With SaveActionToHistory, a B history entry with no command is added before the
    ''' change and an A entry holding the command after it, so the pair brackets the edit.
    ''' </summary>
    Public Sub ChangeObjectClippings_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal SaveActionToHistory As Boolean = False)
        ' Recorded before anything is modified, so this entry sees the object's state before
        ' clipping.
        If SaveActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Clip Object", Nothing, False)

        ' PropertyChangeParms2 holds the layer index here, and PropertyChangeParms holds the
        ' quick-action refresh flag.
        Dim l_VObjIDX As Integer = l_ActionCommand.PropertyChangeParms2

        ' X drives left/right clipping and Y drives top/bottom clipping, and both are read as
        ' Long.
        Dim l_Delta As Long = l_ActionCommand.NewSizeOrDelta.X
        Dim l_Delta2 As Long = l_ActionCommand.NewSizeOrDelta.Y

        Dim l_KeepProportions As Boolean = l_ActionCommand.NewSizeKeepAspectRatio

        Dim l_ActionCommandType As ObjectResizeAndMoveModeEnum = l_ActionCommand.NewSizeTransformAction

        ' These flags record whether the source object had negative width or height when the
        ' command was built, so the delta can be reoriented if the object has since been flipped.
        Dim l_Neg As Boolean = l_ActionCommand.NewSize_SrcObj_NegativeWi
        Dim l_Neg2 As Boolean = l_ActionCommand.NewSize_SrcObj_NegativeHe
        ' When this flag is True the inner buffers are not re-rendered here.
        Dim l_RefreshAfterQuickActions As Boolean = l_ActionCommand.PropertyChangeParms

        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        ' The command carries the layer index of the object to clip.
        l_Vobj = PPPImgActiveFrame.GetLayerRef(l_VObjIDX)

        ' Taken before the clip changes so the redraw region also covers pixels the object no
        ' longer fills.
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        Dim l_ResultX As Long = 1
        Dim l_ResultY As Long = 1

        ' The multiplier is 1 when the recorded sign and the current width sign agree, and -1 when
        ' they differ. Example: NegativeWi False with Width -50 gives -1, so a delta of 10 becomes
        ' -10.
        If (Not l_Neg And (l_Vobj.Width) >= 0) Or (l_Neg And (l_Vobj.Width) < 0) Then
            l_ResultX = 1
        Else
            l_ResultX = -1
        End If

        If (Not l_Neg2 And l_Vobj.Height >= 0) Or (l_Neg2 And l_Vobj.Height < 0) Then
            l_ResultY = 1
        Else
            l_ResultY = -1
        End If

        ' Each axis is corrected independently, so a horizontal-only flip leaves Y deltas
        ' unchanged.
        l_Delta = l_Delta * l_ResultX
        l_Delta2 = l_Delta2 * l_ResultY


        ' Left and top clips grow with a positive delta, while right and bottom clips shrink with
        ' it. Any other mode changes no clip but still reaches the render and refresh steps below.
        Select Case l_ActionCommandType
            Case ObjectResizeAndMoveModeEnum.ClipObjectLeft
                ' Example: left clip 5 with delta 10 gives 15.
                l_Vobj.BorderClipings.Cliping_BorderLeftABS = l_Vobj.BorderClipings.Cliping_BorderLeftABS + l_Delta
            Case ObjectResizeAndMoveModeEnum.ClipObjectRight
                ' Example: right clip 20 with delta 10 gives 10, because the delta is subtracted
                ' on this side.
                l_Vobj.BorderClipings.Cliping_BorderRightABS = l_Vobj.BorderClipings.Cliping_BorderRightABS - l_Delta
            Case ObjectResizeAndMoveModeEnum.ClipObjectUp
                l_Vobj.BorderClipings.Cliping_BorderTopABS = l_Vobj.BorderClipings.Cliping_BorderTopABS + l_Delta2
            Case ObjectResizeAndMoveModeEnum.ClipObjectDown
                l_Vobj.BorderClipings.Cliping_BorderBottomABS = l_Vobj.BorderClipings.Cliping_BorderBottomABS - l_Delta2

        End Select

        ' Re-rendering here makes the new clip visible in the object's buffers before the screen
        ' region is refreshed.
        If Not l_RefreshAfterQuickActions Then
            l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        End If

        ' The refresh area is the union of the old and new filled rectangles, widened by
        ' AdditionalFrameBorderToRefresh and then limited to the view rectangle.
        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

        ' The command is stored with the after-change entry so that the same delta can be replayed
        ' later.
        If SaveActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Clip Object", l_ActionCommand, False)
    End Sub
#End Region
#Region "Highlight select object"

    ''' <summary>
    ''' Sets the object's highlight value and redraws its area. No re-render is done, and no history
    ''' entry is recorded.
    ''' </summary>
    Public Sub HighlightObject(ByRef l_Vobj As Cls2010VectorialObject, ByVal Highlighted As Long, Optional ByVal RefreshView As Boolean = True)
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        ' Returns before touching the object or the view when the value is already set, so
        ' repeated hover calls cost nothing.
        If l_Vobj.HighlightObject = Highlighted Then Exit Sub   'No need to waste time


        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object
        l_Vobj.HighlightObject = Highlighted

        ' The rectangle is read again after the change in case the highlight alters the object's
        ' filled screen area.
        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
#End Region
#Region "Change object styles"

    ''' <summary>
    ''' Copies a style into one object's outline or fill, handling effects according to whether the
    ''' new style carries an effects buffer. Returns True when the code detects a change it tracks.
    ''' The object is always re-rendered, even when the return value is False.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_NewStyle As Cls2010Styles, ByVal SetNewStyleAs As CtlStylePicker.HookStyleMode, Optional ByVal RefreshView As Boolean = True) As Boolean
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        Dim l_ReturnValue As Boolean = False

        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        ' Without an effects buffer in the new style, only the targeted style is replaced.
        ' Existing effects are reset only if the style being replaced carried an effects buffer.
        If l_NewStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
            Select Case SetNewStyleAs
                ' Outline mode: the object's effects are reset when its current outline style has
                ' an effects buffer. This reset alone does not set the return value to True.
                Case CtlStylePicker.HookStyleMode.HookToOutlineStyle
                    If Not l_Vobj.ShapeOutlineStyle Is Nothing Then
                        If (Not l_Vobj.ShapeOutlineStyle.PosStyle_RelatedEffectsBuffer Is Nothing) Then l_Vobj.VObjEffects.ResetAllEffects(True)
                    End If
                    'Note: if outline has no effect or the new outline style has no effect, we do not modify effects config
                    If l_Vobj.ObjectType = SelectionObjectType.type_Shape Or l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape Then
                        ' Only shapes and vectorial custom shapes take an outline style. The copy
                        ' is skipped only when both references are the same instance, so an equal
                        ' but separate style object is still cloned.
                        If l_Vobj.ShapeOutlineStyle Is l_NewStyle Then
                        Else
                            l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                            l_ReturnValue = True
                        End If
                    End If

                ' Any mode other than HookToOutlineStyle is treated as a fill change.
                Case Else
                    'Note: if fill style has no effect or the new fill style has no effect, we do not modify effects config
                    If Not l_Vobj.FillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                        l_Vobj.VObjEffects.ResetAllEffects(True)
                        l_ReturnValue = True
                    End If
                    ' The same-instance test avoids cloning a style onto itself.
                    If l_Vobj.FillStyle Is l_NewStyle Then
                    Else
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                        l_ReturnValue = True
                    End If
            End Select
        Else
            ' When the new style carries effects, both the fill and (for shapes) the outline take
            ' the style, and the effects buffer is copied into the object's effects.
            Select Case SetNewStyleAs
                Case CtlStylePicker.HookStyleMode.HookToOutlineStyle
                    ' In outline mode a non-shape object is left unchanged and the result stays
                    ' False, although the object is still re-rendered below.
                    If l_Vobj.ObjectType = SelectionObjectType.type_Shape Or l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape Then
                        If l_Vobj.ShapeOutlineStyle Is l_NewStyle Then
                        Else
                            l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                        End If

                        ' The fill is overwritten too, even in outline mode, which is why the
                        ' caller raises the fill-style-changed event after an outline change with
                        ' effects.
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                        l_NewStyle.PosStyle_RelatedEffectsBuffer.CloneTo(l_Vobj.VObjEffects, False)
                        l_ReturnValue = True
                    End If
                ' In fill mode with effects, the fill is cloned unless it is the same instance.
                ' For shapes the outline is overwritten as well.
                Case Else
                    If l_Vobj.FillStyle Is l_NewStyle Then
                    Else
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                    End If

                    ' This outline overwrite is what makes the caller raise the
                    ' outline-style-changed event after a fill change with effects.
                    If l_Vobj.ObjectType = SelectionObjectType.type_Shape Or l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape Then
                        l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                    End If

                    ' Effects are copied for every object type in this branch, so the result is
                    ' always True here.
                    l_NewStyle.PosStyle_RelatedEffectsBuffer.CloneTo(l_Vobj.VObjEffects, False)
                    l_ReturnValue = True
            End Select
        End If

        ' Rendering happens before the new screen rectangle is read, because style and effects can
        ' change the object's filled area.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

        ' Reports whether the fill, outline or effects were replaced or reset, as tracked above.
        SetObjectStyle = l_ReturnValue
    End Function

    ''' <summary>
    ''' Wraps the style, mode and link-only flag in an action command and passes it on, so the same
    ''' command object can be stored in history. The link-only flag travels in PropertyChangeParms2.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_NewStyle As Cls2010Styles, ByVal SetNewStyleAs As CtlStylePicker.HookStyleMode, Optional ByVal AddSetObjectStyleToHistory As Boolean = True, Optional ByVal SetStyleOnlyIfObjectIsLinkedToPicker As Boolean = True, Optional ByVal RefreshView As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(l_NewStyle, SetNewStyleAs, SetStyleOnlyIfObjectIsLinkedToPicker)
        ' History recording here follows AddSetObjectStyleToHistory, and the view refresh follows
        ' RefreshView.
        SetObjectStyle = SetObjectStyle(l_ActionCommand, RefreshView, AddSetObjectStyleToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies a style command to every selected object, or to the active object when nothing is
    ''' selected. It then raises events so the style, effects and curves panels can update.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSetObjectStyleToHistory As Boolean = True)
        ' While SelectedArea is set, the function returns before reading the command, adding
        ' history or raising any event.
        If SelectedArea Then Exit Function
        Dim l_NewObjectStyle As Cls2010Styles
        Dim SetObjectStyleMode As CtlStylePicker.HookStyleMode
        Dim SetStyleOnlyIfObjectIsLinkedToPicker As Boolean
        ' The command reuses its generic fields: PropertyChangeParms holds the hook mode and
        ' PropertyChangeParms2 holds the link-only flag.
        With l_ActionCommand
            l_NewObjectStyle = .p_ReleatedActionStyle
            SetObjectStyleMode = .PropertyChangeParms
            SetStyleOnlyIfObjectIsLinkedToPicker = .PropertyChangeParms2
        End With
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_HourGlass As ClsHourGlass
        ' The hourglass is created only when the new style has an enabled effects buffer. Both
        ' parts of the And are evaluated, because VB And does not short-circuit.
        If Not l_NewObjectStyle.PosStyle_RelatedEffectsBuffer Is Nothing And l_NewObjectStyle.PosStyle_RelatedEffectsBuffer_Enabled Then l_HourGlass = New ClsHourGlass

        ' The before-change history entry is added before any object is modified.
        If AddSetObjectStyleToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B, "Change Objects Style", Nothing, False)

        Dim l_GetNextObjPos As Integer = 0
        Dim l_Initialized As Boolean = False

        Dim l_ChangeFlag As Boolean = False
        ' GetNextSelectedObject advances l_GetNextObjPos and sets l_Vobj, so the position must
        ' start at 0 for the walk to begin at the first selected object.
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)
                ' Objects not linked to the style picker are skipped when the link-only flag is
                ' set, but their rectangles still join the refresh region below.
                If SetStyleOnlyIfObjectIsLinkedToPicker And Not l_Vobj.LinkVObjToStylePicker Then
                Else
                    ' Each object is processed with RefreshView False, and the Or accumulates
                    ' whether any object reported a change.
                    l_ChangeFlag = (l_ChangeFlag Or SetObjectStyle(l_Vobj, l_NewObjectStyle, SetObjectStyleMode, False))
                End If
                ' The first rectangle seeds the union, and later ones are merged through
                ' GetTotalRect with the extra border.
                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            ' A single refresh after the loop replaces one refresh per object. The full-view mode
            ' redraws everything, while the other mode restores the displayed image from
            ' PicImgV_Image_Buffer and redraws only the union.
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    ' The image is cleared first, then replaced with a clone of the buffer, so the
                    ' picture box shows a copy rather than the buffer object itself.
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            ' With no selection, an active object that is not linked to the picker is skipped
            ' entirely when the flag is set, jumping to the event step.
            If SetStyleOnlyIfObjectIsLinkedToPicker And Not PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker Then GoTo NoObject
            l_ChangeFlag = (l_ChangeFlag Or SetObjectStyle(PPPImgActiveFrame_ActiveObject, l_NewObjectStyle, SetObjectStyleMode, RefreshView))
        End If
NoObject:
        ' Cross-events are raised only when the new style has enabled effects and something
        ' changed, because only then does the style setter also overwrite the other style.
        If Not l_NewObjectStyle.PosStyle_RelatedEffectsBuffer Is Nothing And l_NewObjectStyle.PosStyle_RelatedEffectsBuffer_Enabled Then

            ' Outline mode with effects also overwrites the fill, so the fill-style event is
            ' raised.
            If SetObjectStyleMode = CtlStylePicker.HookStyleMode.HookToOutlineStyle And l_ChangeFlag Then
                RaiseEvent ActiveSelectedVObjFillStyleChanged()
            End If

            ' Fill mode with effects also overwrites the outline of shapes, so the outline-style
            ' event is raised.
            If SetObjectStyleMode = CtlStylePicker.HookStyleMode.HookToFillStyle And l_ChangeFlag Then
                RaiseEvent ActiveSelectedVObjOutlineStyleChanged()
            End If
        End If

        ' The after-change entry stores the command so the style application can be repeated.
        If AddSetObjectStyleToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Objects Style", l_ActionCommand, False)

        ' These two events are raised on every call that passes the SelectedArea check, whether or
        ' not any object changed.
        RaiseEvent VectorialEffectsChangedViaUserInterface()
        RaiseEvent CurvesPanelNeedsRefresh()

    End Function
#End Region
#Region "Change object Visibility"

    ''' <summary>
    ''' Sets one object's Visible flag and redraws its area. No inner-buffer render is done here.
    ''' </summary>
    Public Sub SetObjectVisibility(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal LayerVisibility As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        ' There is no early exit, so setting the same value still redraws when RefreshView is
        ' True.
        l_Vobj.Visible = LayerVisibility

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs the visibility value into a LayerVisiblility command and delegates, so history can
    ''' store the command.
    ''' </summary>
    Public Function SetObjectVisibility(Optional ByVal LayerVisibility As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerVisiblility, LayerVisibility)
        SetObjectVisibility = SetObjectVisibility(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies the visibility in the command to each selected object, or to the active object when
    ''' there is no selection. The result is always True.
    ''' </summary>
    Public Function SetObjectVisibility(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_GetNextObjPos As Integer = 0
        Dim l_Initialized As Boolean = False

        ' PropertyChangeParms is converted to Boolean here, and the same field carries opacity,
        ' blend mode and mask values in the other command overloads.
        Dim l_LayerVisibility As Boolean = l_ActionCommand.PropertyChangeParms

        ' The history type used here (NoRenderNeed) differs from the clipping and alpha-mask
        ' methods, matching the fact that this setter does not re-render buffers.
        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Toggle Layer Visibility", Nothing, False)

        ' Each object is changed with RefreshView False, and the union of their rectangles is
        ' refreshed once after the loop.
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)
                SetObjectVisibility(l_Vobj, l_LayerVisibility, False)
                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            ' With no selection, the active object refreshes its own area according to
            ' RefreshView.
            SetObjectVisibility(PPPImgActiveFrame_ActiveObject, l_LayerVisibility, RefreshView)
        End If

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Visibility", l_ActionCommand, False)
        ' The layer list is told which single property changed instead of being rebuilt.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerVisiblility)
        SetObjectVisibility = True
    End Function
#End Region
#Region "Change object Opacity"

    ''' <summary>
    ''' Sets one object's fill opacity after passing the value through LimitValue with bounds 0 and
    ''' 100, then redraws its area without re-rendering buffers.
    ''' </summary>
    Public Sub SetObjectOpacity(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal NewOpacity As Integer = 100, Optional ByVal RefreshView As Boolean = True)
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        l_Vobj.FillOpacity = LimitValue(NewOpacity, 0, 100)

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs an absolute opacity into a LayerOpacity command and delegates to the command overload.
    ''' </summary>
    Public Function SetObjectOpacity(Optional ByVal NewOpacity As Integer = 100, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacity, NewOpacity)
        SetObjectOpacity = SetObjectOpacity(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Sets the same absolute opacity on every selected object, or on the active object. Unlike the
    ''' visibility and blend-mode versions, it always returns False.
    ''' </summary>
    Public Function SetObjectOpacity(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_GetNextObjPos As Integer = 0
        Dim l_Initialized As Boolean = False

        ' The opacity is read as Integer from PropertyChangeParms and limited per object by the
        ' single-object setter.
        Dim l_FillOpacity As Integer = l_ActionCommand.PropertyChangeParms

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change", Nothing, False)

        ' The refresh union is built from each object's rectangle after its opacity is set.
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)

                SetObjectOpacity(l_Vobj, l_FillOpacity, False)

                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            SetObjectOpacity(PPPImgActiveFrame_ActiveObject, l_FillOpacity, RefreshView)
        End If

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Opacity Change", l_ActionCommand, False)

        ' The layer-list event is raised after the after-change history entry here, while the
        ' delta version below raises it before.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerOpacity)

        SetObjectOpacity = False
    End Function

    ''' <summary>
    ''' Adds a signed delta to one object's current fill opacity and limits the sum to 0 and 100.
    ''' Example: 90 plus 25 gives 115, which is then passed to LimitValue.
    ''' </summary>
    Public Sub ChangeObjectOpacityByDelta(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal OpacityDelta As Integer = 0, Optional ByVal RefreshView As Boolean = True)
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        Dim l_TempDelta As Long

        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        ' The sum is held in a Long before it is limited.
        l_TempDelta = l_Vobj.FillOpacity + OpacityDelta
        l_Vobj.FillOpacity = LimitValue(l_TempDelta, 0, 100)

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs a signed opacity delta into a LayerOpacityByDelta command and delegates to the command
    ''' overload.
    ''' </summary>
    Public Function ChangeObjectOpacityByDelta(Optional ByVal OpacityDelta As Integer = 0, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacityByDelta, OpacityDelta)
        ChangeObjectOpacityByDelta = ChangeObjectOpacityByDelta(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Shifts each selected object's opacity by the same delta, so objects keep their relative
    ''' difference until a bound is reached. Example: 40 and 70 with -20 become 20 and 50. The
    ''' result is always False.
    ''' </summary>
    Public Function ChangeObjectOpacityByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                               Optional ByVal RefreshView As Boolean = True, _
                               Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_GetNextObjPos As Integer = 0

        Dim l_Initialized As Boolean = False

        ' The delta is signed: negative values lower opacity and positive values raise it.
        Dim l_OpacityDelta As Integer = l_ActionCommand.PropertyChangeParms

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change", Nothing, False)

        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)
                ' Each object's own current opacity is used, so replaying the stored command
                ' shifts again rather than restoring a fixed value.
                ChangeObjectOpacityByDelta(l_Vobj, l_OpacityDelta, False)

                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            ChangeObjectOpacityByDelta(PPPImgActiveFrame_ActiveObject, l_OpacityDelta, RefreshView)
        End If

        ' This event comes before the after-change history entry, the reverse of the order in
        ' SetObjectOpacity.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerOpacity)

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Opacity Change", l_ActionCommand, False)

        ChangeObjectOpacityByDelta = False
    End Function
#End Region
#Region "Change object BlendMode"

    ''' <summary>
    ''' Assigns a blend mode to one object and redraws its area. There is no early exit and no
    ''' buffer re-render.
    ''' </summary>
    Public Sub SetObjectBlendMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal l_NewBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal RefreshView As Boolean = True)
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        l_Vobj.BlendMode = l_NewBlendMode

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs the blend mode into a LayerBlendMode command and delegates to the command overload.
    ''' </summary>
    Public Function SetObjectBlendMode(Optional ByVal l_NewBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerBlendMode, l_NewBlendMode)
        SetObjectBlendMode = SetObjectBlendMode(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies the command's blend mode to each selected object, or to the active object, with one
    ''' combined refresh for a selection. The result is always True.
    ''' </summary>
    Public Function SetObjectBlendMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_GetNextObjPos As Integer = 0
        Dim l_Initialized As Boolean = False

        ' The blend mode arrives in the generic PropertyChangeParms field and is converted to the
        ' VObj_BlendMode enum here.
        Dim l_BlendMode As VObj_BlendMode = l_ActionCommand.PropertyChangeParms

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Change Layer Blend Mode", Nothing, False)

        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)

                SetObjectBlendMode(l_Vobj, l_BlendMode, False)

                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            SetObjectBlendMode(PPPImgActiveFrame_ActiveObject, l_BlendMode, RefreshView)
        End If

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Layer Blend Mode", l_ActionCommand, False)
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerBlendMode)
        SetObjectBlendMode = True
    End Function
#End Region
#Region "Change object AlphaMaskEnabled"

    ''' <summary>
    ''' Turns the object's alpha mask on or off, re-rendering its inner buffers because the mask
    ''' changes the rendered result. Returns immediately when the flag already matches, so no render
    ''' or redraw happens then.
    ''' </summary>
    Public Sub SetObjectAlphaMaskMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AlphaMaskEnbaled As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If l_Vobj.ObjectAlphaMaskEnabled = AlphaMaskEnbaled Then Exit Sub
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        l_Vobj.ObjectAlphaMaskEnabled = AlphaMaskEnbaled

        ' The render must come before the new screen rectangle is read and the region is
        ' refreshed, or the old buffer would be shown.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs the mask flag into a LayerAlphaMaskEnable command and delegates to the command
    ''' overload.
    ''' </summary>
    Public Function SetObjectAlphaMaskMode(Optional ByVal AlphaMaskEnbaled As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerAlphaMaskEnable, AlphaMaskEnbaled)
        SetObjectAlphaMaskMode = SetObjectAlphaMaskMode(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Toggles the alpha mask on each selected object, or on the active object. The result is
    ''' always True.
    ''' </summary>
    Public Function SetObjectAlphaMaskMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_Vobj As Cls2010VectorialObject
        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle

        Dim l_GetNextObjPos As Integer = 0
        Dim l_Initialized As Boolean = False

        Dim l_AlphaMaskEnabled As Boolean = l_ActionCommand.PropertyChangeParms

        ' This uses the RenderNEED history type, like clipping, because this change re-renders
        ' object buffers.
        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Toggle Layer Alpha Mask", Nothing, False)

        If ObjectSelected Then
            Do While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)
                SetObjectAlphaMaskMode(l_Vobj, l_AlphaMaskEnabled, False)

                If Not l_Initialized Then   'First object
                    l_Initialized = True
                    l_TotalRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect Before Modifications
                Else
                    l_TotalRect = GetTotalRect(l_TotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
                End If
            End If
        Else
            ' Objects whose mask flag already matches are skipped inside the setter, but with a
            ' selection their rectangles still join the refresh union.
            SetObjectAlphaMaskMode(PPPImgActiveFrame_ActiveObject, l_AlphaMaskEnabled, RefreshView)
        End If
        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Alpha Mask", l_ActionCommand, False)
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerAlphaMaskEnable)
        SetObjectAlphaMaskMode = True
    End Function
#End Region
#Region "Change object MaskLockMode value"

    ''' <summary>
    ''' Sets one object's mask lock mode and redraws its area. There is no early exit and no buffer
    ''' re-render.
    ''' </summary>
    Public Sub SetObjectMaskLockMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal l_NewLockMaskValue As MaskLockOptions = MaskLockOptions.MaskIs_Unlocked, Optional ByVal RefreshView As Boolean = True)

        Dim l_PreviousScreenRect, l_NewScreenRect, l_TotalRect As Rectangle
        l_PreviousScreenRect = l_Vobj.Get_bmScreenRect      'Get Filled Rect before modifying object

        l_Vobj.MaskLockMode = l_NewLockMaskValue

        If RefreshView Then
            l_NewScreenRect = l_Vobj.Get_bmScreenRect       'Get Filled Rect After modifying object
            l_TotalRect = GetTotalRect(l_PreviousScreenRect, l_NewScreenRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRect), False)
        End If

    End Sub
    ''' <summary>
    ''' Packs the lock mode into a LayerMaskLockMode command and passes it to the command overload
    ''' with the refresh and history flags.
    ''' </summary>
    Public Function SetObjectMaskLockMode(Optional ByVal l_NewLockMaskValue As MaskLockOptions = MaskLockOptions.MaskIs_Unlocked, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerMaskLockMode, l_NewLockMaskValue)
        SetObjectMaskLockMode = SetObjectMaskLockMode(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing

    End Function

#End Region

#End Region

End Class
