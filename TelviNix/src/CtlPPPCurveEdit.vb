' Edits a private copy of a curve object. Hooking copies the caller's curve into the control
' through CloneTo, or builds a default S-shaped brightness curve when given Nothing. It then sets
' up the tension slider and the channel drop-downs and links the copy to the embedded graph. Graph
' edits are cloned back into the copy and re-raised at once as CurveUpdated, and as
' CurveUpdatedStable once the timer runs out with no newer change. Toolbar and menu handlers
' change the copy's name, tension, render mode or channels, then relink it to the graph. The graph
' and slider stay hidden until HookToPPPCustomCurve has run.
Imports TelviNix.MdlMain


Public Class CtlPPPCurveEdit
    ''' <summary>
    ''' The control's own curve, read and written by every handler. It stays Nothing until the first
    ''' hook, which is why the handlers that touch it return early on Nothing.
    ''' </summary>
    Dim l_HookedCurve As ClsPPPCustomCurve
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Keeps the graph and tension slider hidden until a curve is hooked; HookToPPPCustomCurve
        ' shows them again as its last step.
        Me.DisableControl()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Sub CtlPPPCurveEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TelviNix.MdlMain.ApplySkin(Me, True)
    End Sub
    Public Sub HookToPPPCustomCurve(ByRef l_CustomCurve As ClsPPPCustomCurve, Optional ByVal RaiseCurvedUpdatedEvents As Boolean = True)
        ' Cleared before the caller's curve is cloned in, so the control keeps its own curve
        ' rather than the caller's reference.
        l_HookedCurve = Nothing

        If Not l_CustomCurve Is Nothing Then
            l_CustomCurve.CloneTo(l_HookedCurve)
        Else
            l_HookedCurve = New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True)
        End If

        ' Tension is held as a fraction but the slider shows hundredths: 0.5 becomes 50, and Int
        ' truncates, so 0.257 becomes 25.
        CtlTension.Value = Int(l_HookedCurve.CurveTens * 100)
        CtlTension.DefaultValue = 50

        Dim l_Obj As Object, l_OutObj As Object
        ' The channel list is filled first, then a Click handler is attached to each
        ' ToolStripMenuItem; other item types in the drop-down are skipped.
        FillChannelToolStripDropdown(TBBtnInputCH)
        For Each l_Obj In TBBtnInputCH.DropDownItems
            If TypeOf l_Obj Is ToolStripMenuItem Then
                AddHandler CType(l_Obj, ToolStripMenuItem).Click, AddressOf TSBtnInputMenuItem_Click
            End If
        Next
        FillChannelToolStripDropdown(TBBtnOutputCH)
        For Each l_OutObj In TBBtnOutputCH.DropDownItems
            If TypeOf l_OutObj Is ToolStripMenuItem Then
                AddHandler CType(l_OutObj, ToolStripMenuItem).Click, AddressOf TSBtnOuputMenuItem_Click
            End If
        Next

        ' Linked only after the slider and menus are set up; the caller's flag is passed on to the
        ' graph as its events flag.
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, RaiseCurvedUpdatedEvents)

        Me.EnableControl()
    End Sub

    Public Sub EnableControl()
        Me.CtlPPPGraph1.Visible = True
        Me.CtlTension.Visible = True
    End Sub

    Public Sub DisableControl()
        Me.CtlPPPGraph1.Visible = False
        Me.CtlTension.Visible = False
    End Sub


    ''' <summary>
    ''' One-shot timer: it is disabled before raising, so CurveUpdatedStable fires once after a
    ''' burst of graph changes settles.
    ''' </summary>
    Private Sub TimerCurveChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCurveChangedStable.Tick
        Me.TimerCurveChangedStable.Enabled = False
        RaiseEvent CurveUpdatedStable(l_HookedCurve)
    End Sub

    Private Sub CtlPPPGraph1_CurveChanged(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.CurveChanged
        ChangedCurve.CloneTo(l_HookedCurve)
        RaiseEvent CurveUpdated(l_HookedCurve)
        ' Switching Enabled off and on restarts the countdown, so every new change pushes the
        ' stable event back.
        Me.TimerCurveChangedStable.Enabled = False
        Me.TimerCurveChangedStable.Enabled = True
    End Sub

    Private Sub CtlPPPGraph1_PointMoveStarted() Handles CtlPPPGraph1.PointMoveStarted
        RaiseEvent CurvePointMoveStarted()
    End Sub
    Private Sub CtlPPPGraph1_PointMoveEnded(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.PointMoveEnded
        ' The finished move is copied into the control's curve, but this handler raises no
        ' CurveUpdated event itself.
        ChangedCurve.CloneTo(l_HookedCurve)
        RaiseEvent CurvePointMoveEnded()
    End Sub
    Private Sub CtlPPPGraph1_PointMoving(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.PointMoving
        ' Forwards the graph's curve as is, without cloning, so the control's copy holds its last
        ' committed state during a drag.
        RaiseEvent CurvePointMoving(ChangedCurve)
    End Sub
    ''' <summary>
    ''' Handles both scrolling and a final selection. The slider value is divided by 100, so 75
    ''' becomes 0.75, then the curve is relinked so the graph sees it.
    ''' </summary>
    Private Sub CtlTension_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlTension.PopupNewValueScrolls, CtlTension.PopupNewValueSelected
        If l_HookedCurve Is Nothing = True Then Exit Sub

        l_HookedCurve.CurveTens = l_NewValue / 100
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub

    Private Sub TSBtnCurveName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCurveName.Click
        Dim l_CurveName As String
        If l_HookedCurve Is Nothing = True Then Exit Sub
        l_CurveName = InputBox("Curve Name:", "Set New Curve Name", l_HookedCurve.CurveName)
        ' An empty answer, which InputBox also returns on Cancel, keeps the old name; the curve is
        ' relinked either way.
        If l_CurveName <> "" Then l_HookedCurve.CurveName = l_CurveName
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub

    Private Sub TSBtnMenuCurveRenderMode_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMenuCurveRenderMode.DropDownOpening
        ' Both checks are cleared first so neither stays set when no curve is hooked or the mode
        ' matches neither entry.
        Me.MenuRenderToThisLayerOnly.Checked = False
        Me.MenuRenderToThisLayerAndALLUnderlyingLayers.Checked = False

        If l_HookedCurve Is Nothing = True Then Exit Sub
        If l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayer Then
            Me.MenuRenderToThisLayerOnly.Checked = True
        End If
        If l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayerAndALLUnderlayingLayers Then
            Me.MenuRenderToThisLayerAndALLUnderlyingLayers.Checked = True
        End If
    End Sub

    Private Sub MenuRenderToThisLayerOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRenderToThisLayerOnly.Click
        If l_HookedCurve Is Nothing = True Then Exit Sub
        l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayer
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub

    Private Sub MenuRenderToThisLayerAndALLUnderlyingLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRenderToThisLayerAndALLUnderlyingLayers.Click
        If l_HookedCurve Is Nothing = True Then Exit Sub
        l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayerAndALLUnderlayingLayers
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub

    Private Sub TSBtnInputMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If l_HookedCurve Is Nothing = True Then Exit Sub
        ' The clicked item's Tag holds a ClsPPPComboItem whose Value is cast to the channel;
        ' sender is read late-bound.
        l_HookedCurve.InputChannel = CType(CType(sender.tag, ClsPPPComboItem).Value, PPPCustomCurveChannel)
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub
    Private Sub TSBtnOuputMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If l_HookedCurve Is Nothing = True Then Exit Sub
        l_HookedCurve.OutputChannel = CType(CType(sender.tag, ClsPPPComboItem).Value, PPPCustomCurveChannel)
        Me.CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
    End Sub

    Private Sub TBBtnInputCH_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBBtnInputCH.DropDownOpening
        If l_HookedCurve Is Nothing = True Then Exit Sub
        ' Passes the current input channel so the drop-down can be matched to it each time it
        ' opens.
        SearchPPPComboItemValue(TBBtnInputCH, l_HookedCurve.InputChannel)
    End Sub
    Private Sub TBBtnOutputCH_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBBtnOutputCH.DropDownOpening
        If l_HookedCurve Is Nothing = True Then Exit Sub
        SearchPPPComboItemValue(TBBtnOutputCH, l_HookedCurve.OutputChannel)
    End Sub

    Private Sub TSBtnAddControlPointToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheLeft.Click
        ' The first flag picks the side (True is right), the second picks copying over adding, as
        ' the four buttons show.
        Me.CtlPPPGraph1.AddPointToGraph(False, False)
    End Sub
    Private Sub TSBtnCopyControlPointToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheLeft.Click
        Me.CtlPPPGraph1.AddPointToGraph(False, True)
    End Sub
    Private Sub TSBtnCopyControlPointToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheRight.Click
        Me.CtlPPPGraph1.AddPointToGraph(True, True)
    End Sub
    Private Sub TSBtnAddControlPointToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheRight.Click
        Me.CtlPPPGraph1.AddPointToGraph(True, False)
    End Sub

    Private Sub TSBtnDeleteControlPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteControlPoint.Click
        ' Removes whichever point the graph currently has active.
        Me.CtlPPPGraph1.DeleteActivePoint()
    End Sub

    Private Sub TSBtnFilpH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFilpH.Click
        Me.CtlPPPGraph1.FlipGarphH()
    End Sub

    Private Sub TSBtnFlipV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFlipV.Click
        Me.CtlPPPGraph1.FlipGarphV()
    End Sub


    ''' <summary>
    ''' Raised from the graph's point-move and change handlers above; CurveUpdatedStable comes only
    ''' from the timer.
    ''' </summary>
    Public Event CurvePointMoveStarted()
    Public Event CurvePointMoveEnded()
    Public Event CurvePointMoving(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveUpdated(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveUpdatedStable(ByRef ChangedCurve As ClsPPPCustomCurve)

End Class
