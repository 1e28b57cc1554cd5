' Resizes vector objects and object groups on the control by a width and height delta for a chosen
' edge or corner drag mode, both as a committed change and as a throwaway mouse-move preview. The
' committed path packs its arguments into a ClsChangeObjectPropertiesActionCommand, records
' history around the change, resizes ungrouped selected objects one by one, and scales members of
' selected groups about the group centre before ChangeGroupByWiHe_ByDelta resizes the group box
' itself. The preview path runs the same arithmetic, renders the results onto a fresh copy of the
' buffered picture, and then puts every size and position back as it was. Group IDs found during
' the selection walk are gathered in a "~"-terminated string and handled after the walk.
Imports TelviNix.MdlMain

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    '*** Memory and Draw Vars ****
#Region "Object Changing Methods"

    ''' <summary>
    ''' Changes the group's own width and height, and for an unrotated group also re-anchors its
    ''' top-left corner and shifts each member's top-left by half the final deltas. The group is
    ''' changed in place. Member sizes are not changed here; callers scale members before calling
    ''' this.
    ''' </summary>
    Public Sub ChangeGroupByWiHe_ByDelta(ByRef l_Group As ClsGroupVObj, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long _
                                         , ByVal TransformAction As ObjectResizeAndMoveModeEnum _
                                         , Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False _
                                         , Optional ByVal SrcObj_NegativeWi As Boolean = False _
                                         , Optional ByVal SrcObj_NegativeHe As Boolean = False _
                                         )
        ' Top-left before any size change, kept so the opposite edge or corner can be held fixed
        ' afterwards.
        Dim ObjXPos_Buff As Double
        Dim ObjYPos_Buff As Double

        Dim WiSign As Long
        Dim HeSign As Long

        ObjXPos_Buff = l_Group.X1
        ObjYPos_Buff = l_Group.Y1

        '************************   A.   OBJECT SIZE Changes  (Vector Objects Impact + Source Image Impact)

        WiSign = 1
        ' A sign is -1 only when the flag and the group's current sign disagree. For example,
        ' width 80 with SrcObj_NegativeWi False gives 1, width -80 with the flag True gives 1, and
        ' width -80 with the flag False gives -1, so the delta is applied in the direction of the
        ' drag whatever the stored sign.
        HeSign = 1

        'Check SrcObj_NegativeWi !!! If TRUE -> then invert Actual Sign !!! To Preserve Operation Direction ... 
        If ((Not SrcObj_NegativeWi) And (l_Group.Width >= 0)) Or ((SrcObj_NegativeWi) And (l_Group.Width < 0)) Then
            WiSign = 1
        Else
            WiSign = -1
        End If

        'Check SrcObj_NegativeHe !!! If TRUE -> then invert Actual Sign !!! To Preserve Operation Direction ... 
        If ((Not SrcObj_NegativeHe) And (l_Group.Height >= 0)) Or ((SrcObj_NegativeHe) And (l_Group.Height < 0)) Then
            HeSign = 1
        Else
            HeSign = -1
        End If

        ' With an angle that is a multiple of 360 the deltas stay as given. With any other angle
        ' they are doubled, so a drag of 10 changes the size by 20. Only the size changes in that
        ' case, because the re-anchoring block below is skipped for rotated groups.
        If l_Group.Angle Mod 360R = 0R Then 'GROUP is not modified obj angle
            ObjDelta_Wi = ObjDelta_Wi * 1 * WiSign
            ObjDelta_He = ObjDelta_He * 1 * HeSign
        Else 'If there is a GROUP modification Angle then there we have to transform deltas before Angle is applied (transform deltas first)
            ObjDelta_Wi = ObjDelta_Wi * 2 * WiSign
            ObjDelta_He = ObjDelta_He * 2 * HeSign
        End If
        ' Edge modes change one dimension only. Left and Up subtract the delta because a positive
        ' delta moves that edge inward.
        Select Case TransformAction
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                l_Group.Width = (l_Group.Width - ObjDelta_Wi)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                l_Group.Width = (l_Group.Width + ObjDelta_Wi)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                l_Group.Height = (l_Group.Height - ObjDelta_He)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                l_Group.Height = (l_Group.Height + ObjDelta_He)
        End Select

        ' Corner modes are handled here and not in the edge Select, which matches none of them.
        If (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE) Or (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW) Or (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE) Or (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW) Then
            If KeepAspectRatio_WhenResizeFromCorners = False Then
                ' The old size is kept so the deltas can be rebuilt from what actually changed.
                ' Width delta is new minus old, but height delta is old minus new. For example, NW
                ' from 100x50 with deltas 10 and 4 gives 90x46, then Wi = -10 and He = 4.
                Dim ObjWiOld As Double = l_Group.Width
                Dim ObjHeOld As Double = l_Group.Height
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                        l_Group.Height = (l_Group.Height - ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                        l_Group.Height = (l_Group.Height - ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                        l_Group.Height = (l_Group.Height + ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                        l_Group.Height = (l_Group.Height + ObjDelta_He)
                End Select
                ObjDelta_Wi = CLng(l_Group.Width - ObjWiOld)
                ObjDelta_He = CLng(ObjHeOld - l_Group.Height)
            Else 'for corners only, preserve group aspect ratio
                Dim ObjDeltaEnvelope As Long = Math.Sqrt((ObjDelta_Wi) ^ 2 + (ObjDelta_He) ^ 2)
                Dim aspRatio As Double
                Dim ObjWiBuff As Double = l_Group.Width
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                End Select

                ' Height follows the width ratio, and the deltas are rebuilt with the same
                ' convention as the free-corner branch. For example, SE from 100x50 with Wi 20
                ' gives width 120, ratio 1.2, height 60, Wi = 20, He = 50 - 60 = -10. A starting
                ' width of zero gives a non-finite ratio, so the width must be nonzero here.
                aspRatio = l_Group.Width / ObjWiBuff
                ObjDelta_He = CLng(l_Group.Height)
                l_Group.Height = (l_Group.Height * aspRatio)

                ObjDelta_Wi = CLng(l_Group.Width - ObjWiBuff)
                ObjDelta_He = CLng(ObjDelta_He - l_Group.Height)
            End If
        End If

        'Check Rotated Object 

        If l_Group.Angle Mod 360R = 0R Then 'GROUP is not modified obj angle
            ' Holds the edge or corner opposite the drag fixed. Left moves X1 by the width lost,
            ' Up moves Y1 by the height lost, and NW and SW subtract the grown width delta. Right,
            ' Down and SE keep the saved corner. Using the NW example above, X1 grows by 10 and Y1
            ' by 4, so the right and bottom edges stay where they were.
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                    l_Group.X1 = (ObjXPos_Buff + ObjDelta_Wi)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                    l_Group.X1 = (ObjXPos_Buff)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                    l_Group.Y1 = (ObjYPos_Buff + ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                    l_Group.Y1 = (ObjYPos_Buff)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.X1 = (ObjXPos_Buff)
                    l_Group.Y1 = (ObjYPos_Buff + ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.X1 = (ObjXPos_Buff - ObjDelta_Wi)
                    l_Group.Y1 = (ObjYPos_Buff + ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.X1 = (ObjXPos_Buff)
                    l_Group.Y1 = (ObjYPos_Buff)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.X1 = (ObjXPos_Buff - ObjDelta_Wi)
                    l_Group.Y1 = (ObjYPos_Buff)
            End Select
            'YES now we Have only the ROTATION impact needed
            ObjDelta_Wi = ObjDelta_Wi / 2
            ObjDelta_He = ObjDelta_He / 2


            ' The deltas are halved (stored in Long, so halves are rounded to whole units), and
            ' every member's top-left is shifted by them with the same per-mode signs. In the NW
            ' example, -10 and 4 become -5 and 2, so each member moves 5 right and 2 down.
            For i As Integer = 1 To l_Group.GroupObjectsCount
                Dim clsObj As Cls2010VectorialObject
                clsObj = l_Group.GetGroupedObjectByIdx(i)
                'ONLY ROTATAION CHANGE : A. Move the object  and B. Change object SIZE (done on every object in case of non corner-linear transform mode)

                'A . 1. Move the object (left-up postion)
                ObjXPos_Buff = clsObj.X1
                ObjYPos_Buff = clsObj.Y1
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                        clsObj.X1 = (ObjXPos_Buff + ObjDelta_Wi)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                        clsObj.X1 = (ObjXPos_Buff + ObjDelta_Wi)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                        clsObj.Y1 = (ObjYPos_Buff + ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                        clsObj.Y1 = (ObjYPos_Buff + ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        clsObj.X1 = (ObjXPos_Buff + ObjDelta_Wi)
                        clsObj.Y1 = (ObjYPos_Buff + ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        clsObj.X1 = (ObjXPos_Buff - ObjDelta_Wi)
                        clsObj.Y1 = (ObjYPos_Buff + ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        clsObj.X1 = (ObjXPos_Buff + ObjDelta_Wi)
                        clsObj.Y1 = (ObjYPos_Buff - ObjDelta_He)
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        clsObj.X1 = (ObjXPos_Buff - ObjDelta_Wi)
                        clsObj.Y1 = (ObjYPos_Buff - ObjDelta_He)
                End Select
                clsObj = Nothing
            Next i
        End If

    End Sub


    'Resizeano si arregla la rotación pero implica degradación de la imagen... no usar por ahora. ***
    Public Sub ChangeGroupByWiHe_ByDelta_20052013(ByRef l_Group As ClsGroupVObj, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long _
                                         , ByVal TransformAction As ObjectResizeAndMoveModeEnum _
                                         , Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False _
                                         , Optional ByVal SrcObj_NegativeWi As Boolean = False _
                                         , Optional ByVal SrcObj_NegativeHe As Boolean = False _
                                         )
        ' Variant of the group resize that always doubles the deltas and changes only the group's
        ' width and height. It never touches the group position or its members, and the deltas it
        ' rebuilds at the end are local only.
        Dim ObjXPos_Buff As Double
        Dim ObjYPos_Buff As Double

        Dim WiSign As Long = 1
        Dim HeSign As Long = 1

        ObjXPos_Buff = l_Group.X1
        ObjYPos_Buff = l_Group.Y1

        '************************   A.   OBJECT SIZE Changes  (Vector Objects Impact + Source Image Impact)

        'Check SrcObj_NegativeWi !!! If TRUE -> then invert Actual Sign !!! To Preserve Operation Direction ... 
        If ((Not SrcObj_NegativeWi) And (l_Group.Width >= 0)) Or ((SrcObj_NegativeWi) And (l_Group.Width < 0)) Then
            WiSign = 1
        Else
            WiSign = -1
        End If

        'Check SrcObj_NegativeHe !!! If TRUE -> then invert Actual Sign !!! To Preserve Operation Direction ... 
        If ((Not SrcObj_NegativeHe) And (l_Group.Height >= 0)) Or ((SrcObj_NegativeHe) And (l_Group.Height < 0)) Then
            HeSign = 1
        Else
            HeSign = -1
        End If


        ' The doubling ignores the angle, unlike ChangeGroupByWiHe_ByDelta, so a delta of 10
        ' always changes the size by 20.
        ObjDelta_Wi = ObjDelta_Wi * 2 * WiSign
        ObjDelta_He = ObjDelta_He * 2 * HeSign

        Select Case TransformAction
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                l_Group.Width = (l_Group.Width - ObjDelta_Wi)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                l_Group.Width = (l_Group.Width + ObjDelta_Wi)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                l_Group.Height = (l_Group.Height - ObjDelta_He)
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                l_Group.Height = (l_Group.Height + ObjDelta_He)
        End Select

        ' This branch is entered for every mode, but its Select matches only corner modes. An edge
        ' mode therefore keeps just the change made above.
        If KeepAspectRatio_WhenResizeFromCorners = False Then
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                    l_Group.Height = (l_Group.Height - ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                    l_Group.Height = (l_Group.Height - ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                    l_Group.Height = (l_Group.Height + ObjDelta_He)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                    l_Group.Height = (l_Group.Height + ObjDelta_He)
            End Select
        Else 'for corners only, preserve group aspect ratio
            Dim ObjDeltaEnvelope As Long = Math.Sqrt((ObjDelta_Wi) ^ 2 + (ObjDelta_He) ^ 2)
            Dim aspRatio As Double
            Dim ObjWiBuff As Double = l_Group.Width
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.Width = (l_Group.Width - ObjDelta_Wi)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.Width = (l_Group.Width + ObjDelta_Wi)
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.Width = (l_Group.Width - ObjDelta_Wi)
            End Select

            ' For an edge mode with KeepAspectRatio True, the Select above matched nothing, so the
            ' ratio is 1 and the height stays unchanged. A zero width gives a non-finite ratio.
            aspRatio = l_Group.Width / ObjWiBuff
            ObjDelta_He = CLng(l_Group.Height)
            l_Group.Height = (l_Group.Height * aspRatio)

            ObjDelta_Wi = CLng(l_Group.Width - ObjWiBuff)
            ObjDelta_He = CLng(ObjDelta_He - l_Group.Height)
        End If

        'Resizeando se arregla la rotación pero se degradan las líneas y se afecta el mapa de bits.

    End Sub

    ''' <summary>
    ''' Convenience entry point that wraps the deltas and flags in a relative ObjectSize action
    ''' command and runs it through the command overload, which also handles history.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByVal ObjDelta_Wi As Integer, ByVal ObjDelta_He As Integer, ByVal KeepAspectRatio As Boolean _
                                          , ByVal TransformAction As ObjectResizeAndMoveModeEnum _
                                          , Optional ByVal SrcObj_NegativeWi As Boolean = False _
                                          , Optional ByVal SrcObj_NegativeHe As Boolean = False _
                                          , Optional ByVal AddSelectActionToHistory As Boolean = True _
                                          )

        ' SrcObj_NegativeWi / SrcObj_NegativeHe: Preserva ésto para que el pdf generado Tenga el mismo View 
        Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand

        ' The two trailing zeros fill the command's extra numeric fields, which only the clipping
        ' variant below uses.
        ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange _
                           , New Point(ObjDelta_Wi, ObjDelta_He), KeepAspectRatio, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe _
                           , ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectSize, 0R, 0R)

        ChangeObjectByWiHe_ByDelta(ActionCommand, AddSelectActionToHistory)
        ActionCommand = Nothing

        'History is done above
    End Sub

    ''' <summary>
    ''' Applies a resize action command to the selection, or to the active object when nothing is
    ''' selected. When asked to, it records the inverse command before the change and the command
    ''' itself after it.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim i As Long
        Dim clsObj As Cls2010VectorialObject

        '-----------------------------
        Dim clsActionOpposite As ClsChangeObjectPropertiesActionCommand
        ' The inverse is a clone of the command with both deltas negated, so applying it resizes
        ' back by the same amount. It is stored under Change_B, before any object is touched.
        If AddSelectActionToHistory Then
            clsActionOpposite = New ClsChangeObjectPropertiesActionCommand
            l_ActionCommand.CloneTo(clsActionOpposite)
            'now setup disordered actions:
            clsActionOpposite.NewSizeOrDelta.X = 0 - l_ActionCommand.NewSizeOrDelta.X
            clsActionOpposite.NewSizeOrDelta.Y = 0 - l_ActionCommand.NewSizeOrDelta.Y

            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Resize Objects", clsActionOpposite, False)
            clsActionOpposite = Nothing
        End If
        '----------------
        Dim ObjDelta_Wi As Long = l_ActionCommand.NewSizeOrDelta.X
        Dim ObjDelta_He As Long = l_ActionCommand.NewSizeOrDelta.Y
        Dim KeepAspectRatio As Boolean = l_ActionCommand.NewSizeKeepAspectRatio
        Dim TransformAction As ObjectResizeAndMoveModeEnum = l_ActionCommand.NewSizeTransformAction
        Dim SrcObj_NegativeWi As Boolean = l_ActionCommand.NewSize_SrcObj_NegativeWi
        Dim SrcObj_NegativeHe As Boolean = l_ActionCommand.NewSize_SrcObj_NegativeHe

        ' ObjNdx is the cursor that GetNextSelectedObject advances. tmpStr collects IDs of
        ' selected groups as "id~" pieces, so each group is resized once however many of its
        ' members are selected.
        Dim ObjNdx = 0
        Dim tmpStr As String = ""
        If ObjectSelected() Then
            While GetNextSelectedObject(ObjNdx, clsObj)
                ' A member of an unselected group is resized on its own, like any ungrouped
                ' object. Only members of a selected group are deferred to the group pass.
                If clsObj.RelatedGroupClassID <> 0 Then   ' Is a Group
                    Dim clsGroup As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(clsObj.RelatedGroupClassID)
                    If clsGroup.Selected = True Then
                        'we treat the object as member of a selected group...
                        Dim StrID_H As String = CStr(clsObj.RelatedGroupClassID) & "~"
                        ' Both strings get a leading "~", so only whole IDs match. With tmpStr
                        ' "12~3~" and ID 2, "~2~" is not found in "~12~3~", so 2 is added even
                        ' though "2~" occurs inside "12~".
                        Dim lFound As Long = InStr("~" & tmpStr, "~" & StrID_H)
                        If lFound = 0 Then
                            'only add related groups ID's the First time
                            tmpStr = tmpStr & StrID_H
                        End If
                    Else
                        ChangeObjectByWiHe_ByDelta(clsObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, False, SrcObj_NegativeWi, SrcObj_NegativeHe)
                    End If
                Else                                      ' Is an Object
                    ChangeObjectByWiHe_ByDelta(clsObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, False, SrcObj_NegativeWi, SrcObj_NegativeHe)
                End If
            End While

            ' When no group was collected, the view is refreshed here. Otherwise it is refreshed
            ' once after the group pass.
            If tmpStr = "" Then Call RefresfALLViewRect(False, True, False)
        Else
            ' With no selection, the active object is resized, passing True as the sixth argument
            ' where the selection paths pass False.
            ChangeObjectByWiHe_ByDelta(PPPImgActiveFrame_ActiveObject, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, True, False, SrcObj_NegativeWi, SrcObj_NegativeHe)
        End If

        '*** Object is Group we have to do changes to the Group
        If tmpStr <> "" Then 'Group Present or active (instead of a clsOBJ)
            Dim i_GStr As Long
            ' The trailing "~" makes Split return an empty last element, so the loop stops at
            ' UBound - 1. For example, "12~3~" splits into "12", "3" and "".
            Dim arrTmp() As String = Split(tmpStr, "~")
            For i_GStr = 0 To UBound(arrTmp) - 1
                Dim clsGroup As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(arrTmp(i_GStr))
                Dim GroupCenterOnX As Double = clsGroup.xCenter
                Dim GroupCenterOnY As Double = clsGroup.yCenter
                ' Fraction of the group size that the drag represents. Each member is resized by
                ' the same fraction of its own size. For example, group width 200 and delta 20
                ' give 0.1, so a member 50 wide grows by 5. A group width or height of zero makes
                ' the fraction non-finite.
                Dim ADD_Wi_RelDelta_P As Double = ObjDelta_Wi / clsGroup.Width
                Dim ADD_He_RelDelta_P As Double = ObjDelta_He / clsGroup.Height
                For i = 1 To clsGroup.GroupObjectsCount
                    clsObj = clsGroup.GetGroupedObjectByIdx(i)
                    'SELECTED WHEN ENTERING GROUP FRAME
                    Dim ObjWidth_Before As Double = clsObj.Width
                    Dim ObjHeight_Before As Double = clsObj.Height
                    ChangeObjectByWiHe_ByDelta(clsObj, ObjWidth_Before * ADD_Wi_RelDelta_P, ObjHeight_Before * ADD_He_RelDelta_P, TransformAction, KeepAspectRatio, False, False, SrcObj_NegativeWi, SrcObj_NegativeHe)
                    Dim objAfter_X As Double = clsObj.xCenter
                    Dim objAfter_Y As Double = clsObj.yCenter
                    '-----------------------------------------------------------------------------------------------------------
                    '- Translate :
                    Dim oldClsX As Double
                    Dim oldClsY As Double
                    ' The member's new centre is un-rotated about the group centre, its offset
                    ' from that centre is scaled by the member's actual size change, and then it
                    ' is rotated back. For example, at angle 0 with group centre (100,100), a
                    ' member centre at (150,100) whose width went from 50 to 55 moves to 155.
                    ' Members with zero width or height before the change would divide by zero.
                    RotateSinglePointDBL(GroupCenterOnX, GroupCenterOnY, objAfter_X, objAfter_Y, -clsGroup.Angle, oldClsX, oldClsY, 0, False)
                    '- Apply Scale:
                    oldClsX = (oldClsX - GroupCenterOnX) * (clsObj.Width / ObjWidth_Before) + GroupCenterOnX
                    oldClsY = (oldClsY - GroupCenterOnY) * (clsObj.Height / ObjHeight_Before) + GroupCenterOnY
                    '- Re-Rotate (Revert rotation)
                    objAfter_X = (oldClsX)
                    objAfter_Y = (oldClsY)
                    RotateSinglePointDBL(GroupCenterOnX, GroupCenterOnY, objAfter_X, objAfter_Y, clsGroup.Angle, oldClsX, oldClsY, 0, False)
                    '-----------------------------------------------------------------------------------------------------------
                    clsObj.xCenter = oldClsX
                    clsObj.yCenter = oldClsY
                Next i

                'At the end: Apply the delta to the group only once!!!
                ChangeGroupByWiHe_ByDelta(clsGroup, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi, SrcObj_NegativeHe)
            Next i_GStr
            ' The group box is resized only after all members have been scaled and moved, using
            ' the same undivided deltas.
            Call RefresfALLViewRect(False, True, False)
        End If

        ' Repaints the picture whichever path was taken.
        PicImgV.Refresh()

        '-----------------
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Objects", l_ActionCommand, False)
        '----'
    End Sub

    ''' <summary>
    ''' Shows a semi-transparent preview of the resize during a mouse drag without keeping any
    ''' change. Each object is resized, drawn onto a fresh copy of PicImgV_Image_Buffer, and
    ''' restored, and no history is recorded.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta_PreviewForMouseMoveEvent(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean _
                                      , ByVal TransformAction As ObjectResizeAndMoveModeEnum _
                                      , Optional ByVal SrcObj_NegativeWi As Boolean = False _
                                      , Optional ByVal SrcObj_NegativeHe As Boolean = False _
                                      )
        Dim i As Long
        Dim clsObj As Cls2010VectorialObject

        ' A private copy of the view adapter is used for positioning, so the control's own
        ' ViewAdapter is not changed by the preview.
        Dim clsGroup_ViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(clsGroup_ViewAdapter)

        ' Each preview starts from a clone of the buffered base picture, so earlier preview
        ' drawings do not pile up. The displayed image is detached before being replaced.
        Dim oldPreviewImg As System.Drawing.Image = PicImgV.Image
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone()
        ' The previous preview image is disposed unless it is the buffer itself, which must stay
        ' alive as the base for the next move.
        If oldPreviewImg IsNot Nothing AndAlso oldPreviewImg IsNot PicImgV_Image_Buffer Then oldPreviewImg.Dispose()

        ' SrcObj_NegativeWi / SrcObj_NegativeHe: Preserva ésto para que el pdf generado Tenga el mismo View 

        Dim ObjNdx = 0
        Dim tmpStr As String = ""
        If ObjectSelected() Then
            While GetNextSelectedObject(ObjNdx, clsObj)
                If clsObj.RelatedGroupClassID <> 0 Then
                    Dim clsGroup As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(clsObj.RelatedGroupClassID)
                    If clsGroup.Selected = True Then
                        'we treat the object as member of a selected group...
                        Dim StrID_H As String = CStr(clsObj.RelatedGroupClassID) & "~"
                        Dim lFound As Long = InStr("~" & tmpStr, "~" & StrID_H)
                        If lFound = 0 Then
                            'only add related groups ID's the First time
                            tmpStr = tmpStr & StrID_H
                        End If
                    Else
                        ' Size and top-left are saved so the object can be put back after the
                        ' preview drawing.
                        Dim objWidth As Double = clsObj.Width
                        Dim objHeight As Double = clsObj.Height
                        Dim objX1 As Double = clsObj.X1
                        Dim objY1 As Double = clsObj.Y1
                        ' The seventh argument is True on every preview call, where the committed
                        ' path passes False.
                        ChangeObjectByWiHe_ByDelta(clsObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)

                        '-- Convert View to the actual scroll status
                        clsGroup_ViewAdapter.RealX = clsObj.xCenter
                        clsGroup_ViewAdapter.RealY = clsObj.yCenter
                        clsGroup_ViewAdapter.RealWidth = clsObj.Width
                        clsGroup_ViewAdapter.RealHeight = clsObj.Height
                        ' The adapter's view coordinates are offset by the control's current view
                        ' origin before rendering.
                        clsGroup_ViewAdapter.ViewX -= Me.ViewAdapter.ViewX
                        clsGroup_ViewAdapter.ViewY -= Me.ViewAdapter.ViewY

                        ' The object is drawn with its resized geometry onto the new preview
                        ' image, not onto the base buffer.
                        clsObj.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, clsGroup_ViewAdapter.ViewX, clsGroup_ViewAdapter.ViewY, clsGroup_ViewAdapter.Zoom, 200, Nothing, Nothing, False)

                        If clsObj Is ActiveVObjRef Then RefreshActiveObjectText(clsObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)

                        ' Restoring size before position leaves the object exactly as it was
                        ' before this preview step.
                        clsObj.Width = objWidth
                        clsObj.Height = objHeight
                        clsObj.X1 = objX1
                        clsObj.Y1 = objY1

                    End If
                Else
                    ' Objects outside any group follow the same resize, draw and restore sequence
                    ' as members of unselected groups.
                    Dim objWidth As Double = clsObj.Width
                    Dim objHeight As Double = clsObj.Height
                    Dim objX1 As Double = clsObj.X1
                    Dim objY1 As Double = clsObj.Y1
                    ChangeObjectByWiHe_ByDelta(clsObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)

                    '-- Convert View to the actual scroll status
                    clsGroup_ViewAdapter.RealX = clsObj.xCenter
                    clsGroup_ViewAdapter.RealY = clsObj.yCenter
                    clsGroup_ViewAdapter.RealWidth = clsObj.Width
                    clsGroup_ViewAdapter.RealHeight = clsObj.Height
                    clsGroup_ViewAdapter.ViewX -= Me.ViewAdapter.ViewX
                    clsGroup_ViewAdapter.ViewY -= Me.ViewAdapter.ViewY

                    clsObj.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, clsGroup_ViewAdapter.ViewX, clsGroup_ViewAdapter.ViewY, clsGroup_ViewAdapter.Zoom, 200, Nothing, Nothing, False)

                    If clsObj Is ActiveVObjRef Then RefreshActiveObjectText(clsObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)

                    clsObj.Width = objWidth
                    clsObj.Height = objHeight
                    clsObj.X1 = objX1
                    clsObj.Y1 = objY1
                End If
            End While
        Else
            '************************
            '************************   NO OBJECT SELECTED !!!!! SINGLE CSLOBJ
            ChangeObjectByWiHe_ByDelta(PPPImgActiveFrame_ActiveObject, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)
        End If

        '*** Object is Group we have to do changes to the Group
        If tmpStr <> "" Then 'Group Present or active (instead of a clsOBJ)
            Dim i_GStr As Long
            Dim arrTmp() As String = Split(tmpStr, "~")
            For i_GStr = 0 To UBound(arrTmp) - 1
                Dim clsGroup As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(arrTmp(i_GStr))

                ' Arrays are sized to GroupObjectsCount, giving indexes 0 to count. Members use
                ' indexes 1 to count to match GetGroupedObjectByIdx, and index 0 stays unused.
                Dim ObjWidth_Container_A(clsGroup.GroupObjectsCount) As Double
                Dim ObjHeight_Container_A(clsGroup.GroupObjectsCount) As Double
                Dim ObjXCenter_Container_A(clsGroup.GroupObjectsCount) As Double
                Dim ObjYCenter_Container_A(clsGroup.GroupObjectsCount) As Double


                Dim GroupCenterOnX As Double = clsGroup.xCenter
                Dim GroupCenterOnY As Double = clsGroup.yCenter
                Dim ADD_Wi_RelDelta_P As Double = ObjDelta_Wi / clsGroup.Width
                Dim ADD_He_RelDelta_P As Double = ObjDelta_He / clsGroup.Height
                ' Each member's size and centre are saved before it is scaled, so the whole group
                ' can be restored after drawing. The scaling and re-centring match the committed
                ' group pass.
                For i = 1 To clsGroup.GroupObjectsCount
                    clsObj = clsGroup.GetGroupedObjectByIdx(i)
                    ObjWidth_Container_A(i) = clsObj.Width
                    ObjHeight_Container_A(i) = clsObj.Height
                    ObjXCenter_Container_A(i) = clsObj.xCenter
                    ObjYCenter_Container_A(i) = clsObj.yCenter


                    'SELECTED WHEN ENTERING GROUP FRAME
                    ChangeObjectByWiHe_ByDelta(clsObj, ObjWidth_Container_A(i) * ADD_Wi_RelDelta_P, ObjHeight_Container_A(i) * ADD_He_RelDelta_P, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)
                    Dim objAfter_X As Double = clsObj.xCenter
                    Dim objAfter_Y As Double = clsObj.yCenter
                    '-----------------------------------------------------------------------------------------------------------
                    '- Translate :
                    Dim oldClsX As Double
                    Dim oldClsY As Double
                    RotateSinglePointDBL(GroupCenterOnX, GroupCenterOnY, objAfter_X, objAfter_Y, -clsGroup.Angle, oldClsX, oldClsY, 0, False)
                    '- Apply Scale:
                    oldClsX = (oldClsX - GroupCenterOnX) * (clsObj.Width / ObjWidth_Container_A(i)) + GroupCenterOnX
                    oldClsY = (oldClsY - GroupCenterOnY) * (clsObj.Height / ObjHeight_Container_A(i)) + GroupCenterOnY
                    '- Re-Rotate (Revert rotation)
                    objAfter_X = (oldClsX)
                    objAfter_Y = (oldClsY)
                    RotateSinglePointDBL(GroupCenterOnX, GroupCenterOnY, objAfter_X, objAfter_Y, clsGroup.Angle, oldClsX, oldClsY, 0, False)
                    '-----------------------------------------------------------------------------------------------------------
                    If clsObj Is ActiveVObjRef Then RefreshActiveObjectText(clsObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    clsObj.xCenter = oldClsX
                    clsObj.yCenter = oldClsY
                    clsObj = Nothing
                Next i

                'At the end: Apply the delta to the group only once!!!
                Dim DeltaObjWidth As Double = clsGroup.Width
                ' The group's own size and centre are saved, because ChangeGroupByWiHe_ByDelta
                ' changes the group in place.
                Dim DeltaObjHeight As Double = clsGroup.Height
                Dim DeltaObjXCEnternointer As Double = clsGroup.xCenter
                Dim DeltaObjYCEnternointer As Double = clsGroup.yCenter

                ' The group box is changed only so that members are drawn at their final
                ' positions. For an unrotated group this call also shifts every member's top-left,
                ' so drawing waits until after it.
                ChangeGroupByWiHe_ByDelta(clsGroup, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi, SrcObj_NegativeHe)
                ' Members are drawn only after the group call, so the preview shows their final
                ' positions.
                For i = 1 To clsGroup.GroupObjectsCount
                    clsObj = clsGroup.GetGroupedObjectByIdx(i)

                    '-- Convert View to the actual scroll status
                    clsGroup_ViewAdapter.RealX = clsObj.xCenter
                    clsGroup_ViewAdapter.RealY = clsObj.yCenter
                    clsGroup_ViewAdapter.RealWidth = clsObj.Width
                    clsGroup_ViewAdapter.RealHeight = clsObj.Height
                    clsGroup_ViewAdapter.ViewX -= Me.ViewAdapter.ViewX
                    clsGroup_ViewAdapter.ViewY -= Me.ViewAdapter.ViewY

                    clsObj.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, clsGroup_ViewAdapter.ViewX, clsGroup_ViewAdapter.ViewY, clsGroup_ViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    clsObj = Nothing
                Next i

                'after Render all Group Objects preview:
                'restore group and objects original values:
                clsGroup.Width = DeltaObjWidth
                ' Restoring the group and then every member from the saved arrays leaves the model
                ' as it was before the mouse move.
                clsGroup.Height = DeltaObjHeight
                clsGroup.xCenter = DeltaObjXCEnternointer
                clsGroup.yCenter = DeltaObjYCEnternointer
                For i = 1 To clsGroup.GroupObjectsCount
                    clsObj = clsGroup.GetGroupedObjectByIdx(i)
                    clsObj.Width = ObjWidth_Container_A(i)
                    clsObj.Height = ObjHeight_Container_A(i)
                    clsObj.xCenter = ObjXCenter_Container_A(i)
                    clsObj.yCenter = ObjYCenter_Container_A(i)
                    clsObj = Nothing
                Next i

            Next i_GStr

        End If
        ' Shows the new preview image.
        PicImgV.Refresh()
    End Sub

    '--------------
    Public Sub ChangeObjectClippings_ByDelta(ByVal l_VObjIDX As Integer, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long _
                                             , ByVal TransformAction As ObjectResizeAndMoveModeEnum _
                                             , Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False _
                                             , Optional ByVal RefreshView As Boolean = True _
                                             , Optional ByVal Mode_PreviewForMouseMoveEvent As Boolean = False _
                                             , Optional ByVal SrcObj_NegativeWi As Boolean = False _
                                             , Optional ByVal SrcObj_NegativeHe As Boolean = False _
                                             , Optional ByVal SaveActionToHistory As Boolean = False _
                                             )

        ' Builds a relative ObjectClipings action command for one object and hands it to the
        ' command overload with the refresh and history options.
        Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand

        ' Both deltas are converted to Integer for the Point, so each must fit in Integer range.
        ' The first extra field carries -1 for a preview and 0 otherwise, and the second carries
        ' the object index.
        ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange _
                           , New Point(CInt(ObjDelta_Wi), CInt(ObjDelta_He)), KeepAspectRatio_WhenResizeFromCorners, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe _
                           , ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectClipings, CDbl(If(Mode_PreviewForMouseMoveEvent, -1, 0)), l_VObjIDX)

        ' RefreshView and SaveActionToHistory are passed through unchanged. History is off unless
        ' the caller asks for it.
        ChangeObjectClippings_ByDelta(ActionCommand, RefreshView, SaveActionToHistory)
        ActionCommand = Nothing


    End Sub

#End Region

End Class
