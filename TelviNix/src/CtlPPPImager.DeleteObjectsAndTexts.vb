' Handles deleting and reordering the vectorial objects of the active frame, and builds the status
' texts (title, image size, mouse position, active object geometry) that the control reports
' through events. Deletion and reordering share one pattern: a history entry before the change,
' the edit itself, a union of the touched objects' screen rectangles, then either a full redraw or
' a partial redraw of that rectangle, a history entry carrying the action command, and finally
' change events. Group bookkeeping runs as objects are removed, so a group left with no members is
' removed from the frame as well. The text builders clone the shared unit settings in l_cUnits, so
' the values they send out use the current units.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging


Partial Public Class CtlPPPImager
    Inherits UserControl






    ''' <summary>
    ''' Deletes every selected object, or only the active object when nothing is selected, while the
    ''' frame still keeps at least one layer. AddSelectActionToHistory controls both history
    ''' entries, and RefreshView controls the redraw. The change events are raised on both deletion
    ''' paths.
    ''' </summary>
    Public Sub DeleteActiveAndSelectedObjects_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        ' With a single layer left nothing may be deleted. Err.Raise throws, so the Exit Sub after
        ' it is reached only if the caller's error handling resumes.
        If PPPImgActiveFrame.GetLayersCount = 1 Then
            Err.Raise(-1003001, , "You can not delete all the layers - Every picture must have at least one layer")
            Exit Sub
        End If

        Dim l_SelectionCombinedRect As Rectangle
        Dim l_RectInitialized As Boolean = False

        Dim ActiveObjIDX As Integer = GetActiveObjectIndex()
        If PPPSelectedObjectsClc Is Nothing = False Then
            ' Deleting a selection that covers every layer would leave an empty picture, so it is
            ' refused in the same way.
            If PPPImgActiveFrame.GetLayersCount = PPPSelectedObjectsClc.Count Then
                Err.Raise(-1003001, , "You can not delete all the layers - Every picture must have at least one layer")
                Exit Sub
            End If

            If PPPSelectedObjectsClc.Count > 0 Then
                If AddSelectActionToHistory = True Then

                    ' This first history entry is added before anything is removed. The entry at
                    ' the end carries the action command, so the two entries bracket the deletion.
                    AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Delete Objects", Nothing, False)
                End If

                Dim i As Integer
                Dim l_VObj As Cls2010VectorialObject
                Dim Parms As String = ""

                ' Builds a snapshot of "ObjectKEY<@>inner key" lines first, because the loop below
                ' removes items from PPPSelectedObjectsClc, which would shift its 1-based indexes
                ' if they were read while removing.
                For i = 1 To PPPSelectedObjectsClc.Count
                    l_VObj = PPPSelectedObjectsClc.Item(i)
                    Parms = Parms & l_VObj.ObjectKEY & "<@>" & l_VObj.VobjInnerCollection_KeyID & vbCrLf

                    l_VObj = Nothing
                Next i
                Dim EntryLines() As String
                EntryLines = Split(Parms, vbCrLf)
                PPPImgActiveFrame_ActiveObject = Nothing
                ' Every line ends in vbCrLf, so Split yields one trailing empty entry, and the
                ' loop stops before it. Example: two objects give "a<@>1", "b<@>2" and "", UBound
                ' is 2, and i runs 0 to 1.
                For i = 0 To UBound(EntryLines) - 1
                    Dim EntryKeys() As String
                    EntryKeys = Split(EntryLines(i), "<@>")
                    ' The reference is taken by inner key before the frame removal, so the object
                    ' can still be used for group cleanup, its screen bounds and disposal.
                    l_VObj = PPPImgActiveFrame.GetLayerRef(EntryKeys(1))
                    PPPSelectedObjectsClc.Remove(EntryKeys(0))
                    PPPImgActiveFrame.ReomoveObjectFromCollection(EntryKeys(1))
                    RemoveObjectFromGroup(l_VObj)
                    ' The first deleted object starts the redraw rectangle. Each later one is
                    ' merged in through GetTotalRect with the AdditionalFrameBorderToRefresh
                    ' margin.
                    If l_RectInitialized = False Then
                        l_RectInitialized = True
                        l_SelectionCombinedRect = l_VObj.Get_bmScreenRect
                    Else
                        l_SelectionCombinedRect = GetTotalRect(l_SelectionCombinedRect, l_VObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If
                    ' Disposed only after its screen rectangle has been read.
                    l_VObj.Dispose()

                    l_VObj = Nothing
                Next i

                ResetMouseActions()
                ' Makes the layer just below the former active index active, but never below index
                ' 1. Example: index 5 gives 4, and indexes 2 or 1 give 1.
                SetActiveObjectByIndex(IIf(ActiveObjIDX - 1 > 1, ActiveObjIDX - 1, 1))
                If RefreshView = True Then

                    If l_CommonActionsFullViewRefreshMode = True Then
                        RefresfALLViewRect(False, True, False)
                    Else

                        ' The displayed image is replaced by a fresh clone of
                        ' PicImgV_Image_Buffer. The old image is disposed unless it is the buffer
                        ' itself, and then only the merged rectangle, clipped to the view, is
                        ' redrawn.
                        Dim l_OldImage As Image = PicImgV.Image
                        PicImgV.Image = Nothing
                        If l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer Then l_OldImage.Dispose()
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectionCombinedRect), False)
                    End If
                End If

                If AddSelectActionToHistory = True Then
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Objects", l_ActionCommand, False)
                End If
                ' Skips the single-object path and goes straight to raising the change events.
                GoTo FireEventHandler

            End If
        End If

        ' In selected-only mode, nothing is deleted when no selection exists, and no events are
        ' raised.
        If Switch_ControlObjectsActionMode = ObjectActionMode.PreformActionOnSelecedONLY Then Exit Sub

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Delete Objects", Nothing, False)
        End If
        ' Single-object path: the active object is removed from the frame and from its group. Its
        ' screen rectangle becomes the redraw area.
        PPPImgActiveFrame.ReomoveObjectFromCollection(PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID)
        RemoveObjectFromGroup(PPPImgActiveFrame_ActiveObject)



        If l_RectInitialized = False Then
            l_RectInitialized = True
            l_SelectionCombinedRect = PPPImgActiveFrame_ActiveObject.Get_bmScreenRect
        Else
            l_SelectionCombinedRect = GetTotalRect(l_SelectionCombinedRect, PPPImgActiveFrame_ActiveObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
        End If
        PPPImgActiveFrame_ActiveObject.Dispose()
        PPPImgActiveFrame_ActiveObject = Nothing

        ResetMouseActions()
        ' After a single deletion, the first layer becomes active.
        SetActiveObjectByIndex(1, False, True)

        If RefreshView = True Then
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False)
            Else

                Dim l_OldImage As Image = PicImgV.Image
                PicImgV.Image = Nothing
                If l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer Then l_OldImage.Dispose()
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_SelectionCombinedRect), False)
            End If
        End If



        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Objects", l_ActionCommand, False)
        End If

