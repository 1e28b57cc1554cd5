' Builds and replays undo/redo history scripts. Each Get function turns object state into a
' key/value string: a header from CreatePPPInfoStrHeader, then entries written as name,
' HistoryInfoStringValueSplitter, value, HistoryInfoStringItemSplitter. The matching Restore sub
' parses that string with PharsePPP_INFO_STRING and reads the entries back by the same names, so
' each script must go to the restore routine paired with the Get that built it. There are three
' pairs: full data of the selection and active object; full data of every image object plus board
' size, DPI and selected-area center; and fill and mask pixel areas clipped to a screen rectangle.
' Each restore finds objects by their saved VobjInnerCollection_KeyID, applies the data,
' re-renders their inner buffers, then refreshes the view.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Class_UndoRedoPart1"




#Region "UndoRedo Engine"


    ''' <summary>
    ''' Serializes the full data of the selected objects, or of the active object alone, into a
    ''' history script. RestoreSelectedObjects_FULLDATA_RenderNEEDPropertiesFromHistoryScript reads
    ''' it back, and every key written here is a name that routine looks up.
    ''' </summary>
    Private Function GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript = ""
        GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        ' Tags the script kind; the value is a fixed text and holds no object data.
        GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        'vartav ke RenderObject-e.. u...

        GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' With no selection, or when only the active object is asked for, the active object's full
        ' data is saved and flagged "Yes". Otherwise only its key is stored, flagged "No", so
        ' restore reselects it without changing its data.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_Script Then

            GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            ' Both flags carry the same key layout: the data entry exists only under "Yes", and
            ' restore leaves the loop before reading it when the flag is not "Yes".
            GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPImgActiveFrame_ActiveObject.GetVObjDataToString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter
        Else
            GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        ' The count entry is written in both branches (as "0" when the collection is Nothing), so
        ' restore's lookup of "PPPSelectedObjectsClc.Count" always finds a value.
        If PPPSelectedObjectsClc IsNot Nothing Then
            GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then

                Dim LVobj As Cls2010VectorialObject

                ' Collection indices are 1-based and each index is built into the key names, e.g.
                ' the second object gives "PPPSelectedObjectsClc.(2).VobjInnerCollection_KeyID"
                ' and "PPPSelectedObjectsClc.(2).GetVObjDataToString".
                For i = 1 To PPPSelectedObjectsClc.Count
                    LVobj = PPPSelectedObjectsClc(i)

                    GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & LVobj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedObjectsClc.(" & i & ").GetVObjDataToString" & HistoryInfoStringValueSplitter & LVobj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter
                Next

            End If
        Else
            GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

    End Function

    ''' <summary>
    ''' Replays a script from GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript. It restores
    ''' each listed object, reselects the saved active object, and grows one rectangle over all
    ''' touched objects so only that part of the view needs redrawing.
    ''' </summary>
    Private Sub RestoreSelectedObjects_FULLDATA_RenderNEEDPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim TotalRefreshRect As Rectangle
        ' Marks whether TotalRefreshRect has been seeded yet. The first rectangle is taken as is,
        ' and later ones are merged in through GetTotalRect with the
        ' AdditionalFrameBorderToRefresh margin.
        Dim CollectFirstRectItems As Boolean = False

        Dim l_PharseResults As Collection
        Call PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)


        Dim l_ActiveSelectedObjectKEY As String = l_PharseResults("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        ' The stored count is text, turned into an Integer here; "0" skips the object loop.
        Dim l_InfoSelectedObjectCount As Integer = l_PharseResults("PPPSelectedObjectsClc.Count").FieldValue


        If l_InfoSelectedObjectCount > 0 Then

            Dim l_KEY As String
            Dim l_VObj As Cls2010VectorialObject

            For i = 1 To l_InfoSelectedObjectCount

                l_KEY = l_PharseResults("PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                ' The object is found by its stored key, not by its position in the list.
                l_VObj = PPPImgActiveFrame.GetLayerRef(l_KEY)

                If CollectFirstRectItems = False Then
                    CollectFirstRectItems = True

                    ' The screen rectangle is read before the saved data is applied to the object.
                    TotalRefreshRect = l_VObj.Get_bmScreenRect
                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, l_VObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Data is applied first and the inner buffers are rendered second, so the buffers
                ' reflect the restored state before the view is redrawn.
                l_VObj.SetVObjDataFromString(l_PharseResults("PPPSelectedObjectsClc.(" & i & ").GetVObjDataToString").FieldValue, False, False)
                Call l_VObj.RenderObjectToInnerBuffers(, True, Nothing, False)
                l_VObj = Nothing
            Next

        End If

        Dim l_CurrentVobjKEY As String
        'detactead active object
        Dim l_layer As Integer

        ' SetActiveObjectByIndex takes a layer index, so the layers are scanned for the one whose
        ' key matches the saved active key. If none matches, the active object stays as it is and
        ' no rectangle is added.
        For l_layer = 1 To CInt(PPPImgActiveFrame.GetLayersCount)
            l_CurrentVobjKEY = PPPImgActiveFrame.GetLayerRef(l_layer).VobjInnerCollection_KeyID

            If l_CurrentVobjKEY = l_ActiveSelectedObjectKEY Then
                ' The With block works on the object returned by SetActiveObjectByIndex. Its
                ' rectangle joins the refresh area even when the flag later stops the data
                ' restore.
                With SetActiveObjectByIndex(l_layer, False, True)
                    If CollectFirstRectItems = False Then
                        CollectFirstRectItems = True

                        TotalRefreshRect = PPPImgActiveFrame.GetLayerRef(l_layer).Get_bmScreenRect
                    Else
                        TotalRefreshRect = GetTotalRect(TotalRefreshRect, PPPImgActiveFrame.GetLayerRef(l_layer).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If


                    'agar active object entehai kole editor nabayad kolan aan tagheer dade beshe
                    If l_PharseResults("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For

                    ' Reached only when the flag is "Yes", which is the only case where the
                    ' generator wrote this data entry.
                    .SetVObjDataFromString(l_PharseResults("PPPImgActiveFrame_ActiveObject.GetVObjDataToString").FieldValue, False, False)
                    Call .RenderObjectToInnerBuffers(, True, Nothing, False)
                End With
                ' Stops at the first layer with a matching key.
                Exit For
            End If
        Next l_layer

        l_PharseResults = Nothing

        If RefreshScreen Then
            ' Full-view mode redraws everything. Otherwise the view image is replaced and only the
            ' merged rectangle is redrawn.
            If l_HistoryFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False)
            Else
                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                ' The old image is disposed only when it is not the buffer itself. The PictureBox
                ' then gets a Clone, so it never holds PicImgV_Image_Buffer directly.
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                ' The merged rectangle is clipped to the visible view first. If no object was
                ' found, it is still the default empty Rectangle.
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRefreshRect), False)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Serializes the whole frame for history: board width and height, DPI, the selected-area group
    ''' center, and the key and full data of every image object. It is read back by
    ''' RestoreEntireObjects_FULLDATA_RenderNEEDPropertiesScript.
    ''' </summary>
    Private Function GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript() As String
        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript = ""
        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_EntireObjects_FULLDATA_RenderNEEDPropertiesScript" & HistoryInfoStringItemSplitter

        'vartav ke RenderObject-e.. u...

        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        'masales ke eshan area shon taghir nakone
        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter
        ' Numbers are written with the & operator and read back with CDbl/CInt/implicit
        ' conversion. Both use the current culture, so a script replays the same way under the
        ' culture it was written in.
        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter

        ' Without a selected area the center is written as 0,0, so both center keys are always
        ' present in the script.
        If SelectedArea Then

            GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedAreas_Group.xCenter" & HistoryInfoStringValueSplitter & PPPSelectedAreas_Group.xCenter & HistoryInfoStringItemSplitter
            GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedAreas_Group.yCenter" & HistoryInfoStringValueSplitter & PPPSelectedAreas_Group.yCenter & HistoryInfoStringItemSplitter
        Else

            GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedAreas_Group.xCenter" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter
            GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "PPPSelectedAreas_Group.yCenter" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter
        End If

        GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "ImageObjectsCount" & HistoryInfoStringValueSplitter & ImageObjectsCount & HistoryInfoStringItemSplitter

        If ImageObjectsCount > 0 Then

            Dim LVobj As Cls2010VectorialObject

            ' Objects are listed by layer position 1..ImageObjectsCount, using the same key
            ' pattern as the selection script but with the "ImageObject.(i)" prefix.
            For i As Integer = 1 To ImageObjectsCount
                LVobj = GetLayerVObjRef(i)

                GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "ImageObject.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & LVobj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript &= "ImageObject.(" & i & ").GetVObjDataToString" & HistoryInfoStringValueSplitter & LVobj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True) & HistoryInfoStringItemSplitter
            Next

        End If

    End Function

    ''' <summary>
    ''' Replays an entire-frame script. It resizes the board, sets DPI, restores and re-renders each
    ''' stored object, moves the selected-area group back to its saved center, refreshes the group
    ''' members, and finally refits the whole control.
    ''' </summary>
    Private Sub RestoreEntireObjects_FULLDATA_RenderNEEDPropertiesScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim TotalRefreshRect As Rectangle
        Dim CollectFirstRectItems As Boolean = False


        Dim l_PharseResults As Collection
        Call PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)

        ' The board is resized to the saved pixel size before any object data is applied.
        Call PPPImgActiveFrame.AdjustBoardSize(l_PharseResults("ActiveFrameWi").FieldValue, l_PharseResults("ActiveFrameHe").FieldValue, 0.0, 0.0)

        DPI = CDbl(l_PharseResults("DPI").FieldValue)


        Dim LimgObjCount As Integer = CInt(l_PharseResults("ImageObjectsCount").FieldValue)


        If LimgObjCount > 0 Then
            Dim LObjKey As String
            Dim LObj As Cls2010VectorialObject

            ' Objects are found again by stored key through GetLayerRef, so each one matches the
            ' same object rather than whatever now sits at index i.
            For i = 1 To LimgObjCount

                LObjKey = l_PharseResults("ImageObject.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                LObj = PPPImgActiveFrame.GetLayerRef(LObjKey)
                If CollectFirstRectItems = False Then
                    CollectFirstRectItems = True

                    TotalRefreshRect = LObj.Get_bmScreenRect
                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, LObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Each object is re-rendered right after its data is set, as in the selection
                ' restore.
                LObj.SetVObjDataFromString(l_PharseResults("ImageObject.(" & i & ").GetVObjDataToString").FieldValue, False, False)
                Call LObj.RenderObjectToInnerBuffers(, True, Nothing, False)
                LObj = Nothing

            Next
        End If

        ' v stage zir ke saekht mojadad bayad label haye Area ra pozit konim

        If SelectedArea Then
            Dim Lxcent As Single
            Dim Lycent As Single


            ' The stored center text is turned into Single values for the move below.
            Lxcent = l_PharseResults("PPPSelectedAreas_Group.xCenter").FieldValue
            Lycent = l_PharseResults("PPPSelectedAreas_Group.yCenter").FieldValue

            ' The move is a delta from the current center to the saved one: -(current - saved).
            ' E.g. current xCenter 120 and saved 100 give -(120 - 100) = -20, bringing the center
            ' back to 100.
            Call MoveSelectedAreaGroupCenterByXY(-(PPPSelectedAreas_Group.xCenter - Lxcent), -(PPPSelectedAreas_Group.yCenter - Lycent), False)
        End If


        l_PharseResults = Nothing


        ' Group members are refreshed whether or not the screen is refreshed.
        Call RefreshAllAciveFrameGroupsMembers()

        If RefreshScreen Then
            ' This restore refits and redraws the whole control instead of redrawing a merged
            ' rectangle.
            Call FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Decides whether an object overlaps a screen rectangle and, if so, sets ObjAreaRect to that
    ''' overlap in the object's own bitmap coordinates, clipped to the object's width and height. It
    ''' returns False and leaves ObjAreaRect unchanged for invisible objects, objects flagged
    ''' ObjectNeedRasterizeBeforeRasterChange, or objects with no overlap.
    ''' </summary>
    Private Function GetObjectBitmapAreaToSave_Rect(ByRef l_VObj As Cls2010VectorialObject, ByVal ScreenAreaRect As Rectangle, ByRef ObjAreaRect As Rectangle) As Boolean
        'chon bayad x va y ra manfi ham khor dad pas na z zasht ast na us


        GetObjectBitmapAreaToSave_Rect = False

        ' The overlap test uses inclusive edges, so rectangles that only touch still count.
        If l_VObj.ObjectNeedRasterizeBeforeRasterChange = False And l_VObj.Visible And l_VObj.bmScreenLeft <= ScreenAreaRect.Right And l_VObj.bmScreenRight >= ScreenAreaRect.Left And l_VObj.bmScreenTop <= ScreenAreaRect.Bottom And l_VObj.bmScreenBottom >= ScreenAreaRect.Top Then

            ObjAreaRect = New Rectangle

            'chera reverse nashe
            ObjAreaRect.Width = ScreenAreaRect.Width
            ObjAreaRect.Height = ScreenAreaRect.Height

            ' Moves from screen to object coordinates by taking off the object's screen origin and
            ' its TotalSurfaceSecurityBorder. The result can be negative when the screen rectangle
            ' starts left of or above the object.
            ObjAreaRect.X = ScreenAreaRect.X - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder
            ObjAreaRect.Y = ScreenAreaRect.Y - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder
            'chra avale kar makane koscentar shode ra entekhab energy kardim tol mmohazat...

            If ObjAreaRect.X < 0 Then

                ' Clipping example: screen X 50, width 100, bmScreenLeft 80, border 5 gives X = 50
                ' - 80 - 5 = -35, so the width drops to 65 and X becomes 0. With bmScreenWidth 40,
                ' the next check then cuts the width to 40.
                ObjAreaRect.Width = ObjAreaRect.Width - Math.Abs(ObjAreaRect.X)
                ObjAreaRect.X = 0
            End If
            'set width


            If ObjAreaRect.X + ObjAreaRect.Width > l_VObj.bmScreenWidth Then
                ObjAreaRect.Width = l_VObj.bmScreenWidth - ObjAreaRect.X
            End If


            ' The same clipping is applied vertically against bmScreenHeight.
            If ObjAreaRect.Y < 0 Then
                ObjAreaRect.Height = ObjAreaRect.Height - Math.Abs(ObjAreaRect.Y)
                ObjAreaRect.Y = 0
            End If


            If ObjAreaRect.Y + ObjAreaRect.Height > l_VObj.bmScreenHeight Then
                ObjAreaRect.Height = l_VObj.bmScreenHeight - ObjAreaRect.Y
            End If

            GetObjectBitmapAreaToSave_Rect = True
        End If

    End Function

    ''' <summary>
    ''' Saves the fill-image and mask pixels under a screen rectangle for the active object, or for
    ''' each selected object, so a raster edit inside that area can be undone. SavePicArea and
    ''' SaveMaskArea let the caller leave either part empty.
    ''' </summary>
    Private Function GetSelectedObjectsRasterizedScreenAreaScript(ByVal ScreenAreaRect As Rectangle, Optional GetONLYActiveSelectedObject As Boolean = False, Optional SavePicArea As Boolean = True, Optional SaveMaskArea As Boolean = True) As String
        GetSelectedObjectsRasterizedScreenAreaScript = ""
        GetSelectedObjectsRasterizedScreenAreaScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        GetSelectedObjectsRasterizedScreenAreaScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter

        'vartav ke RenderObject-e.. u...

        GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Reused for every object. It is read only after GetObjectBitmapAreaToSave_Rect returns
        ' True, when it has just been set for that object.
        Dim l_NewScreenAreaRECT As Rectangle

        ' The "Yes"/"No" flag on the active object follows the same rule as the full-data script.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject Then

            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            If GetObjectBitmapAreaToSave_Rect(PPPImgActiveFrame_ActiveObject, ScreenAreaRect, l_NewScreenAreaRECT) Then
                If SavePicArea Then
                    GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetCustomImageAreaStringData(l_NewScreenAreaRECT) & HistoryInfoStringItemSplitter
                Else
                    ' A skipped part is still written with an empty value. Under "Yes" both area
                    ' keys always exist, so restore's lookups by name find them.
                    GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                End If

                If SaveMaskArea Then
                    GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetCustomImageAreaStringData(l_NewScreenAreaRECT) & HistoryInfoStringItemSplitter
                Else
                    GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                End If

            Else
                'yani last undo shodan + this new change

                GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If

        Else
            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' When only the active object is asked for, the selection list is skipped and a count of
        ' "0" is written, so restore touches only the active object.
        If (PPPSelectedObjectsClc IsNot Nothing) And (Not GetONLYActiveSelectedObject) Then
            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then

                Dim LVobj As Cls2010VectorialObject

                For i = 1 To PPPSelectedObjectsClc.Count
                    LVobj = PPPSelectedObjectsClc(i)

                    GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & LVobj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' Objects that do not overlap the rectangle, or are hidden or need rasterizing
                    ' first, still get both area keys, with empty values.
                    If GetObjectBitmapAreaToSave_Rect(LVobj, ScreenAreaRect, l_NewScreenAreaRECT) Then
                        If SavePicArea Then
                            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & LVobj.FillStyle.GetCustomImageAreaStringData(l_NewScreenAreaRECT) & HistoryInfoStringItemSplitter
                        Else
                            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                        End If

                        If SaveMaskArea Then
                            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & LVobj.VectBitmapMaskStyle.GetCustomImageAreaStringData(l_NewScreenAreaRECT) & HistoryInfoStringItemSplitter
                        Else
                            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                        End If

                    Else
                        'yani last undo shodan + this new change

                        GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                        GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If
                Next

            End If
        Else
            GetSelectedObjectsRasterizedScreenAreaScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

    End Function

    ''' <summary>
    ''' Replays a script from GetSelectedObjectsRasterizedScreenAreaScript. It writes the saved fill
    ''' and mask areas back into each object's FillStyle and VectBitmapMaskStyle, re-renders the
    ''' objects, and reselects the active object. It uses the same flag, rectangle-merging and
    ''' partial-refresh steps as the full-data restore.
    ''' </summary>
    Private Sub RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim TotalRefreshRect As Rectangle
        Dim CollectFirstRectItems As Boolean = False

        Dim l_PharseResults As Collection
        Call PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PharseResults)

        Dim l_ActiveSelectedObjectKEY As String = l_PharseResults("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        Dim l_InfoSelectedObjectCount As Integer = l_PharseResults("PPPSelectedObjectsClc.Count").FieldValue


        If l_InfoSelectedObjectCount > 0 Then

            Dim l_KEY As String
            Dim l_VObj As Cls2010VectorialObject

            For i = 1 To l_InfoSelectedObjectCount

                l_KEY = l_PharseResults("PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                l_VObj = PPPImgActiveFrame.GetLayerRef(l_KEY)

                If CollectFirstRectItems = False Then
                    CollectFirstRectItems = True

                    TotalRefreshRect = l_VObj.Get_bmScreenRect

                Else
                    TotalRefreshRect = GetTotalRect(TotalRefreshRect, l_VObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Both areas are set before rendering, so the inner buffers hold the restored fill
                ' and mask together.
                l_VObj.FillStyle.SetCustomImageAreaFromStringData(l_PharseResults("PPPSelectedObjectsClc.(" & i & ").FillStyle_Area").FieldValue)
                l_VObj.VectBitmapMaskStyle.SetCustomImageAreaFromStringData(l_PharseResults("PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area").FieldValue)
                Call l_VObj.RenderObjectToInnerBuffers(, True, Nothing, False)
                l_VObj = Nothing
            Next

        End If

        Dim l_CurrentVobjKEY As String
        'detactead active object
        Dim l_layer As Integer

        ' Finds the saved active object's layer index, as in the full-data restore. Under "No",
        ' its area keys were never written and the loop ends before reading them.
        For l_layer = 1 To CInt(PPPImgActiveFrame.GetLayersCount)
            l_CurrentVobjKEY = PPPImgActiveFrame.GetLayerRef(l_layer).VobjInnerCollection_KeyID

            If l_CurrentVobjKEY = l_ActiveSelectedObjectKEY Then
                With SetActiveObjectByIndex(l_layer, False, True)
                    If CollectFirstRectItems = False Then
                        CollectFirstRectItems = True

                        TotalRefreshRect = PPPImgActiveFrame.GetLayerRef(l_layer).Get_bmScreenRect
                    Else
                        TotalRefreshRect = GetTotalRect(TotalRefreshRect, PPPImgActiveFrame.GetLayerRef(l_layer).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If


                    'agar active object entehai kole editor nabayad kolan aan tagheer dade beshe
                    If l_PharseResults("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For


                    ' Under "Yes", both of these area keys are always present in the script.
                    .FillStyle.SetCustomImageAreaFromStringData(l_PharseResults("PPPImgActiveFrame_ActiveObject.FillStyle_Area").FieldValue)
                    .VectBitmapMaskStyle.SetCustomImageAreaFromStringData(l_PharseResults("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area").FieldValue)

                    Call .RenderObjectToInnerBuffers(, True, Nothing, False)
                End With
                Exit For
            End If
        Next l_layer

        l_PharseResults = Nothing

        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False)
            Else
                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                ' The view gets a Clone of the buffer after the old image is disposed, unless that
                ' old image was the buffer itself.
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRefreshRect), False)
            End If
        End If
    End Sub
#End Region

End Class
