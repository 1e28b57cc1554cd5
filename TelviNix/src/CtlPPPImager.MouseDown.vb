' Handles a mouse press on the image view. It records where the press happened, then decides which
' interaction the press starts, based on the active editing tool, the transform action code in
' OptionalMouseMoveOrTransformAction and CurrentMouseAction. Depending on those, it may float the
' selected area's content, select or deselect objects under the pointer, or snapshot a style,
' curve point or line thickness before they are edited. It may also create a preview object for a
' drawing tool and raise an event so the host fills in its properties, or buffer the view image
' for crop and leveler work. The order matters: the transform code is adjusted first, then object
' selection may change it, and drawing tools only start while CurrentMouseAction is still idle.
Imports System.Math
Imports TelviNix.MdlPosStyler
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



#Region " Mouse Down "

    Private Sub PicImgV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicImgV.MouseDown

        ' While the global color sampler is active the press is ignored completely, before any
        ' state or timer is touched.
        If MdlMain.Glbl_BlobalColorSamplerActive = True Then Exit Sub

        ' Branches below that abort the press restore the selection animation themselves before
        ' exiting.
        StopAndHideSelectionAnimationDuringUserInteract()

        ' The preview timer's prior enabled state is kept in a field before the timer is stopped
        ' for the length of the interaction.
        TimerRtfTextPreview_MouseDownEnabledEnabled = TimerRtfTextPreview.Enabled
        TimerRtfTextPreview.Enabled = False

        ' The last-move position starts equal to the press position, so the first movement is
        ' measured from the press point.
        MouseDown_ViewX = e.X
        MouseDown_ViewY = e.Y
        Last_MouseMove_ViewX = MouseDown_ViewX
        Last_MouseMove_ViewY = MouseDown_ViewY

        ' SetMouseRealXY converts the view position into MouseRealX/MouseRealY, which is copied
        ' into the press, last-move and scroll-start fields.
        SetMouseRealXY(e.X, e.Y)

        MouseDown_RealX = MouseRealX
        MouseDown_RealY = MouseRealY

        Last_MouseMove_RealX = MouseRealX
        Last_MouseMove_RealY = MouseRealY

        PointerScrollImage_RealXStart = MouseRealX
        PointerScrollImage_RealYStart = MouseRealY


        ' Codes strictly between 500000 and 600000 mark a transform that must first float the
        ' selected area's content. Once floating succeeds, subtracting 500000 leaves the plain
        ' action code, so 500000 + N becomes N. This only applies while the active object shows
        ' its move/resize/rotate interface.
        If OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000 And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True Then 'FContect No Background

            ' Floating happens if the tool transforms selections with content, or, for the
            ' selection tool group, if the shared selection-tools mode does. Otherwise the code is
            ' left as it is.
            If l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_WITH_Content Then
                ' If floating fails, the pending action is cleared, the control returns to idle
                ' and the press ends here.
                If FloatSelectedAreaContect(True, True) = True Then
                    OptionalMouseMoveOrTransformAction = OptionalMouseMoveOrTransformAction - 500000
                Else
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                    CurrentMouseAction = MouseActionType.Action_Idle
                    RestoreSelectionAnimationAfterUserInteractFinished()
                    Exit Sub
                End If
            Else
                If l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType Then
                    If CommonSelectionToolsTransformMode = SelectedAreasTransformMode.TransformSelection_WITH_Content Then
                        If FloatSelectedAreaContect(True, True) = True Then
                            OptionalMouseMoveOrTransformAction = OptionalMouseMoveOrTransformAction - 500000
                        Else
                            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                            CurrentMouseAction = MouseActionType.Action_Idle
                            RestoreSelectionAnimationAfterUserInteractFinished()
                            Exit Sub
                        End If
                    End If
                End If
            End If

        End If

        ' With the move/rotate/resize tool, a press while idle selects what lies under it. This
        ' happens when no action is pending, or when a move is pending and exactly Ctrl or exactly
        ' Shift is held; both together do not match.
        If l_ToolAllowsSelectingObjects = True And ActiveEditingTool = EditingToolType.ToolMoveRotateResize Then

            If CurrentMouseAction = MouseActionType.Action_Idle AndAlso (OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Or (OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject And (Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift))) Then
                Dim SelObjIdx_AtMouseDown As Long
                ' A result above zero is a hit; zero or less means empty space, which deselects
                ' all objects and groups.
                SelObjIdx_AtMouseDown = GetFirstVisibleObjectIndex_ViaRealCoards(MouseDown_RealX, MouseDown_RealY, True)
                If SelObjIdx_AtMouseDown > 0 Then
                    SelectObjectsByIndex(SelObjIdx_AtMouseDown, Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift, True, True, True, True)

                    RefreshView(False)

                    ' Hot points are tested again at the press position after the refresh, so the
                    ' new selection's handles are checked against the pointer.
                    Selected_ObjectsAndGroups_HotPoints_Test(e.X, e.Y, True)

                Else
                    DeselectAllObjectsAndGroups(True, True, True)

                End If
            End If

        End If


        ' Any pending action code, while the object interface is drawn, starts a
        ' move/rotate/resize interaction and hides the interface during it.
        If Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True Then


            CurrentMouseAction = MouseActionType.Action_MoveRotateResize
            HideObjectInterfaceDuringInteraction = True


            ' The view image is replaced by a clone of the buffered image, so the buffer itself is
            ' never handed to the picture box.
            If Not PicImgV_Image_Buffer Is Nothing Then
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

            End If


            ' The interface angle is reset here and only set again below for style edits on
            ' gradients, patterns and images.
            MouseStyleIntractInterfaceAngle = 0.0#

            Select Case OptionalMouseMoveOrTransformAction
                ' Plain moves need no snapshot at press time.
                Case ObjectResizeAndMoveModeEnum.MoveObject, ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object
                Case ObjectResizeAndMoveModeEnum.EditStyle_Move, ObjectResizeAndMoveModeEnum.EditStyle_Rotate, ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY, ObjectResizeAndMoveModeEnum.EditStyle_ScaleX, ObjectResizeAndMoveModeEnum.EditStyle_ScaleY, ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                    ' A style snapshot left from an earlier press is disposed before it is
                    ' replaced.
                    If MouseDown_InteractFillStyle Is Nothing = False Then MouseDown_InteractFillStyle.Dispose()
                    MouseDown_InteractFillStyle = Nothing
                    ' The related key has the form "prefix=id". Only the object prefix leads to a
                    ' layer lookup; any other key skips the style snapshot.
                    Dim SelKeyParts() As String = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
                    If SelKeyParts(0) = "VobjInnerCollection_KeyID" Then  'Ensure is object type
                        Dim SelObj As Cls2010VectorialObject
                        SelObj = PPPImgActiveFrame.GetLayerRef(SelKeyParts(1))
                        SetActiveObject(SelObj, True, True)
                        ' The recommended mode picks the style to copy. Fill and outline edits
                        ' record a history entry before the copy, while alpha mask edits copy
                        ' without one. If no case matches, the snapshot stays Nothing.
                        MouseDown_Interact_StyleTransforMode = RecomendedObjectTransformStyleMode(SelObj)
                        Select Case MouseDown_Interact_StyleTransforMode
                            Case StyleTransformMode.Transform_FillStyle
                                AddActionToHistory(HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B, "Change Objects Style", Nothing, False)
                                MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                SelObj.FillStyle.CloneStyleTo(MouseDown_InteractFillStyle)
                            Case StyleTransformMode.Transform_ShapeOutlineStyle
                                AddActionToHistory(HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B, "Change Objects Style", Nothing, False)
                                MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                SelObj.ShapeOutlineStyle.CloneStyleTo(MouseDown_InteractFillStyle)

                            Case StyleTransformMode.Transform_AlphaMaskStyle
                                MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                SelObj.AlphaMaskStyle.CloneStyleTo(MouseDown_InteractFillStyle)
                        End Select

                        ' Move, rotate, ScaleX and ScaleY take the interface angle from the
                        ' snapshot; ScaleXY and gradient-center moves keep zero. A gradient uses
                        ' its rotation only for single-axis scaling, so its handles line up with
                        ' the gradient.
                        If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Move Or OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Rotate Or OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX Or OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY Then
                            Select Case MouseDown_InteractFillStyle.PosStyleType_SelectedStyle
                                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                                    If (OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX Or OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY) Then
                                        MouseStyleIntractInterfaceAngle = MouseDown_InteractFillStyle.PosStyleType_GradRotateAngle
                                    Else
                                        MouseStyleIntractInterfaceAngle = 0.0#

                                    End If

                                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern

                                    MouseStyleIntractInterfaceAngle = MouseDown_InteractFillStyle.PosStyle_Pattern.lRotateAngle

                                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image


                                    MouseStyleIntractInterfaceAngle = MouseDown_InteractFillStyle.StyleCustomImageAngle

                            End Select
                        End If

                    End If
                ' Curve-point handles use a range of codes. The point index is the code minus
                ' 100000, so a code of 100005 gives index 5.
                Case ObjectResizeAndMoveModeEnum.CurvePoint1 To ObjectResizeAndMoveModeEnum.CurvePoint1000


                    Dim SelKeyParts() As String = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
                    If SelKeyParts(0) = "VobjInnerCollection_KeyID" Then  'Ensure is object type Curve??
                        Dim SelObj As Cls2010VectorialObject
                        SelObj = PPPImgActiveFrame.GetLayerRef(SelKeyParts(1))
                        SetActiveObject(SelObj, True, True)

                        ' The history entry is added before the point changes, so it holds the
                        ' pre-edit state, and the point's current value is kept as the drag's
                        ' starting value.
                        AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Curve Point Change", Nothing, False)

                        OuseDown_InteractCurvePointIDX = OptionalMouseMoveOrTransformAction - 100000
                        OuseDown_CurPValue = SelObj.GetCurvePointRealValue(OuseDown_InteractCurvePointIDX)
                    End If
                ' The starting thickness is taken from the outline width for shapes and from the
                ' line width for curves. Other object types leave the previous value in
                ' MouseDown_SCLineThickness.
                Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness
                    Dim SelKeyParts() As String = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
                    If SelKeyParts(0) = "VobjInnerCollection_KeyID" Then  'Ensure is object type Curve??
                        Dim SelObj As Cls2010VectorialObject
                        SelObj = PPPImgActiveFrame.GetLayerRef(SelKeyParts(1))
                        SetActiveObject(SelObj, True, True)
                        AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Curve Point Change", Nothing, False)
                        If SelObj.ObjectType = SelectionObjectType.type_Shape Then
                            MouseDown_SCLineThickness = SelObj.ShapeOutlineW
                        End If

                        If SelObj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                            MouseDown_SCLineThickness = SelObj.LineW
                        End If

                    End If



            End Select

        End If
        ' Standard area selection builds a preview shape from the tool's current selection
        ' properties (anti-alias, shape library and ID, angle).
        If ActiveEditingTool = EditingToolType.ToolStandardAreaSelection Then
            CurrentMouseAction = MouseActionType.Action_StandardSelection

            SelPriviewObj = New Cls2010VectorialObject
            SelPriviewObj.CreateVShape(100, 100, Tool_StandardSelection_Propetries.SelectionAntiAlias, 100, 0, 100, 100, 1, 0, Tool_StandardSelection_Propetries.SelectionShapeLib, Tool_StandardSelection_Propetries.SelectionShapeID, Nothing, Nothing, Tool_StandardSelection_Propetries.SelectionAngle, DashStyle.Solid, DashCap.Flat)

        End If

        ' The wand selection tools only set the mouse action here.
        If ActiveEditingTool = EditingToolType.ToolMagicWandAreaSelection Then
            CurrentMouseAction = MouseActionType.Action_MagicWandSelection

        End If

        If ActiveEditingTool = EditingToolType.ToolSuperWandAreaSelection Then
            CurrentMouseAction = MouseActionType.Action_SuperWandSelection

        End If
        ' Drawing tools start only if nothing above has already moved CurrentMouseAction away from
        ' idle, so a press on an object handle never also begins a new drawing.
        If ActiveEditingTool = EditingToolType.ToolLine And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
            DrawLineState = DrawObjectState.DrawStarted
            DrawnObjPrev = New Cls2010VectorialObject
            DrawnObjPrev.CreateVLine(0, 0, 200, 0, 10, 1, 100, 0, 0, 100, LineCap.Flat, LineCap.Flat, DashStyle.Solid, DashCap.Flat, Nothing)


            ' The preview line is created with fixed defaults; handlers of this event can apply
            ' the user's current line settings to it.
            RaiseEvent LinePropertiesObjectdNeeded(DrawnObjPrev)


        End If

        If ((ActiveEditingTool = EditingToolType.ToolCurve Or ActiveEditingTool = EditingToolType.ToolContLines) Or ActiveEditingTool = EditingToolType.ToolCustomShape) And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
            DrawCurveState = DrawObjectState.DrawStarted
            DrawnObjPrev = New Cls2010VectorialObject
            DrawnObjPrev.CreateVRegularCurve("", 100, 100, 10, 1, 100, 0, 0, 100, LineCap.Flat, LineCap.Flat, DashStyle.Solid, DashCap.Flat, Nothing)

            If ActiveEditingTool = EditingToolType.ToolCustomShape Then

                RaiseEvent CurveClosePropertiesObjectdNeeded(DrawnObjPrev)
            Else

                RaiseEvent CurvePropertiesObjectdNeeded(DrawnObjPrev)
            End If

            ' The zero tension is set after the event, so it overrides whatever tension the
            ' handler gave the continuous-lines preview.
            If ActiveEditingTool = EditingToolType.ToolContLines Then DrawnObjPrev.CurveTensValue = 0.0!
        End If

        If ActiveEditingTool = EditingToolType.ToolShape And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
            DrawShapeState = DrawObjectState.DrawStarted
            DrawnObjPrev = New Cls2010VectorialObject
            DrawnObjPrev.CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, 0, 0, "0", Nothing, Nothing, 0.0#, DashStyle.Solid, DashCap.Flat)

            RaiseEvent ShapePropertiesObjectdNeeded(DrawnObjPrev)
        End If

        If ActiveEditingTool = EditingToolType.RegularText And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
            ' Text tools go straight to the Drawing state rather than DrawStarted.
            DrawRTFTextState = DrawObjectState.Drawing
            DrawnObjPrev = New Cls2010VectorialObject
            DrawnObjPrev.CreateVRftText(200, 200, "", 1, 100, 0, 100, Nothing, 0.0#)


            RaiseEvent RTFTextPropertiesObjectdNeeded(DrawnObjPrev)

        End If


        If ActiveEditingTool = EditingToolType.TextOverPath And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
            DrawTextOverPathState = DrawObjectState.Drawing
            DrawnObjPrev = New Cls2010VectorialObject
            DrawnObjPrev.CreatevTextOverPath(250, 250, "", 1, 100, 0, 100, Nothing, 0.0#)


            RaiseEvent TextOverPathPropertiesObjectdNeeded(DrawnObjPrev)

        End If

        ' Codes strictly between 600000 and 700000, once a move/rotate/resize has started, turn
        ' the press into a crop-frame drag.
        If OptionalMouseMoveOrTransformAction > 600000 And OptionalMouseMoveOrTransformAction < 700000 And CurrentMouseAction = MouseActionType.Action_MoveRotateResize Then

            CurrentMouseAction = MouseActionType.Action_Crop

            ' The whole view is redrawn without marching ants, then cloned into the buffer. The
            ' crop rectangle is drawn over that clean image.
            RefresfALLViewRect(False, False, False)

            RefreshSelAreaMarchingAnts(False)
            ' The old buffer reference is dropped before the new clone is stored.
            PicImgV_Image_Buffer = Nothing

            PicImgV_Image_Buffer = PicImgV.Image.Clone

            RefreshCropRectView(True)
            PicImgV.Refresh()
        End If
        ' The crop tool prepares the same clean buffer and crop rectangle when pressed while idle.
        If ActiveEditingTool = EditingToolType.ToolCrop And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_Crop
            DrawCropFrameState = DrawObjectState.DrawStarted
            RefresfALLViewRect(False, False, False)

            RefreshSelAreaMarchingAnts(False)
            PicImgV_Image_Buffer = Nothing

            PicImgV_Image_Buffer = PicImgV.Image.Clone

            RefreshCropRectView(True)
            PicImgV.Refresh()
        End If

        ' The leveler prepares the clean buffer like crop but draws no crop rectangle at press
        ' time.
        If ActiveEditingTool = EditingToolType.ToolLevelerCrop And CurrentMouseAction = MouseActionType.Action_Idle Then
            CurrentMouseAction = MouseActionType.Action_Leveler
            DrawLevelerState = DrawObjectState.DrawStarted
            RefresfALLViewRect(False, False, False)

            RefreshSelAreaMarchingAnts(False)
            PicImgV_Image_Buffer = Nothing

            PicImgV_Image_Buffer = PicImgV.Image.Clone

            PicImgV.Refresh()
        End If

        If ActiveEditingTool = EditingToolType.ToolPointer Then


            ' The pointer tool only starts scrolling when its extra interface is set to image
            ' scrolling; otherwise the action is left unchanged.
            If ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.ScrollImage Then
                CurrentMouseAction = MouseActionType.Action_ImageScroll

            End If

        End If

        ' UserInteractStarted is raised only when an action code is pending and some interaction
        ' actually began; its argument is the code after any 500000 adjustment above.
        If Not OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And CurrentMouseAction <> MouseActionType.Action_Idle Then
            RaiseEvent UserInteractStarted(OptionalMouseMoveOrTransformAction)
        End If
    End Sub

#End Region


End Class
