' Zoom, preview and crop operations of the imager control. GetPreviewBitmap renders the same
' region of the active frame twice, once for color and once for transparency, and merges them into
' one 32-bit ARGB bitmap. The zoom methods change ViewAdapter.Zoom, undo any zoom that would leave
' the view smaller than one pixel, and only when the value actually changes do they refit, refresh
' the title and rulers, and raise ZoomChanged. VirtualCropRealRect holds the crop frame in image
' pixels; RefreshCropRectView maps it into VisibleCropViewRect in view pixels for drawing.
' ApplyCrop wraps a frame in a ClsCropActionCommand, rotates all objects to cancel the frame
' angle, resizes the board to the frame, clears the frame, and records history before and after.
#Region "Imports"
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Exception
Imports System.Runtime.CompilerServices
Imports System.Threading.Thread
Imports System.Windows.Forms


#End Region

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "Public Functions"

    '*********************************************
    Public Function GetPreviewBitmap(ByVal PrevMode As RenderPreviewImageMode) As Bitmap
        ' Every mode renders one region twice at the same size: once with the eighth
        ' RenderImageIntoBitmap argument False for color, and once with it True for the mask. The
        ' ninth argument is True for the layer and selection modes and False for the entire image.
        Dim ImageBm As Bitmap
        Dim TransAlphaMaskBitmapBm As Bitmap

        ' When the mode is ModeSelectedArea but SelectedArea is False, or the mode matches no
        ' case, both bitmaps stay Nothing and the function returns Nothing.
        Select Case PrevMode
            Case RenderPreviewImageMode.ModeSelectedLayers
                ' The bitmap is sized to the bound rectangle and rendering starts at the bound's X
                ' and Y, so pixel (0,0) of the result is the bound's top-left corner.
                Dim BoundRect As Rectangle = GetActiveOrSelectedBound_bmRect()
                ImageBm = New Bitmap(BoundRect.Width, BoundRect.Height, PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(ImageBm, BoundRect.X, BoundRect.Y, ImageBm.Width, ImageBm.Height, _
                                                1, False, False, True)

                TransAlphaMaskBitmapBm = New Bitmap(BoundRect.Width, BoundRect.Height, PixelFormat.Format24bppRgb)
                ' ImageBm's width and height are used here; they equal BoundRect's size, so both
                ' renders cover the same area.
                PPPImgActiveFrame.RenderImageIntoBitmap(TransAlphaMaskBitmapBm, BoundRect.X, BoundRect.Y, ImageBm.Width, ImageBm.Height, _
                                                1, False, True, True)

            Case RenderPreviewImageMode.ModeEntireImage
                ImageBm = New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(ImageBm, 0, 0, ImageBm.Width, ImageBm.Height, _
                                                1, False, False, False)

                TransAlphaMaskBitmapBm = New Bitmap(ImageBm.Width, ImageBm.Height, PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(TransAlphaMaskBitmapBm, 0, 0, ImageBm.Width, ImageBm.Height, _
                                                1, False, True, False)

            Case RenderPreviewImageMode.ModeSelectedArea
                If SelectedArea = True Then

                    ' This is called before SelAreaMsk_RealMaskSizeLocation and
                    ' SelAreaMsk_RealMaskBuffer are read below, so whatever it sets in them is
                    ' what sizes the bitmaps and feeds the mask merge.
                    RefreshSelectedAreaRealMask()

                    ImageBm = New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, _
                                         SelAreaMsk_RealMaskSizeLocation.Height, PixelFormat.Format24bppRgb)
                    PPPImgActiveFrame.RenderImageIntoBitmap(ImageBm, _
                                                            SelAreaMsk_RealMaskSizeLocation.X, _
                                                            SelAreaMsk_RealMaskSizeLocation.Y, _
                                                            ImageBm.Width, ImageBm.Height, 1, False, False, True)

                    TransAlphaMaskBitmapBm = New Bitmap(ImageBm.Width, _
                                                        ImageBm.Height, PixelFormat.Format24bppRgb)
                    PPPImgActiveFrame.RenderImageIntoBitmap(TransAlphaMaskBitmapBm, _
                                                    SelAreaMsk_RealMaskSizeLocation.X, _
                                                    SelAreaMsk_RealMaskSizeLocation.Y, _
                                                    ImageBm.Width, ImageBm.Height, 1, False, True, True)

                    ' The selection mask buffer is merged into the rendered transparency mask over
                    ' its full size at offset 0,0. Without a buffer, the rendered mask is used
                    ' unchanged.
                    If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
                        BitBltLowValue(TransAlphaMaskBitmapBm, SelAreaMsk_RealMaskBuffer, 0, 0, TransAlphaMaskBitmapBm.Width, TransAlphaMaskBitmapBm.Height, 0, 0, 0)
                    End If

                End If
        End Select

        ' Both bitmaps must exist. The color image is copied to 32-bit ARGB, and its alpha channel
        ' is then filled from the mask. Both intermediates are disposed here, and the caller owns
        ' the returned bitmap.
        If ImageBm IsNot Nothing And TransAlphaMaskBitmapBm IsNot Nothing Then

            ' 1. Create 32Argb output image
            Dim FinalOutImageBm As Bitmap = CloneBitmapAreaToFormat(ImageBm, New Rectangle(0, 0, ImageBm.Width, ImageBm.Height), PixelFormat.Format32bppArgb)

            ' 2. dispose Useless image ImageBm
            ImageBm.Dispose()
            ImageBm = Nothing

            ' 5. Copy Mask Channel into output bm
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(FinalOutImageBm, _
                                       TransAlphaMaskBitmapBm, 0, 0, _
                                       FinalOutImageBm.Width, FinalOutImageBm.Height, 0, 0, 0)
            TransAlphaMaskBitmapBm.Dispose()
            TransAlphaMaskBitmapBm = Nothing

            Return FinalOutImageBm

        Else

            Return Nothing

        End If

    End Function


    ''' <summary>
    ''' The setter stores the flag and redraws the view at once. The axis-lines switch below works
    ''' the same way.
    ''' </summary>
    Public Property Switch_ShowGrid() As Boolean
        Get
            Return l_Switch_ShowGrid
        End Get
        Set(ByVal value As Boolean)
            l_Switch_ShowGrid = value
            RefresfALLViewRect(False, True, False)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the grid and axis switches, toggling rulers first refits the control via
    ''' FitAndRefreshCtl. It then refreshes the rulers and raises ZoomChanged even though the zoom
    ''' value is unchanged, so listeners update too.
    ''' </summary>
    Public Property Switch_ShowRulers() As Boolean
        Get
            Return l_Switch_ShowRulers
        End Get
        Set(ByVal value As Boolean)
            l_Switch_ShowRulers = value
            FitAndRefreshCtl(-1, -1, True)
            RefresfALLViewRect(False, True, False)
            RefreshRulers()
            RaiseEvent ZoomChanged(ViewAdapter.Zoom)
        End Set
    End Property

    Public Property Switch_AxisLines() As Boolean
        Get
            Return l_Switch_AxisLines
        End Get
        Set(ByVal value As Boolean)
            l_Switch_AxisLines = value
            RefresfALLViewRect(False, True, False)
        End Set
    End Property

    '*********************************************
    Public Sub ZoomIn(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        ' Exit if control is in drag mode
        If ControlInDragProccess = True Then Exit Sub

        ' The zoom is stepped up by ZoomSteps, then snapped down to a multiple of ZoomSteps and
        ' clamped between MinZoomValue and MaxZoomValue. For example, with ZoomSteps of 25 and a
        ' zoom of 110, the step gives 135 and the snap gives Int(5.4)*25 = 125. Because n_Zoom is
        ' an Integer, any fraction is dropped.
        Dim n_Zoom As Integer
        Dim OldZoom As Long = ViewAdapter.Zoom

        If ViewAdapter.Zoom < MaxZoomValue Then
            ViewAdapter.Zoom += ZoomSteps
        End If

        n_Zoom = Int(ViewAdapter.Zoom / ZoomSteps) * ZoomSteps

        If n_Zoom > MaxZoomValue Then n_Zoom = MaxZoomValue
        If n_Zoom < MinZoomValue Then n_Zoom = MinZoomValue
        ViewAdapter.Zoom = n_Zoom

        ' Nothing is refreshed and no event is raised when the zoom is already at its limit or the
        ' snap returns the old value.
        If OldZoom <> ViewAdapter.Zoom Then
            FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            RefreshImageTitleText()
            RefreshRulers()
            RaiseEvent ZoomChanged(ViewAdapter.Zoom)
        End If

    End Sub

    '*********************************************
    Public Sub ZoomOut(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)

        ' Exit if control is in drag mode
        If ControlInDragProccess = True Then Exit Sub

        Dim n_Zoom As Integer
        Dim OldZoom As Long = ViewAdapter.Zoom

        ' This mirrors ZoomIn: step down by ZoomSteps, snap to a multiple of ZoomSteps, then
        ' clamp.
        If ViewAdapter.Zoom > MinZoomValue Then
            ViewAdapter.Zoom -= ZoomSteps
        End If

        n_Zoom = Int(ViewAdapter.Zoom / ZoomSteps) * ZoomSteps

        If n_Zoom > MaxZoomValue Then n_Zoom = MaxZoomValue
        If n_Zoom < MinZoomValue Then n_Zoom = MinZoomValue
        ViewAdapter.Zoom = n_Zoom

        ' A zoom that shrinks the rendered view below one pixel in either dimension is reverted,
        ' and the method exits without refreshing.
        If ViewAdapter.ViewWidth < 1 Or ViewAdapter.ViewHeight < 1 Then
            ViewAdapter.Zoom = OldZoom
            Exit Sub
        End If

        If OldZoom <> ViewAdapter.Zoom Then
            FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            RefreshImageTitleText()
            RefreshRulers()
            RaiseEvent ZoomChanged(ViewAdapter.Zoom)
        End If

    End Sub

    '*********************************************
    Public Property Zoom() As Double
        Get
            ' The getter reads ViewAdapter.Zoom directly. The setter goes through SetCustomZoom,
            ' so the drag check, the view-size guard and the refresh all apply, but no
            ' MinZoomValue/MaxZoomValue clamp or step snapping does.
            Return ViewAdapter.Zoom
        End Get
        Set(ByVal value As Double)
            SetCustomZoom(value)
        End Set
    End Property


    '*********************************************
    Public Sub SetCustomZoom(ByVal ZoomValue As Double, Optional ByVal ScrollToRealX As Long = -1, _
                             Optional ByVal ScrollToRealY As Long = -1)

        ' Exit if control is in drag mode
        If ControlInDragProccess = True Then Exit Sub
        Dim OldZoom As Long = ViewAdapter.Zoom

        ' The value is applied as given, with no snapping to ZoomSteps and no min/max clamp.
        ViewAdapter.Zoom = ZoomValue

        ' A zoom that makes the view smaller than one pixel is reverted, the same way ZoomOut does
        ' it.
        If ViewAdapter.ViewWidth < 1 Or ViewAdapter.ViewHeight < 1 Then
            ViewAdapter.Zoom = OldZoom
            Exit Sub
        End If

        ' The method exits only when the zoom is unchanged and both scroll targets are -1. Passing
        ' a scroll point at the same zoom still refits and scrolls, which AutoFocusAndFit relies
        ' on.
        If OldZoom = ViewAdapter.Zoom And ScrollToRealX = -1 And ScrollToRealY = -1 Then Exit Sub

        FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
        RefreshImageTitleText()
        RefreshRulers()
        RaiseEvent ZoomChanged(ViewAdapter.Zoom)

    End Sub

    '*********************************************
    Public Sub AutoFit(Optional ByVal FitOnlyImagesLargerThenContainerViewSize As Boolean = False)
        ' The zoom percentage comes from the image-to-control size ratio, with a 0.94 factor
        ' leaving a margin. For example, a 2000x1000 image in an 800x600 control gives a ratio of
        ' 2.5 and a height of 400, which fits, so the zoom is Round(0.94*0.4*100) = 38.
        If PPPImgActiveFrame Is Nothing Then Exit Sub

        Dim newZoomValueD As Double
        Dim TestWidthD As Double = Me.Width
        Dim newPercdD As Double = (PPPImgActiveFrame.ImageRealWidth / TestWidthD)
        Dim TestHeightD As Double = (PPPImgActiveFrame.ImageRealHeight / newPercdD)

        ' When the width-based fit is too tall, the ratio is recomputed from the height. For
        ' example, 1000x2000 in 800x600 gives a height of 1600, above 600, so the ratio becomes
        ' 2000/600 and the zoom Round(28.2) = 28.
        If TestHeightD > Me.Height Then
            TestHeightD = Me.Height
            newPercdD = (PPPImgActiveFrame.ImageRealHeight / TestHeightD)
        End If

        newZoomValueD = Math.Round(0.94 * (1.0 / newPercdD) * 100.0)

        ' In the default mode the fitted zoom is always applied, which can enlarge small images
        ' above 100.
        If FitOnlyImagesLargerThenContainerViewSize = False Then

            SetCustomZoom(newZoomValueD)

        Else
            ' Here the fitted zoom is used only if it is below 100 and the image exceeds the
            ' control in some dimension. Otherwise the zoom is 100. For example, a 400x300 image
            ' in 800x600 computes 188 and falls back to 100.
            If newZoomValueD < 100 And (PPPImgActiveFrame.ImageRealWidth > Me.Width Or PPPImgActiveFrame.ImageRealHeight > Me.Height) Then

                SetCustomZoom(newZoomValueD)

            Else

                SetCustomZoom(100)

            End If
        End If

    End Sub


    ''' <summary>
    ''' The target rectangle comes from one of three sources, in order: the selected-area mask, the
    ''' union bound of the selected objects, or else the active object. The rectangle is clamped to
    ''' the frame, and the view is then zoomed out if needed and scrolled to its center.
    ''' </summary>
    Public Sub AutoFocusAndFit(Optional ByVal RefreshSelectedAreaMask As Boolean = True)

        If RefreshSelectedAreaMask = True Then RefreshSelectedAreaRealMask()

        Dim RectXl As Integer
        Dim RectYl As Integer
        Dim RectWi As Integer
        Dim RectHe As Integer

        If SelectedArea = True Then
            RectXl = SelAreaMsk_RealMaskSizeLocation.X
            RectYl = SelAreaMsk_RealMaskSizeLocation.Y
            RectWi = SelAreaMsk_RealMaskSizeLocation.Width
            RectHe = SelAreaMsk_RealMaskSizeLocation.Height
        ElseIf Me.SelectedObjectsCount > 0 Then
            ' The union starts with the frame size as the minimum corner and 0 as the maximum, so
            ' the first object narrows both. The collection is indexed from 1.
            RectXl = Me.ActiveFrameWidthPx
            RectYl = Me.ActiveFrameHeightPx
            Dim RectXR As Integer = 0
            Dim RectYR As Integer = 0

            For clcIdx As Integer = 1 To PPPSelectedObjectsClc.Count
                Dim VObj As Cls2010VectorialObject = PPPSelectedObjectsClc(clcIdx)
                If VObj.bmScreenLeft < RectXl Then
                    RectXl = VObj.bmScreenLeft
                End If
                If VObj.bmScreenTop < RectYl Then
                    RectYl = VObj.bmScreenTop
                End If
                If VObj.bmScreenRight > RectXR Then
                    RectXR = VObj.bmScreenRight
                End If
                If VObj.bmScreenBottom > RectYR Then
                    RectYR = VObj.bmScreenBottom
                End If
                VObj = Nothing
            Next

            ' The right and bottom edges are inclusive, hence the +1. For example, left 10 and
            ' right 19 give a width of 10.
            RectWi = (RectXR - RectXl) + 1
            RectHe = (RectYR - RectYl) + 1

        Else
            RectXl = ActiveVObjRef.bmScreenLeft
            RectYl = ActiveVObjRef.bmScreenTop
            RectWi = ActiveVObjRef.bmScreenWidth
            RectHe = ActiveVObjRef.bmScreenHeight
        End If
        ' Clamp into the active frame: a negative origin becomes 0, and the size is trimmed so the
        ' rectangle ends at the frame edge. For example, in a 1000-wide frame, X 900 with width
        ' 200 becomes width 100.
        If RectXl < 0 Then RectXl = 0
        If RectYl < 0 Then RectYl = 0
        If RectXl > Me.ActiveFrameWidthPx Then RectXl = Me.ActiveFrameWidthPx
        If RectYl > Me.ActiveFrameHeightPx Then RectYl = Me.ActiveFrameHeightPx
        If RectWi > Me.ActiveFrameWidthPx Then RectWi = Me.ActiveFrameWidthPx
        If RectHe > Me.ActiveFrameHeightPx Then RectHe = Me.ActiveFrameHeightPx
        If RectXl + RectWi > Me.ActiveFrameWidthPx Then RectWi = Me.ActiveFrameWidthPx - RectXl
        If RectYl + RectHe > Me.ActiveFrameHeightPx Then RectHe = Me.ActiveFrameHeightPx - RectYl

        ' Create clon viewert for till selectedportion
        Dim TempViewAdapter As New ClsViewAdapter
        ' The clone keeps the current zoom and scroll but covers only the target region, so its
        ' ViewWidth and ViewHeight give the region's on-screen size at the current zoom.
        ViewAdapter.ClonViewAdapterTo(TempViewAdapter)
        TempViewAdapter.RealX = RectXl
        TempViewAdapter.RealY = RectYl
        TempViewAdapter.RealWidth = RectWi
        TempViewAdapter.RealHeight = RectHe
        Dim WidthDif As Double = 0
        Dim HeightDif As Double = 0
        Dim RefZoom As Double = 0

        ' A ratio is computed only for a dimension where the region is larger than the current
        ' view. Taking the smaller ratio makes both dimensions fit.
        If TempViewAdapter.ViewWidth > ViewAdapter.ViewWidth Then
            WidthDif = ViewAdapter.ViewWidth / TempViewAdapter.ViewWidth
        End If

        If TempViewAdapter.ViewHeight > ViewAdapter.ViewHeight Then
            HeightDif = ViewAdapter.ViewHeight / TempViewAdapter.ViewHeight
        End If

        If WidthDif > 0 And HeightDif > 0 Then
            RefZoom = Min(WidthDif, HeightDif)
        ElseIf WidthDif > 0 Then
            RefZoom = WidthDif
        ElseIf HeightDif > 0 Then
            RefZoom = HeightDif
        End If

        If RefZoom > 0 Then
            ' The new zoom is the current zoom scaled by the ratio, floored to a multiple of 10.
            ' For example, at zoom 200, a region 1600 view pixels wide in an 800-pixel view gives
            ' 0.5 and zoom 100. A ratio of 0.47 gives Int(9.4)*10 = 90. Either way, the view is
            ' scrolled to the region center.
            SetCustomZoom(Int(Me.Zoom * RefZoom / 10.0) * 10.0, RectXl + (RectWi / 2), RectYl + (RectHe / 2))
        Else
            ' The region already fits, so the zoom stays the same. SetCustomZoom still proceeds
            ' because the scroll targets are not -1, and it centers the region.
            SetCustomZoom(Me.Zoom, RectXl + (RectWi / 2), RectYl + (RectHe / 2))
        End If

    End Sub

    '*********************************************
    Public Sub ZoomIn_Old16082012(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        ' Abs_Zoom is stepped by one within -16..16, skipping 0. Stepping up from -1 gives 0,
        ' which is forced to 1. This version only refits and refreshes the title; it does not
        ' refresh rulers or raise ZoomChanged.
        Dim OldZoom As Long = ViewAdapter.Abs_Zoom

        If ViewAdapter.Abs_Zoom < 16 Then
            ViewAdapter.Abs_Zoom = ViewAdapter.Abs_Zoom + 1
        End If

        If ViewAdapter.Abs_Zoom = -1 Or ViewAdapter.Abs_Zoom = 0 Then ViewAdapter.Abs_Zoom = 1
        If OldZoom <> ViewAdapter.Abs_Zoom Then
            FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            RefreshImageTitleText()
        End If
    End Sub
    '*********************************************
    Public Sub ZoomOut_Old16082012(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)

        Dim OldZoom As Long = ViewAdapter.Abs_Zoom

        If ViewAdapter.Abs_Zoom > -16 Then
            ViewAdapter.Abs_Zoom = ViewAdapter.Abs_Zoom - 1
        End If
        ' The mirror of the skip above: stepping down from 1 gives 0, which is forced to -1. The
        ' same one-pixel view guard then applies.
        If ViewAdapter.Abs_Zoom = 1 Or ViewAdapter.Abs_Zoom = 0 Then ViewAdapter.Abs_Zoom = -1

        If ViewAdapter.ViewWidth < 1 Or ViewAdapter.ViewHeight < 1 Then
            ViewAdapter.Abs_Zoom = OldZoom
            Exit Sub
        End If

        If OldZoom <> ViewAdapter.Abs_Zoom Then
            FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            RefreshImageTitleText()
        End If

    End Sub

    '*********************************************
    Public ReadOnly Property CropInfo() As CropFrameInfo
        Get
            ' Without a crop frame, only CropFrameValid = False is returned. Otherwise the frame's
            ' position, size and angle in image pixels are copied.
            Dim FrameInfo As New CropFrameInfo

            If VirtualCropRealRect Is Nothing Then
                FrameInfo.CropFrameValid = False
            Else
                FrameInfo.CropFrameValid = True
                FrameInfo.CromFrameRect.X = VirtualCropRealRect.x1
                FrameInfo.CromFrameRect.Y = VirtualCropRealRect.y1
                FrameInfo.CromFrameRect.Width = VirtualCropRealRect.Width
                FrameInfo.CromFrameRect.Height = VirtualCropRealRect.Height
                FrameInfo.CropFrameAngle = VirtualCropRealRect.Angle
            End If

            Return FrameInfo
        End Get
    End Property

    '*********************************************
    Public Sub AutoTrimImage()
        ' The whole frame is rendered and its top-left pixel is taken as the background color. A
        ' magic-wand pass with tolerance 30 marks the matching area, and inverting that result
        ' leaves the content. The bounding rectangle of the content is then applied as a crop,
        ' recorded in history.
        Dim CorpRect As Rectangle
        Dim TmpPosBmFunctions1 As BelviVex.ClassBitmapFunctions1
        Dim wBmp_AllChn As Bitmap
        Dim wMask_1ch As Bitmap
        Dim SrcImager As Bitmap

        Dim PixelValue As Color
        Dim GrayPixValue As Int32
        Dim DetectedBoundObjectNumber As Integer
        Dim RectWi As Long
        Dim RectHe As Long
        ' Show wait mouse pointer
        Dim TmpHourGlass As New ClsHourGlass

        Dim RectXl As Long = 0
        Dim RectYl As Long = 0
        RectWi = Me.ActiveFrameWidthPx
        RectHe = Me.ActiveFrameHeightPx

        ' Frames above 16,000,000 pixels return without trimming. For example, 4000x4000 proceeds
        ' and 4001x4000 does not.
        If (RectWi * RectHe) > 16000000.0 Then Exit Sub

        TmpPosBmFunctions1 = New BelviVex.ClassBitmapFunctions1
        wBmp_AllChn = New Bitmap(RectWi, RectHe, PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(wMask_1ch, RectXl, RectYl, RectWi, RectHe, 1, False, False, False)
        PPPImgActiveFrame.RenderImageIntoBitmap(SrcImager, RectXl, RectYl, RectWi, RectHe, 1, False, True, False)

        Dim PosterizeVal As Int32 = 30
        PixelValue = wMask_1ch.GetPixel(0, 0)
        ' The weights sum to 1.0, so a gray pixel keeps its level. For example, pure white 255
        ' gives 2.805 + 207.315 + 44.88 = 255.
        GrayPixValue = 0.011 * PixelValue.B + 0.813 * PixelValue.G + 0.176 * PixelValue.R

        DetectedBoundObjectNumber = TmpPosBmFunctions1.MagicWandSelectBrightnessLMaskAll(wBmp_AllChn, wMask_1ch, SrcImager, 0, 0, GrayPixValue, PosterizeVal, PixelValue.R, PixelValue.G, PixelValue.B, PosterizeVal, PosterizeVal, PosterizeVal, 0, 0, 0, 0)
        wMask_1ch.Dispose()
        wMask_1ch = Nothing
        SrcImager.Dispose()
        SrcImager = Nothing
        ' The two disposed render bitmaps are released by forcing a collection before the next
        ' steps on the remaining bitmap.
        GC.Collect()

        '*********************************************
        ' Invert Bitmap
        Call TmpPosBmFunctions1.NegativeBitmap(wBmp_AllChn, 0)
        ' Get Selection Rectangle
        CorpRect = TmpPosBmFunctions1.SelectionRectBoundDetect(wBmp_AllChn)

        ' A crop happens only for a non-empty rectangle that is more than 5 pixels smaller than
        ' the frame in at least one dimension. For example, in a 1000x800 frame, 998x797 is
        ' ignored and 990x800 is cropped.
        If CorpRect.Width > 0 And CorpRect.Height > 0 And (CorpRect.Width < (ActiveFrameWidthPx - 5) Or CorpRect.Height < (ActiveFrameHeightPx - 5)) Then
            Dim CropVObj As New Cls2010VectorialObject
            CropVObj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame
            ' A temporary frame object with zero angle is built at the detected rectangle and
            ' handed to ApplyCrop, which records history.
            CropVObj.CreateVShape(CorpRect.Width, CorpRect.Height, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, pathType.Geometric, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
            CropVObj.x1 = CorpRect.X
            CropVObj.y1 = CorpRect.Y
            CropVObj.Angle = 0
            ApplyCrop(CropVObj, True)

        End If

        ' Free mem
        TmpPosBmFunctions1 = Nothing
        wBmp_AllChn.Dispose()
        wBmp_AllChn = Nothing


    End Sub

    '*********************************************
    Public Sub InitCropRect(Optional ByVal ScanInsideCurrentCropRect As Boolean = False)

        ' The detection is the same as AutoTrimImage, but the result only creates or updates the
        ' crop frame for the user to adjust, without cropping. With ScanInsideCurrentCropRect,
        ' only the existing frame's screen bounds are scanned.
        Dim CorpRect As Rectangle
        Dim TmpPosBmFunctions1 As BelviVex.ClassBitmapFunctions1
        Dim wBmp_AllChn As Bitmap
        Dim wMask_1ch As Bitmap
        Dim SrcImager As Bitmap

        Dim PixelValue As Color
        Dim GrayPixValue As Int32
        Dim DetectedBoundObjectNumber As Integer
        Dim RectWi As Long
        Dim RectHe As Long
        ' Show wait mouse pointer
        Dim TmpHourGlass As New ClsHourGlass

        Dim RectXl As Long = 0
        Dim RectYl As Long = 0
        RectWi = Me.ActiveFrameWidthPx
        RectHe = Me.ActiveFrameHeightPx

        If VirtualCropRealRect Is Nothing = False And ScanInsideCurrentCropRect = True Then
            RectXl = VirtualCropRealRect.bmScreenLeft
            RectYl = VirtualCropRealRect.bmScreenTop
            RectWi = VirtualCropRealRect.bmScreenWidth
            RectHe = VirtualCropRealRect.bmScreenHeight
        End If

        ' The same 16,000,000-pixel limit as AutoTrimImage applies, here to the scanned area.
        If (RectWi * RectHe) > 16000000.0 Then Exit Sub

        TmpPosBmFunctions1 = New BelviVex.ClassBitmapFunctions1
        wBmp_AllChn = New Bitmap(RectWi, RectHe, PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(wMask_1ch, RectXl, RectYl, RectWi, RectHe, 1, False, False, False)
        PPPImgActiveFrame.RenderImageIntoBitmap(SrcImager, RectXl, RectYl, RectWi, RectHe, 1, False, True, False)

        Dim PosterizeVal As Int32 = 30
        PixelValue = wMask_1ch.GetPixel(0, 0)
        GrayPixValue = 0.011 * PixelValue.B + 0.813 * PixelValue.G + 0.176 * PixelValue.R

        DetectedBoundObjectNumber = TmpPosBmFunctions1.MagicWandSelectBrightnessLMaskAll(wBmp_AllChn, wMask_1ch, _
        SrcImager, 0, 0, GrayPixValue, PosterizeVal, PixelValue.R, PixelValue.G, PixelValue.B, PosterizeVal, PosterizeVal, PosterizeVal, 0, 0, 0, 0)
        wMask_1ch.Dispose()
        wMask_1ch = Nothing
        SrcImager.Dispose()
        SrcImager = Nothing
        GC.Collect()

        '*********************************************
        ' Invert Bitmap
        Call TmpPosBmFunctions1.NegativeBitmap(wBmp_AllChn, 0)
        ' Get Selection Rectangle
        CorpRect = TmpPosBmFunctions1.SelectionRectBoundDetect(wBmp_AllChn)

        If CorpRect.Width > 0 And CorpRect.Height > 0 And (CorpRect.Width < (ActiveFrameWidthPx - 5) Or CorpRect.Height < (ActiveFrameHeightPx - 5)) Then
            ' The detected rectangle is relative to the scanned area, so the scan origin is added
            ' back to place it in frame coordinates.
            CreateCropRect(CorpRect.X + RectXl, CorpRect.Y + RectYl, CorpRect.Width, CorpRect.Height)
        End If

        ' Free mem
        TmpPosBmFunctions1 = Nothing
        wBmp_AllChn.Dispose()
        wBmp_AllChn = Nothing


        RaiseEvent RefeshParentToolbars()


    End Sub

    '*********************************************
    Private Sub CreateAngleBasedCropRect(ByVal BaseAngleDeg As Double, Optional ByVal RefreshCropFrameView As Boolean = True)
        ' GetOptimizedCropForAngleRect returns the frame width and height for the angle. The frame
        ' is created at 0,0 without a redraw, then its angle is set and its center moved to the
        ' image center, and the view is refreshed once.
        Dim REctOutY As Double
        Dim RECTOutX As Double

        ' Get
        GetOptimizedCropForAngleRect(ActiveFrameWidthPx, ActiveFrameHeightPx, BaseAngleDeg, RECTOutX, REctOutY)
        ' Creating Crop Rectangle
        CreateCropRect(0, 0, RECTOutX, REctOutY, False)
        ' Apply Rotate & shift
        VirtualCropRealRect.Angle = BaseAngleDeg
        ' Rotate Shape Based on center
        VirtualCropRealRect.xCenter = ActiveFrameWidthPx / 2
        VirtualCropRealRect.yCenter = ActiveFrameHeightPx / 2

        ' Refresh Crop view at current zoom level & Angle
        If RefreshCropFrameView = True Then RefreshCropRectView()

        RaiseEvent RefeshParentToolbars()
    End Sub

    '*********************************************
    Public Sub CreateCropRect(ByVal CropRect_RealX As Integer, ByVal CropRect_RealY As Integer, ByVal CropRect_RealWi As Integer, ByVal CropRect_RealHe As Integer, Optional ByVal RefreshCropView As Boolean = True, Optional ByVal CropRectAngle As Double = 0, Optional ByVal AutoCenterCropView As Boolean = False)

        ' Create


        If VirtualCropRealRect Is Nothing Then
            ' On first use, the real frame is created with an opaque white solid style and its
            ' view copy is cloned from it. Later calls only update the angle, size and position of
            ' the real frame; RefreshCropRectView recomputes the view copy.
            Dim CTitleShpStyle As Cls2010Styles = New Cls2010Styles(True)
            CTitleShpStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            CTitleShpStyle.PosStyleType_m_SolidColor = Color.FromArgb(&HFF, &HFF, &HFF, &HFF)
            VirtualCropRealRect = New Cls2010VectorialObject
            VirtualCropRealRect.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame
            VirtualCropRealRect.CreateVShape(CropRect_RealWi, CropRect_RealHe, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, pathType.Geometric, "0", CTitleShpStyle, Nothing, 0, DashStyle.Solid, DashCap.Flat)
            VirtualCropRealRect.x1 = CropRect_RealX
            VirtualCropRealRect.y1 = CropRect_RealY
            VirtualCropRealRect.Angle = CropRectAngle
            CTitleShpStyle = Nothing
            VisibleCropViewRect = New Cls2010VectorialObject
            VirtualCropRealRect.CloneTo(VisibleCropViewRect, False, False, False, False)
        Else
            VirtualCropRealRect.Angle = CropRectAngle
            VirtualCropRealRect.Width = CropRect_RealWi
            VirtualCropRealRect.Height = CropRect_RealHe
            VirtualCropRealRect.x1 = CropRect_RealX
            VirtualCropRealRect.y1 = CropRect_RealY
        End If

        ' Rotate Shape Based on center
        If AutoCenterCropView = True Then
            ' The center is set after the size and position, so the frame's center is placed at
            ' the middle of the active frame.
            VirtualCropRealRect.xCenter = ActiveFrameWidthPx / 2
            VirtualCropRealRect.yCenter = ActiveFrameHeightPx / 2
        End If

        ' Refresh Crop view at current zoom level & Angle
        If RefreshCropView = True Then
            RefreshCropRectView()
        End If

        RaiseEvent RefeshParentToolbars()
    End Sub


    '*********************************************
    Private Sub RefreshCropRectView(Optional ByVal RenderPreviewMode As Boolean = False)

        ' The real frame is mapped to view pixels through a clone of the view adapter. Subtracting
        ' the main adapter's ViewX and ViewY makes the position relative to the visible viewport.
        If VirtualCropRealRect Is Nothing = True Then Exit Sub

        ' Copy CropRect properties from Virtual Cropped Rect in actual view size
        Dim TempViewAdapter As ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(TempViewAdapter)
        TempViewAdapter.RealX = VirtualCropRealRect.x1
        TempViewAdapter.RealY = VirtualCropRealRect.y1
        TempViewAdapter.RealWidth = VirtualCropRealRect.Width
        TempViewAdapter.RealHeight = VirtualCropRealRect.Height
        TempViewAdapter.ViewX -= ViewAdapter.ViewX
        TempViewAdapter.ViewY -= ViewAdapter.ViewY

        ' Set Base parameters
        VisibleCropViewRect.Angle = VirtualCropRealRect.Angle
        VisibleCropViewRect.Width = TempViewAdapter.ViewWidth
        VisibleCropViewRect.Height = TempViewAdapter.ViewHeight
        VisibleCropViewRect.x1 = TempViewAdapter.ViewX
        VisibleCropViewRect.y1 = TempViewAdapter.ViewY

        ' Preview mode stops after the mapping; edit mode also draws the frame over the view.
        If RenderPreviewMode = True Then
        Else
            ' Create Edit Mode View
            Dim TransMaskView As Bitmap
            Dim TransDrawView As Bitmap

            ' The frame is rendered to its own bitmap and then drawn into a viewport-sized bitmap
            ' at its screen position.
            VisibleCropViewRect.RenderObjectTobitmap(TransMaskView, TransDrawView, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            TransMaskView = Nothing

            Dim ViewPortBitmap As Bitmap = New Bitmap(PicImgV.Width, PicImgV.Height, PixelFormat.Format24bppRgb)
            Dim ViewGraphics As Graphics = Graphics.FromImage(ViewPortBitmap)
            ViewGraphics.DrawImage(TransDrawView, VisibleCropViewRect.bmScreenLeft, VisibleCropViewRect.bmScreenTop)
            TransDrawView = Nothing

            ' A diagonal mid- and dark-gray hatch fills the mask bitmap. It is passed with the
            ' inverted frame drawing to PosAlphaMaskBlt24_WithZoom, which blends them into the
            ' view.
            Dim TransAlphaMaskBitmapBm As Bitmap = New Bitmap(PicImgV.Width, PicImgV.Height, PixelFormat.Format24bppRgb)
            Dim ViewQuickMaskGraphics As Graphics = Graphics.FromImage(TransAlphaMaskBitmapBm)
            ' Create Masked DashLineDrawMode
            Dim Hb1 As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 64, 64, 64))
            ViewQuickMaskGraphics.FillRectangle(Hb1, 0, 0, TransAlphaMaskBitmapBm.Width, TransAlphaMaskBitmapBm.Height)

            Dim BmpDraw As New BelviVex.ClassBitmapFunctions1
            BmpDraw.NegativeBitmap(ViewPortBitmap)
            ' The blend walks 24-bit rows, so it runs on a 24-bit copy of the view that is drawn back.
            Dim ViewBitmap24 As Bitmap = CloneBitmapAreaToFormat(PicImgV.Image, New Rectangle(0, 0, PicImgV.Image.Width, PicImgV.Image.Height), PixelFormat.Format24bppRgb)
            BmpDraw.PosAlphaMaskBlt24_WithZoom(ViewBitmap24, ViewBitmap24, TransAlphaMaskBitmapBm, ViewPortBitmap, 0, 0, PicImgV.Image.Width, PicImgV.Image.Height, 0, 0, 0, 0, 5, 1, 0, 220, 0)
            ' The blended 24-bit copy is drawn back onto the control's image at 0,0.
            Graphics.FromImage(PicImgV.Image).DrawImageUnscaled(ViewBitmap24, 0, 0)
            BmpDraw = Nothing
            Hb1.Dispose()
            ViewQuickMaskGraphics.Dispose()
            ViewGraphics.Dispose()
            TransAlphaMaskBitmapBm.Dispose()
            ViewPortBitmap.Dispose()
        End If

        If VirtualCropRealRect Is Nothing = True Then Exit Sub
        ' Refresh Interface
        Draw_VObj_MoveResizeRotateInterface(VirtualCropRealRect, False, True)

    End Sub
    '*********************************************
    Public Sub ClearCropRect()

        ' Only the real frame is dropped. RefresfALLViewRect with True as the first argument
        ' redraws the view, and toolbars are told to update.
        VirtualCropRealRect = Nothing
        RefresfALLViewRect(True, True, False)
        RaiseEvent RefeshParentToolbars()
    End Sub


    '*********************************************
    Public Sub ApplyCrop()
        ' Without a crop frame, nothing happens.
        If VirtualCropRealRect Is Nothing = False Then ApplyCrop(VirtualCropRealRect)
    End Sub

    '*********************************************
    Public Sub ApplyCrop(ByRef l_CropRealRectInfo As Cls2010CurveVectorialObj)
        ' A curve has no place on the canvas, so the crop takes the frame's.
        ApplyCrop()
    End Sub

    '*********************************************
    Private Sub ApplyCrop(ByRef l_CropObjProperties As Cls2010VectorialObject, Optional ByVal AddActionToHistory As Boolean = True, _
                          Optional ByVal RefreshView As Boolean = True)
        ' The frame is wrapped in a ClsCropActionCommand so that cropping always runs through the
        ' command overload below.
        Dim cropActionCommand As New ClsCropActionCommand

        cropActionCommand.SetActionCommand(l_CropObjProperties)

        ' Set Crop ActionCommand
        ApplyCrop(cropActionCommand, AddActionToHistory, RefreshView)
        cropActionCommand = Nothing

    End Sub
    
    '*********************************************
    Private Sub ApplyCrop(ByRef l_ActionCommand As ClsCropActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, _
                          Optional ByVal RefreshView As Boolean = True)


        Dim TargetAbsObjCropProperties As Cls2010VectorialObject
        ' History is saved before the crop under Object_CropImage_B, and again after it with the
        ' command under ObjectChangedByActionCommand_Change_A.
        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_CropImage_B, "Crop Image", False, False)
        End If
        ' Show wait mouse pointer
        Dim wh1 As New ClsHourGlass

        ' The crop works on a clone, so rotating it below leaves the command's own frame
        ' unchanged.
        l_ActionCommand.p_CropFrameProperties.CloneTo(TargetAbsObjCropProperties, False, False, False, False)

        ' Crop & Rotate Crop
        ' 1. Rotate all object for compesate shift by angle
        RotatedAllObjectsAroundCustomAxis(0 - TargetAbsObjCropProperties.Angle, TargetAbsObjCropProperties.xCenter, TargetAbsObjCropProperties.yCenter, False, False)
        ' 2. Rotate Crop Object Rect So it becomes square
        RotateObjectByAngle(TargetAbsObjCropProperties, 0 - TargetAbsObjCropProperties.Angle, False)
        ' 3. AdjustBoardSize
        PPPImgActiveFrame.AdjustBoardSize(TargetAbsObjCropProperties.Width, TargetAbsObjCropProperties.Height, -TargetAbsObjCropProperties.x1, -TargetAbsObjCropProperties.y1)
        ' Remove Crop Rect
        VirtualCropRealRect = Nothing

        ' After a crop, AutoFit(True) fits the view only when the new image is larger than the
        ' control, and otherwise uses 100.
        If RefreshView = True Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AutoFit(True)
        End If

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Crop Image", l_ActionCommand, False)
        End If
    End Sub

#End Region



End Class
