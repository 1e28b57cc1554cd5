' Tracks which vectorial objects in the active frame are active and which are selected, and keeps
' the embedded RTF editor, history and outgoing events in step with them. The active object field
' and the keyed selection collection are the shared state. Selecting first calls
' SetActiveObjectByIndex, then changes the collection, optionally extends the change to the
' object's whole group, and records history entries before and after. A change of active object
' runs LostFucos and the lost-focus step on the old object before the new one is assigned, then
' GotFucos and the got-focus step, which loads text objects into the editor at the clicked point.
' Hit-test helpers walk objects from top to bottom and check each object's mask pixel, and every
' layer's AfterRender is relayed as ObjectWasRender.
Imports TelviNix.MdlMain
Imports TelviNix.MdlDeclare1
Imports System.Threading

Partial Public Class CtlPPPImager

  Inherits UserControl

#Region "Variables Declarations"

#End Region

  ''' <summary>
  ''' Leaving the picture box clears the flag that says the selected-areas group interface was drawn
  ''' on the last cycle.
  ''' </summary>
  Private Sub PicImgV_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicImgV.MouseLeave
    PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False
  End Sub

  ''' <summary>
  ''' The wheel zooms around the pointer only while Switch_PerformZoomByMouseWhell is on. A negative
  ''' delta (wheel turned toward the user) calls ZoomIn, a positive delta calls ZoomOut, and a zero
  ''' delta does nothing.
  ''' </summary>
  Private Sub PicImgV_MouseWheel(sender As Object, e As MouseEventArgs) Handles PicImgV.MouseWheel
    ' ParentForm must be set here, which means the control has to be hosted on a form.
    ParentForm.Focus()
    ' This must run before the zoom calls, because they read MouseRealX and MouseRealY as this
    ' call updates them.
    SetMouseRealXY(e.X, e.Y)
    If Switch_PerformZoomByMouseWhell Then
      If e.Delta < 0 Then
        ZoomIn(MouseRealX, MouseRealY)
      End If
      If e.Delta > 0 Then
        ZoomOut(MouseRealX, MouseRealY)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Opens the preview-enabled open dialog from ClsShellRelateds and applies the first returned
  ''' path as the object style bitmap. A Nothing result leaves everything unchanged.
  ''' </summary>
  Public Sub VObj_SetNewBitmapToFillStyle()
    Dim l_ShellRelateds As New ClsShellRelateds
    With l_ShellRelateds
      Dim SelectedFiles() As String
      Dim filename As String = ""
      SelectedFiles = .FileOpenWithPreview(filename, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)
      If SelectedFiles IsNot Nothing Then
        Try
          ' Only the first entry is used and an empty string is skipped. Any exception from
          ' loading the file is swallowed, so a failed load never reaches the caller.
          If SelectedFiles(0) <> "" Then
            SetObjectStyleBitmap_FromFile(SelectedFiles(0), True)
          End If
        Catch ex As Exception
        End Try
        ' Inside a With block the target stays referenced until End With, so clearing this
        ' variable only drops the local reference.
        l_ShellRelateds = Nothing
      End If
    End With
  End Sub

  ''' <summary>
  ''' Uses the standard OpenFileDialog for a single file, starting in InterfaceDefOpenFilePath and
  ''' filtered by MainPattrenExt1. It loads the file only when the user confirms with OK, and it
  ''' swallows load errors.
  ''' </summary>
  Public Sub VObj_SetNewBitmapToFillStyle_Old04122012()
    Dim l_OpenFileDialog As New OpenFileDialog
    l_OpenFileDialog.InitialDirectory = InterfaceDefOpenFilePath
    l_OpenFileDialog.Multiselect = False
    l_OpenFileDialog.Filter = MainPattrenExt1
    If l_OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      Try
        SetObjectStyleBitmap_FromFile(l_OpenFileDialog.FileName, True)
      Catch ex As Exception
      End Try
    End If
    l_OpenFileDialog = Nothing
  End Sub

#Region "Layers Destination-Addition"

#Region "Event Raised"

  ''' <summary>
  ''' Forwards the rendered object unchanged to ObjectWasRender, so listeners of the control hear
  ''' about renders from every subscribed layer.
  ''' </summary>
  Private Sub Obj_AfterRender(ByRef l_RenderedObject As Cls2010VectorialObject)
    RaiseEvent ObjectWasRender(l_RenderedObject)
  End Sub

