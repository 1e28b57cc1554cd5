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
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter


        rString = rString & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        rString = rString & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        rString = rString & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        ' This count comes first so a reader knows how many numbered layer entries follow.
        rString = rString & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter
        Dim i_layer As Integer
        Dim N_reg_layer As Cls2010VectorialObject
        For i_layer = 1 To PPPImgActiveFrame.GetLayersCount
            N_reg_layer = PPPImgActiveFrame.GetLayerRef(CLng(i_layer))
            ' Each entry key names the layer by its 1-based position. For example,
            ' "PPPImageObjectsClc.(2).xCenter<HI_VAL>120.5<HI_ITM>" is the centre X of the second
            ' layer.
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & N_reg_layer.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Width" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.Width) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Height" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.Height) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.xCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.yCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").Angle" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.Angle) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").BorderClipings" & HistoryInfoStringValueSplitter & N_reg_layer.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").CurveObjPointsString" & HistoryInfoStringValueSplitter & N_reg_layer.CurveObjPointsString & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").LineW" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.LineW) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").ShapeOutlineW" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.ShapeOutlineW) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & N_reg_layer.ObjectAlphaMaskEnabled.ToString() & HistoryInfoStringItemSplitter
        Next

        Dim GRP_i As Integer
        Dim N_reg As ClsGroupVObj
        ' The group count precedes the numbered group entries, the same way the layer count
        ' precedes the layer entries.
        rString = rString & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter
        For GRP_i = 1 To PPPImgActiveFrame.GetGroupssCount
            N_reg = PPPImgActiveFrame.GetGroupRefByIndex(GRP_i)
            rString = rString & "Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & N_reg.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "Group.(" & CStr(GRP_i) & ").DataInfoStr" & HistoryInfoStringValueSplitter & N_reg.GetGroupDataToString() & HistoryInfoStringItemSplitter
            N_reg = Nothing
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
        Dim PPro As Collection
        Dim Layers_c As Integer

        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, PPro)

        ' Collection.Item throws when a key is absent, so every key the matching Get function
        ' writes must be present. A script from the centre-only writer lacks Width and the other
        ' render keys, so it cannot be passed to this restore.
        Layers_c = CInt(PPro.Item("PPPImageObjectsClc.Count").FieldValue)

        ' Board size and DPI are restored before any layer is touched.
        PPPImgActiveFrame.AdjustBoardSize(CLng(PPro.Item("ActiveFrameWi").FieldValue), CLng(PPro.Item("ActiveFrameHe").FieldValue), 0, 0)
        DPI = CDbl(PPro.Item("DPI").FieldValue)

        Dim i_layer As Integer
        Dim N_reg_layer As Cls2010VectorialObject
        Dim i_Id As String
        If Layers_c > 0 Then
            For i_layer = 1 To Layers_c

                ' Layers are found by their key ID, not by position. The number in the key only
                ' counts entries, so this restore never changes layer order, and every stored key
                ' must still name a layer in the frame.
                i_Id = CStr(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID").FieldValue)

                N_reg_layer = PPPImgActiveFrame.GetLayerRef(i_Id)

                If RectPackInit = False Then
                    RectPackInit = True
                    RectPack = N_reg_layer.Get_bmScreenRect
                Else
                    RectPack = GetTotalRect(RectPack, N_reg_layer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Numbers were written with CStr and are read back with CDbl or CLng, both under
                ' the current culture. A script must be restored under the culture it was written
                ' in.
                N_reg_layer.Width = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Width").FieldValue)
                N_reg_layer.Height = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Height").FieldValue)
                N_reg_layer.xCenter = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter").FieldValue)
                N_reg_layer.yCenter = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter").FieldValue)
                N_reg_layer.Angle = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").Angle").FieldValue)
                N_reg_layer.BorderClipings.SetClassDataFromString(CStr(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").BorderClipings").FieldValue))
                N_reg_layer.CurveObjPointsString = CStr(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").CurveObjPointsString").FieldValue)
                N_reg_layer.LineW = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").LineW").FieldValue)
                N_reg_layer.ShapeOutlineW = CLng(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").ShapeOutlineW").FieldValue)
                N_reg_layer.ObjectAlphaMaskEnabled = CBool(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").ObjectAlphaMaskEnabled").FieldValue)

                ' Width, height, angle, clipping, curve points and line widths change the rendered
                ' look, so the inner buffers are rebuilt here. The centre-only restore below skips
                ' this step.
                N_reg_layer.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                N_reg_layer = Nothing
            Next
        End If

        GRP_c = CLng(PPro.Item("Groups.Count").FieldValue)
        Dim N_reg As ClsGroupVObj


        Dim tS As String

        If GRP_c > 0 Then
            For GRP_i = 1 To GRP_c

                tS = CStr(PPro.Item("Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID").FieldValue)
                N_reg = PPPImgActiveFrame.GetGroupRef(tS)

                ' A group whose key no longer exists in the frame is skipped, and its stored data
                ' is ignored.
                If (Not N_reg Is Nothing) Then
                    N_reg.SetClassDataFromString(CStr(PPro.Item("Group.(" & CStr(GRP_i) & ").DataInfoStr").FieldValue), True, True)
                End If

                N_reg = Nothing
            Next
        End If

        PPro = Nothing

        ' With RefreshScreen False nothing is redrawn and the texts are not refreshed, so the
        ' caller must do it.
        If RefreshScreen = True Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
        End If


    End Sub


    '''' Returns as a script the positions of all VObjects and the data of all groups
    Private Function GetEntireImageObjectsNoRenderNeedPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim rString As String = ""
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter


        rString = rString & "ActiveFrameWi" & HistoryInfoStringValueSplitter & CStr(ActiveFrameWidthPx) & HistoryInfoStringItemSplitter
        rString = rString & "ActiveFrameHe" & HistoryInfoStringValueSplitter & CStr(ActiveFrameHeightPx) & HistoryInfoStringItemSplitter
        rString = rString & "DPI" & HistoryInfoStringValueSplitter & CStr(DPI) & HistoryInfoStringItemSplitter

        rString = rString & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetLayersCount) & HistoryInfoStringItemSplitter
        Dim i_layer As Integer
        Dim N_reg_layer As Cls2010VectorialObject
        For i_layer = 1 To PPPImgActiveFrame.GetLayersCount
            N_reg_layer = PPPImgActiveFrame.GetLayerRef(CLng(i_layer))
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & N_reg_layer.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.xCenter) & HistoryInfoStringItemSplitter
            rString = rString & "PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter" & HistoryInfoStringValueSplitter & CStr(N_reg_layer.yCenter) & HistoryInfoStringItemSplitter
        Next

        Dim GRP_i As Integer
        Dim N_reg As ClsGroupVObj
        rString = rString & "Groups.Count" & HistoryInfoStringValueSplitter & CStr(PPPImgActiveFrame.GetGroupssCount) & HistoryInfoStringItemSplitter
        For GRP_i = 1 To PPPImgActiveFrame.GetGroupssCount
            N_reg = PPPImgActiveFrame.GetGroupRefByIndex(GRP_i)
            rString = rString & "Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & N_reg.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            rString = rString & "Group.(" & CStr(GRP_i) & ").DataInfoStr" & HistoryInfoStringValueSplitter & N_reg.GetGroupDataToString() & HistoryInfoStringItemSplitter
            N_reg = Nothing
        Next

        Return rString
    End Function

    Private Sub RestoreEntireImageObjectsNoRenderNeedPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim RectPack As Rectangle
        Dim GRP_c As Long
        Dim GRP_i As Integer
        Dim RectPackInit As Boolean = False
        Dim PPro As Collection
        Dim Layers_c As Integer

        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, PPro)

        Layers_c = CInt(PPro.Item("PPPImageObjectsClc.Count").FieldValue)
        PPPImgActiveFrame.AdjustBoardSize(CLng(PPro.Item("ActiveFrameWi").FieldValue), CLng(PPro.Item("ActiveFrameHe").FieldValue), 0, 0)

        DPI = CDbl(PPro.Item("DPI").FieldValue)

        Dim i_layer As Integer
        Dim N_reg_layer As Cls2010VectorialObject
        Dim i_Id As String
        If Layers_c > 0 Then
            For i_layer = 1 To Layers_c

                i_Id = CStr(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").VobjInnerCollection_KeyID").FieldValue)

                N_reg_layer = PPPImgActiveFrame.GetLayerRef(i_Id)

                If RectPackInit = False Then
                    RectPackInit = True
                    RectPack = N_reg_layer.Get_bmScreenRect
                Else
                    RectPack = GetTotalRect(RectPack, N_reg_layer.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Only the centre is set, and no re-render follows.
                N_reg_layer.xCenter = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").xCenter").FieldValue)
                N_reg_layer.yCenter = CDbl(PPro.Item("PPPImageObjectsClc.(" & CStr(i_layer) & ").yCenter").FieldValue)

                N_reg_layer = Nothing
            Next
        End If

        GRP_c = CLng(PPro.Item("Groups.Count").FieldValue)
        Dim N_reg As ClsGroupVObj


        Dim tS As String

        If GRP_c > 0 Then
            For GRP_i = 1 To GRP_c

                tS = CStr(PPro.Item("Group.(" & CStr(GRP_i) & ").GroupInnerCollection_KeyID").FieldValue)
                N_reg = PPPImgActiveFrame.GetGroupRef(tS)

                If (Not N_reg Is Nothing) Then
                    N_reg.SetClassDataFromString(CStr(PPro.Item("Group.(" & CStr(GRP_i) & ").DataInfoStr").FieldValue), True, True)
                End If

                N_reg = Nothing
            Next
        End If

        PPro = Nothing

        If RefreshScreen = True Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
        End If


    End Sub

    ''' <summary>
    ''' FUNCTION FOR UNDO/REDO and HISTORY with IMAGE (PPPImgActiveFrame) child object support
    ''' </summary>
    Public Function GetSelectedObjectsVectorialEffectsPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim rString As String = ""
        rString = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        rString = rString & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsVectorialEffectsProperties" & HistoryInfoStringItemSplitter


        ' The active object's key is always written, so PPPImgActiveFrame_ActiveObject must be set
        ' before this is called.
        rString = rString & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' The active object's effects are stored only when nothing is selected or when the caller
        ' asks for the active object alone. The Yes/No flag tells a reader whether the VObjEffects
        ' entry that follows exists.
        If (Me.GetSelectedObjectsCount = 0) Or (GetONLYActiveSelectedObject_Script = True) Then
            rString = rString & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            rString = rString & "PPPImgActiveFrame_ActiveObject.VObjEffects" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VObjEffects.GetVObjEffectsDataToString(True) & HistoryInfoStringItemSplitter
        Else
            rString = rString & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' The selected objects are written even when GetONLYActiveSelectedObject_Script is True.
        If Not (Me.PPPSelectedObjectsClc Is Nothing) Then
            rString = rString & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & CStr(Me.PPPSelectedObjectsClc.Count) & HistoryInfoStringItemSplitter
            If Me.PPPSelectedObjectsClc.Count > 0 Then
                Dim i_selected As Integer
                Dim N_reg As Cls2010VectorialObject
                For i_selected = 1 To Me.PPPSelectedObjectsClc.Count

                    ' Each item must be a Cls2010VectorialObject, or CType throws.
                    N_reg = CType(Me.PPPSelectedObjectsClc.Item(i_selected), Cls2010VectorialObject)

                    rString = rString & "PPPSelectedObjectsClc.(" & CStr(i_selected) & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & N_reg.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    rString = rString & "PPPSelectedObjectsClc.(" & CStr(i_selected) & ").VObjEffects" & HistoryInfoStringValueSplitter & N_reg.VObjEffects.GetVObjEffectsDataToString(True) & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ' With no selection collection a count of 0 is still written, so a reader always finds
            ' the Count key.
            rString = rString & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        Return rString
    End Function


#End Region

End Class
