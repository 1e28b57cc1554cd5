Imports System.Math

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    Private Sub PicImgV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicImgV.MouseUp
        Dim i As Integer
        Dim k As Double
        Dim m As Double
        Dim noAction As Boolean
        Dim tActn As ClsChangeObjectPropertiesActionCommand
        Dim n As Double
        Dim o As Double
        Dim distV As ClsActionCommand
        Dim srvLoc As String

        Dim q As Double
        Dim r As Double
        Dim psd As Boolean
        Dim pst As Boolean
        Dim s As Double
        Dim tArr() As String
        Dim t As Double
        Dim u As Double
        Dim ObjTyp As Cls2010VectorialObject
        Dim GObjTyp As ClsGroupVObj
        Dim OldBmRect As Rectangle
        Dim NewBmRect As Rectangle
        Dim ObjIdx As Integer
        Dim mSelAreaMode As SelectAreaMode
        Dim x2 As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim mSelAreaMode2 As SelectAreaMode
        Dim CAngle As Double
        Dim DeltaValueH As Double
        Dim DeltaValueW As Double
        Dim dWdth As Double
        Dim dHte As Double
        Dim Ag As Double
        Dim pComp1 As Double
        Dim pComp3 As Double
        Dim pComp4 As Double
        Dim mColor As System.Drawing.Color

        Dim a6 As PointF
        Dim FinalRect As Rectangle
        Dim ShType As Cls2010VectorialObject
        Dim FillStylee As Cls2010Styles

        Dim FillStylee1 As Cls2010Styles
        Dim FillStylee2 As Cls2010Styles
        Dim FillStylee3 As Cls2010Styles
        Dim n2 As Integer
        Dim m2 As Integer
        Dim FillStylee4 As Cls2010Styles
        Dim FillStylee5 As Cls2010Styles
        Dim n6 As Long
        Dim OutlineStylee1 As Cls2010Styles
        Dim OutlineStylee2 As Cls2010Styles
        Dim OutlineStylee3 As Cls2010Styles
        Dim n4 As Integer
        Dim n3R As Integer
        Dim LineLen As Integer
        Dim CurveLen As Integer

        Dim FillStylee11 As Cls2010Styles

        Dim bd As Long
        Dim OpGrp As ClsGroupVObj

        ' While the global sampler is active, this release only switches it off. Nothing below
        ' runs, including the reset of CurrentMouseAction.
        If Glbl_BlobalColorSamplerActive Then
            Glbl_BlobalColorSamplerActive = False
            Exit Sub
        End If

        ' -1 means the click did not pick an object. The text tools further down check this.
        i = -1

        ' Later steps read MouseRealX and MouseRealY, so they are refreshed from the release point
        ' first.
        Call SetMouseRealXY(e.X, e.Y)
        HideObjectInterfaceDuringInteraction = False

        ' The style captured at press time is disposed and cleared on every release.
        If MouseDown_InteractFillStyle IsNot Nothing Then
            MouseDown_InteractFillStyle.Dispose()
        End If

        MouseDown_InteractFillStyle = Nothing

        Select Case l_ActiveEditingTool
            Case EditingToolType.ToolPointer

            Case EditingToolType.ToolZoom
                ' Zoom acts only when no other action is under way. Left zooms in and right zooms
                ' out, around the release point.
                If CurrentMouseAction = MouseActionType.Action_Idle Then

                    If e.Button = System.Windows.Forms.MouseButtons.Left Then

                        Call ZoomIn(MouseRealX, MouseRealY)

                    End If

                    If e.Button = System.Windows.Forms.MouseButtons.Right Then

                        Call ZoomOut(MouseRealX, MouseRealY)

                    End If

                End If

        End Select

        ' Handle codes below 500000 belong to vector objects, codes above 500000 to the
        ' selected-area group, and codes above 600000 to the crop frame. In VB, And binds tighter
        ' than Or, so this block runs only when a handle was engaged, its code is under 500000,
        ' the move/resize interface was drawn, and the action is one of the four listed.
        If (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or (CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection) And Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction) _
           AndAlso (Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And OptionalMouseMoveOrTransformAction < 500000 And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface) Then

            q = 0
            psd = False
            pst = False

            ' The key has the form Kind=ID. tArr(0) tells object from group, and tArr(1) is the
            ' ID.
            tArr = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
            Select Case tArr(0)
                Case "VobjInnerCollection_KeyID"
                    ObjTyp = PPPImgActiveFrame.GetLayerRef(tArr(1))

                    m = ObjTyp.Width
                    k = ObjTyp.Height
                    ' A negative width means the object is mirrored horizontally. The -180 offset
                    ' corrects the swing angle, and psd passes the flip on to clipping and
                    ' resizing.
                    If ObjTyp.Width < 0 Then
                        q = -180
                        psd = True
                    Else
                        q = 0
                        psd = False
                    End If

                    ' pst marks a vertical mirror, which is passed on to clipping and resizing.
                    If ObjTyp.Height < 0 Then
                        pst = True
                    Else
                        pst = False
                    End If


                Case "GroupInnerCollection_KeyID"


                    GObjTyp = PPPImgActiveFrame.GetGroupRef(tArr(1))

                    m = GObjTyp.Width
                    k = GObjTyp.Height


                    If GObjTyp.Width < 0 Then
                        q = -180
                        psd = True
                    Else
                        q = 0
                        psd = False
                    End If

                    If GObjTyp.Height < 0 Then
                        pst = True
                    Else
                        pst = False
                    End If


            End Select


            ' s is how far the pointer has swung around the centre since the press, plus the
            ' mirror offset q. Example: r = 120, press angle 30 and q = -180 give s = -90.
            r = FindAngleDeg((MouseRealX - (MouseInteractedInterfaceAngleCenterX)), (MouseRealY - (MouseInteractedInterfaceAngleCenterY)))
            s = r - (MouseInteractedInterfaceAngle) + q

            ' The release point and the press point are both turned back by the interface angle
            ' around its centre. This makes n and o the drag measured along the object's own
            ' unrotated axes. At angle 0 they equal the plain screen deltas.
            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseRealX, MouseRealY, -MouseInteractedInterfaceAngle, t, u, 0, False)


            n = t
            o = u

            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseDown_RealX, MouseDown_RealY, -MouseInteractedInterfaceAngle, t, u, 0, False)


            n = n - t
            o = o - u

            Select Case OptionalMouseMoveOrTransformAction

                Case ObjectResizeAndMoveModeEnum.MoveObject


                    ' The drag was applied live on each mouse-move, so only the remainder since
                    ' the last mouse-move is applied here.
                    Call MoveObjectCenterByXY(MouseRealX - Last_MouseMove_RealX, MouseRealY - Last_MouseMove_RealY, False, True)

                    tActn = New ClsChangeObjectPropertiesActionCommand

                    ' Undo and redo are recorded as a pair of opposite total offsets. Example: a
                    ' press at (10,10) and a release at (40,25) record (-30,-15) as Change_B and
                    ' (30,15) as Change_A.
                    tActn.SetActionCommand(0, New PointF(0 - (MouseRealX - MouseDown_RealX), 0 - (MouseRealY - MouseDown_RealY)), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)

                    Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Move Objects", tActn, False)

                    tActn = Nothing

                    tActn = New ClsChangeObjectPropertiesActionCommand

                    tActn.SetActionCommand(0, New PointF(MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)

                    Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Objects", tActn, False)

                    tActn = Nothing

                    ' A click with no net movement leaves nothing to undo, so the last history
                    ' entry is dropped.
                    If MouseRealX = MouseDown_RealX And MouseRealY = MouseDown_RealY Then
                        Call RemoveLastHistoryAction()
                    End If

                Case ObjectResizeAndMoveModeEnum.RotateObject, ObjectResizeAndMoveModeEnum.RotateObjectTopRight, ObjectResizeAndMoveModeEnum.RotateObjectTopLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomRight

                    ' For the rotate handles, the angle of the handle's hidden rotate point,
                    ' derived from width m and height k, is subtracted from the swing s.
                    Call RotateObjectByAngle(s - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, m, k), True)

                Case ObjectResizeAndMoveModeEnum.MoveLeftLineEdgePoint


                    ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, 0, 0, True)

                Case ObjectResizeAndMoveModeEnum.MoveRightLineEdgePoint

                    ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, 0, 0, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, True)


                Case ObjectResizeAndMoveModeEnum.ClipObjectLeft, ObjectResizeAndMoveModeEnum.ClipObjectRight, ObjectResizeAndMoveModeEnum.ClipObjectUp, ObjectResizeAndMoveModeEnum.ClipObjectDown

                    ' Clipping applies only to single vector objects. A group key is ignored.
                    If tArr(0) = "VobjInnerCollection_KeyID" Then

                        ObjTyp = PPPImgActiveFrame.GetLayerRef(tArr(1))

                        ObjIdx = PPPImgActiveFrame.GetObjectIndex(ObjTyp)


                        Call ChangeObjectClippings_ByDelta(ObjIdx, n, o, OptionalMouseMoveOrTransformAction, False, True, False, psd, pst, True)
                    End If

                Case ObjectResizeAndMoveModeEnum.EditStyle_Move, ObjectResizeAndMoveModeEnum.EditStyle_Rotate, ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY, ObjectResizeAndMoveModeEnum.EditStyle_ScaleX, ObjectResizeAndMoveModeEnum.EditStyle_ScaleY, ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint


                    If RenderEffectsDuringTransform Then
                        Call RefreshObjectInterface_WitoutRefreshImage(True)
                    Else

                        If tArr(0) = "VobjInnerCollection_KeyID" Then
                            ObjTyp = PPPImgActiveFrame.GetLayerRef(tArr(1))
                            ObjTyp.RenderObjectToInnerBuffers()
                            Call RefresfPartOfViewRect_RefreshObjectRect(ObjTyp, True)

                        End If

                    End If

                    Select Case MouseDown_Interact_StyleTransforMode

                        Case StyleTransformMode.Transform_FillStyle

                            ' The style script is read after the live edit, so the history entry
                            ' holds the edited style.
                            srvLoc = GetSelectedObjectsFillStyleScript(True)
                            distV = New ClsActionCommand
                            distV.SetActionCommand("FillStyleTransform", "Change Objects Style", GeneralActionTypes.CustomHistoryActionSctipt, srvLoc, ExecuteActionMode.DefAutoExecute, 131)
                            srvLoc = ""

                            Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", distV, False)
                            distV = Nothing

                            RaiseEvent ActiveSelectedVObjFillStyleChanged()

                        Case StyleTransformMode.Transform_ShapeOutlineStyle

                            srvLoc = GetSelectedObjectsOutlineStyleScript(True)
                            distV = New ClsActionCommand
                            distV.SetActionCommand("OulineStyleTransform", "Change Objects Style", GeneralActionTypes.CustomHistoryActionSctipt, srvLoc, ExecuteActionMode.DefAutoExecute, 133)
                            srvLoc = ""

                            Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", distV, False)
                            distV = Nothing

                            RaiseEvent ActiveSelectedVObjOutlineStyleChanged()

                        ' Alpha-mask edits record no history entry on release.
                        Case StyleTransformMode.Transform_AlphaMaskStyle

                    End Select

                ' Codes 100000 to 101000 are curve control-point handles. Only single vector
                ' objects, not groups, are edited here.
                Case 100000 To 101000


                    If tArr(0) = "VobjInnerCollection_KeyID" Then

                        ObjTyp = PPPImgActiveFrame.GetLayerRef(tArr(1))

                        ' The new point is its value at press time plus the whole drag in object
                        ' axes, not an increment on its current value.
                        a6.X = OuseDown_CurPValue.X + n
                        a6.Y = OuseDown_CurPValue.Y + o

                        ObjTyp.SetCurvePointRealValue(OuseDown_InteractCurvePointIDX, a6)
                        ObjTyp.RenderObjectToInnerBuffers()

                        Call RefresfPartOfViewRect_RefreshObjectRect(ObjTyp, True)


                        srvLoc = GetSelectedObjectsRenderNEEDPropertiesScript(False)

                        distV = New ClsActionCommand
                        distV.SetActionCommand("CurveControlPointChange", "Curve Point Change", GeneralActionTypes.CustomHistoryActionSctipt, srvLoc, ExecuteActionMode.DefAutoExecute, 111)
                        srvLoc = ""

                        Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", distV, False)
                        distV = Nothing

                    End If


                Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness


                    If tArr(0) = "VobjInnerCollection_KeyID" Then

                        ObjTyp = PPPImgActiveFrame.GetLayerRef(tArr(1))

                        OldBmRect = ObjTyp.Get_bmScreenRect

                        If ObjTyp.ObjectType = SelectionObjectType.type_Shape Then

                            ' Width / Abs(Width) is +1 or -1, so the drag changes the thickness
                            ' the same way whether or not the object is mirrored. Example:
                            ' starting thickness 5, n = 2 and width -100 give 5 - (2 * -1) = 7.
                            ObjTyp.ShapeOutlineW = (MouseDown_SCLineThickness - (n * (ObjTyp.Width / Abs(ObjTyp.Width))))

                        End If


                        If ObjTyp.ObjectType = SelectionObjectType.type_VectorialCurve Then

                            ObjTyp.LineW = (MouseDown_SCLineThickness - (n * (ObjTyp.Width / Abs(ObjTyp.Width))))

                        End If

                        ObjTyp.RenderObjectToInnerBuffers()

                        NewBmRect = ObjTyp.Get_bmScreenRect

                        ' The old and new screen rects are joined, so the area is repainted
                        ' whether the outline grew or shrank.
                        FinalRect = GetTotalRect(OldBmRect, NewBmRect, AdditionalFrameBorderToRefresh)
                        Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(FinalRect), False)
                        srvLoc = GetSelectedObjectsRenderNEEDPropertiesScript(False)

                        distV = New ClsActionCommand
                        distV.SetActionCommand("LineOrCurvePropertyChange", "Line(s)/Curve Property Change", GeneralActionTypes.CustomHistoryActionSctipt, srvLoc, ExecuteActionMode.DefAutoExecute, 111)
                        srvLoc = ""
                        Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", distV, False)
                        distV = Nothing

                    End If


                Case Else

                    ' Any other code under 500000 is a resize handle. n and o are applied as width
                    ' and height deltas along the object's axes.
                    Call ChangeObjectByWiHe_ByDelta(n, o, True, OptionalMouseMoveOrTransformAction, psd, pst, True)

            End Select

            ActiveIntractedObject = InteractObjectType.VectorialObjects
        End If

        If l_ToolAllowsSelectingObjects And Not ActiveEditingTool = EditingToolType.ToolMoveRotateResize Then

            ' Only a click without movement selects here. A drag is handled by the area-selection
            ' steps below.
            If MouseDown_RealX = MouseRealX And MouseDown_RealY = MouseRealY Then
                If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

                    bd = GetFirstVisibleObjectIndex_ViaRealCoards(MouseDown_RealX, MouseDown_RealY, True)

                    ' ModifierKeys must equal exactly Control or exactly Shift. Holding both, or
                    ' adding Alt, counts as neither. i keeps the hit, so no new text is started
                    ' further down.
                    If (System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift) Then
                        i = bd

                    ElseIf ActiveEditingTool = EditingToolType.RegularText Or ActiveEditingTool = EditingToolType.TextOverPath Then
                        ObjTyp = PPPImgActiveFrame.GetLayerRef(bd)
                        If ObjTyp.ObjectType = SelectionObjectType.type_RegularText Or ObjTyp.ObjectType = SelectionObjectType.type_TextOverPath Then
                            i = bd
                        Else
                            noAction = True
                        End If

                    End If

                    If Not noAction Then

                        ' Only an index above 0 selects. Any other value means the click hit
                        ' nothing, and everything is deselected.
                        If bd > 0 Then

                            Call SelectObjectsByIndex(bd, (System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift), True, True, True, True)
                            Call RefreshView(False)

                        Else

                            Call DeselectAllObjectsAndGroups(True, True, True)

                        End If

                    End If

                End If
            End If
        End If

        If CurrentMouseAction = MouseActionType.Action_StandardSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
            ' Both coordinates must differ from the press point, so a purely horizontal or
            ' vertical drag makes no selection.
            If Not MouseDown_RealX = MouseRealX And Not MouseDown_RealY = MouseRealY Then

                mSelAreaMode = SelectAreaMode.StartNewSelection


                ' Subtract is checked after add, so when both apply, from keys or tool settings,
                ' subtract wins.
                If Shift_Pressed Or Tool_StandardSelection_Propetries.SelectionMode = SelectAreaMode.AddToCurrentSelection Then

                    mSelAreaMode = SelectAreaMode.AddToCurrentSelection

                End If

                If Ctrl_Pressed Or Tool_StandardSelection_Propetries.SelectionMode = SelectAreaMode.SubFromCurrentSelection Then

                    mSelAreaMode = SelectAreaMode.SubFromCurrentSelection

                End If

                ' The area is selected only if a preview object exists.
                If SelPriviewObj IsNot Nothing Then
                    PicImgV_Image_Buffer = Nothing
                    ' The corners are clamped to the frame but not ordered, so width and height
                    ' may be negative. Example: on a 200x100 frame, a press at (-20,50) and a
                    ' release at (300,10) give x1 0, y1 50, width 200 and height -40.
                    x1 = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx)
                    y1 = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx)
                    x2 = LimitValue(MouseRealX, 0, ActiveFrameWidthPx)
                    y2 = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
                    SelectShapedArea(x1, (y1), (x2) - (x1), (y2) - (y1), Tool_StandardSelection_Propetries.SelectionShapeLib, Tool_StandardSelection_Propetries.SelectionShapeID, Tool_StandardSelection_Propetries.SelectionAntiAlias, Tool_StandardSelection_Propetries.SelectionShapeFeatherLevel, Tool_StandardSelection_Propetries.SelectionSharpFeather, Tool_StandardSelection_Propetries.SelectionAngle, mSelAreaMode, True)
                    SelPriviewObj = Nothing
                    ActiveIntractedObject = InteractObjectType.SelectedArea
                End If

            End If

        End If


        If CurrentMouseAction = MouseActionType.Action_MagicWandSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

            mSelAreaMode2 = SelectAreaMode.StartNewSelection


            If Shift_Pressed Or Tool_MagicWandSelection_Propetries.WandSelectionMode = SelectAreaMode.AddToCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.AddToCurrentSelection

            End If

            ' As for the standard selection, subtract wins over add.
            If Ctrl_Pressed Or Tool_MagicWandSelection_Propetries.WandSelectionMode = SelectAreaMode.SubFromCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.SubFromCurrentSelection
            End If


            PicImgV_Image_Buffer = Nothing
            ' The wand samples at the release point and runs even when the pointer did not move.
            Call MagicWand_SelectArea((MouseRealX), (MouseRealY), Tool_MagicWandSelection_Propetries.WandMatchMode, Tool_MagicWandSelection_Propetries.WandTolerance, Tool_MagicWandSelection_Propetries.WandAntiAlias, Tool_MagicWandSelection_Propetries.WandFeatherLevel, Tool_MagicWandSelection_Propetries.WandSharpFeather, Tool_MagicWandSelection_Propetries.WandSelectAreaBy, Tool_MagicWandSelection_Propetries.WandSelectMethod, Tool_MagicWandSelection_Propetries.WandCloseHolesTreshHold, mSelAreaMode2, Tool_MagicWandSelection_Propetries.WandSelectContourOnly, True)
            ActiveIntractedObject = InteractObjectType.SelectedArea
        End If


        If CurrentMouseAction = MouseActionType.Action_SuperWandSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

            mSelAreaMode2 = SelectAreaMode.StartNewSelection


            If Shift_Pressed Or Tool_SuperWandSelection_Propetries.WandSelectionMode = SelectAreaMode.AddToCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.AddToCurrentSelection

            End If

            If Ctrl_Pressed Or Tool_SuperWandSelection_Propetries.WandSelectionMode = SelectAreaMode.SubFromCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.SubFromCurrentSelection
            End If


            PicImgV_Image_Buffer = Nothing
            Call MagicWand_SelectArea((MouseRealX), (MouseRealY), Tool_SuperWandSelection_Propetries.WandMatchMode, Tool_SuperWandSelection_Propetries.WandTolerance, Tool_SuperWandSelection_Propetries.WandAntiAlias, Tool_SuperWandSelection_Propetries.WandFeatherLevel, Tool_SuperWandSelection_Propetries.WandSharpFeather, Tool_SuperWandSelection_Propetries.WandSelectAreaBy, Tool_SuperWandSelection_Propetries.WandSelectMethod, Tool_SuperWandSelection_Propetries.WandCloseHolesTreshHold, mSelAreaMode2, Tool_SuperWandSelection_Propetries.WandSelectContourOnly, True)
            ActiveIntractedObject = InteractObjectType.SelectedArea
        End If


        ' UserInteractEnded fires only if a handle was engaged during an action that was under
        ' way.
        If Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And Not CurrentMouseAction = MouseActionType.Action_Idle Then

            RaiseEvent UserInteractEnded(OptionalMouseMoveOrTransformAction)

        End If


        ' Selected-area handles use codes 500001 to 599999. Super Wand is not among the actions
        ' accepted here.
        If OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000 And (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection) Then

            Select Case l_ToolAllowsTransformSelectedAreas

                Case SelectedAreasTransformMode.TransformSelection_Without_Content

                    DeltaValueW = 0
                    psd = False
                    pst = False
                    OpGrp = PPPSelectedAreas_Group

                    dWdth = OpGrp.Width
                    dHte = OpGrp.Height

                    ' A negative width marks a mirrored group. It adds -180 to the swing angle and
                    ' sets psd for the resize.
                    If OpGrp.Width < 0 Then
                        DeltaValueW = -180
                        psd = True
                    Else
                        DeltaValueW = 0
                        psd = False
                    End If

                    If OpGrp.Height < 0 Then
                        pst = True
                    Else
                        pst = False
                    End If


                    Ag = FindAngleDeg((MouseRealX - MouseInteractedInterfaceAngleCenterX), (MouseRealY - MouseInteractedInterfaceAngleCenterY))
                    pComp1 = Ag - MouseInteractedInterfaceAngle + DeltaValueW


                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseRealX, MouseRealY, -MouseInteractedInterfaceAngle, pComp3, pComp4, 0, False)


                    CAngle = pComp3
                    DeltaValueH = pComp4

                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseDown_RealX, MouseDown_RealY, -MouseInteractedInterfaceAngle, pComp3, pComp4, 0, False)

                    CAngle = CAngle - pComp3
                    DeltaValueH = DeltaValueH - pComp4


                    Select Case OptionalMouseMoveOrTransformAction

                        Case ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object

                            ' Moving the group back by the full drag and then forward again leaves
                            ' it where the drag put it. Only the second call passes True.
                            Call MoveSelectedAreaGroupCenterByXY(0 - (MouseRealX - MouseDown_RealX), 0 - (MouseRealY - MouseDown_RealY), False)
                            Call MoveSelectedAreaGroupCenterByXY((MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY), True)

                        Case ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_Object, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomRight

                            Call RotateSelectedAreaGroupByAngle(pComp1 - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, dWdth, dHte), True)

                        Case Else


                            ' Subtracting 500000 maps a selected-area handle onto the matching
                            ' object handle code, so the resize codes are shared.
                            Call ChangeSelectedAreaGrouByWiHe_ByDelta(CAngle, DeltaValueH, True, OptionalMouseMoveOrTransformAction - 500000, psd, pst, True)


                    End Select


                    RefreshViewSelectedAreaBitmap()
                    RefresfALLViewRect(True, True, False)
                    PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = True
                    Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)

                ' Transforming with content does nothing on release.
                Case SelectedAreasTransformMode.TransformSelection_WITH_Content

            End Select

            ActiveIntractedObject = InteractObjectType.SelectedArea
        End If


        If ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop Then

            ' Crop handles use codes 600001 to 699999.
            If OptionalMouseMoveOrTransformAction > 600000 And OptionalMouseMoveOrTransformAction < 700000 Then

                ActiveIntractedObject = InteractObjectType.CropRect

            End If

            ' The whole view is repainted on every release while a crop tool is active.
            RefresfALLViewRect(True, True, False)

        End If


        ' Both branches leave the crop drawing state idle, so a Drawing state never outlives a
        ' release.
        If ActiveEditingTool = EditingToolType.ToolCrop And DrawCropFrameState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_Crop Then


            ActiveIntractedObject = InteractObjectType.CropRect


            DrawCropFrameState = DrawObjectState.DrawIdle

        Else

            DrawCropFrameState = DrawObjectState.DrawIdle

        End If


        ' Both branches leave the leveler state idle. The crop rect is built only after a leveler
        ' drag.
        If ActiveEditingTool = EditingToolType.ToolLevelerCrop And DrawLevelerState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_Leveler Then


            ActiveIntractedObject = InteractObjectType.CropRect

            DrawLevelerState = DrawObjectState.DrawIdle


            ' The tilt is measured in view coordinates (e.X, e.Y), not in real coordinates.
            pComp1 = FindAngleDeg(e.X - MouseDown_ViewX, e.Y - MouseDown_ViewY)
            ' Folding by 90 lets a near-vertical line count like a near-horizontal one. Example:
            ' 100 becomes 10.
            pComp1 = pComp1 Mod 90

            ' Angles past 45 become the small negative tilt toward the next axis. Example: 80
            ' becomes -10. VB Mod keeps the sign, so a negative input stays negative.
            If pComp1 > 45 Then
                pComp1 = -(90 - pComp1)
            End If

            Call CreateAngleBasedCropRect(Math.Round(pComp1, 1), False)

            Call RefresfALLViewRect(True, True, False)

        Else

            DrawLevelerState = DrawObjectState.DrawIdle

        End If


        If ActiveEditingTool = EditingToolType.ToolLine And DrawLineState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            DrawLineState = DrawObjectState.DrawIdle

            ' LineLen is an Integer, so the length is rounded. A line of 3 or less only repaints
            ' the view and creates nothing. Example: a drag of (3,2) is 3.61, rounds to 4, and
            ' creates a line. The end point is the last mouse-move position, as in the preview,
            ' not the release point.
            LineLen = Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

            If LineLen > 3 Then

                FillStylee = New Cls2010Styles(True)

                ' The left button asks the host for the fill style, any other button for the
                ' outline style. Both requests fill the same style object.
                If e.Button = System.Windows.Forms.MouseButtons.Left Then

                    RaiseEvent FillStyleNeeded(FillStylee)

                Else

                    RaiseEvent OutlineStyleNeeded(FillStylee)

                End If


                If DrawnObjPrev IsNot Nothing Then

                    DrawVectorialLine(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), FillStylee, Switch_DrawLinesCuvesMode)
                    DrawnObjPrev = Nothing

                    ActiveIntractedObject = InteractObjectType.VectorialObjects

                End If


            Else

                Call RefresfALLViewRect(False, True, False)

            End If

        Else

            DrawLineState = DrawObjectState.DrawIdle

        End If


        If (ActiveEditingTool = EditingToolType.ToolCurve Or ActiveEditingTool = EditingToolType.ToolContLines Or ActiveEditingTool = EditingToolType.ToolCustomShape) And DrawCurveState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            DrawCurveState = DrawObjectState.DrawIdle

            ' As with lines, a curve of rounded length 3 or less creates nothing and only
            ' repaints.
            CurveLen = Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

            If CurveLen > 3 Then

                If DrawnObjPrev IsNot Nothing Then

                    If ActiveEditingTool = EditingToolType.ToolCustomShape Then


                        FillStylee1 = New Cls2010Styles(True)
                        FillStylee2 = New Cls2010Styles(True)

                        ' With the left button FillStylee1 gets the fill and FillStylee2 the
                        ' outline. Any other button swaps them.
                        If e.Button = System.Windows.Forms.MouseButtons.Left Then

                            RaiseEvent FillStyleNeeded(FillStylee1)

                            RaiseEvent OutlineStyleNeeded(FillStylee2)

                        Else

                            RaiseEvent FillStyleNeeded(FillStylee2)

                            RaiseEvent OutlineStyleNeeded(FillStylee1)

                        End If

                        DrawVectorialCurve(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), FillStylee1, True, True, FillStylee2, Switch_DrawLinesCuvesMode)

                    Else

                        FillStylee3 = New Cls2010Styles(True)

                        If e.Button = System.Windows.Forms.MouseButtons.Left Then

                            RaiseEvent FillStyleNeeded(FillStylee3)

                        Else

                            RaiseEvent OutlineStyleNeeded(FillStylee3)

                        End If
                        DrawVectorialCurve(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), FillStylee3, (IIf(ActiveEditingTool = EditingToolType.ToolContLines, True, False)), False, Nothing, Switch_DrawLinesCuvesMode)

                    End If

                    DrawnObjPrev = Nothing

                    ActiveIntractedObject = InteractObjectType.VectorialObjects

                End If


            Else

                Call RefresfALLViewRect(False, True, False)

            End If

        Else

            DrawCurveState = DrawObjectState.DrawIdle

        End If


        If ActiveEditingTool = EditingToolType.ToolShape And DrawShapeState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            DrawShapeState = DrawObjectState.DrawIdle

            n3R = (Last_MouseMove_RealX - MouseDown_RealX)
            n2 = (Last_MouseMove_RealY - MouseDown_RealY)


            If DrawnObjPrev.ShapeLibrary = pathType.Geometric Then
                If DrawnObjPrev.ShapeID = 1 Or DrawnObjPrev.ShapeID = 3 Then

                    ' Geometric shapes 1 and 3 are forced square, with a side of 0.707 times the
                    ' drag diagonal. Example: a drag of (30,40) has diagonal 50, giving 35.35,
                    ' stored as 35 in a Long. The side is never negative, so these shapes extend
                    ' right and down from the press point whatever the drag direction.
                    n6 = 0.707 * Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

                    n3R = n6
                    n2 = n6

                End If
            End If

            ' A shape is created if either side exceeds 3. Otherwise the view is only repainted.
            If Abs(n3R) > 3 Or Abs(n2) > 3 Then

                OutlineStylee1 = New Cls2010Styles(True)
                OutlineStylee2 = New Cls2010Styles(True)



                If e.Button = System.Windows.Forms.MouseButtons.Left Then
                    RaiseEvent FillStyleNeeded(OutlineStylee1)
                    RaiseEvent OutlineStyleNeeded(OutlineStylee2)
                Else
                    RaiseEvent FillStyleNeeded(OutlineStylee2)
                    RaiseEvent OutlineStyleNeeded(OutlineStylee1)
                End If

                If DrawnObjPrev IsNot Nothing Then
                    DrawVectorialShape(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (n3R), (n2), OutlineStylee1, OutlineStylee2, Switch_DrawShapesMode)


                    DrawnObjPrev = Nothing

                    ActiveIntractedObject = InteractObjectType.VectorialObjects
                End If
            Else

                Call RefresfALLViewRect(False, True, False)


            End If

        Else

            DrawShapeState = DrawObjectState.DrawIdle

        End If


        ' A new text box is made only when i is still -1, so clicking an existing text object
        ' never starts another. Text has no minimum size.
        If ActiveEditingTool = EditingToolType.RegularText And DrawRTFTextState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing AndAlso i = -1 Then

            DrawRTFTextState = DrawObjectState.DrawIdle

            n4 = (Last_MouseMove_RealX - MouseDown_RealX)
            n3R = (Last_MouseMove_RealY - MouseDown_RealY)

            OutlineStylee3 = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                RaiseEvent FillStyleNeeded(OutlineStylee3)
            Else
                RaiseEvent OutlineStyleNeeded(OutlineStylee3)
            End If

            If DrawnObjPrev IsNot Nothing Then
                DrawVectorialRTFText(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (n4), (n3R), OutlineStylee3)


                DrawnObjPrev = Nothing

                ActiveIntractedObject = InteractObjectType.VectorialObjects
            End If

        Else

            DrawRTFTextState = DrawObjectState.DrawIdle

        End If


        ' As for regular text, a new path text is made only when the click picked no object.
        If ActiveEditingTool = EditingToolType.TextOverPath And DrawTextOverPathState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing AndAlso i = -1 Then

            DrawTextOverPathState = DrawObjectState.DrawIdle


            m2 = (Last_MouseMove_RealX - MouseDown_RealX)
            n2 = (Last_MouseMove_RealY - MouseDown_RealY)


            FillStylee4 = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                RaiseEvent FillStyleNeeded(FillStylee4)

            Else

                RaiseEvent OutlineStyleNeeded(FillStylee4)

            End If

            If DrawnObjPrev IsNot Nothing Then
                DrawVectorialTextOverPath(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (m2), (n2), FillStylee4)

                DrawnObjPrev = Nothing

                ActiveIntractedObject = InteractObjectType.VectorialObjects

            End If


        Else

            DrawTextOverPathState = DrawObjectState.DrawIdle

        End If

        ' Fill runs only on a click with no action under way and inside the paintable area. The
        ' host supplies ShType through the event, and its feather, opacity, density and blend mode
        ' drive the fill.
        If ActiveEditingTool = EditingToolType.ToolFloodFill And CurrentMouseAction = MouseActionType.Action_Idle And l_MouseInsidePaintableArea Then


            FillStylee5 = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                RaiseEvent FillStyleNeeded(FillStylee5)

            Else

                RaiseEvent OutlineStyleNeeded(FillStylee5)

            End If

            RaiseEvent FloodOrMagicFillObjectdNeeded(ShType)

            FloodFillPaintArea(MouseRealX, MouseRealY, Tool_FloodFill_Propetries.WandMatchMode, Tool_FloodFill_Propetries.WandTolerance, Tool_FloodFill_Propetries.WandAntiAlias, CInt(ShType.Feather), ShType.SharpFeather, Tool_FloodFill_Propetries.WandSelectAreaBy, Tool_FloodFill_Propetries.WandSelectMethod, Tool_FloodFill_Propetries.WandCloseHolesTreshHold, Tool_FloodFill_Propetries.WandSelectContourOnly, FillStylee5, CInt((ShType.FillOpacity)), CInt((ShType.Density)), (ShType.BlendMode), Tool_FloodFill_Propetries.FillAsContinuesPattren, True)


        End If

        ' Same steps as flood fill, with the magic-fill tool settings.
        If ActiveEditingTool = EditingToolType.ToolMagicFill And CurrentMouseAction = MouseActionType.Action_Idle And l_MouseInsidePaintableArea Then


            FillStylee11 = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                RaiseEvent FillStyleNeeded(FillStylee11)
            Else
                RaiseEvent OutlineStyleNeeded(FillStylee11)
            End If

            RaiseEvent FloodOrMagicFillObjectdNeeded(ShType)


            FloodFillPaintArea(MouseRealX, MouseRealY, Tool_MagicFill_Propetries.WandMatchMode, Tool_MagicFill_Propetries.WandTolerance, Tool_MagicFill_Propetries.WandAntiAlias, CInt(ShType.Feather), ShType.SharpFeather, Tool_MagicFill_Propetries.WandSelectAreaBy, Tool_MagicFill_Propetries.WandSelectMethod, Tool_MagicFill_Propetries.WandCloseHolesTreshHold, Tool_MagicFill_Propetries.WandSelectContourOnly, FillStylee11, CInt((ShType.FillOpacity)), CInt((ShType.Density)), (ShType.BlendMode), Tool_MagicFill_Propetries.FillAsContinuesPattren, True)

        End If

        If ActiveEditingTool = EditingToolType.ToolColorSampler And CurrentMouseAction = MouseActionType.Action_Idle Then


            mColor = SampleColorAt(MouseRealX, MouseRealY, Tool_Sampler_Properties.Tool_SamplerCommon_SampleAllLayers, Tool_Sampler_Properties.Tool_SamplerCommon_SampleWithAlphaChannel)

            ' The second argument is True for any button other than left.
            RaiseEvent ColorSamplerPicked(mColor, IIf(e.Button = System.Windows.Forms.MouseButtons.Left, False, True))
        End If

        Call RestoreSelectionAnimationAfterUserInteractFinished()
        Call EnableRtfTextEditingAfterSelectingObject()

        ' CurrentMouseAction is reset only after every step above has read it.
        CurrentMouseAction = MouseActionType.Action_Idle

        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)

        RaiseEvent RefeshParentToolbars()

    End Sub


End Class
