' Finishes on mouse release whatever the press and the drags began. It commits moves, rotations,
' resizes, clips, style edits, curve-point edits and line thickness changes of the active vector
' object, and turns a still click into object selection. It also builds rectangle and wand
' selections, transforms the selected-area group, finalises crop and leveler rectangles, creates
' drawn lines, curves, shapes and text, and runs flood fill, magic fill and colour sampling. It
' works from state left by the press and move handlers: MouseDown_RealX/Y, Last_MouseMove_RealX/Y,
' CurrentMouseAction, OptionalMouseMoveOrTransformAction and its related object or group key.
' Handle codes below 500000 belong to vector objects, codes between 500000 and 600000 to the
' selected-area group, and codes between 600000 and 700000 to the crop rectangle. Events ask the
' host for styles and fill settings and report when interaction ends, and at the end
' CurrentMouseAction is set back to idle.
Imports System.Math

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The blocks below are independent If statements run in order, so one release can pass through
    ''' several of them. Each drawing block puts its own Draw...State back to DrawIdle in its Else
    ''' branch, so no drawing state stays at Drawing after a release that reaches those blocks.
    ''' </summary>
    Private Sub PicImgV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicImgV.MouseUp
        Dim i As Integer
        Dim ObjHeight As Double
        Dim ObjWidth As Double
        Dim noAction As Boolean
        Dim MoveActionCommand As ClsChangeObjectPropertiesActionCommand
        Dim DragDeltaX As Double
        Dim DragDeltaY As Double
        Dim HistoryActionCommand As ClsActionCommand
        Dim HistoryScript As String

        Dim FlipAngleOffset As Double
        Dim PointerAngle As Double
        Dim NegativeWi As Boolean
        Dim NegativeHe As Boolean
        Dim SwingAngle As Double
        Dim KeyParts() As String
        Dim RotatedX As Double
        Dim RotatedY As Double
        Dim LayerObject As Cls2010VectorialObject
        Dim GroupObject As ClsGroupVObj
        Dim OldBmRect As Rectangle
        Dim NewBmRect As Rectangle
        Dim ObjIdx As Integer
        Dim mSelAreaMode As SelectAreaMode
        Dim x2 As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim mSelAreaMode2 As SelectAreaMode
        Dim DeltaValueW As Double
        Dim DeltaValueH As Double
        Dim SelAreaFlipAngleOffset As Double
        Dim dWdth As Double
        Dim dHte As Double
        Dim SelAreaPointerAngle As Double
        Dim RotationAngle As Double
        Dim SelAreaRotatedX As Double
        Dim SelAreaRotatedY As Double
        Dim SampledColor As System.Drawing.Color

        Dim NewCurvePoint As PointF
        Dim FinalRect As Rectangle
        Dim FillToolProperties As Cls2010VectorialObject
        Dim LineStyle As Cls2010Styles

        Dim CustomShapeFillStyle As Cls2010Styles
        Dim CustomShapeOutlineStyle As Cls2010Styles
        Dim CurveLineStyle As Cls2010Styles
        Dim ShapeHe, PathTextHe As Integer
        Dim PathTextWi As Integer
        Dim PathTextFillStyle As Cls2010Styles
        Dim FloodFillStyle As Cls2010Styles
        Dim SquareSide As Long
        Dim ShapeFillStyle As Cls2010Styles
        Dim ShapeOutlineStyle As Cls2010Styles
        Dim TextFillStyle As Cls2010Styles
        Dim TextWi As Integer
        Dim ShapeWi, TextHe As Integer
        Dim LineLen As Integer
        Dim CurveLen As Integer

        Dim MagicFillStyle As Cls2010Styles

        Dim HitObjectIndex As Long
        Dim SelAreaGroup As ClsGroupVObj

        ' While the global colour sampler is active, a release only switches it off and leaves at
        ' once. Every later step is skipped, including the reset of CurrentMouseAction to idle at
        ' the end.
        If Glbl_BlobalColorSamplerActive Then
            Glbl_BlobalColorSamplerActive = False
            Exit Sub
        End If

        ' i stays -1 unless the click-to-select block below records a hit object in it. The
        ' text-drawing blocks run only while i is -1, so a click that lands on an existing text
        ' object, or a Ctrl or Shift click on any object, creates no new text.
        i = -1

        ' The release position goes through SetMouseRealXY before any branch runs, and from here
        ' on the branches work with MouseRealX and MouseRealY.
        Call SetMouseRealXY(e.X, e.Y)
        HideObjectInterfaceDuringInteraction = False

        ' The fill style captured at press time is disposed here. The field is then set to
        ' Nothing, so no later code reaches the disposed object.
        If MouseDown_InteractFillStyle IsNot Nothing Then
            MouseDown_InteractFillStyle.Dispose()
        End If

        MouseDown_InteractFillStyle = Nothing

        ' The pointer tool does nothing here. The zoom tool acts only on a plain click, with no
        ' action under way: the left button zooms in and the right button zooms out, both around
        ' the release point.
        Select Case l_ActiveEditingTool
            Case EditingToolType.ToolPointer

            Case EditingToolType.ToolZoom
                If CurrentMouseAction = MouseActionType.Action_Idle Then

                    If e.Button = System.Windows.Forms.MouseButtons.Left Then

                        Call ZoomIn(MouseRealX, MouseRealY)

                    End If

                    If e.Button = System.Windows.Forms.MouseButtons.Right Then

                        Call ZoomOut(MouseRealX, MouseRealY)

                    End If

                End If

        End Select

        ' In VB And binds tighter than Or, so the first part reads as MoveRotateResize, or one of
        ' the three selection actions with a handle code set. Taken with the AndAlso part, the
        ' block runs only when a handle code below 500000 is set and the object interface was
        ' drawn. Selected-area codes (500000 and up) are left to the block further down.
        If (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or (CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection) And Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction) _
           AndAlso (Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And OptionalMouseMoveOrTransformAction < 500000 And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface) Then

            FlipAngleOffset = 0
            NegativeWi = False
            NegativeHe = False

            ' The key has the form Kind=ID. KeyParts(0) tells object from group, and KeyParts(1) is
            ' the ID.
            KeyParts = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
            ' When the key's kind matches neither case, ObjWidth and ObjHeight stay 0 and both
            ' mirror flags stay False.
            Select Case KeyParts(0)
                Case "VobjInnerCollection_KeyID"
                    LayerObject = PPPImgActiveFrame.GetLayerRef(KeyParts(1))

                    ObjWidth = LayerObject.Width
                    ObjHeight = LayerObject.Height
                    ' A negative width means the object is mirrored horizontally. The -180 offset
                    ' corrects the swing angle, and NegativeWi passes the flip on to clipping and
                    ' resizing.
                    If LayerObject.Width < 0 Then
                        FlipAngleOffset = -180
                        NegativeWi = True
                    Else
                        FlipAngleOffset = 0
                        NegativeWi = False
                    End If

                    ' NegativeHe marks a vertical mirror, which is passed on to clipping and resizing.
                    If LayerObject.Height < 0 Then
                        NegativeHe = True
                    Else
                        NegativeHe = False
                    End If


                ' A group is handled like a single object. Its signed Width and Height give the
                ' size and the mirror flags used by the rotate and resize branches.
                Case "GroupInnerCollection_KeyID"


                    GroupObject = PPPImgActiveFrame.GetGroupRef(KeyParts(1))

                    ObjWidth = GroupObject.Width
                    ObjHeight = GroupObject.Height


                    If GroupObject.Width < 0 Then
                        FlipAngleOffset = -180
                        NegativeWi = True
                    Else
                        FlipAngleOffset = 0
                        NegativeWi = False
                    End If

                    If GroupObject.Height < 0 Then
                        NegativeHe = True
                    Else
                        NegativeHe = False
                    End If


            End Select


            ' SwingAngle is how far the pointer has swung around the centre since the press, plus
            ' the mirror offset FlipAngleOffset. Example: PointerAngle = 120, press angle 30 and
            ' FlipAngleOffset = -180 give SwingAngle = -90.
            PointerAngle = FindAngleDeg((MouseRealX - (MouseInteractedInterfaceAngleCenterX)), (MouseRealY - (MouseInteractedInterfaceAngleCenterY)))
            SwingAngle = PointerAngle - (MouseInteractedInterfaceAngle) + FlipAngleOffset

            ' The release point and the press point are both turned back by the interface angle
            ' around its centre. This makes DragDeltaX and DragDeltaY the drag measured along the
            ' object's own unrotated axes. At angle 0 they equal the plain screen deltas.
            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseRealX, MouseRealY, -MouseInteractedInterfaceAngle, RotatedX, RotatedY, 0, False)


            DragDeltaX = RotatedX
            DragDeltaY = RotatedY

            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseDown_RealX, MouseDown_RealY, -MouseInteractedInterfaceAngle, RotatedX, RotatedY, 0, False)


            ' Worked example at interface angle 0: a press at (10,10) and a release at (25,12)
            ' give DragDeltaX = 15 and DragDeltaY = 2.
            DragDeltaX = DragDeltaX - RotatedX
            DragDeltaY = DragDeltaY - RotatedY

            Select Case OptionalMouseMoveOrTransformAction

                ' The move branch does not use the rotated deltas. It works with plain screen
                ' offsets.
                Case ObjectResizeAndMoveModeEnum.MoveObject


                    ' During the drag the object has already been moved up to the last mouse-move
                    ' point. This call adds only the short distance from there to the release
                    ' point.
                    Call MoveObjectCenterByXY(MouseRealX - Last_MouseMove_RealX, MouseRealY - Last_MouseMove_RealY, False, True)

                    MoveActionCommand = New ClsChangeObjectPropertiesActionCommand

                    ' Two history commands are stored: the reverse offset as Change_B and the
                    ' forward offset as Change_A. Example: press (100,50), release (130,40) gives
                    ' (-30,10) for Change_B and (30,-10) for Change_A.
                    MoveActionCommand.SetActionCommand(0, New PointF(0 - (MouseRealX - MouseDown_RealX), 0 - (MouseRealY - MouseDown_RealY)), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)

                    Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Move Objects", MoveActionCommand, False)

                    MoveActionCommand = Nothing

                    MoveActionCommand = New ClsChangeObjectPropertiesActionCommand

                    MoveActionCommand.SetActionCommand(0, New PointF(MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)

                    Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Objects", MoveActionCommand, False)

                    MoveActionCommand = Nothing

                    ' A release exactly at the press point means a zero move, so
                    ' RemoveLastHistoryAction drops what was just added to history.
                    If MouseRealX = MouseDown_RealX And MouseRealY = MouseDown_RealY Then
                        Call RemoveLastHistoryAction()
                    End If

                Case ObjectResizeAndMoveModeEnum.RotateObject, ObjectResizeAndMoveModeEnum.RotateObjectTopRight, ObjectResizeAndMoveModeEnum.RotateObjectTopLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomRight

                    ' For the rotate handles, the angle of the handle's hidden rotate point,
                    ' derived from ObjWidth and ObjHeight, is subtracted from SwingAngle.
                    Call RotateObjectByAngle(SwingAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, ObjWidth, ObjHeight), True)

                ' Line end points are moved by the plain screen drag, not the rotated deltas. The
                ' left handle changes X1/Y1 and the right handle changes X2/Y2, and the other pair
                ' gets 0.
                Case ObjectResizeAndMoveModeEnum.MoveLeftLineEdgePoint


                    ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, 0, 0, True)

                Case ObjectResizeAndMoveModeEnum.MoveRightLineEdgePoint

                    ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, 0, 0, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, True)


                ' Clipping applies only to single layer objects, so a group key does nothing here.
                ' The rotated deltas and the mirror flags go to ChangeObjectClippings_ByDelta,
                ' which uses them to work out which edge moves and in which direction.
                Case ObjectResizeAndMoveModeEnum.ClipObjectLeft, ObjectResizeAndMoveModeEnum.ClipObjectRight, ObjectResizeAndMoveModeEnum.ClipObjectUp, ObjectResizeAndMoveModeEnum.ClipObjectDown

                    If KeyParts(0) = "VobjInnerCollection_KeyID" Then

                        LayerObject = PPPImgActiveFrame.GetLayerRef(KeyParts(1))

                        ObjIdx = PPPImgActiveFrame.GetObjectIndex(LayerObject)


                        Call ChangeObjectClippings_ByDelta(ObjIdx, DragDeltaX, DragDeltaY, OptionalMouseMoveOrTransformAction, False, True, False, NegativeWi, NegativeHe, True)
                    End If

                ' When effects were already rendered during the drag, only the interface is
                ' refreshed. Otherwise a layer object is re-rendered into its buffers and its
                ' screen rectangle is redrawn. A group key gets no re-render in this branch.
                Case ObjectResizeAndMoveModeEnum.EditStyle_Move, ObjectResizeAndMoveModeEnum.EditStyle_Rotate, ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY, ObjectResizeAndMoveModeEnum.EditStyle_ScaleX, ObjectResizeAndMoveModeEnum.EditStyle_ScaleY, ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint


                    If RenderEffectsDuringTransform Then
                        Call RefreshObjectInterface_WitoutRefreshImage(True)
                    Else

                        If KeyParts(0) = "VobjInnerCollection_KeyID" Then
                            LayerObject = PPPImgActiveFrame.GetLayerRef(KeyParts(1))
                            LayerObject.RenderObjectToInnerBuffers()
                            Call RefresfPartOfViewRect_RefreshObjectRect(LayerObject, True)

                        End If

                    End If

                    ' A history entry is recorded only for fill and outline transforms. The
                    ' alpha-mask mode records nothing and raises no event.
                    Select Case MouseDown_Interact_StyleTransforMode

                        Case StyleTransformMode.Transform_FillStyle

                            ' The script is taken from the selected objects after the change, so
                            ' the history entry holds their new fill state. HistoryScript is
                            ' cleared right after it is handed to the command.
                            HistoryScript = GetSelectedObjectsFillStyleScript(True)
                            HistoryActionCommand = New ClsActionCommand
                            HistoryActionCommand.SetActionCommand("FillStyleTransform", "Change Objects Style", GeneralActionTypes.CustomHistoryActionSctipt, HistoryScript, ExecuteActionMode.DefAutoExecute, 131)
                            HistoryScript = ""

                            Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", HistoryActionCommand, False)
                            HistoryActionCommand = Nothing

                            RaiseEvent ActiveSelectedVObjFillStyleChanged()

                        Case StyleTransformMode.Transform_ShapeOutlineStyle

                            ' This follows the same steps as the fill case, but the outline script
                            ' is captured and ActiveSelectedVObjOutlineStyleChanged is raised
                            ' instead.
                            HistoryScript = GetSelectedObjectsOutlineStyleScript(True)
                            HistoryActionCommand = New ClsActionCommand
                            HistoryActionCommand.SetActionCommand("OulineStyleTransform", "Change Objects Style", GeneralActionTypes.CustomHistoryActionSctipt, HistoryScript, ExecuteActionMode.DefAutoExecute, 133)
                            HistoryScript = ""

                            Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", HistoryActionCommand, False)
                            HistoryActionCommand = Nothing

                            RaiseEvent ActiveSelectedVObjOutlineStyleChanged()

                        Case StyleTransformMode.Transform_AlphaMaskStyle

                    End Select

                ' Each code from CurvePoint1 to CurvePoint1000 is a curve-point handle. The point
                ' being edited is OuseDown_InteractCurvePointIDX, which was stored at press time.
                Case ObjectResizeAndMoveModeEnum.CurvePoint1 To ObjectResizeAndMoveModeEnum.CurvePoint1000


                    If KeyParts(0) = "VobjInnerCollection_KeyID" Then

                        LayerObject = PPPImgActiveFrame.GetLayerRef(KeyParts(1))

                        ' The new point is the press-time value plus the drag along the object's
                        ' axes. Example: a stored point (40,60) with DragDeltaX = 5 and DragDeltaY
                        ' = -3 becomes (45,57).
                        NewCurvePoint.X = OuseDown_CurPValue.X + DragDeltaX
                        NewCurvePoint.Y = OuseDown_CurPValue.Y + DragDeltaY

                        LayerObject.SetCurvePointRealValue(OuseDown_InteractCurvePointIDX, NewCurvePoint)
                        LayerObject.RenderObjectToInnerBuffers()

                        Call RefresfPartOfViewRect_RefreshObjectRect(LayerObject, True)


                        ' The history script is captured after the point is set and rendered, so
                        ' the entry records the edited curve.
                        HistoryScript = GetSelectedObjectsRenderNEEDPropertiesScript(False)

                        HistoryActionCommand = New ClsActionCommand
                        HistoryActionCommand.SetActionCommand("CurveControlPointChange", "Curve Point Change", GeneralActionTypes.CustomHistoryActionSctipt, HistoryScript, ExecuteActionMode.DefAutoExecute, 111)
                        HistoryScript = ""

                        Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", HistoryActionCommand, False)
                        HistoryActionCommand = Nothing

                    End If


                ' Only layer objects are handled. Shapes change their outline width and vector
                ' curves their line width, and other object types are re-rendered unchanged.
                Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness


                    If KeyParts(0) = "VobjInnerCollection_KeyID" Then

                        LayerObject = PPPImgActiveFrame.GetLayerRef(KeyParts(1))

                        ' The screen rectangle is read before the change so the redraw can cover
                        ' both the old extent and the new one. A thinner outline would otherwise
                        ' leave old pixels visible.
                        OldBmRect = LayerObject.Get_bmScreenRect

                        If LayerObject.ObjectType = SelectionObjectType.type_Shape Then

                            ' Width / Abs(Width) is +1 or -1, so the drag changes the thickness
                            ' the same way whether or not the object is mirrored. Example:
                            ' starting thickness 5, DragDeltaX = 2 and width -100 give 5 - (2 * -1) = 7.
                            LayerObject.ShapeOutlineW = (MouseDown_SCLineThickness - (DragDeltaX * (LayerObject.Width / Abs(LayerObject.Width))))

                        End If


                        If LayerObject.ObjectType = SelectionObjectType.type_VectorialCurve Then

                            ' This uses the same formula as the shape outline and the same
                            ' press-time starting thickness, MouseDown_SCLineThickness.
                            LayerObject.LineW = (MouseDown_SCLineThickness - (DragDeltaX * (LayerObject.Width / Abs(LayerObject.Width))))

                        End If

                        LayerObject.RenderObjectToInnerBuffers()

                        NewBmRect = LayerObject.Get_bmScreenRect

                        ' The redraw area is the old rectangle and the new rectangle combined with
                        ' an extra border, then limited to the view.
                        FinalRect = GetTotalRect(OldBmRect, NewBmRect, AdditionalFrameBorderToRefresh)
                        Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(FinalRect), False)
                        HistoryScript = GetSelectedObjectsRenderNEEDPropertiesScript(False)

                        HistoryActionCommand = New ClsActionCommand
                        HistoryActionCommand.SetActionCommand("LineOrCurvePropertyChange", "Line(s)/Curve Property Change", GeneralActionTypes.CustomHistoryActionSctipt, HistoryScript, ExecuteActionMode.DefAutoExecute, 111)
                        HistoryScript = ""
                        Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", HistoryActionCommand, False)
                        HistoryActionCommand = Nothing

                    End If


                Case Else

                    ' Any other code under 500000 is a resize handle. DragDeltaX and DragDeltaY are
                    ' applied as width and height deltas along the object's axes.
                    Call ChangeObjectByWiHe_ByDelta(DragDeltaX, DragDeltaY, True, OptionalMouseMoveOrTransformAction, NegativeWi, NegativeHe, True)

            End Select

            ' Any handle release on an object marks vector objects as the last thing interacted
            ' with.
            ActiveIntractedObject = InteractObjectType.VectorialObjects
        End If

        ' Click-to-select runs only when the press and release share a point and no handle was
        ' hit. The MoveRotateResize tool never selects this way.
        If l_ToolAllowsSelectingObjects And Not ActiveEditingTool = EditingToolType.ToolMoveRotateResize Then

            If MouseDown_RealX = MouseRealX And MouseDown_RealY = MouseRealY Then
                If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

                    ' The hit test uses the press point. An index above 0 is treated as a hit, and
                    ' 0 or less as empty canvas.
                    HitObjectIndex = GetFirstVisibleObjectIndex_ViaRealCoards(MouseDown_RealX, MouseDown_RealY, True)

                    ' ModifierKeys must equal exactly Control or exactly Shift, so a press of both
                    ' keys at once is not taken as a modifier click.
                    If (System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift) Then
                        i = HitObjectIndex

                    ElseIf ActiveEditingTool = EditingToolType.RegularText Or ActiveEditingTool = EditingToolType.TextOverPath Then
                        LayerObject = PPPImgActiveFrame.GetLayerRef(HitObjectIndex)
                        If LayerObject.ObjectType = SelectionObjectType.type_RegularText Or LayerObject.ObjectType = SelectionObjectType.type_TextOverPath Then
                            i = HitObjectIndex
                        Else
                            noAction = True
                        End If

                    End If

                    If Not noAction Then

                        If HitObjectIndex > 0 Then

                            ' The second argument is True only when Ctrl or Shift alone is held.
                            Call SelectObjectsByIndex(HitObjectIndex, (System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift), True, True, True, True)
                            Call RefreshView(False)

                        Else

                            ' A click on empty canvas, with the index at 0 or less, clears every
                            ' object and group selection.
                            Call DeselectAllObjectsAndGroups(True, True, True)

                        End If

                    End If

                End If
            End If
        End If

        ' The rectangle selection is built only when both X and Y differ between press and
        ' release. A purely horizontal or vertical drag makes no selection.
        If CurrentMouseAction = MouseActionType.Action_StandardSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
            If Not MouseDown_RealX = MouseRealX And Not MouseDown_RealY = MouseRealY Then

                mSelAreaMode = SelectAreaMode.StartNewSelection


                ' Shift or the tool setting chooses add, and Ctrl or the tool setting chooses
                ' subtract. Subtract is checked last, so it wins when both apply.
                If Shift_Pressed Or Tool_StandardSelection_Propetries.SelectionMode = SelectAreaMode.AddToCurrentSelection Then

                    mSelAreaMode = SelectAreaMode.AddToCurrentSelection

                End If

                If Ctrl_Pressed Or Tool_StandardSelection_Propetries.SelectionMode = SelectAreaMode.SubFromCurrentSelection Then

                    mSelAreaMode = SelectAreaMode.SubFromCurrentSelection

                End If

                ' LimitValue keeps each corner within 0 and the frame size, and width and height
                ' are taken as x2 - x1 and y2 - y1. They can be negative: a press at (50,80) and a
                ' release at (-10,20) give x1 = 50, x2 = 0 and a width of -50.
                If SelPriviewObj IsNot Nothing Then
                    PicImgV_Image_Buffer = Nothing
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


        ' The magic wand works at the release point whether or not the mouse moved. Add and
        ' subtract are chosen as for rectangles, with subtract taking precedence.
        If CurrentMouseAction = MouseActionType.Action_MagicWandSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

            mSelAreaMode2 = SelectAreaMode.StartNewSelection


            If Shift_Pressed Or Tool_MagicWandSelection_Propetries.WandSelectionMode = SelectAreaMode.AddToCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.AddToCurrentSelection

            End If

            If Ctrl_Pressed Or Tool_MagicWandSelection_Propetries.WandSelectionMode = SelectAreaMode.SubFromCurrentSelection Then

                mSelAreaMode2 = SelectAreaMode.SubFromCurrentSelection
            End If


            PicImgV_Image_Buffer = Nothing
            Call MagicWand_SelectArea((MouseRealX), (MouseRealY), Tool_MagicWandSelection_Propetries.WandMatchMode, Tool_MagicWandSelection_Propetries.WandTolerance, Tool_MagicWandSelection_Propetries.WandAntiAlias, Tool_MagicWandSelection_Propetries.WandFeatherLevel, Tool_MagicWandSelection_Propetries.WandSharpFeather, Tool_MagicWandSelection_Propetries.WandSelectAreaBy, Tool_MagicWandSelection_Propetries.WandSelectMethod, Tool_MagicWandSelection_Propetries.WandCloseHolesTreshHold, mSelAreaMode2, Tool_MagicWandSelection_Propetries.WandSelectContourOnly, True)
            ActiveIntractedObject = InteractObjectType.SelectedArea
        End If


        ' The super wand uses the same MagicWand_SelectArea call as the magic wand, but with
        ' Tool_SuperWandSelection_Propetries.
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


        ' The host is told that an interaction ended only when a handle code was set and some
        ' mouse action was under way.
        If Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And Not CurrentMouseAction = MouseActionType.Action_Idle Then

            RaiseEvent UserInteractEnded(OptionalMouseMoveOrTransformAction)

        End If


        ' This handles the selected-area handles, with codes above 500000 and below 600000. Only
        ' the TransformSelection_Without_Content mode changes the group; the WITH_Content case
        ' does nothing.
        If OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000 And (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection) Then

            Select Case l_ToolAllowsTransformSelectedAreas

                Case SelectedAreasTransformMode.TransformSelection_Without_Content

                    SelAreaFlipAngleOffset = 0
                    NegativeWi = False
                    NegativeHe = False
                    SelAreaGroup = PPPSelectedAreas_Group

                    dWdth = SelAreaGroup.Width
                    dHte = SelAreaGroup.Height

                    ' A negative width marks a mirrored group. It adds -180 to the swing angle and
                    ' sets NegativeWi for the resize.
                    If SelAreaGroup.Width < 0 Then
                        SelAreaFlipAngleOffset = -180
                        NegativeWi = True
                    Else
                        SelAreaFlipAngleOffset = 0
                        NegativeWi = False
                    End If

                    If SelAreaGroup.Height < 0 Then
                        NegativeHe = True
                    Else
                        NegativeHe = False
                    End If


                    ' The swing angle and the rotated drag deltas are worked out for the
                    ' selected-area group the same way as for objects above, using its own mirror
                    ' offset.
                    SelAreaPointerAngle = FindAngleDeg((MouseRealX - MouseInteractedInterfaceAngleCenterX), (MouseRealY - MouseInteractedInterfaceAngleCenterY))
                    RotationAngle = SelAreaPointerAngle - MouseInteractedInterfaceAngle + SelAreaFlipAngleOffset


                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseRealX, MouseRealY, -MouseInteractedInterfaceAngle, SelAreaRotatedX, SelAreaRotatedY, 0, False)


                    DeltaValueW = SelAreaRotatedX
                    DeltaValueH = SelAreaRotatedY

                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseDown_RealX, MouseDown_RealY, -MouseInteractedInterfaceAngle, SelAreaRotatedX, SelAreaRotatedY, 0, False)

                    DeltaValueW = DeltaValueW - SelAreaRotatedX
                    DeltaValueH = DeltaValueH - SelAreaRotatedY


                    Select Case OptionalMouseMoveOrTransformAction

                        Case ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object

                            ' The group is moved back by the whole drag, with the last argument
                            ' False, and then forward by it again with True. The final call
                            ' therefore carries the full press-to-release offset.
                            Call MoveSelectedAreaGroupCenterByXY(0 - (MouseRealX - MouseDown_RealX), 0 - (MouseRealY - MouseDown_RealY), False)
                            Call MoveSelectedAreaGroupCenterByXY((MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY), True)

                        Case ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_Object, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomRight

                            Call RotateSelectedAreaGroupByAngle(RotationAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, dWdth, dHte), True)

                        Case Else


                            ' 500000 is removed from the handle code before it is passed on. For
                            ' example, 500007 reaches ChangeSelectedAreaGrouByWiHe_ByDelta as 7.
                            Call ChangeSelectedAreaGrouByWiHe_ByDelta(DeltaValueW, DeltaValueH, True, OptionalMouseMoveOrTransformAction - 500000, NegativeWi, NegativeHe, True)


                    End Select


                    ' The selection bitmap is rebuilt and the whole view refreshed before the
                    ' group interface is drawn over it. The flag records that the interface was
                    ' drawn in this cycle.
                    RefreshViewSelectedAreaBitmap()
                    RefresfALLViewRect(True, True, False)
                    PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = True
                    Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)

                Case SelectedAreasTransformMode.TransformSelection_WITH_Content

            End Select

            ActiveIntractedObject = InteractObjectType.SelectedArea
        End If


        ' With either crop tool the whole view is refreshed on every release. A crop handle code,
        ' above 600000 and below 700000, also marks the crop rectangle as interacted.
        If ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop Then

            If OptionalMouseMoveOrTransformAction > 600000 And OptionalMouseMoveOrTransformAction < 700000 Then

                ActiveIntractedObject = InteractObjectType.CropRect

            End If

            RefresfALLViewRect(True, True, False)

        End If


        ' A finished crop drag marks the crop rectangle as interacted. Both branches return the
        ' crop draw state to DrawIdle.
        If ActiveEditingTool = EditingToolType.ToolCrop And DrawCropFrameState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_Crop Then


            ActiveIntractedObject = InteractObjectType.CropRect


            DrawCropFrameState = DrawObjectState.DrawIdle

        Else

            DrawCropFrameState = DrawObjectState.DrawIdle

        End If


        If ActiveEditingTool = EditingToolType.ToolLevelerCrop And DrawLevelerState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_Leveler Then


            ActiveIntractedObject = InteractObjectType.CropRect

            DrawLevelerState = DrawObjectState.DrawIdle


            ' The leveler angle comes from view pixels, not real coordinates, and is folded into a
            ' tilt of at most 45 degrees. Example: 80 becomes -(90 - 80) = -10, 100 becomes 100
            ' Mod 90 = 10, and 45 stays 45. It is rounded to one decimal before the crop rectangle
            ' is built.
            RotationAngle = FindAngleDeg(e.X - MouseDown_ViewX, e.Y - MouseDown_ViewY)
            RotationAngle = RotationAngle Mod 90

            If RotationAngle > 45 Then
                RotationAngle = -(90 - RotationAngle)
            End If

            Call CreateAngleBasedCropRect(Math.Round(RotationAngle, 1), False)

            Call RefresfALLViewRect(True, True, False)

        Else

            DrawLevelerState = DrawObjectState.DrawIdle

        End If


        ' The line runs from the press point to the last mouse-move point, not the release point.
        ' LineLen is the Integer-rounded distance between them.
        If ActiveEditingTool = EditingToolType.ToolLine And DrawLineState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            DrawLineState = DrawObjectState.DrawIdle

            LineLen = Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

            ' A drag of 3 units or less creates nothing and refreshes the view to clear the
            ' preview.
            If LineLen > 3 Then

                ' The left button fills the new style through FillStyleNeeded. Any other button
                ' fills the same object through OutlineStyleNeeded.
                LineStyle = New Cls2010Styles(True)

                If e.Button = System.Windows.Forms.MouseButtons.Left Then

                    RaiseEvent FillStyleNeeded(LineStyle)

                Else

                    RaiseEvent OutlineStyleNeeded(LineStyle)

                End If


                If DrawnObjPrev IsNot Nothing Then

                    ' The preview object DrawnObjPrev is handed to DrawVectorialLine and then
                    ' released. Coordinates are rounded with CInt.
                    DrawVectorialLine(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), LineStyle, Switch_DrawLinesCuvesMode)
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

            ' Curves, continuous lines and custom shapes share the same 3-unit minimum length,
            ' measured from the press point to the last mouse-move point.
            CurveLen = Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

            If CurveLen > 3 Then

                If DrawnObjPrev IsNot Nothing Then

                    If ActiveEditingTool = EditingToolType.ToolCustomShape Then


                        CustomShapeFillStyle = New Cls2010Styles(True)
                        CustomShapeOutlineStyle = New Cls2010Styles(True)

                        ' With the left button CustomShapeFillStyle gets the fill and
                        ' CustomShapeOutlineStyle the outline. Any other button swaps them.
                        If e.Button = System.Windows.Forms.MouseButtons.Left Then

                            RaiseEvent FillStyleNeeded(CustomShapeFillStyle)

                            RaiseEvent OutlineStyleNeeded(CustomShapeOutlineStyle)

                        Else

                            RaiseEvent FillStyleNeeded(CustomShapeOutlineStyle)

                            RaiseEvent OutlineStyleNeeded(CustomShapeFillStyle)

                        End If

                        DrawVectorialCurve(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), CustomShapeFillStyle, True, True, CustomShapeOutlineStyle, Switch_DrawLinesCuvesMode)

                    Else

                        ' A plain curve gets one style, chosen by button as for lines. The flag
                        ' passed to DrawVectorialCurve is True only for the continuous-lines tool.
                        CurveLineStyle = New Cls2010Styles(True)

                        If e.Button = System.Windows.Forms.MouseButtons.Left Then

                            RaiseEvent FillStyleNeeded(CurveLineStyle)

                        Else

                            RaiseEvent OutlineStyleNeeded(CurveLineStyle)

                        End If
                        DrawVectorialCurve(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), CInt(Last_MouseMove_RealX), CInt(Last_MouseMove_RealY), CurveLineStyle, (IIf(ActiveEditingTool = EditingToolType.ToolContLines, True, False)), False, Nothing, Switch_DrawLinesCuvesMode)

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

            ' Width and height are signed, so a drag up or to the left gives negative values, and
            ' they are rounded when stored as Integer.
            ShapeWi = (Last_MouseMove_RealX - MouseDown_RealX)
            ShapeHe = (Last_MouseMove_RealY - MouseDown_RealY)


            If DrawnObjPrev.ShapeLibrary = pathType.Geometric Then
                ' For geometric shapes 1 and 3, both sides are set to 0.707 times the drag
                ' diagonal. Example: a drag of (30,40) has a diagonal of 50, which gives sides of
                ' 35. Both sides become the same positive value whatever the drag direction.
                If DrawnObjPrev.ShapeID = 1 Or DrawnObjPrev.ShapeID = 3 Then

                    SquareSide = 0.707 * Sqrt(((Last_MouseMove_RealX - MouseDown_RealX)) ^ 2 + ((Last_MouseMove_RealY - MouseDown_RealY)) ^ 2)

                    ShapeWi = SquareSide
                    ShapeHe = SquareSide

                End If
            End If

            ' The shape is created when either side exceeds 3 units. Otherwise the view is
            ' refreshed to clear the preview.
            If Abs(ShapeWi) > 3 Or Abs(ShapeHe) > 3 Then

                ShapeFillStyle = New Cls2010Styles(True)
                ShapeOutlineStyle = New Cls2010Styles(True)



                ' With the left button ShapeFillStyle gets the fill and ShapeOutlineStyle the
                ' outline. Any other button swaps which event fills each style.
                If e.Button = System.Windows.Forms.MouseButtons.Left Then
                    RaiseEvent FillStyleNeeded(ShapeFillStyle)
                    RaiseEvent OutlineStyleNeeded(ShapeOutlineStyle)
                Else
                    RaiseEvent FillStyleNeeded(ShapeOutlineStyle)
                    RaiseEvent OutlineStyleNeeded(ShapeFillStyle)
                End If

                If DrawnObjPrev IsNot Nothing Then
                    DrawVectorialShape(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (ShapeWi), (ShapeHe), ShapeFillStyle, ShapeOutlineStyle, Switch_DrawShapesMode)


                    DrawnObjPrev = Nothing

                    ActiveIntractedObject = InteractObjectType.VectorialObjects
                End If
            Else

                Call RefresfALLViewRect(False, True, False)


            End If

        Else

            DrawShapeState = DrawObjectState.DrawIdle

        End If


        ' Text is created only when i is -1, meaning the click-to-select step did not record a
        ' hit. There is no minimum size: a still click gives width and height 0.
        If ActiveEditingTool = EditingToolType.RegularText And DrawRTFTextState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing AndAlso i = -1 Then

            DrawRTFTextState = DrawObjectState.DrawIdle

            TextWi = (Last_MouseMove_RealX - MouseDown_RealX)
            TextHe = (Last_MouseMove_RealY - MouseDown_RealY)

            ' The text gets one style: the fill style for the left button, the outline style for
            ' any other button.
            TextFillStyle = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                RaiseEvent FillStyleNeeded(TextFillStyle)
            Else
                RaiseEvent OutlineStyleNeeded(TextFillStyle)
            End If

            If DrawnObjPrev IsNot Nothing Then
                DrawVectorialRTFText(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (TextWi), (TextHe), TextFillStyle)


                DrawnObjPrev = Nothing

                ActiveIntractedObject = InteractObjectType.VectorialObjects
            End If

        Else

            DrawRTFTextState = DrawObjectState.DrawIdle

        End If


        ' Text over a path follows the same rules as regular text, with its own draw state and
        ' DrawVectorialTextOverPath.
        If ActiveEditingTool = EditingToolType.TextOverPath And DrawTextOverPathState = DrawObjectState.Drawing And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing AndAlso i = -1 Then

            DrawTextOverPathState = DrawObjectState.DrawIdle


            PathTextWi = (Last_MouseMove_RealX - MouseDown_RealX)
            PathTextHe = (Last_MouseMove_RealY - MouseDown_RealY)


            PathTextFillStyle = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                RaiseEvent FillStyleNeeded(PathTextFillStyle)

            Else

                RaiseEvent OutlineStyleNeeded(PathTextFillStyle)

            End If

            If DrawnObjPrev IsNot Nothing Then
                DrawVectorialTextOverPath(DrawnObjPrev, CInt(MouseDown_RealX), CInt(MouseDown_RealY), (PathTextWi), (PathTextHe), PathTextFillStyle)

                DrawnObjPrev = Nothing

                ActiveIntractedObject = InteractObjectType.VectorialObjects

            End If


        Else

            DrawTextOverPathState = DrawObjectState.DrawIdle

        End If

        ' Fill runs only on a click with no action under way and inside the paintable area. The
        ' host supplies FillToolProperties through the event, and its feather, opacity, density
        ' and blend mode drive the fill.
        If ActiveEditingTool = EditingToolType.ToolFloodFill And CurrentMouseAction = MouseActionType.Action_Idle And l_MouseInsidePaintableArea Then


            ' The paint style comes from FillStyleNeeded for the left button and from
            ' OutlineStyleNeeded for any other button.
            FloodFillStyle = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                RaiseEvent FillStyleNeeded(FloodFillStyle)

            Else

                RaiseEvent OutlineStyleNeeded(FloodFillStyle)

            End If

            RaiseEvent FloodOrMagicFillObjectdNeeded(FillToolProperties)

            ' Match mode, tolerance, anti-alias, area and method settings come from
            ' Tool_FloodFill_Propetries. Feather, opacity and density come from FillToolProperties
            ' and are converted with CInt.
            FloodFillPaintArea(MouseRealX, MouseRealY, Tool_FloodFill_Propetries.WandMatchMode, Tool_FloodFill_Propetries.WandTolerance, Tool_FloodFill_Propetries.WandAntiAlias, CInt(FillToolProperties.Feather), FillToolProperties.SharpFeather, Tool_FloodFill_Propetries.WandSelectAreaBy, Tool_FloodFill_Propetries.WandSelectMethod, Tool_FloodFill_Propetries.WandCloseHolesTreshHold, Tool_FloodFill_Propetries.WandSelectContourOnly, FloodFillStyle, CInt((FillToolProperties.FillOpacity)), CInt((FillToolProperties.Density)), (FillToolProperties.BlendMode), Tool_FloodFill_Propetries.FillAsContinuesPattren, True)


        End If

        ' Magic fill follows the same path as flood fill, but its wand and pattern settings come
        ' from Tool_MagicFill_Propetries.
        If ActiveEditingTool = EditingToolType.ToolMagicFill And CurrentMouseAction = MouseActionType.Action_Idle And l_MouseInsidePaintableArea Then


            MagicFillStyle = New Cls2010Styles(True)

            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                RaiseEvent FillStyleNeeded(MagicFillStyle)
            Else
                RaiseEvent OutlineStyleNeeded(MagicFillStyle)
            End If

            RaiseEvent FloodOrMagicFillObjectdNeeded(FillToolProperties)


            FloodFillPaintArea(MouseRealX, MouseRealY, Tool_MagicFill_Propetries.WandMatchMode, Tool_MagicFill_Propetries.WandTolerance, Tool_MagicFill_Propetries.WandAntiAlias, CInt(FillToolProperties.Feather), FillToolProperties.SharpFeather, Tool_MagicFill_Propetries.WandSelectAreaBy, Tool_MagicFill_Propetries.WandSelectMethod, Tool_MagicFill_Propetries.WandCloseHolesTreshHold, Tool_MagicFill_Propetries.WandSelectContourOnly, MagicFillStyle, CInt((FillToolProperties.FillOpacity)), CInt((FillToolProperties.Density)), (FillToolProperties.BlendMode), Tool_MagicFill_Propetries.FillAsContinuesPattren, True)

        End If

        ' The sampler reads one colour at the release point on a click with no action under way.
        ' The second event argument is False for the left button and True for any other button.
        If ActiveEditingTool = EditingToolType.ToolColorSampler And CurrentMouseAction = MouseActionType.Action_Idle Then


            SampledColor = SampleColorAt(MouseRealX, MouseRealY, Tool_Sampler_Properties.Tool_SamplerCommon_SampleAllLayers, Tool_Sampler_Properties.Tool_SamplerCommon_SampleWithAlphaChannel)

            RaiseEvent ColorSamplerPicked(SampledColor, IIf(e.Button = System.Windows.Forms.MouseButtons.Left, False, True))
        End If

        ' Every release that was not cut short above ends here. Selection animation and rich text
        ' editing are restored, and the mouse action returns to idle so the next press starts
        ' fresh.
        Call RestoreSelectionAnimationAfterUserInteractFinished()
        Call EnableRtfTextEditingAfterSelectingObject()

        CurrentMouseAction = MouseActionType.Action_Idle

        ' The active object text is cleared, and the host is asked to refresh its toolbars to show
        ' the new state.
        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)

        RaiseEvent RefeshParentToolbars()

    End Sub


End Class
