' Previews whatever interaction is under way as the mouse moves over the picture view, chosen by
' the active tool and the current mouse action. It can move, rotate, resize, clip or restyle a
' vector object or group, transform the selected-area group, move, rotate or resize the crop
' frame, rubber-band a new selection, crop frame, leveler line or drawn object, scroll the image
' by hand, or sample a colour. Most preview branches first copy the clean image from
' PicImgV_Image_Buffer into the view and then draw on top, which clears what earlier moves drew.
' Handle drags are measured from the mouse-down point in the object's own unrotated axes, using
' the centre, angle and sizes captured at mouse down. The handler ends with axis lines, grid and
' ruler markers, and then stores this position as the previous one for the next move.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs on each mouse move over the view. Two coordinate spaces are in play: e.X and e.Y are
    ''' picture-box pixels, used for angles and overlays, while MouseRealX and MouseRealY are image
    ''' coordinates, used for geometry. The blocks below are separate If statements rather than one
    ''' ElseIf chain, so more than one of them can run on the same move. The Last_MouseMove_* fields
    ''' keep the previous position until the very end.
    ''' </summary>
    Private Sub PicImgV_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicImgV.MouseMove
        ' These four hold the layer object's absolute clip borders during a clipping preview, so
        ' the values can be written back once the interface has been drawn with the changed clip.
        Dim ObjectLeftClip_ABS As Double
        Dim ObjectRightClip_ABS As Double
        Dim ObjectTopClip_ABS As Double
        Dim ObjectBottomClip_ABS As Double

        ' Called first because nearly every branch below reads MouseRealX and MouseRealY for this
        ' move.
        SetMouseRealXY(e.X, e.Y)
        ' Moves focus to the picture box on every move, so keyboard input goes to the view while
        ' the pointer is over it.
        Me.ActiveControl = Me.PicImgV

        ' Hot points are tested only while no action is running and only when an object interface
        ' or the selected-area interface is on screen. The flag tells the test which of the two
        ' was drawn on the last cycle.
        If CurrentMouseAction = MouseActionType.Action_Idle And (PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Or PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle) Then
            Selected_ObjectsAndGroups_HotPoints_Test(e.X, e.Y, PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle)
        End If


        ' Object transform block. It needs one of the four object-capable actions, a transform
        ' mode chosen at mouse down, and a real position that differs from the last move. If the
        ' real coordinates did not change, the whole preview is skipped.
        If (((CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection) And OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction) And (Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY)) Then
            ' Mode values below 500000 are the plain object modes. The selected-area and crop
            ' modes lie above that value and have their own blocks further down. The object
            ' interface flag must also be set, so a mode without a visible object interface
            ' previews nothing here.
            If OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And (OptionalMouseMoveOrTransformAction < 500000 And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface) Then
                ' TmpViewAdapter is a scratch copy of the view mapping. It is loaded with the
                ' target's real centre and size, so its view position gives the target's centre in
                ' picture-box pixels. The rotation angle of the pointer is measured around that
                ' centre.
                Dim TmpViewAdapter As New ClsViewAdapter
                Dim FlipAngleOffset As Double
                Dim SwingAngle As Double
                Dim IsBiasedOnX As Boolean
                Dim IsBiasedOnY As Boolean
                Dim InteractiveObjectTagParameters() As String
                Dim LayerObject As Cls2010VectorialObject
                Dim GroupObject As ClsGroupVObj
                Dim ObjectInfo_X As Double
                Dim ObjectInfo_Y As Double
                Dim ObjectInfo_NewX As Double
                Dim ObjectInfo_NewY As Double
                Dim DragDeltaX As Double
                Dim DragDeltaY As Double

                ' Defaults for an unflipped target. For layer objects and groups they are replaced
                ' according to the sign of the target's width and height.
                FlipAngleOffset = 0
                IsBiasedOnY = False
                IsBiasedOnX = False

                Select Case OptionalMouseMoveOrTransformAction

                    ' A plain move uses the step since the previous move, not the total since
                    ' mouse down, so each call shifts the centre only by what the mouse just
                    ' travelled. Example: previous 100,50 and now 104,49 move the object by +4 and
                    ' -1.
                    Case (ObjectResizeAndMoveModeEnum.MoveObject)
                        MoveObjectCenterByXY((MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY), False, True)

                        ActiveIntractedObject = InteractObjectType.VectorialObjects

                        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)

                    Case Else
                        ' The related key was stored at mouse down as kind=key. Part 0 decides
                        ' whether it names a layer object or a group, and part 1 is the key looked
                        ' up in the active frame. A key without "=" yields a one-element array,
                        ' and reading part 1 then throws.
                        InteractiveObjectTagParameters = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
                        Select Case InteractiveObjectTagParameters(0)
                            Case "VobjInnerCollection_KeyID"
                                ' Layer-object path. The object's centre and size go into the
                                ' scratch adapter rounded to whole numbers by CLng. A negative
                                ' width or height marks the object as mirrored on that axis.
                                LayerObject = PPPImgActiveFrame.GetLayerRef((InteractiveObjectTagParameters(1)))

                                ' Starts from a copy of the current view mapping so zoom and
                                ' scroll carry over, and then replaces only the real rectangle.
                                ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)

                                TmpViewAdapter.RealX = CLng(LayerObject.xCenter)
                                TmpViewAdapter.RealY = CLng(LayerObject.yCenter)
                                TmpViewAdapter.RealWidth = CLng(LayerObject.Width)
                                TmpViewAdapter.RealHeight = CLng(LayerObject.Height)

                                ' Removing the main adapter's own view offset makes the position
                                ' relative to the picture box, the same space as e.X and e.Y.
                                TmpViewAdapter.ViewX = (TmpViewAdapter.ViewX - ViewAdapter.ViewX)
                                TmpViewAdapter.ViewY = (TmpViewAdapter.ViewY - ViewAdapter.ViewY)

                                ' A negative width means the object is mirrored horizontally and
                                ' its handles face the other way. The measured angle is therefore
                                ' shifted by -180 degrees, and the resize call is told that X is
                                ' reversed.
                                If LayerObject.Width < 0 Then
                                    FlipAngleOffset = -180
                                    IsBiasedOnX = True
                                Else
                                    FlipAngleOffset = 0
                                    IsBiasedOnX = False
                                End If

                                ' Unlike the width case, a negative height adds no angle offset.
                                ' It only tells the resize and clipping calls that Y is reversed.
                                If LayerObject.Height < 0 Then
                                    IsBiasedOnY = True
                                Else
                                    IsBiasedOnY = False
                                End If
                            Case "GroupInnerCollection_KeyID"
                                ' The group path repeats the layer-object steps exactly, using the
                                ' group's centre, size and flip signs.
                                GroupObject = PPPImgActiveFrame.GetGroupRef((InteractiveObjectTagParameters(1)))

                                ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)

                                TmpViewAdapter.RealX = CLng(GroupObject.xCenter)
                                TmpViewAdapter.RealY = CLng(GroupObject.yCenter)
                                TmpViewAdapter.RealWidth = CLng(GroupObject.Width)
                                TmpViewAdapter.RealHeight = CLng(GroupObject.Height)

                                TmpViewAdapter.ViewX = (TmpViewAdapter.ViewX - ViewAdapter.ViewX)
                                TmpViewAdapter.ViewY = (TmpViewAdapter.ViewY - ViewAdapter.ViewY)

                                If GroupObject.Width < 0 Then
                                    FlipAngleOffset = -180
                                    IsBiasedOnX = True
                                Else
                                    FlipAngleOffset = 0
                                    IsBiasedOnX = False
                                End If

                                If GroupObject.Height < 0 Then
                                    IsBiasedOnY = True
                                Else
                                    IsBiasedOnY = False
                                End If

                        End Select

                        ' Angle in degrees of the pointer around the target's on-screen centre.
                        ' Both operands are in picture-box pixels, so zoom and scroll do not
                        ' distort it.
                        ObjectInfo_X = FindAngleDeg(e.X - TmpViewAdapter.ViewX, e.Y - TmpViewAdapter.ViewY)

                        ' The angle recorded at mouse down is subtracted, so SwingAngle is the
                        ' rotation since the drag started. A flipped width adds -180 so the handle
                        ' keeps turning the same way.
                        ObjectInfo_Y = ObjectInfo_X - MouseInteractedInterfaceAngle + FlipAngleOffset

                        ' The ObjectInfo variables are reused as scratch slots: first for the
                        ' angle, now for the current real pointer position, which is rotated next.
                        SwingAngle = ObjectInfo_Y
                        ObjectInfo_X = MouseRealX
                        ObjectInfo_Y = MouseRealY

                        ' Turns the current pointer back by the object's angle at mouse down, plus
                        ' the style interface angle, around the centre saved at mouse down. In
                        ' that unrotated frame a handle drag lines up with the object's own width
                        ' and height. Example: for an object turned 90 degrees, a 10 px drag
                        ' straight down in the image becomes a 10 px change along the object's
                        ' width, not its height.
                        RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                                 ObjectInfo_X, ObjectInfo_Y, _
                                 -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                         ObjectInfo_NewX, ObjectInfo_NewY, 0, False)

                        ObjectInfo_Y = ObjectInfo_NewY
                        ObjectInfo_X = ObjectInfo_NewX

                        ' Holds the rotated current position for now. It becomes a delta once the
                        ' mouse-down point has been rotated the same way and subtracted.
                        DragDeltaX = ObjectInfo_X
                        DragDeltaY = ObjectInfo_Y


                        ObjectInfo_X = MouseDown_RealX
                        ObjectInfo_Y = MouseDown_RealY

                        ' The same rotation, with the same centre and angle, is applied to the
                        ' mouse-down point. The difference between the two rotated points is
                        ' therefore a pure translation in object axes, whatever the centre's
                        ' location.
                        RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                                 ObjectInfo_X, ObjectInfo_Y, _
                                 -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                         ObjectInfo_NewX, ObjectInfo_NewY, 0, False)

                        ObjectInfo_Y = ObjectInfo_NewY
                        ObjectInfo_X = ObjectInfo_NewX

                        ' From here on these two variables hold the X and Y drag delta in the
                        ' object's own axes, measured from mouse down.
                        DragDeltaX = DragDeltaX - ObjectInfo_X
                        DragDeltaY = DragDeltaY - ObjectInfo_Y

                        ' Dispatch on the handle grabbed at mouse down. Unlike the plain move
                        ' case, these calls receive totals measured from mouse down rather than
                        ' steps since the last move.
                        Select Case OptionalMouseMoveOrTransformAction

                            Case ObjectResizeAndMoveModeEnum.rotateObject, ObjectResizeAndMoveModeEnum.RotateObjectTopRight, _
                                        ObjectResizeAndMoveModeEnum.RotateObjectTopLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, _
                                        ObjectResizeAndMoveModeEnum.RotateObjectBottomRight
                                ' Rotation handles subtract an angle that
                                ' GetNoneVisibleRotatePointAngle derives from the grabbed handle
                                ' and the target's real width and height. What remains is passed
                                ' to the rotation preview.
                                RotateObjectByAngle_PreviewForMouseMoveEvent(SwingAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, TmpViewAdapter.RealWidth, TmpViewAdapter.RealHeight))

                            Case ObjectResizeAndMoveModeEnum.MoveLeftLineEdgePoint
                                ' Line endpoint handles shift one end by the total real-space drag
                                ' since mouse down, with no rotation applied, and pass zero for
                                ' the other end. The right handle gets the same treatment on the
                                ' second coordinate pair.
                                ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(PPPImgActiveFrame_ActiveObject, (MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY), 0, 0)

                            Case ObjectResizeAndMoveModeEnum.MoveRightLineEdgePoint
                                ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(PPPImgActiveFrame_ActiveObject, 0, 0, (MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY))

                            Case ObjectResizeAndMoveModeEnum.ResizeObjectNW, _
                                        ObjectResizeAndMoveModeEnum.ResizeObjectUp, ObjectResizeAndMoveModeEnum.ResizeObjectNE, _
                                        ObjectResizeAndMoveModeEnum.ResizeObjectRight, ObjectResizeAndMoveModeEnum.ResizeObjectSE, _
                                       ObjectResizeAndMoveModeEnum.ResizeObjectDown, ObjectResizeAndMoveModeEnum.ResizeObjectSW, _
                                      ObjectResizeAndMoveModeEnum.ResizeObjectLeft 'base on translation
                                ' Resize handles take the object-axis deltas together with both
                                ' flip flags, so the resize knows which axes of a mirrored target
                                ' run backwards.
                                ChangeObjectByWiHe_ByDelta_PreviewForMouseMoveEvent(DragDeltaX, _
                                            DragDeltaY, True, OptionalMouseMoveOrTransformAction, IsBiasedOnX, IsBiasedOnY)

                        End Select


                        ' Render Objects By Action

                        If InteractiveObjectTagParameters(0) = "VobjInnerCollection_KeyID" Then
                            ' Second pass, for layer objects only. Clipping, style editing, curve
                            ' points and outline thickness act on the layer object itself. These
                            ' modes match none of the cases in the dispatch before, so only this
                            ' pass handles them.
                            Dim ObjectInfo_ForceActiveTheSelectedObjectDimensionInterface As Boolean

                            ObjectInfo_ForceActiveTheSelectedObjectDimensionInterface = PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface

                            Dim ObjectInfo_I As Integer
                            LayerObject = PPPImgActiveFrame.GetLayerRef(InteractiveObjectTagParameters(1))

                            ' Clipping works on the object's position in the active frame, so the
                            ' reference is turned into its index there.
                            ObjectInfo_I = PPPImgActiveFrame.GetObjectIndex(LayerObject)


                            Select Case OptionalMouseMoveOrTransformAction

                                Case ObjectResizeAndMoveModeEnum.ClipObjectLeft, ObjectResizeAndMoveModeEnum.ClipObjectRight, _
                                                ObjectResizeAndMoveModeEnum.ClipObjectUp, ObjectResizeAndMoveModeEnum.ClipObjectDown
                                    ' The four absolute clip borders are saved first.
                                    ' ChangeObjectClippings_ByDelta then applies the drag since
                                    ' mouse down, the interface is redrawn showing that clip, and
                                    ' finally the saved borders are written back. During the drag
                                    ' only the drawn interface reflects the new clip, while the
                                    ' object's stored clipping stays as it was.
                                    ObjectTopClip_ABS = LayerObject.BorderClipings.Cliping_BorderTopABS
                                    ObjectBottomClip_ABS = LayerObject.BorderClipings.Cliping_BorderBottomABS
                                    ObjectLeftClip_ABS = LayerObject.BorderClipings.Cliping_BorderLeftABS
                                    ObjectRightClip_ABS = LayerObject.BorderClipings.Cliping_BorderRightABS

                                    ChangeObjectClippings_ByDelta(ObjectInfo_I, DragDeltaX, _
                                                   DragDeltaY, OptionalMouseMoveOrTransformAction, False, False, True, IsBiasedOnX, IsBiasedOnY, False)


                                    ' Makes sure the interface is drawn during this preview even
                                    ' if the interaction had hidden it.
                                    Me.HideObjectInterfaceDuringInteraction = False

                                    RefreshObjectInterface_WitoutRefreshImage(True)

                                    LayerObject.BorderClipings.Cliping_BorderTopABS = ObjectTopClip_ABS
                                    LayerObject.BorderClipings.Cliping_BorderBottomABS = ObjectBottomClip_ABS
                                    LayerObject.BorderClipings.Cliping_BorderLeftABS = ObjectLeftClip_ABS
                                    LayerObject.BorderClipings.Cliping_BorderRightABS = ObjectRightClip_ABS


                                ' Style edits pass the style-transform mode and fill style saved
                                ' at mouse down, followed by one drag quantity in a fixed
                                ' optional-argument slot. The zeros before it keep each value in
                                ' its own slot: the offset pair comes first, then the angle,
                                ' uniform scale, vertical scale, horizontal scale and gradient
                                ' centre.
                                Case ObjectResizeAndMoveModeEnum.EditStyle_Move
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, DragDeltaX, DragDeltaY)


                                Case ObjectResizeAndMoveModeEnum.EditStyle_Rotate
                                    ' Rotating a style uses SwingAngle, the pointer's turn since
                                    ' mouse down, placed in the third optional slot.
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, SwingAngle)


                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, DragDeltaX)


                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleX
                                    ' Horizontal scale fills the sixth optional slot, one after
                                    ' the slot that vertical scale uses in the next case. Both use
                                    ' a single delta from the object-axis drag.
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, DragDeltaX)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleY
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, DragDeltaY)


                                Case ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                                    ' The gradient centre takes both object-axis deltas in the
                                    ' last two slots.
                                    TransformVObjStyle(LayerObject, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, 0, DragDeltaX, DragDeltaY)


                                ' Curve point modes form a contiguous range. The index of the
                                ' dragged point and its original real value were stored at mouse
                                ' down. The new value is that original plus the total drag, so
                                ' moves do not add onto each other.
                                Case ObjectResizeAndMoveModeEnum.CurvePoint1 To ObjectResizeAndMoveModeEnum.CurvePoint1000 'MovePointOfSinglePointCurve - FreeMove
                                    Dim NewPointLocation As PointF

                                    NewPointLocation.X = (OuseDown_CurPValue.X + DragDeltaX)
                                    NewPointLocation.Y = (OuseDown_CurPValue.Y + DragDeltaY)
                                    LayerObject.SetCurvePointRealValue(OuseDown_InteractCurvePointIDX, NewPointLocation)
                                    ' The point change can alter the object's bounds, so the
                                    ' scratch adapter is rebuilt from the object's current centre
                                    ' and size before the preview is drawn.
                                    ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)


                                    ' Clearing Image before assigning a clone of the clean buffer
                                    ' makes the picture box give up its current bitmap. The clone
                                    ' is a fresh surface for this move and leaves the buffer
                                    ' itself unchanged for the next one.
                                    Me.PicImgV.Image = Nothing
                                    Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                                    TmpViewAdapter.RealX = CLng(LayerObject.xCenter)
                                    TmpViewAdapter.RealY = CLng(LayerObject.yCenter)

                                    TmpViewAdapter.RealWidth = CLng(LayerObject.Width)
                                    TmpViewAdapter.RealHeight = CLng(LayerObject.Height)

                                    TmpViewAdapter.ViewX = (TmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                                    TmpViewAdapter.ViewY = (TmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)


                                    ' Draws a semi-transparent preview of the edited object into
                                    ' the fresh image at its view position and zoom. Refresh then
                                    ' shows it at once.
                                    LayerObject.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, TmpViewAdapter.ViewX, TmpViewAdapter.ViewY, TmpViewAdapter.Zoom, 200, Nothing, Nothing, False)

                                    Me.PicImgV.Refresh()

                                Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness

                                    ' Thickness follows the horizontal drag and shrinks as the
                                    ' pointer moves toward the object's positive X. Width divided
                                    ' by its absolute value is the width's sign, so a mirrored
                                    ' object reverses the direction. Example: saved thickness 5,
                                    ' DragDeltaX 3 and width -40 give 5 - 3 * (-1) = 8. Only
                                    ' shapes and curves change; other object types keep their
                                    ' thickness.
                                    If LayerObject.ObjectType = SelectionObjectType.type_Shape Then LayerObject.ShapeOutlineW = (MouseDown_SCLineThickness - DragDeltaX * (LayerObject.Width / Math.Abs(LayerObject.Width)))
                                    If LayerObject.ObjectType = SelectionObjectType.type_VectorialCurve Then LayerObject.LineW = (MouseDown_SCLineThickness - DragDeltaX * (LayerObject.Width / Math.Abs(LayerObject.Width)))

                                    ' As with curve points, the adapter is rebuilt from the
                                    ' object's current bounds and the clean image is copied again
                                    ' before the preview is drawn.
                                    ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)


                                    Me.PicImgV.Image = Nothing
                                    Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                                    TmpViewAdapter.RealX = CLng(LayerObject.xCenter)
                                    TmpViewAdapter.RealY = CLng(LayerObject.yCenter)

                                    TmpViewAdapter.RealWidth = CLng(LayerObject.Width)
                                    TmpViewAdapter.RealHeight = CLng(LayerObject.Height)

                                    TmpViewAdapter.ViewX = (TmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                                    TmpViewAdapter.ViewY = (TmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)


                                    LayerObject.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, TmpViewAdapter.ViewX, TmpViewAdapter.ViewY, TmpViewAdapter.Zoom, 200, Nothing, Nothing, False)

                                    Me.PicImgV.Refresh()

                            End Select
                        End If


                End Select

            End If
        End If


        ' Rubber-band selection: the standard selection action is running with no transform handle
        ' grabbed.
        If CurrentMouseAction = MouseActionType.Action_StandardSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
            ' Both coordinates must differ from the mouse-down point, so a drag that is purely
            ' horizontal or purely vertical draws no box.
            If (MouseDown_RealX <> MouseRealX And MouseDown_RealY <> MouseRealY) Then
                Dim TmpViewAdapter As ClsViewAdapter
                Dim StartX As Integer
                Dim EndY As Integer
                Dim EndX As Integer
                Dim StartY As Integer

                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                ' While the pointer is outside the view, each move changes the scroll value by 10
                ' toward it, which lets the selection reach beyond the visible area.
                If e.X < 0 Then
                    Me.HScroll_Value = Me.HScroll_Value - 10
                ElseIf e.X > ViewAdapter.ViewWidth Then
                    Me.HScroll_Value = Me.HScroll_Value + 10
                End If

                If e.Y < 0 Then
                    Me.VScroll_Value = Me.VScroll_Value - 10
                ElseIf e.Y > ViewAdapter.ViewHeight Then
                    Me.VScroll_Value = Me.VScroll_Value + 10
                End If

                ' Both corners are limited to the range from 0 to the frame's pixel width or
                ' height before the box is built.
                StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
                StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))


                EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
                EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))


                ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)

                TmpViewAdapter.RealX = StartX
                TmpViewAdapter.RealY = StartY
                ' Width and height keep their sign, so dragging up or left gives negative sizes.
                ' The adapter and the preview object carry that sign as it is.
                TmpViewAdapter.RealWidth = EndX - StartX
                TmpViewAdapter.RealHeight = EndY - StartY

                ' For the geometric shapes with ID 1 or 3, the box is forced to equal sides.
                If Tool_StandardSelection_Propetries.SelectionShapeLib = pathType.Geometric And (Tool_StandardSelection_Propetries.SelectionShapeID = 1 Or Tool_StandardSelection_Propetries.SelectionShapeID = 3) Then
                    Dim LL As Long

                    ' Multiplying the diagonal by 0.707 gives the side of a square with that
                    ' diagonal. Example: a 30 by 40 drag has diagonal 50, so LL is 35 and both
                    ' sides become 35 with the drag's signs kept; a 30 by -40 drag becomes 35 by
                    ' -35.
                    LL = 0.707 * Math.Sqrt(((TmpViewAdapter.RealWidth) ^ 2 + TmpViewAdapter.RealHeight ^ 2))

                    ' A zero width or height makes the sign expression divide by zero. The empty
                    ' Catch swallows any error raised there, and the box uses whatever sizes the
                    ' adapter then holds.
                    Try
                        TmpViewAdapter.RealWidth = (LL * Math.Abs(TmpViewAdapter.RealWidth)) / TmpViewAdapter.RealWidth
                        TmpViewAdapter.RealHeight = (LL * Math.Abs(TmpViewAdapter.RealHeight)) / TmpViewAdapter.RealHeight
                    Catch ex As Exception
                    End Try

                End If

                TmpViewAdapter.ViewX = (TmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                TmpViewAdapter.ViewY = (TmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)
                ' The preview object is placed in view pixels and rendered at zoom 100, because
                ' the adapter's view size and position already include the view's zoom.
                SelPriviewObj.Width = TmpViewAdapter.ViewWidth
                SelPriviewObj.Height = TmpViewAdapter.ViewHeight
                SelPriviewObj.x1 = TmpViewAdapter.ViewX
                SelPriviewObj.y1 = TmpViewAdapter.ViewY

                SelPriviewObj.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, SelPriviewObj.xCenter, SelPriviewObj.yCenter, 100, 200, Nothing, Nothing, False)
                Me.PicImgV.Refresh()


                ' Shows the preview box's figures in the info display under the caption for a
                ' selected area.
                RefreshActiveObjectText(SelPriviewObj, "Selected Area", True, Nothing, Nothing, Nothing)
            End If
        End If

        'Scale selection
        If (OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000) And (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection) Then
            ' Selected-area transforms use the 500000 to 600000 mode band and work on
            ' PPPSelectedAreas_Group. The math matches the object block above.
            Select Case l_ToolAllowsTransformSelectedAreas

                Case SelectedAreasTransformMode.TransformSelection_Without_Content
                    Dim TMPViewAdapter As New ClsViewAdapter
                    Dim FlipAngleOffset As Double
                    Dim SwingAngle As Double
                    Dim IsBiasedOnX As Boolean
                    Dim IsBiasedOnY As Boolean
                    Dim ObjectInfo_X As Double
                    Dim ObjectInfo_Y As Double
                    Dim ObjectInfo_NewX As Double
                    Dim ObjectInfo_NewY As Double
                    Dim DragDeltaX As Double
                    Dim DragDeltaY As Double


                    FlipAngleOffset = 0
                    IsBiasedOnY = False
                    IsBiasedOnX = False

                    Select Case OptionalMouseMoveOrTransformAction

                        Case (ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object)
                            ' Moving the selected-area group uses the step since the last move, as
                            ' the plain object move does.
                            MoveSelectedAreaGroupCenterByXY_PreviewForMouseMoveEvent((MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY))

                        Case Else

                            ' The scratch adapter gets the group's centre and size, and the signs
                            ' of its width and height give the flip offset and axis flags, exactly
                            ' as for objects.
                            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

                            TMPViewAdapter.RealX = CLng(PPPSelectedAreas_Group.xCenter)
                            TMPViewAdapter.RealY = CLng(PPPSelectedAreas_Group.yCenter)

                            TMPViewAdapter.RealWidth = CLng(PPPSelectedAreas_Group.Width)
                            TMPViewAdapter.RealHeight = CLng(PPPSelectedAreas_Group.Height)

                            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

                            If PPPSelectedAreas_Group.Width < 0 Then
                                FlipAngleOffset = -180
                                IsBiasedOnX = True
                            Else
                                FlipAngleOffset = 0
                                IsBiasedOnX = False
                            End If


                            If PPPSelectedAreas_Group.Height < 0 Then
                                IsBiasedOnY = True
                            Else
                                IsBiasedOnY = False
                            End If

                            ObjectInfo_X = FindAngleDeg(e.X - TMPViewAdapter.ViewX, e.Y - TMPViewAdapter.ViewY)

                            SwingAngle = ObjectInfo_X - MouseInteractedInterfaceAngle + FlipAngleOffset
                            ' The output arguments are passed here in Y, X order and read back
                            ' crossed on the next lines, so ObjectInfo_X still ends up holding the
                            ' rotated X. The result is the same object-axis delta as in the object
                            ' block.
                            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                                     MouseRealX, MouseRealY, _
                                     -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                             ObjectInfo_NewY, ObjectInfo_NewX, 0, False)

                            ObjectInfo_Y = ObjectInfo_NewX
                            ObjectInfo_X = ObjectInfo_NewY

                            DragDeltaX = ObjectInfo_X
                            DragDeltaY = ObjectInfo_Y


                            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                                     MouseDown_RealX, MouseDown_RealY, _
                                     -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                             ObjectInfo_NewY, ObjectInfo_NewX, 0, False)

                            ObjectInfo_Y = ObjectInfo_NewX
                            ObjectInfo_X = ObjectInfo_NewY


                            DragDeltaX = DragDeltaX - ObjectInfo_X
                            DragDeltaY = DragDeltaY - ObjectInfo_Y

                            Select Case OptionalMouseMoveOrTransformAction

                                Case ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_Object, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopRight, _
                                            ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomLeft, _
                                            ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomRight
                                    ' Selected-area rotation uses the same handle correction as
                                    ' object rotation.
                                    RotateSelectedAreaGroupByAngle_PreviewForMouseMoveEvent(SwingAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, TMPViewAdapter.RealWidth, TMPViewAdapter.RealHeight))

                                Case ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectNW, _
                                            ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectUp, ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectNE, _
                                            ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectRight, ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectSE, _
                                          ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectDown, ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectSW, _
                                         ObjectResizeAndMoveModeEnum.Resize_SelectedArea_ObjectLeft

                                    ' Subtracting 500000 turns the selected-area mode into the
                                    ' value in the plain object mode range that the resize routine
                                    ' receives.
                                    ChangeSelectedAreaGrouByWiHe_ByDelta_PreviewForMouseMoveEvent(DragDeltaX, _
                                                DragDeltaY, True, CType((OptionalMouseMoveOrTransformAction - 500000), ObjectResizeAndMoveModeEnum), IsBiasedOnX, IsBiasedOnY)

                            End Select

                    End Select

                Case SelectedAreasTransformMode.TransformSelection_WITH_Content

            End Select
        End If

        ' Crop frame transforms use the 600000 to 700000 band and apply only while the crop action
        ' runs. They act on VirtualCropRealRect through the CropRealRect variable.
        If OptionalMouseMoveOrTransformAction > 600000 And (OptionalMouseMoveOrTransformAction < 700000) And CurrentMouseAction = MouseActionType.Action_Crop Then

            Select Case OptionalMouseMoveOrTransformAction

                Case (ObjectResizeAndMoveModeEnum.Move_CropArea_Object)
                    ' Moving the crop frame uses the step since the last move, like the other move
                    ' modes.
                    MoveObjectCenterByXY(VirtualCropRealRect, (MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY), False)

                Case Else
                    Dim TMPViewAdapter As New ClsViewAdapter
                    Dim FlipAngleOffset As Double
                    Dim IsBiasedOnY As Boolean
                    Dim IsBiasedOnX As Boolean
                    Dim CropRealRect As Cls2010VectorialObject

                    FlipAngleOffset = 0
                    IsBiasedOnY = False
                    IsBiasedOnX = False

                    CropRealRect = VirtualCropRealRect

                    ' The crop frame's centre, size and flip signs feed the same angle and delta
                    ' calculation used for objects.
                    ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

                    TMPViewAdapter.RealX = CLng(CropRealRect.xCenter)
                    TMPViewAdapter.RealY = CLng(CropRealRect.yCenter)

                    TMPViewAdapter.RealWidth = CLng(CropRealRect.Width)
                    TMPViewAdapter.RealHeight = CLng(CropRealRect.Height)

                    TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - ViewAdapter.ViewX)
                    TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - ViewAdapter.ViewY)

                    If CropRealRect.Width < 0 Then
                        FlipAngleOffset = -180
                        IsBiasedOnX = True
                    Else
                        FlipAngleOffset = 0
                        IsBiasedOnX = False
                    End If

                    If CropRealRect.Height < 0 Then
                        IsBiasedOnY = True
                    Else
                        IsBiasedOnY = False
                    End If


                    Dim ObjectInfo_X As Double
                    Dim ObjectInfo_Y As Double
                    Dim ObjectInfo_NewX As Double
                    Dim ObjectInfo_NewY As Double
                    Dim DragDeltaX As Double
                    Dim DragDeltaY As Double
                    Dim SwingAngle As Double

                    ObjectInfo_X = FindAngleDeg(e.X - TMPViewAdapter.ViewX, e.Y - TMPViewAdapter.ViewY)
                    ObjectInfo_Y = ObjectInfo_X - MouseInteractedInterfaceAngle + FlipAngleOffset

                    SwingAngle = ObjectInfo_Y
                    ObjectInfo_X = MouseRealX
                    ObjectInfo_Y = MouseRealY

                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                             ObjectInfo_X, ObjectInfo_Y, _
                             -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                     ObjectInfo_NewX, ObjectInfo_NewY, 0, False)


                    ObjectInfo_Y = ObjectInfo_NewY
                    ObjectInfo_X = ObjectInfo_NewX

                    DragDeltaX = ObjectInfo_X
                    DragDeltaY = ObjectInfo_Y


                    ObjectInfo_X = MouseDown_RealX
                    ObjectInfo_Y = MouseDown_RealY

                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, _
                             ObjectInfo_X, ObjectInfo_Y, _
                             -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, _
                                     ObjectInfo_NewX, ObjectInfo_NewY, 0, False)

                    ObjectInfo_Y = ObjectInfo_NewY
                    ObjectInfo_X = ObjectInfo_NewX

                    DragDeltaX = DragDeltaX - ObjectInfo_X
                    DragDeltaY = DragDeltaY - ObjectInfo_Y


                    Select Case OptionalMouseMoveOrTransformAction

                        Case ObjectResizeAndMoveModeEnum.Rotate_CropArea_Object, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopRight, _
                                        ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomLeft, _
                                        ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomRight
                            ' RotateObjectToAngle sets an absolute angle, while SwingAngle is only the
                            ' change since mouse down. The angle held at mouse down is added back
                            ' here.
                            RotateObjectToAngle(CropRealRect, _
                                SwingAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, TMPViewAdapter.RealWidth, TMPViewAdapter.RealHeight) + MouseInteractedInterfaceAngle, False, False)

                        Case ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectNW, _
                                        ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectUp, ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectNE, _
                                        ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectRight, ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectSE, _
                                      ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectDown, ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectSW, _
                                     ObjectResizeAndMoveModeEnum.Resize_CropArea_ObjectLeft

                            ' Resizing restarts from the width, height and centre saved at mouse
                            ' down and then applies the total delta. Each move therefore computes
                            ' the frame afresh instead of building on the previous move's result.
                            CropRealRect.Width = MouseInteractedInterfaceWi
                            CropRealRect.Height = MouseInteractedInterfaceHe

                            CropRealRect.xCenter = MouseInteractedInterfaceAngleCenterX
                            CropRealRect.yCenter = MouseInteractedInterfaceAngleCenterY

                            ' Subtracting 600000 turns the crop mode into the plain resize mode
                            ' value passed to ChangeObjectByWiHe_ByDelta.
                            ChangeObjectByWiHe_ByDelta(CropRealRect, DragDeltaX, DragDeltaY, _
                                          CType((OptionalMouseMoveOrTransformAction - 600000), ObjectResizeAndMoveModeEnum), True, False, True, IsBiasedOnX, IsBiasedOnY)


                            Dim CropNewX As Long

                            Dim CropNewWidth As Long

                            ' Normalises the frame to a positive size. A negative width means x1
                            ' is the right edge, so the left edge is x1 + Width. Example: x1 200
                            ' and width -50 become x1 150 and width 50. A zero width takes the
                            ' else branch and stays unchanged. Height is handled the same way
                            ' below.
                            If CropRealRect.Width > 0 Then
                                CropNewX = CLng(CropRealRect.x1)
                                CropNewWidth = CLng(CropRealRect.Width)
                            Else
                                CropNewX = CLng(CropRealRect.x1 + CropRealRect.Width)
                                CropNewWidth = CLng(Math.Abs(CropRealRect.Width))
                            End If

                            Dim CropNewY As Long

                            Dim CropNewHeight As Long

                            If CropRealRect.Height > 0 Then
                                CropNewY = CLng(CropRealRect.y1)
                                CropNewHeight = CLng(CropRealRect.Height)
                            Else
                                CropNewY = CLng(CropRealRect.y1 + CropRealRect.Height)
                                CropNewHeight = CLng(Math.Abs(CropRealRect.Height))
                            End If

                            CropRealRect.Width = CropNewWidth
                            CropRealRect.Height = CropNewHeight

                            CropRealRect.x1 = CropNewX
                            CropRealRect.y1 = CropNewY


                    End Select

            End Select

            ' The clean image is copied only when a buffer exists. The crop frame is then drawn
            ' over it, the view refreshed and the frame's figures shown.
            If Not PicImgV_Image_Buffer Is Nothing Then
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
            End If

            RefreshCropRectView(True)

            Me.PicImgV.Refresh()

            RefreshActiveObjectText(VirtualCropRealRect, "Crop Frame", False, Nothing, Nothing, Nothing)
        End If


        ' Drawing a new crop frame. The first move switches the state from started to drawing, and
        ' the frame is rebuilt from the mouse-down point to the pointer.
        If ActiveEditingTool = EditingToolType.ToolCrop And (DrawCropFrameState = DrawObjectState.DrawStarted Or DrawCropFrameState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_Crop Then
            DrawCropFrameState = DrawObjectState.Drawing

            Dim StartX As Integer
            Dim EndY As Integer
            Dim EndX As Integer
            Dim StartY As Integer

            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))


            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))

            Dim TMPViewAdapter As ClsViewAdapter
            Dim NewX As Long
            Dim NewY As Long
            Dim newWidth As Long
            Dim NewHeight As Long


            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = EndX - StartX
            TMPViewAdapter.RealHeight = EndY - StartY


            ' Turns a drag in any direction into a top-left corner and positive size. Example:
            ' start X 300 and end X 100 give width -200, so NewX is 100 and the width is 200.
            If TMPViewAdapter.RealWidth > 0 Then
                NewX = TMPViewAdapter.RealX
                newWidth = TMPViewAdapter.RealWidth
            Else
                NewX = TMPViewAdapter.RealX + TMPViewAdapter.RealWidth
                newWidth = Math.Abs(TMPViewAdapter.RealWidth)
            End If

            If TMPViewAdapter.RealHeight > 0 Then
                NewY = TMPViewAdapter.RealY
                NewHeight = TMPViewAdapter.RealHeight
            Else
                NewY = TMPViewAdapter.RealY + TMPViewAdapter.RealHeight
                NewHeight = Math.Abs(TMPViewAdapter.RealHeight)
            End If

            ' A new crop rectangle is created from the normalised box on each move, replacing the
            ' one from the previous move.
            CreateCropRect(NewX, NewY, newWidth, NewHeight, False, 0, False)

            If Not PicImgV_Image_Buffer Is Nothing Then
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
            End If

            RefreshCropRectView(True)

            Me.PicImgV.Refresh()

            RefreshActiveObjectText(VirtualCropRealRect, "Crop Frame", False, Nothing, Nothing, Nothing)

        End If


        ' Leveler tool: draws a line from the mouse-down point to the pointer, labelled with its
        ' angle, on a fresh copy of the clean image.
        If ActiveEditingTool = EditingToolType.ToolLevelerCrop And (DrawLevelerState = DrawObjectState.DrawStarted Or DrawLevelerState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_Leveler Then
            Dim RefGraph As Drawing.Graphics
            Dim Black_Leveler_Pen As New Pen(System.Drawing.Brushes.Black, 2)
            Dim InvertedBack_Leveler_Pen As New Pen(System.Drawing.Brushes.White, 2)

            DrawLevelerState = DrawObjectState.Drawing

            If Not PicImgV_Image_Buffer Is Nothing Then
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
            End If

            RefGraph = System.Drawing.Graphics.FromImage(PicImgV.Image)
            RefGraph.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            InvertedBack_Leveler_Pen.DashStyle = Drawing2D.DashStyle.Dash
            InvertedBack_Leveler_Pen.DashCap = Drawing2D.DashCap.Flat
            InvertedBack_Leveler_Pen.StartCap = Drawing2D.LineCap.RoundAnchor
            InvertedBack_Leveler_Pen.EndCap = Drawing2D.LineCap.RoundAnchor


            ' The line is drawn solid black and then dashed white on top, with round anchors at
            ' both ends, so it stands out on both light and dark pixels.
            RefGraph.DrawLine(Black_Leveler_Pen, _
                          CSng(MouseDown_ViewX), CSng(MouseDown_ViewY), _
                          CSng(e.X), CSng(e.Y))


            RefGraph.DrawLine(InvertedBack_Leveler_Pen, CSng(MouseDown_ViewX), CSng(MouseDown_ViewY), CSng(e.X), CSng(e.Y))

            Dim ObjectInfo_Angle As Double

            ' The angle is measured in view pixels from the mouse-down point to the pointer and
            ' shown with one decimal. The label is drawn twice, one pixel apart, in black and then
            ' white.
            ObjectInfo_Angle = FindAngleDeg(e.X - MouseDown_ViewX, e.Y - MouseDown_ViewY)

            Using LevelerFont As New Font("Arial", 8)
                RefGraph.DrawString(Format(ObjectInfo_Angle, "0.0") & "°", LevelerFont, Brushes.Black, New Point(MouseDown_ViewX - 8, MouseDown_ViewY + 6))

                RefGraph.DrawString(Format(ObjectInfo_Angle, "0.0") & "°", LevelerFont, Brushes.White, New Point(MouseDown_ViewX - 7, MouseDown_ViewY + 7))
            End Using

            ' The graphics object and both pens are disposed on every move, so no GDI handles are
            ' held between moves.
            RefGraph.Dispose()
            Black_Leveler_Pen.Dispose()
            InvertedBack_Leveler_Pen.Dispose()


            RefreshCropRectView(True)

            Me.PicImgV.Refresh()
        End If

        ' Line tool: the preview line runs from the clamped mouse-down point to the clamped
        ' pointer, and the signed size keeps the direction of the drag.
        If (ActiveEditingTool = EditingToolType.ToolLine And (DrawLineState = DrawObjectState.DrawStarted Or DrawLineState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing) Then
            Dim StartX As Integer
            Dim StartY As Integer
            Dim EndX As Integer
            Dim EndY As Integer

            DrawLineState = DrawObjectState.Drawing


            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))


            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))


            Dim TMPViewAdapter As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = (EndX - StartX)
            TMPViewAdapter.RealHeight = (EndY - StartY)

            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

            If Not DrawnObjPrev Is Nothing Then
                Dim Backup__LineW As Double

                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)


                ' The line width is scaled by the zoom for the preview, with at least 1, and
                ' restored straight after rendering so the object keeps its real width. Example:
                ' width 4 at zoom 50 previews at 2, and width 1 at zoom 25 previews at 1 instead
                ' of 0.25.
                Backup__LineW = DrawnObjPrev.LineW


                DrawnObjPrev.LineW = Math.Max(1, DrawnObjPrev.LineW * (TMPViewAdapter.Zoom / 100))

                ' The endpoints are the view origin and the origin plus the signed view size, so
                ' the preview can point in any direction.
                DrawnObjPrev.Xl2 = (TMPViewAdapter.ViewX + TMPViewAdapter.ViewWidth)
                DrawnObjPrev.Yl2 = (TMPViewAdapter.ViewY + TMPViewAdapter.ViewHeight)

                DrawnObjPrev.Xl1 = TMPViewAdapter.ViewX
                DrawnObjPrev.Yl1 = TMPViewAdapter.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200, Nothing, Nothing, False)

                DrawnObjPrev.LineW = Backup__LineW


                Me.PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True, Nothing, Nothing, Nothing)
            End If


        End If

        ' Curve, continuous-line and custom-shape tools share one rubber-band preview of
        ' DrawnObjPrev. It is sized and placed in view pixels, with the line width scaled by zoom
        ' only while it is rendered.
        If (ActiveEditingTool = EditingToolType.ToolCurve Or ActiveEditingTool = EditingToolType.ToolContLines Or ActiveEditingTool = EditingToolType.ToolCustomShape) And (DrawCurveState = DrawObjectState.DrawStarted Or DrawCurveState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            Dim StartX As Integer
            Dim StartY As Integer
            Dim EndX As Integer
            Dim EndY As Integer

            DrawCurveState = DrawObjectState.Drawing


            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))


            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))

            Dim TMPViewAdapter As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = (EndX - StartX)
            TMPViewAdapter.RealHeight = (EndY - StartY)

            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

            Dim BackUp_LineW_BeforeChangeForView As Double

            If Not DrawnObjPrev Is Nothing Then
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)


                BackUp_LineW_BeforeChangeForView = DrawnObjPrev.LineW
                DrawnObjPrev.LineW = Math.Max(1, DrawnObjPrev.LineW * (TMPViewAdapter.Zoom / 100))

                DrawnObjPrev.Width = TMPViewAdapter.ViewWidth
                DrawnObjPrev.Height = TMPViewAdapter.ViewHeight

                DrawnObjPrev.x1 = TMPViewAdapter.ViewX
                DrawnObjPrev.y1 = TMPViewAdapter.ViewY


                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200, Nothing, Nothing, False)

                DrawnObjPrev.LineW = BackUp_LineW_BeforeChangeForView
                Me.PicImgV.Refresh()

                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True, Nothing, Nothing, Nothing)
            End If

        End If

        ' Shape tool: the same rubber-band preview without any line width scaling. The equal-sides
        ' rule for geometric shapes 1 and 3 reads DrawnObjPrev before the check that it exists.
        If ActiveEditingTool = EditingToolType.ToolShape And (DrawShapeState = DrawObjectState.DrawStarted Or DrawShapeState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            DrawShapeState = DrawObjectState.Drawing

            Dim StartX As Integer
            Dim StartY As Integer
            Dim EndX As Integer
            Dim EndY As Integer

            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))

            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))

            Dim TMPViewAdapter As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = (EndX - StartX)
            TMPViewAdapter.RealHeight = (EndY - StartY)


            ' This uses the same 0.707 diagonal rule as the selection box, so the shape keeps the
            ' drag's direction and gets equal sides.
            If DrawnObjPrev.ShapeLibrary = MdlPaths.pathType.Geometric And (DrawnObjPrev.ShapeID = 1 Or DrawnObjPrev.ShapeID = 3) Then
                Dim LL As Long

                LL = 0.707 * Math.Sqrt(((TMPViewAdapter.RealWidth) ^ 2 + TMPViewAdapter.RealHeight ^ 2))

                Try
                    TMPViewAdapter.RealWidth = (LL * Math.Abs(TMPViewAdapter.RealWidth)) / TMPViewAdapter.RealWidth
                    TMPViewAdapter.RealHeight = (LL * Math.Abs(TMPViewAdapter.RealHeight)) / TMPViewAdapter.RealHeight
                Catch ex As Exception
                End Try
            End If

            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

            If Not DrawnObjPrev Is Nothing Then
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                DrawnObjPrev.Width = TMPViewAdapter.ViewWidth
                DrawnObjPrev.Height = TMPViewAdapter.ViewHeight

                DrawnObjPrev.x1 = TMPViewAdapter.ViewX
                DrawnObjPrev.y1 = TMPViewAdapter.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200, Nothing, Nothing, False)

                Me.PicImgV.Refresh()

                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True, Nothing, Nothing, Nothing)
            End If
        End If

        ' Text tool: the preview box follows the drag, clamped to the frame, and the text object
        ' is drawn into it.
        If (ActiveEditingTool = EditingToolType.RegularText) And (DrawRTFTextState = DrawObjectState.DrawStarted Or DrawRTFTextState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            DrawRTFTextState = DrawObjectState.Drawing

            Dim StartX As Integer
            Dim StartY As Integer
            Dim EndX As Integer
            Dim EndY As Integer


            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))

            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))

            Dim TMPViewAdapter As ClsViewAdapter


            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = (EndX - StartX)
            TMPViewAdapter.RealHeight = (EndY - StartY)


            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

            If Not DrawnObjPrev Is Nothing Then
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                DrawnObjPrev.Width = TMPViewAdapter.ViewWidth
                DrawnObjPrev.Height = TMPViewAdapter.ViewHeight

                DrawnObjPrev.x1 = TMPViewAdapter.ViewX
                DrawnObjPrev.y1 = TMPViewAdapter.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200, Nothing, Nothing, False)

                Me.PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True, Nothing, Nothing, Nothing)
            End If

        End If

        ' Text-over-path tool: the preview follows the same steps as the text tool.
        If ActiveEditingTool = EditingToolType.TextOverPath And (DrawTextOverPathState = DrawObjectState.DrawStarted Or DrawTextOverPathState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then

            Dim StartX As Integer
            Dim StartY As Integer
            Dim EndX As Integer
            Dim EndY As Integer

            DrawTextOverPathState = DrawObjectState.Drawing

            StartX = CInt(LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx))
            StartY = CInt(LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx))


            EndX = CInt(LimitValue(MouseRealX, 0, ActiveFrameWidthPx))
            EndY = CInt(LimitValue(MouseRealY, 0, ActiveFrameHeightPx))

            Dim TMPViewAdapter As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            TMPViewAdapter.RealX = StartX
            TMPViewAdapter.RealY = StartY
            TMPViewAdapter.RealWidth = (EndX - StartX)
            TMPViewAdapter.RealHeight = (EndY - StartY)


            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)

            If Not DrawnObjPrev Is Nothing Then
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)

                DrawnObjPrev.Width = TMPViewAdapter.ViewWidth
                DrawnObjPrev.Height = TMPViewAdapter.ViewHeight

                DrawnObjPrev.x1 = TMPViewAdapter.ViewX
                DrawnObjPrev.y1 = TMPViewAdapter.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200, Nothing, Nothing, False)

                Me.PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True, Nothing, Nothing, Nothing)
            End If
        End If

        ' Tool Pointer Scroll Image By Hand

        If ActiveEditingTool = EditingToolType.ToolPointer Then
            ' Hand scrolling with the pointer tool while the scroll-image interface is active.
            If Me.ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.ScrollImage Then
                If CurrentMouseAction = MouseActionType.Action_ImageScroll Then
                    Dim ScrollImageX As Long
                    Dim ScrollImageY As Long


                    ' The target is the current view centre plus how far the pointer has moved
                    ' back from the drag's start, so the image follows the hand. Example: start X
                    ' 500, pointer at 520, view RealX 100 and RealWidth 400 give 500 - 520 + 100 +
                    ' 200 = 280.
                    ScrollImageX = PointerScrollImage_RealXStart - MouseRealX
                    ScrollImageY = PointerScrollImage_RealYStart - MouseRealY

                    ScrollImageX = ScrollImageX + ViewAdapter.RealX + ViewAdapter.RealWidth / 2
                    ScrollImageY = ScrollImageY + ViewAdapter.RealY + ViewAdapter.RealHeight / 2

                    ' The target goes into the *AsyncRefresh fields, and
                    ' TimerAsyncPointerScrollTool is enabled rather than the view being scrolled
                    ' inside this handler.
                    PointerScrollImage_RealXAsyncRefresh = ScrollImageX
                    PointerScrollImage_RealYAsyncRefresh = ScrollImageY


                    TimerAsyncPointerScrollTool.Enabled = True


                    ' When the target centre comes within half a view of either frame edge, the
                    ' start point is reset to the pointer. Later moves then measure from here
                    ' instead of piling up distance past the edge.
                    If ScrollImageX < ViewAdapter.RealWidth / 2 Or ScrollImageX > ActiveFrameWidthPx - ViewAdapter.RealWidth / 2 Then
                        PointerScrollImage_RealXStart = MouseRealX
                    End If

                    If ScrollImageY < ViewAdapter.RealHeight / 2 Or ScrollImageY > ActiveFrameHeightPx - ViewAdapter.RealHeight / 2 Then
                        PointerScrollImage_RealYStart = MouseRealY
                    End If

                End If
            End If
        End If


        ' Colour sampler while idle: a box the size of the sample buffer is centred on the
        ' pointer, and the colour under the pointer is reported.
        If ActiveEditingTool = EditingToolType.ToolColorSampler And CurrentMouseAction = MouseActionType.Action_Idle Then
            Dim TMPViewAdapter As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(TMPViewAdapter)

            Dim SamplerX As Long
            ' Half the buffer size is subtracted to centre the box on the pointer. A buffer one
            ' pixel wide or tall gets no offset.
            SamplerX = MouseRealX - IIf(Me.ColorSamplerBmpBuffer.Width > 1, Me.ColorSamplerBmpBuffer.Width / 2, 0)


            Dim SamplerY As Long
            SamplerY = MouseRealY - IIf(Me.ColorSamplerBmpBuffer.Height > 1, Me.ColorSamplerBmpBuffer.Height / 2, 0)


            TMPViewAdapter.RealX = SamplerX
            TMPViewAdapter.RealY = SamplerY
            TMPViewAdapter.RealWidth = Me.ColorSamplerBmpBuffer.Width
            TMPViewAdapter.RealHeight = Me.ColorSamplerBmpBuffer.Height

            TMPViewAdapter.ViewX = (TMPViewAdapter.ViewX - Me.ViewAdapter.ViewX)
            TMPViewAdapter.ViewY = (TMPViewAdapter.ViewY - Me.ViewAdapter.ViewY)


            ' The interface is redrawn before the sampler box, so the box sits on top of it.
            Me.RefreshObjectInterface_WitoutRefreshImage(True)

            ' The box is drawn only if it covers at least 3 by 3 view pixels. It is drawn solid
            ' black with a white dashed outline over it.
            If TMPViewAdapter.ViewWidth >= 3 And TMPViewAdapter.ViewHeight >= 3 Then
                Dim ColorSamplerPreviewWindowGDIPlus As New Cls2010GdiPlusDraw

                ColorSamplerPreviewWindowGDIPlus.SetImageBitmap(Me.PicImgV.Image)

                ColorSamplerPreviewWindowGDIPlus.DrawRectangle(CLng(TMPViewAdapter.ViewX), CLng(TMPViewAdapter.ViewY), CLng(TMPViewAdapter.ViewWidth), CLng(TMPViewAdapter.ViewHeight), _
                                                               1, Color.Black, Nothing, True, False, Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
                ColorSamplerPreviewWindowGDIPlus.DrawRectangle(CLng(TMPViewAdapter.ViewX), CLng(TMPViewAdapter.ViewY), CLng(TMPViewAdapter.ViewWidth), CLng(TMPViewAdapter.ViewHeight), 1, Color.White, Nothing, True, False, Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Dash)

                ColorSamplerPreviewWindowGDIPlus = Nothing

            End If
            Dim SampleColorFromColorSampler As Color

            ' Samples at the pointer using the tool's all-layers and alpha settings, then raises
            ' ColorSamplerPreview with the result.
            SampleColorFromColorSampler = SampleColorAt(MouseRealX, MouseRealY, Tool_Sampler_Properties.Tool_SamplerCommon_SampleAllLayers, Tool_Sampler_Properties.Tool_SamplerCommon_SampleWithAlphaChannel)
            RaiseEvent ColorSamplerPreview(SampleColorFromColorSampler)
        End If

        ' Display Axis Lines
        If Switch_AxisLines And (Last_MouseMove_ViewX <> e.X Or Last_MouseMove_ViewY <> e.Y) Then
            ' The picture box is hidden while its image is rebuilt and shown again at the end of
            ' this block.
            Me.PicImgV.Visible = False


            ' Only while idle is the base image rebuilt here. With objects selected, or a crop
            ' frame present under the crop tools, the interface redraw supplies the base;
            ' otherwise the clean buffer is copied. During other actions the branches above have
            ' already rebuilt it.
            If CurrentMouseAction = MouseActionType.Action_Idle Then
                If SelectedObjectsCount > 0 Or (Not Me.VirtualCropRealRect Is Nothing And (ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop)) Then
                    RefreshObjectInterface_WitoutRefreshImage(False)
                Else
                    Me.PicImgV.Image = Nothing
                    Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                End If
            End If


            Dim RefGraph As Drawing.Graphics

            RefGraph = System.Drawing.Graphics.FromImage(PicImgV.Image)

            If Switch_AxisLines = True Then
                Dim Black_Pen As New Pen(Me.AxisLinesColor1, 1)
                Dim InvertedBack_Pen As New Pen(Me.AxisLinesColor2, 1)

                ' Crosshair lines span the whole image at the pointer, drawn solid in the first
                ' colour and then dashed in the second.
                RefGraph.DrawLine(Black_Pen, 0, e.Y, PicImgV.Image.Width, e.Y)
                RefGraph.DrawLine(Black_Pen, e.X, 0, e.X, PicImgV.Image.Height)

                InvertedBack_Pen.DashStyle = Drawing2D.DashStyle.Dash
                RefGraph.DrawLine(InvertedBack_Pen, 0, e.Y, PicImgV.Image.Width, e.Y)
                RefGraph.DrawLine(InvertedBack_Pen, e.X, 0, e.X, PicImgV.Image.Height)
                Black_Pen.Dispose()
                InvertedBack_Pen.Dispose()
            End If
            RefGraph.Dispose()

            ' The image was replaced, so the selected-area outline and the grid are drawn again
            ' before the box is shown.
            If Me.SelectedArea = True Then
                AnimanteSelArea(True, False)
            End If

            If Switch_ShowGrid Then RefreshGrid(False)
            Me.PicImgV.Visible = True
            Me.PicImgV.Refresh()
        End If

        ' While an action runs the grid is redrawn on every move. While idle it is redrawn only
        ' inside the axis-line block.
        If Switch_ShowGrid And CurrentMouseAction <> MouseActionType.Action_Idle Then
            RefreshGrid(True)
        End If

        ' Each ruler is cleared with Refresh, and a triangular marker is drawn straight onto its
        ' window at the pointer, offset by the picture box's position. Example: RulersWiHe 20, e.X
        ' 100 and Left 20 give a tip at 120,20 and a base from 116,10 to 124,10.
        If Switch_ShowRulers Then
            Dim RefGraph As Drawing.Graphics
            Dim RefGraphY As Drawing.Graphics
            Dim points_(2) As Drawing.Point
            Dim pointsY(2) As Drawing.Point

            PicRulersX.Refresh()
            PicRulersY.Refresh()
            RefGraph = System.Drawing.Graphics.FromHwnd(PicRulersX.Handle)
            RefGraphY = System.Drawing.Graphics.FromHwnd(PicRulersY.Handle)

            RefGraph.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            RefGraphY.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias


            points_(0).X = e.X + PicImgV.Left
            points_(0).Y = RulersWiHe

            points_(1).X = e.X + PicImgV.Left - 4
            points_(1).Y = 0.5 * RulersWiHe

            points_(2).X = e.X + PicImgV.Left + 4
            points_(2).Y = 0.5 * RulersWiHe

            Dim MarkerBrush As New System.Drawing.SolidBrush(RulersMarkercolor)
            Dim MarkerPen As New System.Drawing.Pen(RulersForecolor)
            RefGraph.FillPolygon(MarkerBrush, points_)
            RefGraph.DrawPolygon(MarkerPen, points_)

            pointsY(0).X = RulersWiHe
            pointsY(0).Y = e.Y + PicImgV.Top

            pointsY(1).X = 0.5 * RulersWiHe
            pointsY(1).Y = e.Y + PicImgV.Top - 4

            pointsY(2).X = 0.5 * RulersWiHe
            pointsY(2).Y = e.Y + PicImgV.Top + 4

            RefGraphY.FillPolygon(MarkerBrush, pointsY)
            RefGraphY.DrawPolygon(MarkerPen, pointsY)
            MarkerBrush.Dispose()
            MarkerPen.Dispose()
            RefGraph.Dispose()
            RefGraphY.Dispose()


        End If


        ' Stored last so every block above saw the previous position. The incremental moves and
        ' the changed-position test at the top rely on this.
        Last_MouseMove_RealX = MouseRealX
        Last_MouseMove_RealY = MouseRealY


        Last_MouseMove_ViewX = e.X
        Last_MouseMove_ViewY = e.Y

    End Sub


End Class
