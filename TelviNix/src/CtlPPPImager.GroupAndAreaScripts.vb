' Builds and replays history scripts that capture style, mask, group and selected-area state of
' vector objects, so an edit can be undone or redone. Each Get function writes a header from
' CreatePPPInfoStrHeader and then key/value entries: dotted names such as
' "PPPSelectedObjectsClc.(2).VectBitmapMaskStyle", joined with HistoryInfoStringValueSplitter and
' ended with HistoryInfoStringItemSplitter. Each Restore routine parses such a string with
' PharsePPP_INFO_STRING into a Collection keyed by those names. It applies the values to layers
' found in PPPImgActiveFrame by their VobjInnerCollection_KeyID, then re-renders them and
' re-selects the recorded active object. It then refreshes either the whole view or only the area
' covered by the affected objects, so key names on the write and read sides must match exactly.
Imports Telerik.WinControls.Keyboard, System.Text
Imports Telerik.WinControls.UI
Imports System.Math
Imports System.Drawing.Drawing2D


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Local Class Objects Def"

#Region "Active Selected Objects References"

#End Region

#Region "Active Image & Image Buffer containers"
#End Region

#End Region


#Region "Local Events Forwardings/Holders"

#End Region


#Region "Restores Selected Objects Fill Style [PPP_HistoryScripts]"

    ''' <summary>
    ''' Replays fill style, outline style and effects onto each recorded selected object, then
    ''' re-selects the recorded active object and, when RestoreProperties is "Yes", replays the same
    ''' three properties onto it. Reads the keys FillStyle, ShapeOutlineStyle and VObjEffects under
    ''' the PPPSelectedObjectsClc.(n) and PPPImgActiveFrame_ActiveObject prefixes.
    ''' </summary>
    Private Sub RestoreSelectedObjectsStylesAndEffectsFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, _
                                                                        Optional ByVal RefreshScreen As Boolean = True)

        Dim l_HistScript As Collection
        ' l_HistScript is declared without New, so the parse call must fill it; a key lookup below
        ' throws if the script lacks that key, since a VB Collection raises on an unknown string
        ' key.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_HistScript)


        Dim RectNeedsRefreshing As Rectangle
        Dim i As Integer
        Dim RectNeedsRefreshing_IN_USE As Boolean = False


        Dim l_ActivePPPL_KeyID As String = l_HistScript("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' The stored count is text and converts implicitly to Integer; a count of 0 skips the
        ' whole selected-objects pass.
        Dim l_TotalSelectedObjects As Integer = l_HistScript("PPPSelectedObjectsClc.Count").FieldValue

        If (l_TotalSelectedObjects > 0) Then
            Dim l_ObjRef As Cls2010VectorialObject
            Dim l_CurrentAffectedLayerKeyID As String
            ' Indexes start at 1 to match the "(" & i & ")" keys written by the script builders.
            For j = 1 To l_TotalSelectedObjects
                l_CurrentAffectedLayerKeyID = l_HistScript("PPPSelectedObjectsClc.(" & j & ").VobjInnerCollection_KeyID").FieldValue

                ' Objects are found by key ID, not by position, so the script still reaches them
                ' if layer order has changed since it was recorded.
                l_ObjRef = PPPImgActiveFrame.GetLayerRef(l_CurrentAffectedLayerKeyID)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    ' The first affected rectangle seeds the refresh area and later ones are
                    ' merged into it with GetTotalRect. Each rectangle is read before the restored
                    ' style is applied.
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = l_ObjRef.Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, l_ObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 
                l_ObjRef.FillStyle.SetClassDataFromString(l_HistScript("PPPSelectedObjectsClc.(" & j & ").FillStyle").FieldValue, True)
                ' An empty outline value means no outline was recorded, and the object's current
                ' outline is left as it is. Otherwise an outline object is created first when
                ' missing, so SetClassDataFromString has a target.
                If (l_HistScript("PPPSelectedObjectsClc.(" & j & ").ShapeOutlineStyle").FieldValue <> "") Then
                    If (l_ObjRef.ShapeOutlineStyle Is Nothing) Then
                        l_ObjRef.ShapeOutlineStyle = New Cls2010Styles(True)
                    End If
                    l_ObjRef.ShapeOutlineStyle.SetClassDataFromString(l_HistScript("PPPSelectedObjectsClc.(" & j & ").ShapeOutlineStyle").FieldValue, True)
                End If
                l_ObjRef.VObjEffects.SetVObjEffectsDataFromString(l_HistScript("PPPSelectedObjectsClc.(" & j & ").VObjEffects").FieldValue)


                ' The inner buffers are re-rendered so the restored properties show on the next
                ' refresh.
                l_ObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                l_ObjRef = Nothing
            Next
        End If


        Dim l_CurrentScriptedLayerKeyID As String
        ' Layers are scanned by index because SetActiveObjectByIndex takes an index, while the
        ' script stores only the active object's key ID.
        For i = 1 To PPPImgActiveFrame.GetLayersCount()
            l_CurrentScriptedLayerKeyID = PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID

            If l_CurrentScriptedLayerKeyID = l_ActivePPPL_KeyID Then
                ' The active object is re-selected and its rectangle is added to the refresh area
                ' even when RestoreProperties is "No", so selection state is restored on every
                ' replay.
                Dim l_ActiveObjectRef As Cls2010VectorialObject = SetActiveObjectByIndex(i, False, True)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 
                If (l_HistScript("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes") Then
                    l_ActiveObjectRef.FillStyle.SetClassDataFromString(l_HistScript("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue, True)

                    If (l_HistScript("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue <> "") Then
                        If (l_ActiveObjectRef.ShapeOutlineStyle Is Nothing) Then
                            l_ActiveObjectRef.ShapeOutlineStyle = New Cls2010Styles(True)
                        End If
                        l_ActiveObjectRef.ShapeOutlineStyle.SetClassDataFromString(l_HistScript("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue, True)
                    End If
                    l_ActiveObjectRef.VObjEffects.SetVObjEffectsDataFromString(l_HistScript("PPPImgActiveFrame_ActiveObject.VObjEffects").FieldValue)
                    l_ActiveObjectRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                    l_ActiveObjectRef = Nothing
                End If
                ' Only the first layer whose key ID matches is treated as the active one.
                Exit For

            End If
        Next
        l_HistScript = Nothing

        If (RefreshScreen) Then
            ' l_HistoryFullViewRefreshMode chooses between redrawing the whole view and redrawing
            ' only the affected rectangle.
            If (l_HistoryFullViewRefreshMode) Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The displayed image is detached and disposed, unless it is the buffer itself, so
                ' the buffer is never disposed out from under later draws. A fresh clone of the
                ' buffer then replaces it.
                Dim l_OldImage As System.Drawing.Image = Me.PicImgV.Image
                Me.PicImgV.Image = Nothing
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot Me.PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                ' The merged rectangle is clipped to the view before the partial redraw. If no
                ' object matched, it stays an empty Rectangle.
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(RectNeedsRefreshing), False)
            End If
        End If


        ' Raised whether or not RefreshScreen is set, so listeners update after every replay.
        RaiseEvent ActiveSelectedVObjOutlineStyleChanged()
    End Sub

#End Region

#Region "Restores Selected Objects Fill Style [PPP_HistoryScripts]"

    ''' <summary>
    ''' Records the mask style of the active object or of the selected objects. With no selected
    ''' objects, or with the flag set, RestoreProperties is "Yes" with the active object's mask and
    ''' a count of 0. Otherwise RestoreProperties is "No" and each selected object's mask is listed.
    ''' Example with two selected objects: Count 2, then keys (1).VobjInnerCollection_KeyID,
    ''' (1).VectBitmapMaskStyle, (2).VobjInnerCollection_KeyID, (2).VectBitmapMaskStyle.
    ''' </summary>
    Private Function GetSelectedObjectsVectBitmapMaskStyleScript(Optional ByVal GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String

        Dim HistScript As String = ""

        HistScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        HistScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter
        HistScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' Or evaluates both sides, which is harmless here because neither side has side effects.
        If (GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript = True) Then
            HistScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            HistScript &= "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
        Else
            HistScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If


        'Selected Objects mask style update script
        If (PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_FillStyleScript = False) Then
            HistScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter


            If (PPPSelectedObjectsClc.Count > 0) Then
                Dim l_VObj As Cls2010VectorialObject

                Dim K As Integer = PPPSelectedObjectsClc.Count
                For i = 1 To K
                    l_VObj = PPPSelectedObjectsClc.Item(i)

                    HistScript &= "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    HistScript &= "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & l_VObj.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
                Next

            End If
        Else
            ' Writing Count 0 when the collection is Nothing or only the active object is wanted
            ' makes the restorer skip its per-object loop.
            HistScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If
        Return HistScript

    End Function

    ''' <summary>
    ''' Consumes the script from GetSelectedObjectsVectBitmapMaskStyleScript in the same two passes
    ''' as the fill-style restore: first each listed object's mask, then re-selection of the active
    ''' object, whose mask is replayed only when RestoreProperties is "Yes".
    ''' </summary>
    Private Sub RestoreSelectedObjectsVectBitmapMaskStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, _
                                                                        Optional ByVal RefreshScreen As Boolean = True)

        Dim l_HistScript As Collection
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_HistScript)


        Dim RectNeedsRefreshing As Rectangle
        Dim i As Integer
        Dim RectNeedsRefreshing_IN_USE As Boolean = False


        Dim l_ActivePPPL_KeyID As String = l_HistScript("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        Dim l_TotalSelectedObjects As Integer = l_HistScript("PPPSelectedObjectsClc.Count").FieldValue

        If (l_TotalSelectedObjects > 0) Then
            Dim l_ObjRef As Cls2010VectorialObject
            Dim l_CurrentAffectedLayerKeyID As String
            For j = 1 To l_TotalSelectedObjects
                l_CurrentAffectedLayerKeyID = l_HistScript("PPPSelectedObjectsClc.(" & j & ").VobjInnerCollection_KeyID").FieldValue

                l_ObjRef = PPPImgActiveFrame.GetLayerRef(l_CurrentAffectedLayerKeyID)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = l_ObjRef.Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, l_ObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 
                l_ObjRef.VectBitmapMaskStyle.SetClassDataFromString(l_HistScript("PPPSelectedObjectsClc.(" & j & ").VectBitmapMaskStyle").FieldValue, True)
                l_ObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                l_ObjRef = Nothing
            Next
        End If


        Dim l_CurrentScriptedLayerKeyID As String
        For i = 1 To PPPImgActiveFrame.GetLayersCount()
            l_CurrentScriptedLayerKeyID = PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID

            If l_CurrentScriptedLayerKeyID = l_ActivePPPL_KeyID Then
                ' Re-selection happens on every replay. Only the "Yes" branch below touches the
                ' active object's mask and re-renders it.
                Dim l_ActiveObjectRef As Cls2010VectorialObject = SetActiveObjectByIndex(i, False, True)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 
                If (l_HistScript("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes") Then
                    l_ActiveObjectRef.VectBitmapMaskStyle.SetClassDataFromString(l_HistScript("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle").FieldValue, True)
                    l_ActiveObjectRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                    l_ActiveObjectRef = Nothing
                End If
                Exit For

            End If
        Next
        l_HistScript = Nothing

        If (RefreshScreen) Then
            If (l_HistoryFullViewRefreshMode) Then
                RefresfALLViewRect(False, True, False)
            Else
                ' Swaps in a fresh clone of PicImgV_Image_Buffer, disposing the old displayed
                ' image unless it is the buffer, then redraws only the clipped affected area.
                Dim l_OldImage As System.Drawing.Image = Me.PicImgV.Image
                Me.PicImgV.Image = Nothing
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot Me.PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(RectNeedsRefreshing), False)
            End If
        End If

    End Sub

#End Region

#Region "Restores Selected Objects GROUPED STATUS [PPP_HistoryScripts]"

    ''' <summary>
    ''' Records the active object's key ID and, for each selected object, its key ID and
    ''' RelatedGroupClassID, where 0 means ungrouped. RestoreBeforeAfterGroupScript replays this to
    ''' put group membership back as recorded.
    ''' </summary>
    Public Function Get_GroupSelectedObjects_BeforeAfterScript()
        Dim HistScript As String = ""

        HistScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        ' Tags the script as SCRIPT_ActiveAndSelectedStates. The restore routine reads only the
        ' key ID, count and group entries.
        HistScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_ActiveAndSelectedStates" & HistoryInfoStringItemSplitter
        HistScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        'Selected Objects update script
        If (PPPSelectedObjectsClc IsNot Nothing) Then
            HistScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter


            If (PPPSelectedObjectsClc.Count > 0) Then
                Dim l_VObj As Cls2010VectorialObject

                Dim K As Integer = PPPSelectedObjectsClc.Count
                For i = 1 To K
                    l_VObj = PPPSelectedObjectsClc.Item(i)

                    HistScript &= "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    HistScript &= "PPPSelectedObjectsClc.(" & i & ").RelatedGroupClassID" & HistoryInfoStringValueSplitter & l_VObj.RelatedGroupClassID & HistoryInfoStringItemSplitter

                Next

            End If

        Else
            ' A Nothing collection is recorded as Count 0, so the restore only re-selects the
            ' active object.
            HistScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If
        Return HistScript


    End Function

    ''' <summary>
    ''' Puts each recorded object back into its recorded group. The object is first removed from
    ''' whatever group it is in now, then added to the group with the recorded ID, creating that
    ''' group if it no longer exists. Example: A and B both recorded with group 7 while no group 7
    ''' exists. A builds a new group 7 through CreateGroup(tmpColl, 1, 7) and registers it; B then
    ''' finds it through GetGroupRef(7) and joins it.
    ''' </summary>
    Private Sub RestoreBeforeAfterGroupScript(ByVal l_BeforeAfter_GroupScript As String, _
                                               Optional ByVal RefreshScreen As Boolean = True)



        Dim l_HistScript As Collection
        PharsePPP_INFO_STRING(l_BeforeAfter_GroupScript, l_HistScript)


        Dim RectNeedsRefreshing As Rectangle
        Dim i As Integer
        Dim RectNeedsRefreshing_IN_USE As Boolean = False


        Dim l_ActivePPPL_KeyID As String = l_HistScript("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        Dim l_TotalSelectedObjects As Integer = l_HistScript("PPPSelectedObjectsClc.Count").FieldValue

        If (l_TotalSelectedObjects > 0) Then
            Dim l_SelObjCltnNEW As New Collection

            Dim l_ObjRef As Cls2010VectorialObject

            Dim l_CurrentAffectedLayerKeyID As String

            For j = 1 To l_TotalSelectedObjects
                l_CurrentAffectedLayerKeyID = l_HistScript("PPPSelectedObjectsClc.(" & j & ").VobjInnerCollection_KeyID").FieldValue

                l_ObjRef = PPPImgActiveFrame.GetLayerRef(l_CurrentAffectedLayerKeyID)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = l_ObjRef.Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, l_ObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 

                If (l_ObjRef.RelatedGroupClassID <> 0) Then
                    l_SelObjCltnNEW.Add(l_ObjRef, l_ObjRef.ObjectKEY)
                End If
                ' Removal runs for every object, so one recorded with ID 0 ends up ungrouped, and
                ' one recorded with a group is never left in two groups.
                RemoveObjectFromGroup(l_ObjRef)

                ' The stored ID converts implicitly from text to Long; 0 means the object belonged
                ' to no group.
                Dim l_NewRelatedGroupID As Long = l_HistScript("PPPSelectedObjectsClc.(" & j & ").RelatedGroupClassID").FieldValue
                If (l_NewRelatedGroupID <> 0) Then
                    Dim l_ExistedGroup As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(l_NewRelatedGroupID)
                    If (l_ExistedGroup IsNot Nothing) Then
                        l_ExistedGroup.AddObjectToGroup(l_ObjRef)

                    Else
                        Dim tmpColl As New Collection
                        tmpColl.Add(l_ObjRef)

                        l_ExistedGroup = New ClsGroupVObj
                        ' The new group is registered with the frame only when CreateGroup reports
                        ' success; otherwise the object stays ungrouped.
                        If (l_ExistedGroup.CreateGroup(tmpColl, 1, l_NewRelatedGroupID) = True) Then
                            PPPImgActiveFrame.AddGroupToCollection(l_ExistedGroup, True)
                        End If
                        tmpColl = Nothing


                    End If
                End If

                l_ObjRef = Nothing
            Next

        End If


        Dim l_CurrentScriptedLayerKeyID As String
        For i = 1 To PPPImgActiveFrame.GetLayersCount()
            l_CurrentScriptedLayerKeyID = PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID

            If l_CurrentScriptedLayerKeyID = l_ActivePPPL_KeyID Then
                ' Only selection and refresh area are restored for the active object; its group
                ' membership is set by the loop above when it was listed.
                Dim l_ActiveObjectRef As Cls2010VectorialObject = SetActiveObjectByIndex(i, False, True)
                'FIND MODIFIED OBJECT REFRSH RECTANGLE
                If (Not RectNeedsRefreshing_IN_USE) Then
                    RectNeedsRefreshing_IN_USE = True
                    RectNeedsRefreshing = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect()
                Else
                    RectNeedsRefreshing = GetTotalRect(RectNeedsRefreshing, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                'END 
                Exit For

            End If
        Next
        l_HistScript = Nothing


        If (RefreshScreen) Then
            If (l_HistoryFullViewRefreshMode) Then
                RefresfALLViewRect(False, True, False)
            Else
                Dim l_OldImage As System.Drawing.Image = Me.PicImgV.Image
                Me.PicImgV.Image = Nothing
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot Me.PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(RectNeedsRefreshing), False)
            End If
        End If

    End Sub
#End Region

#Region "Selection Tool/Mode -> Last User Defined Select Area"

    ''' <summary>
    ''' Captures every area in PPPSelectedAreasClc as a full vector data string plus its xCenter and
    ''' yCenter, so areas can be rebuilt from scratch rather than found again by key.
    ''' </summary>
    Private Function GetSelectedAreasScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim HistScript As String = ""

        HistScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        HistScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedAreasProperties" & HistoryInfoStringItemSplitter


        'Selected Areas update script
        If (PPPSelectedAreasClc IsNot Nothing) Then
            HistScript &= "PPPSelectedAreasClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedAreasClc.Count & HistoryInfoStringItemSplitter


            If (PPPSelectedAreasClc.Count > 0) Then
                Dim l_VObj As Cls2010VectorialObject

                Dim K As Integer = PPPSelectedAreasClc.Count
                For i = 1 To K
                    l_VObj = PPPSelectedAreasClc.Item(i)

                    HistScript &= "PPPSelectedAreasClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' The PNG format argument sets how image data inside the object is encoded in
                    ' the string.
                    HistScript &= "PPPSelectedAreasClc.(" & i & ").VObjDataString" & HistoryInfoStringValueSplitter & l_VObj.GetVObjDataToString(False, True, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter

                    ' The centers are stored apart from the data string and set again after
                    ' loading, so the rebuilt area sits at the recorded position.
                    HistScript &= "PPPSelectedAreasClc.(" & i & ").xCenter" & HistoryInfoStringValueSplitter & l_VObj.xCenter & HistoryInfoStringItemSplitter
                    HistScript &= "PPPSelectedAreasClc.(" & i & ").yCenter" & HistoryInfoStringValueSplitter & l_VObj.yCenter & HistoryInfoStringItemSplitter
                Next

            End If

        Else
            HistScript &= "PPPSelectedAreasClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If
        Return HistScript
    End Function
    ''' <summary>
    ''' Replaces the current selected areas with the recorded ones: existing areas are ungrouped and
    ''' cleared, then new objects are built from each data string and center and grouped again.
    ''' Example: a script with Count 3 yields three new objects and one CreateSelectAreaGroup call.
    ''' </summary>
    Private Sub RestoreSelectedAreasFromHistoryScript(ByVal l_SelectedAreasPropertiesScript As String, _
                                                      Optional ByVal RefreshScreen As Boolean = True)


        Dim i As Integer
        Dim RectNeedsRefreshing_IN_USE As Boolean = False

        ' AndAlso keeps Count from being read on a Nothing collection. Ungrouping comes before
        ' Clear so the old group is dissolved while its members are still listed.
        If (PPPSelectedAreasClc IsNot Nothing AndAlso PPPSelectedAreasClc.Count > 0) Then
            UnGroupSelectedAreas()
            PPPSelectedAreasClc.Clear()
        End If

        Dim l_HistScript As Collection
        PharsePPP_INFO_STRING(l_SelectedAreasPropertiesScript, l_HistScript)

        Dim l_TotalSelectedAreas As Integer = l_HistScript("PPPSelectedAreasClc.Count").FieldValue
        If (l_TotalSelectedAreas > 0) Then
            For i = 1 To l_TotalSelectedAreas
                Dim l_VObj As New Cls2010VectorialObject
                ' Each area is a new instance filled from its stored string, not a lookup of an
                ' existing layer.
                l_VObj.SetVObjDataFromString(l_HistScript("PPPSelectedAreasClc.(" & i & ").VObjDataString").FieldValue, False, False)
                l_VObj.xCenter = l_HistScript("PPPSelectedAreasClc.(" & i & ").xCenter").FieldValue
                l_VObj.yCenter = l_HistScript("PPPSelectedAreasClc.(" & i & ").yCenter").FieldValue
                PPPSelectedAreasClc.Add(l_VObj)
                l_VObj = Nothing

            Next
            ' The area group is created only when at least one area was restored; with Count 0 the
            ' selection is left empty and ungrouped.
            CreateSelectAreaGroup()
        End If


        l_HistScript = Nothing

        If (RefreshScreen) Then

            ' RefreshScreen is always True inside this branch, so the area refresh is asked to
            ' redraw.
            RefreshSelectAreaChange(RefreshScreen)
        End If


    End Sub
#End Region


End Class
