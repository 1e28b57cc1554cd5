' Shows a modal dialog where the user picks a new board size for an image in one of four modes:
' absolute size, expand by, contract by, or percent of the source. The user also picks an
' alignment offset and an optional border style for the background layer. AdjustBoardSize loads
' the caller's ImageSizingProperties into the controls, shows the dialog, and on OK writes the
' edited values back into that same object. User edits reach RefreshSizeMode through the event
' handlers; it resets the width and height fields for the current mode, then AutoCalcOffest
' recomputes the offset for the chosen alignment and RefreshPreview redraws a scaled preview. The
' target size in pixels lives in l_DesWiPx and l_DesHePx, shared by all of these, while the source
' size and the copied source image are set only in AdjustBoardSize.
Imports System.Drawing.Imaging

Public Class FrmBoardSize

#Region "Public Class Level Variables"
    ''' <summary>
    ''' Set only by the OK and Cancel buttons. AdjustBoardSize resets it before showing the dialog
    ''' and reads it after ShowDialog returns to decide whether to copy values back.
    ''' </summary>
    Dim l_OKPressed As Boolean = False
    ''' <summary>
    ''' Whether the caller allows the border-on-background option. It is ANDed with
    ''' ChkBackgroundLayer both in the preview and when writing ExpandBGLayer, so a checked box
    ''' alone has no effect.
    ''' </summary>
    Dim l_AllowAddBorderToBgLayer As Boolean
    ''' <summary>
    ''' Source height divided by source width, used to keep proportions. An 800 by 600 source gives
    ''' 0.75, so a 1000 px width yields a 750 px height.
    ''' </summary>
    Dim l_AspectRatio As Double = 1.0
    ''' <summary>
    ''' Kept in step with CmbChangeMode.SelectedIndex by the combo handler and read by every refresh
    ''' routine.
    ''' </summary>
    Dim l_CurSizeMode As ImageSizingMode
    ''' <summary>
    ''' Source size in pixels, set once in AdjustBoardSize and used as the base for the expand,
    ''' contract and percent calculations.
    ''' </summary>
    Dim l_SrcWiPx As Integer
    Dim l_SrcHePx As Integer
    ''' <summary>
    ''' Target board size in absolute pixels in every mode. The edit handlers update it and
    ''' RefreshPreview scales the preview from it.
    ''' </summary>
    Dim l_DesWiPx As Integer
    Dim l_DesHePx As Integer
    ''' <summary>
    ''' Copy of the caller's image, so the preview draws from its own bitmap rather than the
    ''' caller's.
    ''' </summary>
    Dim l_PrevSrcImage As Bitmap
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Skins the form and restores its saved size and location before it is first shown.
    ''' </summary>
    Private Sub FrmBoardSize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)
    End Sub

    ''' <summary>
    ''' Puts the cursor in the width field each time the dialog becomes active.
    ''' </summary>
    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub

    ''' <summary>
    ''' Runs the whole dialog synchronously. outNewBoardSize supplies the starting mode, sizes, DPI
    ''' and alignment, and on OK receives the user's choices. Returns True only when OK was pressed.
    ''' PrevSrcImage is cloned for the preview, and the two styles seed the border picker.
    ''' </summary>
    Public Function AdjustBoardSize(ByRef PrevSrcImage As Bitmap, _
                                    ByRef l_ForeStyle As Cls2010Styles, _
                                    ByRef l_BackStyle As Cls2010Styles, _
                                    ByRef outNewBoardSize As ImageSizingProperties, _
                                    Optional ByVal AllowAddBorderToBgLayer As Boolean = False) As Boolean
        l_OKPressed = False
        ' Handlers are detached while the controls are filled in, so setting the mode, checkbox
        ' and sizes below does not run RefreshSizeMode on half-set state. Removing them first also
        ' keeps repeated calls from attaching them twice.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        RemoveHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        RemoveHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        l_AllowAddBorderToBgLayer = AllowAddBorderToBgLayer
        ' When borders on the background layer are not allowed, the style group is hidden and the
        ' form shrinks to fit without it.
        If Not l_AllowAddBorderToBgLayer Then
            Me.Height = 400
            GBImageStyle.Visible = False
        Else
            Me.Height = 495
            GBImageStyle.Visible = True
        End If
        ChkPreserveAspectRatio.Checked = False
        ' The combo index and ImageSizingMode are used interchangeably here and when OK is read back.
        ' CmbChangeMode_SelectedIndexChanged maps 0 to Absolute, 1 to Expand, 2 to Contract and 3
        ' to Relative, so the combo items must stay in that order.
        CmbChangeMode.SelectedIndex = outNewBoardSize.SizingMode
        CtlUnitsCombo1.InitControl()
        CtlPosAlignSelect1.AlignmentValue = outNewBoardSize.Alignment.AlignmentMode
        l_CurSizeMode = outNewBoardSize.SizingMode
        ' The source size must be in place before the mode cases below, since Expand, Contract and
        ' the aspect ratio are computed from it.
        l_SrcWiPx = outNewBoardSize.SrcWiPx
        l_SrcHePx = outNewBoardSize.SrcHePx
        l_PrevSrcImage = PrevSrcImage.Clone
        ' '/' on two Integers gives a Double, so 600 / 800 is 0.75 rather than 0.
        l_AspectRatio = l_SrcHePx / l_SrcWiPx
        CtlUnitsCombo1.DPI = outNewBoardSize.DesDPI
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                ' Absolute sizes must be positive, so both fields start at a small positive
                ' minimum.
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001
                l_DesWiPx = outNewBoardSize.DesWi
                l_DesHePx = outNewBoardSize.DesHe
                CtlUnitsCombo1.WiInPixels = l_DesWiPx
                CtlUnitsCombo1.HeInPixels = l_DesHePx
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
            Case ImageSizingMode.Expand, ImageSizingMode.Contract
                CtlWiVal.MinValue = 0
                CtlHeVal.MinValue = 0.001
                ' DesWi and DesHe hold the change here, added in Expand and taken off in Contract.
                Dim ContratExpFactor As Integer = IIf(l_CurSizeMode = ImageSizingMode.Contract, -1, 1)
                ' For example, Contract with an 800 px source and a DesWi of 200 gives a 600 px
                ' target, and Expand gives 1000 px.
                l_DesWiPx = l_SrcWiPx + ContratExpFactor * outNewBoardSize.DesWi
                l_DesHePx = l_SrcHePx + ContratExpFactor * outNewBoardSize.DesHe
                CtlUnitsCombo1.WiInPixels = l_DesWiPx
                CtlUnitsCombo1.HeInPixels = l_DesHePx
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
            Case ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001
                ' DesWi and DesHe are percentages here: 150 on an 800 px source gives 1200 px. The
                ' Double result is rounded to an Integer on assignment.
                l_DesWiPx = outNewBoardSize.SrcWiPx * (outNewBoardSize.DesWi / 100.0#)
                l_DesHePx = outNewBoardSize.SrcHePx * (outNewBoardSize.DesHe / 100.0#)
                CtlUnitsCombo1.WiInPixels = l_DesWiPx
                CtlUnitsCombo1.HeInPixels = l_DesHePx
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                ' Percent mode shows the caller's percentages directly instead of converting
                ' pixels back to units.
                CtlWiVal.Text = outNewBoardSize.DesWi
                CtlHeVal.Text = outNewBoardSize.DesHe
        End Select
        ' The border picker is filled with the caller's styles and content folders, then restored
        ' from the user's last saved picker state.
        CtlCombinedPicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        CtlCombinedPicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", _
                                               AppDataRoot & "\Creative Contents\Gradients\Linear", _
                                               AppDataRoot & "\Creative Contents\Patterns\Image Based")
        CtlCombinedPicker1.SetControlInfoFromDataStr(MdlMain.GetSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", ""))
        ' One full refresh, run while the handlers are still detached, fills the fields, offsets
        ' and preview before the dialog appears.
        RefreshSizeMode(True)
        ' Handlers are reattached only now, so from here on user edits drive the refresh.
        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        AddHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        ' Blocks until OK or Cancel hides the form. The form is hidden, not closed, so its
        ' controls can still be read below.
        Me.ShowDialog()
        If l_OKPressed Then
            Dim L_HourGlass As New ClsHourGlass
            outNewBoardSize.Alignment.AlignmentMode = CtlPosAlignSelect1.AlignmentValue
            outNewBoardSize.Alignment.CustomAlignX = CtlOffsetX.Value
            outNewBoardSize.Alignment.CustomAlignY = CtlOffsetY.Value
            ' Values are written back as the fields show them. In Expand and Contract, DesWi and
            ' DesHe receive the change rather than the final size, and in percent mode they
            ' receive percentages, the same meaning they are read with on entry.
            outNewBoardSize.DesDPI = CtlDPIVal.Text
            outNewBoardSize.DesWi = CtlWiVal.Text
            outNewBoardSize.DesHe = CtlHeVal.Text
            ' The combo index is stored as the sizing mode, which relies on the item order noted
            ' above.
            outNewBoardSize.SizingMode = CmbChangeMode.SelectedIndex
            outNewBoardSize.Units = CtlUnitsCombo1.UnitsClassRef.Units
            outNewBoardSize.ExpandBGLayer = ChkBackgroundLayer.Checked And l_AllowAddBorderToBgLayer
            CtlCombinedPicker1.SelectedStyle.CloneStyleTo(outNewBoardSize.BorderBGStyle)
            AdjustBoardSize = True
        Else
            AdjustBoardSize = False
        End If
    End Function
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Brings the fields, offsets and preview in line with l_CurSizeMode and the target pixel size.
    ''' When FitCtlWiHeValues is False, the width and height fields keep what the user typed and
    ''' only the limits, offsets and preview update. Callers pass True when the target size changed
    ''' without going through the fields.
    ''' </summary>
    Private Sub RefreshSizeMode(Optional ByVal FitCtlWiHeValues As Boolean = True)
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute, ImageSizingMode.Expand, ImageSizingMode.Contract
                CtlUnitsCombo1.Visible = True
                LblUnits.Visible = True
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                If l_CurSizeMode = ImageSizingMode.ModeAbsolute Then
                    CtlWiVal.MinValue = 0.001
                    CtlHeVal.MinValue = 0.001
                    If FitCtlWiHeValues Then
                        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
                    End If
                Else
                    ' Expand and Contract accept negative changes, so the minimum mirrors the
                    ' maximum.
                    CtlWiVal.MinValue = -CtlWiVal.MaxValue
                    CtlHeVal.MinValue = -CtlHeVal.MaxValue
                    ' The source size is set on a separate units object filled from the control's
                    ' units. It can then be read in the current units while the control keeps
                    ' holding the target size.
                    Dim Tmp As New ClsGeometricUnits
                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(Tmp)
                    Tmp.X_InPixels = l_SrcWiPx
                    Tmp.Y_InPixels = l_SrcHePx
                    If FitCtlWiHeValues Then
                        If l_CurSizeMode = ImageSizingMode.Expand Then
                            ' For example, a 1000 px target over an 800 px source shows 200.
                            ' Contract shows 200 for a 600 px target.
                            CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits - Tmp.x_InCurrentUnits
                            CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits - Tmp.y_InCurrentUnits
                        End If
                        If l_CurSizeMode = ImageSizingMode.Contract Then
                            CtlWiVal.Text = -(CtlUnitsCombo1.WiInDefUnits - Tmp.x_InCurrentUnits)
                            CtlHeVal.Text = -(CtlUnitsCombo1.HeInDefUnits - Tmp.y_InCurrentUnits)
                        End If
                    End If
                End If
            Case ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001
                CtlUnitsCombo1.Visible = False
                LblUnits.Visible = False
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                If FitCtlWiHeValues Then
                    ' The percentage is derived from the pixel sizes: 1200 over 800 shows 150.00.
                    CtlWiVal.Text = Format(l_DesWiPx / l_SrcWiPx * 100.0#, "0.00")
                    CtlHeVal.Text = Format(l_DesHePx / l_SrcHePx * 100.0#, "0.00")
                End If
        End Select
        ' The offsets depend on the field values just set, so they are computed before the preview
        ' that draws with them.
        AutoCalcOffest()
        RefreshPreview()
    End Sub

    Private Sub AutoCalcOffest()
        ' Function to handle different positioning modes in ImageSizingMode
        ' Function makes use of variable ContratExpFactor (-1 or +1) to handle relative positions of Contract and Expand in 1 routine.
        Dim ContratExpFactor As Single = IIf(l_CurSizeMode = ImageSizingMode.Contract, -1, 1)
        ' DistX and DistY are what the field values are measured against. That is the source size
        ' in Absolute mode, zero in Expand and Contract because the fields already hold the
        ' change, and 100 in percent mode.
        Dim DistY As Double
        Dim DistX As Double
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                Dim TmpGeoObj As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(TmpGeoObj)
                TmpGeoObj.X_InPixels = l_SrcWiPx
                TmpGeoObj.Y_InPixels = l_SrcHePx
                ' For example, in pixel units with an 800 px source and a 1000 in the width field,
                ' MiddleCenter gives (1000 - 800) / 2 = 100.
                DistX = TmpGeoObj.x_InCurrentUnits
                DistY = TmpGeoObj.y_InCurrentUnits
                ' The offset limits depend on the units. Units not listed here leave the previous
                ' limits in place.
                Select Case TmpGeoObj.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.MinValue = -5000
                        CtlOffsetX.MaxValue = 5000
                        CtlOffsetY.MinValue = -5000
                        CtlOffsetY.MaxValue = 5000
                    Case EnumUnitsName.Inches
                        CtlOffsetX.MinValue = -100
                        CtlOffsetX.MaxValue = 100
                        CtlOffsetY.MinValue = -100
                        CtlOffsetY.MaxValue = 100
                    Case EnumUnitsName.Centimeters
                        CtlOffsetX.MinValue = -300
                        CtlOffsetX.MaxValue = 300
                        CtlOffsetY.MinValue = -300
                        CtlOffsetY.MaxValue = 300
                End Select

            Case ImageSizingMode.Expand, ImageSizingMode.Contract
                Dim TmpGeoObj As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(TmpGeoObj)
                ' With zero distance, Expand showing 200 at MiddleCenter gives an offset of 200 /
                ' 2 = 100, while Contract showing 200 gives -100 through the factor.
                TmpGeoObj.X_InPixels = 0
                TmpGeoObj.Y_InPixels = 0
                DistX = TmpGeoObj.x_InCurrentUnits
                DistY = TmpGeoObj.y_InCurrentUnits
                Select Case TmpGeoObj.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.MinValue = -5000
                        CtlOffsetX.MaxValue = 5000
                        CtlOffsetY.MinValue = -5000
                        CtlOffsetY.MaxValue = 5000
                    Case EnumUnitsName.Inches
                        CtlOffsetX.MinValue = -100
                        CtlOffsetX.MaxValue = 100
                        CtlOffsetY.MinValue = -100
                        CtlOffsetY.MaxValue = 100
                    Case EnumUnitsName.Centimeters
                        CtlOffsetX.MinValue = -300
                        CtlOffsetX.MaxValue = 300
                        CtlOffsetY.MinValue = -300
                        CtlOffsetY.MaxValue = 300
                End Select

            Case ImageSizingMode.ModeRelativPepercentage
                ' Relative offsets are percent of the source size, matching RefreshPreview.
                ' For example, a 150% width at center gives an offset of 25.
                DistX = 100
                DistY = 100
                CtlOffsetX.MinValue = -200
                CtlOffsetX.MaxValue = 200
                CtlOffsetY.MinValue = -200
                CtlOffsetY.MaxValue = 200
        End Select

        ' Left and top alignments use a zero offset, centre uses half the difference, and right or
        ' bottom uses the whole difference. Custom and any other value leave the offsets as they
        ' are.
        Select Case CtlPosAlignSelect1.AlignmentValue
            Case PPPContentAlignment.TopLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.TopCenter
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) / 2 * ContratExpFactor
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.TopRight
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) * ContratExpFactor
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.MiddleLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) / 2 * ContratExpFactor
            Case PPPContentAlignment.MiddleCenter
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) / 2 * ContratExpFactor
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) / 2 * ContratExpFactor
            Case PPPContentAlignment.MiddleRight
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) * ContratExpFactor
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) / 2 * ContratExpFactor
            Case PPPContentAlignment.BottomLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) * ContratExpFactor
            Case PPPContentAlignment.BottomCenter
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) / 2 * ContratExpFactor
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) * ContratExpFactor
            Case PPPContentAlignment.BottomRight
                CtlOffsetX.Value = (CtlWiVal.Text - DistX) * ContratExpFactor
                CtlOffsetY.Value = (CtlHeVal.Text - DistY) * ContratExpFactor
        End Select
    End Sub

    ''' <summary>
    ''' Draws the preview scaled to fit PicPreview. It lays down a background from
    ''' DrawTransparentBG_Bmp, then the optional border style, then the source image at the offset,
    ''' then a black and white dashed outline around the image.
    ''' </summary>
    Private Sub RefreshPreview()
        ' Any runtime error, such as a zero-sized bitmap, abandons the redraw and leaves
        ' the previous preview in place.
        On Error GoTo L0
        If CtlCombinedPicker1.SelectedStyle Is Nothing Then Exit Sub
        Dim ScrToDesRatio As Double
        Dim DesWiInScrUnits As Double = PicPreview.Width
        Dim DesHeInScrUnits As Double
        ' The scale first fits the target width to the box and refits by height if the height
        ' overflows. For example, a 1000 by 2000 target in a 200 by 200 box gives ratio 5 and
        ' height 400, so it refits to ratio 10 and a 100 by 200 preview.
        ScrToDesRatio = l_DesWiPx / DesWiInScrUnits
        DesHeInScrUnits = l_DesHePx / ScrToDesRatio
        If DesHeInScrUnits > PicPreview.Height Then
            DesHeInScrUnits = PicPreview.Height
            ScrToDesRatio = l_DesHePx / DesHeInScrUnits
            DesWiInScrUnits = l_DesWiPx / ScrToDesRatio
        End If
        Dim l_OffsetXInPixels As Double
        Dim l_OffsetYInPixels As Double
        ' Offsets are converted to target pixels and then divided by the same ratio, so they land
        ' in preview coordinates.
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                Dim tempGeo As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(tempGeo)
                tempGeo.x_InCurrentUnits = CtlOffsetX.Value
                tempGeo.y_InCurrentUnits = CtlOffsetY.Value
                l_OffsetXInPixels = tempGeo.X_InPixels / ScrToDesRatio
                l_OffsetYInPixels = tempGeo.Y_InPixels / ScrToDesRatio

            Case ImageSizingMode.Expand, ImageSizingMode.Contract
                Dim tempGeo As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(tempGeo)
                tempGeo.x_InCurrentUnits = CtlOffsetX.Value
                tempGeo.y_InCurrentUnits = CtlOffsetY.Value
                l_OffsetXInPixels = tempGeo.X_InPixels / ScrToDesRatio
                l_OffsetYInPixels = tempGeo.Y_InPixels / ScrToDesRatio

            Case ImageSizingMode.ModeRelativPepercentage
                ' Percent offsets are taken of the source size: 25 on an 800 px source is 200
                ' target pixels.
                l_OffsetXInPixels = CtlOffsetX.Value / 100.0! * l_SrcWiPx / ScrToDesRatio
                l_OffsetYInPixels = CtlOffsetY.Value / 100.0! * l_SrcHePx / ScrToDesRatio
        End Select
        ' The source keeps its size relative to the target, so it appears smaller or larger than
        ' the board as the two sizes differ.
        Dim SrcWiInScrUnits As Double = l_SrcWiPx / ScrToDesRatio
        Dim SrcHeInScrUnits As Double = l_SrcHePx / ScrToDesRatio
        ' Each refresh assigns a new bitmap in place of the previous one.
        PicPreview.Image = New Bitmap(CInt(DesWiInScrUnits), CInt(DesHeInScrUnits), PixelFormat.Format32bppRgb)
        Dim l_GdiPlusDraw As New Cls2010GdiPlusDraw
        l_GdiPlusDraw.SetImageBitmap(PicPreview.Image)
        l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, PicPreview.Image.Width, PicPreview.Image.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        l_GdiPlusDraw = Nothing
        Dim PrevGrap As Graphics = Graphics.FromImage(PicPreview.Image)
        Dim tempStyle As New Cls2010Styles(True)
        CtlCombinedPicker1.SelectedStyle.CloneStyleTo(tempStyle)
        ' The border style fills the whole preview board beneath the image, but only when both the
        ' checkbox and the caller allow it.
        If ChkBackgroundLayer.Checked And l_AllowAddBorderToBgLayer Then
            tempStyle.PrevImageW = DesWiInScrUnits
            tempStyle.PrevImageH = DesHeInScrUnits
            PrevGrap.DrawImage(tempStyle.GetStylePreview(True, False), 0, 0)
        End If
        Dim SrcRect As New Rectangle(0, 0, l_SrcWiPx, l_SrcHePx)
        ' The Double position and size are converted to Integers. The same rectangle is reused for
        ' the outline below.
        Dim DesRect As New Rectangle(l_OffsetXInPixels, l_OffsetYInPixels, SrcWiInScrUnits - 1, SrcHeInScrUnits - 1)
        PrevGrap.DrawImage(l_PrevSrcImage, DesRect, SrcRect, GraphicsUnit.Pixel)

        Dim l_OuterPen As New Pen(Brushes.Black, 1)
        Dim l_InnerPen As New Pen(Brushes.White, 1)
        ' The solid black line is drawn first and the white dashed line over it, on the same inset
        ' rectangle.
        l_OuterPen.Alignment = Drawing2D.PenAlignment.Inset
        l_InnerPen.Alignment = Drawing2D.PenAlignment.Inset
        l_InnerPen.DashStyle = Drawing2D.DashStyle.Dash
        PrevGrap.DrawRectangle(l_OuterPen, DesRect)
        PrevGrap.DrawRectangle(l_InnerPen, DesRect)
        ' Forces an immediate repaint of the finished preview.
        PicPreview.Refresh()
        tempStyle.Dispose()
        tempStyle = Nothing
        Exit Sub
L0:
    End Sub
#End Region

#Region "EventHandlers"
    ''' <summary>
    ''' The cases follow the combo item order, and any other index leaves the mode unchanged. A mode
    ''' change recentres and refits the fields from the unchanged pixel target, so going from
    ''' Absolute 1000 px on an 800 px source to Expand shows 200.
    ''' </summary>
    Private Sub CmbChangeMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case CmbChangeMode.SelectedIndex
            Case 0
                l_CurSizeMode = ImageSizingMode.ModeAbsolute
            Case 1
                l_CurSizeMode = ImageSizingMode.Expand
            Case 2
                l_CurSizeMode = ImageSizingMode.Contract
            Case 3
                l_CurSizeMode = ImageSizingMode.ModeRelativPepercentage
        End Select
        CtlPosAlignSelect1.AlignmentValue = PPPContentAlignment.MiddleCenter
        RefreshSizeMode(True)
    End Sub

    ''' <summary>
    ''' A change of units refits the fields in the new units and recentres the image.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        CtlPosAlignSelect1.AlignmentValue = PPPContentAlignment.MiddleCenter
        RefreshSizeMode(True)
    End Sub

    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub

    ''' <summary>
    ''' Turns the typed width into l_DesWiPx for the current mode. In Expand the field holds a
    ''' change, so 200 on an 800 px source becomes 1000 px, and Contract gives 600 px. The units
    ''' control is set from the field first, then overwritten with the final pixel width.
    ''' </summary>
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                l_DesWiPx = CtlUnitsCombo1.WiInPixels
            Case ImageSizingMode.Expand
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx + CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CtlUnitsCombo1.WiInPixels
            Case ImageSizingMode.Contract
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx - CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CtlUnitsCombo1.WiInPixels
            Case ImageSizingMode.ModeRelativPepercentage
                ' Percent to pixels: 150 on an 800 px source gives 1200. Format returns a string,
                ' which is converted back to an Integer on assignment.
                l_DesWiPx = Format(CtlWiVal.Text / 100.0! * l_SrcWiPx, "0.00")
                CtlUnitsCombo1.WiInPixels = l_DesWiPx
        End Select
        ' With the aspect ratio kept, the height follows the width and the fields are refitted.
        ' Otherwise the typed values stay as entered.
        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub

    ''' <summary>
    ''' Mirrors the width handler for height. For example, Expand with 150 on a 600 px source gives
    ''' 750 px.
    ''' </summary>
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                l_DesHePx = CtlUnitsCombo1.HeInPixels
            Case ImageSizingMode.Expand
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                CtlUnitsCombo1.HeInPixels = l_SrcHePx + CtlUnitsCombo1.HeInPixels
                l_DesHePx = CtlUnitsCombo1.HeInPixels
            Case ImageSizingMode.Contract
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                CtlUnitsCombo1.HeInPixels = l_SrcHePx - CtlUnitsCombo1.HeInPixels
                l_DesHePx = CtlUnitsCombo1.HeInPixels
            Case ImageSizingMode.ModeRelativPepercentage
                l_DesHePx = Format(CtlHeVal.Text / 100.0! * l_SrcHePx, "0.00")
                CtlUnitsCombo1.HeInPixels = l_DesHePx
        End Select
        If ChkPreserveAspectRatio.Checked Then
            ' Width follows height. This is the inverse of the width handler's ratio.
            l_DesWiPx = l_DesHePx / l_AspectRatio
            CtlUnitsCombo1.WiInPixels = l_DesWiPx
        End If
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub

    ''' <summary>
    ''' Only the units control receives the new DPI. No refresh runs here.
    ''' </summary>
    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub

    ''' <summary>
    ''' Turning the option on snaps the height to the source proportion of the current width, so
    ''' 1000 px wide on an 800 by 600 source gives 750 px. Turning it off keeps both sizes.
    ''' </summary>
    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If
        RefreshSizeMode()
    End Sub

    ''' <summary>
    ''' Alignment and style changes only move or redraw the image. The size fields stay as typed.
    ''' </summary>
    Private Sub CtlPosAlignSelect1_AlignmentChanged(ByVal NewAlignment As MdlDeclare1.PPPContentAlignment) Handles CtlPosAlignSelect1.AlignmentChanged
        RefreshSizeMode(False)
    End Sub

    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles) Handles CtlCombinedPicker1.SelectedStyleChanged
        RefreshSizeMode(False)
    End Sub

    ''' <summary>
    ''' Editing an offset by hand switches the alignment to Custom, so AutoCalcOffest leaves the
    ''' typed value alone.
    ''' </summary>
    Private Sub CtlOffsetXY_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlOffsetY.UserScrollsValues, CtlOffsetY.UserScrollsValuesStable, CtlOffsetY.UserSelectedNewValue, CtlOffsetX.UserScrollsValues, CtlOffsetX.UserSelectedNewValue, CtlOffsetX.UserSelectedNewValue
        CtlPosAlignSelect1.AlignmentValue = PPPContentAlignment.Custom
        RefreshSizeMode(False)
    End Sub

    ''' <summary>
    ''' Drag state is the press position and the offsets at that moment. A move then sets the offset
    ''' from the total distance dragged rather than adding up steps. The offsets are held as
    ''' Integers, so a fractional offset is rounded when a drag starts.
    ''' </summary>
    Private MouseDragStarted As Boolean = False
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    Private MouseDownOffX As Integer
    Private MouseDownOffY As Integer

    Private Sub PicPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseDown
        MouseDownX = e.X
        MouseDownY = e.Y
        MouseDownOffX = CtlOffsetX.Value
        MouseDownOffY = CtlOffsetY.Value
        MouseDragStarted = True
    End Sub

    ''' <summary>
    ''' Screen pixels map to offset units at fixed rates. A 10 px drag moves 30 in pixel units,
    ''' 10/15 of a unit in inches, 1 in other units, and about 3.33 in percent mode.
    ''' </summary>
    Private Sub PicPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseMove
        If Not MouseDragStarted Then Exit Sub
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute, ImageSizingMode.Expand, ImageSizingMode.Contract
                Select Case CtlUnitsCombo1.UnitsClassRef.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.Value = Math.Round(CDec(MouseDownOffX + (e.X - MouseDownX) * 3), 2)
                        CtlOffsetY.Value = Math.Round(CDec(MouseDownOffY + (e.Y - MouseDownY) * 3), 2)
                    Case EnumUnitsName.Inches
                        CtlOffsetX.Value = Math.Round(MouseDownOffX + (e.X - MouseDownX) / 15.0, 2)
                        CtlOffsetY.Value = Math.Round(MouseDownOffY + (e.Y - MouseDownY) / 15.0, 2)
                    Case Else
                        CtlOffsetX.Value = Math.Round(MouseDownOffX + (e.X - MouseDownX) / 10.0, 2)
                        CtlOffsetY.Value = Math.Round(MouseDownOffY + (e.Y - MouseDownY) / 10.0, 2)
                End Select
            Case ImageSizingMode.ModeRelativPepercentage
                CtlOffsetX.Value = Math.Round(MouseDownOffX + (e.X - MouseDownX) / 3.0, 2)
                CtlOffsetY.Value = Math.Round(MouseDownOffY + (e.Y - MouseDownY) / 3.0, 2)
        End Select
        ' The alignment becomes Custom before the refresh, so the dragged offsets are not
        ' recalculated.
        CtlPosAlignSelect1.AlignmentValue = PPPContentAlignment.Custom
        RefreshSizeMode(True)
    End Sub

    Private Sub PicPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseUp
        MouseDragStarted = False
    End Sub

    ''' <summary>
    ''' Leaves l_OKPressed False, so AdjustBoardSize returns False and copies nothing back.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Saves the form placement, the current field values and the picker state under the form's
    ''' name. Of these, AdjustBoardSize reads back only the picker state.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        l_OKPressed = True
        SaveFormSizeAndLocation(Me)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CtlUnitsCombo1.SelectedIndex)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)
        MdlMain.SaveSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", CtlCombinedPicker1.GetControlInfoDataStr)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The style picker is usable only while the background option is checked, and the preview is
    ''' redrawn to show or drop the border.
    ''' </summary>
    Private Sub ChkBackgroundLayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBackgroundLayer.CheckedChanged
        CtlCombinedPicker1.Enabled = ChkBackgroundLayer.Checked
        RefreshSizeMode()
    End Sub
#End Region


End Class
