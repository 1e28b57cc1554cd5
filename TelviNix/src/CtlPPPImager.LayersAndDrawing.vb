' Implements the layer, canvas and drawing operations of the image control: creating, cloning and
' checking layers, resizing the board and its resolution, drawing vector lines, curves and shapes,
' and sizing the colour sampler buffer. The user-interface entry points show a dialog, fill a
' structure that the dialog hands back, and pass the result to worker methods that do the change.
' Board resizing is packed into a canvas action command, recorded in history before and after it
' runs. Drawing builds a Cls2010VectorialObject from a template, renders it, then either adds it
' as a new object or rasterizes it into the active layer. Layer 1 of the active frame serves as
' the background, and the frame size and DPI are read throughout.
Imports MMFileTypesAssoc
Imports TelviNix.ClsDriverObject
Imports TelviNix.MdlDeclare1
Imports TelviNix.MataMorfoText_2010

Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "Layers Group Control"

    ''' <summary>
    ''' Shows the add-layer dialog and builds a vectorial bitmap layer only when the dialog returns
    ''' True, either from an image file or from the chosen style. A style passed as Nothing is
    ''' replaced by a new default style, and because the parameters are ByRef the caller gets that
    ''' style back. A preloaded dialog is reused rather than created. Any exception while the layer
    ''' is built is shown in a message box instead of reaching the caller.
    ''' </summary>
    Public Sub CreateNewLayer(Optional ByRef ForeStyle As Cls2010Styles = Nothing, Optional ByRef BackStyle As Cls2010Styles = Nothing, Optional ByRef l_PreLoadedFrmAddNewLayer As FrmAddNewLayer = Nothing)
        ' This structure is filled before the dialog runs, and the user's choices are read back
        ' from it afterwards: file path, style, render timings and name.
        Dim NewLayerProperties As NewLayerProperties

        If ForeStyle Is Nothing Then ForeStyle = New Cls2010Styles(True)
        If BackStyle Is Nothing Then BackStyle = New Cls2010Styles(True)

        Dim l_FrmAddNewLayer As FrmAddNewLayer
        If l_PreLoadedFrmAddNewLayer Is Nothing Then
            l_FrmAddNewLayer = New FrmAddNewLayer
        Else
            l_FrmAddNewLayer = l_PreLoadedFrmAddNewLayer
        End If

        ' The dialog starts from the active frame's pixel size and the control's current DPI, so
        ' its default is a layer the size of the canvas.
        NewLayerProperties.Dimenstions = New ClsGeometricUnits
        NewLayerProperties.Dimenstions.DPI = DPI
        NewLayerProperties.Dimenstions.X_InPixels = ActiveFrameWidthPx
        NewLayerProperties.Dimenstions.Y_InPixels = ActiveFrameHeightPx
        NewLayerProperties.NewLayerName = "New Layer"

        If l_FrmAddNewLayer.AddNewLayer(ForeStyle, BackStyle, NewLayerProperties) Then
            Dim l_NewLayer As Cls2010VectorialObject
            Try
                l_NewLayer = New Cls2010VectorialObject()
                Dim LayerWi, LayerHe As Integer
                Dim ScaledPreviewImageChannelBG As Bitmap
                Dim ScaledPreviewMaskChannelBG As Bitmap
                ' File branch. The file's image and mask channels are rendered at scale 1 into the
                ' two bitmap variables, which are only assigned by those calls. Their size is then
                ' compared with the requested size after clamping to MinImageWiHe..MaxImageWiHe.
                ' Example: a 1024x768 file with an 800x600 request prompts the user, and answering
                ' No resizes the layer to 800x600.
                If NewLayerProperties.CreateFromFilePath <> "" Then
                    Dim LoadImg As ClsPPPImageHolder
                    LoadImg = New ClsPPPImageHolder
                    LoadImg.CreateNew(NewLayerProperties.CreateFromFilePath, , True)

                    LoadImg.RenderImageIntoBitmap(ScaledPreviewImageChannelBG, 0, 0, LoadImg.ImageRealWidth, LoadImg.ImageRealHeight, 1, False, False, False)
                    LoadImg.RenderImageIntoBitmap(ScaledPreviewMaskChannelBG, 0, 0, LoadImg.ImageRealWidth, LoadImg.ImageRealHeight, 1, False, True, False)
                    LoadImg = Nothing
                    l_NewLayer.CreateVecBitmap(ScaledPreviewImageChannelBG, ScaledPreviewMaskChannelBG, 0, 0, 100, 0)

                    LayerWi = LimitValue(NewLayerProperties.Dimenstions.X_InPixels, MinImageWiHe, MaxImageWiHe)
                    LayerHe = LimitValue(NewLayerProperties.Dimenstions.Y_InPixels, MinImageWiHe, MaxImageWiHe)

                    If LayerWi <> ScaledPreviewImageChannelBG.Width Or LayerHe <> ScaledPreviewImageChannelBG.Height Then
                        If MsgBox("The selected image file dimensions are different from the requested layer dimensions. Do you wish to keep the selected image dimensions & aspect ratio?", vbYesNo) = vbNo Then
                            l_NewLayer.Width = LayerWi : l_NewLayer.Height = LayerHe
                        End If
                    End If

                    ' The file bitmaps are released only after the layer has been built from them
                    ' and its size compared, because the comparison reads their Width and Height.
                    ScaledPreviewImageChannelBG.Dispose() : ScaledPreviewImageChannelBG = Nothing
                    ScaledPreviewMaskChannelBG.Dispose() : ScaledPreviewMaskChannelBG = Nothing

                Else
                    ' Style branch: the layer is created at the requested pixel size from the
                    ' chosen style, with no mask bitmap.
                    l_NewLayer.CreateVecBitmap(NewLayerProperties.Style, Nothing, NewLayerProperties.Dimenstions.X_InPixels, NewLayerProperties.Dimenstions.Y_InPixels, 0)
                End If
                ' A new layer always starts at the canvas origin.
                l_NewLayer.bmScreenLeft = 0
                l_NewLayer.bmScreenTop = 0

                l_NewLayer.LinkVObjToStylePicker = NewLayerProperties.LinkObjectToStylePicker
                l_NewLayer.RenderAlphaMaskTiming = NewLayerProperties.AlphaMaskRenderTiming
                l_NewLayer.RenderClipingsTiming = NewLayerProperties.ClipingsRenderTiming


                l_NewLayer.ObjectName = NewLayerProperties.NewLayerName
                ' Adds the layer with a history entry named "Add New Layer", passing the index of
                ' the active object.
                AddObjectToImage(l_NewLayer, True, "Add New Layer",, GetActiveObjectIndex())
                l_NewLayer = Nothing
            Catch Ex As Exception
                MsgBox(Ex.Message)
            End Try
        End If
        ' Only a dialog created by this method is released here; a preloaded one stays with the
        ' caller.
        If l_PreLoadedFrmAddNewLayer Is Nothing Then l_FrmAddNewLayer = Nothing
    End Sub

    Public Sub CloneLayer(Optional ByVal AddToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        ' The command records the clone as a general action, so the second history entry written
        ' below can carry it.
        l_ActionCommand.SetActionCommand("CloneLayer", "Clone Layer", GeneralActionTypes.CloneLayer, ExecuteActionMode.DefAutoExecute)
        CloneLayer_ViaAction(RefreshView)

        ' As for a paste through the same routine, the pair is written once the clones are added
        ' and selected: undoing its first entry deletes them, and the second carries the action
        ' command.
        If AddToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Clone Layer/Object")
        If AddToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Clone Layer/Object", l_ActionCommand)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' The copies are built from the data-string form of the active or selected objects, not from
    ''' the live objects. This path covers a selection of several objects as well as a single active
    ''' one.
    ''' </summary>
    Private Sub CloneLayer_ViaAction(Optional ByVal RefreshView As Boolean = True)
        AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(GetActiveOrSelectedObjectsDataString(), RefreshView)
    End Sub

    ''' <summary>
    ''' Copies only the active object through CloneTo and adds it without a history entry.
    ''' </summary>
    Private Sub CloneLayer_ViaAction_Old25082014(Optional ByVal RefreshView As Boolean = True)
        Dim l_VObj As New Cls2010VectorialObject
        ActiveVObjRef.CloneTo(l_VObj, True)
        AddObjectToImage(l_VObj, False, "", RefreshView, GetActiveObjectIndex())
    End Sub

    ''' <summary>
    ''' True only when layer 1 meets every condition below. It must be an unrotated vectorial bitmap
    ''' outside any group. Its screen origin, less its security border, must be exactly 0,0, and its
    ''' screen size must equal the frame size. Example: a border of 5 with bmScreenLeft 5 gives 0
    ''' and passes.
    ''' </summary>
    Public Function PPPImageCtlHaveValidBGLayer() As Boolean
        Dim l_Vobj As Cls2010VectorialObject
        Dim Result As Boolean = False
        l_Vobj = PPPImgActiveFrame.GetLayerRef(1)
        With l_Vobj
            If (.ObjectType = SelectionObjectType.type_VectorialBitmap And .Angle = 0 And
                 .RelatedGroupClassID = 0) Then
                If (.bmScreenLeft - .TotalSurfaceSecurityBorder = 0 And .bmScreenTop - .TotalSurfaceSecurityBorder = 0) Then
                    If (.bmScreenWidth = ActiveFrameWidthPx And .bmScreenHeight = ActiveFrameHeightPx) Then
                        Result = True
                    End If
                End If
            End If
        End With
        Return Result
    End Function


    ''' <summary>
    ''' Seeds the dialog with absolute sizing, the current DPI, the current frame size as both
    ''' source and target, and centred alignment. The dialog also gets a preview of the whole image
    ''' and the result of the background-layer check. When the dialog returns True, the values it
    ''' wrote back into ImgProps are applied.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution_ViaUserInterface(Optional ByRef ForeStyle As Cls2010Styles = Nothing, Optional ByRef BackStyle As Cls2010Styles = Nothing, Optional ByRef l_PreLoadedFrmBoardSize As FrmBoardSize = Nothing)
        Dim l_FrmBoardSize As FrmBoardSize

        If l_PreLoadedFrmBoardSize Is Nothing Then
            l_FrmBoardSize = New FrmBoardSize
        Else
            l_FrmBoardSize = l_PreLoadedFrmBoardSize
        End If

        If ForeStyle Is Nothing Then ForeStyle = New Cls2010Styles(True)
        If BackStyle Is Nothing Then BackStyle = New Cls2010Styles(True)

        ' ImgProps is a structure passed to the dialog, which returns the chosen sizes, units,
        ' alignment, DPI, background expansion and border style through it.
        Dim ImgProps As MdlDeclare1.ImageSizingProperties

        With ImgProps
            .SizingMode = MdlDeclare1.ImageSizingMode.ModeAbsolute
            .DesDPI = DPI
            .SrcWiPx = ActiveFrameWidthPx
            .SrcHePx = ActiveFrameHeightPx
            .DesWi = ActiveFrameWidthPx
            .DesHe = ActiveFrameHeightPx
            .Alignment.AlignmentMode = PPPContentAlignment.MiddleCenter
        End With

        With l_FrmBoardSize
            If .AdjustBoardSize(GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage), ForeStyle, BackStyle, ImgProps, PPPImageCtlHaveValidBGLayer()) Then
                AdjustBoardSizeAndResolution(ImgProps.SizingMode, ImgProps.Units, ImgProps.DesWi, ImgProps.DesHe, _
                      ImgProps.Alignment.AlignmentMode, ImgProps.Alignment.CustomAlignX, ImgProps.Alignment.CustomAlignY, _
                                             ImgProps.DesDPI, ImgProps.ExpandBGLayer, ImgProps.BorderBGStyle)
            End If
        End With

        If l_PreLoadedFrmBoardSize Is Nothing Then l_FrmBoardSize = Nothing
    End Sub

    ''' <summary>
    ''' Packs the parameters into a canvas action command and runs the command-based overload, so
    ''' the work is done in one place and the command can be stored in history.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution(ByVal SizeMode As ImageSizingMode, ByVal Units As EnumUnitsName, ByVal DesWi As Double, ByVal DesHe As Double, Optional ByVal OutAlign As PPPContentAlignment = PPPContentAlignment.MiddleCenter, Optional ByVal OffX As Long = 0, Optional ByVal OffY As Long = 0, Optional ByVal NewDPI As Long = 0, Optional ByVal ExpandBGLayer As Boolean = False, Optional ByRef BorderBGStyle As Cls2010Styles = Nothing, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)
        Dim l_ActionCommand As New ClsCanvasActionCommand

        l_ActionCommand.SetActionCommand("AdjustBoardSizeAndResolution", "Adjust Board Size And Resolution", CanvasActionCommandMode.AdjustBoardSizeAndResolution, SizeMode, Units, DesWi, DesHe, OutAlign, OffX, OffY, NewDPI, ExpandBGLayer, BorderBGStyle)
        AdjustBoardSizeAndResolution(l_ActionCommand, AddSelectActionToHistory, RefreshScreen)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Writes a before-entry carrying the ExpandBGLayer flag, and applies the command. An
    ''' after-entry carrying the command itself is written at the end. Sizes and offsets arrive in
    ''' the command's units and are turned into pixels through ClsGeometricUnits at the command's
    ''' DPI.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution(ByRef l_ActionCommand As ClsCanvasActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B, "Adjust Canavs And Resolution", l_ActionCommand.ExpandBGLayer)

        Dim W, H As Double
        Dim l_ImgGeoMetricUnits As ClsGeometricUnits
        Dim ImgNewWi, ImgNewHe As Long, OutAlign As PPPContentAlignment, OffsetX, OffsetY, DPI As Long
        Dim SizeMode As ImageSizingMode

        With l_ActionCommand
            SizeMode = .SizeMode
            W = .DesWi : H = .DesHe


            OutAlign = .OutAlign
            OffsetX = .OffX : OffsetY = .OffY
            DPI = .NewDPI

            ' The custom offsets are converted to pixels first. They survive only in the Case Else
            ' branch of the alignment below, because every named alignment overwrites them.
            l_ImgGeoMetricUnits = New ClsGeometricUnits
            l_ImgGeoMetricUnits.DPI = .NewDPI
            l_ImgGeoMetricUnits.Units = .Units
            l_ImgGeoMetricUnits.x_InCurrentUnits = OffsetX
            l_ImgGeoMetricUnits.y_InCurrentUnits = OffsetY

            OffsetX = l_ImgGeoMetricUnits.X_InPixels : OffsetY = l_ImgGeoMetricUnits.Y_InPixels

            ' Absolute mode uses the converted size as it is, Expand adds it to the frame size,
            ' and Contract subtracts it. Percentage mode scales the frame size without unit
            ' conversion. Example: an 800x600 frame with W=H=50 gives 400x300.
            Select Case SizeMode
                Case ImageSizingMode.ModeAbsolute
                    l_ImgGeoMetricUnits.x_InCurrentUnits = W
                    l_ImgGeoMetricUnits.y_InCurrentUnits = H

                    ImgNewWi = l_ImgGeoMetricUnits.X_InPixels : ImgNewHe = l_ImgGeoMetricUnits.Y_InPixels

                Case ImageSizingMode.Expand
                    l_ImgGeoMetricUnits.x_InCurrentUnits = W
                    l_ImgGeoMetricUnits.y_InCurrentUnits = H

                    ImgNewWi = ActiveFrameWidthPx + l_ImgGeoMetricUnits.X_InPixels
                    ImgNewHe = ActiveFrameHeightPx + l_ImgGeoMetricUnits.Y_InPixels
                Case ImageSizingMode.Contract
                    l_ImgGeoMetricUnits.x_InCurrentUnits = W
                    l_ImgGeoMetricUnits.y_InCurrentUnits = H

                    ImgNewWi = ActiveFrameWidthPx - l_ImgGeoMetricUnits.X_InPixels
                    ImgNewHe = ActiveFrameHeightPx - l_ImgGeoMetricUnits.Y_InPixels
                Case ImageSizingMode.ModeRelativPepercentage
                    ' Assigning the Double product to Long rounds to the nearest whole number: 800
                    ' * 0.333 = 266.4 becomes 266.
                    ImgNewWi = ActiveFrameWidthPx * (W / 100)
                    ImgNewHe = ActiveFrameHeightPx * (H / 100)
            End Select


            ' Keeps the board between 1 and MaxImageWiHe pixels. A Contract larger than the frame
            ' would otherwise give a zero or negative size.
            ImgNewWi = LimitValue(ImgNewWi, 1, MaxImageWiHe)
            ImgNewHe = LimitValue(ImgNewHe, 1, MaxImageWiHe)

            ' The offset is where the old content lands on the new board, and a negative value
            ' crops it. Example: centring 800 wide on 1001 gives 201 / 2 = 100.5, which rounds to
            ' the even value 100.
            Select Case OutAlign
                Case PPPContentAlignment.TopLeft : OffsetX = 0 : OffsetY = 0
                Case PPPContentAlignment.TopCenter : OffsetX = (ImgNewWi - ActiveFrameWidthPx) / 2 : OffsetY = 0
                Case PPPContentAlignment.TopRight : OffsetX = ImgNewWi - ActiveFrameWidthPx : OffsetY = 0
                Case PPPContentAlignment.MiddleLeft : OffsetX = 0 : OffsetY = (ImgNewHe - ActiveFrameHeightPx) / 2
                Case PPPContentAlignment.MiddleCenter : OffsetX = (ImgNewWi - ActiveFrameWidthPx) / 2 : OffsetY = (ImgNewHe - ActiveFrameHeightPx) / 2
                Case PPPContentAlignment.MiddleRight : OffsetX = ImgNewWi - ActiveFrameWidthPx : OffsetY = (ImgNewHe - ActiveFrameHeightPx) / 2
                Case PPPContentAlignment.BottomLeft : OffsetX = 0 : OffsetY = ImgNewHe - ActiveFrameHeightPx
                Case PPPContentAlignment.BottomCenter : OffsetX = (ImgNewWi - ActiveFrameWidthPx) / 2 : OffsetY = ImgNewHe - ActiveFrameHeightPx
                Case PPPContentAlignment.BottomRight : OffsetX = ImgNewWi - ActiveFrameWidthPx : OffsetY = ImgNewHe - ActiveFrameHeightPx
                ' Custom alignment keeps the converted offsets. In percentage mode they are then
                ' read as percentages of the current frame, so 10 on an 800-wide frame becomes 80.
                Case Else
                    Select Case SizeMode
                        Case ImageSizingMode.ModeAbsolute
                        Case ImageSizingMode.ModeRelativPepercentage
                            OffsetX = (OffsetX / 100) * ActiveFrameWidthPx
                            OffsetY = (OffsetY / 100) * ActiveFrameHeightPx
                    End Select
            End Select

            ' Layer 1 is rebuilt at the new board size before the board is resized. Its old pixels
            ' are drawn at the offset and the margins are filled with the border style.
            If .ExpandBGLayer = True Then
                Dim l_VObj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(1)

                ExpandBitmapLayer(l_VObj, ImgNewWi, ImgNewHe, OffsetX, OffsetY, .GetBorderBGStyle)

            End If

        End With
        PPPImgActiveFrame.AdjustBoardSize(ImgNewWi, ImgNewHe, OffsetX, OffsetY)

        ' Layer 1 already holds the offset inside its new bitmap, so it is set back to 0,0 after
        ' the board resize.
        If (l_ActionCommand.ExpandBGLayer) Then
            Dim LayerOne As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(1)
            LayerOne.x1 = 0 : LayerOne.y1 = 0
        End If

        ' A DPI of 0 leaves the control's resolution unchanged.
        If DPI > 0 Then Me.DPI = DPI
        ' Refreshing can be skipped when several changes run in a row and only the last needs a
        ' redraw.
        If RefreshScreen Then
            FitAndRefreshCtl()
            RefreshAllTexts()

            AutoFit(True)
        End If


        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Adjust Canavs And Resolution", l_ActionCommand)

    End Sub

    ''' <summary>
    ''' Acts only on vectorial bitmap objects. The angle is set to 0 while rendering so the
    ''' unrotated image and mask are captured, then restored before the inner buffers are rendered
    ''' again. When no margin style is given, a solid white style is created and, being ByRef,
    ''' returned to the caller.
    ''' </summary>
    Public Function ExpandBitmapLayer(ByRef l_VObj As Cls2010VectorialObject, ByVal NewRealWi As Long, ByVal NewRealHe As Long, Optional ByVal OffsetX As Long = 0, Optional ByVal OffsetY As Long = 0, Optional ByRef l_MarginsStyle As Cls2010Styles = Nothing)
        If l_MarginsStyle Is Nothing Then
            l_MarginsStyle = New Cls2010Styles(True)
            l_MarginsStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            l_MarginsStyle.PosStyleType_m_SolidColor = Color.White
        End If


        If l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            Dim oldangle As Double = l_VObj.Angle
            l_VObj.Angle = 0
            Dim VImg As Bitmap
            Dim VMask As Bitmap

            l_VObj.RenderObjectTobitmap(VImg, VMask)

            ' The image and the mask both become 24bpp bitmaps of the new size. The margin style
            ' fills the image, and the same style's mask fills the mask, before the old content is
            ' drawn over both at the same offset.
            Dim BgImgBitMap As New Bitmap(NewRealWi, NewRealHe, Imaging.PixelFormat.Format24bppRgb)
            Dim BGMaskBitMap As New Bitmap(NewRealWi, NewRealHe, Imaging.PixelFormat.Format24bppRgb)

            l_MarginsStyle.SetPosStyler_Style_To_Bitmap(BgImgBitMap, 0, 0, BgImgBitMap.Width, BgImgBitMap.Height)
            l_MarginsStyle.SetPosStyler_Mask_To_Bitmap(BGMaskBitMap, 0, 0, BGMaskBitMap.Width, BGMaskBitMap.Height)
            Dim g As Graphics = Graphics.FromImage(BgImgBitMap)
            g.DrawImage(VImg, OffsetX, OffsetY)
            g.Dispose()

            Dim g2 As Graphics = Graphics.FromImage(BGMaskBitMap)
            g2.DrawImage(VMask, OffsetX, OffsetY)
            g2.Dispose()
            ' The rendered source bitmaps are released once they are copied. The two new bitmaps
            ' are handed to the object's styles and kept.
            VImg.Dispose() : VImg = Nothing
            VMask.Dispose() : VMask = Nothing

            l_VObj.FillStyle.StyleCustomImage = BgImgBitMap
            l_VObj.VectBitmapMaskStyle.StyleCustomImage = BGMaskBitMap
            ' The object takes the new bitmap size, so a later draw covers the whole expanded
            ' board.
            l_VObj.Width = BgImgBitMap.Width
            l_VObj.Height = BgImgBitMap.Height

            l_VObj.Angle = oldangle
            l_VObj.RenderObjectToInnerBuffers()
        End If
    End Function

