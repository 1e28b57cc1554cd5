' Hosts a modal dialog that edits the vectorial effects of the selected objects in a CtlPPPImager.
' HookTo_PPPImageCtl takes a script snapshot of the current effects into l_HistoryPrevScript,
' loads the controls from the active object's VObjEffects, turns on the requested effect and calls
' ShowDialog. OK writes two history entries, the prior snapshot and then an action command holding
' the new script, and sets l_BtnOKClicked. Cancel, or closing the form without OK, restores the
' effects from the snapshot. All paths share l_PPPImageCtl, l_HistoryPrevScript, l_BtnOKClicked
' and DefEffectToEdit, which HookTo_PPPImageCtl must fill before the form is shown.
Option Strict Off
Option Explicit On

Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Keeps both advanced group boxes 5 pixels narrower than their tab page, so they follow the
	''' tab's width as the form is resized and override the width set at load.
	''' </summary>
	Private Sub DlgVectorialActions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		GBTransformationsAdvanced.Width = TabPageAdvanced.Width - 5
		GBAdvanced.Width = TabPageAdvanced.Width - 5
	End Sub
	''' <summary>
	''' A close that did not come through OK, such as the title-bar close button, goes through the
	''' Cancel path so the snapshot is restored. Running Cancel a second time does no harm, because
	''' the restore call sits inside a Try that swallows the failure once l_PPPImageCtl has been
	''' cleared. The size and location are saved on every close.
	''' </summary>
	Private Sub DlgVectorialActions_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		If l_BtnOKClicked = False Then
            BtnCancel_Click(Nothing, Nothing)
		End If
		MdlMain.SaveFormSizeAndLocation(Me)
	End Sub
    ''' <summary>
    ''' Size, location and skin are applied first, and the explicit group-box colors and positions
    ''' set afterwards then override them.
    ''' </summary>
    Private Sub DlgVectorialActions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MdlMain.LoadFormSizeAndLocation(Me, True, True)
        MdlMain.ApplySkin(Me)

        Dim l_BaseColor As Color
        ' FromArgb with alpha 255 gives an opaque copy of the system Control color, so every panel
        ' below gets the same solid background.
        l_BaseColor = Color.FromArgb(255, SystemColors.Control)
        '----------------------------------------------
        TabPageShadow.BackColor = l_BaseColor
        GBForeStyle.BackColor = l_BaseColor
        GBBackStyle.BackColor = l_BaseColor
        '-----------------------------------------
        GBAdvanced.BackColor = l_BaseColor
        ' Starts the advanced group box at the fore-style box's width, pinned at (1, -2); the
        ' Resize handler later sets the width from the tab page.
        GBAdvanced.Width = GBForeStyle.Width
        GBAdvanced.Left = 1
        GBAdvanced.Top = -2
        '-----------------------------------------
        GBTransformationsAdvanced.BackColor = l_BaseColor
        ' Same width and placement as GBAdvanced, so the two advanced panels line up.
        GBTransformationsAdvanced.Width = GBForeStyle.Width
        GBTransformationsAdvanced.Left = 1
        GBTransformationsAdvanced.Top = -2
        '-----------------------------------------
        GBShadowProps.BackColor = l_BaseColor
        GBInnerShadowProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBGlowProps.BackColor = l_BaseColor
        GBInnerGlowProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBOutlineProps.BackColor = l_BaseColor
        GBInlineProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBBevelProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBPerspectiveProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBEmbossProps.BackColor = l_BaseColor
        '-----------------------------------------
        GB3DProps.BackColor = l_BaseColor
        '-----------------------------------------
        GBPaintProps.BackColor = l_BaseColor
        '-----------------------------------------
        CtlCombDensity.MinValue = 0
        ' The density slider takes 0 to 100, and it starts at its default of 100.
        CtlCombDensity.MaxValue = 100
        CtlCombDensity.Value = 100
        CtlCombDensity.DefaultValue = 100
        ' Each emboss slider's current value is assigned to itself. This runs its Value setter
        ' again without changing the number.
        CtlEmbossMargins.Value = CtlEmbossMargins.Value
        CtlEmbossMarginsSmoothFactor.Value = CtlEmbossMarginsSmoothFactor.Value
        CtlEmbossContours.Value = CtlEmbossContours.Value
        CtlEmbossContoursSmoothFactor.Value = CtlEmbossContoursSmoothFactor.Value
        CtlEmbossContourONLevel.Value = CtlEmbossContourONLevel.Value
        CtlEmbossContourOFFLevel.Value = CtlEmbossContourOFFLevel.Value

    End Sub

	''' <summary>
	''' The hourglass object lives for the scope of this method. The restore uses the snapshot taken
	''' in HookTo_PPPImageCtl; if it throws, the error is ignored and the dialog still clears its
	''' state and hides.
	''' </summary>
	Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
		Dim l_Hs As New ClsHourGlass
		Try
            l_PPPImageCtl.RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(l_HistoryPrevScript, True)
		Catch ex As Exception
		End Try
		' Clearing the snapshot and the control reference leaves nothing to restore if this method
		' runs again from FormClosed.
		l_HistoryPrevScript = ""
        l_PPPImageCtl = Nothing
		Me.Hide()
	End Sub

	''' <summary>
	''' The two history entries are added in a fixed order: first the pre-edit snapshot as a custom
	''' script, then an action command with the script of the effects as they are now.
	''' </summary>
	Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
		Dim l_Hs As New ClsHourGlass
        Dim l_ucsr As ClsHistoryCustomScript
        ' The constructor receives the snapshot before it is cleared on the next line, so the
        ' history entry holds the pre-edit state.
        l_ucsr = New ClsHistoryCustomScript(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, l_HistoryPrevScript)
        l_HistoryPrevScript = ""
        l_PPPImageCtl.AddActionToHistory(HistoryAddActionType.CustomHistoryScript_B, "Vectorial Effect(s) Added/Edit", l_ucsr, False)
        l_ucsr = Nothing
        ' The current effects script is read only after the first entry is added, so it reflects
        ' every edit made while the dialog was open.
        Dim l_hcs As String = l_PPPImageCtl.GetSelectedObjectsVectorialEffectsPropertiesScript(False)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("AddOrEditVectorialEffects", "Add/Edit Vectorial Effects", GeneralActionTypes.CustomHistoryActionSctipt, l_hcs, ExecuteActionMode.DefAutoExecute, 115)
        l_hcs = ""
        l_PPPImageCtl.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effect(s) Added/Edit", l_ActionCommand, False)
        l_ActionCommand = Nothing
		l_PPPImageCtl = Nothing
		' Setting this flag makes FormClosed skip the Cancel path, so the accepted edits are not
		' rolled back.
		l_BtnOKClicked = True
		Me.Hide()
	End Sub
    ''' <summary>
    ''' Only the direct children of l_Parent are visited, not controls nested inside them. Each
    ''' CtlPosPopupCombSlider gets its own Value back, which runs its setter once more. l_Parent has
    ''' no declared type, so .Controls is resolved late-bound under Option Strict Off.
    ''' </summary>
    Private Sub ForceRefresfCtlPosPopupCombSlider(ByRef l_Parent)
        Dim l_Ct As Control
        For Each l_Ct In l_Parent.Controls
            If TypeOf l_Ct Is CtlPosPopupCombSlider Then
                CType(l_Ct, CtlPosPopupCombSlider).Value = CType(l_Ct, CtlPosPopupCombSlider).Value
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps the selected tab to the effect type. A tab not listed here, such as the back-color or
    ''' contour tab, leaves DefEffectToEdit as it was. At most one test can match, since SelectedTab
    ''' is a single page.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlEffects.SelectedIndexChanged

        If TabControlEffects.SelectedTab Is TabPageShadow Then
            DefEffectToEdit = VectorialEffectTypes.ShadowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageInnerShadow Then
            DefEffectToEdit = VectorialEffectTypes.InnerShadowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageGlow Then
            DefEffectToEdit = VectorialEffectTypes.GlowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageInnerGlow Then
            DefEffectToEdit = VectorialEffectTypes.InnerGlowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageBevel Then
            DefEffectToEdit = VectorialEffectTypes.d3DBevel
        End If

        If TabControlEffects.SelectedTab Is TabPageOutline Then
            DefEffectToEdit = VectorialEffectTypes.OutlineEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageInline Then
            DefEffectToEdit = VectorialEffectTypes.InlineEffect
        End If

        If TabControlEffects.SelectedTab Is TabPagePerspective Then
            DefEffectToEdit = VectorialEffectTypes.Prespective
        End If

        If TabControlEffects.SelectedTab Is TabPageEmboss Then
            DefEffectToEdit = VectorialEffectTypes.Emboss
        End If

        If TabControlEffects.SelectedTab Is TabPageDeep3D Then
            DefEffectToEdit = VectorialEffectTypes.Depth3D
        End If

        If TabControlEffects.SelectedTab Is TabPagePaint Then
            DefEffectToEdit = VectorialEffectTypes.PaintEffect
        End If

    End Sub
    ''' <summary>
    ''' Resets the OK flag for this session. Both style pickers get the same fore and back styles
    ''' and the same three content folders under AppDataRoot.
    ''' </summary>
    Public Overloads Sub HookTo_PPPImageCtl(ByRef l_PPPImgCtl As CtlPPPImager, ByVal EffectToEdit As VectorialEffectTypes, ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles)
        Me.l_BtnOKClicked = False
        l_BackStyleTab = Me.TabPageBackColor
        l_ContourTab = Me.TabPageContourCurve
        Me.CtlCombinedForeStylePicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        Me.CtlCombinedForeStylePicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", AppDataRoot & "\Creative Contents\Gradients\Linear", AppDataRoot & "\Creative Contents\Patterns\Image Based")
        Me.CtlCombinedBackStylePicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        Me.CtlCombinedBackStylePicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", AppDataRoot & "\Creative Contents\Gradients\Linear", AppDataRoot & "\Creative Contents\Patterns\Image Based")
        Me.CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = AppDataRoot & "\Color Sets\Misc"
        Try
            ' If the parent path cannot be found, the error is swallowed and the browse root keeps
            ' its previous value.
            Me.CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(Me.CtlColorSetTYPEPicker1.GradientColorSetBrowsePath)
        Catch ex As Exception
        End Try
        '---------------------------------
        If Not (l_PPPImgCtl Is Nothing) Then
            ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl
            l_PPPImageCtl =  l_PPPImgCtl
            If Not (l_PPPImageCtl.ActiveVObjRef Is Nothing) Then
                ' The handler is detached while the combo box is refilled and set to index 0, so
                ' filling it does not count as a user change of blend mode.
                RemoveHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
                MdlMain.FillBlendModeComboBoxForRasterActions(CmbBlendMode)
                CmbBlendMode.SelectedIndex = 0
                AddHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
                ' The snapshot is taken before the controls are loaded and before an effect is
                ' switched on, so Cancel can undo the automatic enabling too.
                l_HistoryPrevScript = l_PPPImageCtl.GetSelectedObjectsVectorialEffectsPropertiesScript(False)
                l_RelatedEffectsClass = l_PPPImageCtl.ActiveVObjRef.VObjEffects
                LoadControlPropertiesFromVobjEffectsClass()
                ' DefEffectToEdit has to be set before EnabledDefEffect, which reads it.
                ' ShowDialog blocks until the dialog is hidden or closed.
                DefEffectToEdit = EffectToEdit
                EnabledDefEffect()
                Me.ShowDialog()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when no effects class is attached. The shared CheckedChanged handler is
    ''' detached from all eleven checkboxes first, so ticking a box here does not run it.
    ''' </summary>
    Private Sub EnabledDefEffect()
        If l_RelatedEffectsClass Is Nothing Then Exit Sub
        With l_RelatedEffectsClass
            RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            '------------------------------------------
            Select Case DefEffectToEdit
                Case VectorialEffectTypes.ShadowEffect
                    If Not (.Shadow_Enabled) Then
                        .Shadow_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkShadowEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.InnerShadowEffect
                    If Not (.InnerShadow_Enabled) Then
                        .InnerShadow_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkInnerShadowEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.GlowEffect
                    If Not (.Glow_Enabled) Then
                        .Glow_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkGlowEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.InnerGlowEffect
                    If Not (.InnerGlow_Enabled) Then
                        .InnerGlow_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkInnerGlowEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.d3DBevel
                    If Not (.d3D_Enabled) Then
                        .d3D_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkBevelEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.OutlineEffect
                    If Not (.Outline_Enabled) Then
                        .Outline_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkOutlineEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.InlineEffect
                    If Not (.Inline_Enabled) Then
                        .Inline_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkInlineEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.Prespective
                    If Not (.Prespective_Enabled) Then
                        .Prespective_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkPerspectiveEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.Emboss
                    If Not (.Emboss_Enabled) Then
                        .Emboss_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkEmbossEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.Depth3D
                    If Not (.Deep3D_Enabled) Then
                        .Deep3D_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkDeep3DEnabled.Checked = True
                    '----
                Case VectorialEffectTypes.PaintEffect
                    If Not (.Paint_Enabled) Then
                        .Paint_Enabled = True
                        UpdateEffects(False)
                    End If
                    ChkPaintEnabled.Checked = True
                    '----
            End Select
            ' The shared handler is attached again to the same eleven checkboxes, so user clicks
            ' from now on go through ChkEffectEnabled_CheckedChanged.
            AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        End With
    End Sub

End Class
