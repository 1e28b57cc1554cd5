' Modal dialog that collects the settings for a new layer: name, size with unit and DPI
' conversion, fore/back style or source file, vectorial and link flags, and two render-timing
' choices. AddNewLayer restores remembered choices, seeds the controls from the passed
' NewLayerProperties, shows the form modally, and writes the edited values back only if OK was
' pressed. CtlUnitsCombo1 holds the working dimensions: the width, height and DPI boxes push typed
' values into it, and its UpdateRelatedControls event pushes converted values and limits back. OK
' and Cancel hide the form, which ends ShowDialog.
Imports VB = Microsoft.VisualBasic

Public Class FrmAddNewLayer
    ''' <summary>
    ''' Set only by BtnOK and reset at the start of AddNewLayer, so closing the window any other way
    ''' counts as cancel.
    ''' </summary>
    Dim l_OKPressed As Boolean = False
    ''' <summary>
    ''' Height divided by width, captured when aspect preservation is switched on.
    ''' </summary>
    Dim l_AspectRatio As Double = 1
    ''' <summary>
    ''' Passed to the style picker during AddNewLayer, so it must be set before that call.
    ''' </summary>
    Public EnableCreateNewStyleFromFile As Boolean = True

    Private Sub FrmAddNewLayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        MdlMain.ApplySkin(Me)

        MdlMain.LoadFormSizeAndLocation(Me, False, True)
    End Sub

    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub

    ''' <summary>
    ''' Returns True only after OK; outNewImageParamas supplies the initial name, DPI and pixel size
    ''' and receives the results.
    ''' </summary>
    Public Function AddNewLayer(ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles, ByRef outNewImageParamas As NewLayerProperties) As Boolean


        l_OKPressed = False

        CtlUnitsCombo1.InitControl()

        ' A stored value that fails to convert skips every later read in this block, leaving those
        ' controls unchanged.
        Try
            CtlUnitsCombo1.SelectedIndex = MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", "0")

            ChkCreateAsVectorial.Checked = MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "ChkCreateAsVectorial", "True")

            ChkLinkToStylePicker.Checked = MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "ChkLinkToStylePicker", "False")

            CmbAlphaMaskRenderTiming.SelectedIndex = MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "CmbAlphaMaskRenderTiming", "0")
            CmbClipingsRenderTiming.SelectedIndex = MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "CmbClipingsRenderTiming", "0")


        Catch ex As Exception

        End Try


        TxtLayerName.Text = outNewImageParamas.NewLayerName


        ' DPI is applied before the limits and pixel sizes so that both are converted with the
        ' incoming resolution.
        CtlUnitsCombo1.DPI = outNewImageParamas.Dimenstions.DPI

        SetWiHeMinMaxLimit()


        CtlUnitsCombo1.WiInPixels = outNewImageParamas.Dimenstions.X_InPixels
        CtlUnitsCombo1.HeInPixels = outNewImageParamas.Dimenstions.Y_InPixels


        CtlDPIVal.Text = CtlUnitsCombo1.DPI
        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

        CtlCombinedPicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, EnableCreateNewStyleFromFile)
        CtlCombinedPicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", AppDataRoot & "\Creative Contents\Gradients\Linear", AppDataRoot & "\Creative Contents\Patterns\Image Based")

        ' Removing first keeps exactly one subscription when the same form instance runs
        ' AddNewLayer repeatedly.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls

        ' The picker's saved state is applied only after its styles and content folders are
        ' initialised.
        CtlCombinedPicker1.SetControlInfoFromDataStr(MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", ""))

        CtlStyleHolder1.SetControlStyle(CtlCombinedPicker1.SelectedStyle, True)

        ShowDialog()

        If l_OKPressed Then

            ' Dimensions come from the units control, not from the text boxes, so every edit must
            ' already have been pushed into it.
            outNewImageParamas.Dimenstions = CtlUnitsCombo1.UnitsClassRef

            ' The style is cloned only when no source file was chosen; with a file, Style keeps
            ' its incoming value and the path is returned instead.
            If CtlCombinedPicker1.CreateFromFilePath = "" Then CtlCombinedPicker1.SelectedStyle.CloneStyleTo(outNewImageParamas.Style)

            outNewImageParamas.CreateAsVectorialIfPossible = ChkCreateAsVectorial.Checked
            outNewImageParamas.LinkObjectToStylePicker = ChkLinkToStylePicker.Checked
            outNewImageParamas.AlphaMaskRenderTiming = CmbAlphaMaskRenderTiming.SelectedIndex
            outNewImageParamas.ClipingsRenderTiming = CmbClipingsRenderTiming.SelectedIndex

            outNewImageParamas.CreateFromFilePath = CtlCombinedPicker1.CreateFromFilePath


            outNewImageParamas.NewLayerName = TxtLayerName.Text

            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Raised by the units control after its unit or values change; limits are recomputed first so
    ''' the refreshed text stays in range.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()


        SetWiHeMinMaxLimit()

        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits


    End Sub

    ''' <summary>
    ''' Converts the pixel bounds into the current unit on a clone, so the control's real dimensions
    ''' are untouched. For example, at 100 DPI with inches selected, 2000 pixels would give a
    ''' maximum of 20.
    ''' </summary>
    Private Sub SetWiHeMinMaxLimit()

        Dim l_TmpUnits As New ClsGeometricUnits

        CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)

        l_TmpUnits.X_InPixels = MaxImageWiHe
        l_TmpUnits.Y_InPixels = MaxImageWiHe

        CtlWiVal.MaxValue = l_TmpUnits.x_InCurrentUnits
        CtlHeVal.MaxValue = l_TmpUnits.y_InCurrentUnits

        l_TmpUnits.X_InPixels = MinImageWiHe
        l_TmpUnits.Y_InPixels = MinImageWiHe

        CtlWiVal.MinValue = l_TmpUnits.x_InCurrentUnits
        CtlHeVal.MinValue = l_TmpUnits.y_InCurrentUnits

    End Sub


    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)

        CtlUnitsCombo1.DPI = CtlDPIVal.Text

    End Sub

    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected

        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text


        ' Height follows width: with ratio 0.75 and width 800, height becomes 600.
        If ChkPreserveAspectRatio.Checked Then
            CtlHeVal.Text = l_AspectRatio * CtlWiVal.Text


            CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
        End If

    End Sub

    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected

        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text


        If ChkPreserveAspectRatio.Checked Then
            ' Width follows height: with ratio 0.75 and height 600, width becomes 800.
            CtlWiVal.Text = CtlHeVal.Text / l_AspectRatio


            CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        End If

    End Sub

    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected

        CtlUnitsCombo1.DPI = CtlDPIVal.Text

    End Sub


    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Hide()
    End Sub

    ''' <summary>
    ''' Settings are saved before hiding; the width, height and DPI entries are stored but
    ''' AddNewLayer takes those values from its parameter instead.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click


        l_OKPressed = True

        MdlMain.SaveFormSizeAndLocation(Me)

        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CtlUnitsCombo1.SelectedIndex)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)

        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", CtlCombinedPicker1.GetControlInfoDataStr())

        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "ChkCreateAsVectorial", ChkCreateAsVectorial.Checked.ToString)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "ChkLinkToStylePicker", ChkLinkToStylePicker.Checked.ToString)

        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CmbAlphaMaskRenderTiming", CmbAlphaMaskRenderTiming.SelectedIndex.ToString)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CmbClipingsRenderTiming", CmbClipingsRenderTiming.SelectedIndex.ToString)
   
        Hide()

    End Sub

    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles) Handles CtlCombinedPicker1.SelectedStyleChanged
        CtlStyleHolder1.SetControlStyle(l_NewStyle, True)
    End Sub

    ''' <summary>
    ''' Swaps the two boxes and pushes both into the units control; l_AspectRatio keeps its previous
    ''' value.
    ''' </summary>
    Private Sub PicReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicReplace.Click

        Dim oldWi As Double = CtlWiVal.Text
        CtlWiVal.Text = CtlHeVal.Text
        CtlHeVal.Text = oldWi

        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text

    End Sub

    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPreserveAspectRatio.CheckedChanged
        ' The ratio is frozen at the moment of checking: 600 high by 800 wide gives 0.75.
        If ChkPreserveAspectRatio.Checked Then l_AspectRatio = CtlHeVal.Text / CtlWiVal.Text
    End Sub


    ''' <summary>
    ''' Keeps the picker's default size for file-based styles equal to the preview holder's current
    ''' size.
    ''' </summary>
    Private Sub FrmAddNewLayer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        CtlCombinedPicker1.DefCreateFromFile_StyleWi = CtlStyleHolder1.Width
        CtlCombinedPicker1.DefCreateFromFile_StyleHe = CtlStyleHolder1.Height

    End Sub

End Class
