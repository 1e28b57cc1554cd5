' Records and replays history scripts for the vectorial objects on the active frame: deleting
' objects, changing their effects and changing their fill styles. Each Get...Script function
' writes a header from CreatePPPInfoStrHeader, then name/value fields joined with
' HistoryInfoStringValueSplitter and ended with HistoryInfoStringItemSplitter. Fields are keyed
' per selected object as PPPSelectedObjectsClc.(n).Field, plus the active object's key and a
' RestoreProperties Yes/No flag. Each Restore... method parses such a script into a Collection
' with PharsePPP_INFO_STRING, finds or rebuilds objects by VobjInnerCollection_KeyID, re-renders
' them to their inner buffers and builds up one screen rectangle. That rectangle drives a partial
' repaint unless l_HistoryFullViewRefreshMode asks for the whole view, and an event then reports
' what changed.
Imports System.Math


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



#Region " Defining Text Item Splitter Const "


#End Region


    ''' <summary>
    ''' Reapplies saved effects data to the selected objects and to the active object named in the
    ''' script, then repaints. Objects are looked up by key in PPPImgActiveFrame, so each saved key
    ''' must still exist as a layer. A field missing from the script makes the Collection lookup by
    ''' name raise an error instead of returning Nothing.
    ''' </summary>
    Public Sub RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        'Pharse string fields
        'Extract Info values
        Dim SelectedObjInnerCollKey As String
        ' Read from text and converted implicitly, so a saved "0" skips the whole selected-objects
        ' loop.
        Dim TotalSelObjClcCount As Integer
        Dim InnerCollKeyValue As String
        Dim CurLyr As Integer


        'Here are all of the distances inside the bitmap Buffers of the selected object and not it's distance on screen
        'Used to update history property and fill button after history change

        Dim l_TmpForRefreshRect As Rectangle
        Dim l_IsInitRefreshRect As Boolean = False


        ''Restore previous selected objects (set to unselected) from script
        'Extract Info values

        Dim l_SelectedObjectsNoRenderNeedPropertiesCollection As Collection
        ' Fills the Collection with one item per field, indexed by field name; each item's
        ' FieldValue holds that field's text.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_SelectedObjectsNoRenderNeedPropertiesCollection)

        ' Key of the object that was active when the script was written; it is matched against
        ' every layer's key further down.
        SelectedObjInnerCollKey = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        TotalSelObjClcCount = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.Count").FieldValue
        'Set selected objects (not active)

        If TotalSelObjClcCount > 0 Then

            ' Field names are built from the loop index. For n = 2 the key field is
            ' "PPPSelectedObjectsClc.(2).VobjInnerCollection_KeyID", so the script must hold
            ' entries 1 through the saved count with no gaps.
            For SelObjItm = 1 To TotalSelObjClcCount
                InnerCollKeyValue = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").VobjInnerCollection_KeyID").FieldValue

                ' Finds the layer by its key string, not by position, so this works even if layer
                ' order changed after the script was written.
                Dim TmpSelVObj = PPPImgActiveFrame.GetLayerRef(InnerCollKeyValue)

                ' The first object seeds the refresh rectangle, and each later one is merged in
                ' with GetTotalRect and AdditionalFrameBorderToRefresh. With three selected
                ' objects, the first assigns the rectangle and the second and third are merged
                ' into it, so one repaint covers all of them.
                If Not l_IsInitRefreshRect Then

                    l_IsInitRefreshRect = True
                    ' Read before the effects are changed below, so the rectangle reflects the
                    ' object as it was before the restore.
                    l_TmpForRefreshRect = TmpSelVObj.Get_bmScreenRect

                Else
                    l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, TmpSelVObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If


                ' Replaces the object's effects with the saved text. The render on the next step
                ' is needed so the inner buffers match the new effects before the view is
                ' repainted from them.
                TmpSelVObj.VObjEffects.SetVObjEffectsDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").VObjEffects").FieldValue)


                'Render the object to its inner buffers
                TmpSelVObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                ' Clears only the local reference; the object itself stays in the frame.
                TmpSelVObj = Nothing


            Next

        End If
        'Set active object properties if needed
        For CurLyr = 1 To PPPImgActiveFrame.GetLayersCount
            ' Layers are scanned by index because SetActiveObjectByIndex takes a position, not a
            ' key.
            InnerCollKeyValue = PPPImgActiveFrame.GetLayerRef(CurLyr).VobjInnerCollection_KeyID

            If InnerCollKeyValue = SelectedObjInnerCollKey Then
                ' Activation happens before the RestoreProperties check, so the saved active
                ' object becomes active again and its area is repainted even when its effects are
                ' not restored.
                Dim TmpActiveObject As Cls2010VectorialObject = SetActiveObjectByIndex(CurLyr, False, True)

                If Not l_IsInitRefreshRect Then
                    l_IsInitRefreshRect = True
                    l_TmpForRefreshRect = PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect

                Else
                    l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If

                ' When the flag is not "Yes", the loop ends here and the active object's effects
                ' are left as they are. Every path through a match leaves with Exit For, so only
                ' the first layer with this key is handled.
                If l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For


                TmpActiveObject.VObjEffects.SetVObjEffectsDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.VObjEffects").FieldValue)

                TmpActiveObject.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                TmpActiveObject = Nothing
                Exit For
            End If

        Next
        l_SelectedObjectsNoRenderNeedPropertiesCollection = Nothing


        'here you are also fix and update vObj property and fill imagepanels and all other stuff
        'so you don;t need to test if it's refresh needed or the flag that u provid or the option of refresh full screen true or false
        If RefreshScreen Then


            ' Full mode repaints the whole view and ignores the rectangle built above.
            If l_HistoryFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)


            Else

                ' The shown image is disposed only when it is a separate bitmap. Disposing it
                ' while it is PicImgV_Image_Buffer itself would destroy the buffer that the next
                ' step clones.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing

                ' Shows a fresh copy of the buffer, and then only the merged rectangle, clipped by
                ' LimitAnyRealRectToViewRect, is redrawn over it. If no object matched,
                ' l_TmpForRefreshRect is still the default empty Rectangle.
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TmpForRefreshRect), False)

            End If

        End If

        ' Raised whether or not RefreshScreen was set.
        RaiseEvent CurvesPanelNeedsRefresh()

    End Sub

    ''' <summary>
    ''' Builds the script captured before a delete. It records the layer key order, the active
    ''' object's key, and full object data strings (GetVObjDataToString with PNG format) plus group
    ''' IDs, so that deleted objects can be rebuilt rather than only located.
    ''' </summary>
    Private Function GetDeletedObjectsBeforeScript() As String

        GetDeletedObjectsBeforeScript = ""


        GetDeletedObjectsBeforeScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)


        ' Type tag that names this script kind.
        GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & _
            "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_DeletedObjectsBefore" & HistoryInfoStringItemSplitter


        'Save The Inner Back Level Objects Collection Key Name
        GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & _
                   "InnerCollectionObjectsOrder" & HistoryInfoStringValueSplitter & _
                   PPPImgActiveFrame.GetObjectsCollectionKeysStr & HistoryInfoStringItemSplitter
        ' Active key, used on restore to re-activate the object by matching layer keys.
        GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & _
                  "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & _
                  PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' With no selection, the active object's own data and group ID are saved under flag "Yes".
        ' With a selection the flag is "No" and no active data is written here, so the restore can
        ' re-activate the active object only if its key appears among the saved selected entries.
        If GetSelectedObjectsCount() = 0 Then

            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            'Save Active Object Data String
            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPImgActiveFrame_ActiveObject.ObjDataString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter
            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPImgActiveFrame_ActiveObject.RelatedGroupClassID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RelatedGroupClassID & HistoryInfoStringItemSplitter
        Else
            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        'Rewrite Selected Object Collection

        If PPPSelectedObjectsClc IsNot Nothing Then
            ' The count is written before the entries; the restore reads exactly that many indexed
            ' entries.
            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                ' Each selected object gets three fields under "PPPSelectedObjectsClc.(n).": its
                ' key, its group ID and its full data string.
                For CurSelObjItm = 1 To PPPSelectedObjectsClc.Count
                    Dim TmpSelObjRef As Cls2010VectorialObject = PPPSelectedObjectsClc(CurSelObjItm)

                    'Vectorial Object Key ID
                    GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPSelectedObjectsClc.(" & CurSelObjItm & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & _
                        TmpSelObjRef.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

                    'Vectorial Object  Related Group Class ID
                    GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPSelectedObjectsClc.(" & CurSelObjItm & ").RelatedGroupClassID" & HistoryInfoStringValueSplitter & _
                        TmpSelObjRef.RelatedGroupClassID & HistoryInfoStringItemSplitter

                    'Vectorial Object Data String
                    GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPSelectedObjectsClc.(" & CurSelObjItm & ").ObjDataString" & HistoryInfoStringValueSplitter & _
                             TmpSelObjRef.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter




                Next

            End If

        Else
            ' A Nothing collection is recorded as count "0", so the restore recreates no selected
            ' objects.
            GetDeletedObjectsBeforeScript = GetDeletedObjectsBeforeScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If


    End Function

    ''' <summary>
    ''' Builds the redo script for a delete by reusing the current active/selected states script and
    ''' renaming its type tag to SCRIPT_DeletedObjectsAfter. Replace works on the whole text, not
    ''' only on the type field.
    ''' </summary>
    Private Function GetDeletedObjectsAfterScript() As String

        GetDeletedObjectsAfterScript = ""

        GetDeletedObjectsAfterScript = GetCurrentActiveAndSelectedStatesScript()

        GetDeletedObjectsAfterScript = Replace(GetDeletedObjectsAfterScript, "SCRIPT_ActiveAndSelectedStates", "SCRIPT_DeletedObjectsAfter")


    End Function


    ''' <summary>
    ''' Undoes a delete. It rebuilds each saved object from its data string, adds it back to the
    ''' frame and to its group, restores the layer order, then reselects the saved objects and the
    ''' active one by key. The order matters: objects must exist before the order string can place
    ''' them, and the order must be restored before objects are selected by index.
    ''' </summary>
    Private Sub RestoreDeletedObjectsBeforeFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        'Pharse string fields
        'Extract Info values
        Dim SelectedObjInnerCollKey As String
        Dim TotalSelObjClcCount As Integer
        Dim InnerCollKeyValue As String

        Dim CurLyr As Integer

        'Here are all of the distances inside the bitmap Buffers of the selected object and not it's distance on screen
        'Used to update history property and fill button after history change

        Dim l_TmpForRefreshRect As Rectangle
        Dim l_IsInitRefreshRect As Boolean = False


        ''Restore previous selected objects (set to unselected) from script
        'Extract Info values

        Dim l_SelectedObjectsNoRenderNeedPropertiesCollection As Collection
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_SelectedObjectsNoRenderNeedPropertiesCollection)

        SelectedObjInnerCollKey = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        TotalSelObjClcCount = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.Count").FieldValue

        'Set selected objects inside collection (every thing selected will be added here

        If TotalSelObjClcCount > 0 Then
            Dim SelObjRelatedGroupClassID As Long
            ' Each pass creates a new object below, so every restored object is a new instance
            ' built from text.
            For SelObjItm = 1 To TotalSelObjClcCount
                InnerCollKeyValue = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").VobjInnerCollection_KeyID").FieldValue


                'Temp vectorial object
                Dim TmpSelVObj As New Cls2010VectorialObject

                If Not l_IsInitRefreshRect Then

                    l_IsInitRefreshRect = True
                    l_TmpForRefreshRect = TmpSelVObj.Get_bmScreenRect

                Else
                    l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, TmpSelVObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If

                ' Rebuilds the object from its saved text, then renders it so its buffers exist
                ' before it is shown.
                TmpSelVObj.SetVObjDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").ObjDataString").FieldValue, True, False)
                TmpSelVObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                ' The reselect step later finds this object by VobjInnerCollection_KeyID, so the
                ' key restored from the data string has to equal the saved key field.
                AddObjectToActiveFrameCollection(TmpSelVObj, False, False, -1)



                'Check if the object was grouped
                SelObjRelatedGroupClassID = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").RelatedGroupClassID").FieldValue

                ' A group ID of 0 means the object was not grouped.
                If SelObjRelatedGroupClassID <> 0 Then
                    Dim TmpGpRef As ClsGroupVObj
                    TmpGpRef = PPPImgActiveFrame.GetGroupRef(SelObjRelatedGroupClassID)

                    ' If the group already exists, the object joins it. Two saved objects with
                    ' group ID 7: the first finds no group and creates group 7 with itself as the
                    ' only member, and the second finds group 7 and is added to it.
                    If TmpGpRef IsNot Nothing Then
                        TmpGpRef.AddObjectToGroup(TmpSelVObj)


                    Else
                        Dim l_TmpColl As New Collection

                        l_TmpColl.Add(TmpSelVObj)

                        TmpGpRef = New ClsGroupVObj

                        ' The new group is added to the frame only when CreateGroup reports
                        ' success; otherwise the object stays ungrouped.
                        If TmpGpRef.CreateGroup(l_TmpColl, 1, SelObjRelatedGroupClassID) Then
                            PPPImgActiveFrame.AddGroupToCollection(TmpGpRef, True)

                        End If

                        l_TmpColl = Nothing
                    End If
                End If

                TmpSelVObj = Nothing

            Next

        End If

        'Set active objects
        'Set active object properties if needed
        If l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then

            Dim SelObjRelatedGroupClassID As Long


            Dim TmpActiveObject As New Cls2010VectorialObject
            TmpActiveObject.SetVObjDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.ObjDataString").FieldValue, True, False)
            TmpActiveObject.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

            AddObjectToActiveFrameCollection(TmpActiveObject, False, False, -1)

            'Add active object to active group
            'Check if the object was grouped
            SelObjRelatedGroupClassID = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.RelatedGroupClassID").FieldValue

            If SelObjRelatedGroupClassID <> 0 Then
                Dim TmpGpRef As ClsGroupVObj
                TmpGpRef = PPPImgActiveFrame.GetGroupRef(SelObjRelatedGroupClassID)

                If TmpGpRef IsNot Nothing Then
                    TmpGpRef.AddObjectToGroup(TmpActiveObject)


                Else
                    Dim l_TmpColl As New Collection

                    l_TmpColl.Add(TmpActiveObject)

                    TmpGpRef = New ClsGroupVObj

                    If TmpGpRef.CreateGroup(l_TmpColl, 1, SelObjRelatedGroupClassID) Then
                        PPPImgActiveFrame.AddGroupToCollection(TmpGpRef, True)

                    End If

                    l_TmpColl = Nothing
                End If
            End If

            ' Unlike the selected-objects loop, the rectangle here is read after the object's data
            ' has been set.
            If Not l_IsInitRefreshRect Then
                l_IsInitRefreshRect = True
                l_TmpForRefreshRect = TmpActiveObject.Get_bmScreenRect

            Else
                l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, TmpActiveObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

            End If


            TmpActiveObject = Nothing
        End If

        ' Puts all layers back into the key order captured before the delete, so the rebuilt
        ' objects return to their former stacking positions.
        PPPImgActiveFrame.ArrangeCollectionFromKesyStr(l_SelectedObjectsNoRenderNeedPropertiesCollection("InnerCollectionObjectsOrder").FieldValue)

        'Now select rest objects
        DeselectAllObjectsAndGroups(False, False, True)

        'Set selected objects (not active)
        If TotalSelObjClcCount > 0 Then

            ' For each saved key, every layer is scanned, because selection works by the layer
            ' index after the rearrange.
            For SelObjItm = 1 To TotalSelObjClcCount
                Dim SelObjInnerCollKeyValue As String = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").VobjInnerCollection_KeyID").FieldValue

                For CurLyr = 1 To PPPImgActiveFrame.GetLayersCount
                    InnerCollKeyValue = PPPImgActiveFrame.GetLayerRef(CurLyr).VobjInnerCollection_KeyID

                    If InnerCollKeyValue = SelObjInnerCollKeyValue Then
                        SelectObjectsByIndex(CurLyr, True, False, False, False, True)

                        If Not l_IsInitRefreshRect Then

                            l_IsInitRefreshRect = True
                            l_TmpForRefreshRect = PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect

                        Else
                            l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                        End If
                    End If

                Next

            Next

        End If
        'Set active objects

        'Set active object properties if needed
        For CurLyr = 1 To PPPImgActiveFrame.GetLayersCount

            InnerCollKeyValue = PPPImgActiveFrame.GetLayerRef(CurLyr).VobjInnerCollection_KeyID

            If InnerCollKeyValue = SelectedObjInnerCollKey Then
                ' The active object is set last, after all layers are in order and selected. Both
                ' branches below leave after the first match.
                SetActiveObjectByIndex(CurLyr, False, True)

                If Not l_IsInitRefreshRect Then

                    l_IsInitRefreshRect = True
                    l_TmpForRefreshRect = PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect

                    Exit For

                End If

                l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                Exit For

            End If

        Next



        l_SelectedObjectsNoRenderNeedPropertiesCollection = Nothing


        'here you are also fix and update vObj property and fill imagepanels and all other stuff
        'so you don;t need to test if it's refresh needed or the flag that u provid or the option of refresh full screen true or false
        If RefreshScreen Then


            If l_HistoryFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False)


            Else

                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing

                PicImgV.Image = PicImgV_Image_Buffer.Clone

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TmpForRefreshRect), False)

            End If

        End If

        ' Reports the new layer count and selection count, which both changed when objects were
        ' added back.
        RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount)
        RaiseEvent SelectedObjectsCountChanged(SelectedObjectsCount)


    End Sub

    ''' <summary>
    ''' Redoes a delete by deleting whatever is currently active and selected. It does not use keys
    ''' from the script, so the result depends on the selection at the time of the call.
    ''' </summary>
    Private Sub RestoreDeletedObjectsAfterFromHistoryScript(ByVal l_SelectedStatesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        DeleteActiveAndSelectedObjects(False, RefreshScreen)
    End Sub

#Region "Selected & Active Objects FillStyle History"
    ''' <summary>
    ''' Builds a fill-style history script. With the flag set, only the active object's fill style
    ''' is saved, and the selected list is written as count "0" even when objects are selected.
    ''' Example: three selected objects and the flag True give RestoreProperties "Yes", the active
    ''' FillStyle and Count 0, so the restore touches only the active object.
    ''' </summary>
    Private Function GetSelectedObjectsFillStyleScript(Optional ByVal GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String

        GetSelectedObjectsFillStyleScript = ""


        GetSelectedObjectsFillStyleScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)


        GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & _
            "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter


        'Save Active Object Key
        GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & _
                  "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & _
                  PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Without the flag, the active fill style is saved only when nothing is selected. With a
        ' selection, the active object's style is expected to come from its own selected entry.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript Then
            'Save Active Object Fill Style
            GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

        Else
            GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        'Rewrite Selected Object Collection

        If PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_FillStyleScript = False Then
            ' Count first, then one key and one FillStyle field per index, read back in the same
            ' 1-based order.
            GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                For CurSelObjItm = 1 To PPPSelectedObjectsClc.Count
                    Dim TmpSelObjRef As Cls2010VectorialObject = PPPSelectedObjectsClc(CurSelObjItm)

                    'Vectorial Object Key ID
                    GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPSelectedObjectsClc.(" & CurSelObjItm & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & _
                        TmpSelObjRef.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPSelectedObjectsClc.(" & CurSelObjItm & ").FillStyle" & HistoryInfoStringValueSplitter & _
                        TmpSelObjRef.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

                Next

            End If

        Else
            GetSelectedObjectsFillStyleScript = GetSelectedObjectsFillStyleScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If


    End Function

    ''' <summary>
    ''' Restores saved fill styles onto existing objects by key, following the same steps as the
    ''' effects restore above. It re-renders each changed object, repaints the merged area or the
    ''' whole view, then raises ActiveSelectedVObjFillStyleChanged.
    ''' </summary>
    Private Sub RestoreSelectedObjectsFillStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        'Pharse string fields
        'Extract Info values
        Dim SelectedObjInnerCollKey As String
        Dim TotalSelObjClcCount As Integer
        Dim InnerCollKeyValue As String
        Dim CurLyr As Integer

        'Here are all of the distances inside the bitmap Buffers of the selected object and not it's distance on screen
        'Used to update history property and fill button after history change

        Dim l_TmpForRefreshRect As Rectangle
        Dim l_IsInitRefreshRect As Boolean = False


        ''Restore previous selected objects (set to unselected) from script
        'Extract Info values

        Dim l_SelectedObjectsNoRenderNeedPropertiesCollection As Collection
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_SelectedObjectsNoRenderNeedPropertiesCollection)

        SelectedObjInnerCollKey = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        TotalSelObjClcCount = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.Count").FieldValue
        'Set selected objects (not active)

        If TotalSelObjClcCount > 0 Then

            For SelObjItm = 1 To TotalSelObjClcCount
                InnerCollKeyValue = l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").VobjInnerCollection_KeyID").FieldValue

                ' Looks the object up by key, so a saved key that no longer exists in the frame
                ' cannot be restored.
                Dim TmpSelVObj = PPPImgActiveFrame.GetLayerRef(InnerCollKeyValue)

                If Not l_IsInitRefreshRect Then

                    l_IsInitRefreshRect = True
                    l_TmpForRefreshRect = TmpSelVObj.Get_bmScreenRect

                Else
                    l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, TmpSelVObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If


                ' Applies the saved fill style text. The render that follows is needed for the
                ' buffers to show the new fill.
                TmpSelVObj.FillStyle.SetClassDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPSelectedObjectsClc.(" & SelObjItm & ").FillStyle").FieldValue, True)


                'Render the object to its inner buffers
                TmpSelVObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                TmpSelVObj = Nothing


            Next

        End If
        'Set active object properties if needed
        For CurLyr = 1 To PPPImgActiveFrame.GetLayersCount
            InnerCollKeyValue = PPPImgActiveFrame.GetLayerRef(CurLyr).VobjInnerCollection_KeyID

            If InnerCollKeyValue = SelectedObjInnerCollKey Then
                ' As with effects, the active object is re-activated and its area added before the
                ' RestoreProperties flag is checked.
                Dim TmpActiveObject As Cls2010VectorialObject = SetActiveObjectByIndex(CurLyr, False, True)


                If Not l_IsInitRefreshRect Then
                    l_IsInitRefreshRect = True
                    l_TmpForRefreshRect = PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect

                Else
                    l_TmpForRefreshRect = GetTotalRect(l_TmpForRefreshRect, PPPImgActiveFrame.GetLayerRef(CurLyr).Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If

                ' A "No" flag ends the scan here and leaves the active object's fill style
                ' unchanged.
                If l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For


                TmpActiveObject.FillStyle.SetClassDataFromString(l_SelectedObjectsNoRenderNeedPropertiesCollection("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue, True)

                TmpActiveObject.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                TmpActiveObject = Nothing
                Exit For

            End If

        Next
        l_SelectedObjectsNoRenderNeedPropertiesCollection = Nothing

        If RefreshScreen Then

            If l_HistoryFullViewRefreshMode Then

                RefresfALLViewRect(False, True, False)

            Else

                ' Same guard as in the other restores: only a bitmap that is separate from
                ' PicImgV_Image_Buffer is disposed before a fresh clone replaces it.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing

                PicImgV.Image = PicImgV_Image_Buffer.Clone

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TmpForRefreshRect), False)

            End If

        End If


        ' Raised after the repaint, and also when RefreshScreen is False.
        RaiseEvent ActiveSelectedVObjFillStyleChanged()


    End Sub
#End Region


End Class