#End Region

  ''' <summary>
  ''' Subscribes Obj_AfterRender on every layer, indices 1 to GetLayersCount. Calling it twice
  ''' without RemoveEventHandlerToAllObjects in between attaches the handler twice, and each render
  ''' would then raise ObjectWasRender twice.
  ''' </summary>
  Private Sub AddEventHandlerToAllObjects()
    If PPPImgActiveFrame IsNot Nothing AndAlso PPPImgActiveFrame.GetLayersCount > 0 Then
      Dim cnt As Integer
      For cnt = 1 To PPPImgActiveFrame.GetLayersCount
        AddHandler PPPImgActiveFrame.GetLayerRef(cnt).AfterRender, AddressOf Obj_AfterRender
      Next
    End If
  End Sub
  ''' <summary>
  ''' Mirror of AddEventHandlerToAllObjects over the same 1-based range. Removing a handler that was
  ''' never attached has no effect.
  ''' </summary>
  Private Sub RemoveEventHandlerToAllObjects()
    If PPPImgActiveFrame IsNot Nothing AndAlso PPPImgActiveFrame.GetLayersCount > 0 Then
      Dim cnt As Integer
      For cnt = 1 To PPPImgActiveFrame.GetLayersCount
        RemoveHandler PPPImgActiveFrame.GetLayerRef(cnt).AfterRender, AddressOf Obj_AfterRender
      Next
    End If
  End Sub

  ''' <summary>
  ''' Subscribes the object's AfterRender before inserting it, then passes the key-generation flag
  ''' and the insert position (-1 is passed through unchanged) to the frame. When asked, it raises
  ''' TotalObjectsCountChanged with the new layer count. It returns the frame's result, or False if
  ''' anything throws, including when the object or the active frame is Nothing.
  ''' </summary>
  Public Function AddObjectToActiveFrameCollection(ByRef l_Obj As Cls2010VectorialObject, Optional ByVal AutoGenerateObjInnerCollectionKey As Boolean = True, Optional ByVal Fire_TotalObjectsCountChanged_Event As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1)
    Try
      AddHandler l_Obj.AfterRender, AddressOf Obj_AfterRender

      Dim l_Result As Boolean = PPPImgActiveFrame.AddObjectToCollection(l_Obj, AutoGenerateObjInnerCollectionKey, AddObjectAfterIndex)
      If Fire_TotalObjectsCountChanged_Event Then
        RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount)
      End If
      Return l_Result
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Layer indices are 1-based, matching the 1-to-GetLayersCount loops used throughout this class.
  ''' </summary>
  Public Function GetLayerVObjRef(ByVal l_LayerIdx As Long) As Cls2010VectorialObject
    Return PPPImgActiveFrame.GetLayerRef(l_LayerIdx)
  End Function

#End Region

#Region "Layers Distribution-Active Objects"

