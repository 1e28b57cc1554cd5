' Snapshot and restore routines for the undo history of the style properties of the active
' vectorial object and the selected objects. The Get functions write these properties into a text
' script of name/value items, joined with HistoryInfoStringValueSplitter and
' HistoryInfoStringItemSplitter. The Restore subs parse such a script, find each layer again by
' its VobjInnerCollection_KeyID, apply the stored values, re-render it, make the recorded object
' active again and repaint the combined screen area of the touched layers. Restoring depends on
' the exact item names written by the matching Get function, and on every recorded layer still
' existing in PPPImgActiveFrame under the same key.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports TelviNix.PPPBaseArch2010Lib
Imports TelviNix.Mdl_PosPppImgLib

Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "Privite MEMBERS & TYPES"

#End Region

#Region "PROPERTIES"

#End Region

#Region "PUBLIC EVENTS"

#End Region

#Region "RESTORE VOBJ PROPERTIES FROM HI-STEP"

#Region "FILL ND MASK STYLE"

    ''' <summary>
    ''' Builds the fill and mask history script. With the flag set, only the active object is
    ''' recorded, and the selection count is written as "0".
    ''' </summary>
    Private Function GetSelectedObjectsFillANDMaskStyleScript(Optional ByVal GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String
        Dim l_Cntr As Integer
        Dim l_STR As String = ""

        ' The header comes first, so PharsePPP_INFO_STRING can read the script back with the same
        ' splitters.
        l_STR = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        l_STR = l_STR & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter

        ' The active object's key is always written, because the Restore sub uses it to find and
        ' re-activate that object even when its properties are not restored.
        l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Or does not short-circuit, so GetSelectedObjectsCount runs even when the flag is True.
        ' The active object's own styles are stored only when nothing is selected or when only the
        ' active object is requested.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript Then

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

            If Not PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle Is Nothing Then
                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
            Else
                ' An empty value marks an active object that had no mask style.
                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If

        Else

            ' "No" tells the Restore sub to re-activate the object but to leave its styles
            ' unchanged.
            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        ' The count item is written in both branches, so the Restore sub's lookup of
        ' "PPPSelectedObjectsClc.Count" always finds a value.
        If PPPSelectedObjectsClc Is Nothing = False And GetONLYActiveSelectedObject_FillStyleScript = False Then

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                Dim l_CurrObj As Cls2010VectorialObject

                ' The collection is 1-based, and the index is embedded in each item name. The
                ' second selected object's fill is stored under
                ' "PPPSelectedObjectsClc.(2).FillStyle".
                For l_Cntr = 1 To PPPSelectedObjectsClc.Count

                    l_CurrObj = PPPSelectedObjectsClc(l_Cntr)

                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_CurrObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").FillStyle" & HistoryInfoStringValueSplitter & l_CurrObj.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

                    If Not l_CurrObj.VectBitmapMaskStyle Is Nothing Then
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & l_CurrObj.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
                    Else
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If

                Next

            End If

        Else

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsFillANDMaskStyleScript = l_STR
    End Function
    ''' <summary>
    ''' Applies a script from GetSelectedObjectsFillANDMaskStyleScript. The selected objects are
    ''' restored first and then the active object, while one rectangle covering all of them is
    ''' collected for the repaint.
    ''' </summary>
    Private Sub RestoreSelectedObjectsFillANDMaskStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        Dim l_CNTR_LayerIDX As Integer

        Dim l_ALLLayesTotalRect_RConst As Rectangle
        Dim l_ANYLayerChangedWasChanged As Boolean = False
        Dim l_SelectedObjectsCollection As Collection = Nothing

        ' Fills l_SelectedObjectsCollection with the parsed items, keyed by item name, so each
        ' value below is fetched by the same name the Get function wrote.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_SelectedObjectsCollection)

        'RESTORE ACTIVE OBJECT FROM HISTORY SCRIPT

        Dim l_ActiveObject_VobjInnerCollection_KeyID As String = l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' FieldValue is converted implicitly from text. The "0" written when there is no selection
        ' skips the loop below.
        Dim l_SelectedObjects_Count As Integer = l_SelectedObjectsCollection("PPPSelectedObjectsClc.Count").FieldValue

        'RESTORE OTHER OBJECTS FROM HISTORY SCRIPT

        Dim l_CurrVOBJ As Cls2010VectorialObject
        Dim l_CurrObject_VobjInnerCollection_KeyID As String
        Dim l_CurrRstrObj As Cls2010VectorialObject

        If l_SelectedObjects_Count > 0 Then

            For l_CNTR_LayerIDX = 1 To l_SelectedObjects_Count

                l_CurrObject_VobjInnerCollection_KeyID = l_SelectedObjectsCollection("PPPSelectedObjectsClc.(" & l_CNTR_LayerIDX & ").VobjInnerCollection_KeyID").FieldValue

                ' The layer is looked up by its stored key, not by index, so a restore still works
                ' after the layers have been reordered.
                l_CurrVOBJ = PPPImgActiveFrame.GetLayerRef(l_CurrObject_VobjInnerCollection_KeyID)

                ' The first changed layer supplies the starting rectangle. Each later layer is
                ' merged into it through GetTotalRect, widened by AdditionalFrameBorderToRefresh.
                If l_ANYLayerChangedWasChanged = False Then
                    l_ANYLayerChangedWasChanged = True
                    ' The screen rectangle is read before the style is applied and the layer is
                    ' re-rendered.
                    l_ALLLayesTotalRect_RConst = l_CurrVOBJ.Get_bmScreenRect()
                Else
                    l_ALLLayesTotalRect_RConst = GetTotalRect(l_ALLLayesTotalRect_RConst, l_CurrVOBJ.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If

                l_CurrVOBJ.FillStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPSelectedObjectsClc.(" & l_CNTR_LayerIDX & ").FillStyle").FieldValue, True)

                ' The stored mask is applied only when the object has a mask style now. A stored
                ' value is ignored for an object that has none.
                If Not l_CurrVOBJ.VectBitmapMaskStyle Is Nothing Then l_CurrVOBJ.VectBitmapMaskStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPSelectedObjectsClc.(" & l_CNTR_LayerIDX & ").VectBitmapMaskStyle").FieldValue, True)

                ' Re-rendering the inner buffers makes the repaint below show the restored style.
                l_CurrVOBJ.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                l_CurrVOBJ = Nothing

            Next

        End If 'If l_SelectedObjects_Count > 0 Then

        ' The active object is found by scanning every layer index for the recorded key. If no
        ' layer matches, the active object is left unchanged.
        For l_CNTR_LayerIDX = 1 To PPPImgActiveFrame.GetLayersCount

            l_CurrObject_VobjInnerCollection_KeyID = PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).VobjInnerCollection_KeyID

            If l_CurrObject_VobjInnerCollection_KeyID = l_ActiveObject_VobjInnerCollection_KeyID Then 'thats needed object

                ' SetActiveObjectByIndex makes the layer active again and returns it. This happens
                ' before the RestoreProperties check, so the active object is restored even when
                ' its styles are not.
                l_CurrRstrObj = SetActiveObjectByIndex(l_CNTR_LayerIDX, False, True)

                If l_ANYLayerChangedWasChanged = False Then
                    l_ANYLayerChangedWasChanged = True
                    l_ALLLayesTotalRect_RConst = PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).Get_bmScreenRect()
                Else
                    l_ALLLayesTotalRect_RConst = GetTotalRect(l_ALLLayesTotalRect_RConst, PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If

                ' With "No", the loop ends right after re-activation, and the stored style items,
                ' which were never written, are not read.
                If l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For

                l_CurrRstrObj.FillStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue, True)
                If Not l_CurrRstrObj.VectBitmapMaskStyle Is Nothing Then l_CurrRstrObj.VectBitmapMaskStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle").FieldValue, True)


                l_CurrRstrObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                l_CurrRstrObj = Nothing

                ' Only the first layer with a matching key is handled.
                Exit For

            End If

        Next

        l_SelectedObjectsCollection = Nothing

        ' With RefreshScreen False, the layers are already re-rendered but nothing is repainted,
        ' so several restores can be batched before a single repaint.
        If RefreshScreen = True Then

            If l_HistoryFullViewRefreshMode = True Then

                ' Full-view mode repaints the whole view and ignores the collected rectangle.
                RefresfALLViewRect(False, True, False)

            Else

                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                ' The old image is disposed unless it is the buffer itself. Disposing the buffer
                ' would make the Clone on the next line fail.
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                ' PicImgV gets its own copy, so later drawing into PicImgV_Image_Buffer does not
                ' change the displayed image.
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                ' The collected rectangle is clipped to the view before a partial repaint. If no
                ' layer was touched, it is still the default Rectangle with zero position and
                ' size.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ALLLayesTotalRect_RConst), False)


            End If

        End If

        ' The event is raised even when RefreshScreen is False.
        RaiseEvent ActiveSelectedVObjFillStyleChanged()

    End Sub

#End Region

#Region "OUTLINE STYLE"

    ''' <summary>
    ''' Builds the outline history script. It follows the layout of the fill script but stores only
    ''' ShapeOutlineStyle for each object.
    ''' </summary>
    Private Function GetSelectedObjectsOutlineStyleScript(Optional ByVal GetONLYActiveSelectedObject_OutlineStyleScript As Boolean = False) As String
        Dim l_Cntr As Integer
        Dim l_STR As String = ""

        l_STR = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        l_STR = l_STR & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsOutlineStyleProperties" & HistoryInfoStringItemSplitter

        l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' As in the fill script, the active object's outline is stored only when nothing is
        ' selected or when only the active object is requested.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_OutlineStyleScript Then

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter


            ' As for the selected objects below, an empty value stands for an active object that
            ' had no outline style.
            If Not PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle Is Nothing Then
                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
            Else
                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If

        Else

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        ' The count item is always written, as "0" when there is no collection or when only the
        ' active object is requested.
        If PPPSelectedObjectsClc Is Nothing = False And GetONLYActiveSelectedObject_OutlineStyleScript = False Then

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                Dim l_CurrObj As Cls2010VectorialObject

                For l_Cntr = 1 To PPPSelectedObjectsClc.Count

                    l_CurrObj = PPPSelectedObjectsClc(l_Cntr)

                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_CurrObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter


                    ' An empty value marks a selected object that had no outline style.
                    If Not l_CurrObj.ShapeOutlineStyle Is Nothing Then
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & l_CurrObj.ShapeOutlineStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
                    Else
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If

                Next

            End If

        Else

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsOutlineStyleScript = l_STR
    End Function
    ''' <summary>
    ''' Applies a script from GetSelectedObjectsOutlineStyleScript, with the same order of steps,
    ''' active-object handling and repaint as the fill restore.
    ''' </summary>
    Private Sub RestoreSelectedObjectsOutlineStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        Dim l_CNTR_LayerIDX As Integer

        Dim l_ALLLayesTotalRect_RConst As Rectangle
        Dim l_ANYLayerChangedWasChanged As Boolean = False
        Dim l_SelectedObjectsCollection As Collection = Nothing

        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_SelectedObjectsCollection)

        'RESTORE ACTIVE OBJECT FROM HISTORY SCRIPT

        Dim l_ActiveObject_VobjInnerCollection_KeyID As String = l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' The count is read from text, and "0" skips the selected-object loop.
        Dim l_SelectedObjects_Count As Integer = l_SelectedObjectsCollection("PPPSelectedObjectsClc.Count").FieldValue

        'RESTORE OTHER OBJECTS FROM HISTORY SCRIPT

        Dim l_CurrVOBJ As Cls2010VectorialObject
        Dim l_CurrObject_VobjInnerCollection_KeyID As String
        Dim l_CurrRstrObj As Cls2010VectorialObject

        If l_SelectedObjects_Count > 0 Then

            For l_CNTR_LayerIDX = 1 To l_SelectedObjects_Count

                l_CurrObject_VobjInnerCollection_KeyID = l_SelectedObjectsCollection("PPPSelectedObjectsClc.(" & l_CNTR_LayerIDX & ").VobjInnerCollection_KeyID").FieldValue

                l_CurrVOBJ = PPPImgActiveFrame.GetLayerRef(l_CurrObject_VobjInnerCollection_KeyID)

                ' The rectangle is merged as in the fill restore. The first layer sets it, and
                ' later layers are combined with the border through GetTotalRect.
                If l_ANYLayerChangedWasChanged = False Then
                    l_ANYLayerChangedWasChanged = True
                    l_ALLLayesTotalRect_RConst = l_CurrVOBJ.Get_bmScreenRect()
                Else
                    l_ALLLayesTotalRect_RConst = GetTotalRect(l_ALLLayesTotalRect_RConst, l_CurrVOBJ.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If


                ' Unlike the mask style in the fill restore, a missing outline style is created
                ' here, so the stored value is always applied.
                If l_CurrVOBJ.ShapeOutlineStyle Is Nothing Then l_CurrVOBJ.ShapeOutlineStyle = New Cls2010Styles(True)
                ' The object's key in the script is the same 1-based index that was written, for
                ' example "PPPSelectedObjectsClc.(1).ShapeOutlineStyle".
                l_CurrVOBJ.ShapeOutlineStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPSelectedObjectsClc.(" & l_CNTR_LayerIDX & ").ShapeOutlineStyle").FieldValue, True)


                ' The re-rendered buffers supply the pixels that the repaint below copies to the
                ' view.
                l_CurrVOBJ.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                l_CurrVOBJ = Nothing

            Next

        End If 'If l_SelectedObjects_Count > 0 Then

        For l_CNTR_LayerIDX = 1 To PPPImgActiveFrame.GetLayersCount

            l_CurrObject_VobjInnerCollection_KeyID = PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).VobjInnerCollection_KeyID

            If l_CurrObject_VobjInnerCollection_KeyID = l_ActiveObject_VobjInnerCollection_KeyID Then 'thats needed object

                ' The layer is re-activated before the RestoreProperties check, so a "No" script
                ' still gives back the recorded active object.
                l_CurrRstrObj = SetActiveObjectByIndex(l_CNTR_LayerIDX, False, True)

                If l_ANYLayerChangedWasChanged = False Then
                    l_ANYLayerChangedWasChanged = True
                    l_ALLLayesTotalRect_RConst = PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).Get_bmScreenRect()
                Else
                    l_ALLLayesTotalRect_RConst = GetTotalRect(l_ALLLayesTotalRect_RConst, PPPImgActiveFrame.GetLayerRef(l_CNTR_LayerIDX).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If

                ' With "No", the active object has no stored outline item, so the loop ends here.
                If l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For


                ' The active object also gets a new style when it has none, so the stored string
                ' can be applied.
                If l_CurrRstrObj.ShapeOutlineStyle Is Nothing Then l_CurrRstrObj.ShapeOutlineStyle = New Cls2010Styles(True)
                l_CurrRstrObj.ShapeOutlineStyle.SetClassDataFromString(l_SelectedObjectsCollection("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue, True)

                l_CurrRstrObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

                l_CurrRstrObj = Nothing

                Exit For

            End If

        Next

        l_SelectedObjectsCollection = Nothing

        If RefreshScreen = True Then

            If l_HistoryFullViewRefreshMode = True Then

                ' Full-view mode repaints everything, and the collected rectangle is not used.
                RefresfALLViewRect(False, True, False)

            Else

                Dim l_OldImage As System.Drawing.Image = PicImgV.Image
                PicImgV.Image = Nothing
                ' The buffer itself is never disposed, because it is cloned right after.
                If (l_OldImage IsNot Nothing AndAlso l_OldImage IsNot PicImgV_Image_Buffer) Then l_OldImage.Dispose()
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                ' The repaint is limited to the merged layer rectangle, clipped to the view.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ALLLayesTotalRect_RConst), False)


            End If

        End If

        ' The event is raised whether or not the screen was refreshed.
        RaiseEvent ActiveSelectedVObjOutlineStyleChanged()

    End Sub

#End Region

#Region "FILL ND MASK STYLE + OUTLINE STYLE TOGETER"

    ''' <summary>
    ''' Builds one script that holds fill style, outline style and effects together for the active
    ''' object and the selected objects, with the same item naming and the same 1-based selection
    ''' indexes as the single-style scripts.
    ''' </summary>
    Private Function GetSelectedObjectsStylesAndEffectsScript(Optional ByVal GetONLYActiveSelectedObject_StylesAndEffectsScript As Boolean = False) As String
        Dim l_Cntr As Integer
        Dim l_STR As String = ""

        l_STR = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        l_STR = l_STR & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsOutlineStyleProperties" & HistoryInfoStringItemSplitter

        l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Or evaluates both sides. The active object's values are stored only when nothing is
        ' selected or when only the active object is requested.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_StylesAndEffectsScript Then

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

            If Not PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle Is Nothing Then

                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

            Else

                ' An empty value marks an active object without an outline style.
                l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter

            End If

            ' Effects are serialized through GetVObjEffectsDataToString rather than
            ' GetClassDataToString.
            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.VObjEffects" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VObjEffects.GetVObjEffectsDataToString(False) & HistoryInfoStringItemSplitter

        Else

            l_STR = l_STR & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        ' The count item is written in both branches, so a reader always finds
        ' "PPPSelectedObjectsClc.Count".
        If PPPSelectedObjectsClc Is Nothing = False And GetONLYActiveSelectedObject_StylesAndEffectsScript = False Then

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                Dim l_CurrObj As Cls2010VectorialObject

                ' For each selected object, four items are written in a fixed order: key, fill,
                ' outline and effects.
                For l_Cntr = 1 To PPPSelectedObjectsClc.Count

                    l_CurrObj = PPPSelectedObjectsClc(l_Cntr)

                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_CurrObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").FillStyle" & HistoryInfoStringValueSplitter & l_CurrObj.FillStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter

                    If Not l_CurrObj.ShapeOutlineStyle Is Nothing Then
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & l_CurrObj.ShapeOutlineStyle.GetClassDataToString(False, True, False, False) & HistoryInfoStringItemSplitter
                    Else
                        ' An empty outline value marks a selected object without an outline style.
                        l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If

                    ' The effects item uses the same indexed naming, for example
                    ' "PPPSelectedObjectsClc.(3).VObjEffects" for the third object.
                    l_STR = l_STR & "PPPSelectedObjectsClc.(" & l_Cntr & ").VObjEffects" & HistoryInfoStringValueSplitter & l_CurrObj.VObjEffects.GetVObjEffectsDataToString(False) & HistoryInfoStringItemSplitter


                Next

            End If

        Else

            l_STR = l_STR & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsStylesAndEffectsScript = l_STR

    End Function

#End Region

#End Region

End Class
