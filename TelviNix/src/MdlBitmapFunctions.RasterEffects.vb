' Applies per-pixel raster effects and lookup-table colour adjustments to a bitmap, either over
' the whole image or only through a mask with a blend mode and opacity. The public wrappers limit
' their arguments, pack them into generic numeric or object slots, and call one of two
' dispatchers: ApplyRasterEffectToBitmap or ApplyRGBLutToBitmap. Each dispatcher has a fast path
' that edits the bitmap in place when there is no mask, the blend is normal and opacity is 255.
' Otherwise it copies the masked region into a temporary bitmap, processes the copy, and
' composites it back with PosAlphaMaskBlt24_WithZoom. Brightness/contrast and auto brightness
' build 256-entry tables and pass them to the LUT dispatcher.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Module MdlBitmapFunctions

    ''' <summary>
    ''' Central dispatcher for the non-LUT effects. Parm1 to Parm6, ExtraModeParam1, ExtraModeParam2
    ''' and AdditionalAdvancedParams have no fixed meaning here; each wrapper below decides what
    ''' goes in which slot, so any change to a slot's meaning must be made in both the wrapper and
    ''' the matching Case. l_Msk is ByRef, so a mask created on the masked path is handed back to
    ''' the caller.
    ''' </summary>
    Private Function ApplyRasterEffectToBitmap(ByVal RasterAction As CtlPPPImager.RasterActionType, ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.[Vobj_Blend_Normal], Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal Parm1 As Double = 0, Optional ByVal Parm2 As Double = 0, Optional ByVal Parm3 As Double = 0, Optional ByVal Parm4 As Double = 0, Optional ByVal Parm5 As Double = 0, Optional ByVal Parm6 As Double = 0, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0)
        Dim PTmpRender As New BelviVex.ClassBitmapFunctions1
        Dim redEyes_color As Color
        Dim Color_RGB As Color
        ' The in-place path is taken only when all three conditions hold. A mask, any non-normal
        ' blend mode, or an opacity other than 255 each sends the call to the compositing branch.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.Vobj_Blend_Normal And Opacity = 255 Then
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.[NegativeBitmap] : PTmpRender.NegativeBitmap(l_Bmp)

                Case CtlPPPImager.RasterActionType.[GrayScale] : PTmpRender.GrayScale(l_Bmp)

                Case CtlPPPImager.RasterActionType.[RGBtoBGR] : PTmpRender.RGBtoBGR(l_Bmp)

                ' The Double slots are turned into Integers with CInt, which rounds rather than
                ' truncates. For example, 12.5 becomes 12 and 13.5 becomes 14.
                Case CtlPPPImager.RasterActionType.[HSL] : PTmpRender.ApplayHSL(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3))

                Case CtlPPPImager.RasterActionType.[ColorReplace]
                    ' A Color is present only when ApplyColorReplace was called with a non-zero
                    ' HSLSourceRange. Any other content falls to the call that omits the colour
                    ' arguments.
                    If TypeOf AdditionalAdvancedParams Is Color Then
                        Color_RGB = If(AdditionalAdvancedParams Is Nothing, Nothing, CType(AdditionalAdvancedParams, Color))
                        ' The target colour's components are passed in the order R, B, G.
                        ' ExtraModeParam1 carries the HSL type chosen by the caller.
                        PTmpRender.ColorAnuReplace(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), Color_RGB.R, Color_RGB.B, Color_RGB.G, CInt(ExtraModeParam1))
                    Else
                        ' The three colour arguments are omitted, so ColorAnuReplace uses its own
                        ' defaults for them.
                        PTmpRender.ColorAnuReplace(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), , , , CInt(ExtraModeParam1))
                    End If
                ' Red-eye works in three steps. It builds a mask of matching pixels, softens it,
                ' then paints a flat dark grey layer through that mask onto the image. Parm1 to
                ' Parm4 are the hue, saturation and luminance thresholds and the reduction amount,
                ' in that order.
                Case CtlPPPImager.RasterActionType.[RedEyeCustom_Filter]

                    redEyes_color = System.Drawing.Color.FromArgb(255, 32, 32, 32)

                    Dim TmpMskRedEye As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat), TmpBmp As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    ' The mask must start blank before the filter marks pixels in it, and the
                    ' second bitmap is filled entirely with the dark replacement colour.
                    BCls(TmpMskRedEye)
                    ClsBmp(TmpBmp, redEyes_color)
                    PTmpRender.ApplayRedEyeFilterPPP2_Mak(l_Bmp, TmpMskRedEye, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4))
                    ' A Gaussian blur with radius 9 feathers the mask edges so the darkened area
                    ' fades out instead of ending abruptly. The opacity step that follows then
                    ' shifts the mask by -30.
                    BlurGaussianFast(9, TmpMskRedEye, Nothing, ChannelMask.All_Channels)
                    PTmpRender.ApplyTmpAnuRlOpacityABS(TmpMskRedEye, -30)

                    ' Source and destination are both l_Bmp, so the dark layer is blended straight
                    ' into the caller's image. The widths go through CShort, which throws
                    ' OverflowException above 32767.
                    PTmpRender.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBmp, TmpMskRedEye, 0, 0, CShort(TmpBmp.Width), CShort(TmpBmp.Height))
                    TmpMskRedEye.Dispose() : TmpBmp.Dispose()
                Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                    ' The noise algorithm code arrives in ExtraModeParam1. Window size, the two
                    ' thresholds and the inner and outer contour values arrive in Parm1 to Parm5.
                    ReduceNoise(l_Bmp, CInt(ExtraModeParam1), CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5))

                Case CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect
                    ' The detection mode is in ExtraModeParam1 and the filter size in Parm1.
                    ' Inline contour is on for any non-zero ExtraModeParam2; a Boolean True
                    ' converted to Double is -1.
                    PPPCassicEdgesDetection(l_Bmp, CInt(ExtraModeParam1), CInt(Parm1), (ExtraModeParam2 <> 0)) 'Inline Contour

                Case CtlPPPImager.RasterActionType.[ClearBitmapArea]
                    ' With no style object, the bitmap is cleared plainly, and Exit Select skips
                    ' the style check below.
                    If AdditionalAdvancedParams Is Nothing Then PTmpRender.ClearBitmap(l_Bmp) : Exit Select
                    ' A Cls2010Styles object paints its style over the full bitmap. Any other
                    ' object type falls back to a plain clear.
                    If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        DirectCast(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height)
                    Else
                        PTmpRender.ClearBitmap(l_Bmp)
                    End If
            End Select
        Else
            ' Compositing path: the effect is run on a copy of the area under the mask, and only
            ' the copy is blended back.
            Dim TmpOffsetX As Long
            Dim TmpOffsetY As Long
            Dim TmpBmp As Bitmap, clsGR As Graphics
            TmpOffsetX = 0 : TmpOffsetY = 0
            ' With no mask but a blend mode or opacity to honour, an all-white 24bpp mask the size
            ' of the image is made, so the whole image is affected. Because l_Msk is ByRef, the
            ' caller's variable now holds this new bitmap, and it is not disposed here.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, System.Drawing.Color.White)
            End If

            ' The working copy takes the mask's size and the image's pixel format, so the effect
            ' only processes as many pixels as the mask covers.
            TmpBmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            clsGR = Graphics.FromImage(TmpBmp)
            ' The offsets are the negated mask position, and the same values are passed to the
            ' final blit. For example, Msk_X = 10 and Msk_Y = 5 give a source rectangle starting
            ' at (-10, -5).
            TmpOffsetX = 0 - Msk_X
            TmpOffsetY = 0 - Msk_Y
            clsGR.DrawImage(l_Bmp, New Rectangle(0, 0, TmpBmp.Width, TmpBmp.Height), New Rectangle(TmpOffsetX, TmpOffsetY, TmpBmp.Width, TmpBmp.Height), GraphicsUnit.Pixel)
            clsGR.Dispose()
            ' This Select mirrors the in-place one case by case but targets TmpBmp, so a new
            ' action must be added to both.
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.[NegativeBitmap] : PTmpRender.NegativeBitmap(TmpBmp)

                Case CtlPPPImager.RasterActionType.[GrayScale] : PTmpRender.GrayScale(TmpBmp)

                Case CtlPPPImager.RasterActionType.[RGBtoBGR] : PTmpRender.RGBtoBGR(TmpBmp)

                Case CtlPPPImager.RasterActionType.[HSL] : PTmpRender.ApplayHSL(TmpBmp, CInt(Parm1), CInt(Parm2), CInt(Parm3))

                Case CtlPPPImager.RasterActionType.[ColorReplace]
                    If TypeOf AdditionalAdvancedParams Is Color Then
                        Color_RGB = If(AdditionalAdvancedParams Is Nothing, Nothing, CType(AdditionalAdvancedParams, Color))
                        PTmpRender.ColorAnuReplace(TmpBmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), Color_RGB.R, Color_RGB.B, Color_RGB.G, CInt(ExtraModeParam1))
                    Else
                        PTmpRender.ColorAnuReplace(TmpBmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), , , , CInt(ExtraModeParam1))
                    End If
                Case CtlPPPImager.RasterActionType.[RedEyeCustom_Filter]

                    redEyes_color = System.Drawing.Color.FromArgb(255, 32, 32, 32)

                    ' The red-eye helper bitmaps are sized to the working copy rather than to the
                    ' full image.
                    Dim TmpMskRedEye As New Bitmap(TmpBmp.Width, TmpBmp.Height, TmpBmp.PixelFormat), TmpBmp2 As New Bitmap(TmpBmp.Width, TmpBmp.Height, TmpBmp.PixelFormat)
                    BCls(TmpMskRedEye)
                    ClsBmp(TmpBmp2, redEyes_color)
                    PTmpRender.ApplayRedEyeFilterPPP2_Mak(TmpBmp, TmpMskRedEye, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4))
                    BlurGaussianFast(9, TmpMskRedEye, Nothing, ChannelMask.All_Channels)
                    PTmpRender.ApplyTmpAnuRlOpacityABS(TmpMskRedEye, -30)

                    ' Here the dark layer is blended into TmpBmp itself. The result then reaches
                    ' the image through the outer composite below, so the user mask and the
                    ' red-eye mask both apply.
                    PTmpRender.PosAlphaMaskBlt24_WithZoom(TmpBmp, TmpBmp, TmpBmp2, TmpMskRedEye, 0, 0, CShort(TmpBmp2.Width), CShort(TmpBmp2.Height))
                    TmpMskRedEye.Dispose() : TmpBmp2.Dispose()
                Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                    ReduceNoise(TmpBmp, CInt(ExtraModeParam1), CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5))

                Case CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect
                    PPPCassicEdgesDetection(TmpBmp, CInt(ExtraModeParam1), CInt(Parm1), (ExtraModeParam2 <> 0)) 'Inline Contour
                Case CtlPPPImager.RasterActionType.[ClearBitmapArea]
                    If AdditionalAdvancedParams Is Nothing Then PTmpRender.ClearBitmap(TmpBmp) : Exit Select
                    If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        DirectCast(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height)
                    Else
                        PTmpRender.ClearBitmap(TmpBmp)
                    End If
            End Select
            ' Blends the processed copy back into l_Bmp through l_Msk at the negated offsets. The
            ' blend mode is translated by GET_BlendModePOS24_API_VALUE, and Opacity gives the
            ' overall strength. Offsets and sizes pass through CShort and must fit in -32768 to
            ' 32767.
            PTmpRender.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBmp, l_Msk, CShort(TmpOffsetX), CShort(TmpOffsetY), CShort(TmpBmp.Width), CShort(TmpBmp.Height), , , , , GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity)
            ' Only the working copy is released; the mask belongs to the caller.
            TmpBmp.Dispose()
            TmpBmp = Nothing
        End If
        PTmpRender = Nothing
    End Function
    ''' <summary>
    ''' Negative, grayscale and channel swap take no effect parameters, so these wrappers forward
    ''' only the mask, blend and opacity arguments.
    ''' </summary>
    Public Sub ApplyNegative(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[NegativeBitmap], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyGrayscale(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[GrayScale], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyRGBtoBGR(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[RGBtoBGR], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyHSL(ByRef l_Pic As Bitmap, ByVal Hue As Long, ByVal Sat As Long, ByVal Lum As Long, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' The hue range is wider than saturation and luminance. Values are passed through
        ' LimitValue; for example, a hue of 400 goes in as 360 and a saturation of -300 as -255.
        ' They then land in Parm1 to Parm3.
        Hue = CLng(LimitValue(Hue, -360, 360))
        Sat = CLng(LimitValue(Sat, -255, 255))
        Lum = CLng(LimitValue(Lum, -255, 255))
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[HSL], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Hue, Sat, Lum)
    End Sub
    Public Sub ClearBitmap(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal AsbZoom As Integer = 1, Optional ByVal l_BGStyle As Cls2010Styles = Nothing)
        ' Blend and opacity are left at their defaults, so without a mask this always takes the
        ' in-place path. The style object travels in AdditionalAdvancedParams.
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[ClearBitmapArea], l_Pic, l_Msk, Msk_X, Msk_Y, , , AsbZoom, , , , , , , l_BGStyle)
    End Sub
    Public Sub ApplyColorReplace(ByRef l_Pic As Bitmap, ByVal pHue As Long, ByVal pSat As Long, ByVal pLum As Long, ByVal pTolerance As Long, ByVal pEdge As Long, ByVal pRGB As System.Drawing.Color, ByVal HSLSourceRange As Integer, ByVal HSLtype As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' The target colour's hue from GetPointHue goes into Parm4. Tolerance and edge go into
        ' Parm5 and Parm6, and HSLtype goes into ExtraModeParam1.
        Dim TargetHslVal As Double = GetPointHue(pRGB.R, pRGB.G, pRGB.B, True)
        ' HSLSourceRange = 0 leaves AdditionalAdvancedParams empty, so the dispatcher takes the
        ' branch without colour components. Any other value boxes pRGB as a Color so its
        ' components are passed on.
        If HSLSourceRange = 0 Then
            ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[ColorReplace], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, pHue, pSat, pLum, TargetHslVal, pTolerance, pEdge, , HSLtype)
        Else
            ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[ColorReplace], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, pHue, pSat, pLum, TargetHslVal, pTolerance, pEdge, pRGB, HSLtype)
        End If
    End Sub

    Public Sub ApplyRedEyeReduction(ByRef l_Pic As Bitmap, ByVal Reduction As Long, ByVal HueTH As Long, ByVal SatTH As Long, ByVal LumTH As Long, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' Reduction is limited to 0 to 99, the hue threshold to 0 to 50, and the saturation and
        ' luminance thresholds to 0 to 80. Note that Reduction is sent last, as Parm4, after the
        ' three thresholds.
        Reduction = CLng(LimitValue(Reduction, 0, 99))
        HueTH = CLng(LimitValue(HueTH, 0, 50))
        SatTH = CLng(LimitValue(SatTH, 0, 80))
        LumTH = CLng(LimitValue(LumTH, 0, 80))
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[RedEyeCustom_Filter], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, HueTH, SatTH, LumTH, Reduction)
    End Sub

    Public Sub ApplyPPPNoiseReduction(ByRef l_Pic As Bitmap, Optional ByVal ReduceAlgorithm As PPPNoiseReduceAlgorithm = PPPNoiseReduceAlgorithm.[DirectReduce_PPPMedian], Optional ByVal WindowsSize As Integer = 3, Optional ByVal MinTH As Integer = 255, Optional ByVal HighTH As Integer = 255, Optional ByVal InnerContour As Integer = 5, Optional ByVal OuterContour As Integer = 3, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' The algorithm enum is converted to a number and sent in ExtraModeParam1, matching the
        ' slot ReduceNoise reads in the dispatcher.
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[PPPNoiseReduction1Custom_Filter], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, WindowsSize, MinTH, HighTH, InnerContour, OuterContour, , , CInt(ReduceAlgorithm))
    End Sub

    Public Sub ApplyPPPClassicEdgeDetect(ByRef l_Pic As Bitmap, Optional ByVal DMode As PPPClassicEdgesDetectionMode = PPPClassicEdgesDetectionMode.[AllEdges], Optional ByVal FilterSize As Integer = 3, Optional ByVal InlineContour As Boolean = False, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' InlineContour lands in the Double slot ExtraModeParam2 as -1 or 0, which the dispatcher
        ' turns back into a Boolean with its non-zero test.
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.[PPPClassis_EdgeDetect], l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, FilterSize, , , , , , , CInt(DMode), InlineContour)
    End Sub

#Region ""
    ''' <summary>
    ''' Applies three per-channel byte tables, with optional steps before and after. The order is
    ''' grayscale, box blur, Gaussian blur, HSL, then the table, then HSL again. It returns an
    ''' RGBLut that refers to the same three arrays it was given.
    ''' </summary>
    Public Function ApplyRGBLutToBitmap(ByRef l_Bmp As Bitmap, ByRef Rlut As Byte(), ByRef Glut As Byte(), ByRef Blut As Byte(), Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal ApplyGrayScaleBeforeLUT As Boolean = False, Optional ByVal ApplyBasicBlurBeforeLUT As Integer = 0, Optional ByVal ApplyGaussianBlurBeforeLUT As Integer = 0, Optional ByVal ApplyHueBeforeLUT As Integer = 0, Optional ByVal ApplySatBeforeLUT As Integer = 0, Optional ByVal ApplyLumBeforeLUT As Integer = 0, Optional ByVal ApplyHueAfterLUT As Integer = 0, Optional ByVal ApplySatAfterLUT As Integer = 0, Optional ByVal ApplyLumAfterLUT As Integer = 0) As RGBLut
        Dim TmpRednLUT As IntPtr, TmpGrnLUT As IntPtr, TmpBluLUT As IntPtr
        Dim lUT_RGB As RGBLut
        Dim PTmpRender As New BelviVex.ClassBitmapFunctions1
        ' The arrays are pinned so the garbage collector cannot move them while their raw
        ' addresses are used by ApplayRgb3Lut. The handles are released only after either path has
        ' finished.
        Dim hR As GCHandle = GCHandle.Alloc(Rlut, GCHandleType.Pinned), hG As GCHandle = GCHandle.Alloc(Glut, GCHandleType.Pinned), hB As GCHandle = GCHandle.Alloc(Blut, GCHandleType.Pinned)
        TmpRednLUT = Marshal.UnsafeAddrOfPinnedArrayElement(Rlut, 0)
        TmpGrnLUT = Marshal.UnsafeAddrOfPinnedArrayElement(Glut, 0)
        TmpBluLUT = Marshal.UnsafeAddrOfPinnedArrayElement(Blut, 0)
        ' Same fast-path rule as the raster dispatcher: no mask, normal blend and full opacity
        ' edit l_Bmp in place.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.Vobj_Blend_Normal And Opacity = 255 Then
            If ApplyGrayScaleBeforeLUT = True Then PTmpRender.GrayScale(l_Bmp)
            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(l_Bmp, ApplyBasicBlurBeforeLUT, Nothing, ChannelMask.All_Channels)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurGaussianFast(ApplyGaussianBlurBeforeLUT, l_Bmp, Nothing, ChannelMask.All_Channels)
            ' The HSL step is skipped only when all three amounts are zero. A single non-zero
            ' amount runs it with the other two left at zero.
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then PTmpRender.ApplayHSL(l_Bmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)
            PTmpRender.ApplayRgb3Lut(l_Bmp, TmpRednLUT, TmpGrnLUT, TmpBluLUT)
            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then PTmpRender.ApplayHSL(l_Bmp, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)
        Else
            Dim TmpOffsetX As Long
            Dim TmpOffsetY As Long
            Dim TmpBmp As Bitmap, clsGR As Graphics
            TmpOffsetX = 0 : TmpOffsetY = 0
            ' As in the raster dispatcher, a missing mask becomes a full white mask that is
            ' written back to the caller's ByRef variable.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, System.Drawing.Color.White)
            End If

            TmpBmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            clsGR = Graphics.FromImage(TmpBmp)
            TmpOffsetX = 0 - Msk_X
            TmpOffsetY = 0 - Msk_Y
            clsGR.DrawImage(l_Bmp, New Rectangle(0, 0, TmpBmp.Width, TmpBmp.Height), New Rectangle(TmpOffsetX, TmpOffsetY, TmpBmp.Width, TmpBmp.Height), GraphicsUnit.Pixel)
            clsGR.Dispose()
            If ApplyGrayScaleBeforeLUT = True Then PTmpRender.GrayScale(TmpBmp)
            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(TmpBmp, ApplyBasicBlurBeforeLUT, Nothing, ChannelMask.All_Channels)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurGaussianFast(ApplyGaussianBlurBeforeLUT, TmpBmp, Nothing, ChannelMask.All_Channels)
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then PTmpRender.ApplayHSL(TmpBmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)
            PTmpRender.ApplayRgb3Lut(TmpBmp, TmpRednLUT, TmpGrnLUT, TmpBluLUT)
            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then PTmpRender.ApplayHSL(TmpBmp, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)
            ' Composites the processed copy into l_Bmp using the same negated offsets, blend
            ' translation and opacity as the raster dispatcher.
            PTmpRender.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBmp, l_Msk, CShort(TmpOffsetX), CShort(TmpOffsetY), CShort(TmpBmp.Width), CShort(TmpBmp.Height), , , , , GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity)
            TmpBmp.Dispose()
            TmpBmp = Nothing
        End If
        hR.Free() : hG.Free() : hB.Free()
        PTmpRender = Nothing
        ' The arrays are stored by reference, so later changes to the caller's arrays are visible
        ' through the returned RGBLut.
        lUT_RGB.RLUT_tbl = Rlut : lUT_RGB.GLUT_tbl = Glut : lUT_RGB.BLUT_tbl = Blut
        Return lUT_RGB
    End Function

    ''' <summary>
    ''' Builds one 256-entry table used for all three channels. Brightness is applied first and
    ''' contrast second, each clamped to 0 to 255.
    ''' </summary>
    Public Function ApplyBrightnessContrast(ByRef l_Pic As Bitmap, ByVal BrightnessLevel As Integer, ByVal ContrastLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim TmpRednLUT(255) As Byte
        Dim t As Integer, TmpCompVal As Integer
        BrightnessLevel = CInt(LimitValue(BrightnessLevel, -255, 255))
        ContrastLevel = CInt(LimitValue(ContrastLevel, -255, 255))
        t = 0
        Do
            ' Brightness is a plain offset. With BrightnessLevel = 40, entry 230 becomes 270 and
            ' is clamped to 255, while entry 10 becomes 50.
            TmpCompVal = t + BrightnessLevel
            If TmpCompVal >= 0 And TmpCompVal <= 255 Then
                TmpRednLUT(t) = CByte(TmpCompVal)
            Else
                If TmpCompVal < 0 Then TmpRednLUT(t) = CByte(0)
                If TmpCompVal > 255 Then TmpRednLUT(t) = CByte(255)
            End If
            t = t + 1
        Loop Until t > 255
        t = 0
        Do
            ' Contrast stretches or squeezes the distance from 128. The Byte entry widens to
            ' Integer, so values below 128 go negative instead of wrapping. With ContrastLevel =
            ' 50 the factor is 2: entry 200 gives 272, clamped to 255, and entry 100 gives 72.
            If ContrastLevel >= 0 Then TmpCompVal = CInt(((TmpRednLUT(t) - 128) * (ContrastLevel / 50.0R + 1)) + 128)
            ' Negative contrast divides by the same kind of factor. With ContrastLevel = -50,
            ' entry 200 gives 72 / 2 + 128 = 164, pulling values toward mid grey.
            If ContrastLevel < 0 Then TmpCompVal = CInt(((TmpRednLUT(t) - 128) / (Math.Abs(ContrastLevel) / 50.0R + 1)) + 128)
            If TmpCompVal >= 0 And TmpCompVal <= 255 Then
                TmpRednLUT(t) = CByte(TmpCompVal)
            Else
                If TmpCompVal < 0 Then TmpRednLUT(t) = CByte(0)
                If TmpCompVal > 255 Then TmpRednLUT(t) = CByte(255)
            End If
            t = t + 1
        Loop Until t > 255
        ' The same array is passed three times, so red, green and blue all receive an identical
        ' curve.
        Return ApplyRGBLutToBitmap(l_Pic, TmpRednLUT, TmpRednLUT, TmpRednLUT, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Function

    Public Sub ApplyAutoBrightness(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.Vobj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        Const lut_lenA As Integer = 256
        Dim i As Integer : Dim a As Byte() = New Byte(lut_lenA - 1) {}
        For i = 0 To lut_lenA - 1
            ' The gain 1 + 4.5 / (i / 7 + 1) is large for dark inputs and falls toward 1 for
            ' bright ones. For i = 7 it gives 3.25 × 7 = 22.75, stored as 23. For i = 70 it gives
            ' about 98.6, stored as 99. Near i = 255 the result passes 255 and is capped.
            Dim np As Double = (1.0R + (4.5R / (i / 7.0R + 1.0R))) * i
            If np > 255 Then np = 255
            a(i) = CByte(np)
            a(i) = CByte(np)
            a(i) = CByte(np)
        Next i
        ' The RGBLut returned by ApplyRGBLutToBitmap is not kept; only the change to the bitmap
        ' matters here.
        ApplyRGBLutToBitmap(l_Pic, a, a, a, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
#End Region

End Module