#Region "Change Layer"

  ''' <summary>
  ''' Wraps the raw index in a ClsSetActiveObjectActionCommand so that both entry points share the
  ''' command-based implementation below.
  ''' </summary>
  Public Function SetActiveObjectByIndex(ByVal l_ObjIdx As Long, Optional ByVal AddSetActiveObjectActionHistory As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
    Dim l_ActionCommand As New ClsSetActiveObjectActionCommand
    l_ActionCommand.SetActionCommand(l_ObjIdx)
    Dim l_Result As Cls2010VectorialObject = SetActiveObjectByIndex(l_ActionCommand, AddSetActiveObjectActionHistory, RaiseReleatedEvents)
    l_ActionCommand = Nothing
    Return l_Result
  End Function

  ''' <summary>
  ''' The index is clamped into 1..layer count: with 5 layers, 0 becomes 1 and 9 becomes 5. The
  ''' clamped value is not written back into the command. With no layers nothing changes and the
  ''' result is Nothing.
  ''' </summary>
  Public Function SetActiveObjectByIndex(ByRef l_ActionCommand As ClsSetActiveObjectActionCommand, Optional ByVal AddSetActiveObjectActionHistory As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
    Dim l_OV_ObjCount As Long = PPPImgActiveFrame.GetLayersCount
    Dim l_ObjIdx As Long = l_ActionCommand.ActiveObjectIndex

    If l_OV_ObjCount > 0 Then
      'Bound the given object index 
      If l_ObjIdx < 1 Then l_ObjIdx = 1
      If l_ObjIdx > l_OV_ObjCount Then l_ObjIdx = l_OV_ObjCount
      If PPPImgActiveFrame_ActiveObject Is Nothing = False Then
        'take in mind that to have the flas as by the event - interface activation - the event calling order is very important and sensitive.
        PPPImgActiveFrame_ActiveObject.LostFucos()
        ' This runs while ActiveVObjRef still returns the old object, so the old text object's
        ' rectangle is the one repainted before the switch.
        ActiveObject_LostFocus_ChangedPropertiesSet()
      End If
      ' GetLayerRef may return Nothing. GotFucos is then skipped, but the got-focus step still
      ' runs and the function returns Nothing.
      PPPImgActiveFrame_ActiveObject = PPPImgActiveFrame.GetLayerRef(l_ObjIdx)
      SetActiveObjectByIndex = PPPImgActiveFrame_ActiveObject
      If PPPImgActiveFrame_ActiveObject Is Nothing = False Then
        PPPImgActiveFrame_ActiveObject.GotFucos()
      End If
      ' Runs after the assignment so that the RTF editing setup reads the new active object.
      ActiveObject_GotFocus_ChangedPropertiesSet()

      ' RefreshAllLayersProperties is raised before ActiveObjectChanged, so listeners refresh
      ' layer properties before they react to the new active object.
      If RaiseReleatedEvents Then
        RaiseEvent RefreshAllLayersProperties(False, False)
        RaiseEvent ActiveObjectChanged()
      End If
    End If
  End Function

#End Region

  ''' <summary>
  ''' Same focus sequence as SetActiveObjectByIndex, but it takes the object directly with no bounds
  ''' check. Passing Nothing clears the active object, and the previous object still gets its
  ''' lost-focus handling.
  ''' </summary>
  Public Function SetActiveObject(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AddSetActiveObjectActionHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
    If PPPImgActiveFrame_ActiveObject Is Nothing = False Then
      PPPImgActiveFrame_ActiveObject.LostFucos()
      ActiveObject_LostFocus_ChangedPropertiesSet()
    End If

    PPPImgActiveFrame_ActiveObject = l_Vobj
    SetActiveObject = PPPImgActiveFrame_ActiveObject

    If PPPImgActiveFrame_ActiveObject Is Nothing = False Then
      PPPImgActiveFrame_ActiveObject.GotFucos()
    End If
    ActiveObject_GotFocus_ChangedPropertiesSet()

    If RaiseReleatedEvents Then
      RaiseEvent RefreshAllLayersProperties(False, False)
      RaiseEvent ActiveObjectChanged()
    End If
  End Function

  ''' <summary>
  ''' Shrinks the shared editor back to 100x100 and stops the preview timer. Callers run this before
  ''' the active object changes, so the text repaint applies to the object that is losing focus.
  ''' </summary>
  Public Sub ActiveObject_LostFocus_ChangedPropertiesSet()
    l_CtlRtfEditor.Width = 100
    l_CtlRtfEditor.Height = 100
    TimerRtfTextPreview.Enabled = False
    If AllowTextEdit() AndAlso Not ActiveVObjRef Is Nothing AndAlso ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then
      RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, True)
    End If
  End Sub

  ''' <summary>
  ''' Resets the editor size first. If the new active object is not editable regular text, the
  ''' editor keeps the 100x100 size because the next step does nothing.
  ''' </summary>
  Public Sub ActiveObject_GotFocus_ChangedPropertiesSet()
    l_CtlRtfEditor.Width = 100
    l_CtlRtfEditor.Height = 100
    EnableRtfTextEditingAfterSelectingObject()
  End Sub

  ''' <summary>
  ''' Only when text editing is allowed and the active object is regular text: loads its RTF into
  ''' the editor, sizes the editor to the object's text draw rectangle, and sends the editor the
  ''' current mouse point mapped into the object's unrotated local space. The preview timer is
  ''' switched on last.
  ''' </summary>
  Private Function EnableRtfTextEditingAfterSelectingObject()
    TimerRtfTextPreview.Enabled = False
    If AllowTextEdit() AndAlso Not ActiveVObjRef Is Nothing AndAlso ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then

      ' The handlers are detached while Rtf is assigned, so loading the object's own text does not
      ' fire TextChanged or SelectionChanged back into editing logic. They are attached again
      ' right after.
      RemoveHandler l_CtlRtfEditor.TextChanged, AddressOf l_CtlRtfEditor_TextChanged
      RemoveHandler l_CtlRtfEditor.SelectionChanged, AddressOf l_CtlRtfEditor_SelectionChanged

      l_CtlRtfEditor.Rtf = ActiveVObjRef.RtfText
      ' An object with empty RTF gets Arial 32 as the selection font, so the first characters
      ' typed have a defined font.
      If ActiveVObjRef.RtfText = "" Then
        l_CtlRtfEditor.SelectionFont = New Font("Arial", 32)
      End If

      AddHandler l_CtlRtfEditor.TextChanged, AddressOf l_CtlRtfEditor_TextChanged
      AddHandler l_CtlRtfEditor.SelectionChanged, AddressOf l_CtlRtfEditor_SelectionChanged

      l_CtlRtfEditor.Width = ActiveVObjRef.vRftText_DrawRectW
      l_CtlRtfEditor.Height = ActiveVObjRef.vRftText_DrawRectH

      ' Reading Handle makes sure the editor's window handle exists, which SendMessage needs.
      Dim txWnd As IntPtr = l_CtlRtfEditor.Handle
      ' The real mouse coordinates are narrowed to Short, so a value outside -32768..32767 raises
      ' an overflow exception here.
      Dim l_MouseRealX As Short = MouseRealX
      Dim l_MouseRealY As Short = MouseRealY
      Dim l_RotatedX As Short
      Dim l_RotatedY As Short

      ' Rotating by the negative of the object's angle around its center undoes the object's
      ' rotation. For an object rotated by 30, the mouse point is turned back by 30 so it lines up
      ' with the unrotated text layout.
      RotateSinglePointDBL(ActiveVObjRef.xCenter, ActiveVObjRef.yCenter, l_MouseRealX, l_MouseRealY, -ActiveVObjRef.Angle, l_RotatedX, l_RotatedY, 0, False)

      ' Subtracting x1 and y1 makes the point relative to the object's top-left corner. For
      ' example, a rotated point of (150,120) with x1=100 and y1=80 becomes (50,40). MakeLParam
      ' then packs both coordinates into one lParam.
      Dim ptL As IntPtr = MakeLParam(l_RotatedX - ActiveVObjRef.x1, l_RotatedY - ActiveVObjRef.y1)
      ' SendMessage is synchronous, so the three messages reach the editor one after another in
      ' this fixed order, each with the same packed point and a zero wParam.
      SendMessage(txWnd, &H201, IntPtr.Zero, ptL)
      SendMessage(txWnd, &H200, IntPtr.Zero, ptL)
      SendMessage(txWnd, &H202, IntPtr.Zero, ptL)
      ' The preview timer restarts only after the editor holds the new text and has received the
      ' point.
      TimerRtfTextPreview.Enabled = True
    End If
  End Function

  ''' <summary>
  ''' Returns the frame's index for the active object, or -1 when no object is active.
  ''' </summary>
  Public Function GetActiveObjectIndex() As Integer
    If ActiveVObjRef IsNot Nothing Then
      Return PPPImgActiveFrame.GetObjectIndex(ActiveVObjRef)
    Else
      Return -1
    End If
  End Function

  ''' <summary>
  ''' Clears Selected on each selected object while building one screen rectangle covering them all.
  ''' The first object's rectangle is the start, and each later one is merged through GetTotalRect
  ''' with AdditionalFrameBorderToRefresh. The collection is then emptied. Returns True only when
  ''' something was deselected, but the count and property events are raised either way.
  ''' </summary>
  Public Function DeselectAllObjectsAndGroups(Optional ByVal AddDeSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Boolean
    DeselectAllObjectsAndGroups = False
    ' A Nothing collection takes this empty branch and is treated like an empty selection.
    If PPPSelectedObjectsClc Is Nothing Then
    ElseIf PPPSelectedObjectsClc.Count > 0 Then
      Dim l_SelObj As Cls2010VectorialObject
      Dim cnt As Long
      Dim l_bmScreenRectValid As Boolean = False
      Dim l_TotalObjectsRefreshRectScreen As Rectangle
      If AddDeSelectActionToHistory Then
        ' The _B entry is recorded before the selection changes and the matching _A entry after
        ' it, so the change sits between two history entries.
        AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, "Deselect Objects", Nothing, False)
      End If
      For cnt = 1 To PPPSelectedObjectsClc.Count
        l_SelObj = PPPSelectedObjectsClc(cnt)
        l_SelObj.Selected = False
        If l_bmScreenRectValid = False Then
          l_bmScreenRectValid = True
          l_TotalObjectsRefreshRectScreen = l_SelObj.Get_bmScreenRect()
        Else
          l_TotalObjectsRefreshRectScreen = GetTotalRect(l_TotalObjectsRefreshRectScreen, l_SelObj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
        End If
      Next
      PPPSelectedObjectsClc.Clear()
      If RefreshView Then
        ' In full-refresh mode the whole view is redrawn. Otherwise only the merged rectangle,
        ' clipped to the view, is repainted.
        If l_CommonActionsFullViewRefreshMode Then
          RefresfALLViewRect(False, True, False)
        Else
          ' Clearing Image first and then assigning a fresh clone of the buffer gives the picture
          ' box a new image instance before the partial repaint draws over it.
          PicImgV.Image = Nothing
          PicImgV.Image = PicImgV_Image_Buffer.Clone()
          RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalObjectsRefreshRectScreen), False)
        End If
      End If
      If AddDeSelectActionToHistory Then
        AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A, "Deselect Objects", Nothing, False)
      End If
      DeselectAllObjectsAndGroups = True
    End If
    If RaiseReleatedEvents Then
      RaiseEvent SelectedObjectsCountChanged(SelectedObjectsCount)
      FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
    End If
  End Function

#End Region

#Region "Layers Distribution-Selected Objects"

  ''' <summary>
  ''' Packs the index and the selection flags into a ClsSelectObjectActionCommand, so the same
  ''' command can also be passed to the history entry.
  ''' </summary>
  Public Function SelectObjectsByIndex(ByVal l_ObjIdx As Long, Optional ByVal MultiSelect As Boolean = False, Optional ByVal InMultiSelect_AllowCancelObjectSelect As Boolean = False, Optional ByVal AutoSelectGroup As Boolean = False, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
    Dim l_ActionCommand As New ClsSelectObjectActionCommand
    l_ActionCommand.SetActionCommand(l_ObjIdx, MultiSelect, InMultiSelect_AllowCancelObjectSelect, AutoSelectGroup)
    Dim l_Result As Cls2010VectorialObject = SelectObjectsByIndex(l_ActionCommand, AddSelectActionToHistory, RaiseReleatedEvents)
    l_ActionCommand = Nothing
    Return l_Result
  End Function

  ''' <summary>
  ''' Clamps the index, makes that object active, and then updates the selection. Single select
  ''' replaces the selection with the active object. Multi-select adds the object, or toggles it
  ''' when cancel is allowed. An optional step then brings the object's group into the same state.
  ''' EnableRtfTextEditingAfterSelectingObject and the events run even when the frame has no layers.
  ''' </summary>
  Public Function SelectObjectsByIndex(ByRef l_ActionCommand As ClsSelectObjectActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
    Dim l_ObjIdx As Long = l_ActionCommand.ObjIdx

    Dim l_OV_ObjCount As Long = PPPImgActiveFrame.GetLayersCount
    If l_OV_ObjCount > 0 Then
      If AddSelectActionToHistory Then
        AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, "Select Object", Nothing, False)
      End If

      'Bound the given object index 
      If l_ObjIdx < 1 Then l_ObjIdx = 1
      If l_ObjIdx > l_OV_ObjCount Then l_ObjIdx = l_OV_ObjCount

      ' The active object is set first, so every later step here works on
      ' PPPImgActiveFrame_ActiveObject. Its own history flag is False so that only this method's
      ' entries are recorded.
      SelectObjectsByIndex = SetActiveObjectByIndex(l_ObjIdx, False, RaiseReleatedEvents)

      If l_ActionCommand.MultiSelect = False Then
        ' Deselects without history or repaint, so the collection is empty before the active
        ' object is added as the only selected entry.
        DeselectAllObjectsAndGroups(False, False, RaiseReleatedEvents)
        Me.PPPImgActiveFrame_ActiveObject.Selected = True
        PPPSelectedObjectsClc.Add(PPPImgActiveFrame_ActiveObject, PPPImgActiveFrame_ActiveObject.ObjectKEY)
      Else
        Try
          ' The whole multi-select branch sits inside the Try, so any exception from adding or
          ' removing by ObjectKEY is swallowed.
          If l_ActionCommand.InMultiSelect_AllowCancelObjectSelect = False Then
lAddObject:
            Me.PPPImgActiveFrame_ActiveObject.Selected = True
            PPPSelectedObjectsClc.Add(PPPImgActiveFrame_ActiveObject, PPPImgActiveFrame_ActiveObject.ObjectKEY)
          Else
            If Me.PPPImgActiveFrame_ActiveObject.Selected = False Then
              ' An object that is not yet selected jumps back to lAddObject and is added exactly
              ' as in plain multi-select.
              GoTo lAddObject
            Else
              ' Toggling off removes the object by key and, if any remain, activates the last
              ' entry. For example, with selection A,B,C and C clicked, C is removed and B becomes
              ' active.
              Me.PPPImgActiveFrame_ActiveObject.Selected = False
              PPPSelectedObjectsClc.Remove(PPPImgActiveFrame_ActiveObject.ObjectKEY)
              If PPPSelectedObjectsClc.Count > 0 Then
                SetActiveObject(PPPSelectedObjectsClc(PPPSelectedObjectsClc.Count), True, RaiseReleatedEvents)
              End If
            End If
          End If
        Catch ex As Exception
        End Try
      End If

      ' A RelatedGroupClassID of 0 means the object is not grouped. Otherwise every member of the
      ' group is brought to the active object's Selected state and added or removed by key.
      ' Members that are Nothing or already in that state are skipped, and errors for single
      ' members are swallowed.
      If l_ActionCommand.AutoSelectGroup Then
        If Me.PPPImgActiveFrame_ActiveObject.RelatedGroupClassID <> 0 Then
          Dim lGroupObj As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(Me.PPPImgActiveFrame_ActiveObject.RelatedGroupClassID)
          Dim cnt As Long
          For cnt = 1 To lGroupObj.GroupObjectsCount
            Dim lUngroupedObject As Cls2010VectorialObject = lGroupObj.GetGroupedObjectByIdx(cnt)
            If lUngroupedObject Is Nothing Then
            ElseIf lUngroupedObject.Selected <> Me.PPPImgActiveFrame_ActiveObject.Selected Then
              Try
                lUngroupedObject.Selected = Me.PPPImgActiveFrame_ActiveObject.Selected
                If lUngroupedObject.Selected Then
                  PPPSelectedObjectsClc.Add(lUngroupedObject, lUngroupedObject.ObjectKEY)
                Else
                  PPPSelectedObjectsClc.Remove(lUngroupedObject.ObjectKEY)
                End If
              Catch ex As Exception
              End Try
            End If
          Next
        End If
      End If
      ' The closing entry stores the action command itself, unlike the opening entry, which passes
      ' Nothing.
      If AddSelectActionToHistory Then
        AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Object", l_ActionCommand, False)
      End If
      RefreshImageTitleText()
    End If
    ' Runs outside the layer-count check, so the editor is prepared even when the frame has no
    ' layers.
    EnableRtfTextEditingAfterSelectingObject()

    If RaiseReleatedEvents Then
      RaiseEvent SelectedObjectsCountChanged(SelectedObjectsCount)
      FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
    End If
  End Function

  Public ReadOnly Property ImageObjectsCount As Long
    Get
      Return PPPImgActiveFrame.GetLayersCount
    End Get
  End Property

  ''' <summary>
  ''' Delegates to GetSelectedObjectsCount, which reports 0 when the collection is Nothing.
  ''' </summary>
  Public ReadOnly Property SelectedObjectsCount As Long
    Get
      Return GetSelectedObjectsCount()
    End Get
  End Property

  Private Function GetSelectedObjectsCount() As Long
    If PPPSelectedObjectsClc Is Nothing Then
      Return 0
    Else
      Return PPPSelectedObjectsClc.Count
    End If
  End Function

  ''' <summary>
  ''' Linear scan that returns True at the first selected object of the given type. A Nothing or
  ''' empty collection gives False.
  ''' </summary>
  Public Function DoesSelectedObjectsContainsSpecificObjectType(ByVal l_SearchForObjectType As SelectionObjectType)
    DoesSelectedObjectsContainsSpecificObjectType = False
    If PPPSelectedObjectsClc Is Nothing Then Exit Function
    If PPPSelectedObjectsClc.Count > 0 Then
      Dim cnt As Integer
      Dim l_PPPGObject As Cls2010VectorialObject
      For cnt = 1 To PPPSelectedObjectsClc.Count
        l_PPPGObject = PPPSelectedObjectsClc(cnt)
        If l_PPPGObject.ObjectType = l_SearchForObjectType Then
          DoesSelectedObjectsContainsSpecificObjectType = True
          Exit For
        End If
        l_PPPGObject = Nothing
      Next
    End If
  End Function

  ''' <summary>
  ''' The first selected object's extended type is the baseline, and the first mismatch returns
  ''' type_MixedObjects: Text, Text, Image stops at the third entry. An empty collection gives
  ''' type_Nothing, and a Nothing collection exits with the enum's default value.
  ''' </summary>
  Public Function DoesAllSelectedObjectAreFromTheSameType() As SelectionObjectType_Extended
    If PPPSelectedObjectsClc Is Nothing Then Exit Function
    If PPPSelectedObjectsClc.Count > 0 Then
      Dim CurObjectType As SelectionObjectType_Extended
      Dim cnt As Integer
      Dim l_PPPGObject As Cls2010VectorialObject
      l_PPPGObject = PPPSelectedObjectsClc(1)
      CurObjectType = l_PPPGObject.ObjectType_Extended
      l_PPPGObject = Nothing
      For cnt = 2 To PPPSelectedObjectsClc.Count
        l_PPPGObject = PPPSelectedObjectsClc(cnt)
        If l_PPPGObject.ObjectType_Extended <> CurObjectType Then
          CurObjectType = SelectionObjectType_Extended.type_MixedObjects
          Exit For
        End If
        l_PPPGObject = Nothing
      Next
      DoesAllSelectedObjectAreFromTheSameType = CurObjectType
    Else
      DoesAllSelectedObjectAreFromTheSameType = SelectionObjectType_Extended.type_Nothing
    End If
  End Function

  Public ReadOnly Property NoneGropuedSelectedObjectsCount As Long
    Get
      Return GetNoneGropuedSelectedObjectsCount()
    End Get
  End Property

  Private Function GetNoneGropuedSelectedObjectsCount() As Long
    ' Cast(Of Object) makes InsideGroupFlag a late-bound lookup, so each selected element must
    ' expose that member at run time. Only entries with the flag False are counted.
    Dim groupedSelectedLayers = From PPPGObjDef In PPPSelectedObjectsClc.Cast(Of Object)() Where PPPGObjDef.InsideGroupFlag = False
    Return groupedSelectedLayers.Count
  End Function

  Public ReadOnly Property SelectedGroupsCount As Long
    Get
      Return GetSelectedGroupsCount()
    End Get
  End Property

  Private Function GetSelectedGroupsCount() As Long

    ' Takes the same entries whose InsideGroupFlag is False and counts their distinct
    ' GroupingNumber values. Entries numbered 3, 3 and 7 give 2.
    Dim myGroups = From PPPGObjDef In PPPSelectedObjectsClc.Cast(Of Object)() Where PPPGObjDef.InsideGroupFlag = False _
     Group By PPPGObjDef.GroupingNumber Into Group

    Return myGroups.Count
  End Function

  ''' <summary>
  ''' Walks layers from the highest index down to 1 and returns the first object whose screen bitmap
  ''' rectangle contains the point and whose mask pixel there has a blue value above 32. With
  ''' PointMustBeOnMaskVisibleValue off, any mask pixel counts. Objects without a mask are skipped
  ''' in both cases, and 0 means no hit.
  ''' </summary>
  Private Function GetFirstVisibleObjectIndex_ViaRealCoards(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Long
    'check from top to bottom obects layer if point is over the hightest - visible - object

    'Locate first layer-object within client area coardinates
    GetFirstVisibleObjectIndex_ViaRealCoards = 0

    Dim l_bmpMsk As Bitmap
    Dim cnt As Long
    For cnt = PPPImgActiveFrame.GetLayersCount To 1 Step -1
      Dim l_OV_Obj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(cnt)
      If l_OV_Obj Is Nothing Then
      ElseIf IsPointInSquare(l_OV_Obj.bmScreenLeft, l_OV_Obj.bmScreenTop, l_OV_Obj.bmScreenWidth, l_OV_Obj.bmScreenHeight, l_RealX, l_RealY) Then
        ' Converts to mask coordinates. An object at bmScreenLeft 200, bmScreenTop 100 hit at
        ' (210,140) samples mask pixel (10,40).
        Dim l_ObjXRealRelative As Long = l_RealX - l_OV_Obj.bmScreenLeft
        Dim l_ObjYRealRelative As Long = l_RealY - l_OV_Obj.bmScreenTop
        'Search if point is inside object drawing boundries
        If l_ObjXRealRelative >= 0 And l_ObjYRealRelative >= 0 And l_ObjXRealRelative < l_OV_Obj.bmScreenWidth And l_ObjYRealRelative < l_OV_Obj.bmScreenHeight Then
          l_OV_Obj.Get_MskBfr_Pointer(l_bmpMsk)
          If l_bmpMsk Is Nothing = False Then
            Try
              'Lets check each layer from top to bottom if pixel is inside object
              Dim l_PixelColor As Color = l_bmpMsk.GetPixel(l_ObjXRealRelative, l_ObjYRealRelative)
              If l_PixelColor.B > 32 Or PointMustBeOnMaskVisibleValue = False Then
                'Yehh we found a visible layer, so this is the one we swear to select
                GetFirstVisibleObjectIndex_ViaRealCoards = cnt
                Exit Function
              End If
            Catch ex As Exception
            End Try
          End If
        End If
      End If
    Next
  End Function

  ''' <summary>
  ''' Same mask test as the layer search, but it walks the selection collection from the last added
  ''' entry back to the first. It returns a position in that collection, not a layer index, and 0
  ''' when nothing is hit or the selection is empty.
  ''' </summary>
  Private Function GetSelectedObjectIndex_ViaRealCoards(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Long
    'check from top to bottom obects layer if point is over the hightest - visible - object

    'Locate first layer-object within client area coardinates
    GetSelectedObjectIndex_ViaRealCoards = 0
    If (PPPSelectedObjectsClc Is Nothing) Then Exit Function
    If PPPSelectedObjectsClc.Count = 0 Then Exit Function

    Dim l_bmpMsk As Bitmap
    Dim cnt As Long
    For cnt = PPPSelectedObjectsClc.Count To 1 Step -1
      Dim l_OV_Obj As Cls2010VectorialObject = PPPSelectedObjectsClc(cnt)
      If l_OV_Obj Is Nothing Then
      ElseIf IsPointInSquare(l_OV_Obj.bmScreenLeft, l_OV_Obj.bmScreenTop, l_OV_Obj.bmScreenWidth, l_OV_Obj.bmScreenHeight, l_RealX, l_RealY) Then
        Dim l_ObjXRealRelative As Long = l_RealX - l_OV_Obj.bmScreenLeft
        Dim l_ObjYRealRelative As Long = l_RealY - l_OV_Obj.bmScreenTop
        'Search if point is inside object drawing boundries
        If l_ObjXRealRelative >= 0 And l_ObjYRealRelative >= 0 And l_ObjXRealRelative < l_OV_Obj.bmScreenWidth And l_ObjYRealRelative < l_OV_Obj.bmScreenHeight Then
          l_OV_Obj.Get_MskBfr_Pointer(l_bmpMsk)
          If l_bmpMsk Is Nothing = False Then
            Try
              'Lets check each layer from top to bottom if pixel is inside object
              Dim l_PixelColor As Color = l_bmpMsk.GetPixel(l_ObjXRealRelative, l_ObjYRealRelative)
              If l_PixelColor.B > 32 Or PointMustBeOnMaskVisibleValue = False Then
                'Yehh we found a visible layer, so this is the one we swear to select
                GetSelectedObjectIndex_ViaRealCoards = cnt
                Exit Function
              End If
            Catch ex As Exception
            End Try
          End If
        End If
      End If
    Next
  End Function

  ''' <summary>
  ''' Applies the same rectangle and mask test to the active object only. It returns False when
  ''' there is no active object or it is missed.
  ''' </summary>
  Private Function GetIfPointIsOverActiveObject_ViaRealCoards(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Boolean
    'check from top to bottom obects layer if point is over the hightest - visible - object

    'Locate first layer-object within client area coardinates
    GetIfPointIsOverActiveObject_ViaRealCoards = 0

    Dim l_bmpMsk As Bitmap
    Dim lActiveObject As Cls2010VectorialObject = ActiveVObjRef
    If lActiveObject Is Nothing = False Then
      If IsPointInSquare(lActiveObject.bmScreenLeft, lActiveObject.bmScreenTop, lActiveObject.bmScreenWidth, lActiveObject.bmScreenHeight, l_RealX, l_RealY) Then
        Dim l_ObjXRealRelative As Long = l_RealX - lActiveObject.bmScreenLeft
        Dim l_ObjYRealRelative As Long = l_RealY - lActiveObject.bmScreenTop
        'Search if point is inside object drawing boundries
        If l_ObjXRealRelative >= 0 And l_ObjYRealRelative >= 0 And l_ObjXRealRelative < lActiveObject.bmScreenWidth And l_ObjYRealRelative < lActiveObject.bmScreenHeight Then
          lActiveObject.Get_MskBfr_Pointer(l_bmpMsk)
          If l_bmpMsk Is Nothing = False Then
            Try
              'Lets check each layer from top to bottom if pixel is inside object
              Dim l_PixelColor As Color = l_bmpMsk.GetPixel(l_ObjXRealRelative, l_ObjYRealRelative)
              If l_PixelColor.B > 32 Or PointMustBeOnMaskVisibleValue = False Then
                'Yehh we found a visible layer, so this is the one we swear to select
                Return True
              End If
            Catch ex As Exception
            End Try
          End If
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Selected objects are tested first, and the active object is checked only when none of them is
  ''' hit.
  ''' </summary>
  Private Function GetIfPointIsOverAvtiveOrSelectedObject(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Boolean
    GetIfPointIsOverAvtiveOrSelectedObject = False

    Dim l_SelectedObject As Integer = GetSelectedObjectIndex_ViaRealCoards(l_RealX, l_RealY, PointMustBeOnMaskVisibleValue)
    If l_SelectedObject > 0 Then
      GetIfPointIsOverAvtiveOrSelectedObject = True
    Else
      GetIfPointIsOverAvtiveOrSelectedObject = GetIfPointIsOverActiveObject_ViaRealCoards(l_RealX, l_RealY, PointMustBeOnMaskVisibleValue)
    End If
  End Function

  ''' <summary>
  ''' Read-only view of the active object field, which is Nothing when no object is active.
  ''' </summary>
  Public ReadOnly Property ActiveVObjRef As Cls2010VectorialObject
    Get
      Return PPPImgActiveFrame_ActiveObject
    End Get
  End Property

#Region "Delete Selected Objects Methods"

  ''' <summary>
  ''' Builds a ClsActionCommand of type DeleteSelectedOrActiveObjects in DefAutoExecute mode and
  ''' sends it through DeleteActiveAndSelectedObjects_ViaAction with the history and refresh flags,
  ''' so the deletion follows the action-command path.
  ''' </summary>
  Public Sub DeleteActiveAndSelectedObjects(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
    Dim LCTempActionCommand As New ClsActionCommand
    LCTempActionCommand.SetActionCommand("DeleteObjects", "Delete Selected Layers & Objects", GeneralActionTypes.DeleteSelectedOrActiveObjects, ExecuteActionMode.DefAutoExecute, 0)
    DeleteActiveAndSelectedObjects_ViaAction(LCTempActionCommand, AddSelectActionToHistory, RefreshView)
    LCTempActionCommand = Nothing
  End Sub

#End Region

#End Region

#Region "Additional Informative definition fields"

#End Region

End Class
