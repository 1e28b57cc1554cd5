' Records undo/redo history for the imager control and replays it. Each change is stored as two
' consecutive entries in HistoryClc: a script snapshot taken before the change (the _B action
' types) and one taken after it (the _A types). A completed step therefore always ends on an even
' position, and MoneHistory points at the current entry. AddActionToHistory builds a
' ClsHistoryItem from the generator matching the action type, removes entries from the new
' position onward, and trims the oldest pair once the limit is passed. RestoreFromHistory moves
' MoneHistory onto a before-entry for undo or an after-entry for redo, replays it, and may chain
' into the next step when an entry carries the auto-run flag; LastHistoryRestoreAction tells the
' next add whether it follows an undo.
Imports TelviNix.CtlPPPImager

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Class variables and private varibles"



#End Region

#Region "Loading current Image History mechanism"


#End Region

#Region "CUstom Part for adding script of anything to history, unlike on Add action to History"


    ''' <summary>
    ''' Appends one history entry. Callers call it with a _B type before a change and the matching
    ''' _A type after it, because trimming, the list event and restore paging all count in pairs.
    ''' FuncParameters is read only by the custom rasterized area, board size, action command and
    ''' custom script types. l_AutoRunNextUndoRedoAction is stored on the new entry, and
    ''' RestoreFromHistory reads it later to chain steps.
    ''' </summary>
    Public Sub AddActionToHistory(ByVal AddAction As HistoryAddActionType, Optional ByVal ActionDescription As String = "", Optional ByVal FuncParameters As Object = Nothing, Optional ByVal l_AutoRunNextUndoRedoAction As Boolean = False)

        ' Set for every action type, including the do-nothing entries, so any recorded entry marks
        ' the image as changed since the last save.
        l_ImageChangedSinceLastSave = True

        ' After an undo, MoneHistory sits on the odd before-entry of the undone step, so stepping
        ' back one and then adding one makes the new entry reuse that slot. Example: two steps
        ' fill positions 1 to 4 and one undo leaves MoneHistory at 3; here it drops to 2 and then
        ' rises to 3. With no preceding undo, or after a redo, the counter is even and simply
        ' advances, for example from 4 to 5.
        If LastHistoryRestoreAction = HistoryInterfaceAction.History_Undo Then
            LastHistoryRestoreAction = HistoryInterfaceAction.History_Idle
            ' The floor at zero keeps the counter from going negative, so the following increment
            ' still yields position 1.
            If MoneHistory > 0 Then MoneHistory = MoneHistory - 1 Else MoneHistory = 0
        End If
        MoneHistory += 1

        ' The removal happens before the append, using the new position. The positional lookup
        ' after the append relies on the new item then sitting exactly at index MoneHistory.
        RemoveItemsFromHistory(MoneHistory, -1, True)

        Dim l_tmpHistoryItem As New ClsHistoryItem
        ' Each entry is tagged with this control instance's buffer ID.
        l_tmpHistoryItem.FileBufferInstane = Cur_CtlPPPImagerClass_InstaneID

        ' Each _B/_A pair calls the same generator, so the script is a snapshot of the state at
        ' the moment of the call; only the caller's timing relative to the change separates before
        ' from after. An action type with no matching case still adds an entry, but no script is
        ' set here.
        Select Case AddAction
            Case HistoryAddActionType.Object_DoNothing_B
                ' The do-nothing types store their own name as a literal script string instead of
                ' a generated snapshot.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange("Object_DoNothing_B", AddAction, ActionDescription)
            Case HistoryAddActionType.Object_DoNothing_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange("Object_DoNothing_A", AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsNoRenderNeedPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsNoRenderNeedPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectorialEffectsPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectorialEffectsPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillANDMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillANDMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectBitmapMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectBitmapMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsStylesAndEffectsScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsStylesAndEffectsScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RasterizedArea_Changed_B
                ' The rasterized-area snapshot uses the current selection mask rectangle
                ' SelAreaMsk_RealMaskSizeLocation. The custom variant below passes FuncParameters
                ' as the area instead.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(SelAreaMsk_RealMaskSizeLocation, False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RasterizedArea_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(SelAreaMsk_RealMaskSizeLocation, False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(FuncParameters, False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(FuncParameters, False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B
                ' The active-object fill and outline types use the same generators as the
                ' selected-objects types, differing only in the True argument.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetCurrentActiveAndSelectedStatesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetCurrentActiveAndSelectedStatesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B
                ' Deletion is the one pair with separate before and after generators.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetDeletedObjectsBeforeScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetDeletedObjectsAfterScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_B
                ' Curve point edits and RTF text edits both reuse the render-needed properties
                ' generator, with True instead of the False used for ordinary property changes.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RTFTextChange_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RTFTextChange_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_BeforeGrouping_Change_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(Get_GroupSelectedObjects_BeforeAfterScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_BeforeGrouping_Change_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(Get_GroupSelectedObjects_BeforeAfterScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.SelectedAreas_Change_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedAreasScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.SelectedAreas_Change_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedAreasScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsNoRenderNeedPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsNoRenderNeedPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B
                ' The board size snapshot is built from whatever the caller passed in
                ' FuncParameters.
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustBoardSizeAndResulotionScript(FuncParameters), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustBoardSizeAndResulotionScript(FuncParameters), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CropImage_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustCropScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CropImage_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustCropScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_LayersOrder_B
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetLayersOrderScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_LayersOrder_A
                l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(GetLayersOrderScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.ObjectChangedByActionCommand_Change_B
                ' Action-command entries store the ClsActionCommand object itself rather than a
                ' generated script, and RestoreFromHistory replays them through
                ' PharseActionCommand. A wrong type raises error -1006001 after MoneHistory has
                ' advanced and the removal has run, and no item is added.
                If TypeOf FuncParameters Is ClsActionCommand Then
                    l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(FuncParameters, AddAction, ActionDescription)
                Else
                    Err.Raise(-1006001, , "Invalid function parameters")
                End If
            Case HistoryAddActionType.ObjectChangedByActionCommand_Change_A
                If TypeOf FuncParameters Is ClsActionCommand Then
                    l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(FuncParameters, AddAction, ActionDescription)
                Else
                    Err.Raise(-1006001, , "Invalid function parameters")
                End If

            Case HistoryAddActionType.CustomHistoryScript_A
                If TypeOf FuncParameters Is ClsHistoryCustomScript Then
                    With CType(FuncParameters, ClsHistoryCustomScript)
                        ' For custom scripts, the recorded action type comes from
                        ' Script_HistoryAction instead of AddAction. Restore therefore dispatches
                        ' on the type carried by the script object.
                        l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(.Script_CommandString, .Script_HistoryAction, ActionDescription)
                    End With
                Else
                    Err.Raise(-1006001, , "Invalid function parameters")
                End If
            Case HistoryAddActionType.CustomHistoryScript_B
                If TypeOf FuncParameters Is ClsHistoryCustomScript Then
                    With CType(FuncParameters, ClsHistoryCustomScript)
                        l_tmpHistoryItem.Add_Action_ScriptActionBeforeOrAfterChange(.Script_CommandString, .Script_HistoryAction, ActionDescription)
                    End With
                Else
                    Err.Raise(-1006001, , "Invalid function parameters")
                End If
        End Select

        ' The item is added under its own Key, but the auto-run flag is then set through a
        ' positional lookup at MoneHistory.
        HistoryClc.Add(l_tmpHistoryItem, l_tmpHistoryItem.Key)
        HistoryClc.Item(MoneHistory).AutoRunNextUndoRedoAction = l_AutoRunNextUndoRedoAction
        l_tmpHistoryItem = Nothing

        ' Trimming is checked only on even positions, so a before-entry is never separated from
        ' its after-entry. When a completed pair pushes the count past MaxHistorySteps pairs,
        ' positions 1 and 2 are removed and the counter shifts back by two. Example: with
        ' MaxHistorySteps 20, the after-entry at 42 exceeds 40, so entries 1 and 2 go and
        ' MoneHistory becomes 40.
        If MoneHistory Mod 2 = 0 Then
            If MoneHistory > MaxHistorySteps * 2 Then
                RemoveItemsFromHistory(1, 2, True)
                MoneHistory = MoneHistory - 2
            End If
        End If
        ' The event and TbrHistoryEnable fire only when a pair completes, so the history list gets
        ' one line per step, using the description passed with the after-entry.
        If MoneHistory Mod 2 = 0 Then
            RaiseEvent HistoryListAddNewAction(ActionDescription, "")
            TbrHistoryEnable()
        End If

        ' Forces a full garbage collection on every added entry.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Replays one step in the given direction. Example with four entries and MoneHistory 4: undo
    ''' moves to 3 and replays step 2's before-script, and a second undo moves to 1; redo from 1
    ''' moves to 2 and replays step 1's after-script, and redo from 2 moves to 4. RefreshView False
    ''' suppresses the final refresh.
    ''' </summary>
    Private Sub RestoreFromHistory(ByVal l_RestoreAction As HistoryInterfaceAction, Optional ByVal RefreshView As Boolean = True)
        ' never should reach this point
        If MoneHistory <= 1 And l_RestoreAction = HistoryInterfaceAction.History_Undo Then
            ' At position 1 or lower, no earlier before-entry remains to undo.
            Exit Sub
        End If
        ' At or past the last entry, there is no after-entry left to redo.
        If MoneHistory >= HistoryClc.Count And l_RestoreAction = HistoryInterfaceAction.History_Redo Then
            Exit Sub
        End If
        If l_RestoreAction = HistoryInterfaceAction.History_Redo Then

            ' From an even position (an after-entry), redo skips the next step's before-entry and
            ' lands on its after-entry. From an odd position (after an undo), adding one reaches
            ' the same step's after-entry.
            If MoneHistory Mod 2 = 0 Then
                MoneHistory = MoneHistory + 2
            Else
                MoneHistory = MoneHistory + 1
            End If

        End If
        If l_RestoreAction = HistoryInterfaceAction.History_Undo Then

            ' From an even position, undo lands on the same step's before-entry. From an odd
            ' position, where that step is already undone, subtracting two reaches the previous
            ' step's before-entry.
            If MoneHistory Mod 2 = 0 Then
                MoneHistory = MoneHistory - 1
            Else
                MoneHistory = MoneHistory - 2
            End If

        End If

        Dim l_AutoRunNextUndoRedoAction As Boolean
        l_AutoRunNextUndoRedoAction = False

        If l_RestoreAction = HistoryInterfaceAction.History_Undo Then
            ' A chained undo reads the flag on the previous step's before-entry, two below the new
            ' position; for example, landing on 3 checks entry 1. The bound check keeps the index
            ' at 1 or above.
            If MoneHistory - 2 >= 1 Then l_AutoRunNextUndoRedoAction = HistoryClc(MoneHistory - 2).AutoRunNextUndoRedoAction
        ElseIf l_RestoreAction = HistoryInterfaceAction.History_Redo Then
            ' A chained redo reads the flag on the after-entry just reached, and only while
            ' another full pair follows it.
            If MoneHistory + 2 <= HistoryClc.Count Then l_AutoRunNextUndoRedoAction = HistoryClc(MoneHistory).AutoRunNextUndoRedoAction
        End If

        ' Recorded so that the next AddActionToHistory knows whether it follows an undo. Each
        ' chained recursion writes the same value.
        LastHistoryRestoreAction = l_RestoreAction

        Dim cls_Hourglass As New ClsHourGlass

        Dim l_HistoryItemID As HistoryAddActionType

        ' Dispatch uses the ItemHistoryAction stored on the entry, which for custom scripts is the
        ' script's own type rather than the one passed when it was added.
        With CType(HistoryClc.Item(MoneHistory), ClsHistoryItem)
            l_HistoryItemID = HistoryClc.Item(MoneHistory).ItemHistoryAction
            Select Case l_HistoryItemID

                Case HistoryAddActionType.ObjectChangedByActionCommand_Change_B

                    ' When a chain will continue, the view refresh is suppressed for this step,
                    ' because Not l_AutoRunNextUndoRedoAction is False.
                    PharseActionCommand(.GetRestoreActionCommand, False, "", Not l_AutoRunNextUndoRedoAction And RefreshView)

                Case HistoryAddActionType.ObjectChangedByActionCommand_Change_A

                    PharseActionCommand(.GetRestoreActionCommand, False, "", Not l_AutoRunNextUndoRedoAction And RefreshView)

                Case Else
                    ' Script entries are handed to the parser together with their action type, so
                    ' it can interpret the snapshot accordingly.
                    RestoreFromHistoryPharseScript(l_HistoryItemID, .GetRestoreActionScript, Not l_AutoRunNextUndoRedoAction And RefreshView)

            End Select
        End With


        If l_AutoRunNextUndoRedoAction Then

            ' The recursion repeats the same direction and passes True rather than the caller's
            ' RefreshView. The guards at the top stop the chain at either end of the history.
            RestoreFromHistory(l_RestoreAction, True)
        Else
            ' The selection refresh and TbrHistoryEnable run once, at the end of a chain, rather
            ' than for every chained step.
            RefreshSelectAreaChange(RefreshView)

            TbrHistoryEnable()

        End If

        cls_Hourglass = Nothing
    End Sub

#End Region


End Class
