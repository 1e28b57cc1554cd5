Imports System.IO
Imports SkinSoft.VisualStyler
Imports Telerik.WinControls

Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "Painting screen variables"

#End Region


#Region "Refresh Undo Redo Buttons variables"

#End Region

#Region "Refresh HistoryList"

#End Region

#Region "History"


#End Region


#Region "History Restore Section"

    ''' <summary>
    ''' this fuction accept script text and pharse it and refresh the screen and also display the new script results
    ''' </summary>
    ''' <param name="HistoryAction">the histort action type so we have an idea which way to pharse this script</param>
    ''' <param name="HistoryRestoreScript">the script it self
    ''' </param>
    ''' <param name="HistoryRefreshScreen">a boolean value holes true to refresh the GDI surface on finished , false to don't use GDI from this fucntion
    ''' </param>
    ''' <remarks></remarks>
    Private Sub RestoreFromHistoryPharseScript(ByVal HistoryAction As HistoryAddActionType, ByVal HistoryRestoreScript As String, ByVal HistoryRefreshScreen As Boolean)
        ' Each pair of _B and _A action types goes to one handler, except deletion. There the _B
        ' entry and the _A entry use separate restore routines. Action types not listed here fall
        ' through and do nothing.
        Select Case HistoryAction
            ' These types neither restore nor refresh anything.
            Case HistoryAddActionType.Object_DoNothing_B, HistoryAddActionType.Object_DoNothing_A
                ' do any do aothing script [ usually not related to any history action when performed it will impact the final bitmap]
                ' do nothing here but also no rerfresh [ no refresh as it will always invalidate the history script restoration filter functions]
            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_A
                RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A
                RestoreSelectedObjects_FULLDATA_RenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_A
                RestoreEntireObjects_FULLDATA_RenderNEEDPropertiesScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects

            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A
                RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A
                RestoreSelectedObjectsFillStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_A
                RestoreSelectedObjectsFillANDMaskStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects


            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_A
                RestoreSelectedObjectsOutlineStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects

            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_A
                RestoreSelectedObjectsVectBitmapMaskStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)

            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B, HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_A
                RestoreSelectedObjectsStylesAndEffectsFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)


            Case HistoryAddActionType.Object_RasterizedArea_Changed_B, HistoryAddActionType.Object_RasterizedArea_Changed_A
                RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects

            ' Custom rasterized areas share the handler used for ordinary rasterized areas.
            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_B, HistoryAddActionType.Object_CustomRasterizedArea_Changed_A
                RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects

            ' Changes to the active object's fill and outline are replayed with the same handlers
            ' as for the selected objects.
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B, HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_A
                RestoreSelectedObjectsFillStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects
            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B, HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_A
                RestoreSelectedObjectsOutlineStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get orher values for any selected objects

            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A
                RestoreActiveAndSelectedStatesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get active objects variables and reload the objects

            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B
                RestoreDeletedObjectsBeforeFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get active objects variables and reload the objects
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A
                RestoreDeletedObjectsAfterFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get active objects variables and reload the objects

            Case HistoryAddActionType.Object_BeforeGrouping_Change_B, HistoryAddActionType.Object_BeforeGrouping_Change_A
                RestoreBeforeAfterGroupScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get active objects variables and reload the objects

            ' Curve point changes and RTF text changes are both restored as render-needing
            ' property changes of the selected objects.
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_B, HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script ang get active objects variables and reload the objects

            Case HistoryAddActionType.Object_RTFTextChange_Changed_B, HistoryAddActionType.Object_RTFTextChange_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)

            Case HistoryAddActionType.SelectedAreas_Change_B, HistoryAddActionType.SelectedAreas_Change_A
                RestoreSelectedAreasFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen) ' pharse the script and reload the selected area

            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B, HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_A
                RestoreEntireImageObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_B, HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_A
                RestoreEntireImageObjectsNoRenderNeedPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)

            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B, HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_A
                RestoreAdjustBoardSizeAndResulotionScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_CropImage_B, HistoryAddActionType.Object_CropImage_A
                RestoreCropScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_LayersOrder_B, HistoryAddActionType.Object_LayersOrder_A
                RestoreLayersOrderScript(HistoryRestoreScript, HistoryRefreshScreen)
        End Select
    End Sub


    ''' <summary>
    ''' this asubr remove all the items in the history collection from certain index to end of the history or any given index, so the collection will continue in its position
    ''' </summary>
    ''' <param name="RemoveFromIndex">the start index to delte </param>
    ''' <param name="RemoveToIndex">the end index to delete</param>
    ''' <param name="AutoRemoveActionPairs"></param>
    ''' <remarks></remarks>
    Private Sub RemoveItemsFromHistory(ByVal RemoveFromIndex As Long, Optional ByVal RemoveToIndex As Long = -1, Optional ByVal AutoRemoveActionPairs As Boolean = True)
        On Error GoTo ErrHandle:
        If RemoveFromIndex < 1 Or RemoveFromIndex > HistoryClc.Count Then Exit Sub ' stop with value out of range
        ' filter the begin to always make remove gets the undo and redo values so any undo value index will lead to its rderp value last which is odd number as each items does 1 undo action and its redo
        ' so to ensure what the user need to remove is removed coorectly its fast way to watch the value is an odds if ts odd num keep it to be the start remove value and the next item its redo value [its here the next item]
        ' if the start is a rdo value [ even num ] then remove its undo [the prev item]
        If AutoRemoveActionPairs = True Then
            ' History entries come in pairs, with the undo entry at an odd index and its redo
            ' entry at the next even index. An even start index is moved back one so the whole
            ' pair goes. For example, with 6 items and a start of 4, the start becomes 3 and items
            ' 3 to 6 are removed, leaving the pair 1-2.
            If RemoveFromIndex Mod 2 = 0 Then RemoveFromIndex -= 1 ' this even item means here rez item if rez take its rdo item and remove it by index of its undo [remove always the minimum item in the pair]
        End If
        Dim IDC As Integer
        Dim ClsHistItm As ClsHistoryItem
        Dim tmpldataN As ClsHistoryItem
        ' Items must be removed by key, not by index: every Remove shifts the later items of the
        ' Collection down by one, so index-based removal would skip every other item. The keys are
        ' collected first, in a slot numbered by history index, so the array covers every index of
        ' the history.
        Dim IndexArray(CInt(HistoryClc.Count)) As Object ' used to do raceive index to items befire removing them , out item removing the collection order will change with no much help so here i need to get their index so i will get their index and get the item object identity throughout a pointer save in Keys
        Dim rMLStep As Integer    'reSTORE MIN/max loop step variable

        Select Case RemoveToIndex
            Case -1 ' delete until its end

                rMLStep = 1 ' do +ve loop
                RemoveToIndex = HistoryClc.Count ' set end to history collectiion end

            Case Else ' else if defined collect index then
                rMLStep = 1 ' do +ve loop incase indexes reversed in case they reversed by multiple selections before fetching this sub then reverse loop
                If RemoveToIndex < RemoveFromIndex Then
                    rMLStep = -1
                End If
        End Select
        For IDC = RemoveFromIndex To RemoveToIndex Step rMLStep
            tmpldataN = HistoryClc.Item(CInt(IDC))
            IndexArray(CInt(IDC)) = tmpldataN.Key
            tmpldataN = Nothing
        Next
        ' Removal follows the same direction and range as the key loop, so every key read above is
        ' removed exactly once. Each item is disposed after it leaves the collection.
        For IDC = CInt(RemoveFromIndex) To CInt(RemoveToIndex) Step rMLStep
            ClsHistItm = HistoryClc(IndexArray(IDC))
            HistoryClc.Remove(IndexArray(IDC))
            ClsHistItm.Dispose()
            ClsHistItm = Nothing
        Next
        RaiseEvent HistoryListNeedFullRefresh()


