' Applies property changes to vectorial objects on the active frame: mask lock mode, flips,
' density/feather/contrast, line and curve styling, and shape styling; it also opens the vectorial
' effects dialog. For most property families a public function wraps the property and value in a
' ClsChangeObjectPropertiesActionCommand. An action-command overload then adds a "before" history
' entry, applies the change to every selected object (or to the active object when nothing is
' selected) through a per-object overload, refreshes the view, and adds an "after" history entry
' that carries the command. Each per-object overload captures the object's screen rectangle,
' changes the object, re-renders its inner buffers and repaints the union of the old and new
' rectangles unless RefreshView is False. Flipping also mirrors grouped members around their group
' centre, and in all-layers mode it mirrors positions around the image centre.
Imports System.Math
Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports TelviNix.PosSuperGridCtl
Imports TelviNix.PosPictureBoxExtended
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Telerik.WinControls.UI

Partial Public Class CtlPPPImager
    Inherits UserControl

    ''' <summary>
    ''' Applies the mask lock option stored in the command to every selected object, or to the
    ''' active object when none is selected. Always returns True.
    ''' </summary>
    Public Function SetObjectMaskLockMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                                          Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_SelectedObjectRefreshRect As Rectangle
        Dim l_SomethingSelected As Boolean = False

        Dim l_Vobj As Cls2010VectorialObject

        Dim MaskMaskLockOption As MaskLockOptions

        Dim iStart As Integer = 0

        ' PropertyChangeParms carries the MaskLockOptions value for this command.
        MaskMaskLockOption = l_ActionCommand.PropertyChangeParms

        ' The "before" entry has no command and is added before any object is touched; the entry
        ' added after the changes carries the command itself.
        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Toggle Layer Mask Lock Mode", Nothing, False)

        If ObjectSelected = True Then
            'Loop through each object on the collection
            While GetNextSelectedObject(iStart, l_Vobj)

                ' False stops each object from repainting itself; the loop repaints once, over the
                ' combined rectangle, after every object is done.
                SetObjectMaskLockMode(l_Vobj, MaskMaskLockOption, False)

                ' The first object seeds the refresh rectangle and later objects are merged into
                ' it with GetTotalRect plus the frame border margin. Each rectangle is read after
                ' its object has been changed.
                If l_SomethingSelected = False Then
                    l_SomethingSelected = True
                    l_SelectedObjectRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_SelectedObjectRefreshRect = GetTotalRect(l_SelectedObjectRefreshRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If RefreshView = True Then
                ' In full-view mode the whole view is redrawn. Otherwise only the merged
                ' rectangle, clipped to the view, is redrawn onto a fresh copy of the buffer.
                If l_CommonActionsFullViewRefreshMode = True Then
                    Call RefresfALLViewRect(False, True, False)
                Else
                    ' The displayed image is disposed only when it is a separate bitmap from
                    ' PicImgV_Image_Buffer, because the buffer must stay alive for this and later
                    ' clones.
                    If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectedObjectRefreshRect), False)
                End If
            End If
        Else
            ' With no selection, the caller's RefreshView goes straight to the per-object
            ' overload, which does its own repaint.
            SetObjectMaskLockMode(PPPImgActiveFrame_ActiveObject, MaskMaskLockOption, RefreshView)
        End If

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Mask Lock Mode", l_ActionCommand, False)

        ' Tells the layers list that only the mask lock column needs updating.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerMaskLockMode)

        SetObjectMaskLockMode = True
    End Function

    ''' <summary>
    ''' Maps an effect type to its display label, e.g. InnerGlowEffect gives "Inner Glow". Any type
    ''' not listed gives "Other Vectorial".
    ''' </summary>
    Public Function GetEffectNameString(ByVal l_EffectType As VectorialEffectTypes) As String

        Select Case l_EffectType
            Case VectorialEffectTypes.ShadowEffect
                GetEffectNameString = "Shadow"
            Case VectorialEffectTypes.InnerShadowEffect
                GetEffectNameString = "Inner Shadow"
            Case VectorialEffectTypes.GlowEffect
                GetEffectNameString = "Glow"
            Case VectorialEffectTypes.InnerGlowEffect
                GetEffectNameString = "Inner Glow"
            Case VectorialEffectTypes.OutlineEffect
                GetEffectNameString = "Outline"
            Case VectorialEffectTypes.InlineEffect
                GetEffectNameString = "Inline"
            Case VectorialEffectTypes.Prespective
                GetEffectNameString = "Prespective"
            Case VectorialEffectTypes.d3DBevel
                GetEffectNameString = "Bevel"
            Case VectorialEffectTypes.Depth3D
                GetEffectNameString = "3D"
            Case VectorialEffectTypes.Curves
                GetEffectNameString = "Curves Set"
            Case Else
                GetEffectNameString = "Other Vectorial"
        End Select

    End Function

    'RefreshView :=> if this is false, then refreshing must be done by the calling code

    Public Sub FlipObject(ByRef l_Vobj As Cls2010VectorialObject, FlipAction As FlipMode, Optional ByVal RefreshView As Boolean = True)

        ' The rectangle is captured before the flip so that the repaint covers both where the
        ' object was and where it ends up.
        Dim l_ObjectRC As Rectangle

        l_ObjectRC = l_Vobj.Get_bmScreenRect

        Select Case FlipAction
            Case FlipMode.FilpH
                l_Vobj.FlipH()
            Case FlipMode.FlipV
                l_Vobj.FlipV()
            Case FlipMode.FlipHV
                l_Vobj.FlipBothHV()
            ' Any FlipMode value other than the three handled is treated as a horizontal flip.
            Case Else
                l_Vobj.FlipH()
        End Select

        ' The object's inner buffers must be re-rendered before its new screen rectangle is read
        ' below.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        Dim l_ObjectNeededRefreshRect As Rectangle

        If RefreshView = True Then
            l_ObjectNeededRefreshRect = l_Vobj.Get_bmScreenRect
            ' Merges the before and after rectangles (with the border margin) and clips the result
            ' to the view before a partial repaint.
            l_ObjectRC = GetTotalRect(l_ObjectRC, l_ObjectNeededRefreshRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ObjectRC), False)
        End If

    End Sub

    ''' <summary>
    ''' Builds a ClsActionCommand from a flip mode and runs it through the command-based overload.
    ''' </summary>
    Public Sub FlipObject(ByVal FlipAction As FlipMode, Optional ByVal FlipExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional ByVal AddSelectActionToHistory As Boolean = True)

        ' DefAutoExecute is resolved to the control's current default mode before it is stored in
        ' the command.
        If FlipExecMode = ExecuteActionMode.DefAutoExecute Then FlipExecMode = GetDefFunExecMode()

        Dim l_ActionCommand As New ClsActionCommand
        ' The FlipMode value is stored as a GeneralActionTypes by its number. The later code
        ' compares ActionType against GeneralActionTypes.FilpH/FlipV/FlipHV and passes it back as
        ' a FlipMode, so both enums must keep matching values.
        Dim l_ActionTypeEnum As GeneralActionTypes = FlipAction

        l_ActionCommand.SetActionCommand(FlipAction.ToString, FlipAction.ToString, l_ActionTypeEnum, FlipExecMode, 0)

        FlipObject(l_ActionCommand, AddSelectActionToHistory)

        l_ActionCommand = Nothing

    End Sub


    ''' <summary>
    ''' Flips selected objects, the active object, or every layer, depending on the command's
    ''' execute mode. Grouped objects are collected and then flipped as a unit around the group
    ''' centre.
    ''' </summary>
    Public Sub FlipObject(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim l_Vobj As Cls2010VectorialObject
        Dim l_ExecuteMode As ExecuteActionMode = l_ActionCommand.ExecuteMode

        ' When a selected area exists in SelectedArea or DefAutoExecute mode, its content is
        ' floated first. If floating fails the method exits before any history entry is added.
        ' Otherwise the flip continues as a selected-layers flip.
        Select Case l_ExecuteMode
            Case ExecuteActionMode.SelectedArea, ExecuteActionMode.DefAutoExecute
                If SelectedArea = True Then
                    If FloatSelectedAreaContect(True, True) = False Then Exit Sub
                    l_ExecuteMode = ExecuteActionMode.SelectedLayres
                End If
        End Select

        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Flip Objects", l_ActionCommand, False)

        Dim iStart As Integer = 0

        ' Collects group IDs that still need a group flip, each one followed by "~", so groups 3
        ' and 12 give "3~12~".
        Dim l_GroupEntryText As String = ""
        Dim l_GrpObject As ClsGroupVObj
        Dim l_EntrySrc As String
        Dim l_EntrySrchRes As Long
        Dim gCount As Integer

        Select Case l_ExecuteMode
            Case ExecuteActionMode.DefAutoExecute, ExecuteActionMode.SelectedLayres
                If ObjectSelected = True Then

                    'We go throw each selected object
                    While GetNextSelectedObject(iStart, l_Vobj)

                        l_EntrySrc = l_Vobj.RelatedGroupClassID & "~"
                        ' Prefixing both strings with "~" makes the search match whole IDs only.
                        ' With text "12~", searching for group 2 looks for "~2~" in "~12~" and
                        ' returns 0, so group 2 is still added.
                        l_EntrySrchRes = InStr("~" & l_GroupEntryText, "~" & l_EntrySrc)

                        If (l_Vobj.RelatedGroupClassID <> 0) Then

                            l_GrpObject = PPPImgActiveFrame.GetGroupRef(l_Vobj.RelatedGroupClassID)

                            ' A member of a selected group is not flipped on its own; its group is
                            ' queued once and flipped as a whole later. A member of an unselected
                            ' group jumps into the ungrouped branch and is flipped alone.
                            If l_GrpObject.Selected = True Then
                                If l_EntrySrchRes = 0 Then
                                    l_GroupEntryText = l_GroupEntryText & l_Vobj.RelatedGroupClassID & "~"
                                End If
                                GoTo SkipThisOne
                            Else
                                GoTo CheckForFlippingThisObject
                            End If

                        Else

' Reached by ungrouped objects and, through the GoTo, by members of unselected groups.
CheckForFlippingThisObject:

                            ' ActionType goes into the FlipMode parameter by value. False defers
                            ' the repaint to the full refresh below or to the group pass.
                            FlipObject(l_Vobj, l_ActionCommand.ActionType, False)

                        End If

SkipThisOne:

                    End While

                    ' The whole view is redrawn here only when no group was queued, because the
                    ' group pass redraws everything after it finishes.
                    If l_GroupEntryText = "" Then
                        Call RefresfALLViewRect(False, True, False)
                    End If

                Else 'If object selected= true then

                    ' With no selection, only the active object is flipped, and it repaints its
                    ' own area.
                    FlipObject(PPPImgActiveFrame_ActiveObject, l_ActionCommand.ActionType)

                End If 'If object selected= true then

            ' Any other mode, such as AllLayers, walks every layer from 1 to the layer count.
            ' Ungrouped layers are flipped in place, and every group found is queued whether or
            ' not it is selected.
            Case Else

                For gCount = 1 To PPPImgActiveFrame.GetLayersCount

                    l_Vobj = PPPImgActiveFrame.GetLayerRef(gCount)

                    If l_Vobj.RelatedGroupClassID = 0 Then

                        FlipObject(l_Vobj, l_ActionCommand.ActionType, False)

                    Else

                        l_GrpObject = PPPImgActiveFrame.GetGroupRef(l_Vobj.RelatedGroupClassID)

                        l_EntrySrc = l_Vobj.RelatedGroupClassID & "~"
                        l_EntrySrchRes = InStr("~" & l_GroupEntryText, "~" & l_EntrySrc)

                        If l_EntrySrchRes = 0 Then
                            l_GroupEntryText = l_GroupEntryText & l_Vobj.RelatedGroupClassID & "~"
                        End If

                    End If

                Next gCount

                If l_GroupEntryText = "" Then
                    Call RefresfALLViewRect(False, True, False)
                End If

        End Select

        Dim l_GroupListArray() As String
        Dim l_GroupIndex As Long


        If l_GroupEntryText <> "" Then

            ' Because the text ends with "~", Split returns an empty last element. "3~12~" becomes
            ' {"3","12",""}, so the loop stops at UBound - 1 and visits only "3" and "12".
            l_GroupListArray = Split(l_GroupEntryText, "~")

            For l_GroupIndex = 0 To UBound(l_GroupListArray) - 1

                l_GrpObject = PPPImgActiveFrame.GetGroupRef(l_GroupListArray(l_GroupIndex))

                ' A single-axis flip mirrors the group angle, e.g. 30 becomes 330. FlipHV leaves
                ' the angle unchanged.
                If l_ActionCommand.ActionType <> GeneralActionTypes.FlipHV Then l_GrpObject.Angle = 360 - l_GrpObject.Angle

                ' The group centre is read once, before any member moves, so every member mirrors
                ' around the same point.
                Dim l_xCenter As Double = l_GrpObject.xCenter
                Dim l_yCenter As Double = l_GrpObject.yCenter

                Dim l_gcount As Long
                Dim l_ngObj As Cls2010VectorialObject

                For l_gcount = 1 To l_GrpObject.GroupObjectsCount

                    l_ngObj = l_GrpObject.GetGroupedObjectByIdx(l_gcount)

                    ' Mirroring uses x' = 2cx - x. With centre 100, a member at x 130 moves to 70.
                    ' The member is then flipped about its own centre on each axis.
                    If l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then

                        l_ngObj.xCenter = l_xCenter - (l_ngObj.xCenter - l_xCenter)
                        FlipObject(l_ngObj, FlipMode.FilpH, False)

                        l_ngObj.yCenter = l_yCenter - (l_ngObj.yCenter - l_yCenter)
                        FlipObject(l_ngObj, FlipMode.FlipV, False)

                    Else
                        ' Only the axis being flipped is mirrored across the group centre before
                        ' the member flips itself with the same mode.
                        If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Then l_ngObj.xCenter = l_xCenter - (l_ngObj.xCenter - l_xCenter)
                        If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Then l_ngObj.yCenter = l_yCenter - (l_ngObj.yCenter - l_yCenter)
                        FlipObject(l_ngObj, l_ActionCommand.ActionType, False)
                    End If

                Next l_gcount

            Next l_GroupIndex

            ' One full redraw covers every group that was moved.
            Call RefresfALLViewRect(False, True, False)

        End If


        ' In AllLayers mode each object has already been flipped in place above. This pass also
        ' mirrors layer and group positions across the image centre.
        If l_ExecuteMode = ExecuteActionMode.AllLayers Then

            ' The halves are rounded to Integer. A width of 801 gives 400.5, which rounds to 400
            ' under Visual Basic's round-half-to-even conversion.
            Dim ImamgeLayersLimitdWidth As Integer = PPPImgActiveFrame.ImageRealWidth / 2
            Dim ImamgeLayersLimitdHeight As Integer = PPPImgActiveFrame.ImageRealHeight / 2

            Dim lCount As Long

            For lCount = 1 To PPPImgActiveFrame.GetLayersCount
                l_Vobj = PPPImgActiveFrame.GetLayerRef(lCount)
                ' Only ungrouped layers are moved here. Grouped objects are moved below by their
                ' group's offset so that their layout within the group is kept.
                If l_Vobj.RelatedGroupClassID = 0 Then
                    ' With half width 400, an object centred at x 100 moves to 2*400 - 100 = 700.
                    If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then l_Vobj.xCenter = ImamgeLayersLimitdWidth - (l_Vobj.xCenter - ImamgeLayersLimitdWidth)
                    If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then l_Vobj.yCenter = ImamgeLayersLimitdHeight - (l_Vobj.yCenter - ImamgeLayersLimitdHeight)
                End If
            Next lCount

            ' Each group centre is mirrored, and the change is added to every member. A group at x
            ' 100 with half width 400 moves to 700, a delta of 600, so a member at 90 moves to
            ' 690. lDelta is an Integer, so fractional shifts are rounded.
            For lCount = 1 To PPPImgActiveFrame.GetGroupssCount

                l_GrpObject = PPPImgActiveFrame.GetGroupRefByIndex(lCount)

                If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                    Dim lDelta As Integer
                    lDelta = l_GrpObject.xCenter
                    l_GrpObject.xCenter = ImamgeLayersLimitdWidth - (l_GrpObject.xCenter - ImamgeLayersLimitdWidth)
                    lDelta = l_GrpObject.xCenter - lDelta
                    Dim iIndex As Integer
                    For iIndex = 1 To l_GrpObject.GroupObjectsCount
                        l_Vobj = l_GrpObject.GetGroupedObjectByIdx(iIndex)
                        l_Vobj.xCenter = l_Vobj.xCenter + lDelta
                    Next
                End If

                If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                    Dim lDelta As Integer
                    lDelta = l_GrpObject.yCenter
                    l_GrpObject.yCenter = ImamgeLayersLimitdHeight - (l_GrpObject.yCenter - ImamgeLayersLimitdHeight)
                    lDelta = l_GrpObject.yCenter - lDelta
                    Dim iIndex As Integer
                    For iIndex = 1 To l_GrpObject.GroupObjectsCount
                        l_Vobj = l_GrpObject.GetGroupedObjectByIdx(iIndex)
                        l_Vobj.yCenter = l_Vobj.yCenter + lDelta
                    Next
                End If
            Next lCount

            Call RefresfALLViewRect(False, True, False)

        End If

        ' Forces an immediate repaint of the picture box after the partial or full refreshes
        ' above.
        PicImgV.Refresh()

        ' The "after" entry records the flip command so that it can be replayed.
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Flip Objects", l_ActionCommand, False)

    End Sub


    ''' <summary>
    ''' Sets density or feather from NewPropertyValue, or sets the sharp/soft contrast flag. Other
    ''' property names change nothing but still re-render and repaint the object.
    ''' </summary>
    Public Sub SetObjectCommonProperties(ByRef l_Vobj As Cls2010VectorialObject, PropertyToChange As LineObjectProperyName, _
                                      Optional ByVal NewPropertyValue As Long = Nothing, _
                                      Optional ByVal RefreshView As Boolean = True)

        Dim l_ObjectRC As Rectangle = l_Vobj.Get_bmScreenRect

        Select Case PropertyToChange
            Case LineObjectProperyName.ObjectStrechDensity
                l_Vobj.Density = NewPropertyValue
            Case LineObjectProperyName.ObjectFeather
                l_Vobj.Feather = NewPropertyValue
            ' The contrast choices ignore NewPropertyValue: sharp stores 0 in SharpFeather and
            ' soft stores 1.
            Case LineObjectProperyName.ObjectOnSharpContrast
                l_Vobj.SharpFeather = 0
            Case LineObjectProperyName.ObjectOnSofttContrast
                l_Vobj.SharpFeather = 1
        End Select

        ' The object is re-rendered before its new rectangle is read, so the repaint covers its
        ' new extent.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        Dim l_ObjectNeededRefreshRect As Rectangle

        If RefreshView = True Then
            l_ObjectNeededRefreshRect = l_Vobj.Get_bmScreenRect
            l_ObjectRC = GetTotalRect(l_ObjectRC, l_ObjectNeededRefreshRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ObjectRC), False)
        End If


    End Sub


    Public Function SetObjectCommonProperties(PropertyToChange As LineObjectProperyName, _
                                      Optional ByVal NewPropertyValue As Long = Nothing, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim HG As New ClsHourGlass
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        ' The property name is cast to ObjectPropertyType by its numeric value, so the two enums
        ' must keep matching values.
        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue)

        SetObjectCommonProperties = SetObjectCommonProperties(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Applies the command's property and value to every selected object, or to the active object
    ''' when none is selected, with one combined repaint. Always returns True.
    ''' </summary>
    Public Function SetObjectCommonProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim DestroyedObjectPropertyType As VObj_BlendMode
        Dim NewPropertyValueParms As VObj_BlendMode

        Dim l_SelectedObjectRefreshRect As Rectangle
        Dim l_SomethingSelected As Boolean = False

        Dim l_Vobj As Cls2010VectorialObject


        Dim iStart As Integer = 0

        ' The command's type and parameter are held in VObj_BlendMode variables and passed on to
        ' the per-object overload by their numeric values.
        DestroyedObjectPropertyType = l_ActionCommand.PropertyChangeType
        NewPropertyValueParms = l_ActionCommand.PropertyChangeParms

        ' This uses a different "before" history kind from the mask lock change, matching changes
        ' that re-render objects.
        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Object Property Change", Nothing, False)

        If ObjectSelected = True Then
            'Loop through each object on the collection
            While GetNextSelectedObject(iStart, l_Vobj)

                ' False suppresses per-object repaints, and the merged rectangle is repainted once
                ' after the loop.
                SetObjectCommonProperties(l_Vobj, DestroyedObjectPropertyType, NewPropertyValueParms, False)

                If l_SomethingSelected = False Then
                    l_SomethingSelected = True
                    l_SelectedObjectRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_SelectedObjectRefreshRect = GetTotalRect(l_SelectedObjectRefreshRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode = True Then
                    Call RefresfALLViewRect(False, True, False)
                Else
                    ' Same buffer swap as in the mask lock path: dispose the shown image only when
                    ' it is not the buffer, then show a fresh clone before the partial repaint.
                    If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectedObjectRefreshRect), False)
                End If
            End If
        Else
            SetObjectCommonProperties(PPPImgActiveFrame_ActiveObject, DestroyedObjectPropertyType, NewPropertyValueParms, RefreshView)
        End If

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Object Property Change", l_ActionCommand, False)

        SetObjectCommonProperties = True


    End Function

    ''' <summary>
    ''' Applies one line or curve property to one object. Lines and curves accept every property.
    ''' Shapes accept only thickness, combined dash style and cap, and closed-curve draw style. All
    ''' other object types are left untouched, with no re-render or repaint.
    ''' </summary>
    Public Sub SetObjectLineProperties(ByRef l_Vobj As Cls2010VectorialObject, PropertyToChange As LineObjectProperyName, _
                                      NewPropertyValue As Long, _
                                      Optional ByVal RefreshView As Boolean = True)

        If l_Vobj.ObjectType <> SelectionObjectType.type_Line And _
        l_Vobj.ObjectType <> SelectionObjectType.type_VectorialCurve Then
            If l_Vobj.ObjectType <> SelectionObjectType.type_Shape Then
                Exit Sub
            Else
                If PropertyToChange <> LineObjectProperyName.LineThickness And _
                PropertyToChange <> LineObjectProperyName.LineBOTHDashStyleAndCap And _
                PropertyToChange <> LineObjectProperyName.LineClosedCurveDrawStyle Then
                    Exit Sub
                End If
            End If
        End If

        Dim l_ObjectRC As Rectangle = l_Vobj.Get_bmScreenRect

        Select Case PropertyToChange
            Case LineObjectProperyName.LineThickness
                ' Thickness goes to ShapeOutlineW for shapes and to LineW for lines and curves.
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                    l_Vobj.ShapeOutlineW = NewPropertyValue
                Else
                    l_Vobj.LineW = NewPropertyValue
                End If
                ' The object's descriptive text is refreshed because the thickness has changed.
                Me.RefreshActiveObjectText(l_Vobj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
            Case LineObjectProperyName.LineStartCap
                l_Vobj.LineSCap = NewPropertyValue
            Case LineObjectProperyName.LineEndCap
                l_Vobj.LineECap = NewPropertyValue
            Case LineObjectProperyName.LineDashStyle
                l_Vobj.LineDashStyle = NewPropertyValue
            Case LineObjectProperyName.LineDashCap
                l_Vobj.LineDashCap = NewPropertyValue
            Case LineObjectProperyName.LineBOTHDashStyleAndCap
                l_Vobj.LineBOTHDashStyleAndCap = NewPropertyValue
            Case LineObjectProperyName.LineAntiAliasOFF
                l_Vobj.AntiAlias = 0
            Case LineObjectProperyName.LineAntiAliasON
                l_Vobj.AntiAlias = 1
            ' Control point, tension and join changes apply only to curves. For a line these cases
            ' change nothing, but the object is still re-rendered and repainted.
            Case LineObjectProperyName.LineCurveAddControlPoint
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    ' The point count changes by one for each call, whatever NewPropertyValue
                    ' holds.
                    l_Vobj.CurvePointsCount = l_Vobj.CurvePointsCount + 1
                End If
            Case LineObjectProperyName.LineCurveRemoveControlPoint
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    l_Vobj.CurvePointsCount = l_Vobj.CurvePointsCount - 1
                End If
            Case LineObjectProperyName.LineCurveTensValue
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    l_Vobj.CurveTensValue = NewPropertyValue
                End If
            Case LineObjectProperyName.LineJoinMode
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    l_Vobj.LineJoinMode = NewPropertyValue
                End If
            Case LineObjectProperyName.LineClosedCurveDrawStyle

                ' Draw style is applied only to closed curves and to shapes. Open curves and lines
                ' pass the type gate but are left unchanged here.
                If (l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve And l_Vobj.ClosedCurve = True) _
                Or l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                    l_Vobj.ShapeDrawStyle = NewPropertyValue
                End If

        End Select

        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        Dim l_ObjectNeededRefreshRect As Rectangle

        If RefreshView = True Then
            l_ObjectNeededRefreshRect = l_Vobj.Get_bmScreenRect
            l_ObjectRC = GetTotalRect(l_ObjectRC, l_ObjectNeededRefreshRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ObjectRC), False)
        End If

    End Sub

    Public Function SetObjectLineProperties(PropertyToChange As LineObjectProperyName, _
                                      NewPropertyValue As Long, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim HG As New ClsHourGlass
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue)

        ' The "before" and "after" history entries are added by the command overload, not here.
        SetObjectLineProperties = SetObjectLineProperties(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing


    End Function

    ''' <summary>
    ''' Applies a line or curve property to every selected object, or to the active object when none
    ''' is selected, with one combined repaint. Always returns True.
    ''' </summary>
    Public Function SetObjectLineProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_SelectedObjectRefreshRect As Rectangle
        Dim l_SomethingSelected As Boolean = False

        Dim l_Vobj As Cls2010VectorialObject

        Dim PropertyToChange As LineObjectProperyName
        Dim NewPropertyValue As Integer

        Dim iStart As Integer = 0

        PropertyToChange = l_ActionCommand.PropertyChangeType
        ' The parameter is held as an Integer here, while the per-object overload takes a Long.
        NewPropertyValue = l_ActionCommand.PropertyChangeParms

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Line(s)/Curve Property Change", Nothing, False)

        If ObjectSelected = True Then
            'Loop through each object on the collection
            While GetNextSelectedObject(iStart, l_Vobj)

                ' Objects of the wrong type are skipped inside the per-object overload, but their
                ' rectangles are still merged into the repaint area.
                SetObjectLineProperties(l_Vobj, PropertyToChange, NewPropertyValue, False)

                If l_SomethingSelected = False Then
                    l_SomethingSelected = True
                    l_SelectedObjectRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_SelectedObjectRefreshRect = GetTotalRect(l_SelectedObjectRefreshRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode = True Then
                    Call RefresfALLViewRect(False, True, False)
                Else
                    If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectedObjectRefreshRect), False)
                End If
            End If
        Else
            SetObjectLineProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue, RefreshView)
        End If

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Line(s)/Curve Property Change", l_ActionCommand, False)

        SetObjectLineProperties = True

    End Function


    ''' <summary>
    ''' Curves share the line property path, so this only forwards to SetObjectLineProperties with
    ''' the same arguments.
    ''' </summary>
    Public Function SetObjectCurveProperties(PropertyToChange As LineObjectProperyName, _
                                      NewPropertyValue As Long, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        SetObjectCurveProperties = SetObjectLineProperties(PropertyToChange, NewPropertyValue, RefreshView, AddChangeToHistory)

    End Function


    ''' <summary>
    ''' Applies one shape property to one object. Shapes accept every property. Lines and curves
    ''' accept only draw style, outline thickness and combined dash style and cap. All other types
    ''' are skipped with no re-render.
    ''' </summary>
    Public Sub SetObjectShapeProperties(ByRef l_Vobj As Cls2010VectorialObject, PropertyToChange As ShapeObjectProperyName, _
                                      NewPropertyValue1 As Long, NewPropertyValue2 As Long, _
                                      Optional ByVal RefreshView As Boolean = True)

        If l_Vobj.ObjectType <> SelectionObjectType.type_Shape Then
            If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Or l_Vobj.ObjectType = SelectionObjectType.type_Line Then
                If PropertyToChange <> ShapeObjectProperyName.ShapeDrawStyle And _
                PropertyToChange <> ShapeObjectProperyName.ShapeOutlineThickness And _
                PropertyToChange <> ShapeObjectProperyName.ShapeBOTHDashStyleAndCap Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Dim l_ObjectRC As Rectangle = l_Vobj.Get_bmScreenRect

        Select Case PropertyToChange
            ' Only this case uses both values: the first selects the library and the second
            ' selects the shape ID.
            Case ShapeObjectProperyName.ShapePathAndLib
                l_Vobj.ShapeLibrary = NewPropertyValue1
                l_Vobj.ShapeID = NewPropertyValue2
            Case ShapeObjectProperyName.ShapeDrawStyle
                l_Vobj.ShapeDrawStyle = NewPropertyValue1
            Case ShapeObjectProperyName.ShapeOutlineThickness
                ' For lines and curves, outline thickness is stored as their line width.
                If l_Vobj.ObjectType = SelectionObjectType.type_Line Or _
                    l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    l_Vobj.LineW = NewPropertyValue1
                Else
                    l_Vobj.ShapeOutlineW = NewPropertyValue1
                End If
            Case ShapeObjectProperyName.ShapeOutlineJoinCornersMode
                l_Vobj.LineJoinMode = NewPropertyValue1
            Case ShapeObjectProperyName.ShapeBOTHDashStyleAndCap
                l_Vobj.LineBOTHDashStyleAndCap = NewPropertyValue1
            Case ShapeObjectProperyName.ShapeAntiAliasOFF
                l_Vobj.AntiAlias = 0
            Case ShapeObjectProperyName.ShapeAntiAliasON
                l_Vobj.AntiAlias = 1
        End Select

        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        Dim l_ObjectNeededRefreshRect As Rectangle

        If RefreshView = True Then
            l_ObjectNeededRefreshRect = l_Vobj.Get_bmScreenRect
            l_ObjectRC = GetTotalRect(l_ObjectRC, l_ObjectNeededRefreshRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ObjectRC), False)
        End If

    End Sub

    Public Function SetObjectShapeProperties(PropertyToChange As ShapeObjectProperyName, _
                                      NewPropertyValue1 As Long, NewPropertyValue2 As Long, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim HG As New ClsHourGlass
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        ' Both values are stored in the command, so that replaying it gives the second value back
        ' for ShapePathAndLib.
        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)

        SetObjectShapeProperties = SetObjectShapeProperties(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing


    End Function

    ''' <summary>
    ''' Applies a shape property to every selected object, or to the active object when none is
    ''' selected, with one combined repaint. Always returns True.
    ''' </summary>
    Public Function SetObjectShapeProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                                      Optional ByVal RefreshView As Boolean = True, _
                                      Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_SelectedObjectRefreshRect As Rectangle
        Dim l_SomethingSelected As Boolean = False

        Dim l_Vobj As Cls2010VectorialObject

        Dim PropertyToChange As ShapeObjectProperyName
        Dim NewPropertyValue1 As Integer
        Dim NewPropertyValue2 As Integer

        Dim iStart As Integer = 0

        PropertyToChange = l_ActionCommand.PropertyChangeType
        NewPropertyValue1 = l_ActionCommand.PropertyChangeParms
        ' The second parameter is read from PropertyChangeParms2; only ShapePathAndLib uses it.
        NewPropertyValue2 = l_ActionCommand.PropertyChangeParms2

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Shape(s) Property Change", Nothing, False)

        If ObjectSelected = True Then
            'Loop through each object on the collection
            While GetNextSelectedObject(iStart, l_Vobj)

                ' False defers repainting until after the loop, where the merged rectangle is
                ' repainted once.
                SetObjectShapeProperties(l_Vobj, PropertyToChange, NewPropertyValue1, NewPropertyValue2, False)

                If l_SomethingSelected = False Then
                    l_SomethingSelected = True
                    l_SelectedObjectRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_SelectedObjectRefreshRect = GetTotalRect(l_SelectedObjectRefreshRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode = True Then
                    Call RefresfALLViewRect(False, True, False)
                Else
                    If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectedObjectRefreshRect), False)
                End If
            End If
        Else
            SetObjectShapeProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue1, NewPropertyValue2, RefreshView)
        End If

        If AddChangeToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Shape(s) Property Change", l_ActionCommand, False)

        SetObjectShapeProperties = True

    End Function


