' Shows the layers of a hooked CtlPPPImager's active frame as a stack of CtlSingleLayerLine rows
' and sends row edits (activation, opacity, visibility, mask lock, alpha mask, blend mode) back to
' the imager. HookToPPPImgCtl must run first: it stores the imager in a WithEvents field, and that
' imager's events then drive list rebuilds, single-row refreshes, a timer-deferred refresh of all
' rows, and relinking the curves editor to the active object's curves set. Rows are found by the
' name "Ctl_" plus the object's inner collection key, so every lookup depends on the names set in
' RefreshLayersListView. The toolstrip buttons and the curves and effects panels also act on the
' hooked imager, and drags are recorded in history as paired entries added at their start and end.
Imports TelviNix.PosIpEffectsMOD

Public Class CtlLayersManage

#Region "Windows Scope Code"

    Private Sub CtlLayersManage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Reapplies the stored splitter distance after a resize, because the container can move the
    ''' splitter when its size changes. The property setter ignores the exception WinForms throws
    ''' when the value does not fit the current size.
    ''' </summary>
    Private Sub CtlLayersManage_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.LayersListSplitterValue = l_LayersListSplitterValue
    End Sub

#End Region

#Region "Layers Actions"

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below only fire while an imager is hooked. It
    ''' stays Nothing until HookToPPPImgCtl receives a non-null control.
    ''' </summary>
    Private WithEvents l_ActiveLayersPPPImgCtl As CtlPPPImager

    ''' <summary>
    ''' These flags carry the image and mask choices from RefreshAllLayersProperties to the timer
    ''' tick. The tick resets them to True.
    ''' </summary>
    Dim Timer_RefreshPrevImage As Boolean = True
    Dim Timer_RefreshPrevMask As Boolean = True

    ''' <summary>
    ''' Holds the last opacity value seen during a slider drag, so that each Opacity_Changing value
    ''' can be turned into a delta.
    ''' </summary>
    Dim StartOpacity As Integer

    ''' <summary>
    ''' Holds the splitter distance the user chose (default 122). It is captured on mouse up and
    ''' reapplied on every resize.
    ''' </summary>
    Dim l_LayersListSplitterValue As Integer = 122

    ''' <summary>
    ''' Passing Nothing clears the rows, disables the curves editor and drops the WithEvents
    ''' reference, which stops the imager's events from reaching this control. A real control is
    ''' hooked, the rows are rebuilt, and the effects panel and curves editor are bound to the
    ''' imager's active object.
    ''' </summary>
    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        If pPPPImgCtl Is Nothing = True Then
            Me.PanleLayersList.Controls.Clear()
            Me.CtlEditCurvesSet1.DisableControl()
            l_ActiveLayersPPPImgCtl = Nothing
        Else

            l_ActiveLayersPPPImgCtl = pPPPImgCtl
            RefreshLayersListView()

            Me.CtlEffectsPanel1.HookToPPPImgCtl(pPPPImgCtl)
            Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(pPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, pPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
        End If
    End Sub

    ''' <summary>
    ''' Reconciles the number of rows with the layer count of the active frame and reuses the
    ''' existing rows instead of recreating them. It then refills every row and scrolls the active
    ''' layer into view.
    ''' </summary>
    Public Sub RefreshLayersListView()
        Dim TotalLayersCount As Integer
        Dim i As Integer
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        ' With zero layers the existing rows are left untouched and no scrolling happens.
        If FCUIprj.GetLayersCount = 0 Then Exit Sub
        ' Example: with 5 layers and 3 rows, 2 hidden rows are appended. With 3 layers and 5 rows,
        ' the last 2 rows are removed and disposed.
        If FCUIprj.GetLayersCount <> Me.PanleLayersList.Controls.Count Then
            If FCUIprj.GetLayersCount > Me.PanleLayersList.Controls.Count Then
                TotalLayersCount = FCUIprj.GetLayersCount - Me.PanleLayersList.Controls.Count
                For i = 1 To TotalLayersCount
                    Dim LyrCtl As New CtlSingleLayerLine
                    LyrCtl.Anchor = (AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top)
                    LyrCtl.Left = 4
                    ' Leaves a 4 px margin on each side, plus 16 px for the vertical scrollbar
                    ' when it is shown.
                    If Me.PanleLayersList.VerticalScroll.Visible = True Then
                        LyrCtl.Width = Me.PanleLayersList.Width - 8 - 16
                    Else
                        LyrCtl.Width = Me.PanleLayersList.Width - 8
                    End If
                    ' New rows stay hidden until the fill loop below gives them content and shows
                    ' them.
                    LyrCtl.Visible = False
                    Me.PanleLayersList.Controls.Add(LyrCtl)
                    LyrCtl = Nothing
                Next i

                ' Re-stacks every row using the height of the first row. This assumes all rows
                ' share that height. For example, with a height of 30 the rows sit at tops 5, 35,
                ' 65, and so on.
                Dim tmpLyrHeight As Integer = Me.PanleLayersList.Controls.Item(0).Height
                For i = 0 To Me.PanleLayersList.Controls.Count - 1
                    Me.PanleLayersList.Controls.Item(i).Top = 5 + i * tmpLyrHeight
                Next i

            Else
                ' Surplus rows are always taken from the end of the collection, and each one is
                ' disposed after removal.
                TotalLayersCount = (Me.PanleLayersList.Controls.Count - FCUIprj.GetLayersCount)
                For i = 1 To TotalLayersCount
                    Dim tmpRemovedCtl As Control = Me.PanleLayersList.Controls.Item(Me.PanleLayersList.Controls.Count - 1)
                    Me.PanleLayersList.Controls.Remove(tmpRemovedCtl)
                    tmpRemovedCtl.Dispose()
                Next i
            End If
        End If

        ' Layer i goes to row TotalLayersCount - i, so the highest layer fills row 0 at the top of
        ' the panel. With 3 layers, layer 3 goes to row 0 and layer 1 goes to row 2.
        TotalLayersCount = FCUIprj.GetLayersCount
        For i = 1 To TotalLayersCount
            Dim l_VObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(i)
            Dim lyrLine As CtlSingleLayerLine = Me.PanleLayersList.Controls.Item(TotalLayersCount - i)

            ' Handlers are removed before they are added so that a reused row never holds
            ' duplicate subscriptions. A duplicate would run each handler twice, for example
            ' applying an opacity delta twice. Removing a handler that was never added does
            ' nothing, so new rows are fine here.
            RemoveHandler lyrLine.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
            RemoveHandler lyrLine.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked
            RemoveHandler lyrLine.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
            RemoveHandler lyrLine.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
            RemoveHandler lyrLine.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded
            RemoveHandler lyrLine.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue
            RemoveHandler lyrLine.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
            RemoveHandler lyrLine.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
            RemoveHandler lyrLine.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
            RemoveHandler lyrLine.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged

            lyrLine.FillLineInfo(l_VObj, l_ActiveLayersPPPImgCtl, True, True)
            ' This name is the key that RefreshObjectLineView, UpdateLayersListSpecificPropery and
            ' EnsureActiveLayerLineVisibility use to find the row.
            lyrLine.Name = "Ctl_" & l_VObj.VobjInnerCollection_KeyID

            AddHandler lyrLine.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
            AddHandler lyrLine.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked
            AddHandler lyrLine.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
            AddHandler lyrLine.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
            AddHandler lyrLine.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded
            AddHandler lyrLine.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue
            AddHandler lyrLine.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
            AddHandler lyrLine.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
            AddHandler lyrLine.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
            AddHandler lyrLine.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged

            If lyrLine.Visible = False Then lyrLine.Visible = True

            lyrLine = Nothing
            l_VObj = Nothing
        Next i
        FCUIprj = Nothing
        EnsureActiveLayerLineVisibility()
    End Sub

    ''' <summary>
    ''' A full rebuild variant. It clears all rows and recreates them from the top layer down,
    ''' stacking each one by the accumulated height. The panel is hidden during the rebuild and
    ''' shown only when every row is in place. Only the first row takes its width from the panel.
    ''' Each later row copies the previous row's width.
    ''' </summary>
    Public Sub RefreshLayersListView_SRC19082014()
        Me.PanleLayersList.Visible = False
        Me.PanleLayersList.Controls.Clear()

        Dim tmpTopValue As Long = 5
        Dim tmpWidthValue As Long
        Dim i As Integer
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        For i = FCUIprj.GetLayersCount To 1 Step -1
            Dim l_VObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(i)
            Dim tmpNewLyrCtl As New CtlSingleLayerLine
            tmpNewLyrCtl.Anchor = (AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top)
            tmpNewLyrCtl.Left = 4
            If i = FCUIprj.GetLayersCount Then tmpWidthValue = Me.PanleLayersList.Width - 8
            tmpNewLyrCtl.Width = tmpWidthValue
            tmpNewLyrCtl.Top = tmpTopValue
            tmpNewLyrCtl.FillLineInfo(l_VObj, l_ActiveLayersPPPImgCtl, True, True)
            tmpNewLyrCtl.Name = "Ctl_" & l_VObj.VobjInnerCollection_KeyID

            tmpTopValue = tmpTopValue + tmpNewLyrCtl.Height

            Me.PanleLayersList.Controls.Add(tmpNewLyrCtl)
            tmpWidthValue = tmpNewLyrCtl.Width

            AddHandler tmpNewLyrCtl.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
            AddHandler tmpNewLyrCtl.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked
            AddHandler tmpNewLyrCtl.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
            AddHandler tmpNewLyrCtl.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
            AddHandler tmpNewLyrCtl.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded
            AddHandler tmpNewLyrCtl.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue
            AddHandler tmpNewLyrCtl.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
            AddHandler tmpNewLyrCtl.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
            AddHandler tmpNewLyrCtl.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
            AddHandler tmpNewLyrCtl.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged
            tmpNewLyrCtl = Nothing
            l_VObj = Nothing
        Next i
        FCUIprj = Nothing
        Me.PanleLayersList.Visible = True
        EnsureActiveLayerLineVisibility()
    End Sub

    ''' <summary>
    ''' Finds the row by its key name and refills it. If no row has that name, Controls.Item returns
    ''' Nothing and nothing happens. Any exception from the lookup or the cast ends the method
    ''' silently.
    ''' </summary>
    Public Sub RefreshObjectLineView(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal RefreshLayerImage As Boolean = True, Optional ByVal RefreshLayerMask As Boolean = True)
        Dim tmpLyrLine As CtlSingleLayerLine
        Try
            tmpLyrLine = Me.PanleLayersList.Controls.Item("Ctl_" & l_VObj.VobjInnerCollection_KeyID)
        Catch ex As Exception
            Exit Sub
        End Try
        If tmpLyrLine Is Nothing = False Then
            tmpLyrLine.FillLineInfo(l_VObj, l_ActiveLayersPPPImgCtl, RefreshLayerImage, RefreshLayerMask)
        End If
    End Sub

    ''' <summary>
    ''' This handler and the next two rebind the curves editor to the active object's curves set and
    ''' its enabled flag, so the editor always shows the current object's curves.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_CurvesPanelNeedsRefresh() Handles l_ActiveLayersPPPImgCtl.CurvesPanelNeedsRefresh
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_ActiveObjectChanged() Handles l_ActiveLayersPPPImgCtl.ActiveObjectChanged
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_SelectedAreaChanged() Handles l_ActiveLayersPPPImgCtl.SelectedAreaChanged
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
    End Sub

    ''' <summary>
    ''' Both the full-refresh event and the object-count event rebuild the whole list, which adds or
    ''' removes rows as needed.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_FullyRefreshAllLayerList() Handles l_ActiveLayersPPPImgCtl.FullyRefreshAllLayerList
        RefreshLayersListView()
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_TotalObjectsCountChanged() Handles l_ActiveLayersPPPImgCtl.TotalObjectsCountChanged
        RefreshLayersListView()
    End Sub

    ''' <summary>
    ''' After an object renders, only its own row is refilled, including both the image and the
    ''' mask.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_ObjectWasRender(ByRef l_RenderedObject As Cls2010VectorialObject) Handles l_ActiveLayersPPPImgCtl.ObjectWasRender
        RefreshObjectLineView(l_RenderedObject)
    End Sub

    ''' <summary>
    ''' Defers the work to the timer. If several events arrive before the tick, they collapse into
    ''' one pass, and the flags from the last event win.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_RefreshAllLayersProperties(ByVal RefreshLayerImage As Boolean, ByVal RefreshLayerMask As Boolean) Handles l_ActiveLayersPPPImgCtl.RefreshAllLayersProperties
        Timer_RefreshPrevImage = RefreshLayerImage
        Timer_RefreshPrevMask = RefreshLayerMask
        Me.Timer_RefreshAllLayersProperties.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling the timer first makes each enable a single run. Layers are walked from the top
    ''' down, each row is refreshed with the pending flags, and then the active row is scrolled into
    ''' view and the effects panel is updated.
    ''' </summary>
    Private Sub Timer_RefreshAllLayersProperties_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_RefreshAllLayersProperties.Tick
        Me.Timer_RefreshAllLayersProperties.Enabled = False
        If l_ActiveLayersPPPImgCtl Is Nothing Then Exit Sub
        Dim i As Long
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        For i = FCUIprj.GetLayersCount To 1 Step -1
            Dim l_VObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(i)
            RefreshObjectLineView(l_VObj, Timer_RefreshPrevImage, Timer_RefreshPrevMask)
            l_VObj = Nothing
        Next i
        FCUIprj = Nothing
        EnsureActiveLayerLineVisibility()
        UpdateEffectsPanel()
        ' Resetting the flags means the next deferred refresh redraws both image and mask unless
        ' an event asks otherwise.
        Timer_RefreshPrevImage = True
        Timer_RefreshPrevMask = True
    End Sub

    Public Sub UpdateEffectsPanel()
        Me.CtlEffectsPanel1.UpdatePanelControls()
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_LayersListUpadateSpecificPropery(ByVal ProperyToUpdate As SingleLayerPropertyType) Handles l_ActiveLayersPPPImgCtl.LayersListUpadateSpecificPropery
        UpdateLayersListSpecificPropery(ProperyToUpdate)
    End Sub

    ''' <summary>
    ''' Scrolls the active object's row into view and focuses it. The imager must be hooked, because
    ''' its ActiveVObjRef is read without a null check. If no row has that name, nothing happens.
    ''' </summary>
    Private Sub EnsureActiveLayerLineVisibility()
        Dim tmpKeyID As String = Me.l_ActiveLayersPPPImgCtl.ActiveVObjRef.VobjInnerCollection_KeyID
        Dim RelatedCtlLine As Control = Me.PanleLayersList.Controls.Item("Ctl_" & tmpKeyID)
        If RelatedCtlLine Is Nothing = False Then
            Me.PanleLayersList.ScrollControlIntoView(RelatedCtlLine)
            RelatedCtlLine.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Maps a row back to its vector object through the row's stored key, using the imager's active
    ''' frame.
    ''' </summary>
    Private Function GetLayerLine_RelatedPPPImageObj(ByRef l_LayerLineCtl As CtlSingleLayerLine) As Cls2010VectorialObject
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        Dim l_VObj As Cls2010VectorialObject = FCUIprj.GetLayerRef(l_LayerLineCtl.Related_VObjInnerClcKey)
        FCUIprj = Nothing
        Return l_VObj
    End Function

    Public Sub RestoreFocus()
    End Sub

    ''' <summary>
    ''' Copies just one property from each layer object to its row, which is cheaper than a full
    ''' FillLineInfo. A row that is missing or fails is skipped by the empty Catch, and the loop
    ''' goes on to the next layer.
    ''' </summary>
    Public Sub UpdateLayersListSpecificPropery(ByVal ProperyToUpdate As SingleLayerPropertyType)
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)

        Dim i As Integer
        For i = FCUIprj.GetLayersCount To 1 Step -1
            Dim l_VObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(i)
            Dim lyrLine As CtlSingleLayerLine
            Try
                lyrLine = Me.PanleLayersList.Controls.Item("Ctl_" & l_VObj.VobjInnerCollection_KeyID)
                Select Case ProperyToUpdate
                    Case SingleLayerPropertyType.LayerName
                        lyrLine.LayerName = l_VObj.ObjectName
                    Case SingleLayerPropertyType.LayerOpacity
                        lyrLine.Opacity = l_VObj.FillOpacity
                    Case SingleLayerPropertyType.LayerVisiblility
                        lyrLine.LayerIsVisible = l_VObj.Visible
                    Case SingleLayerPropertyType.LayerMaskLockMode
                        lyrLine.LayerMaskLockMode = l_VObj.MaskLockMode
                    Case SingleLayerPropertyType.LayerAlphaMaskEnable
                        lyrLine.AlphaMaskEnabled = l_VObj.ObjectAlphaMaskEnabled
                    Case SingleLayerPropertyType.LayerBlendMode
                        lyrLine.LayerBlendMode = l_VObj.BlendMode
                End Select
            Catch ex As Exception

            End Try
            lyrLine = Nothing
            l_VObj = Nothing
        Next i

        FCUIprj = Nothing
    End Sub

#Region "Layers Events"

    ''' <summary>
    ''' If nothing is selected, the current active object is selected first. The clicked layer is
    ''' then selected and added to the selection when Ctrl alone or Shift alone is held. The
    ''' equality test means Ctrl+Shift together counts as neither. The clicked object becomes active
    ''' only if it is selected after that call.
    ''' </summary>
    Private Sub CtlSingleLayerLine_LayerActivated(ByRef l_LayerLineCtl As CtlSingleLayerLine)
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        If l_ActiveLayersPPPImgCtl.SelectedObjectsCount = 0 Then
            l_ActiveLayersPPPImgCtl.SelectObjectsByIndex(FCUIprj.GetObjectIndex(l_ActiveLayersPPPImgCtl.ActiveVObjRef), (Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift))
        End If
        l_ActiveLayersPPPImgCtl.SelectObjectsByIndex(FCUIprj.GetObjectIndex(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl)), (Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift))
        If GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl).Selected = True Then
            l_ActiveLayersPPPImgCtl.SetActiveObject(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl))
        End If
        l_ActiveLayersPPPImgCtl.RefreshView()
        FCUIprj = Nothing
    End Sub

    ''' <summary>
    ''' Clears any selection, makes the clicked layer's object active and redraws. It then schedules
    ''' a refresh of all rows that redraws neither images nor masks.
    ''' </summary>
    Private Sub CtlSingleLayerLine_GroupButtonClicked(ByRef l_LayerLineCtl As CtlSingleLayerLine)
        Dim FCUIprj As ClsPPPImageHolder
        l_ActiveLayersPPPImgCtl.GetActiveFrame(FCUIprj)
        If l_ActiveLayersPPPImgCtl.SelectedObjectsCount > 0 Then
            l_ActiveLayersPPPImgCtl.DeselectAllObjectsAndGroups()
        End If
        l_ActiveLayersPPPImgCtl.SetActiveObject(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl))
        l_ActiveLayersPPPImgCtl.RefreshView()
        l_ActiveLayersPPPImgCtl_RefreshAllLayersProperties(False, False)
    End Sub

    ''' <summary>
    ''' Records the starting value and adds the history entry that opens the drag. It pairs with the
    ''' entry added in Opacity_ChangeEnded.
    ''' </summary>
    Private Sub CtlSingleLayerLine_Opacity_ChangeStarted(ByVal l_StartOpacityValue As Integer)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then
            StartOpacity = l_StartOpacityValue
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change")
        End If
    End Sub

    ''' <summary>
    ''' Applies only the change since the last event. For example, starting at 50, the values 55 and
    ''' then 60 apply deltas of 5 and 5.
    ''' </summary>
    Private Sub CtlSingleLayerLine_Opacity_Changing(ByVal l_CurOpacityValue As Integer)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then
            l_ActiveLayersPPPImgCtl.ChangeObjectOpacityByDelta(l_CurOpacityValue - StartOpacity)
            StartOpacity = l_CurOpacityValue
        End If
    End Sub

    Private Sub CtlSingleLayerLine_Opacity_ChangeEnded(ByVal l_EndOpacityValue As Integer)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_A, "Opacity Change")
        End If
    End Sub

    ''' <summary>
    ''' Sets an absolute opacity, unlike the delta path used while dragging.
    ''' </summary>
    Private Sub CtlSingleLayerLine_Opacity_SetNewValue(ByVal l_NewOpacityValue As Integer)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetObjectOpacity(l_NewOpacityValue)
    End Sub

    Private Sub CtlSingleLayerLine_LayerVisiblityChanged(ByVal l_NewVisibilityValue As Boolean)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetObjectVisibility(l_NewVisibilityValue)
    End Sub

    Private Sub CtlSingleLayerLine_LayerMaskLockModeChanged(ByVal l_NewLockMaskValue As MaskLockOptions)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetObjectMaskLockMode(l_NewLockMaskValue)
    End Sub

    Private Sub CtlSingleLayerLine_LayerAlphaMaskEnabledChanged(ByVal l_AlphaMaskEnabledValue As Boolean)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetObjectAlphaMaskMode(l_AlphaMaskEnabledValue)
    End Sub

    Private Sub CtlSingleLayerLine_LayerBlendModeChanged(ByVal l_NewBlendMode As VObj_BlendMode)
        If l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetObjectBlendMode(l_NewBlendMode)
    End Sub

