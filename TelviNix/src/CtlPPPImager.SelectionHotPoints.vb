' Hit-tests a mouse position against the editing handles of the crop rectangle, the selected
' objects, the selected groups and the selected-area group, and turns the first hit into a
' transform mode and a mouse cursor. Each hit test returns a handle string such as "P-1-1" or
' "P-rotate". A shared Select Case maps that string to OptionalMouseMoveOrTransformAction and a
' compass angle. The angle is mirrored for negative sizes and turned by the hit item's own angle
' before a resize cursor is picked. The hit item's size, angle, centre and key are stored in the
' MouseInteractedInterface fields for the drag that follows.
Option Compare Binary
Option Explicit On
Imports TelviNix.GongLib2010
Imports IEvolutionV2.VectObj2010

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Tests candidates in a fixed order and stops at the first hit by jumping to
    ''' FoundSelectedObjectOrGroupHandle. The order is the crop rectangle, then selected objects
    ''' tested one by one, then collected groups and their members, then the selected-area group. It
    ''' returns the hit handle string, or an empty string when nothing is hit, and it always updates
    ''' the action and the PicImgV cursor.
    ''' </summary>
    Private Function Selected_ObjectsAndGroups_HotPoints_Test(ByVal View_Px As Long, ByVal View_Py As Long, Optional ByVal IncludeSelecteAreas As Boolean = True) As String

        ' Offset added to the final action value, so the caller can tell a crop hit or a
        ' selected-area hit from an ordinary object hit that uses the same enum value.
        Dim l_SelectedAreaResizeIdx As Integer
        Dim i As Integer
        Dim v As Cls2010VectorialObject
        ' Group IDs collected during the selection pass, each followed by "~", for example
        ' "12~34~". Groups are hit-tested only after every ungrouped or standalone object has had
        ' its chance.
        Dim LowResultText As String
        Dim vg As ClsGroupVObj

        Dim vText As String
        Dim vList() As String

        Dim DefaultCursor As System.Windows.Forms.Cursor
        Dim AngleNumber As Long

        Dim vgText As String
        Dim vgIdx As Long
        Dim RelatedGroupIdx As Long
        Dim LB As Integer

        Dim PriorityAdd As Integer
        Dim PrioritySelectedAreaAdd As Integer

        LB = 0
        LowResultText = ""
        ' Set when the hit item has a negative width (KeepFlipY) or height (KeepFlipX). They later
        ' mirror the cursor angle, so the arrow points along the item's visual edge and not its
        ' stored edge.
        Dim KeepFlipY As Boolean = False
        Dim KeepFlipX As Boolean = False
        l_SelectedAreaResizeIdx = 0
        ' Crop handles add 600000 and selected-area handles add 500000 to the action. For example,
        ' a crop NW corner yields ResizeObjectNW + 600000.
        PriorityAdd = 600000
        PrioritySelectedAreaAdd = 500000

        ' Crop handles take precedence over everything else while a crop tool is active and a crop
        ' rectangle exists. The "-crop" suffix lets the shared Select Case reuse the plain handle
        ' cases.
        If (Me.ActiveEditingTool = EditingToolType.ToolCrop Or Me.ActiveEditingTool = EditingToolType.ToolLevelerCrop) And Not (Me.VirtualCropRealRect Is Nothing) Then
            vText = Me.VObjInterface_HotPoints_Test(Me.VirtualCropRealRect, View_Px, View_Py, False)
            If vText <> "" Then
                vText = vText & "-crop"
                ' The crop rectangle stays out of v and the key field, so v remains Nothing here
                ' unless it was set earlier, and the lock check at the end is skipped.
                If Me.VirtualCropRealRect.Width < 0 Then KeepFlipY = True
                If Me.VirtualCropRealRect.Height < 0 Then KeepFlipX = True
                Me.MouseInteractedInterfaceWi = Me.VirtualCropRealRect.Width
                Me.MouseInteractedInterfaceHe = Me.VirtualCropRealRect.Height
                Me.MouseInteractedInterfaceAngle = Me.VirtualCropRealRect.Angle
                Me.MouseInteractedInterfaceAngleCenterX = Me.VirtualCropRealRect.xCenter
                Me.MouseInteractedInterfaceAngleCenterY = Me.VirtualCropRealRect.yCenter
                l_SelectedAreaResizeIdx = PriorityAdd
                GoTo FoundSelectedObjectOrGroupHandle
            End If
        End If

        If Me.ObjectSelected Then
            ' GetNextSelectedObject advances LB on each call and returns False when the selection
            ' is exhausted.
            Do While Me.GetNextSelectedObject(LB, v)
                If v.RelatedGroupClassID <> 0 Then
                    'It is a group

                    vg = Me.PPPImgActiveFrame.GetGroupRef(v.RelatedGroupClassID)

                    ' An object whose group is not selected is hit-tested on its own, like an
                    ' ungrouped object.
                    If Not vg.Selected Then GoTo CheckForSingleObject

                    vgText = CStr(v.RelatedGroupClassID) & "~"
                    ' The leading "~" stops a partial match. With LowResultText "12~", testing
                    ' group 2 searches "~12~" for "~2~" and finds nothing, so 2 is appended.
                    RelatedGroupIdx = InStr("~" & LowResultText, "~" & vgText)
                    If RelatedGroupIdx = 0 Then
                        LowResultText = LowResultText & vgText
                    End If
                Else
CheckForSingleObject:
                    ' True is passed only when exactly one object is selected, so the handle test
                    ' can offer handles that apply to a single selection.
                    If Me.PPPSelectedObjectsClc.Count = 1 Then

                        vText = Me.VObjInterface_HotPoints_Test(v, View_Px, View_Py, True)
                    Else
                        vText = Me.VObjInterface_HotPoints_Test(v, View_Px, View_Py, False)
                    End If

                    If vText <> "" Then
                        If v.Width < 0 Then KeepFlipY = True
                        If v.Height < 0 Then KeepFlipX = True
                        Me.MouseInteractedInterfaceWi = v.Width
                        Me.MouseInteractedInterfaceHe = v.Height
                        Me.MouseInteractedInterfaceAngle = v.Angle
                        Me.MouseInteractedInterfaceAngleCenterX = v.xCenter
                        Me.MouseInteractedInterfaceAngleCenterY = v.yCenter
                        Me.OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "VobjInnerCollection_KeyID=" & v.VobjInnerCollection_KeyID
                        GoTo FoundSelectedObjectOrGroupHandle
                    End If

                End If
            Loop
        End If
        ' Each collected group is tested first as a whole frame and then member by member. The
        ' first handle hit among them wins.
        If LowResultText <> "" Then
            vList = Split(LowResultText, "~")
            ' Split leaves an empty element after the trailing "~", so the loop stops one short of
            ' UBound. For "12~34~" it visits only "12" and "34".
            For vgIdx = 0 To UBound(vList) - 1

                vg = Me.PPPImgActiveFrame.GetGroupRef(vList(vgIdx))
                ' A hit on the group frame clears v, so group handles are not subject to the
                ' per-object lock check below.
                vText = Me.VGroupInterface_HotPoints_Test(vg, View_Px, View_Py)
                If vText <> "" Then
                    v = Nothing
                    Me.MouseInteractedInterfaceWi = vg.Width
                    Me.MouseInteractedInterfaceHe = vg.Height
                    Me.MouseInteractedInterfaceAngle = vg.Angle
                    Me.MouseInteractedInterfaceAngleCenterX = vg.xCenter
                    Me.MouseInteractedInterfaceAngleCenterY = vg.yCenter
                    Me.OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "GroupInnerCollection_KeyID=" & vg.GroupInnerCollection_KeyID
                    If vg.Width < 0 Then KeepFlipY = True
                    If vg.Height < 0 Then KeepFlipX = True
                    GoTo FoundSelectedObjectOrGroupHandle
                End If
                ' Group members are fetched with indices from 1 to GroupObjectsCount.
                For i = 1 To vg.GroupObjectsCount
                    v = vg.GetGroupedObjectByIdx(i)

                    vText = Me.VObjInterface_HotPoints_Test(v, View_Px, View_Py, False)
                    If vText <> "" Then
                        If v.Width < 0 Then KeepFlipY = True
                        If v.Height < 0 Then KeepFlipX = True
                        Me.MouseInteractedInterfaceWi = v.Width
                        Me.MouseInteractedInterfaceHe = v.Height
                        Me.MouseInteractedInterfaceAngle = v.Angle
                        Me.MouseInteractedInterfaceAngleCenterX = v.xCenter
                        Me.MouseInteractedInterfaceAngleCenterY = v.yCenter
                        Me.OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "VobjInnerCollection_KeyID=" & v.VobjInnerCollection_KeyID
                        GoTo FoundSelectedObjectOrGroupHandle
                    End If
                Next
            Next

        End If

        ' The selected-area group is tested last, and only when the caller allows it through
        ' IncludeSelecteAreas.
        If Me.SelectedArea And IncludeSelecteAreas = True Then
            If Me.PPPSelectedAreas_Group Is Nothing = False Then

                vText = Me.VGroupInterface_HotPoints_Test(Me.PPPSelectedAreas_Group, View_Px, View_Py)
                If vText <> "" Then
                    v = Nothing
                    Me.MouseInteractedInterfaceWi = Me.PPPSelectedAreas_Group.Width
                    Me.MouseInteractedInterfaceHe = Me.PPPSelectedAreas_Group.Height
                    Me.MouseInteractedInterfaceAngle = Me.PPPSelectedAreas_Group.Angle
                    Me.MouseInteractedInterfaceAngleCenterX = Me.PPPSelectedAreas_Group.xCenter
                    Me.MouseInteractedInterfaceAngleCenterY = Me.PPPSelectedAreas_Group.yCenter
                    If Me.PPPSelectedAreas_Group.Width < 0 Then KeepFlipY = True
                    If Me.PPPSelectedAreas_Group.Height < 0 Then KeepFlipX = True
                    l_SelectedAreaResizeIdx = PrioritySelectedAreaAdd
                    GoTo FoundSelectedObjectOrGroupHandle
                End If

            End If
        End If


FoundSelectedObjectOrGroupHandle:
        ' The cursor starts as the tool's default. An AngleNumber of -1 means no directional
        ' resize cursor is needed.
        DefaultCursor = l_ActiveToolDefaultCursor
        AngleNumber = -1

        ' vText stays unassigned when no branch ran, for example with no crop and no selection. VB
        ' compares that unassigned string as equal to "".
        If vText = "" Then
            Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        Else

            ' The grid handles "P-c-r" use column 1 to 3 and row 1 to 3, and each gets the compass
            ' angle its arrow points to: 0 is right, 90 is up, 180 is left and 270 is down.
            Select Case vText
                Case "P-1-1", "P-1-1-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    AngleNumber = 135

                Case "P-2-1", "P-2-1-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectUp
                    AngleNumber = 90

                Case "P-3-1", "P-3-1-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    AngleNumber = 45

                Case "P-1-2", "P-1-2-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                    AngleNumber = 180

                ' Line objects expose endpoint handles in place of side-resize handles. Their
                ' centre "P-2-2-line" still moves the whole object.
                Case "P-1-2-line"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveLeftLineEdgePoint
                    DefaultCursor = System.Windows.Forms.Cursors.UpArrow

                Case "P-2-2", "P-2-2-line", "P-2-2-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject
                    DefaultCursor = System.Windows.Forms.Cursors.SizeAll

                Case "P-3-2", "P-3-2-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectRight
                    AngleNumber = 0

                Case "P-3-2-line"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveRightLineEdgePoint
                    DefaultCursor = System.Windows.Forms.Cursors.UpArrow

                Case "P-1-3", "P-1-3-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    AngleNumber = 225

                Case "P-2-3", "P-2-3-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectDown
                    AngleNumber = 270

                Case "P-3-3", "P-3-3-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    AngleNumber = 315

                Case "P-rotate", "P-rotate-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObject
                    DefaultCursor = l_RotateCursor

                Case "P-rotate-1-1", "P-rotate-1-1-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectTopLeft
                    DefaultCursor = l_RotateCursor

                Case "P-rotate-2-1", "P-rotate-2-1-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectTopRight
                    DefaultCursor = l_RotateCursor

                Case "P-rotate-1-2", "P-rotate-1-2-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft
                    DefaultCursor = l_RotateCursor

                Case "P-rotate-2-2", "P-rotate-2-2-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectBottomRight
                    DefaultCursor = l_RotateCursor

                ' Menu buttons on objects, groups and crop all share one action, MenuBtnStandard.
                Case "P-vobj-button", "P-group-button", "P-vobj-button-crop"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MenuBtnStandard
                    DefaultCursor = System.Windows.Forms.Cursors.UpArrow
                ' The thickness handles use angle 0, so they get a horizontal resize cursor, and
                ' they are not mirrored because they are absent from the flip list below.
                Case "ShapeOutlineThickness"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness
                    AngleNumber = 0

                Case "CurveLineThickness"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.Change_CurveLineThickness
                    AngleNumber = 0

                ' The "es" handles drive style transforms, and the "ec" handles below drive
                ' clipping. Only the three "es" scale modes take part in the flip mirroring.
                Case "esP-1-1"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY
                    AngleNumber = 135

                Case "esP-2-1"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY
                    AngleNumber = 90

                Case "esP-1-2"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX
                    AngleNumber = 180

                Case "esP-2-2"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Move
                    DefaultCursor = l_StyleTransform_MoveCursor

                Case "esP-rotate"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Rotate
                    DefaultCursor = l_StyleTransform_RotateCursor

                Case "esP-GradCenterPoint"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                    DefaultCursor = l_StyleTransform_MoveCursor

                Case "ecP-2-1"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectUp
                    AngleNumber = 90

                Case "ecP-1-2"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectLeft
                    AngleNumber = 180

                Case "ecP-3-2"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectRight
                    AngleNumber = 0

                Case "ecP-2-3"
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectDown
                    AngleNumber = 270

                Case Else
                    ' The curve point index is packed into the action value. "CurvePoint-7" splits
                    ' into "CurvePoint" and "7", which gives 100007. Text with a non-numeric index
                    ' leaves the action unchanged.
                    If InStr(vText, "CurvePoint-") > 0 Then
                        vList = Split(vText, "-")
                        If IsNumeric(vList(1)) Then
                            Me.OptionalMouseMoveOrTransformAction = 100000 + CInt(vList(1))
                            DefaultCursor = System.Windows.Forms.Cursors.UpArrow
                        End If
                    End If
            End Select

            ' Only the resize and style-scale modes carry a directional angle that should follow a
            ' mirrored shape. Rotate, move and clip modes keep their angle as set.
            If Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectUp _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectLeft _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectRight _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectDown _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX _
                Or Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY _
                Then
                ' A horizontal mirror reflects the angle across the vertical axis. For example NW
                ' 135 becomes 45 (NE), and SW 225 becomes 360 - 45 = 315 (SE). Angles 0 to 179
                ' become 180 - a, so they can never pass into the second test.
                If KeepFlipY = True Then
                    If AngleNumber < 180 Then
                        AngleNumber = 180 - AngleNumber
                    End If
                    If AngleNumber > 180 Then
                        AngleNumber = 360 - (AngleNumber - 180)
                    End If
                End If
                ' A vertical mirror reflects across the horizontal axis, so 90 becomes 270. An
                ' angle of 0 becomes 360, and the normalisation below folds it back to 0. With
                ' both flags set, NW 135 ends at 315 (SE).
                If KeepFlipX = True Then
                    AngleNumber = 360 - AngleNumber
                End If


            End If
        End If

        ' The item's rotation is added so the cursor follows a rotated shape, and the result is
        ' folded into the range -22 to 337. For example 300 + 60 = 360, which is at least 337.5,
        ' so it becomes 0 and picks SizeWE.
        If AngleNumber <> -1 Then
            AngleNumber = AngleNumber + Me.MouseInteractedInterfaceAngle
            If AngleNumber >= 360 - 22.5 Then AngleNumber = AngleNumber - 360
            If AngleNumber <= -22.5 Then AngleNumber = AngleNumber + 360
            ' Case ranges share their end points, and the first matching case wins. An angle of 22
            ' picks SizeWE, and 68 picks SizeNESW. Each opposite pair of directions maps to the
            ' same double-headed cursor.
            Select Case AngleNumber
                Case -22 To 22
                    DefaultCursor = System.Windows.Forms.Cursors.SizeWE
                Case 22 To 22 + 46
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNESW
                Case 22 + 46 To 112
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNS
                Case 112 To 112 + 46
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNWSE
                Case 112 + 46 To 202
                    DefaultCursor = System.Windows.Forms.Cursors.SizeWE
                Case 202 To 248
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNESW
                Case 248 To 292
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNS
                Case 292 To 338
                    DefaultCursor = System.Windows.Forms.Cursors.SizeNWSE
            End Select

        End If
        ' With the move/rotate/resize tool and no handle hit, the mouse still offers a move when
        ' it is over a selected object's body.
        If Me.l_ActiveEditingTool = EditingToolType.ToolMoveRotateResize Then
            If Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
                Dim l_View As ClsViewAdapter
                Dim ObjectIDX As Long
                Dim ObjSelectedIdx As Long
                Dim ptestRealX As Long, ptestRealY As Long

                ' The view adapter is cloned so the shared adapter is not disturbed while the view
                ' point is offset and read back as real coordinates.
                Me.ViewAdapter.ClonViewAdapterTo(l_View)
                l_View.ViewX = l_View.ViewX + View_Px
                l_View.ViewY = l_View.ViewY + View_Py
                ptestRealX = l_View.RealX
                ptestRealY = l_View.RealY
                ObjectIDX = Me.GetFirstVisibleObjectIndex_ViaRealCoards(ptestRealX, ptestRealY, True)
                ObjSelectedIdx = Me.GetSelectedObjectIndex_ViaRealCoards(ptestRealX, ptestRealY, True)
                ' The move is offered only when the topmost visible object under the point is the
                ' same instance as the selected one found there. A selected object hidden under
                ' another object does not get a move cursor.
                If ObjectIDX > 0 And ObjSelectedIdx > 0 Then
                    If Me.PPPImgActiveFrame.GetLayerRef(ObjectIDX) Is Me.PPPSelectedObjectsClc.Item(ObjSelectedIdx) Then
                        If Me.PPPImgActiveFrame.GetLayerRef(ObjectIDX).ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
                            Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject
                            DefaultCursor = System.Windows.Forms.Cursors.SizeAll
                        End If
                    End If
                End If

            End If
        End If
        ' Raster tools with no handle hit show their own cursor only inside a paintable area, and
        ' Cursors.No outside it. The result is also cached in l_MouseInsidePaintableArea.
        If Me.RasterDrawingToolIsActive Then
            If Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then


                Me.l_MouseInsidePaintableArea = MouseInsidePaintableArea(View_Px, View_Py)
                If Me.l_MouseInsidePaintableArea Then
                    DefaultCursor = Me.l_ActiveToolDefaultCursor
                Else
                    DefaultCursor = System.Windows.Forms.Cursors.No
                End If
            End If
        End If
        ' v holds the object whose handle was hit and is Nothing for crop, group and selection-area
        ' hits, so those handles skip this lock check.
        If Not v Is Nothing Then
            ' For an object locked against move, rotate and resize, every "P-" handle and both
            ' thickness handles are cancelled. The "es", "ec" and CurvePoint handles are still
            ' allowed.
            If v.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
                If (Mid(vText, 1, 2) = "P-" _
                    Or vText = "P-rotate" Or InStr(vText, "P-rotate-") > 0 _
                    Or InStr(vText, "ShapeOutlineThickness") > 0 _
                    Or InStr(vText, "CurveLineThickness") > 0) Then
                    vText = ""
                    Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                    ' This exit skips adding the priority offset and leaves the function result
                    ' unassigned.
                    Me.PicImgV.Cursor = l_ActiveToolDefaultCursor
                    GoTo ObjReturn
                End If
            End If
        End If

        ' The cursor is applied before the offset is added, because cursor choice depends only on
        ' the handle and not on whether it came from a crop or an area hit.
        Me.PicImgV.Cursor = DefaultCursor


        ' The offset is non-zero only after a crop or selected-area hit. For all other results it
        ' adds 0.
        Me.OptionalMouseMoveOrTransformAction = Me.OptionalMouseMoveOrTransformAction + l_SelectedAreaResizeIdx

        Selected_ObjectsAndGroups_HotPoints_Test = vText

ObjReturn:
    End Function
    ''' <summary>
    ''' Reports whether a view point falls on the active or selected object. It converts the point
    ''' to real coordinates the same way as the move test above, by cloning the view adapter and
    ''' offsetting it.
    ''' </summary>
    Private Function MouseInsidePaintableArea(ByVal View_Px As Long, ByVal View_Py As Long) As Boolean
        Dim ptestRealX As Long, ptestRealY As Long
        Dim l_View As ClsViewAdapter


        Me.ViewAdapter.ClonViewAdapterTo(l_View)
        l_View.ViewX = l_View.ViewX + View_Px
        l_View.ViewY = l_View.ViewY + View_Py
        ptestRealX = l_View.RealX
        ptestRealY = l_View.RealY

        ' False is passed to GetIfPointIsOverAvtiveOrSelectedObject here, whereas the move test
        ' above passes True to its own lookups.
        MouseInsidePaintableArea = Me.GetIfPointIsOverAvtiveOrSelectedObject(ptestRealX, ptestRealY, False)


    End Function
End Class 'CtlPPPImager