' Both deletion paths end here. Listeners receive the deletion notice, the new layer count and the
' new selected count.
FireEventHandler:
        RaiseEvent SelectedObjectsDeleted()
        RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount)
        RaiseEvent SelectedObjectsCountChanged(SelectedObjectsCount)
    End Sub
    ''' <summary>
    ''' Detaches an object from its group when RelatedGroupClassID is nonzero. If that leaves the
    ''' group empty, the group is removed too. Does nothing for Nothing or for an ungrouped object.
    ''' </summary>
    Private Sub RemoveObjectFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If l_VObj Is Nothing = True Then Exit Sub
        If l_VObj.RelatedGroupClassID <> 0 Then
            Dim l_Group As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID)

            l_Group.RemoveObjectFromGroup(l_VObj)

            DeleteEmptyGroup(l_Group.GroupClassID)
            ResetMouseActions()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the member list of the group first, so the count reflects removals. Only a group
    ''' with zero members is removed from the frame's group collection and disposed.
    ''' </summary>
    Public Sub DeleteEmptyGroup(ByVal l_GroupID As Long)
        Dim l_Group As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(l_GroupID)
        l_Group.RefreshGroupMembers()
        If l_Group.GroupObjectsCount = 0 Then
            PPPImgActiveFrame.ReomoveGroupFromCollection(l_Group.GroupInnerCollection_KeyID)
            l_Group.Dispose()

            l_Group = Nothing
            ResetMouseActions()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the members of every group in the active frame, walking the 1-based group indexes.
    ''' </summary>
    Public Sub RefreshAllAciveFrameGroupsMembers()
        If PPPImgActiveFrame.GetGroupssCount > 0 Then
            Dim i As Integer

            For i = 1 To PPPImgActiveFrame.GetGroupssCount
                Dim l_Group As ClsGroupVObj = PPPImgActiveFrame.GetGroupRefByIndex(i)
                l_Group.RefreshGroupMembers()

                l_Group = Nothing
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Asks listeners to refresh the layer properties, passing False for both flags.
    ''' </summary>
    Private Sub FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        RaiseEvent RefreshAllLayersProperties(False, False)

    End Sub
    ''' <summary>
    ''' Returns the union of the screen rectangles of the selected objects, merged with no extra
    ''' border. With an empty selection, no Return is reached, so the default Rectangle comes back.
    ''' </summary>
    Public Function GetSelectedObjectsBoundRect() As Rectangle
        If PPPSelectedObjectsClc.Count > 0 Then
            Dim i As Integer

            Dim l_VObj As Cls2010VectorialObject

            l_VObj = PPPSelectedObjectsClc.Item(1)
            Dim tmrct As Rectangle = l_VObj.Get_bmScreenRect

            If PPPSelectedObjectsClc.Count > 1 Then

                Dim tmprct As Rectangle
                For i = 2 To PPPSelectedObjectsClc.Count
                    l_VObj = PPPSelectedObjectsClc.Item(i)
                    tmprct = l_VObj.Get_bmScreenRect
                    tmrct = GetTotalRect(tmrct, tmprct, 0)
                Next i
                Return tmrct
            Else
                Return tmrct
            End If
        End If
    End Function

    ''' <summary>
    ''' Convenience overload: it wraps the position action in a new action command, stored as the
    ''' extra parameter, and runs the command overload below.
    ''' </summary>
    Public Sub ChangeObjectPotision _
      (ByVal l_ChangePostion As ChangeLayerPositionAction, _
       Optional ByVal AddSelectActionToHistory As Boolean = True,
       Optional ByVal RefreshView As Boolean = True)


        Dim l_ActionCommand As New ClsActionCommand


        l_ActionCommand.SetActionCommand("ChangeObjectPotision", "Change Objects Potision", GeneralActionTypes.ObjectPotisionChange, ExecuteActionMode.DefAutoExecute, l_ChangePostion)

        ChangeObjectPotision(l_ActionCommand, AddSelectActionToHistory, RefreshView)

        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Moves the selected objects, or the active object when nothing is selected, up, down, to the
    ''' top or to the bottom of the layer order. It records history around the change, redraws the
    ''' affected area and always asks listeners to rebuild the layer list.
    ''' </summary>
    Public Sub ChangeObjectPotision _
        (ByRef l_ActionCommand As ClsActionCommand, _
           Optional ByVal AddSelectActionToHistory As Boolean = True,
           Optional ByVal RefreshView As Boolean = True)


        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_LayersOrder_B, "Change Layer/Object Potision", False, False)
        End If


        Dim CombinedRect As Rectangle

        Dim l_HasRect As Boolean

        Dim i As Integer
        Dim ObjectMovementCount As Integer
        l_HasRect = False
        ObjectMovementCount = 0


        ' Reads back the position action that the convenience overload stored in the command.
        Dim l_ChangePostion As ChangeLayerPositionAction = l_ActionCommand.ActionExtraDBLParm1
        If ObjectSelected = True Then

            Dim l_Objectt As Cls2010VectorialObject

            Dim LoopStartIDX As Integer
            Dim loopEndIDX As Integer
            Dim LoopIDXStep As Integer


            ' Down and bottom moves walk the layers from index 1 upward, and up and top moves walk
            ' from the top index down. The selected object nearest the destination therefore moves
            ' first. Example: with layers 3 and 4 selected, MoveDown moves 3 to 2 before moving 4
            ' to 3.
            If l_ChangePostion = ChangeLayerPositionAction.MoveBottom Or l_ChangePostion = ChangeLayerPositionAction.MoveDown Then
                LoopStartIDX = 1
                loopEndIDX = PPPImgActiveFrame.GetLayersCount
                LoopIDXStep = 1
            Else
                LoopStartIDX = PPPImgActiveFrame.GetLayersCount
                loopEndIDX = 1
                LoopIDXStep = -1
            End If

            Dim OffsetDiffToChangeNewPosition As Integer

            ' All selected objects shift by the same offset, so their relative spacing is kept.
            ' Example: with 10 layers and the last selected at 7, MoveToTop uses +3. With the
            ' first selected at 4, MoveBottom uses -3, which puts that object at 1.
            Select Case l_ChangePostion
                Case ChangeLayerPositionAction.MoveToTop
                    OffsetDiffToChangeNewPosition = PPPImgActiveFrame.GetLayersCount - PPPImgActiveFrame.GetLastSelectedObjectIDX
                Case ChangeLayerPositionAction.MoveUp
                    OffsetDiffToChangeNewPosition = 1
                Case ChangeLayerPositionAction.MoveDown
                    OffsetDiffToChangeNewPosition = -1
                Case ChangeLayerPositionAction.MoveBottom
                    OffsetDiffToChangeNewPosition = -(PPPImgActiveFrame.GetFirstSelectedObjectIDX - 1)
            End Select

            For i = LoopStartIDX To loopEndIDX Step LoopIDXStep
                l_Objectt = PPPImgActiveFrame.GetLayerRef(i)
                If l_Objectt.Selected = True Then
                    ' The first move the frame rejects ends the loop. Objects already moved keep
                    ' their new positions.
                    If PPPImgActiveFrame.ChangeObjectPositionByRelativeDiff(l_Objectt, OffsetDiffToChangeNewPosition) = False Then Exit For

                    If l_HasRect = False Then
                        l_HasRect = True
                        CombinedRect = l_Objectt.Get_bmScreenRect
                    Else
                        CombinedRect = GetTotalRect(CombinedRect, l_Objectt.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If

                End If
            Next

        Else
            ' With no selection, the frame moves the active object by the action itself, and its
            ' rectangle alone is redrawn.
            PPPImgActiveFrame.ChangeObjectPosition(PPPImgActiveFrame_ActiveObject, l_ChangePostion)
            CombinedRect = PPPImgActiveFrame_ActiveObject.Get_bmScreenRect
        End If


        If RefreshView = True Then
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False)
            Else

                Dim l_OldImage As Image = PicImgV.Image
                PicImgV.Image = Nothing
                If l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer Then l_OldImage.Dispose()
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(CombinedRect), False)
            End If
        End If

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Layer/Object Potision", l_ActionCommand, False)
        End If
        ' Raised whether or not the view was refreshed, because the layer order has changed.
        RaiseEvent FullyRefreshAllLayerList()
    End Sub

#Region "Texts"
#Region "Text Reading"
    ''' <summary>
    ''' Returns the title built by the last RefreshImageTitleText call.
    ''' </summary>
    Public ReadOnly Property ImageTitleText() As String
        Get
            Return l_ImageTitleText
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Recomputes the four status items. Each one raises its own event.
    ''' </summary>
    Public Sub RefreshAllTexts()
        RefreshImageTitleText()
        RefreshImageSizeRelateds()
        RefreshImageXYCoardsRelateds()
        RefreshActiveObjectText()

    End Sub

    ''' <summary>
    ''' The title is the active file's name followed by the zoom percentage and, when one exists,
    ''' the active object's name. Without a valid frame, the title is "No Image Found".
    ''' </summary>
    Private Sub RefreshImageTitleText()

        If PPPImgActiveFrame Is Nothing = True Then

            l_ImageTitleText = ("No Image Found")

        ElseIf PPPImgActiveFrame.IsValidImage = False Then
            l_ImageTitleText = ("No Image Found")
        Else
            l_ImageTitleText = FileIO.FileSystem.GetName(PPPImgActiveFilePath)
            If ViewAdapter.Abs_Zoom < -1 Then
                l_ImageTitleText &= " Zoom: " & ViewAdapter.Zoom & "%"
            Else
                l_ImageTitleText &= " Zoom: " & ViewAdapter.Zoom & "%"
            End If

            If ActiveVObjRef Is Nothing = False Then
                l_ImageTitleText &= " - " & ActiveVObjRef.ObjectName
            End If
        End If
        RaiseEvent TitleTextChanged(l_ImageTitleText)

    End Sub
    ''' <summary>
    ''' Sends the image's real size in a clone of l_cUnits, so the event carries the current units
    ''' without overwriting the mouse coordinates kept in l_cUnits. Without a frame, the size sent
    ''' is 0 x 0.
    ''' </summary>
    Private Sub RefreshImageSizeRelateds()
        Dim l_Units As ClsGeometricUnits

        Call l_cUnits.ClonClsGeometricUnitsTo(l_Units)
        If PPPImgActiveFrame Is Nothing = True Then
            l_Units.X_InPixels = 0
            l_Units.Y_InPixels = 0
        Else
            l_Units.X_InPixels = PPPImgActiveFrame.ImageRealWidth
            l_Units.Y_InPixels = PPPImgActiveFrame.ImageRealHeight
        End If

        RaiseEvent WiHeChanged(l_Units)
        l_Units = Nothing
    End Sub



    ''' <summary>
    ''' Unlike the size text, this one stores the mouse's real coordinates in l_cUnits itself and
    ''' then sends a clone of it to listeners.
    ''' </summary>
    Private Sub RefreshImageXYCoardsRelateds()

        If PPPImgActiveFrame Is Nothing = True Then
            l_cUnits.X_InPixels = 0
            l_cUnits.Y_InPixels = 0
        Else
            l_cUnits.X_InPixels = MouseRealX
            l_cUnits.Y_InPixels = MouseRealY
        End If
        Dim l_Units As ClsGeometricUnits
        Call l_cUnits.ClonClsGeometricUnitsTo(l_Units)
        RaiseEvent XYCoardsChanged(l_Units)
        l_Units = Nothing


    End Sub

    ''' <summary>
    ''' Without an explicit object, the object comes from the current interaction type: the
    ''' selected-area group, the active vectorial object, or the crop rectangle while the crop tool
    ''' is active. The object's type then decides which text builder runs. The chosen object is
    ''' returned through p_RetActiveOBJ.
    ''' </summary>
    Private Sub RefreshActiveObjectText( _
            Optional ByRef l_OBJ As Object = Nothing, _
            Optional ByVal l_TitleText As String = "", _
            Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
            Optional ByRef p_RetActiveOBJ As Object = Nothing, _
            Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, _
            Optional ByRef p_OutSize As ClsGeometricUnits = Nothing)
        Dim UtilizedObj As Object
        Dim VobjCollectionLEvelText As String = ""

        Dim strAssembly As String = ""

        If l_OBJ Is Nothing = True Then
            Select Case ActiveIntractedObject
                Case InteractObjectType.SelectedArea
                    If SelectedArea = True Then
                        UtilizedObj = PPPSelectedAreas_Group
                    End If

                    strAssembly = "Selected Area"
                Case InteractObjectType.VectorialObjects
                    If SelectedObjectsCount <> 0 Then
                        UtilizedObj = ActiveVObjRef
                    End If

                    strAssembly = "Selected Object(s)"
                Case InteractObjectType.CropRect
                    If ActiveEditingTool = EditingToolType.ToolCrop And VirtualCropRealRect Is Nothing = False Then
                        UtilizedObj = VirtualCropRealRect
                    End If

                    strAssembly = "Crop Frame"
            End Select

        Else

            UtilizedObj = l_OBJ
            strAssembly = l_TitleText

        End If

        ' When no branch assigned an object, UtilizedObj is Nothing, no TypeOf test matches, and
        ' an empty text is raised.
        If TypeOf UtilizedObj Is InteractedObjectProperties Then
            VobjCollectionLEvelText = GetSizeAndLocationText(CType(UtilizedObj, InteractedObjectProperties), strAssembly, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If
        If TypeOf UtilizedObj Is Cls2010VectorialObject Then
            VobjCollectionLEvelText = GetObjectSizeAndLocationText(strAssembly, UtilizedObj, , ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

        If TypeOf UtilizedObj Is ClsGroupVObj Then
            VobjCollectionLEvelText = GetGroupSizeAndLocationText(strAssembly, UtilizedObj, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

        p_RetActiveOBJ = UtilizedObj

        RaiseEvent ActiveInterfactedObjectTextChanges(VobjCollectionLEvelText)

    End Sub


    ''' <summary>
    ''' Formats a position and size text for generic interaction properties, and also returns the
    ''' point and size in p_OutXY and p_OutSize.
    ''' </summary>
    Private Overloads Function GetSizeAndLocationText _
        (ByVal l_ObjInfo As InteractedObjectProperties, _
        ByVal TitleText As String, _
        Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
          Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, _
        Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String

        Dim l_ActiveObjInfo As String

        Dim TMPPoit As ClsGeometricUnits = New ClsGeometricUnits
        Dim TMPSize As ClsGeometricUnits = New ClsGeometricUnits

        Dim l_XYWHInRealCoards As ClsViewAdapter
        Dim l_ObjInfoWi As Double
        Dim l_ObjInfoHe As Double
        Dim l_ObjInfoXC As Double
        Dim l_ObjInfoYC As Double

        ' In view mode, the values are loaded as view coordinates into a clone of the view adapter
        ' and read back as real coordinates. Cloning keeps the shared ViewAdapter unchanged.
        If ObjectSizeAndLocationInViewValues = True Then
            ViewAdapter.ClonViewAdapterTo(l_XYWHInRealCoards)
            l_XYWHInRealCoards.ViewX = l_ObjInfo.Xc
            l_XYWHInRealCoards.ViewY = l_ObjInfo.Yc
            l_XYWHInRealCoards.ViewWidth = l_ObjInfo.Wi
            l_XYWHInRealCoards.ViewHeight = l_ObjInfo.He
            l_ObjInfoXC = l_XYWHInRealCoards.RealX
            l_ObjInfoYC = l_XYWHInRealCoards.RealY
            l_ObjInfoWi = l_XYWHInRealCoards.RealWidth
            l_ObjInfoHe = l_XYWHInRealCoards.RealHeight
        Else
            l_ObjInfoXC = l_ObjInfo.Xc
            l_ObjInfoYC = l_ObjInfo.Yc
            l_ObjInfoWi = l_ObjInfo.Wi
            l_ObjInfoHe = l_ObjInfo.He
        End If
        ' Both temporaries take the current unit settings from l_cUnits, so the x and y values in
        ' current units and UnitsName follow the user's chosen units.
        Call l_cUnits.ClonClsGeometricUnitsTo(TMPPoit)
        Call l_cUnits.ClonClsGeometricUnitsTo(TMPSize)
        TMPSize.X_InPixels = l_ObjInfoWi
        TMPSize.Y_InPixels = l_ObjInfoHe

        ' An unrotated shape is shown as top-left to bottom-right plus its size. Example: center
        ' (100,50) and size 40 x 20 in pixels give (80,40) - (120,60) = (40 x 20).
        If l_ObjInfo.AngleDeg = 0 Then

            TMPPoit.X_InPixels = l_ObjInfoXC - l_ObjInfoWi / 2
            TMPPoit.Y_InPixels = l_ObjInfoYC - l_ObjInfoHe / 2

            l_ActiveObjInfo = TitleText & ": (" & TMPPoit.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits & ") - (" & TMPPoit.x_InCurrentUnits + TMPSize.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits + TMPSize.y_InCurrentUnits & ") = (" & TMPSize.x_InCurrentUnits & " x " & TMPSize.y_InCurrentUnits & ") " & TMPSize.UnitsName
        Else


            ' A rotated shape is shown by its center, size and angle, because corner coordinates
            ' would not describe it.
            TMPPoit.X_InPixels = l_ObjInfoXC
            TMPPoit.Y_InPixels = l_ObjInfoYC
            l_ActiveObjInfo = TitleText & ": (xc,yc " & TMPPoit.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits & ") , (h,w " & TMPSize.x_InCurrentUnits & " x " & TMPSize.y_InCurrentUnits & ") " & TMPSize.UnitsName & ", " & l_ObjInfo.AngleDeg & "°"
        End If

        ' The outputs are new objects filled by cloning, so callers do not share the temporaries.
        p_OutXY = New ClsGeometricUnits
        p_OutSize = New ClsGeometricUnits


        Call TMPPoit.ClonClsGeometricUnitsTo(p_OutXY)
        Call TMPSize.ClonClsGeometricUnitsTo(p_OutSize)

        Return l_ActiveObjInfo
    End Function

    ''' <summary>
    ''' Same text format for a single vectorial object. A grouped object reports its group's
    ''' geometry instead, unless AutoPromptGroupInfo is False. A Nothing object returns Nothing.
    ''' </summary>
    Private Function GetObjectSizeAndLocationText _
           (ByVal TitleText As String, _
           ByRef l_VObj As Cls2010VectorialObject, _
           Optional ByVal AutoPromptGroupInfo As Boolean = True, _
           Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
            Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, _
           Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String
        If l_VObj Is Nothing = True Then Exit Function
        If AutoPromptGroupInfo = True And l_VObj.RelatedGroupClassID <> 0 Then

            Dim l_Group As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID)

            Return GetGroupSizeAndLocationText(TitleText, l_Group, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

        Dim l_ActiveObjInfo As String
        Dim TMPPoit As ClsGeometricUnits = New ClsGeometricUnits
        Dim TMPSize As ClsGeometricUnits = New ClsGeometricUnits
        Dim l_XYWHInRealCoards As ClsViewAdapter
        Dim l_ObjInfoWi As Double
        Dim l_ObjInfoHe As Double
        Dim l_ObjInfoXC As Double
        Dim l_ObjInfoYC As Double
        ' View mode converts the object's center and size through a cloned adapter, as in
        ' GetSizeAndLocationText.
        If ObjectSizeAndLocationInViewValues = True Then
            ViewAdapter.ClonViewAdapterTo(l_XYWHInRealCoards)
            l_XYWHInRealCoards.ViewX = l_VObj.xCenter
            l_XYWHInRealCoards.ViewY = l_VObj.yCenter
            l_XYWHInRealCoards.ViewWidth = l_VObj.Width
            l_XYWHInRealCoards.ViewHeight = l_VObj.Height
            l_ObjInfoXC = l_XYWHInRealCoards.RealX
            l_ObjInfoYC = l_XYWHInRealCoards.RealY
            l_ObjInfoWi = l_XYWHInRealCoards.RealWidth
            l_ObjInfoHe = l_XYWHInRealCoards.RealHeight
        Else
            With l_VObj
                l_ObjInfoXC = .xCenter
                l_ObjInfoYC = .yCenter
                l_ObjInfoWi = .Width
                l_ObjInfoHe = .Height
            End With
        End If
        Call l_cUnits.ClonClsGeometricUnitsTo(TMPPoit)
        Call l_cUnits.ClonClsGeometricUnitsTo(TMPSize)
        TMPSize.X_InPixels = l_ObjInfoWi
        TMPSize.Y_InPixels = l_ObjInfoHe


        With l_VObj
            ' The object's own Angle decides between the corner form and the center and angle
            ' form.
            If .Angle = 0 Then

                TMPPoit.X_InPixels = l_ObjInfoXC - l_ObjInfoWi / 2
                TMPPoit.Y_InPixels = l_ObjInfoYC - l_ObjInfoHe / 2

                l_ActiveObjInfo = TitleText & ": (" & TMPPoit.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits & ") - (" & TMPPoit.x_InCurrentUnits + TMPSize.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits + TMPSize.y_InCurrentUnits & ") = (" & TMPSize.x_InCurrentUnits & " x " & TMPSize.y_InCurrentUnits & ") " & TMPSize.UnitsName
            Else

                TMPPoit.X_InPixels = l_ObjInfoXC
                TMPPoit.Y_InPixels = l_ObjInfoYC
                l_ActiveObjInfo = TitleText & ": (xc,yc " & TMPPoit.x_InCurrentUnits & "," & TMPPoit.y_InCurrentUnits & ") , (h,w " & TMPSize.x_InCurrentUnits & " x " & TMPSize.y_InCurrentUnits & ") " & TMPSize.UnitsName & ", " & .Angle & "°"
            End If
        End With


        p_OutXY = New ClsGeometricUnits
        p_OutSize = New ClsGeometricUnits


        Call TMPPoit.ClonClsGeometricUnitsTo(p_OutXY)
        Call TMPSize.ClonClsGeometricUnitsTo(p_OutSize)
        Return l_ActiveObjInfo
    End Function

#End Region
End Class