#End Region

#Region "Layer ToolStrip Buttons"

    ''' <summary>
    ''' Errors from deleting are shown to the user in a message box instead of propagating.
    ''' </summary>
    Private Sub TSBtnDeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteLayer.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            Try
                Me.l_ActiveLayersPPPImgCtl.DeleteActiveAndSelectedObjects()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub TSBtnCloneLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCloneLayer.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then Me.l_ActiveLayersPPPImgCtl.CloneLayer()
    End Sub

    ''' <summary>
    ''' Creating a new layer is left to the host through this event, which is raised only while an
    ''' imager is hooked.
    ''' </summary>
    Public Event CreateNewLayerButtonClicked()

    Private Sub TSBtnNewLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnNewLayer.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            RaiseEvent CreateNewLayerButtonClicked()
        End If

    End Sub

    Private Sub TSBtnMoveToTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveToTop.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then Me.l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveToTop)
    End Sub

    Private Sub TSBtnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveUp.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then Me.l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveUp)
    End Sub

    Private Sub TSBtnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveDown.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then Me.l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveDown)
    End Sub

    Private Sub TSBtnMoveToBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveToBottom.Click
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then Me.l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveBottom)
    End Sub

#End Region

#End Region

#Region "Effects Related Code"

    ''' <summary>
    ''' Passes the effects panel's edit request up to the host.
    ''' </summary>
    Public Event EditEffect(ByVal l_Effect As VectorialEffectTypes)

    Private Sub CtlEffectsPanel1_EditEffectBtnClicked(ByVal l_EffectToEdit As VectorialEffectTypes) Handles CtlEffectsPanel1.EditEffectBtnClicked
        RaiseEvent EditEffect(l_EffectToEdit)
    End Sub