#End Region

#Region "Vectorial Draw"

    Public Sub DrawVectorialLine(ByRef LineProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef LineStyle As Cls2010Styles, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim l_HourGlass As New ClsHourGlass
        Dim l_VObj As New Cls2010VectorialObject

        DrawenLineObjCounter += 1

        l_VObj.ObjectName = "Line " & DrawenLineObjCounter

        l_VObj.CreateVLine(x1, y1, x2, y2, LineProperties.LineW, LineProperties.AntiAlias, LineProperties.Density, LineProperties.Feather, LineProperties.SharpFeather, LineProperties.FillOpacity, LineProperties.LineSCap, LineProperties.LineECap, LineProperties.LineDashStyle, LineProperties.LineDashCap, LineStyle)
        l_VObj.BlendMode = LineProperties.BlendMode
        l_VObj.RenderObjectToInnerBuffers()


        If DrawDirectlyOnLayer = DrawToolMode.DrawAsVectorObject Then
            AddObjectToImage(l_VObj, True, "Draw Line")
        Else
            DrawObjectDirectlyOnLayer(l_VObj, True, "Draw Line")
        End If
        l_VObj = Nothing

    End Sub

    ''' <summary>
    ''' The points string and the initial size come from the template. The object is then resized to
    ''' the box from x1,y1 to x2,y2, counted inclusively: x1=10 and x2=19 give a width of 10.
    ''' Continuous lines share the line counter, take tension 0 and use the template's line join.
    ''' Only closed curves use the outline style.
    ''' </summary>
    Public Sub DrawVectorialCurve(ByRef CurveProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef LineStyle As Cls2010Styles, Optional ByVal DrawAsSimpleContLine As Boolean = False, Optional ByVal DrawAsCloedCurve As Boolean = False, Optional ByRef ClosedCurveOutlineStyle As Cls2010Styles = Nothing, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim l_HourGlass As New ClsHourGlass
        Dim l_VObj As New Cls2010VectorialObject

        If DrawAsSimpleContLine = False Then
            DrawenCurveObjCounter += 1
            l_VObj.ObjectName = "Curve " & DrawenCurveObjCounter
        Else
            DrawenLineObjCounter += 1
            l_VObj.ObjectName = "Continues Lines " & DrawenLineObjCounter
        End If

        If DrawAsCloedCurve = False Then

            l_VObj.CreateVRegularCurve(CurveProperties.CurveObjPointsString, CurveProperties.Width, CurveProperties.Height, CurveProperties.LineW, CurveProperties.AntiAlias, CurveProperties.Density, CurveProperties.Feather, CurveProperties.SharpFeather, CurveProperties.FillOpacity, CurveProperties.LineSCap, CurveProperties.LineECap, CurveProperties.LineDashStyle, CurveProperties.LineDashCap, LineStyle)
        Else
            l_VObj.CreateVClosedCurve(CurveProperties.CurveObjPointsString, CurveProperties.Width, CurveProperties.Height, CurveProperties.LineW, CurveProperties.AntiAlias, CurveProperties.Density, CurveProperties.Feather, CurveProperties.SharpFeather, CurveProperties.FillOpacity, CurveProperties.LineSCap, CurveProperties.LineECap, CurveProperties.LineDashStyle, CurveProperties.LineDashCap, LineStyle, ClosedCurveOutlineStyle)
        End If

        If DrawAsSimpleContLine = False Then
            l_VObj.CurveTensValue = CurveProperties.CurveTensValue
        Else
            l_VObj.CurveTensValue = 0 : l_VObj.LineJoinMode = CurveProperties.LineJoinMode
        End If

        l_VObj.Width = x2 - x1 + 1
        l_VObj.Height = y2 - y1 + 1
        l_VObj.x1 = x1
        l_VObj.y1 = y1

        l_VObj.BlendMode = CurveProperties.BlendMode

        l_VObj.RenderObjectToInnerBuffers()


        If DrawDirectlyOnLayer = DrawToolMode.DrawAsVectorObject Then
            AddObjectToImage(l_VObj, True, IIf(DrawAsSimpleContLine = False, "Draw Curve", "Continues Lines"))
        Else
            DrawObjectDirectlyOnLayer(l_VObj, True, IIf(DrawAsSimpleContLine = False, "Draw Curve", "Continues Lines"))
        End If

        l_VObj = Nothing

    End Sub

    ''' <summary>
    ''' Builds the shape at Wi by He from the template's library, shape ID, draw style, outline
    ''' width and dash settings. The template's fill opacity is passed for both opacity arguments.
    ''' Position, blend mode, line join and sharp feather are set after creation, before the buffers
    ''' are rendered.
    ''' </summary>
    Public Sub DrawVectorialShape(ByRef ShapeProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal Wi As Integer, ByVal He As Integer, ByRef ShapeFillStyle As Cls2010Styles, ByRef ShapeOutlineStyle As Cls2010Styles, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim l_HourGlass As New ClsHourGlass
        Dim l_VObj As New Cls2010VectorialObject

        DrawenShapeObjCounter += 1
        l_VObj.ObjectName = "Shape " & DrawenShapeObjCounter

        l_VObj.CreateVShape(Wi, He, ShapeProperties.AntiAlias, _
                        ShapeProperties.Density, ShapeProperties.Feather, ShapeProperties.FillOpacity, ShapeProperties.FillOpacity, _
                        ShapeProperties.ShapeOutlineW, ShapeProperties.ShapeDrawStyle, ShapeProperties.ShapeLibrary, ShapeProperties.ShapeID, _
                        ShapeFillStyle, ShapeOutlineStyle, 0, ShapeProperties.LineDashStyle, ShapeProperties.LineDashCap)


        l_VObj.LineJoinMode = ShapeProperties.LineJoinMode

        l_VObj.x1 = x1
        l_VObj.y1 = y1
        l_VObj.BlendMode = ShapeProperties.BlendMode
        l_VObj.SharpFeather = ShapeProperties.SharpFeather

        l_VObj.RenderObjectToInnerBuffers()


        If DrawDirectlyOnLayer = DrawToolMode.DrawAsVectorObject Then
            AddObjectToImage(l_VObj, True, "Draw Shape")
        Else
            DrawObjectDirectlyOnLayer(l_VObj, True, "Draw Shape")
        End If

    End Sub

    Private Sub DrawObjectDirectlyOnLayer(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AddActionToHistory As Boolean = True, Optional ByVal Msg_AddAction As String = "")
        ' Both raster passes use the object's screen position, so its image and its mask land on
        ' the same layer pixels.
        Dim x1 As Integer = l_Vobj.bmScreenLeft, y1 As Integer = l_Vobj.bmScreenTop

        ' Drawing onto the layer takes two raster passes. The image pass uses the object's blend
        ' mode and does not refresh the screen. The mask pass then keeps the lighter of the layer's
        ' and the object's mask, so the layer gains the object's coverage, and refreshes once.
        ' Opacity is scaled from 0–100 to 0–255, so 50 gives 127.5.
        ApplyRasterAction(RasterActionType.ObjectOverlay, AddActionToHistory, Msg_AddAction, True, Nothing, l_Vobj.BlendMode, False, l_Vobj.FillOpacity / 100 * 255, x1, y1, 0, 0, 0, 0, RasterActionMode.RunActionOnObjectBitmap, l_Vobj, True, False, 0, 0, 0, 0)
        SetONautoRunLastHistoryAction()

        ApplyRasterAction(RasterActionType.ObjectMASKOverlay, AddActionToHistory, Msg_AddAction, True, Nothing, VObj_BlendMode.VObj_Blend_Lighter, False, l_Vobj.FillOpacity / 100 * 255, x1, y1, 0, 0, 0, 0, RasterActionMode.RunActionOnObjectMask, l_Vobj, True, True, 0, 0, 0, 0)

        l_Vobj = Nothing

    End Sub

#End Region

#Region "Tools"
    ''' <summary>
    ''' Setting the properties replaces the sampler buffer with a new 24bpp bitmap of
    ''' ToolSamplerSize. The old buffer is disposed only after the new one exists, so the field
    ''' never holds a disposed bitmap. A zero width or height makes the Bitmap constructor throw
    ''' after the properties are already stored, which leaves the old buffer in place.
    ''' </summary>
    Public Property Tool_Sampler_Properties() As SamplerToolProperties
        Get
            Return l_Tool_ColorSampler_Properties
        End Get
        Set(value As SamplerToolProperties)
            l_Tool_ColorSampler_Properties = value
            Dim l_OldSamplerBuffer As Bitmap = ColorSamplerBmpBuffer
            ColorSamplerBmpBuffer = New Bitmap(l_Tool_ColorSampler_Properties.ToolSamplerSize.Width, l_Tool_ColorSampler_Properties.ToolSamplerSize.Height, Imaging.PixelFormat.Format24bppRgb)
            If l_OldSamplerBuffer IsNot Nothing Then l_OldSamplerBuffer.Dispose()
        End Set
    End Property

#End Region

End Class
