' Rotates and resizes vector objects on the active frame of the imager control, then repaints
' either the changed area or the whole view. The rotation entry points walk the selection or all
' layers and rotate ungrouped objects one at a time. They collect the IDs of affected groups in a
' tilde-delimited Mask string, so each group is turned once, with its angle, centre and members
' updated together. Single-object rotation is layered: RotateObjectAroundCustomAxis calls
' RotateObjectByAngle to spin the object, then moves its centre with RotateSinglePointDBL. The
' history-aware overload records an inverse command before the change and the applied command
' after it, while the mouse-move preview draws rotated copies on a clone of the view buffer and
' puts back each angle and centre it alters.
Imports SharedResDLL
Imports PicControlsLib
Imports BelviVex
Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.FilterProcessor
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Math

Partial Public Class CtlPPPImager
    Inherits UserControl


#Region "FieldsDeclarations"

#End Region


    ''' <summary>
    ''' Rotates by ObjAngaleDiff around the point (AxisX, AxisY): each selected object, or the
    ''' active object when nothing is selected. Objects whose group is itself selected are skipped
    ''' in the main loop, and their group is rotated as a unit afterwards, so each member moves
    ''' once. Individual rotations pass RefreshView False, and the view is repainted once at the
    ''' end.
    ''' </summary>
    Public Sub RotatedSelectedObjectsAroundCustomAxis(ByVal ObjAngaleDiff As Double, ByVal AxisX As Double, ByVal AxisY As Double, _
                                                        Optional ByVal RefreshView As Boolean = True, _
                                                        Optional ByVal AddSelectActionToHistory As Boolean = True)


        Dim Idx As Integer = 0
        Dim V_Obj As Cls2010VectorialObject, XPt As Double, YPt As Double
        Dim OldAx As Double
        Dim OldAy As Double
        Dim ObjAng As Double
        Dim xc As Double
        Dim yc As Double
        Dim i As Long
        Dim Mask As String = ""

        If ObjectSelected() Then


            'foxing the group as selected ,,.. modified with 1.2.0 then is added the main if above

            While GetNextSelectedObject(Idx, V_Obj)
                ' A non-zero RelatedGroupClassID counts as True. The leading tilde on both sides
                ' of InStr limits the match to whole IDs: with Mask "11~", searching "~1~" in
                ' "~11~" returns 0, so group 1 is still appended, while a repeat of 11 is not.
                If V_Obj.RelatedGroupClassID Then
                    Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(V_Obj.RelatedGroupClassID)
                    If G_Ref.Selected Then
                        Dim PatternComposition As String = V_Obj.RelatedGroupClassID & "~"
                        Dim Frst As Long = InStr("~" & Mask, "~" & PatternComposition)
                        If Frst = 0 Then Mask &= PatternComposition
                        Continue While
                    End If
                End If


                Me.RotateObjectAroundCustomAxis(V_Obj, ObjAngaleDiff, AxisX, AxisY, False)
            End While

            ' With no groups pending, the full repaint happens here; otherwise it waits until the
            ' groups below have been rotated.
            If Mask = "" And RefreshView Then RefresfALLViewRect(False, True, False)
        Else
            ' With nothing selected, only the active object turns, and it repaints its own area
            ' when RefreshView is True.
            RotateObjectAroundCustomAxis(Me.PPPImgActiveFrame_ActiveObject, ObjAngaleDiff, AxisX, AxisY, RefreshView)
        End If

        If Mask <> "" Then

            ' Mask always ends with a tilde, so Split yields a trailing empty element; for example
            ' "3~7~" gives "3", "7", "", and the loop stops at UBound - 1.
            Dim AffectedGroup() As String = Split(Mask, "~")
            For i = 0 To UBound(AffectedGroup) - 1
                Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(AffectedGroup(i))
                ' The group's own angle and centre turn about the same axis as its members, so the
                ' group frame stays aligned with them.
                G_Ref.Angle += ObjAngaleDiff
                OldAx = G_Ref.xCenter
                OldAy = G_Ref.yCenter
                Call RotateSinglePointDBL(AxisX, AxisY, OldAx, OldAy, ObjAngaleDiff, xc, yc, 0, False)
                G_Ref.xCenter = xc
                G_Ref.yCenter = yc

                For j As Long = 1 To G_Ref.GroupObjectsCount
                    V_Obj = G_Ref.GetGroupedObjectByIdx(j)

                    Me.RotateObjectAroundCustomAxis(V_Obj, ObjAngaleDiff, AxisX, AxisY, False)
                Next
            Next

            If RefreshView Then RefresfALLViewRect(False, True, False)

        End If


        If RefreshView Then PicImgV.Refresh()

    End Sub
    ''' <summary>
    ''' Same rotation about (AxisX, AxisY), but over every layer of the active frame, regardless of
    ''' selection. Any object with a group ID defers to its group whether or not that group is
    ''' selected, and each collected group is turned once with all its members.
    ''' </summary>
    Public Sub RotatedAllObjectsAroundCustomAxis(ByVal ObjAngaleDiff As Double, ByVal AxisX As Double, ByVal AxisY As Double, _
                                                        Optional ByVal RefreshView As Boolean = True, _
                                                        Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim Idx As Integer = 0
        Dim i As Long
        Dim Mask As String = ""

        Dim RefObj As Cls2010VectorialObject


        For i = 1 To PPPImgActiveFrame.GetLayersCount
            RefObj = PPPImgActiveFrame.GetLayerRef(i)

            If RefObj.RelatedGroupClassID = 0 Then
                Me.RotateObjectAroundCustomAxis(RefObj, ObjAngaleDiff, AxisX, AxisY, False)
            Else
                Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(RefObj.RelatedGroupClassID)

                Dim PatternComposition As String = RefObj.RelatedGroupClassID & "~"
                Dim Frst As Long = InStr("~" & Mask, "~" & PatternComposition)
                If Frst = 0 Then Mask &= PatternComposition
            End If

        Next

        If Mask = "" And RefreshView Then RefresfALLViewRect(False, True, False)


        If Mask <> "" Then

            Dim AffectedGroup() As String = Split(Mask, "~")

            Dim OldAx As Double
            Dim OldAy As Double
            Dim ObjAng As Double
            Dim xc As Double
            Dim yc As Double

            For i = 0 To UBound(AffectedGroup) - 1
                Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(AffectedGroup(i))
                G_Ref.Angle += ObjAngaleDiff
                OldAx = G_Ref.xCenter
                OldAy = G_Ref.yCenter
                Call RotateSinglePointDBL(AxisX, AxisY, OldAx, OldAy, ObjAngaleDiff, xc, yc, 0, False)
                G_Ref.xCenter = xc
                G_Ref.yCenter = yc


                For j As Long = 1 To G_Ref.GroupObjectsCount
                    RefObj = G_Ref.GetGroupedObjectByIdx(j)

                    Me.RotateObjectAroundCustomAxis(RefObj, ObjAngaleDiff, AxisX, AxisY, False)

                Next
            Next

            If RefreshView Then RefresfALLViewRect(False, True, False)
        End If


        If RefreshView Then PicImgV.Refresh()

    End Sub
    ''' <summary>
    ''' Rotates one object about an external axis in two steps. RotateObjectByAngle first adds the
    ''' angle to the object's own orientation and re-renders it. The saved old centre is then
    ''' rotated around (AxisX, AxisY) and written back, so the point that orbits is the position
    ''' before the change.
    ''' </summary>
    Public Sub RotateObjectAroundCustomAxis(ByRef l_Vobj As Cls2010VectorialObject, ByVal ObjAngaleDiff As Double, ByVal AxisX As Double, ByVal AxisY As Double, Optional ByVal RefreshView As Boolean = True)
        ' Captured first so the repaint covers both where the object was and where it ends up.
        Dim BeforeRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect

        Dim OldAx As Double = l_Vobj.xCenter
        Dim OldAy As Double = l_Vobj.yCenter

        Dim xc As Double
        Dim yc As Double

        RotateObjectByAngle(l_Vobj, ObjAngaleDiff, False)
        Call RotateSinglePointDBL(AxisX, AxisY, OldAx, OldAy, ObjAngaleDiff, xc, yc, 0, False)
        l_Vobj.xCenter = xc
        l_Vobj.yCenter = yc

        If RefreshView Then
            Dim AfterRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect
            ' The union of the before and after rectangles, plus the extra border, is clipped to
            ' the view and repainted, leaving the rest of the canvas untouched.
            Dim Rect2Update As Rectangle = GetTotalRect(BeforeRect_ObjScreen, AfterRect_ObjScreen, AdditionalFrameBorderToRefresh)


            Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(Rect2Update), False)
        End If

    End Sub
    ''' <summary>
    ''' Spins one object about its own centre by adding ObjAngaleDiff to Angle; the centre does not
    ''' move. The object is re-rendered into its internal buffers before any repaint, so
    ''' Get_bmScreenRect reflects the new orientation.
    ''' </summary>
    Public Sub RotateObjectByAngle(ByRef l_Vobj As Cls2010VectorialObject, ByVal ObjAngaleDiff As Double, Optional ByVal RefreshView As Boolean = True)  'since 1.1.0

        Dim BeforeRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect

        l_Vobj.Angle = l_Vobj.Angle + ObjAngaleDiff

        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)


        'for the moment i will change this behavior ... and will leave the reset active point only at the Rotation function becose first just fill the complete Point from and rende the object again (so the Result is identical when  you rotate object more then angle 360 and the curve points was modified in the meantime)

        l_Vobj.ResetCurveActivePoint()


        If RefreshView Then
            Dim AfterRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect
            Dim Rect2Update As Rectangle = GetTotalRect(BeforeRect_ObjScreen, AfterRect_ObjScreen, AdditionalFrameBorderToRefresh)

            Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(Rect2Update), False)
        End If

    End Sub
    ''' <summary>
    ''' Wraps the snapped angle in a relative-change angle command and hands it to the command
    ''' overload, so history and rotation follow one path.
    ''' </summary>
    Public Sub RotateObjectByAngle(ByVal ObjAngaleDiff As Double, Optional ByVal AddSelectActionToHistory As Boolean = True)  'since 1.1.0

        ' Int floors, so the angle snaps down to a multiple of 0.5: 7.3 gives Int(14.6) * 0.5 =
        ' 7.0, and -1.2 gives Int(-2.4) * 0.5 = -1.5.
        ObjAngaleDiff = Int(ObjAngaleDiff / 0.5) * 0.5

        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand = New ClsChangeObjectPropertiesActionCommand

        With l_ActionCommand
            .SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, ObjAngaleDiff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectAngle)
        End With

        RotateObjectByAngle(l_ActionCommand, AddSelectActionToHistory)

        l_ActionCommand = Nothing

    End Sub

    ''' <summary>
    ''' Applies a relative angle command to the selection or the active object, rotating each object
    ''' about its own centre and each fully selected group about the group centre. With history
    ''' enabled, two entries bracket the change: a clone with a negated delta (Change_B) before it,
    ''' and the command as applied (Change_A) after it.
    ''' </summary>
    Public Sub RotateObjectByAngle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)  'since 1.1.0
        Dim tmpResult As ClsChangeObjectPropertiesActionCommand
        If AddSelectActionToHistory Then
            tmpResult = New ClsChangeObjectPropertiesActionCommand
            l_ActionCommand.CloneTo(tmpResult)

            ' Negating gives the reverse rotation; for example, a +15 command is stored as -15.
            tmpResult.NewAngleOrDelta = -(l_ActionCommand.NewAngleOrDelta)
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Rotate Objects", tmpResult, False)
            tmpResult = Nothing
        End If

        Dim ObjAngaleDiff As Double = l_ActionCommand.NewAngleOrDelta

        Dim Idx As Integer = 0
        Dim V_Obj As Cls2010VectorialObject
        Dim Mask As String = ""


        If ObjectSelected() Then

            'foxing the group as selected ,,.. modified with 1.2.0 then is added the main if above

            While GetNextSelectedObject(Idx, V_Obj)
                If V_Obj.RelatedGroupClassID Then
                    Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(V_Obj.RelatedGroupClassID)
                    If G_Ref.Selected Then
                        Dim PatternComposition As String = V_Obj.RelatedGroupClassID & "~"
                        Dim Frst As Long = InStr("~" & Mask, "~" & PatternComposition)
                        If Frst = 0 Then Mask &= PatternComposition
                        Continue While
                    End If
                End If


                Me.RotateObjectByAngle(V_Obj, ObjAngaleDiff, False)


            End While

            ' Unlike the custom-axis methods, this repaint does not depend on a flag.
            If Mask = "" Then RefresfALLViewRect(False, True, False)
        Else
            ' Uses the default RefreshView True, so only the active object's area is repainted
            ' here.
            RotateObjectByAngle(PPPImgActiveFrame_ActiveObject, ObjAngaleDiff)
        End If

        If Mask <> "" Then

            Dim AffectedGroup() As String = Split(Mask, "~")

            Dim OldAx As Double
            Dim OldAy As Double
            Dim GrpAx As Double
            Dim GrpAy As Double
            Dim ObjAng As Double
            Dim xc As Double
            Dim yc As Double

            For i As Long = 0 To UBound(AffectedGroup) - 1
                Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(AffectedGroup(i))
                ' The group centre is read but never moved: the group turns in place and each
                ' member orbits it.
                G_Ref.Angle += ObjAngaleDiff
                GrpAx = G_Ref.xCenter
                GrpAy = G_Ref.yCenter


                For j As Long = 1 To G_Ref.GroupObjectsCount
                    V_Obj = G_Ref.GetGroupedObjectByIdx(j)
                    ' The member's centre is saved before its own spin, so the orbit starts from
                    ' the position before rotation.
                    OldAx = V_Obj.xCenter
                    OldAy = V_Obj.yCenter

                    Me.RotateObjectByAngle(V_Obj, ObjAngaleDiff, False)
                    Call RotateSinglePointDBL(GrpAx, GrpAy, OldAx, OldAy, ObjAngaleDiff, xc, yc, 0, False)
                    V_Obj.xCenter = xc
                    V_Obj.yCenter = yc
                Next
            Next

            RefresfALLViewRect(False, True, False)
        End If

        PicImgV.Refresh()


        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
    End Sub
    ''' <summary>
    ''' Draws a live preview of rotating the selection by ObjAngaleDiff without committing it. A
    ''' fresh copy of PicImgV_Image_Buffer becomes the visible image, and rotated objects are
    ''' painted semi-transparent onto it through a copied view adapter. Each angle and centre
    ''' changed for drawing is restored afterwards, so the objects are as before when the method
    ''' returns. Nothing is drawn when no object is selected.
    ''' </summary>
    Public Sub RotateObjectByAngle_PreviewForMouseMoveEvent(ByVal ObjAngaleDiff As Double)

        Dim Idx As Integer = 0
        Dim V_Obj As Cls2010VectorialObject
        Dim l_G_Deltax As Double
        Dim l_G_Deltay As Double
        Dim OldAx As Double
        Dim OldAy As Double

        Dim ObjAng As Double
        Dim GrpCenterX As Double
        Dim GrpCenterY As Double
        Dim NewAngle As Double

        Dim mask As String = ""

        Dim PViewAdapter As New ClsViewAdapter
        ' A private copy takes the per-object Real and View values, so the control's own
        ' ViewAdapter is not altered by drawing.
        ViewAdapter.ClonViewAdapterTo(PViewAdapter)

        ' The current image is disposed only when it is not the buffer itself, so the buffer stays
        ' usable for the clone. Each call starts from a clean copy, so earlier preview frames do
        ' not pile up.
        If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)


        If ObjectSelected() Then

            'foxing the group as selected ,,.. modified with 1.2.0 then is added the main if above

            While GetNextSelectedObject(Idx, V_Obj)

                If V_Obj.RelatedGroupClassID Then
                    Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(V_Obj.RelatedGroupClassID)
                    If G_Ref.Selected Then
                        Dim PatternComposition As String = V_Obj.RelatedGroupClassID & "~"
                        Dim Frst As Long = InStr("~" & mask, "~" & PatternComposition)
                        If Frst = 0 Then mask &= PatternComposition
                        Continue While
                    End If
                End If

                ' Here OldAx holds the angle rather than a coordinate, and it is restored after
                ' drawing.
                OldAx = V_Obj.Angle
                V_Obj.Angle = V_Obj.Angle + ObjAngaleDiff

                PViewAdapter.RealX = V_Obj.xCenter
                PViewAdapter.RealY = V_Obj.yCenter
                PViewAdapter.RealWidth = V_Obj.Width
                PViewAdapter.RealHeight = V_Obj.Height

                PViewAdapter.ViewX -= ViewAdapter.ViewX
                PViewAdapter.ViewY -= ViewAdapter.ViewY

                V_Obj.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, PViewAdapter.ViewX, PViewAdapter.ViewY, PViewAdapter.Zoom, 200, Nothing, Nothing, False)

                If V_Obj Is Me.ActiveVObjRef Then
                    RefreshActiveObjectText(V_Obj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                End If

                V_Obj.Angle = OldAx

            End While

        End If


        If mask <> "" Then

            Dim AffectedGroup() As String = Split(mask, "~")

            For i As Long = 0 To UBound(AffectedGroup) - 1
                Dim G_Ref As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(AffectedGroup(i))

                ' The group angle is saved and restored at the end of this pass, so the change
                ' lasts only while its members are drawn.
                ObjAng = G_Ref.Angle

                G_Ref.Angle += ObjAngaleDiff

                GrpCenterX = G_Ref.xCenter
                GrpCenterY = G_Ref.yCenter

                For j As Long = 1 To G_Ref.GroupObjectsCount
                    V_Obj = G_Ref.GetGroupedObjectByIdx(j)

                    OldAx = V_Obj.xCenter
                    OldAy = V_Obj.yCenter

                    ' NewAngle stores the member's current angle so it can be restored along with
                    ' its centre.
                    NewAngle = V_Obj.Angle


                    ' Each member's centre orbits the group centre by the delta, the same move the
                    ' command overload of RotateObjectByAngle commits.
                    Call RotateSinglePointDBL(GrpCenterX, GrpCenterY, OldAx, OldAy, ObjAngaleDiff, l_G_Deltax, l_G_Deltay, 0, False)
                    V_Obj.xCenter = l_G_Deltax
                    V_Obj.yCenter = l_G_Deltay

                    PViewAdapter.RealX = V_Obj.xCenter
                    PViewAdapter.RealY = V_Obj.yCenter
                    PViewAdapter.RealWidth = V_Obj.Width
                    PViewAdapter.RealHeight = V_Obj.Height

                    PViewAdapter.ViewX -= ViewAdapter.ViewX
                    PViewAdapter.ViewY -= ViewAdapter.ViewY

                    V_Obj.Angle += ObjAngaleDiff

                    V_Obj.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, PViewAdapter.ViewX, PViewAdapter.ViewY, PViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    If V_Obj Is Me.ActiveVObjRef Then
                        RefreshActiveObjectText(V_Obj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    End If

                    V_Obj.Angle = NewAngle
                    V_Obj.xCenter = OldAx
                    V_Obj.yCenter = OldAy

                Next

                G_Ref.Angle = ObjAng


            Next

        End If


        PicImgV.Refresh()


    End Sub

    ''' <summary>
    ''' Resizes one object by a pointer delta for an edge or corner handle chosen by
    ''' TransformAction. Deltas are sign-corrected for negative sizes and doubled for rotated
    ''' objects. Corner drags can keep the aspect ratio by scaling height with width. For unrotated,
    ''' ungrouped objects, x1/y1 are then shifted so the edge opposite the dragged handle stays put.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByRef l_Vobj As Cls2010VectorialObject, ByVal ObjDelta_Wi As Double, ByVal ObjDelta_He As Double, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False, Optional ByVal RefreshView As Boolean = True, Optional ByVal Mode_PreviewForMouseMoveEvent As Boolean = False, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)
        l_Vobj.ResetCurveActivePoint()

        Dim BeforeRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect

        Dim dI_x1 As Double = l_Vobj.x1
        Dim dI_y1 As Double = l_Vobj.y1
        Dim CofWi As Double = 1
        Dim CofHe As Double = 1


        ' And binds tighter than Or, so CofWi is 1 when the width's sign matches SrcObj_NegativeWi
        ' and -1 otherwise. For example, SrcObj_NegativeWi False with Width -20 gives -1,
        ' inverting the delta for a flipped object.
        If SrcObj_NegativeWi = False And l_Vobj.Width >= 0 Or SrcObj_NegativeWi = True And l_Vobj.Width < 0 Then
            CofWi = 1
        Else
            CofWi = -1
        End If


        If SrcObj_NegativeHe = False And l_Vobj.Height >= 0 Or SrcObj_NegativeHe = True And l_Vobj.Height < 0 Then
            CofHe = 1
        Else
            CofHe = -1
        End If

        ' When Angle is a multiple of 360, negative ones included, deltas apply once; at any other
        ' angle they are doubled, and x1/y1 are not moved later.
        If l_Vobj.Angle Mod 360 = 0 Then
            ObjDelta_Wi = ObjDelta_Wi * 1 * CofWi
            ObjDelta_He = ObjDelta_He * 1 * CofHe
        Else
            ObjDelta_Wi = ObjDelta_Wi * 2 * CofWi
            ObjDelta_He = ObjDelta_He * 2 * CofHe

        End If

        Select Case TransformAction
            ' Edge handles change one dimension; for corner actions this Select does nothing, and
            ' the block below handles them.
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft : l_Vobj.Width -= ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight : l_Vobj.Width += ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp : l_Vobj.Height -= ObjDelta_He
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown : l_Vobj.Height += ObjDelta_He

        End Select

        If TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW Then

            If KeepAspectRatio_WhenResizeFromCorners = False Then
                Dim ObjWiOld As Double = l_Vobj.Width
                Dim ObjHeOld As Double = l_Vobj.Height
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Vobj.Width += ObjDelta_Wi
                        l_Vobj.Height -= ObjDelta_He

                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Vobj.Width -= ObjDelta_Wi : l_Vobj.Height -= ObjDelta_He

                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Vobj.Width += ObjDelta_Wi : l_Vobj.Height += ObjDelta_He

                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Vobj.Width -= ObjDelta_Wi : l_Vobj.Height += ObjDelta_He

                End Select
                ' Deltas are recomputed as the actual change, with height taken as old minus new.
                ' For example, NE with a delta of 10 shrinks height 50 to 40, so ObjDelta_He is
                ' 10, which later moves y1 down by 10 and keeps the bottom edge fixed.
                ObjDelta_Wi = l_Vobj.Width - ObjWiOld
                ObjDelta_He = ObjHeOld - l_Vobj.Height

            Else
                Dim RAng As Long = Sqrt((ObjDelta_Wi) ^ 2 + (ObjDelta_He) ^ 2)

                ' PreWi holds the width before the resize. A zero starting width makes CoefMod
                ' infinite or NaN.
                Dim PreWi As Double = l_Vobj.Width

                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Vobj.Width += ObjDelta_Wi

                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Vobj.Width -= ObjDelta_Wi


                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Vobj.Width += ObjDelta_Wi

                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Vobj.Width -= ObjDelta_Wi
                End Select

                Dim CoefMod As Double
                ' Height scales by the same ratio as width: width 100 to 120 gives CoefMod 1.2, so
                ' height 50 becomes 60, ObjDelta_Wi is 20 and ObjDelta_He is -10.
                CoefMod = l_Vobj.Width / PreWi

                ObjDelta_He = l_Vobj.Height
                l_Vobj.Height *= CoefMod
                ObjDelta_Wi = l_Vobj.Width - PreWi
                ObjDelta_He -= l_Vobj.Height

            End If

        End If

        ' The mouse-move preview skips re-rendering the buffers.
        If Mode_PreviewForMouseMoveEvent = False Then
            l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        End If

        ' Only unrotated objects outside any group are repositioned. Left adds the width delta to
        ' x1 so the right edge stays where it was, and Up does the same for y1, while Right, Down
        ' and SE leave x1/y1 as they were.
        If l_Vobj.Angle Mod 360 = 0 And l_Vobj.RelatedGroupClassID = 0 Then
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft : l_Vobj.x1 = dI_x1 + ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectRight : l_Vobj.x1 = dI_x1

                Case ObjectResizeAndMoveModeEnum.ResizeObjectUp : l_Vobj.y1 = dI_y1 + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectDown : l_Vobj.y1 = dI_y1

                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE : l_Vobj.x1 = dI_x1 : l_Vobj.y1 = dI_y1 + ObjDelta_He

                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW : l_Vobj.x1 = dI_x1 - ObjDelta_Wi : l_Vobj.y1 = dI_y1 + ObjDelta_He


                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE : l_Vobj.x1 = dI_x1 : l_Vobj.y1 = dI_y1

                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW : l_Vobj.x1 = dI_x1 - ObjDelta_Wi : l_Vobj.y1 = dI_y1

            End Select
        End If


        If RefreshView Then
            Dim AfterRect_ObjScreen As Rectangle = l_Vobj.Get_bmScreenRect
            Dim Rect2Update As Rectangle = GetTotalRect(BeforeRect_ObjScreen, AfterRect_ObjScreen, AdditionalFrameBorderToRefresh)
            Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(Rect2Update), False)
        End If

    End Sub


End Class 'CtlPPPImager
