''' <summary>
''' Shows the undo history of a hooked CtlPPPImager as a list and lets the user move through it.
''' HookToPPPImgCtl stores the imager in a WithEvents field, and the imager's events then drive the
''' list. A full-refresh event rebuilds every row, and a new-action event appends one. The undo/redo
''' event updates the toolbar buttons and reselects the current row. Clicking a row replays undo or
''' redo steps on the imager until that row is current, and RefreshColors shades the current row and
''' every later row apart from the earlier ones.
''' </summary>
Public Class CtlHistoryManage

    Public Sub New()
        ' This call is required by the designer.
        MyBase.New()
        InitializeComponent()
        ' Details view with one column is what the Resize handler sizes, and rows take their icons
        ' by key from ImgLstIcons1.
        LVHistory.View = View.Details
        LVHistory.Columns.Clear()
        LVHistory.Columns.Add("Action Description")
        LVHistory.SmallImageList = ImgLstIcons1
    End Sub

    Private Sub CtlHistoryManage_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        '+++
        If LVHistory.Columns.Count > 0 Then
            ' Keeps the only column just under the control's width; for example, a 200 pixel wide
            ' control gives a 190 pixel column.
            LVHistory.Columns(0).Width = 0.95 * Me.Width
        End If
        '---
    End Sub

    ''' <summary>
    ''' Passing Nothing detaches from any imager and empties the list; otherwise the list is rebuilt
    ''' at once from the new imager.
    ''' </summary>
    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        If Not pPPPImgCtl Is Nothing Then
            l_ActiveHistoryPPPImgCtl = pPPPImgCtl
            RefreshHistoryList()
        Else
            l_ActiveHistoryPPPImgCtl = Nothing
            LVHistory.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Row 0 is always a fixed Begun Editing entry. After it comes one row for each odd-numbered
    ''' collection item (1, 3, 5 and so on), so the history is read in pairs and only the first of
    ''' each pair is listed.
    ''' </summary>
    Public Sub RefreshHistoryList()
        If Not l_ActiveHistoryPPPImgCtl Is Nothing Then
            LVHistory.Items.Clear()

            Dim l_MaxHistoryPos As Integer
            Dim l_HistoryCurrentPos As Integer
            Dim l_HistoryCollectionRef As Collection
            l_MaxHistoryPos = l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount()
            l_ActiveHistoryPPPImgCtl.GetHistoryClcRef(l_HistoryCollectionRef)
            Dim l_LVCntr As Integer
            Dim l_ListItemsRef() As ListViewItem


            l_LVCntr = 0
            Dim l_ListItemRef As ListViewItem = New ListViewItem("Begun Editing")
            l_ListItemRef.ImageKey = "Start"
            l_ListItemRef.SubItems.Add("Begun Editing")
            ReDim Preserve l_ListItemsRef(l_LVCntr)
            l_ListItemsRef(l_LVCntr) = l_ListItemRef
            l_ListItemRef = Nothing
            l_LVCntr = l_LVCntr + 1

            If Not l_HistoryCollectionRef Is Nothing Then
                If l_HistoryCollectionRef.Count >= 2 Then
                    Dim i As Integer
                    Dim l_HistoryItem As ClsHistoryItem
                    For i = 1 To l_HistoryCollectionRef.Count Step 2
                        l_HistoryItem = l_HistoryCollectionRef(i)

                        l_ListItemRef = New ListViewItem(l_HistoryItem.Description)
                        l_ListItemRef.ImageKey = GetIconKey_FromHistoryDescription(l_HistoryItem.Description)
                        l_ListItemRef.SubItems.Add(l_HistoryItem.Description)
                        ReDim Preserve l_ListItemsRef(l_LVCntr)
                        l_ListItemsRef(l_LVCntr) = l_ListItemRef
                        l_ListItemRef = Nothing
                        l_LVCntr = l_LVCntr + 1
                    Next
                End If
            End If

            LVHistory.Items.AddRange(l_ListItemsRef)
            ' The current row is half of GetMoneHistoryCount, rounded down. A count of 5 gives
            ' 2.5, which Int turns into row 2. That row must exist in the list, or the indexer
            ' throws.
            l_HistoryCurrentPos = Microsoft.VisualBasic.Int(l_MaxHistoryPos / 2)
            PrevSelectedIndex = l_HistoryCurrentPos
            LVHistory.Items(l_HistoryCurrentPos).Selected = True
            LVHistory.Items(l_HistoryCurrentPos).EnsureVisible()

            RefreshColors()

        End If

    End Sub
    ''' <summary>
    ''' Set while a row click replays steps, so the undo/redo handler leaves the selection alone
    ''' until the walk ends.
    ''' </summary>
    Dim SuspendListViewSelectedIndexRefresh As Boolean = False
    Dim PrevSelectedIndex As Integer = 0
    ''' <summary>
    ''' Rows before the selected one keep the list's back color, while the selected row and all rows
    ''' after it get ControlLightLight. It reads the first selected item, so a row must already be
    ''' selected.
    ''' </summary>
    Public Sub RefreshColors()
        If LVHistory.SelectedItems Is Nothing Then Exit Sub
        Dim SelectedItemIndex As Integer = LVHistory.SelectedItems(0).Index
        Dim LoopCntr As Integer
        For LoopCntr = 0 To LVHistory.Items.Count - 1
            If LoopCntr < SelectedItemIndex Then
                LVHistory.Items(LoopCntr).BackColor = LVHistory.BackColor
            Else
                LVHistory.Items(LoopCntr).BackColor = SystemColors.ControlLightLight
            End If
        Next LoopCntr
        LVHistory.Refresh()

        '---
    End Sub
    ''' <summary>
    ''' Assigning a new imager here moves the three Handles subscriptions below to it, and Nothing
    ''' drops them.
    ''' </summary>
    Private WithEvents l_ActiveHistoryPPPImgCtl As CtlPPPImager
    ''' <summary>
    ''' Appends one row, makes it current and recolors the list without rereading the history
    ''' collection.
    ''' </summary>
    Private Sub l_ActiveHistoryPPPImgCtl_HistoryListAddNewAction(ByVal ActionDescription As String, ByVal ActionIconKey As String) Handles l_ActiveHistoryPPPImgCtl.HistoryListAddNewAction
        '+++
        Dim l_ListItem As ListViewItem = LVHistory.Items.Add(ActionDescription)

        l_ListItem.SubItems.Add(ActionDescription)
        l_ListItem.ImageKey = GetIconKey_FromHistoryDescription(ActionDescription)

        PrevSelectedIndex = l_ListItem.Index
        l_ListItem.Selected = True
        l_ListItem.EnsureVisible()
        RefreshColors()
        '---
    End Sub
    Private Sub l_ActiveHistoryPPPImgCtl_HistoryListNeedFullRefresh() Handles l_ActiveHistoryPPPImgCtl.HistoryListNeedFullRefresh
        RefreshHistoryList()
    End Sub
    ''' <summary>
    ''' Besides setting the button states and tooltips, it reselects the row at half the history
    ''' count, unless a click walk is running.
    ''' </summary>
    Public Sub ActiveHistoryPPPImgCtl_RefreshUndoRedoButtons(ByVal HistoryCanUndo As Boolean, ByVal HistoryCanRedo As Boolean, ByVal HistoryUndoActionDescription As String, ByVal HistoryRedoActionDescription As String) Handles l_ActiveHistoryPPPImgCtl.RefreshUndoRedoButtons

        TSBtnUndo.Enabled = HistoryCanUndo
        TSBtnUndo.ToolTipText = HistoryUndoActionDescription

        TSBtnRedo.Enabled = HistoryCanRedo
        TSBtnRedo.ToolTipText = HistoryRedoActionDescription
        '+++
        Dim l_MaxHistoryPos As Integer
        Dim l_HistoryCurrentPos As Integer

        l_MaxHistoryPos = l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount()
        l_HistoryCurrentPos = Microsoft.VisualBasic.Int(l_MaxHistoryPos / 2)

        If SuspendListViewSelectedIndexRefresh = False Then
            PrevSelectedIndex = l_HistoryCurrentPos
            LVHistory.Items(l_HistoryCurrentPos).Selected = True
            LVHistory.Items(l_HistoryCurrentPos).EnsureVisible()

            LVHistory.Refresh()
            RefreshColors()
        End If

    End Sub

    ''' <summary>
    ''' Calls HistoryRedo once per row forward or HistoryUndo once per row back from
    ''' PrevSelectedIndex. For example, a click from row 2 to row 5 redoes three times.
    ''' </summary>
    Private Sub LVHistory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LVHistory.Click
        '+++
        If LVHistory.SelectedItems.Count = 0 Then Exit Sub
        Dim l_SelHistIndex = LVHistory.SelectedItems(0).Index
        If PrevSelectedIndex <> l_SelHistIndex Then
            SuspendListViewSelectedIndexRefresh = True

            RefreshColors()

            If Not l_ActiveHistoryPPPImgCtl Is Nothing Then
                Dim i As Integer
                If l_SelHistIndex > PrevSelectedIndex Then
                    For i = PrevSelectedIndex To l_SelHistIndex - 1
                        l_ActiveHistoryPPPImgCtl.HistoryRedo(True)
                    Next
                End If

                If l_SelHistIndex < PrevSelectedIndex Then
                    For i = PrevSelectedIndex To l_SelHistIndex + 1 Step -1
                        l_ActiveHistoryPPPImgCtl.HistoryUndo(True)
                    Next
                End If


            End If
            ' The current row is then taken from the imager's count, not from the clicked index.
            ' The flag is cleared last so that later events reselect rows again.
            Dim p_MaxHistoryPos As Integer
            Dim p_HistoryCurrentPos As Integer
            p_MaxHistoryPos = l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount()
            p_HistoryCurrentPos = Microsoft.VisualBasic.Int(p_MaxHistoryPos / 2)
            PrevSelectedIndex = p_HistoryCurrentPos
            LVHistory.Items(p_HistoryCurrentPos).Selected = True
            LVHistory.Items(p_HistoryCurrentPos).EnsureVisible()
            SuspendListViewSelectedIndexRefresh = False
        End If
        '---
    End Sub

    Private Sub TSBtnUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TSBtnUndo.Click
        If Not l_ActiveHistoryPPPImgCtl Is Nothing Then l_ActiveHistoryPPPImgCtl.HistoryUndo(True)

    End Sub

    Private Sub TSBtnRedo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TSBtnRedo.Click
        If Not l_ActiveHistoryPPPImgCtl Is Nothing Then l_ActiveHistoryPPPImgCtl.HistoryRedo(True)

    End Sub
    ''' <summary>
    ''' Exact string match against ImgLstIcons1 keys; any description not listed gets Misc.
    ''' </summary>
    Public Function GetIconKey_FromHistoryDescription(ByVal l_Description As String) As String
        Select Case l_Description
            Case "Select Area"
                Return "SelectArea"
            Case "Select None"
                Return "SelectNoneArea"
            Case "Selection Invert"
                Return "SelectAreaInvert"
            Case "Move Selection", "Resize Selection"
                Return "MoveResizeSelectedArea"
            Case "Rotate Selection", "Rotate Objects"
                Return "Rotate"
            Case "Select Object", "Move Objects", "Resize Objects", "Drag Selection Content"
                Return "MoveResizeObjects"
            Case "Delete/Clear Selected Area", "Delete Objects"
                Return "Delete"
            Case "Group Selected Objects"
                Return "Group"
            Case "Ungroup Selected Objects"
                Return "Ungroup"
            Case "Curve Point Change", "Edit Object Curves"
                Return "Curves"
            Case Else
                Return "Misc"
        End Select
    End Function


End Class
