''' <summary>
''' A modal dialog that collects a new image size, DPI, sizing mode, resize target and resampling
''' algorithm, and writes them back into an ImageSizingProperties value. ResizeImage fills the
''' controls from the caller's values, wires the change handlers, shows the form and copies the
''' control values back only if OK was pressed. While the form is open, the width, height and
''' aspect-ratio handlers keep the destination size in pixels in l_DesWiPx, l_DesHePx and
''' CtlUnitsCombo1. RefreshSizeMode then rewrites the text boxes from that size. Depending on
''' l_CurSizeMode, the boxes show an absolute size, an amount added to or taken from the source
''' size, or a percentage of the source size.
''' </summary>
Public Class FrmResizeImage

    ''' <summary>
    ''' Set only by the OK and Cancel buttons, and read by ResizeImage after ShowDialog returns.
    ''' Closing the window any other way leaves it False, so the caller's values stay untouched.
    ''' </summary>
    Private l_OKPressed As Boolean = False
    Private l_AllowAddBorderToBgLayer As Boolean

    ''' <summary>
    ''' This is height divided by width, not width divided by height. For an 800x600 source it is
    ''' 0.75, so a new width of 400 gives a height of CInt(0.75*400) = 300.
    ''' </summary>
    Private l_AspectRatio As Double = 1
    ''' <summary>
    ''' Tracks CmbChangeMode and decides how the width and height boxes are read and written. The
    ''' mode is stored back into the result by its combo index, so the enum order and the combo item
    ''' order must match.
    ''' </summary>
    Private l_CurSizeMode As MdlDeclare1.ImageSizingMode
    ''' <summary>
    ''' The source size in pixels, fixed for one ResizeImage call. Expand, Contract and percentage
    ''' values are all measured against it.
    ''' </summary>
    Private l_SrcWiPx As Integer
    Private l_SrcHePx As Integer
    ''' <summary>
    ''' The current destination size in pixels, whatever unit or mode the boxes show.
    ''' </summary>
    Private l_DesWiPx As Integer
    Private l_DesHePx As Integer

    ''' <summary>
    ''' Load runs on the first ShowDialog, after ResizeImage has already filled the controls, so
    ''' skinning and the restored size and position come after the values are set.
    ''' </summary>
    Private Sub FrmBoardSize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MdlMain.ApplySkin(Me)
        MdlMain.LoadFormSizeAndLocation(Me, False, True)

    End Sub

    ''' <summary>
    ''' Puts focus on the width box each time the dialog becomes active.
    ''' </summary>
    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub
    ''' <summary>
    ''' Returns True and overwrites outNewBoardSize only when OK was pressed. On cancel the caller's
    ''' values are left as they were.
    ''' </summary>
    Public Function ResizeImage(ByRef RelatedPPPImage As CtlPPPImager, ByRef outNewBoardSize As MdlDeclare1.ImageSizingProperties) As Boolean

        ' The form is hidden rather than closed, so one instance can be reused. This flag must be
        ' reset before every showing.
        l_OKPressed = False

        ' Detaches these handlers while the controls are being filled, so that setting the check
        ' boxes, the mode and the units does not trigger RefreshSizeMode on half-set state.
        ' Removing before the AddHandler calls below also keeps repeated calls from attaching each
        ' handler twice.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        RemoveHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        RemoveHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        RemoveHandler CmbResizeAlgorithm.SelectedIndexChanged, AddressOf CmbResizeAlgorithm_SelectedIndexChanged


        ChkPreserveAspectRatio.Checked = True
        ChkResizeVectorialRelateds.Checked = True
        ChkResizeFonts.Checked = True
        ChkResizeEffectsLevel.Checked = True

        ' The SizingMode enum value is used directly as the combo index.
        ' CmbChangeMode_SelectedIndexChanged maps indexes 0 to 3 back to modes.
        CmbChangeMode.SelectedIndex = CInt(outNewBoardSize.SizingMode)
        CtlUnitsCombo1.InitControl()

        l_CurSizeMode = outNewBoardSize.SizingMode

        l_SrcWiPx = CInt(outNewBoardSize.SrcWiPx)
        l_SrcHePx = CInt(outNewBoardSize.SrcHePx)

        ' Both fields are Integers, so / produces a Double ratio. This needs a non-zero source
        ' width.
        l_AspectRatio = l_SrcHePx / l_SrcWiPx

        CtlUnitsCombo1.DPI = outNewBoardSize.DesDPI

        Select Case l_CurSizeMode

            Case MdlDeclare1.ImageSizingMode.ModeAbsolute

                CtlWiVal.MinValue = 0.001!
                CtlHeVal.MinValue = 0.001!

                ' In absolute mode DesWi and DesHe are taken as pixel counts.
                l_DesWiPx = CInt(outNewBoardSize.DesWi)
                l_DesHePx = CInt(outNewBoardSize.DesHe)
                CtlUnitsCombo1.WiInPixels = CDbl(l_DesWiPx)
                CtlUnitsCombo1.HeInPixels = CDbl(l_DesHePx)

                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

            Case MdlDeclare1.ImageSizingMode.Expand, MdlDeclare1.ImageSizingMode.Contract
                CtlWiVal.MinValue = 0
                CtlHeVal.MinValue = 0.001!

                ' DesWi and DesHe hold the change here, added in Expand and taken off in Contract.
                Dim ContratExpFactor As Integer = If(l_CurSizeMode = MdlDeclare1.ImageSizingMode.Contract, -1, 1)
                ' For a source width of 800 and a DesWi of 100, Expand gives 900 and Contract
                ' gives 700.
                l_DesWiPx = CInt(l_SrcWiPx + ContratExpFactor * outNewBoardSize.DesWi)
                l_DesHePx = CInt(l_SrcHePx + ContratExpFactor * outNewBoardSize.DesHe)
                CtlUnitsCombo1.WiInPixels = CDbl(l_DesWiPx)
                CtlUnitsCombo1.HeInPixels = CDbl(l_DesHePx)
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits


            Case MdlDeclare1.ImageSizingMode.ModeRelativPepercentage

                CtlWiVal.MinValue = 0.001!
                CtlHeVal.MinValue = 0.001!

                ' DesWi is a percentage here. For example, 50 on an 800-pixel width gives
                ' CInt(800*0.5) = 400.
                l_DesWiPx = CInt(outNewBoardSize.SrcWiPx * (outNewBoardSize.DesWi / 100))
                l_DesHePx = CInt(outNewBoardSize.SrcHePx * (outNewBoardSize.DesHe / 100))
                CtlUnitsCombo1.WiInPixels = CDbl(l_DesWiPx)
                CtlUnitsCombo1.HeInPixels = CDbl(l_DesHePx)


                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                ' The boxes show the percentages as given, not converted through the units combo.
                CtlWiVal.Text = outNewBoardSize.DesWi
                CtlHeVal.Text = outNewBoardSize.DesHe

        End Select

        RefreshSizeMode()

        ' The item order (layers, entire image, selected area) is what maps indexes 0, 1 and 2 to
        ' ResizeType both here and after OK. The third item is added only when the caller's type
        ' is already selected area or the image has a selected area.
        CmbResizeType.Items.Clear()
        Select Case outNewBoardSize.ResizeType
            Case RenderPreviewImageMode.ModeSelectedArea
                CmbResizeType.Items.Add("Selected Layers and Objects")
                CmbResizeType.Items.Add("EntireImage (Canvas)")
                CmbResizeType.Items.Add("Selected Area")


            Case Else

                If RelatedPPPImage.SelectedArea = False Then
                    CmbResizeType.Items.Add("Selected Layers and Objects")
                    CmbResizeType.Items.Add("EntireImage (Canvas)")

                Else
                    CmbResizeType.Items.Add("Selected Layers and Objects")
                    CmbResizeType.Items.Add("EntireImage (Canvas)")
                    CmbResizeType.Items.Add("Selected Area")

                End If

        End Select

        ' Any ResizeType other than these three leaves the combo with no selection.
        Select Case outNewBoardSize.ResizeType
            Case RenderPreviewImageMode.ModeSelectedLayers

                CmbResizeType.SelectedIndex = 0

            Case RenderPreviewImageMode.ModeEntireImage
                CmbResizeType.SelectedIndex = 1

            Case RenderPreviewImageMode.ModeSelectedArea
                CmbResizeType.SelectedIndex = 2

        End Select

        ' Each item carries the value returned as ResizeBitmapAlgorithm. The smart entry uses 0,
        ' and the raster entries use the matching Drawing2D.InterpolationMode value.
        CmbResizeAlgorithm.Items.Clear()
        Dim l_NewCmbComboItem As ClsPPPComboItem
        l_NewCmbComboItem = New ClsPPPComboItem("Smart (Vectorial)", 0)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("Nearest Neighbor", Drawing2D.InterpolationMode.NearestNeighbor)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("Low (Raster)", Drawing2D.InterpolationMode.Low)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("High (Raster)", Drawing2D.InterpolationMode.High)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("Bilinear (Raster)", Drawing2D.InterpolationMode.Bilinear)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("High Quality Bilinear (Raster)", Drawing2D.InterpolationMode.HighQualityBilinear)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("Bicubic (Raster)", Drawing2D.InterpolationMode.Bicubic)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        l_NewCmbComboItem = New ClsPPPComboItem("High Quality Bicubic (Raster)", Drawing2D.InterpolationMode.HighQualityBicubic)
        CmbResizeAlgorithm.Items.Add(l_NewCmbComboItem)
        CmbResizeAlgorithm.SelectedIndex = 0


        ' Handlers are attached only after every control holds its initial value, so user changes
        ' from here on go through RefreshSizeMode.
        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        AddHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        AddHandler CmbResizeAlgorithm.SelectedIndexChanged, AddressOf CmbResizeAlgorithm_SelectedIndexChanged

        ' BtnOK and BtnCancel hide the form, and hiding a modal form ends ShowDialog, so execution
        ' continues here.
        Me.ShowDialog()

        If l_OKPressed Then

            Dim l_HourGlass As New ClsHourGlass

            ' The values are read back from the text boxes, so in Expand or Contract mode DesWi
            ' and DesHe hold the change, and in percentage mode they hold the percentages. This
            ' matches how the values were read on entry.
            outNewBoardSize.DesDPI = CInt(CtlDPIVal.Text)
            outNewBoardSize.DesWi = CDbl(CtlWiVal.Text)
            outNewBoardSize.DesHe = CDbl(CtlHeVal.Text)
            ' This reverses the index-to-mode mapping used when the dialog was filled.
            outNewBoardSize.SizingMode = CType(CmbChangeMode.SelectedIndex, MdlDeclare1.ImageSizingMode)
            outNewBoardSize.Units = CtlUnitsCombo1.UnitsClassRef.Units

            outNewBoardSize.ResizeBitmapAlgorithm = CInt(CType(CmbResizeAlgorithm.SelectedItem, ClsPPPComboItem).Value)

            outNewBoardSize.ResizeVectorialRelateds = ChkResizeVectorialRelateds.Checked

            outNewBoardSize.ResizeTextFonts = ChkResizeFonts.Checked

            outNewBoardSize.ResizeEffectsLevel = ChkResizeEffectsLevel.Checked


            ' Index 2 exists only when the third item was added above.
            Select Case CmbResizeType.SelectedIndex
                Case 0
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeSelectedLayers
                Case 1
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeEntireImage
                Case 2
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeSelectedArea

            End Select
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Rewrites the DPI, width and height boxes from CtlUnitsCombo1 for l_CurSizeMode, and shows
    ''' the units selector only for modes that use units. When FitCtlWiHeValues is False, the typed
    ''' width and height are left as they are and only visibility, limits and DPI are refreshed.
    ''' </summary>
    Private Sub RefreshSizeMode(Optional ByVal FitCtlWiHeValues As Boolean = True)

        Select Case l_CurSizeMode

            Case MdlDeclare1.ImageSizingMode.ModeAbsolute, MdlDeclare1.ImageSizingMode.Expand, MdlDeclare1.ImageSizingMode.Contract
                CtlUnitsCombo1.Visible = True
                LblUnits.Visible = True

                CtlDPIVal.Text = CtlUnitsCombo1.DPI

                If l_CurSizeMode = MdlDeclare1.ImageSizingMode.ModeAbsolute Then
                    CtlWiVal.MinValue = 0.001!
                    CtlHeVal.MinValue = 0.001!

                    If FitCtlWiHeValues Then
                        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
                    End If

                Else
                    ' Expand and Contract show a change rather than a size, so negative values
                    ' must be allowed.
                    CtlWiVal.MinValue = -CtlWiVal.MaxValue
                    CtlHeVal.MinValue = -CtlHeVal.MaxValue

                    ' l_Size is filled from the units combo and then given the source pixel size.
                    ' Its current-unit values can then be subtracted from the destination size in
                    ' the same unit.
                    Dim l_Size As New ClsGeometricUnits
                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_Size)
                    l_Size.X_InPixels = l_SrcWiPx
                    l_Size.Y_InPixels = l_SrcHePx

                    If FitCtlWiHeValues Then

                        ' With units in pixels, a source of 800 and a destination of 900, Expand
                        ' shows 100. A destination of 700 in Contract mode shows -(700-800) = 100.
                        ' Both modes therefore show a positive change when the size moves the
                        ' expected way.
                        If l_CurSizeMode = MdlDeclare1.ImageSizingMode.Expand Then
                            CtlWiVal.Text = CStr(CtlUnitsCombo1.WiInDefUnits - l_Size.x_InCurrentUnits)
                            CtlHeVal.Text = CStr(CtlUnitsCombo1.HeInDefUnits - l_Size.y_InCurrentUnits)
                        End If

                        If l_CurSizeMode = MdlDeclare1.ImageSizingMode.Contract Then
                            CtlWiVal.Text = CStr(-(CtlUnitsCombo1.WiInDefUnits - l_Size.x_InCurrentUnits))
                            CtlHeVal.Text = CStr(-(CtlUnitsCombo1.HeInDefUnits - l_Size.y_InCurrentUnits))
                        End If
                    End If
                End If

            Case MdlDeclare1.ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001!
                CtlHeVal.MinValue = 0.001!

                CtlUnitsCombo1.Visible = False
                LblUnits.Visible = False

                CtlDPIVal.Text = CtlUnitsCombo1.DPI

                If FitCtlWiHeValues Then
                    ' A destination of 400 on a source of 800 shows "50.00".
                    CtlWiVal.Text = Format(l_DesWiPx / l_SrcWiPx * 100, "0.00")
                    CtlHeVal.Text = Format(l_DesHePx / l_SrcHePx * 100, "0.00")
                End If

        End Select

    End Sub

    ''' <summary>
    ''' The indexes 0 to 3 follow the same enum order used when the dialog was filled. Changing the
    ''' mode redraws the boxes from the stored pixel size in the new form.
    ''' </summary>
    Private Sub CmbChangeMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case CmbChangeMode.SelectedIndex
            Case 0
                l_CurSizeMode = MdlDeclare1.ImageSizingMode.ModeAbsolute
            Case 1
                l_CurSizeMode = MdlDeclare1.ImageSizingMode.Expand

            Case 2
                l_CurSizeMode = MdlDeclare1.ImageSizingMode.Contract

            Case 3
                l_CurSizeMode = MdlDeclare1.ImageSizingMode.ModeRelativPepercentage

        End Select

        RefreshSizeMode()
    End Sub

    ''' <summary>
    ''' Fires when the units control changes, so the boxes are redrawn in the new unit.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        RefreshSizeMode()
    End Sub
    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CDbl(CtlDPIVal.Text)
    End Sub

    ''' <summary>
    ''' Turns the typed width into l_DesWiPx for the current mode. When the aspect ratio is kept, it
    ''' also derives the height.
    ''' </summary>
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        Select Case l_CurSizeMode

            Case MdlDeclare1.ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.WiInDefUnits = CDbl(CtlWiVal.Text)
                l_DesWiPx = CInt(CtlUnitsCombo1.WiInPixels)

            Case MdlDeclare1.ImageSizingMode.Expand
                CtlUnitsCombo1.WiInDefUnits = CDbl(CtlWiVal.Text)
                ' The typed value is first stored as a width so that the combo converts it to
                ' pixels. The source width is then added, so 100 on an 800-pixel source becomes
                ' 900.
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx + CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CInt(CtlUnitsCombo1.WiInPixels)

            Case MdlDeclare1.ImageSizingMode.Contract
                CtlUnitsCombo1.WiInDefUnits = CDbl(CtlWiVal.Text)
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx - CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CInt(CtlUnitsCombo1.WiInPixels)

            Case MdlDeclare1.ImageSizingMode.ModeRelativPepercentage
                ' The result is formatted to two decimals, and that string is then converted to an
                ' Integer. For example, 33.3% of 800 is 266.4, which becomes "266.40" and then
                ' 266.
                l_DesWiPx = CInt(Format(CDbl(CtlWiVal.Text) / 100 * l_SrcWiPx, "0.00"))
                CtlUnitsCombo1.WiInPixels = l_DesWiPx

        End Select

        ' The height follows the stored ratio. For example, 400 wide at 0.75 gives 300 high.
        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = CInt(l_AspectRatio * l_DesWiPx)
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If

        ' With the aspect ratio kept, both boxes are redrawn so the derived height appears.
        ' Without it, the typed width is left alone.
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)

    End Sub

    ''' <summary>
    ''' Mirrors the width handler for height. When the aspect ratio is kept, the width is derived by
    ''' dividing by the ratio, so 300 high at 0.75 gives 400 wide.
    ''' </summary>
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        Select Case l_CurSizeMode

            Case MdlDeclare1.ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.HeInDefUnits = CDbl(CtlHeVal.Text)
                l_DesHePx = CInt(CtlUnitsCombo1.HeInPixels)

            Case MdlDeclare1.ImageSizingMode.Expand
                CtlUnitsCombo1.HeInDefUnits = CDbl(CtlHeVal.Text)
                CtlUnitsCombo1.HeInPixels = l_SrcHePx + CtlUnitsCombo1.HeInPixels
                l_DesHePx = CInt(CtlUnitsCombo1.HeInPixels)

            Case MdlDeclare1.ImageSizingMode.Contract
                CtlUnitsCombo1.HeInDefUnits = CDbl(CtlHeVal.Text)
                CtlUnitsCombo1.HeInPixels = l_SrcHePx - CtlUnitsCombo1.HeInPixels
                l_DesHePx = CInt(CtlUnitsCombo1.HeInPixels)

            Case MdlDeclare1.ImageSizingMode.ModeRelativPepercentage
                l_DesHePx = CInt(Format(CDbl(CtlHeVal.Text) / 100 * l_SrcHePx, "0.00"))
                CtlUnitsCombo1.HeInPixels = l_DesHePx

        End Select

        If ChkPreserveAspectRatio.Checked Then
            l_DesWiPx = CInt(l_DesHePx / l_AspectRatio)
            CtlUnitsCombo1.WiInPixels = l_DesWiPx
        End If

        RefreshSizeMode(ChkPreserveAspectRatio.Checked)

    End Sub
    ''' <summary>
    ''' Only the combo's DPI changes here. The pixel sizes shown in the boxes are not recomputed.
    ''' </summary>
    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CDbl(CtlDPIVal.Text)
    End Sub

    ''' <summary>
    ''' Turning the lock on snaps the height to the current width and the source ratio. Turning it
    ''' off keeps the current size.
    ''' </summary>
    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = CInt(l_AspectRatio * l_DesWiPx)
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If

        RefreshSizeMode()
    End Sub

    Private Sub CtlPosAlignSelect1_AlignmentChanged(ByVal NewAlignment As MdlDeclare1.PPPContentAlignment)

        RefreshSizeMode(False)

    End Sub

    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)

        RefreshSizeMode(False)
    End Sub


    ''' <summary>
    ''' The form is hidden rather than disposed, so ResizeImage can read its controls after
    ''' ShowDialog returns.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Hide()

    End Sub

    ''' <summary>
    ''' The flag is set before the form is hidden, because ResizeImage checks it as soon as
    ''' ShowDialog returns.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        l_OKPressed = True

        MdlMain.SaveFormSizeAndLocation(Me)

        ' The typed width, height, unit index and DPI are stored under this form's name.
        MdlMain.SaveSetting(MdlMain.RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        MdlMain.SaveSetting(MdlMain.RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        MdlMain.SaveSetting(MdlMain.RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CStr(CtlUnitsCombo1.SelectedIndex))
        MdlMain.SaveSetting(MdlMain.RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)


        Me.Hide()

    End Sub

    Private Sub CmbResizeAlgorithm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CmbResizeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbResizeType.SelectedIndexChanged


        ' DPI and the advanced options are enabled only for the entire-image choice (index 1).
        ' Every other choice leaves them disabled.
        CtlDPIVal.Enabled = False
        PanelAdvanced1.Enabled = False

        Select Case CmbResizeType.SelectedIndex

            Case 0

            Case 1
                CtlDPIVal.Enabled = True
                PanelAdvanced1.Enabled = True
            Case 2


        End Select

    End Sub
End Class