ExitSub:
        ' This runs on both the normal exit and the error exit.
        GC.Collect()
        Exit Sub
' Any error (bad index, missing key, a null item) ends the sub at ExitSub. Items already removed
' stay removed, and HistoryListNeedFullRefresh is not raised.
ErrHandle:
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' this sub remove the last action from the history and return to the last action as taht action will be removed [because of caling it from the undo button after letting the user goes to previous state [undo]
    ''' [i have a question to be sure and jst in case we havn't any Undo button press or Redo button press and start adding history actions]
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveLastHistoryAction()
        ' A position of 0 or 1 has no complete earlier pair to drop, so nothing is removed.
        If MoneHistory <= 1 Then Exit Sub
        ' so if this sub called from undo then we have security problem if the user undo then did new change but didn't wait for history adding or adding created a security problem
        ' here in case of redo the monehistory must be even Num, so if the value is odd play with it by subracking 1 from it _ always as the one in doing action
        ' incase of undo always the value here must be odd number so if i find it even i should add 1 one to it
        If MoneHistory Mod 2 = 0 Then
            MoneHistory -= 1
        Else ' else if odd 
            MoneHistory -= 2 ' then this is the security i will remove the last redo action and last undo action in the case
        End If

        ' This is set before the removal so that the last restore action reads as an undo from
        ' this point on.
        LastHistoryRestoreAction = HistoryInterfaceAction.History_Undo ' this should solve security [since we removed what the user entered act] [now what auto gives to history after this remove ]
        RemoveItemsFromHistory(MoneHistory, -1, True)
        ' The buttons are computed for one step before the removed pair. Afterwards the counter
        ' goes back to the start index of the removed pair, which is now one past the last item (6
        ' gives 5, and Count becomes 4).
        MoneHistory -= 1
        TbrHistoryEnable()
        MoneHistory += 1

    End Sub


    ''' <summary>
    '''  its same as sub WndDetPanelEnableDisable but it diplay what it can do for the history too [respect multilanguage] but this time i search wioth keys not index though i save with index & key
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TbrHistoryEnable()
        On Error GoTo ExitErr



        Dim IfUndoAllowed As Boolean = False ' assume its disabled 
        Dim IfRedoAllowed As Boolean = False    ' assume its dispable 
        Dim UndoDescription As String
        Dim RedoDescription As String
        Dim tmpldataB As ClsHistoryItem

        ' see commets on last action history from sub add history
        If MoneHistory > 0 And MoneHistory <= HistoryClc.Count Then
            If MoneHistory Mod 2 = 0 Then  ' here i have to take the undo descriptione first
                UndoDescription = "Can't Undo"
                RedoDescription = "Can't Redo"
                If MoneHistory - 1 > 0 Then
                    ' The undo text is always taken from the item just before the position and the
                    ' redo text from the item just after it. For example, with Count 6 and
                    ' position 4, item 3 gives the undo text and item 5 gives the redo text.
                    tmpldataB = HistoryClc.Item(CInt(MoneHistory - 1))
                    UndoDescription = "Undo " & tmpldataB.Description
                End If

                If MoneHistory + 1 <= HistoryClc.Count Then
                    tmpldataB = HistoryClc.Item(CInt(MoneHistory + 1))
                    RedoDescription = "Redo " & tmpldataB.Description
                End If
            Else ' here i take the redo description first as the one i will do next [ but it undo action name like Undo Insert Text Comment]
                UndoDescription = "Can't Undo"
                RedoDescription = "Can't Redo"
                If MoneHistory - 1 > 0 Then
                    tmpldataB = HistoryClc.Item(CInt(MoneHistory - 1))
                    UndoDescription = "Undo " & tmpldataB.Description
                End If

                If MoneHistory + 1 <= HistoryClc.Count Then
                    tmpldataB = HistoryClc.Item(CInt(MoneHistory + 1))
                    RedoDescription = "Redo " & tmpldataB.Description
                End If
            End If
        End If

        ' here i check to know what i can add
        ' i should press undo if moneistory which equals ( last added object time & its always even value as the odd values are undo values)
        If MoneHistory > 1 Then
            IfUndoAllowed = True
        Else
            IfUndoAllowed = False
        End If

        ' redo is allowed while the current history position is less than the total history items
        If MoneHistory < HistoryClc.Count Then
            IfRedoAllowed = True
        Else
            IfRedoAllowed = False
        End If

        tmpldataB = Nothing
        RaiseEvent RefreshUndoRedoButtons(IfUndoAllowed, IfRedoAllowed, UndoDescription, RedoDescription)

' On any error the sub jumps here without raising RefreshUndoRedoButtons, so the buttons keep
' their previous state.
ExitErr:
    End Sub

    ''' <summary>
    ''' This lets code outside the control refresh the undo and redo buttons from the current
    ''' history position.
    ''' </summary>
    Public Sub FireEvent_RefreshUndoRedoButtons()
        TbrHistoryEnable()

    End Sub

    ''' <summary>
    ''' this function return the full string of the selected area script
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurrentActiveAndSelectedStatesScript() As String
        Dim ObjIDC As Integer
        Dim SelectedStatesStringScript As String = ""
        SelectedStatesStringScript = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        SelectedStatesStringScript += "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_ActiveAndSelectedStates" & HistoryInfoStringItemSplitter
        ' PPPImgActiveFrame_ActiveObject must be set when this runs, because its key is read
        ' directly. These field names must match, letter for letter, the names looked up in
        ' RestoreActiveAndSelectedStatesFromHistoryScript.
        SelectedStatesStringScript += "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        If PPPSelectedObjectsClc Is Nothing = False Then

            SelectedStatesStringScript += "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            Dim tmpItemLayerMaskOBJNew As Cls2010VectorialObject
            If PPPSelectedObjectsClc.Count > 0 Then
                For ObjIDC = 1 To PPPSelectedObjectsClc.Count
                    tmpItemLayerMaskOBJNew = CType(PPPSelectedObjectsClc.Item(ObjIDC), Cls2010VectorialObject)

                    ' Selected objects are stored by key, not by reference, so the restore can
                    ' find them again among the frame layers by comparing keys.
                    SelectedStatesStringScript += "PPPSelectedObjectsClc" & ".(" & ObjIDC & ")" & ".VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmpItemLayerMaskOBJNew.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter


                Next
            End If


        Else
            ' A count of "0" is still written when there is no collection, so the restore always
            ' finds the count field.
            SelectedStatesStringScript += "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If


        Return SelectedStatesStringScript
    End Function


    ''' <summary>
    ''' this sub accept an script string of pic and return the objects to their states
    ''' </summary>
    ''' <param name="l_SelectedStatesScript">the script string to recive and get any changed values of properties from it</param>
    ''' <param name="RefreshScreen">the boolean value to refesh the screen texts or no text diplayed</param>
    ''' <remarks></remarks>
    Private Sub RestoreActiveAndSelectedStatesFromHistoryScript(ByVal l_SelectedStatesScript As String, Optional ByVal RefreshScreen As Boolean = True)

        Dim ObjIDC As Integer


        Dim ViewRect As Rectangle
        Dim ZeroViewRect As Boolean = False
        Dim ActiveObject As String

        Dim PPPSelectedObjectsClcCount As Integer
        Dim PharsedSelectedStatesCollection As Microsoft.VisualBasic.Collection
        PharsePPP_INFO_STRING(l_SelectedStatesScript, PharsedSelectedStatesCollection)

        ActiveObject = PharsedSelectedStatesCollection.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        PPPSelectedObjectsClcCount = PharsedSelectedStatesCollection.Item("PPPSelectedObjectsClc.Count").FieldValue

        Dim tmpItemLayerMaskOBJNew$

        ' The selection is cleared first so that, after the restore, only the objects saved in the
        ' script are selected.
        DeselectAllObjectsAndGroups(False, False, True)

        ' start filling objects into the collection
        Dim SelIdx As Integer
        If PPPSelectedObjectsClcCount > 0 Then
            For SelIdx = 1 To PPPSelectedObjectsClcCount

                tmpItemLayerMaskOBJNew = PharsedSelectedStatesCollection.Item("PPPSelectedObjectsClc" & ".(" & SelIdx & ")" & ".VobjInnerCollection_KeyID").FieldValue
                ' Every layer is compared with each saved key. A key that no longer matches any
                ' layer is skipped without error.
                For ObjIDC = 1 To PPPImgActiveFrame.GetLayersCount

                    If PPPImgActiveFrame.GetLayerRef(ObjIDC).VobjInnerCollection_KeyID = tmpItemLayerMaskOBJNew Then
                        SelectObjectsByIndex(ObjIDC, True, False, False, False, True)
                        ' ZeroViewRect tells whether ViewRect has been seeded yet. The first match
                        ' sets it, and each later match is merged into it, so only the union of
                        ' changed areas is repainted.
                        If ZeroViewRect = False Then
                            ZeroViewRect = True
                            ViewRect = PPPImgActiveFrame.GetLayerRef(ObjIDC).Get_bmScreenRect()
                        Else
                            ViewRect = GetTotalRect(ViewRect, PPPImgActiveFrame.GetLayerRef(ObjIDC).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                        End If
                    End If
                Next
            Next
        End If

        ' START  SELECT THE ACTIVE OBJECT
        For ObjIDC = 1 To PPPImgActiveFrame.GetLayersCount

            ' Only the first layer whose key matches becomes active, because the loop exits on the
            ' first match.
            If PPPImgActiveFrame.GetLayerRef(ObjIDC).VobjInnerCollection_KeyID = ActiveObject Then
                ' set active object bu index but pic may bot refresh untill view is refreshed later or refres bybound
                SetActiveObjectByIndex(ObjIDC, False, True)
                If ZeroViewRect = False Then
                    ZeroViewRect = True
                    ViewRect = PPPImgActiveFrame.GetLayerRef(ObjIDC).Get_bmScreenRect()
                    Exit For
                Else
                    ViewRect = GetTotalRect(ViewRect, PPPImgActiveFrame.GetLayerRef(ObjIDC).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                    Exit For
                End If
            End If
        Next

        PharsedSelectedStatesCollection = Nothing 'release collection object and value
        ' END  SELECT THE ACTIVE OBJECT

        ' will refresh selection collection and active object in all views
        If RefreshScreen Then
            ' In full refresh mode the whole view is redrawn, and ViewRect is not used.
            If l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False)
            Else
                ' The picture box gets its own copy of the buffer, so the buffer is not the bitmap
                ' shown on screen. Only ViewRect is then repainted. If no key matched, ViewRect
                ' stays an empty Rectangle.
                Dim OldPicImgVImage As System.Drawing.Image = Me.PicImgV.Image
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, System.Drawing.Bitmap)
                If OldPicImgVImage IsNot Nothing AndAlso OldPicImgVImage IsNot PicImgV_Image_Buffer Then OldPicImgVImage.Dispose()
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ViewRect), False)
            End If
        End If
    End Sub

#End Region

End Class
