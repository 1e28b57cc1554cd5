' Provides a control that edits a set of curves. A checked list shows each curve of a working set,
' and the embedded curve editor edits whichever curve is selected. LinkToPPPCurvesSet loads the
' set and must run before editing; until then the list is hidden and most handlers exit on a
' Nothing set. The list is 0-based while the set's curve positions start at 1, and ActiveCurveIDX
' holds the 1-based position of the selected row. Edits update the working set and set an edit
' flag, a one-shot timer delays CurveSetChanged until changes pause, and the toolbar buttons hand
' the set to the host through events.
Imports IEvolution2.mdlCommonInterface
Imports BelviVex.IpTypesDefs

Public Class CtlEditCurvesSet
    Public CtlTextColor As Color = SystemColors.ControlText
    ''' <summary>
    ''' 1-based position in ControlCurveSet of the curve shown in the editor; its list row is this
    ''' value minus one.
    ''' </summary>
    Private ActiveCurveIDX As Integer
    Private ControlCurveSet As ClsPPPCurvesSet
    ''' <summary>
    ''' Set by user edits and cleared on linking; while it is set, Cancel asks whether to save.
    ''' </summary>
    Private CurveSetWasEdit As Boolean
    ''' <summary>
    ''' Taken from LinkToPPPCurvesSet; it forces the name prompt on save and is passed on in
    ''' BtnOKClicked.
    ''' </summary>
    Private NewCurveSetCreated As Boolean
    ''' <summary>
    ''' Set name recorded at link time, compared on save to report a rename.
    ''' </summary>
    Private l_SrcCurveSetFileName As String

    ''' <summary>
    ''' Splitter distance that is reapplied on every resize and updated when the user drags the
    ''' splitter.
    ''' </summary>
    Private l_GraphSplitterValue As Integer = 95
    Private l_ShowBackCancelButton As Boolean = True
    Private l_ShowLoadCurvesSetButton As Boolean
    Private l_ShowEnableCurveSetBox As Boolean = True
    ''' <summary>
    ''' True routes Save to BtnSaveClicked; False prompts for a name and raises BtnOKClicked
    ''' instead.
    ''' </summary>
    Private l_SaveInputBoxModeMode As Boolean = True

    Public Event CurveSetPointMoveStarted()
    Public Event CurveSetPointMoveEnded()
    Public Event CurveSetPointMoving(ByRef l_CurveSet As ClsPPPCurvesSet)
    Public Event BtnCancelClicked(ByVal NeedRefreshPreview As Boolean)
    Public Event BtnOKClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet, ByVal l_CurveSetNameChanged As Boolean, ByVal l_NewCurveSetCreated As Boolean)
    Public Event BtnLoadClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet)
    Public Event BtnSaveClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet)
    Public Event CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet)
    Public Event CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean)

    Public Sub New()
        InitializeComponent()

        ' The list and editor stay hidden until a set is linked.
        DisableControl()
    End Sub

    Private Sub CtlEditCurvesSet_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' The colour is applied once at load, so CtlTextColor must be set before the control
        ' loads.
        LblCurvesList.ForeColor = CtlTextColor
    End Sub

    Private Sub CtlEditCurvesSet_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Reapplies the stored distance, because resizing may move the splitter or may have
        ' rejected an earlier value.
        GraphSplitterValue = l_GraphSplitterValue
    End Sub

    ''' <summary>
    ''' Loads a set for editing and resets selection and edit state; the set needs at least one
    ''' curve, because row 0 and curve 1 are selected unconditionally.
    ''' </summary>
    Public Sub LinkToPPPCurvesSet(ByRef l_CurveSet As ClsPPPCurvesSet, _
                                  Optional ByVal RaiseCurvesSetChangedEvents As Boolean = True, _
                                  Optional ByVal l_NewCurveSetCreated As Boolean = False, _
                                  Optional ByVal EnableCurvesSet As Boolean = True)
        ' ControlCurveSet is cleared first and then filled by CloneTo from the passed set; with no
        ' set, a default set named "Custom Curves Set" is built instead.
        ControlCurveSet = Nothing
        If l_CurveSet IsNot Nothing Then
            l_CurveSet.CloneTo(ControlCurveSet)
        Else
            ControlCurveSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
        End If
        ActiveCurveIDX = 1
        CurveSetWasEdit = False
        NewCurveSetCreated = l_NewCurveSetCreated
       
        l_SrcCurveSetFileName = ControlCurveSet.CurvesSetName

        RefreshCurvesList()
        ' The rebuilt list has no selection, so selecting row 0 fires SelectedIndexChanged and
        ' hooks the editor to curve 1.
        CurvesCheckedListBox.SelectedIndex = 0
        ' ItemCheck is detached so that syncing the check box does not mark the set as edited or
        ' restart the timer.
        RemoveHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck
        CurvesCheckedListBox.SetItemChecked(CurvesCheckedListBox.SelectedIndex, ControlCurveSet.GetCurveRef(1).CurveEnabled)
        AddHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck

        ' Setting the box here does not raise CurvesSetEnabledChanged.
        RemoveHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
        ChkEnableCurvesSet.Checked = EnableCurvesSet
        AddHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged

        EnableControl()

        ' Turning the timer off and then on restarts its interval, so CurveSetChanged fires once,
        ' after the latest restart.
        If RaiseCurvesSetChangedEvents = True Then
            TimerCurveSetChangedStable.Enabled = False
            TimerCurveSetChangedStable.Enabled = True
        End If
    End Sub

    Public Sub EnableControl()
        ' The check box shows only when ShowEnableCurveSetBox allows it.
        ChkEnableCurvesSet.Visible = True And ShowEnableCurveSetBox
        LblCurvesList.Visible = True
        CurvesCheckedListBox.Visible = True
        CtlPPPCurveEdit1.EnableControl()
    End Sub

    Public Sub DisableControl()
        ChkEnableCurvesSet.Visible = False
        LblCurvesList.Visible = False
        CurvesCheckedListBox.Visible = False
        CtlPPPCurveEdit1.DisableControl()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from curve 1 to CurvesCount, taking each row's check from CurveEnabled.
    ''' Both handlers are detached while rebuilding, so filling the list neither rehooks the editor
    ''' nor marks edits. The list ends with no selection, and callers set it.
    ''' </summary>
    Private Sub RefreshCurvesList()
        RemoveHandler CurvesCheckedListBox.SelectedIndexChanged, AddressOf CurvesCheckedListBox_SelectedIndexChanged
        RemoveHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck

        CurvesCheckedListBox.Items.Clear()

        Dim tmpIDX As Integer
        For tmpIDX = 1 To ControlCurveSet.CurvesCount
            Dim l_tmpPPPCustomCurve As ClsPPPCustomCurve = ControlCurveSet.GetCurve(tmpIDX)
            CurvesCheckedListBox.Items.Add(l_tmpPPPCustomCurve, l_tmpPPPCustomCurve.CurveEnabled)
        Next

        AddHandler CurvesCheckedListBox.SelectedIndexChanged, AddressOf CurvesCheckedListBox_SelectedIndexChanged
        AddHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck
    End Sub

    Private Sub CurvesCheckedListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ControlCurveSet Is Nothing Then Exit Sub

        ' Converts the 0-based row to the set's 1-based position: row 0 is curve 1.
        ActiveCurveIDX = CurvesCheckedListBox.SelectedIndex + 1

        CtlPPPCurveEdit1.HookToPPPCustomCurve(ControlCurveSet.GetCurve(ActiveCurveIDX), False)
    End Sub

    Private Sub CurvesCheckedListBox_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        If ControlCurveSet Is Nothing Then Exit Sub

        ' ItemCheck fires before the check changes, so the new state comes from e.NewValue; it is
        ' applied to the curve at ActiveCurveIDX.
        ControlCurveSet.GetCurveRef(ActiveCurveIDX).CurveEnabled = IIf(e.NewValue = CheckState.Checked, True, False)
        CurveSetWasEdit = True

        ' Debounces: CurveSetChanged is raised only once the timer runs out without another
        ' restart.
        TimerCurveSetChangedStable.Enabled = False
        TimerCurveSetChangedStable.Enabled = True
    End Sub

    Private Sub BtnMoveAddNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnAddNewCurve.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        Dim FofmNewCurvesSet As New FrmNewCurvesSet
        ' Nothing from the dialog means no curve was made, and nothing changes.
        Dim l_tmpCustomCurve As ClsPPPCustomCurve = FofmNewCurvesSet.CreateNewPPPCustomCurve()
        If l_tmpCustomCurve IsNot Nothing Then
            ControlCurveSet.AddCurve(l_tmpCustomCurve)
            CurvesCheckedListBox.Items.Add(l_tmpCustomCurve)
            ' Selects the new last row; for example, 3 curves after adding gives row 2, and
            ' selecting it hooks the editor to that curve. Checking the row then runs ItemCheck,
            ' which enables the curve, marks the edit and restarts the timer.
            CurvesCheckedListBox.SelectedIndex = ControlCurveSet.CurvesCount - 1
            CurvesCheckedListBox.SetItemChecked(CurvesCheckedListBox.SelectedIndex, True)
        End If

        FofmNewCurvesSet = Nothing
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnDeleteCurve.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        ' The row is removed only if the set accepted the deletion, which keeps list rows and
        ' curve positions aligned.
        If ControlCurveSet.DeleteCurve(ActiveCurveIDX) = True Then
            CurvesCheckedListBox.Items.Remove(CurvesCheckedListBox.Items(ActiveCurveIDX - 1))
            CurveSetWasEdit = True
            CurvesCheckedListBox.SelectedIndex = 0

            TimerCurveSetChangedStable.Enabled = False
            TimerCurveSetChangedStable.Enabled = True
        End If
    End Sub

    Private Sub BtnMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMoveUp.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        If ControlCurveSet.MoveUp(ActiveCurveIDX) = True Then
            RefreshCurvesList()
            ' After moving up, the curve sits one position higher; for example, curve 3 becomes
            ' curve 2, which is row 3 - 2 = 1. The selection rehooks the editor and updates
            ' ActiveCurveIDX.
            CurvesCheckedListBox.SelectedIndex = ActiveCurveIDX - 2
        End If
    End Sub

    Private Sub BtnMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMoveDown.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        If ControlCurveSet.MoveDown(ActiveCurveIDX) = True Then
            RefreshCurvesList()
            ' Moving down turns curve 2 into curve 3, which is row 2, so the old 1-based position
            ' equals the new row.
            CurvesCheckedListBox.SelectedIndex = ActiveCurveIDX
        End If
    End Sub

    ''' <summary>
    ''' Stores the finished edit in the set and copies it into the selected row's item so the list
    ''' matches, then raises CurveSetChanged directly rather than through the timer.
    ''' </summary>
    Private Sub CtlPPPCurveEdit1_CurveUpdatedStable(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurveUpdatedStable
        ControlCurveSet.SetCurve(ActiveCurveIDX, ChangedCurve)
        ChangedCurve.CloneTo(CurvesCheckedListBox.SelectedItem)
        CurveSetWasEdit = True
        RaiseEvent CurveSetChanged(ControlCurveSet)
    End Sub

    Private Sub CtlPPPCurveEdit1_CurvePointMoveStarted() Handles CtlPPPCurveEdit1.CurvePointMoveStarted
        RaiseEvent CurveSetPointMoveStarted()
    End Sub
    Private Sub CtlPPPCurveEdit1_CurvePointMoveEnded() Handles CtlPPPCurveEdit1.CurvePointMoveEnded
        RaiseEvent CurveSetPointMoveEnded()
    End Sub
    ''' <summary>
    ''' Makes the same update as a finished edit, but raises CurveSetPointMoving while a point is
    ''' still being dragged.
    ''' </summary>
    Private Sub CtlPPPCurveEdit1_CurvePointMoving(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurvePointMoving
        ControlCurveSet.SetCurve(ActiveCurveIDX, ChangedCurve)
        ChangedCurve.CloneTo(CurvesCheckedListBox.SelectedItem)
        CurveSetWasEdit = True
        RaiseEvent CurveSetPointMoving(ControlCurveSet)
    End Sub
    Private Sub TimerCurveSetChangedStable_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCurveSetChangedStable.Tick
        ' Turning the timer off here makes each restart produce a single tick.
        TimerCurveSetChangedStable.Enabled = False
        ' Edits are marked where they are made, so the change started by linking does not make
        ' Cancel prompt.
        RaiseEvent CurveSetChanged(ControlCurveSet)
    End Sub

    Private Sub TSBtnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnLoad.Click
        Dim l_TmpCurvesSet As ClsPPPCurvesSet

        ' The host fills l_TmpCurvesSet through the ByRef event argument; if the host leaves it
        ' Nothing, the current set stays.
        RaiseEvent BtnLoadClicked(l_TmpCurvesSet)
        If l_TmpCurvesSet IsNot Nothing Then
            ' Linked with the default arguments: the change event is raised, the set is not marked
            ' new, and it is enabled.
            LinkToPPPCurvesSet(l_TmpCurvesSet)
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSave.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        If l_SaveInputBoxModeMode = True Then
            RaiseEvent BtnSaveClicked(ControlCurveSet)
        Else
            Dim l_CurveSetName As String

            ' A toolbar click (sender set) or a new set asks for a name, while the Yes path from
            ' Cancel passes Nothing and keeps the current name. An empty answer, which InputBox
            ' gives on Cancel, stops the save.
            If sender IsNot Nothing Or NewCurveSetCreated = True Then
                l_CurveSetName = InputBox("Name: ", "Curve Set Name", ControlCurveSet.CurvesSetName)
                If l_CurveSetName = "" Then Exit Sub
            Else
                l_CurveSetName = ControlCurveSet.CurvesSetName
            End If

            If IsValidFileNameOrPath(l_CurveSetName) = True Then
                ControlCurveSet.CurvesSetName = l_CurveSetName
                ' The rename flag compares against the name recorded at link time; for example,
                ' "Warm" saved as "Warm2" gives True.
                RaiseEvent BtnOKClicked(ControlCurveSet, IIf(l_SrcCurveSetFileName <> ControlCurveSet.CurvesSetName, True, False), NewCurveSetCreated)
            Else
                MsgBox("Invalid Filter Filename")
            End If
        End If
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCancel.Click
        If ControlCurveSet Is Nothing Then Exit Sub

        ' Yes saves through the OK path, and No discards the edits while reporting that a preview
        ' refresh is needed. Cancel or any other answer leaves the editor open.
        If CurveSetWasEdit = True Then
            Dim l_Res As MsgBoxResult = MsgBox(Replace("~ has been modified" & vbNewLine & "Save Changes?", "~", ControlCurveSet.CurvesSetName), MsgBoxStyle.YesNoCancel)
            Select Case l_Res
                Case MsgBoxResult.Yes
                    BtnOK_Click(Nothing, Nothing)
                Case MsgBoxResult.No
                    RaiseEvent BtnCancelClicked(CurveSetWasEdit)
                Case MsgBoxResult.Cancel, MsgBoxResult.Retry, MsgBoxResult.Abort, MsgBoxResult.Ignore
            End Select
        Else
            ' Nothing was edited, so the event passes False and no refresh is requested.
            RaiseEvent BtnCancelClicked(CurveSetWasEdit)
        End If
    End Sub


    Public Property GraphSplitterValue() As Integer
        Get
            Return l_GraphSplitterValue
        End Get
        Set(ByVal value As Integer)
            l_GraphSplitterValue = value
            ' SplitterDistance throws when the value does not fit the current size; the value is
            ' kept anyway and retried on the next resize.
            Try
                SplitContainer1.SplitterDistance = l_GraphSplitterValue
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private Sub SplitContainer1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseUp
        ' Keeps the position from a user drag so that later resizes restore it.
        l_GraphSplitterValue = SplitContainer1.SplitterDistance
    End Sub

    Public Property ShowBackCancelButton() As Boolean
        Get
            Return l_ShowBackCancelButton
        End Get
        Set(ByVal value As Boolean)
            l_ShowBackCancelButton = value
            TSBtnCancel.Visible = l_ShowBackCancelButton
            ' The separator follows the Cancel button's visibility.
            ToolStripSeparator1.Visible = l_ShowBackCancelButton
        End Set
    End Property

    Public Property ShowLoadCurvesSetButton() As Boolean
        Get
            Return l_ShowLoadCurvesSetButton
        End Get
        Set(ByVal value As Boolean)
            l_ShowLoadCurvesSetButton = value
            TSBtnLoad.Visible = l_ShowLoadCurvesSetButton
        End Set
    End Property

    Public Property ShowEnableCurveSetBox() As Boolean
        Get
            Return l_ShowEnableCurveSetBox
        End Get
        Set(ByVal value As Boolean)
            l_ShowEnableCurveSetBox = value
            ' Shows the box only while the list is visible, so setting this on an unlinked control
            ' keeps the box hidden until EnableControl runs.
            ChkEnableCurvesSet.Visible = l_ShowEnableCurveSetBox And CurvesCheckedListBox.Visible
        End Set
    End Property

    Private Sub ChkEnableCurvesSet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Repaints the box before the host handles the event.
        ChkEnableCurvesSet.Refresh()

        RaiseEvent CurvesSetEnabledChanged(ChkEnableCurvesSet.Checked)
    End Sub

    ''' <summary>
    ''' Typed as String but stored in a Boolean field, so values convert both ways; for example,
    ''' "False" selects the name-prompt path.
    ''' </summary>
    Public Property SaveInputBoxModeMode() As String
        Get
            Return l_SaveInputBoxModeMode
        End Get
        Set(ByVal value As String)
            l_SaveInputBoxModeMode = value
        End Set
    End Property

    Public Property EnableCurvesSet() As Boolean
        Get
            Return ChkEnableCurvesSet.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Sets the box without raising CurvesSetEnabledChanged.
            RemoveHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
            ChkEnableCurvesSet.Checked = value
            AddHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' Returns the working set object itself, so changes made through it affect what the control
    ''' edits.
    ''' </summary>
    Public ReadOnly Property GetControlCurveSetReference() As ClsPPPCurvesSet
        Get
            Return ControlCurveSet
        End Get
    End Property
End Class