#Region "Vectorial Effects Sub"

    ''' <summary>
    ''' Connects the vectorial effects dialog to this control for the given effect and then raises
    ''' VectorialEffectsChangedViaUserInterface.
    ''' </summary>
    Public Sub ApplyVectorialActionViaUserInterface(ByVal l_EffectType As VectorialEffectTypes, _
                                                    Optional ByRef ForeStyle As Cls2010Styles = Nothing, _
                                                    Optional ByRef BackStyle As Cls2010Styles = Nothing, _
                                                    Optional ByRef l_PreLoadedVecEffectsDlg As DlgVectorialActions = Nothing)


        Dim VecEffectsDlg As DlgVectorialActions

        ' A caller-supplied dialog is reused. Otherwise a new one is created, and its local
        ' reference is cleared after the hook-up call.
        If l_PreLoadedVecEffectsDlg Is Nothing Then
            VecEffectsDlg = New DlgVectorialActions

        Else
            VecEffectsDlg = l_PreLoadedVecEffectsDlg
        End If


        ' Missing styles are created with Cls2010Styles(True). Because the parameters are ByRef,
        ' the caller receives the created instances.
        If ForeStyle Is Nothing Then ForeStyle = New Cls2010Styles(True)
        If BackStyle Is Nothing Then BackStyle = New Cls2010Styles(True)

        Call VecEffectsDlg.HookTo_PPPImageCtl(Me, l_EffectType, ForeStyle, BackStyle)

        ' Only a dialog created here has its local reference cleared; a preloaded dialog stays
        ' with the caller.
        If l_PreLoadedVecEffectsDlg Is Nothing Then VecEffectsDlg = Nothing

        RaiseEvent VectorialEffectsChangedViaUserInterface()

    End Sub


#End Region


End Class
