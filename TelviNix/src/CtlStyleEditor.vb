' A reusable editor control that lets the user build a fill style on a live preview shape and
' hands the result back to its host through events. EditStyle is the entry point: it loads a style
' onto a single preview object held by CtlPPPImager1, sets slider ranges, copies the style's
' values into the child controls and redraws. From then on the control handlers write straight
' into CtlPPPImager1.ActiveVObjRef.FillStyle, so that fill style is the one shared, live copy
' being edited. Each edit calls RefreshPreview(True), which re-renders the shape and restarts
' TimerStyleChanged. StyleChanged is raised only once the edits pause. Load, save, copy and paste
' use the same live fill style, and the editor raises UserInteractEditorStarted and
' UserInteractEditorEnded around modal dialogs and slider popups.
Imports TelviNix.MdlPaths
Imports TelviNix.MdlPosStyler

Public Class CtlStyleEditor
    ''' <summary>
    ''' Settings key passed to both the open and the save file dialogs, so the two dialogs share the
    ''' same stored properties.
    ''' </summary>
    Public GlblStylesSavePropertiesKey1 As String = Application.ProductName & "_StylesSaveKey1"
    Public Event UserInteractEditorStarted()
    Public Event UserInteractEditorEnded()
    Public Event FileSavedOK()
    ''' <summary>
    ''' The style is passed ByRef and is the live fill style of the preview shape, not a copy, so a
    ''' handler that changes it changes what the editor is editing.
    ''' </summary>
    Public Event StyleChanged(ByRef l_NewStyle As Cls2010Styles)
    ''' <summary>
    ''' Raised just before a style-plus-effects save with the style's related-effects buffer ByRef,
    ''' so a handler can fill or replace that buffer before it is written to the file.
    ''' </summary>
    Public Event StyleRelatedObjctEffectsNeeded(ByRef l_StyleParnetVObjEffect As Cls2010VObjEffects)
    Private WithEvents popup As CtlPosPopup
    ''' <summary>
    ''' Guards InitPreivewControl so the preview image and shape are built only on the first
    ''' EditStyle; later calls reuse that shape and only swap its fill style.
    ''' </summary>
    Private l_CtlPPPImager1_WasInit As Boolean = False
    ''' <summary>
    ''' Makes sure the skin is applied only once, on the first paint rather than in the constructor.
    ''' </summary>
    Private SkinWasInit As Boolean = False
    ''' <summary>
    ''' File name of the style last passed to EditStyle; the save dialogs open with it as their
    ''' default.
    ''' </summary>
    Private InEditStyleFileName As String = ""
    Public TextureBrowsePath As String
    Public TextureBrowseRootPath As String
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Dim l_HotZoneXTransPixels As Integer = 3
        ' Mouse-wheel zoom is turned off so scrolling over the preview does not change its scale.
        Me.CtlPPPImager1.Switch_PerformZoomByMouseWhell = False
        PanelSolidColor.Left = 4
        ' The panels are positioned here in code, offset by the hot-zone margin, so each style
        ' type's panel appears in the same place below the type selector.
        PanelSolidColor.Top = 80 + l_HotZoneXTransPixels
        PanelGradientsMain.Left = PanelSolidColor.Left
        PanelGradientsMain.Top = CtlStyleTypePopupSelector1.Height + CtlStyleTypePopupSelector1.Top + 2 + l_HotZoneXTransPixels
        PanelCustomPattern.Left = PanelSolidColor.Left
        PanelCustomPattern.Top = CtlStyleTypePopupSelector1.Height + CtlStyleTypePopupSelector1.Top + 2 + l_HotZoneXTransPixels
        PanelCustomImage.Left = 1
        PanelCustomImage.Top = 72 + l_HotZoneXTransPixels
        CtlPosPopupVectorPathSelect1.PrevImageQAfactor = 4
        CtlPosPopupVectorPathSelect1.BtnPrevImageWiHe = 40
        ' The labels map to StyleWarpMode values that are stored in the style; InitControlsValues
        ' later selects the matching entry by value, not by position, so reordering these lines is
        ' harmless.
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Auto Fit", StyleWarpMode.WM_AutoFit))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Max Fill", StyleWarpMode.WM_AutoFit_MaxFill))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile", StyleWarpMode.WM_Tile))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip X", StyleWarpMode.WM_TileFlipX))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip Y", StyleWarpMode.WM_TileFlipY))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip X,Y", StyleWarpMode.WM_TileFlipXY))
        Me.CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Stretched", StyleWarpMode.WM_Clamp))
        ' Starts with every type-specific panel hidden; InitStyleTypeInterface shows the right
        ' ones once a style is being edited.
        InitControlsVisibility()
    End Sub

    ''' <summary>
    ''' Redraws the preview on every paint without re-rendering the shape, so painting never
    ''' restarts TimerStyleChanged or raises StyleChanged.
    ''' </summary>
    Private Sub CtlStyleEditor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If SkinWasInit = False Then
            SkinWasInit = True
            MdlMain.ApplySkin(Me, True)
        End If
        RefreshPreview(False)
    End Sub

    Private Sub CtlPPPImager1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPPPImager1.Resize
        ' Keeps the preview frame the same size as the control whenever the control is resized.
        CtlPPPImager1.ResizeActiveFrame(CtlPPPImager1.Width, CtlPPPImager1.Height, True, True, True, Drawing2D.InterpolationMode.Default)
    End Sub

    ''' <summary>
    ''' Does nothing until the preview image exists, that is, before the first EditStyle. With
    ''' ReRenderObject True, the shape's buffers are rebuilt and the change timer is restarted;
    ''' False only repaints.
    ''' </summary>
    Private Sub RefreshPreview(Optional ByVal ReRenderObject As Boolean = False)
        If CtlPPPImager1.ImageIsLoadedInTheOntrol Then
            If ReRenderObject Then
                CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(0, False, Nothing, False)
                ' Switching the timer off and on restarts its countdown, so a burst of edits
                ' raises StyleChanged only once, one interval after the last edit.
                TimerStyleChanged.Enabled = False : TimerStyleChanged.Enabled = True
            End If
            ' The move/rotate/resize tool and the style-editing interface are set again on every
            ' refresh, so the preview always stays in style-editing mode.
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            CtlPPPImager1.RefreshView(False)
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the preview shape must hold the style before InitControlsValues reads it
    ''' back through ActiveVObjRef, and the ranges must be set before the values so each slider
    ''' value falls inside its limits.
    ''' </summary>
    Public Sub EditStyle(ByRef pStyle As Cls2010Styles)
        InEditStyleFileName = pStyle.CurrentStyleFileName
        InitPreivewControl(pStyle)
        InitControlsValueRange()
        InitControlsValues()
        RefreshPreview()
    End Sub

    ''' <summary>
    ''' On the first call this builds a white image and a locked shape that carries the style; on
    ''' later calls it copies the style into the existing shape with CloneStyleTo and re-renders it.
    ''' </summary>
    Private Sub InitPreivewControl(ByRef l_FillStyle As Cls2010Styles)
        If l_CtlPPPImager1_WasInit = False Then
            Me.CtlPPPImager1.ScrollBarsVisible = False
            Me.CtlPPPImager1.Switch_PerformZoomByMouseWhell = False
            Dim l_VectorialObject1 As New Cls2010VectorialObject
            ' The shape is 4 pixels wider and taller than the imager and is placed at -2,-2 below,
            ' so its fill runs past every edge of the view.
            l_VectorialObject1.CreateVShape(CtlPPPImager1.Width + 4, CtlPPPImager1.Height + 4, 1, 100, 0, 100, 100, 1, 2, 0, "0", l_FillStyle, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
            l_VectorialObject1.x1 = -2 : l_VectorialObject1.y1 = -2
            ' The shape is locked against move, rotate and resize; the user edits its fill and
            ' cannot move the preview shape itself.
            l_VectorialObject1.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize
            Me.CtlPPPImager1.CreateNewImage(CtlPPPImager1.Width, CtlPPPImager1.Height, Color.White, 255, "")
            Me.CtlPPPImager1.AddObjectToActiveFrameCollection(l_VectorialObject1, True, True, -1)
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            ' The select, delete and select sequence runs before the flag is set. Everything else
            ' in the editor reads and writes the style only through ActiveVObjRef, so that
            ' reference must point at the preview shape once this sequence ends.
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            CtlPPPImager1.DeleteActiveAndSelectedObjects(True, True)
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            l_VectorialObject1 = Nothing
            l_CtlPPPImager1_WasInit = True
        Else
            l_FillStyle.CloneStyleTo(CtlPPPImager1.ActiveVObjRef.FillStyle)
            CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(0, False, Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets the slider limits before InitControlsValues assigns values to them.
    ''' </summary>
    Private Sub InitControlsValueRange()
        CtlGradCenterX.MinValue = -255 : CtlGradCenterX.MaxValue = 255
        CtlGradCenterY.MinValue = -255 : CtlGradCenterY.MaxValue = 255
        CtlZoom.MinValue = 1 : CtlZoom.MaxValue = 1000
        CtlZoomX.MinValue = 2 : CtlZoomX.MaxValue = 100
        CtlZoomY.MinValue = 2 : CtlZoomY.MaxValue = 100
        CtlAngle.MinValue = -360 : CtlAngle.MaxValue = 360
        CtlOpacity.MinValue = 0 : CtlOpacity.MaxValue = 255

        ' These later limits are the ones in effect, so each gradient center slider ends up
        ' ranging from -100 to +100.
        CtlGradCenterX.MinValue = -100 : CtlGradCenterX.MaxValue = +100
        CtlGradCenterY.MinValue = -100 : CtlGradCenterY.MaxValue = +100
        CtlGradColorRotation.MinValue = 0 : CtlGradColorRotation.MaxValue = 99
        CtlGradCycles.MinValue = 1 : CtlGradCycles.MaxValue = 30
    End Sub

    ''' <summary>
    ''' Copies every setting of the live fill style into the controls. It runs on EditStyle, on a
    ''' change of style type and after each direct interaction with the preview, and it finishes by
    ''' recording the values as slider defaults.
    ''' </summary>
    Private Sub InitControlsValues()
        ' Must run before the selector's SelectedStyleType is set, because InitStyleTypeInterface
        ' compares the selector's current type with the style's type to decide whether to hide all
        ' panels first.
        InitStyleTypeInterface()
        CtlStyleTypePopupSelector1.SelectedStyleType = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle
        ' The X offset is stored with its sign flipped from the track bar, here and in
        ' TrackBar_OffX_Scroll. For example, an AutoOffsetPrec_X of 20 shows as -20, and dragging
        ' the bar to 10 stores -10. The Y offset is not flipped.
        TrackBar_OffX.Value = -CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X
        TrackBar_OffY.Value = +CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y
        ' The handler is detached while the check box is set from the style, so loading the value
        ' does not write it back or trigger a re-render; the same pattern is used for the other
        ' check boxes and combo boxes below.
        RemoveHandler ChkInversColorsOrder.CheckedChanged, AddressOf ChkInversColorsOrder_CheckedChanged
        ' Any nonzero Grad_InvertColorOrder counts as checked; the handler writes back only 1 or
        ' 0.
        ChkInversColorsOrder.Checked = IIf(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_InvertColorOrder = 0, False, True)
        AddHandler ChkInversColorsOrder.CheckedChanged, AddressOf ChkInversColorsOrder_CheckedChanged
        ' The style keeps color and opacity in separate fields; Color.FromArgb recombines them so
        ' the picker shows the stored opacity as its alpha.
        CtlRadialGradCenterPicker1.SelectedColor = Color.FromArgb(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor_Opacity, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor)
        RemoveHandler ChkAutoGradBG.CheckedChanged, AddressOf ChkAutoGradBG_CheckedChanged
        ChkAutoGradBG.Checked = IIf(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Mode = PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, True, False)
        AddHandler ChkAutoGradBG.CheckedChanged, AddressOf ChkAutoGradBG_CheckedChanged
        ' The custom background picker is shown only while the automatic gradient background is
        ' off.
        CtlBGColorPicker1.Visible = Not ChkAutoGradBG.Checked
        CtlBGColorPicker1.SelectedColor = Color.FromArgb(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor)

        ' Math.Round rounds halves to even, so a stored scale of 2.5 shows as 2 on the slider.
        CtlZoom.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale)
        CtlZoomX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX)
        CtlZoomY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY)
        CtlAngle.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle)
        CtlOpacity.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_Alpha)

        CtlGradColorRotation.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_ColorsStartPoint)
        CtlGradCenterX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradXCenterPre)
        CtlGradCenterY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradYCenterPre)
        CtlGradCycles.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_Cycles)

        CtlPosImageSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage)
        CtlColorPickerCustomImage.SelectedColor = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageBackColor

        RemoveHandler CtlPosHatchStyleCombo1.SelectedIndexChanged, AddressOf CtlPosHatchStyleCombo1_SelectedIndexChanged
        CtlPosHatchStyleCombo1.MaxDropDownItems = 5
        CtlPosHatchStyleCombo1.Init()
        ' Combo index 0 means no hatch, and index n means GridHatchStyle n-1. For example,
        ' GridHatchStyle 3 selects index 4.
        If CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch Then
            CtlPosHatchStyleCombo1.SelectedIndex = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchStyle + 1
        Else
            CtlPosHatchStyleCombo1.SelectedIndex = 0
        End If
        AddHandler CtlPosHatchStyleCombo1.SelectedIndexChanged, AddressOf CtlPosHatchStyleCombo1_SelectedIndexChanged

        RemoveHandler ChkGridInvert.CheckedChanged, AddressOf ChkGridInvert_CheckedChanged
        ChkGridInvert.Checked = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchInvert
        AddHandler ChkGridInvert.CheckedChanged, AddressOf ChkGridInvert_CheckedChanged

        RemoveHandler CmbCustomImageWrapMode.SelectedIndexChanged, AddressOf CmbCustomImageWrapMode_SelectedIndexChanged
        ' Selects the wrap-mode entry whose value matches the stored StyleWarpMode.
        SearchPPPComboItemValue(CmbCustomImageWrapMode, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode)
        AddHandler CmbCustomImageWrapMode.SelectedIndexChanged, AddressOf CmbCustomImageWrapMode_SelectedIndexChanged

        CtlGridAngle.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchAngle

        RecordControlValuesAsDefualts()

    End Sub

    ''' <summary>
    ''' Visits only the direct child controls of the editor, not controls inside panels. For each
    ''' popup slider found there, the current value becomes the value it resets to.
    ''' </summary>
    Private Sub RecordControlValuesAsDefualts()
        For Each l_Control As Control In Me.Controls
            If TypeOf l_Control Is CtlPosPopupCombSlider Then
                CType(l_Control, CtlPosPopupCombSlider).DefaultValue = CType(l_Control, CtlPosPopupCombSlider).Value
                CType(l_Control, CtlPosPopupCombSlider).Value = CType(l_Control, CtlPosPopupCombSlider).Value
            End If
        Next
        ' The zoom sliders always reset to 100, whatever value the loaded style had.
        CtlZoom.DefaultValue = 100
        CtlZoomX.DefaultValue = 100
        CtlZoomY.DefaultValue = 100
    End Sub

    ''' <summary>
    ''' Hides every panel and control that depends on the style type, and empties the gradient wrap
    ''' combo so RefreshCmbWrapModeGrad can refill it for the current gradient shape.
    ''' </summary>
    Private Sub InitControlsVisibility()
        Me.PanelSolidColor.Visible = False
        Me.PanelGradientsMain.Visible = False
        Me.PanelCustomPattern.Visible = False
        Me.PanelCustomImage.Visible = False
        ChkInversColorsOrder.Visible = False
        TrackBar_OffX.Visible = False : TrackBar_OffY.Visible = False
        PanelCommon1.Visible = False : PanelCommon2.Visible = False
        PanelCommon3.Visible = False : PanelCommon4.Visible = False
        ChkInversColorsOrder.Visible = False
        CtlGradCycles.Visible = False
        CtlZoomX.Visible = False : CtlZoomY.Visible = False
        PanelMasks.Visible = False
        CmbWarpMode.Visible = False : CmbWarpMode.Items.Clear()
    End Sub

    ''' <summary>
    ''' Shows the panels for the style's type and places PanelMasks directly under whichever main
    ''' panel is visible. It hides everything first only when the type differs from the selector's
    ''' current type; otherwise it adds to what is already shown.
    ''' </summary>
    Private Sub InitStyleTypeInterface()
        Dim l_HotZoneXTransPixels As Integer = 7
        If CtlStyleTypePopupSelector1.SelectedStyleType <> CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle Then
            InitControlsVisibility()
        End If
        Select Case CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle
            Case PosStyleType.PosStyleType_SolidColor
                Me.PanelSolidColor.Visible = True
                ' The mask panel is pulled up 3 pixels to overlap the bottom of the solid-color
                ' panel.
                PanelMasks.Left = l_HotZoneXTransPixels : PanelMasks.Top = PanelSolidColor.Top + PanelSolidColor.Height - 3
                PanelMasks.Visible = True
                CtlColorPicker_SolidColor.SelectedColor = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_SolidColor
                CtlPosPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle
            Case PosStyleType.PosStyleType_Custom_Gradient
                ChkInversColorsOrder.Visible = True
                TrackBar_OffX.Visible = True : TrackBar_OffY.Visible = True
                PanelCommon1.Visible = True : PanelGradientsMain.Visible = True
                PanelMasks.Left = l_HotZoneXTransPixels : PanelMasks.Top = PanelGradientsMain.Top + PanelGradientsMain.Height
                PanelMasks.Visible = True
                PanelCommon2.Visible = True
                ' Connects the color-set picker to the live fill style, so picking a color set
                ' changes the style directly and raises GradientColorSet_Changed.
                CtlColorSetTYPEPicker1.HookGradientColorSet(CtlPPPImager1.ActiveVObjRef.FillStyle)
                CtlPosPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle
                ' The available wrap modes depend on the gradient shape, so the list is rebuilt
                ' whenever the gradient interface is shown.
                RefreshCmbWrapModeGrad()
                ' Linear gradients hide the cycle and X/Y zoom controls. Shape and radial
                ' gradients show them, and radial gradients also show PanelCommon4.
                If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape <> PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                    PanelCommon3.Visible = True : CtlGradCycles.Visible = True
                    CtlZoomX.Visible = True : CtlZoomY.Visible = True
                    If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Then
                        PanelCommon4.Visible = True
                    End If
                End If
                CmbWarpMode.Visible = True
                ' The path selector's preview button is redrawn so it shows the current gradient
                ' colors.
                CtlPosPopupVectorPathSelect1.ForceRefreshNextPopup()
                CtlPosPopupVectorPathSelect1.RefreshBtnPrevImage()
            Case PosStyleType.PosStyleType_Custom_Pattern
                PanelCustomPattern.Visible = True
                TrackBar_OffX.Visible = True : TrackBar_OffY.Visible = True
                CtlZoomX.Visible = True : CtlZoomY.Visible = True
                PanelCommon1.Visible = True
                Dim l_PatternParentPath As String
                ' If the parent folder of the pattern path cannot be resolved, an empty root path
                ' is passed and the selector still opens.
                Try
                    l_PatternParentPath = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(AppPatternPath)
                Catch ex As Exception
                    l_PatternParentPath = ""
                End Try
                PanelMasks.Left = l_HotZoneXTransPixels : PanelMasks.Top = PanelCustomPattern.Top + PanelCustomPattern.Height
                PanelMasks.Visible = True
                CtlPopupPatternSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern, AppPatternPath, l_PatternParentPath, True, CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModePattern)
            Case PosStyleType.PosStyleType_Custom_Image
                PanelCustomImage.Visible = True
                TrackBar_OffX.Visible = True : TrackBar_OffY.Visible = True
                CtlZoomX.Visible = True : CtlZoomY.Visible = True
                PanelCommon1.Visible = True
                ' The custom-image layout puts the mask panel 63 pixels below the image panel and
                ' 5 pixels further left than for the other types.
                PanelMasks.Left = l_HotZoneXTransPixels - 5 : PanelMasks.Top = PanelCustomImage.Top + PanelCustomImage.Height + 63
                PanelMasks.Visible = True
        End Select
        ' The texture selector is set up for every style type, because a texture overlay can be
        ' used with any of them.
        Dim l_TextureParentPath As String
        Try
            l_TextureParentPath = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(AppTexturePath)
        Catch ex As Exception
            l_TextureParentPath = ""
        End Try
        CtlPopupTextureSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Texture, AppTexturePath, l_TextureParentPath, True, CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModeTexture)
        ' The selector's check box is unchecked only for PosStyleTexture_NoTexture; any other
        ' texture setting checks it.
        If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_NoTexture Then
            CtlPopupTextureSelector1.UseTexture_Checked = False
        Else
            CtlPopupTextureSelector1.UseTexture_Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Refills the gradient wrap combo: linear gradients get two entries and all other shapes get
    ''' five. The stored wrap mode is then selected by value with the handler detached, so the
    ''' restore is not written back.
    ''' </summary>
    Private Sub RefreshCmbWrapModeGrad()
        RemoveHandler CmbWarpMode.SelectedIndexChanged, AddressOf CmbWarpMode_SelectedIndexChanged
        Me.CmbWarpMode.Items.Clear()
        If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
            ' Entries hold the WrapMode as an Integer, and CmbWarpMode_SelectedIndexChanged stores
            ' that value directly in PosStyleType_GradWrapMode.
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile", CInt(Drawing2D.WrapMode.Tile)))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip", CInt(Drawing2D.WrapMode.TileFlipX)))
        Else
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile", CInt(Drawing2D.WrapMode.Tile)))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip X", CInt(Drawing2D.WrapMode.TileFlipX)))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip Y", CInt(Drawing2D.WrapMode.TileFlipY)))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip X,Y", CInt(Drawing2D.WrapMode.TileFlipXY)))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("None", CInt(Drawing2D.WrapMode.Clamp)))
        End If
        SearchPPPComboItemValue(CmbWarpMode, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode)
        AddHandler CmbWarpMode.SelectedIndexChanged, AddressOf CmbWarpMode_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Hides the old type's panels first so none remain visible, then sets the new type on the
    ''' style, reloads every control and re-renders, which also schedules StyleChanged.
    ''' </summary>
    Private Sub CtlStyleTypePopupSelector1_NewStyleTypeSelected(ByVal NewSelectedStyleType As PosStyleType) Handles CtlStyleTypePopupSelector1.NewStyleTypeSelected
        InitControlsVisibility()
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = NewSelectedStyleType
        InitControlsValues()
        RefreshPreview(True)
    End Sub

    Private Sub CtlColorPicker_SolidColor_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorPicker_SolidColor.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_SolidColor = l_NewColor
        RefreshPreview(True)
    End Sub

    Private Sub TrackBar_OffX_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_OffX.Scroll
        ' The sign is flipped here to match the flip in InitControlsValues.
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X = -TrackBar_OffX.Value
        RefreshPreview(True)
    End Sub

    Private Sub TrackBar_OffY_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_OffY.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y = +TrackBar_OffY.Value
        RefreshPreview(True)
    End Sub

    ''' <summary>
    ''' Every popup slider reports its popup opening as a user interaction on the editor as a whole.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlZoom.PopupOpened, CtlZoomX.PopupOpened, CtlZoomY.PopupOpened, CtlAngle.PopupOpened, CtlOpacity.PopupOpened, _
    CtlGradCenterX.PopupOpened, CtlGradCenterY.PopupOpened, CtlGradColorRotation.PopupOpened, _
    CtlGradCycles.PopupOpened, CtlGridAngle.PopupOpened
        RaiseEvent UserInteractEditorStarted()
    End Sub

    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlZoom.PopupClosed, CtlZoomX.PopupClosed, CtlZoomY.PopupClosed, CtlAngle.PopupClosed, CtlOpacity.PopupClosed, _
   CtlGradCenterX.PopupClosed, CtlGradCenterY.PopupClosed, CtlGradColorRotation.PopupClosed, _
   CtlGradCycles.PopupClosed, CtlGridAngle.PopupClosed
        RaiseEvent UserInteractEditorEnded()
    End Sub

    ''' <summary>
    ''' The slider handlers below follow one pattern: write the value into the live fill style, then
    ''' re-render, which restarts the change timer.
    ''' </summary>
    Private Sub CtlZoom_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoom.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub ChkInversColorsOrder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stored as 1 or 0; the loader treats any nonzero value as checked.
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_InvertColorOrder = IIf(ChkInversColorsOrder.Checked, 1, 0)
        RefreshPreview(True)
    End Sub

    ''' <summary>
    ''' Toggling the check box also copies the picker's current color and alpha into the style, so
    ''' switching to a custom background uses the color the picker shows.
    ''' </summary>
    Private Sub ChkAutoGradBG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Mode = IIf(ChkAutoGradBG.Checked, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Custom)
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor = CtlBGColorPicker1.SelectedColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity = CtlBGColorPicker1.SelectedColor.A
        CtlBGColorPicker1.Visible = Not ChkAutoGradBG.Checked
        RefreshPreview(True)
    End Sub

    Private Sub CtlRadialGradCenterPicker1_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlRadialGradCenterPicker1.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor = l_NewColor
        ' The alpha of the chosen color is stored as the separate opacity field that
        ' InitControlsValues reads back.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor_Opacity = l_NewColor.A
        RefreshPreview(True)
    End Sub

    Private Sub CtlBGColorPicker1_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlBGColorPicker1.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor = l_NewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity = l_NewColor.A
        RefreshPreview(True)
    End Sub
    Private Sub CtlGradCycles_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCycles.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_Cycles = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlZoomX_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlZoomY_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlAngle_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlOpacity_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlOpacity.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_Alpha = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CmbWarpMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stores the Integer WrapMode held by the selected entry.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode = CType(CmbWarpMode.SelectedItem, ClsPPPComboItem).Value
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradCenterX_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCenterX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradXCenterPre = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradCenterY_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCenterY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradYCenterPre = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradColorRotation_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradColorRotation.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_ColorsStartPoint = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlPPPImager1_UserInteractStarted(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractStarted
        RaiseEvent UserInteractEditorStarted()
    End Sub

    ''' <summary>
    ''' After the user moves or drags on the preview, the controls are reloaded from the style so
    ''' they match, and the change timer is restarted so the host is told.
    ''' </summary>
    Private Sub CtlPPPImager1_UserInteractEnded(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractEnded
        RaiseEvent UserInteractEditorEnded()
        InitControlsValues()
        TimerStyleChanged.Enabled = False : TimerStyleChanged.Enabled = True
    End Sub

    ''' <summary>
    ''' The path selector shares the same fill style; after the color set changes, its popup and
    ''' button preview are forced to redraw with the new colors.
    ''' </summary>
    Private Sub CtlColorSetTYPEPicker1_GradientColorSet_Changed() Handles CtlColorSetTYPEPicker1.GradientColorSet_Changed
        CtlPosPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle
        CtlPosPopupVectorPathSelect1.ForceRefreshNextPopup() : CtlPosPopupVectorPathSelect1.RefreshBtnPrevImage()
        RefreshPreview(True)
    End Sub

    Private Sub BtnGradientPathSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGradientPathSelect.Click
        Me.CtlPosPopupVectorPathSelect1.OpenSelectGradientPathPopup()
    End Sub

    ''' <summary>
    ''' Geometric path 0 is treated as a linear gradient: the shape controls are hidden and the wrap
    ''' mode is forced to Tile. Any other path becomes a radial or shape gradient, and its library
    ''' and ID are stored in the fields for that kind.
    ''' </summary>
    Private Sub CtlPosPopupVectorPathSelect1_GradientPathSelected(ByRef SelectedPath_Library As TelviNix.MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByVal RadialGradientSelected As Boolean) Handles CtlPosPopupVectorPathSelect1.GradientPathSelected
        If SelectedPath_Library = MdlPaths.pathType.Geometric And SelectedPath_ID = 0 Then
            Me.PanelCommon3.Visible = False : Me.PanelCommon4.Visible = False : CtlGradCycles.Visible = False
            CtlZoomX.Visible = False : CtlZoomY.Visible = False
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode = Drawing2D.WrapMode.Tile
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        Else
            PanelCommon3.Visible = True : CtlGradCycles.Visible = True
            CtlZoomX.Visible = True : CtlZoomY.Visible = True
            If RadialGradientSelected Then
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradRadialPath_Lib = SelectedPath_Library
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradRadialPath_Type = SelectedPath_ID
                Me.PanelCommon4.Visible = True
            Else
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradShapePath_Lib = SelectedPath_Library
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradShapePath_Type = SelectedPath_ID
                Me.PanelCommon4.Visible = False
            End If
        End If
        ' The wrap list depends on the shape that was just chosen, so it is rebuilt before the
        ' re-render.
        RefreshCmbWrapModeGrad()
        RefreshPreview(True)
    End Sub

    ''' <summary>
    ''' Both opening and previewing a pattern copy it into the live style. A texture without an
    ''' image is ignored and leaves the style unchanged.
    ''' </summary>
    Private Sub CtlPopupPatternSelector1_InEditPatternTextureChange(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupPatternSelector1.PatternTexurteOpen, CtlPopupPatternSelector1.PatternTexturePreview
        If l_NewTexture.lImage IsNot Nothing Then
            l_NewTexture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
            RefreshPreview(True)
        End If
    End Sub

    Private Sub CtlPopupTextureSelector1_InEditPatternTextureChange(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupTextureSelector1.PatternTexturePreview, CtlPopupTextureSelector1.PatternTexurteOpen
        If l_NewTexture.lImage IsNot Nothing Then
            l_NewTexture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Texture)
            ' A new texture also brings the use-texture flag in line with the selector's check
            ' box, so a texture is applied only while the box is checked.
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = IIf(CtlPopupTextureSelector1.UseTexture_Checked, PosStyleTexture.PosStyleTexture_CustomTexture, PosStyleTexture.PosStyleTexture_NoTexture)
            RefreshPreview(True)
        End If
    End Sub
    Private Sub CtlPopupTextureSelector1_CheckedChanged() Handles CtlPopupTextureSelector1.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = IIf(CtlPopupTextureSelector1.UseTexture_Checked, PosStyleTexture.PosStyleTexture_CustomTexture, PosStyleTexture.PosStyleTexture_NoTexture)
        RefreshPreview(True)
    End Sub


    Private Sub CtlGridAngle_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGridAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchAngle = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlPosHatchStyleCombo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This reverses the mapping in InitControlsValues: index 0 turns the hatch off and keeps
        ' the old GridHatchStyle, while index n stores style n-1.
        If CtlPosHatchStyleCombo1.SelectedIndex > 0 Then
            CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch = True
            CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchStyle = CtlPosHatchStyleCombo1.SelectedIndex - 1
        Else
            CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch = False
        End If
        RefreshPreview(True)
    End Sub

    Private Sub ChkGridInvert_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchInvert = If(ChkGridInvert.Checked, 1, 0)
        RefreshPreview(True)
    End Sub

    Private Sub CtlPosImageSelector1_UserInteractSelectImageStarted() Handles CtlPosImageSelector1.UserInteractSelectImageStarted
        RaiseEvent UserInteractEditorStarted()
    End Sub

    Private Sub CtlPosImageSelector1_UserInteractSelectImageEnded() Handles CtlPosImageSelector1.UserInteractSelectImageEnded
        RaiseEvent UserInteractEditorEnded()
    End Sub

    ''' <summary>
    ''' A Nothing image is ignored. When resolution limiting is on and either side is larger than
    ''' StyleMaxResolution, the image is scaled down to keep its aspect ratio, with the longer side
    ''' set to the limit. For example, 4000x3000 with a limit of 1000 gives a scale of 4 and a size
    ''' of 1000x750.
    ''' </summary>
    Private Sub CtlPosImageSelector1_NewImageLoaded(ByRef l_NewImage As System.Drawing.Bitmap) Handles CtlPosImageSelector1.NewImageLoaded
        If l_NewImage Is Nothing Then Exit Sub
        Dim l_w, l_h As Integer
        l_w = l_NewImage.Width : l_h = l_NewImage.Height
        Dim l_Scale As Double
        If CtlPPPImager1.ActiveVObjRef.FillStyle.LimitStyleResolution And ((l_w > CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution) Or l_h > CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution) Then
            ' A square image takes the Else branch; because both sides are equal, the result is
            ' the same.
            If l_w > l_h Then
                l_w = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution : l_Scale = l_NewImage.Width / l_w
                ' Assigning the Double quotient to an Integer rounds it, with halves going to the
                ' even number.
                l_h = l_NewImage.Height / l_Scale
            Else
                l_h = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution : l_Scale = l_NewImage.Height / l_h
                l_w = l_NewImage.Width / l_Scale
            End If
            ResizeBitmap_ForThumb(l_NewImage, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage, l_w, l_h, Drawing2D.InterpolationMode.HighQualityBicubic)
            ' Both branches end with a 24bpp RGB bitmap, so any alpha in the loaded image is
            ' dropped.
            If CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
                CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage = CloneBitmapAreaToFormat(CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage, New Rectangle(0, 0, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.Width, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.Height), Imaging.PixelFormat.Format24bppRgb)
            End If
        Else
            CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage = CloneBitmapAreaToFormat(l_NewImage, New Rectangle(0, 0, l_NewImage.Width, l_NewImage.Height), Imaging.PixelFormat.Format24bppRgb)
        End If
        ' Loading an image switches the style to the custom-image type. The path is cleared
        ' because the stored bitmap may now be a resized copy rather than the file itself.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImagePath = ""
        RefreshPreview(True)
    End Sub


    Private Sub CtlColorPickerCustomImage_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorPickerCustomImage.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageBackColor = l_NewColor
        RefreshPreview(True)
    End Sub

    Private Sub CmbCustomImageWrapMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbCustomImageWrapMode.SelectedIndexChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = CType(CmbCustomImageWrapMode.Items(CmbCustomImageWrapMode.SelectedIndex), ClsPPPComboItem).Value
        ' The auto-fit modes reset the scales to 100 and the image offsets to 0, so a fitted image
        ' starts unscaled and centered.
        If CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit Or CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit_MaxFill Then
            CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale = 100 : CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = 100 : CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = 100
            CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage_OffsetX_Prec = 0 : CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage_OffsetY_Prec = 0
        End If
        RefreshPreview(True)
    End Sub

    ''' <summary>
    ''' The delay, in milliseconds, between the last edit and the StyleChanged event.
    ''' </summary>
    Public Property TimerStyleChangedInterval() As Integer
        Get
            Return TimerStyleChanged.Interval
        End Get
        Set(ByVal value As Integer)
            TimerStyleChanged.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' True while any child popup has asked not to be hidden automatically; a host can check this
    ''' before closing a drop-down that contains the editor.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            Return CtlPopupTextureSelector1.TempCancelAutoDropDownHide Or CtlColorPicker_SolidColor.TempCancelAutoDropDownHide Or CtlColorSetTYPEPicker1.TempCancelAutoDropDownHide Or _
            CtlPosPopupVectorPathSelect1.TempCancelAutoDropDownHide Or _
            CtlBGColorPicker1.TempCancelAutoDropDownHide Or CtlRadialGradCenterPicker1.TempCancelAutoDropDownHide Or _
            CtlPopupPatternSelector1.TempCancelAutoDropDownHide Or CtlColorPickerCustomImage.TempCancelAutoDropDownHide
        End Get
    End Property

    Public Property GradientColorSetBrowsePath() As String
        Get
            Return CtlColorSetTYPEPicker1.GradientColorSetBrowsePath
        End Get
        Set(ByVal value As String)
            CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = value
        End Set
    End Property

    Public Property GradientColorSetBrowseRootPath() As String
        Get
            Return CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath
        End Get
        Set(ByVal value As String)
            CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = value
        End Set
    End Property
    ''' <summary>
    ''' EditStyle already redraws; the extra RefreshPreview(True) re-renders and restarts the timer,
    ''' so the host gets StyleChanged for the new style.
    ''' </summary>
    Private Sub TSBtnNewStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnNewStyle.Click
        EditStyle(New Cls2010Styles(True))
        RefreshPreview(True)
    End Sub

    Private Sub TSBtnLoadStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLoadStyle.Click
        ' The editor reports a user interaction for the whole time the modal open dialog is shown.
        RaiseEvent UserInteractEditorStarted()
        Dim l_ShellRelateds As New ClsShellRelateds
        Dim l_FileNamexloc() As String = l_ShellRelateds.FileOpenWithPreview(Glbl_StylesPath, False, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, 10, GlblStylesSavePropertiesKey1)
        l_ShellRelateds = Nothing
        GC.Collect()
        ' A Nothing result or an empty first name means the dialog was cancelled, and the current
        ' style is kept.
        If l_FileNamexloc IsNot Nothing Then
            If l_FileNamexloc(0) <> "" Then
                Dim l_StyleX As New Cls2010Styles(True)
                ' The loaded style is given to EditStyle, which on later calls copies it into the
                ' existing preview shape.
                l_StyleX.LoadStyleFromFile(l_FileNamexloc(0), True)
                EditStyle(l_StyleX)
                RefreshPreview(True)
            End If
        End If
        RaiseEvent UserInteractEditorEnded()
    End Sub

    Private Sub SaveStyleEffectsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStyleEffectsToolStripMenuItem.Click
        RaiseEvent UserInteractEditorStarted()
        Dim l_ShellRelateds As New ClsShellRelateds
        Dim l_SaveStyleFileXLoc As String = l_ShellRelateds.FileSaveWithPreview(InEditStyleFileName, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, GlblStylesSavePropertiesKey1)
        If l_SaveStyleFileXLoc <> "" Then
            ' Lets the host fill the effects buffer first, then saves the style with its effects;
            ' FileSavedOK is raised only when a file name was chosen.
            RaiseEvent StyleRelatedObjctEffectsNeeded(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_RelatedEffectsBuffer)
            CtlPPPImager1.ActiveVObjRef.FillStyle.SaveStyleToFile(l_SaveStyleFileXLoc, True, True)
            RaiseEvent FileSavedOK()
        End If
        l_ShellRelateds = Nothing
        RaiseEvent UserInteractEditorEnded()
    End Sub

    Private Sub SaveStyleOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStyleOnlyToolStripMenuItem.Click
        RaiseEvent UserInteractEditorStarted()
        Dim l_ShellRelateds As New ClsShellRelateds
        Dim l_SaveStyleOnlyFileXLoc As String = l_ShellRelateds.FileSaveWithPreview(InEditStyleFileName, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, GlblStylesSavePropertiesKey1)
        If l_SaveStyleOnlyFileXLoc <> "" Then
            ' The effects buffer is cleared on the live style before saving, so it stays empty
            ' afterwards as well.
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_RelatedEffectsBuffer = Nothing
            CtlPPPImager1.ActiveVObjRef.FillStyle.SaveStyleToFile(l_SaveStyleOnlyFileXLoc, True, False)
            RaiseEvent FileSavedOK()
        End If
        l_ShellRelateds = Nothing
        RaiseEvent UserInteractEditorEnded()
    End Sub

    Private Sub SaveObjectEffectsOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveObjectEffectsOnlyToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Renders the style into a 100x100 thumbnail, puts the thumbnail on the clipboard and keeps
    ''' the serialized style, paired with that thumbnail, in a new global copy helper.
    ''' </summary>
    Private Sub TSBtnCopyStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyStyle.Click
        Dim l_StyleString As String
        Dim l_ThumbImage As New Bitmap(100, 100, Imaging.PixelFormat.Format24bppRgb)
        CtlPPPImager1.ActiveVObjRef.FillStyle.SetPosStyler_Style_To_Bitmap(l_ThumbImage, 0, 0, 100, 100, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
        SetClipboardImage(l_ThumbImage)
        l_StyleString = CtlPPPImager1.ActiveVObjRef.FillStyle.GetClassDataToString(False, True, False, False)
        Glbl_CopyHelpBuffer = Nothing : Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
        Glbl_CopyHelpBuffer.SetData(l_StyleString, l_ThumbImage, CopyHelperDataType.StylePropertiesString)
    End Sub

    ''' <summary>
    ''' Pasting needs a bitmap on the clipboard and a copy helper holding a style string; the helper
    ''' is given the pasted bitmap, and an empty result leaves the style unchanged.
    ''' </summary>
    Private Sub TSBtnPasteStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnPasteStyle.Click
        Dim dataObj As IDataObject = GetClipboardDataObject()
        If dataObj.GetDataPresent(DataFormats.Bitmap) Then
            Dim L_PastedBitmap As Bitmap = DirectCast(dataObj.GetData(DataFormats.Bitmap), Bitmap)
            If Not (Glbl_CopyHelpBuffer Is Nothing) Then
                Select Case Glbl_CopyHelpBuffer.HelperStoredDataType
                    Case CopyHelperDataType.StylePropertiesString
                        Dim l_StyleString As String = Glbl_CopyHelpBuffer.GetObjectStringData(L_PastedBitmap)
                        If l_StyleString <> "" Then
                            CtlPPPImager1.ActiveVObjRef.FillStyle.SetClassDataFromString(l_StyleString, True)
                            RefreshPreview(True)
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer turns itself off, so it fires once per restart and then raises StyleChanged with
    ''' the live fill style.
    ''' </summary>
    Private Sub TimerStyleChanged_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStyleChanged.Tick
        TimerStyleChanged.Enabled = False
        RaiseEvent StyleChanged(CtlPPPImager1.ActiveVObjRef.FillStyle)
    End Sub

End Class