#End Region

#Region "Curves Set  Related Code"

    ''' <summary>
    ''' Opens the history bracket for a curve point drag. CurveSetPointMoveEnded closes it.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetPointMoveStarted() Handles CtlEditCurvesSet1.CurveSetPointMoveStarted
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, "Edit Object Curves")
        End If
    End Sub

    ''' <summary>
    ''' Captures the selected objects' vector effects properties as a script. It wraps that script
    ''' in an action command and records it as the history entry that closes the curve drag.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetPointMoveEnded() Handles CtlEditCurvesSet1.CurveSetPointMoveEnded
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            Dim SelObjEffectsScript As String
            SelObjEffectsScript = l_ActiveLayersPPPImgCtl.GetSelectedObjectsVectorialEffectsPropertiesScript()
            Dim tmpACl As ClsActionCommand
            tmpACl = New ClsActionCommand
            tmpACl.SetActionCommand("CurveSetPointMove", "Edit Object Curves", GeneralActionTypes.CustomHistoryActionSctipt, SelObjEffectsScript, ExecuteActionMode.DefAutoExecute, 115)
            SelObjEffectsScript = ""
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Edit Object Curves", tmpACl)
            tmpACl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' While a point is being dragged, the curve is applied with False as the second argument.
    ''' CurveSetChanged uses the default instead.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetPointMoving(ByRef l_CurveSet As TelviNix.ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetPointMoving
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_CurveSet, False)
    End Sub

    Private Sub CtlEditCurvesSet1_CurveSetChanged(ByRef l_CurveSet As TelviNix.ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetChanged
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_CurveSet)
    End Sub

    ''' <summary>
    ''' Turns the Curves vector effect on or off for the hooked imager.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean) Handles CtlEditCurvesSet1.CurvesSetEnabledChanged
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then l_ActiveLayersPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.Curves, CurvesSetEnable, False, True)
    End Sub

    ''' <summary>
    ''' On success the ByRef argument is replaced with the newly loaded set, which is also applied
    ''' to the imager, and the folder is remembered for the next dialog. If loading fails, the
    ''' argument is set to Nothing.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_BtnLoadClicked(ByRef l_EditedCurveSet As TelviNix.ClsPPPCurvesSet) Handles CtlEditCurvesSet1.BtnLoadClicked
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            Dim tmpDialog As New OpenFileDialog
            tmpDialog.Filter = FilterMsg_CurvesSet & "|*.pcrvs"
            tmpDialog.InitialDirectory = AppLayerVectorialCurvesPath
            tmpDialog.Title = DialogTitle_OpenCurvesSet
            If tmpDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    l_EditedCurveSet = New ClsPPPCurvesSet
                    l_EditedCurveSet.LoadCurvesSet(tmpDialog.FileName)
                    l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_EditedCurveSet)
                    AppLayerVectorialCurvesPath = FileIO.FileSystem.GetParentPath(tmpDialog.FileName)
                Catch ex As Exception
                    l_EditedCurveSet = Nothing
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The set's name becomes the file name with the extension text and one more character cut from
    ''' the end. If getFileExt gives "pcrvs" for "Warm.pcrvs", then Mid keeps 10 - 5 - 1 = 4
    ''' characters, which is "Warm". Save failures are ignored.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_BtnSaveClicked(ByRef l_EditedCurveSet As TelviNix.ClsPPPCurvesSet) Handles CtlEditCurvesSet1.BtnSaveClicked
        If Me.l_ActiveLayersPPPImgCtl Is Nothing = False Then
            Dim tmpDialog As New SaveFileDialog
            tmpDialog.Filter = FilterMsg_CurvesSet & "|*.pcrvs"
            tmpDialog.InitialDirectory = AppLayerVectorialCurvesPath
            tmpDialog.Title = DialogTitle_SaveCurvesSet
            tmpDialog.OverwritePrompt = True
            If tmpDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    l_EditedCurveSet.CurvesSetName = Mid(FileIO.FileSystem.GetName(tmpDialog.FileName), 1, Len(FileIO.FileSystem.GetName(tmpDialog.FileName)) - Len(getFileExt(FileIO.FileSystem.GetName(tmpDialog.FileName))) - 1)
                    l_EditedCurveSet.SaveCurveSet(tmpDialog.FileName)
                    AppLayerVectorialCurvesPath = FileIO.FileSystem.GetParentPath(tmpDialog.FileName)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Public Property GraphSplitterValue() As Integer
        Set(ByVal value As Integer)
            Me.CtlEditCurvesSet1.GraphSplitterValue = value
        End Set
        Get
            Return Me.CtlEditCurvesSet1.GraphSplitterValue
        End Get
    End Property

    ''' <summary>
    ''' The value is stored even when SplitterDistance rejects it, so a later resize can apply it
    ''' once it fits.
    ''' </summary>
    Public Property LayersListSplitterValue() As Integer
        Set(ByVal value As Integer)
            l_LayersListSplitterValue = value
            Try
                Me.SplitContainer1.SplitterDistance = l_LayersListSplitterValue
            Catch ex As Exception

            End Try
        End Set
        Get
            Return l_LayersListSplitterValue
        End Get
    End Property

    ''' <summary>
    ''' Stores the distance only after the user finishes dragging the splitter.
    ''' </summary>
    Private Sub SplitContainer1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseUp
        l_LayersListSplitterValue = SplitContainer1.SplitterDistance
    End Sub

    ''' <summary>
    ''' Makes the curves editor fill the tab, leaving 25 px free at the bottom.
    ''' </summary>
    Private Sub TabPage1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Resize
        CtlEditCurvesSet1.Left = 0
        CtlEditCurvesSet1.Top = 0
        CtlEditCurvesSet1.Width = Me.TabPage1.Width
        CtlEditCurvesSet1.Height = Me.TabPage1.Height - 25
    End Sub

    ''' <summary>
    ''' The width is fixed at 285. The height follows the tab minus 25 px when the tab is taller
    ''' than 285, and otherwise stays at 260. For example, a tab 400 px high gives 375, and a tab
    ''' 200 px high gives 260.
    ''' </summary>
    Private Sub TabPage2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Resize
        CtlEffectsPanel1.Left = 0
        CtlEffectsPanel1.Top = 2
        CtlEffectsPanel1.Width = 285
        If Me.TabPage2.Height > 285 Then
            CtlEffectsPanel1.Height = Me.TabPage2.Height - 25
        Else
            CtlEffectsPanel1.Height = 260
        End If
    End Sub

#End Region

End Class
