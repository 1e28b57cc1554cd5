' Serializes the active frame's layers and groups into flat key/value history strings and writes
' such strings back, for undo, redo and history. Each Get function starts with a header from
' CreatePPPInfoStrHeader. It then appends name/value pairs, joined by
' HistoryInfoStringValueSplitter and ended by HistoryInfoStringItemSplitter, with 1-based indexes
' built into the names. Each Restore sub parses a string with PharsePPP_INFO_STRING into a keyed
' collection, resizes the board and sets DPI. It then finds each layer and group by its stored key
' ID, not by position, and writes the saved values into it. The render-need pair also stores size,
' angle, clipping, curve points, line and outline widths and the alpha mask flag, and re-renders
' each layer's inner buffers. The no-render pair stores only centers, and a third Get function
' records the vectorial effects of the active object and the current selection.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports TelviNix.GlobalConsts
Imports TelviNix.MelmeRixCommonLib
Imports TelviNix.MelmeRixVectorialGrfLib
Imports TelviNix.MelmeRixGraphicsGeoLib
Imports System.Runtime.InteropServices
Imports Telerik.WinControls

Imports System.Text.RegularExpressions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



#Region "HISTORY FUNCS"

    ''' <summary>
    ''' Returns a script with the entire Image objects.
    ''' This function only uses a reduced amount of objects properties just for this specific storage objective.
    ''' </summary>
    Private Function GetEntireImageObjectsRenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim rString As String = ""
        ' Starts from a header built from the block name, a 1, and the same two splitters that
        ' every following pair uses.
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ' The type tag written here is the same text as in
        ' GetEntireImageObjectsNoRenderNeedPropertiesScript; the set of per-layer fields is what
        ' differs between the two scripts.
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter


        ' Frame size and DPI are written first, and the restore applies them before it changes any
        ' layer.
        rString = rString & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        rString = rString & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        rString = rString & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        ' The layer count comes before the per-layer entries; the restore reads it to know how
        ' many indexed keys to look up.
        rString = rString & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter
        Dim i_layer As Integer
        Dim l_Layer As Cls2010VectorialObject
        ' Indexes run from 1 to the count, matching GetLayerRef by index, and each index becomes
        ' part of the key names. For example, a layer 2 width of 150 gives
        ' PPPImageObjectsClc.(2).Width, the value splitter, 150, then the item splitter.
        For i_layer = 1 To PPPImgActiveFrame.GetLayersCount
            l_Layer = PPPImgActiveFrame.GetLayerRef(CLng(i_layer))
            ' The key ID is stored so the restore finds this same layer by ID, whatever index it
            ' has at that time.
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Layer.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Width" & HistoryInfoStringValueSplitter & CStr(l_Layer.Width) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Height" & HistoryInfoStringValueSplitter & CStr(l_Layer.Height) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter" & HistoryInfoStringValueSplitter & CStr(l_Layer.xCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter" & HistoryInfoStringValueSplitter & CStr(l_Layer.yCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Angle" & HistoryInfoStringValueSplitter & CStr(l_Layer.Angle) & HistoryInfoStringItemSplitter
            ' BorderClipings is stored as the nested string from its own GetClassDataToString,
            ' which the restore hands back to SetClassDataFromString.
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").BorderClipings" & HistoryInfoStringValueSplitter & l_Layer.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").CurveObjPointsString" & HistoryInfoStringValueSplitter & l_Layer.CurveObjPointsString & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").LineW" & HistoryInfoStringValueSplitter & CStr(l_Layer.LineW) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").ShapeOutlineW" & HistoryInfoStringValueSplitter & CStr(l_Layer.ShapeOutlineW) & HistoryInfoStringItemSplitter
            ' ToString gives True or False here, which CBool turns back into the flag on restore.
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & l_Layer.ObjectAlphaMaskEnabled.ToString() & HistoryInfoStringItemSplitter
        Next

        Dim GRP_i As Integer
        Dim l_Group As ClsGroupVObj
        ' Groups follow the layers with their own count, and they are fetched by 1-based index
        ' through GetGroupRefByIndex.
        rString = rString & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter
        For GRP_i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_Group = PPPImgActiveFrame.GetGroupRefByIndex(GRP_i)
            rString = rString & "Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Group.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            ' Each group's whole state is one nested string from GetGroupDataToString, restored
            ' later in a single SetClassDataFromString call.
            rString = rString & "Group.(" & CStr(GRP_i) & ").DataInfoStr" & HistoryInfoStringValueSplitter & l_Group.GetGroupDataToString() & HistoryInfoStringItemSplitter
            l_Group = Nothing
        Next

        Return rString
    End Function


    ''' <summary>
    ''' Restore Layer Vobjects and Groups items, but not Images itself
    ''' </summary>
    Private Sub RestoreEntireImageObjectsRenderNEEDPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        Dim RectPack As Rectangle
        Dim GRP_c As Long
        Dim GRP_i As Integer
        Dim RectPackInit As Boolean = False
        Dim l_PharseResults As Collection
        Dim Layers_c As Integer

        ' PharsePPP_INFO_STRING fills l_PharseResults with items keyed by field name.
        ' Collection.Item throws for an absent key, so the script must hold every key this sub
        ' reads, as written by GetEntireImageObjectsRenderNEEDPropertiesScript.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)

        Layers_c = CInt(l_PharseResults.Item("PPPImageObjectsClc.Count").FieldValue)

        ' The board is resized to the saved frame size before any layer is touched.
        PPPImgActiveFrame.AdjustBoardSize(CLng(l_PharseResults.Item("ActiveFrameWi").FieldValue), CLng(l_PharseResults.Item("ActiveFrameHe").FieldValue), 0, 0)
        DPI = CDbl(l_PharseResults.Item("DPI").FieldValue)

        Dim i_layer As Integer
        Dim l_Layer As Cls2010VectorialObject
        Dim i_Id As String
        ' With a saved count of zero the loop is skipped, and only frame size, DPI and groups are
        ' restored.
        If Layers_c > 0 Then
            For i_layer = 1 To Layers_c

                ' The saved key ID picks the live layer, so i_layer only selects which saved entry
                ' to read, not which layer in the frame is changed.
                i_Id = CStr(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID").FieldValue)

                l_Layer = PPPImgActiveFrame.GetLayerRef(i_Id)

                ' RectPack starts as the first layer's screen rectangle and is widened by each
                ' later one through GetTotalRect with AdditionalFrameBorderToRefresh. It is read
                ' before new values are set, so it covers where the layers were before the
                ' restore.
                If RectPackInit = False Then
                    RectPackInit = True
                    RectPack = l_Layer.Get_bmScreenRect
                Else
                    RectPack = GetTotalRect(RectPack, l_Layer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' All saved properties are assigned before the render call below, so the buffers
                ' are built from the restored state.
                l_Layer.Width = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Width").FieldValue)
                l_Layer.Height = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Height").FieldValue)
                l_Layer.xCenter = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter").FieldValue)
                l_Layer.yCenter = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter").FieldValue)
                l_Layer.Angle = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Angle").FieldValue)
                l_Layer.BorderClipings.SetClassDataFromString(CStr(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").BorderClipings").FieldValue))
                l_Layer.CurveObjPointsString = CStr(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").CurveObjPointsString").FieldValue)
                l_Layer.LineW = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").LineW").FieldValue)
                ' ShapeOutlineW is converted with CLng, while the other numeric fields use CDbl.
                l_Layer.ShapeOutlineW = CLng(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").ShapeOutlineW").FieldValue)
                l_Layer.ObjectAlphaMaskEnabled = CBool(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").ObjectAlphaMaskEnabled").FieldValue)

                ' Re-renders the layer's inner buffers in the normal render state so the restored
                ' size, angle, clipping, curve and widths take effect. The no-render restore has
                ' no such call.
                l_Layer.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                l_Layer = Nothing
            Next
        End If

        ' Groups are restored only after every layer has been updated and re-rendered.
        GRP_c = CLng(l_PharseResults.Item("Groups.Count").FieldValue)
        Dim l_Group As ClsGroupVObj


        Dim l_KeyID As String

        If GRP_c > 0 Then
            For GRP_i = 1 To GRP_c

                l_KeyID = CStr(l_PharseResults.Item("Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID").FieldValue)
                l_Group = PPPImgActiveFrame.GetGroupRef(l_KeyID)

                ' A saved group key with no matching group in the frame is skipped, so a deleted
                ' group does not stop the rest of the restore.
                If (Not l_Group Is Nothing) Then
                    l_Group.SetClassDataFromString(CStr(l_PharseResults.Item("Group.(" & CStr(GRP_i) & ").DataInfoStr").FieldValue), True, True)
                End If

                l_Group = Nothing
            Next
        End If

        l_PharseResults = Nothing

        ' With False, the control is not redrawn, so a caller can apply a script and refresh later
        ' itself.
        If RefreshScreen = True Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
        End If


    End Sub


    '''' Returns as a script the positions of all VObjects and the data of all groups
    Private Function GetEntireImageObjectsNoRenderNeedPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        ' Uses the same layout as GetEntireImageObjectsRenderNEEDPropertiesScript, but each layer
        ' carries only its key ID and center. That is the data needed to move layers without
        ' re-rendering them.
        Dim rString As String = ""
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter


        rString = rString & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        rString = rString & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        rString = rString & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        rString = rString & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter
        Dim i_layer As Integer
        Dim l_Layer As Cls2010VectorialObject
        ' Entries follow the frame's current index order, but the restore matches layers by key
        ' ID, so that order does not need to hold later.
        For i_layer = 1 To PPPImgActiveFrame.GetLayersCount
            l_Layer = PPPImgActiveFrame.GetLayerRef(CLng(i_layer))
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Layer.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter" & HistoryInfoStringValueSplitter & CStr(l_Layer.xCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter" & HistoryInfoStringValueSplitter & CStr(l_Layer.yCenter) & HistoryInfoStringItemSplitter
        Next

        Dim GRP_i As Integer
        Dim l_Group As ClsGroupVObj
        rString = rString & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter
        For GRP_i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_Group = PPPImgActiveFrame.GetGroupRefByIndex(GRP_i)
            rString = rString & "Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Group.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "Group.(" & CStr(GRP_i) & ").DataInfoStr" & HistoryInfoStringValueSplitter & l_Group.GetGroupDataToString() & HistoryInfoStringItemSplitter
            l_Group = Nothing
        Next

        Return rString
    End Function

    ''' <summary>
    ''' Applies a script from GetEntireImageObjectsNoRenderNeedPropertiesScript: it resizes the
    ''' board, sets DPI, moves each layer to its saved center and restores group data. It never
    ''' calls RenderObjectToInnerBuffers, because only positions change.
    ''' </summary>
    Private Sub RestoreEntireImageObjectsNoRenderNeedPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim RectPack As Rectangle
        Dim GRP_c As Long
        Dim GRP_i As Integer
        Dim RectPackInit As Boolean = False
        Dim l_PharseResults As Collection
        Dim Layers_c As Integer

        ' Uses the same parse and key rules as the render-need restore; a key missing from the
        ' script makes Collection.Item throw.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)

        Layers_c = CInt(l_PharseResults.Item("PPPImageObjectsClc.Count").FieldValue)
        PPPImgActiveFrame.AdjustBoardSize(CLng(l_PharseResults.Item("ActiveFrameWi").FieldValue), CLng(l_PharseResults.Item("ActiveFrameHe").FieldValue), 0, 0)

        DPI = CDbl(l_PharseResults.Item("DPI").FieldValue)

        Dim i_layer As Integer
        Dim l_Layer As Cls2010VectorialObject
        Dim i_Id As String
        If Layers_c > 0 Then
            For i_layer = 1 To Layers_c

                i_Id = CStr(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID").FieldValue)

                l_Layer = PPPImgActiveFrame.GetLayerRef(i_Id)

                If RectPackInit = False Then
                    RectPackInit = True
                    RectPack = l_Layer.Get_bmScreenRect
                Else
                    RectPack = GetTotalRect(RectPack, l_Layer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Only the center is written; width, height, angle and the other render properties
                ' keep their current values.
                l_Layer.xCenter = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter").FieldValue)
                l_Layer.yCenter = CDbl(l_PharseResults.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter").FieldValue)

                l_Layer = Nothing
            Next
        End If

        GRP_c = CLng(l_PharseResults.Item("Groups.Count").FieldValue)
        Dim l_Group As ClsGroupVObj


        Dim l_KeyID As String

        If GRP_c > 0 Then
            For GRP_i = 1 To GRP_c

                ' Groups are found by saved key ID as in the render-need restore, and unknown keys
                ' are skipped by the Nothing check below.
                l_KeyID = CStr(l_PharseResults.Item("Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID").FieldValue)
                l_Group = PPPImgActiveFrame.GetGroupRef(l_KeyID)

                If (Not l_Group Is Nothing) Then
                    l_Group.SetClassDataFromString(CStr(l_PharseResults.Item("Group.(" & CStr(GRP_i) & ").DataInfoStr").FieldValue), True, True)
                End If

                l_Group = Nothing
            Next
        End If

        l_PharseResults = Nothing

        ' FitAndRefreshCtl runs before RefreshAllTexts, the same order as in the render-need
        ' restore.
        If RefreshScreen = True Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
        End If


    End Sub

    ''' <summary>
    ''' FUNCTION FOR UNDO/REDO and HISTORY with IMAGE (PPPImgActiveFrame) child object support
    ''' </summary>
    Public Function GetSelectedObjectsVectorialEffectsPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        ' Records vectorial effects for undo and redo. It always stores the active object's key
        ' ID, and its effects only when nothing is selected or the caller asks for the active
        ' object alone. It then stores the key and effects of every selected object.
        Dim rString As String = ""
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsVectorialEffectsProperties" & HistoryInfoStringItemSplitter


        ' The active object's key ID is read with no Nothing check, so
        ' PPPImgActiveFrame_ActiveObject must be set before this call.
        rString = rString & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' With two objects selected and the flag False, RestoreProperties is No and only the two
        ' selected entries carry effects. With nothing selected it is Yes and the active object's
        ' effects are stored. With the flag True and a selection, both are written.
        If (Me.GetSelectedObjectsCount = 0) Or (GetONLYActiveSelectedObject_Script = True) Then
            rString = rString & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            rString = rString & "PPPImgActiveFrame_ActiveObject.VObjEffects" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VObjEffects.GetVObjEffectsDataToString(True) & HistoryInfoStringItemSplitter
        Else
            rString = rString & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' A Nothing selection collection is written as a count of 0, so the count key is present
        ' in every script from this function.
        If Not (Me.PPPSelectedObjectsClc Is Nothing) Then
            rString = rString & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(Me.PPPSelectedObjectsClc.Count) & HistoryInfoStringItemSplitter
            If Me.PPPSelectedObjectsClc.Count > 0 Then
                Dim i_selected As Integer
                Dim l_Vobj As Cls2010VectorialObject
                ' The selection is read by 1-based position, and each item is cast to
                ' Cls2010VectorialObject; that position becomes part of the key names.
                For i_selected = 1 To Me.PPPSelectedObjectsClc.Count

                    l_Vobj = CType(Me.PPPSelectedObjectsClc.Item(i_selected), Cls2010VectorialObject)

                    rString = rString & "PPPSelectedObjectsClc.(" & CStr(i_selected) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_Vobj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' The same GetVObjEffectsDataToString(True) call serves the active object and
                    ' each selected object, so all effect strings in the script share one form.
                    rString = rString & "PPPSelectedObjectsClc.(" & CStr(i_selected) & ").VObjEffects" & HistoryInfoStringValueSplitter & l_Vobj.VObjEffects.GetVObjEffectsDataToString(True) & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            rString = rString & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        Return rString
    End Function


#End Region

End Class
