' Saves and restores the centre position, fill opacity, visibility, mask lock mode and blend mode
' of the selected objects and the active object, along with the data of the groups those objects
' belong to. GetSelectedObjectsNoRenderNeedPropertiesScript writes these values as named items in
' the history info-string format. RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript
' parses such a string and writes the values back to layers found by key ID. It then makes the
' saved object active again, reloads the group data and redraws the affected screen area. Both
' methods must use exactly the same item names, including the 1-based indexes in names such as
' PPPSelectedObjectsClc.(2).xCenter.
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports TelviNix.GongShell_Vs

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds one history record as text, so a later undo or redo can hand it to
    ''' RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript. The record holds the active
    ''' object's key, then each selected object, then each group involved.
    ''' </summary>
    Private Function GetSelectedObjectsNoRenderNeedPropertiesScript() As String
        GetSelectedObjectsNoRenderNeedPropertiesScript = ""

        ' The header goes first and replaces the empty start value. Every item after it is
        ' appended as name, value splitter, value, item splitter.
        GetSelectedObjectsNoRenderNeedPropertiesScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        GetSelectedObjectsNoRenderNeedPropertiesScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' When nothing is selected, the active object's own properties are saved. Otherwise only
        ' its key is kept, and the "No" flag tells the restore to reactivate it without changing
        ' its properties.
        If GetSelectedObjectsCount() = 0 Then
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.xCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.xCenter & HistoryInfoStringItemSplitter
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.yCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.yCenter & HistoryInfoStringItemSplitter
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.FillOpacity" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillOpacity & HistoryInfoStringItemSplitter
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.Visible" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Visible.ToString & HistoryInfoStringItemSplitter
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.MaskLockMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.MaskLockMode & HistoryInfoStringItemSplitter
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.BlendMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.BlendMode & HistoryInfoStringItemSplitter
        Else
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        Dim c As Integer
        Dim aLayer As Cls2010VectorialObject

        ' Count is always written, as 0 when the collection is Nothing, because the restore reads
        ' it without checking whether it exists.
        If Not PPPSelectedObjectsClc Is Nothing Then

            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                ' The collection is 1-based, and the same c becomes the index inside the item
                ' names. For example, the second object's opacity is stored as
                ' PPPSelectedObjectsClc.(2).FillOpacity.
                For c = 1 To PPPSelectedObjectsClc.Count

                    aLayer = PPPSelectedObjectsClc(c)

                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & aLayer.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").xCenter" & HistoryInfoStringValueSplitter & aLayer.xCenter & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").yCenter" & HistoryInfoStringValueSplitter & aLayer.yCenter & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").FillOpacity" & HistoryInfoStringValueSplitter & aLayer.FillOpacity & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").Visible" & HistoryInfoStringValueSplitter & aLayer.Visible.ToString & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").MaskLockMode" & HistoryInfoStringValueSplitter & aLayer.MaskLockMode & HistoryInfoStringItemSplitter
                    GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.(" & c & ").BlendMode" & HistoryInfoStringValueSplitter & aLayer.BlendMode & HistoryInfoStringItemSplitter

                Next

            End If

        Else
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter
        End If

        If Not PPPSelectedObjectsClc Is Nothing Then
        ' Selects only the selected objects whose key is a group key and reduces them to distinct
        ' group numbers. Selected keys whose last group numbers are 5, 5 and 8 give two entries, 5
        ' and 8.
        Dim Groups = From Group In PPPSelectedObjectsClc Where IsGroupKey(Group.VobjInnerCollection_KeyID) = True Group By SupG = GetLastGroupKeyIDASNumber(Group.VobjInnerCollection_KeyID) Into Objcts = Group Select SupG

        GetSelectedObjectsNoRenderNeedPropertiesScript &= "Groups.Count" & HistoryInfoStringValueSplitter & Groups.Count & HistoryInfoStringItemSplitter

        ' c is reused as a new 1-based counter for the Group.(c) item names, starting again from
        ' 0.
        If Groups.Count > 0 Then

            Dim o_Clc2Group As ClsGroupVObj
            c = 0

            For Each o_Group In Groups
                c += 1

                ' The group number from the query is used to look up the group object in the
                ' active frame.
                o_Clc2Group = PPPImgActiveFrame.GetGroupRef(o_Group)

                GetSelectedObjectsNoRenderNeedPropertiesScript &= "Group.(" & c & ").GroupClassID" & HistoryInfoStringValueSplitter & o_Clc2Group.GroupClassID & HistoryInfoStringItemSplitter
                ' The group's whole state is stored as one string. On restore,
                ' SetClassDataFromString reads it back.
                GetSelectedObjectsNoRenderNeedPropertiesScript &= "Group.(" & c & ").DataInfoStr" & HistoryInfoStringValueSplitter & o_Clc2Group.GetGroupDataToString & HistoryInfoStringItemSplitter

                o_Clc2Group = Nothing
            Next

        End If
        Else
            ' A count of 0 is written here too, so that the restore always finds the Groups.Count
            ' item.
            GetSelectedObjectsNoRenderNeedPropertiesScript &= "Groups.Count" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter
        End If

    End Function

    ''' <summary>
    ''' Reverses GetSelectedObjectsNoRenderNeedPropertiesScript. It collects one rectangle covering
    ''' every touched object both before and after its values change, so that the following partial
    ''' refresh erases old positions and draws new ones. Every layer key saved for the selection
    ''' must still exist in PPPImgActiveFrame.
    ''' </summary>
    Private Sub RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        Dim o_ObjectsBound As Rectangle
        Dim SelectedGroupsCount As Long, z As Integer
        Dim PPPImgActiveFrame_ActiveObjectKID As String
        Dim isFirstCyc As Boolean = False

        Dim l_FieldsValuesClc As Collection = Nothing
        ' Fills l_FieldsValuesClc with the parsed items, which are then read by the exact names
        ' the save method wrote.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_FieldsValuesClc)

        PPPImgActiveFrame_ActiveObjectKID = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        Dim LastObjectsCount As Integer = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.Count").FieldValue

        If LastObjectsCount > 0 Then
            Dim aLayer As Cls2010VectorialObject
            Dim SelKeyId As String
            For c As Integer = 1 To LastObjectsCount
                SelKeyId = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").VobjInnerCollection_KeyID").FieldValue
                aLayer = PPPImgActiveFrame.GetLayerRef(SelKeyId)

                ' The first rectangle starts the bound. Each later one is merged into it through
                ' GetTotalRect with the extra refresh border.
                If isFirstCyc = False Then
                    isFirstCyc = True
                    o_ObjectsBound = aLayer.Get_bmScreenRect
                Else
                    ' This is the rectangle before the new values are applied, so the object's old
                    ' screen area is included in the refresh.
                    o_ObjectsBound = GetTotalRect(o_ObjectsBound, aLayer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                aLayer.xCenter = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").xCenter").FieldValue
                aLayer.yCenter = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").yCenter").FieldValue
                aLayer.FillOpacity = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").FillOpacity").FieldValue
                aLayer.Visible = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").Visible").FieldValue
                aLayer.MaskLockMode = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").MaskLockMode").FieldValue
                aLayer.BlendMode = l_FieldsValuesClc.Item("PPPSelectedObjectsClc.(" & c & ").BlendMode").FieldValue
                ' Merging again after the assignments adds the object's new screen area, for
                ' example after xCenter has moved it.
                o_ObjectsBound = GetTotalRect(o_ObjectsBound, aLayer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                aLayer = Nothing
            Next
        End If

        Dim KeyID As String
        ' Searches the frame's layers by key, because SetActiveObjectByIndex needs the layer's
        ' position and not its key.
        For i As Integer = 1 To PPPImgActiveFrame.GetLayersCount
            KeyID = PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID
            If KeyID = PPPImgActiveFrame_ActiveObjectKID Then

                ' The active object's area is merged into the same bound. isFirstCyc carries over
                ' from the selection loop, so it starts the bound only when no selected objects
                ' were restored.
                Dim aLayer As Cls2010VectorialObject = SetActiveObjectByIndex(i, False, True)

                If isFirstCyc = False Then
                    isFirstCyc = True
                    o_ObjectsBound = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect
                Else
                    o_ObjectsBound = GetTotalRect(o_ObjectsBound, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' A "No" record, written when objects were selected, leaves the active object
                ' reactivated with its current properties.
                If l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For

                aLayer.xCenter = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.xCenter").FieldValue
                aLayer.yCenter = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.yCenter").FieldValue
                aLayer.FillOpacity = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.FillOpacity").FieldValue
                aLayer.Visible = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.Visible").FieldValue
                aLayer.MaskLockMode = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.MaskLockMode").FieldValue
                aLayer.BlendMode = l_FieldsValuesClc.Item("PPPImgActiveFrame_ActiveObject.BlendMode").FieldValue
                o_ObjectsBound = GetTotalRect(o_ObjectsBound, aLayer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                aLayer = Nothing

                ' Only one layer can match the key, so the search stops at the first match.
                Exit For

            End If
        Next i

        ' If the saved key matches no layer, the bound keeps whatever the selection loop built. If
        ' nothing was restored at all, it stays an empty Rectangle.
        SelectedGroupsCount = l_FieldsValuesClc.Item("Groups.Count").FieldValue
        If SelectedGroupsCount > 0 Then

            Dim o_Group As ClsGroupVObj
            Dim o_GroupKeyID As Long


            For z = 1 To SelectedGroupsCount

                o_GroupKeyID = l_FieldsValuesClc.Item("Group.(" & z & ").GroupClassID").FieldValue
                o_Group = PPPImgActiveFrame.GetGroupRef(o_GroupKeyID)

                ' A group that no longer exists in the frame is skipped rather than restored.
                If Not o_Group Is Nothing Then
                    o_Group.SetClassDataFromString(l_FieldsValuesClc.Item("Group.(" & z & ").DataInfoStr").FieldValue, False, False)
                End If

                o_Group = Nothing
            Next z

        End If

        l_FieldsValuesClc = Nothing

        ' Callers that apply several records in a row can pass False and redraw once at the end.
        If RefreshScreen Then
            If Not l_HistoryFullViewRefreshMode Then
                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                ' The old displayed image is disposed only when it is not the buffer itself, since
                ' the buffer is kept and cloned again right after.
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                ' The view gets its own copy of the buffer, so redrawing part of the view does not
                ' share the buffer object.
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                ' Only the merged bound, clipped to the visible view, is redrawn.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(o_ObjectsBound), False)
            Else
                ' In full-view history refresh mode, the collected bound is ignored and the whole
                ' view is redrawn.
                RefresfALLViewRect(False, True, False)
            End If
        End If
    End Sub

End Class
