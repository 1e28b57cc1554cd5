' Applies pixel effects to a bitmap: fixed raster actions, RGB lookup tables, fade to gray,
' convolution filters, box and Gaussian blur, and sharpening. Each function has two paths. With no
' mask, the normal blend mode and opacity 255, the effect runs directly on l_Bmp. Otherwise the
' effect runs on a clone or a new bitmap, and the result is composited back into l_Bmp by
' PosAlphaMaskBlt24_WithZoom, using the mask, its offset, the blend mode and the opacity. Managed
' arrays that native routines read through pointers are pinned before those calls and released
' after the last one.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Partial Public Module MdlBitmapFunctions

    ''' <summary>
    ''' Dispatches RasterAction to one WiaPPP2 routine. The same Select appears twice: once working
    ''' on l_Bmp itself, once on a clone that is then masked and blended back. An action not listed
    ''' in either Select leaves the bitmap untouched.
    ''' </summary>
    Private Function ApplyRasterEffectToBitmap_Old15102014(ByVal RasterAction As CtlPPPImager.RasterActionType, ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal Parm1 As Double = Nothing, Optional ByVal Parm2 As Double = Nothing, Optional ByVal Parm3 As Double = Nothing, Optional ByVal Parm4 As Double = Nothing, Optional ByVal Parm5 As Double = Nothing, Optional ByVal Parm6 As Double = Nothing, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal ExtraModeParam1 As Double = Nothing, Optional ByVal ExtraModeParam2 As Double = Nothing, Optional ByVal ExtraModeParam3 As Double = Nothing, Optional ByVal ExtraHQParam As Double = Nothing)
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TmpColor1 As Color
        Dim TMPBMP1, TMPBMP2, TMPBMP3, TMPBMP4 As Bitmap
        Dim tmp_ModafX As Long
        Dim tmp_ModafY As Long

        ' All three conditions must hold for the in-place path. Any mask, any blend mode other
        ' than normal, or any opacity below 255 sends the call to the composite path, even when
        ' the mask would cover everything.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.NegativeBitmap
                    WiaPPP2.NegativeBitmap(l_Bmp)
                Case CtlPPPImager.RasterActionType.GrayScale
                    WiaPPP2.GrayScale(l_Bmp)
                Case CtlPPPImager.RasterActionType.RGBtoBGR
                    WiaPPP2.RGBtoBGR(l_Bmp)
                Case CtlPPPImager.RasterActionType.HSL
                    WiaPPP2.ApplayHSL(l_Bmp, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.ColorReplace
                    ' A Color in AdditionalAdvancedParams supplies the three replacement channel
                    ' values. Any other object, or Nothing, sends -999 for each channel instead.
                    If TypeOf AdditionalAdvancedParams Is Color Then
                        TmpColor1 = AdditionalAdvancedParams
                        WiaPPP2.ColorAnuReplace(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, TmpColor1.R, TmpColor1.B, TmpColor1.G, ExtraModeParam1)
                    Else
                        WiaPPP2.ColorAnuReplace(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, -999, -999, -999, ExtraModeParam1)
                    End If
                ' Red-eye works with two layers the size of the image. TMPBMP1 receives the
                ' filter's output and becomes an alpha mask. TMPBMP2 is filled with an opaque dark
                ' gray (32,32,32) and is drawn through that mask onto l_Bmp.
                Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter
                    Dim bgcolorr As Color = Color.FromArgb(255, 32, 32, 32)
                    TMPBMP1 = New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat) 'BW LAYER
                    TMPBMP2 = New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat) 'FRAME LAYER
                    BCls(TMPBMP1) : ClsBmp(TMPBMP2, bgcolorr)
                    WiaPPP2.ApplayRedEyeFilterPPP2_Mak(l_Bmp, TMPBMP1, Parm1, Parm2, Parm3, CInt(Parm4))
                    ' The mask is blurred and its opacity adjusted by -30 before the blit, so the
                    ' gray layer blends in gradually. Skipping these steps would blit the filter
                    ' output exactly as produced.
                    BlurGaussianFast(9, TMPBMP1)
                    WiaPPP2.ApplyTmpAnuRlOpacityABS(TMPBMP1, -30)
                    WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TMPBMP2, TMPBMP1, 0, 0, TMPBMP2.Width, TMPBMP2.Height, 0, 0, 0, 0, 0, 0, 0)
                ' Nothing clears the whole bitmap. A Cls2010Styles object paints its style over
                ' the full area using the smart-fit stretch mode. Any other object type also
                ' clears, just like Nothing.
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If (AdditionalAdvancedParams Is Nothing) Then
                        WiaPPP2.ClearBitmap(l_Bmp)
                    ElseIf TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        DirectCast(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, InterpolationMode.Default)
                    Else
                        WiaPPP2.ClearBitmap(l_Bmp)
                    End If
            End Select
        Else
            ' The effect is applied to a copy, so l_Bmp still holds the original pixels that the
            ' blit blends against.
            TMPBMP1 = l_Bmp.Clone 'DEBUG TEMP
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.NegativeBitmap
                    WiaPPP2.NegativeBitmap(TMPBMP1)
                Case CtlPPPImager.RasterActionType.GrayScale
                    WiaPPP2.GrayScale(TMPBMP1)
                Case CtlPPPImager.RasterActionType.RGBtoBGR
                    WiaPPP2.RGBtoBGR(TMPBMP1)
                Case CtlPPPImager.RasterActionType.HSL
                    WiaPPP2.ApplayHSL(TMPBMP1, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter
                    Dim bgcolorr As Color = Color.FromArgb(255, 32, 32, 32)
                    ' Here the red-eye layers are sized from the clone, which matches l_Bmp, and
                    ' the frame is drawn onto the clone rather than onto l_Bmp.
                    TMPBMP3 = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, TMPBMP1.PixelFormat) 'BW layer
                    TMPBMP4 = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, TMPBMP1.PixelFormat) 'frame layer
                    BCls(TMPBMP3) : ClsBmp(TMPBMP4, bgcolorr)
                    WiaPPP2.ApplayRedEyeFilterPPP2_Mak(TMPBMP1, TMPBMP3, Parm1, Parm2, Parm3, CInt(Parm4))
                    BlurGaussianFast(9, TMPBMP3)
                    WiaPPP2.ApplyTmpAnuRlOpacityABS(TMPBMP3, -30)
                    WiaPPP2.PosAlphaMaskBlt24_WithZoom(TMPBMP1, TMPBMP1, TMPBMP4, TMPBMP3, 0, 0, TMPBMP4.Width, TMPBMP4.Height, 0, 0, 0, 0, 0, 0, 0)
                Case CtlPPPImager.RasterActionType.ColorReplace
                    If TypeOf AdditionalAdvancedParams Is Color Then
                        TmpColor1 = AdditionalAdvancedParams
                        WiaPPP2.ColorAnuReplace(TMPBMP1, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, TmpColor1.R, TmpColor1.B, TmpColor1.G, ExtraModeParam1)
                    Else
                        WiaPPP2.ColorAnuReplace(TMPBMP1, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, -999, -999, -999, ExtraModeParam1)
                    End If
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If (AdditionalAdvancedParams Is Nothing) Then
                        WiaPPP2.ClearBitmap(TMPBMP1)
                    ElseIf TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        DirectCast(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(TMPBMP1, 0, 0, TMPBMP1.Width, TMPBMP1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, InterpolationMode.Default)
                    Else
                        WiaPPP2.ClearBitmap(TMPBMP1)
                    End If
            End Select
            ' When no mask was given (only blend mode or opacity forced this path), a 24-bit mask
            ' the size of the effect image is created and filled white. Because l_Msk is ByRef,
            ' the caller receives this new mask.
            If l_Msk Is Nothing Then l_Msk = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            ' A negative mask offset becomes a positive start offset on the image side, and the
            ' mask offset becomes 0. For example, Msk_X = -20 gives tmp_ModafX = 20 and Msk_X = 0.
            ' A positive Msk_X is kept as is and passed as the mask coordinate.
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            ' l_Bmp is both the first and the second argument, and TMPBMP1 is the effect layer.
            ' The blend mode enum is converted by GET_BlendModePOS24_API_VALUE before being
            ' passed, and Opacity is passed unchanged.
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TMPBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TMPBMP1.Width, TMPBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TMPBMP1.Dispose() : TMPBMP1 = Nothing
        End If
        ' Only the wrapper reference is dropped here. The temporary bitmaps of the in-place
        ' red-eye path are not disposed in this function.
        WiaPPP2 = Nothing
    End Function

    ''' <summary>
    ''' Remaps every pixel through three 256-entry channel tables. Optional grayscale, blur and HSL
    ''' passes can run before the lookup, and an HSL pass can run after it. The function returns the
    ''' three table arrays in an RGBLut.
    ''' </summary>
    Public Function ApplyRGBLutToBitmap_15102014(ByRef l_Bmp As Bitmap, ByRef Rlut() As Byte, ByRef Glut() As Byte, ByRef Blut() As Byte, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal ApplyGrayScaleBeforeLUT As Boolean = False, Optional ByVal ApplyBasicBlurBeforeLUT As Integer = 0, Optional ByVal ApplyGaussianBlurBeforeLUT As Integer = 0, Optional ByVal ApplyHueBeforeLUT As Integer = 0, Optional ByVal ApplySatBeforeLUT As Integer = 0, Optional ByVal ApplyLumBeforeLUT As Integer = 0, Optional ByVal ApplyHueAfterLUT As Integer = 0, Optional ByVal ApplySatAfterLUT As Integer = 0, Optional ByVal ApplyLumAfterLUT As Integer = 0) As RGBLut
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        ' ApplayRgb3Lut receives raw addresses rather than arrays. Each array is pinned so the
        ' garbage collector cannot move it while native code reads it. The three handles stay
        ' pinned until the Free calls after both paths.
        Dim hR As GCHandle = GCHandle.Alloc(Rlut, GCHandleType.Pinned), hG As GCHandle = GCHandle.Alloc(Glut, GCHandleType.Pinned), hB As GCHandle = GCHandle.Alloc(Blut, GCHandleType.Pinned)
        Dim R_Ptr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Rlut, 0)
        Dim G_Ptr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Glut, 0)
        Dim B_Ptr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Blut, 0)
        Dim TMPBMP1 As Bitmap, tmp_ModafX As Long, tmp_ModafY As Long

        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then

            ' The passes run in a fixed order: grayscale, box blur, Gaussian blur, HSL, lookup,
            ' then the after-lookup HSL. The tables therefore act on already softened or recolored
            ' pixels. Reordering the calls changes the result.
            If ApplyGrayScaleBeforeLUT = True Then WiaPPP2.GrayScale(l_Bmp)

            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(l_Bmp, ApplyBasicBlurBeforeLUT)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurGaussianFast(ApplyGaussianBlurBeforeLUT, l_Bmp)
            ' HSL runs if any of the three values is nonzero. For example, (0,0,5) still triggers
            ' a full HSL pass with zero hue and saturation shifts.
            If (ApplyHueBeforeLUT <> 0) Or (ApplySatBeforeLUT <> 0) Or (ApplyLumBeforeLUT <> 0) Then WiaPPP2.ApplayHSL(l_Bmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)

            WiaPPP2.ApplayRgb3Lut(l_Bmp, R_Ptr, G_Ptr, B_Ptr)

            If (ApplyHueAfterLUT <> 0) Or (ApplySatAfterLUT <> 0) Or (ApplyLumAfterLUT <> 0) Then WiaPPP2.ApplayHSL(l_Bmp, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)

        Else

            ' The same sequence then runs on a copy, which is blended back through the mask below.
            TMPBMP1 = l_Bmp.Clone 'DEBUG TEMP

            If ApplyGrayScaleBeforeLUT = True Then WiaPPP2.GrayScale(TMPBMP1)

            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(TMPBMP1, ApplyBasicBlurBeforeLUT)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurGaussianFast(ApplyGaussianBlurBeforeLUT, TMPBMP1)
            If (ApplyHueBeforeLUT <> 0) Or (ApplySatBeforeLUT <> 0) Or (ApplyLumBeforeLUT <> 0) Then WiaPPP2.ApplayHSL(TMPBMP1, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)

            WiaPPP2.ApplayRgb3Lut(TMPBMP1, R_Ptr, G_Ptr, B_Ptr)

            If (ApplyHueAfterLUT <> 0) Or (ApplySatAfterLUT <> 0) Or (ApplyLumAfterLUT <> 0) Then WiaPPP2.ApplayHSL(TMPBMP1, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)

            ' The default white mask and the offset handling here work the same way as in the
            ' raster-effect function above.
            If l_Msk Is Nothing Then l_Msk = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TMPBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TMPBMP1.Width, TMPBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TMPBMP1.Dispose() : TMPBMP1 = Nothing
        End If
        ' The handles are released only after the last native call that used R_Ptr, G_Ptr and
        ' B_Ptr. Freeing them earlier would leave those pointers aimed at memory the collector may
        ' move.
        hR.Free() : hG.Free() : hB.Free()
        WiaPPP2 = Nothing
        ' The returned structure holds references to the caller's own arrays, not copies.
        With ApplyRGBLutToBitmap_15102014
            .RLUT_tbl = Rlut
            .GLUT_tbl = Glut
            .BLUT_tbl = Blut
        End With
    End Function

    ''' <summary>
    ''' Builds a grayscale, optionally posterized and contrast-adjusted copy of the image. It then
    ''' overlays that copy on the color image, with EffectLevel passed into ApplyImageOverlay.
    ''' </summary>
    Public Function ApplyFadeToGray_15102014(ByRef l_Bmp As Bitmap, Optional ByVal EffectLevel As Integer = 128, Optional ByVal EffectIntensity As Integer = 50, Optional ByVal EffectTH As Integer = 8, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TmpBMP1 As Bitmap, TmpBMP2 As Bitmap, TmpBMP3 As Bitmap
        Dim tmp_ModafX As Long, tmp_ModafY As Long

        ' The inputs are clamped first. EffectLevel is kept to 0–255, EffectIntensity to 0–100 and
        ' EffectTH to 1–8. For example, EffectTH = 20 becomes 8, which skips posterizing.
        EffectLevel = LimitValue(EffectLevel, 0, 255)
        EffectIntensity = LimitValue(EffectIntensity, 0, 100)
        EffectTH = LimitValue(EffectTH, 1, 8)

        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            TmpBMP1 = DirectCast(l_Bmp.Clone, Bitmap)
            ApplyGrayscale(TmpBMP1) 'Grayscale
            If EffectTH < 8 Then ApplyPosterize(TmpBMP1, EffectTH, EffectTH, EffectTH) 'Tones
            ' Intensity is centered on 50, and the shifted value becomes brightness with its sign
            ' flipped and contrast as is. For example, 70 gives 20, which calls brightness -20 and
            ' contrast +20. A value of 30 gives brightness +20 and contrast -20. Exactly 50 skips
            ' the call.
            EffectIntensity = EffectIntensity - 50
            If EffectIntensity <> 0 Then ApplyBrightnessContrast(TmpBMP1, -EffectIntensity, EffectIntensity) 'B/C
            ' The processed gray copy is overlaid directly onto l_Bmp. TmpBMP1 is not disposed on
            ' this path.
            ApplyImageOverlay(l_Bmp, TmpBMP1, Nothing, 0, 0, , , , , EffectLevel, 1)

        Else

            ' Two clones are used. TmpBMP3 becomes the gray layer, and TmpBMP2 receives the
            ' color-plus-gray overlay. TmpBMP2 is then masked back into l_Bmp, so l_Bmp is not
            ' changed until the final blit.
            TmpBMP2 = DirectCast(l_Bmp.Clone, Bitmap)
            TmpBMP3 = DirectCast(l_Bmp.Clone, Bitmap)

            ApplyGrayscale(TmpBMP3) 'Grayscale
            If EffectTH < 8 Then ApplyPosterize(TmpBMP3, EffectTH, EffectTH, EffectTH) 'Tones
            EffectIntensity = EffectIntensity - 50
            If EffectIntensity <> 0 Then ApplyBrightnessContrast(TmpBMP3, -EffectIntensity, EffectIntensity) 'B/C

            ApplyImageOverlay(TmpBMP2, TmpBMP3, Nothing, 0, 0, , , , , EffectLevel, 1)

            ' A missing mask becomes a white full-size mask returned through l_Msk. Negative
            ' offsets are shifted onto the image side, as in the functions above.
            If l_Msk Is Nothing Then l_Msk = New Bitmap(TmpBMP2.Width, TmpBMP2.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBMP2, l_Msk, tmp_ModafX, tmp_ModafY, TmpBMP2.Width, TmpBMP2.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TmpBMP2.Dispose() : TmpBMP2 = Nothing

        End If
        WiaPPP2 = Nothing

    End Function

    ''' <summary>
    ''' Runs a convolution of size fw by fh, using the kernel in fmatrix together with k and bias.
    ''' The kernel array is pinned because AppalyFilter reads it through Ptr1.
    ''' </summary>
    Public Function ApplyFilterToBitmap_15102014(ByRef l_Bmp As Bitmap, ByVal fw As Integer, ByVal fh As Integer, ByRef fmatrix() As Single, ByVal k As Single, ByVal bias As Single, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TmpBMP1 As Bitmap
        Dim hMatrix As GCHandle = GCHandle.Alloc(fmatrix, GCHandleType.Pinned)
        Dim Ptr1 As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(fmatrix, 0)
        Dim tmp_ModafX As Long, tmp_ModafY As Long

        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' A convolution reads neighboring pixels, so it writes into a separate destination
            ' bitmap rather than over its own source. On this path that destination is a clone.
            TmpBMP1 = DirectCast(l_Bmp.Clone, Bitmap)
            WiaPPP2.AppalyFilter(l_Bmp, TmpBMP1, fw, fh, Ptr1, k, bias)
            ' Because l_Bmp is ByRef, the caller now holds the filtered bitmap, and the bitmap
            ' passed in is no longer referenced by the caller's variable. That earlier bitmap is
            ' not disposed here.
            l_Bmp = TmpBMP1
        Else
            ' On the masked path the destination is a blank bitmap with the same size and pixel
            ' format. The unfiltered l_Bmp remains as the base for blending.
            TmpBMP1 = New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
            WiaPPP2.AppalyFilter(l_Bmp, TmpBMP1, fw, fh, Ptr1, k, bias)

            If l_Msk Is Nothing Then l_Msk = New Bitmap(TmpBMP1.Width, TmpBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TmpBMP1.Width, TmpBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TmpBMP1.Dispose() : TmpBMP1 = Nothing
        End If
        ' The kernel is released only after the one native filter call on either path.
        hMatrix.Free()
        WiaPPP2 = Nothing
    End Function

    ''' <summary>
    ''' Box blur with the level clamped to 1–1000 and then raised by 2 before the call. For example,
    ''' level 1 calls BlurNormalFast with 3, and level 1000 calls it with 1002.
    ''' </summary>
    Public Function ApplyRasterBlur_15102014(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TMPBMP1 As Bitmap
        Dim tmp_ModafX As Long, tmp_ModafY As Long

        If BlurLevel < 1 Then BlurLevel = 1
        If BlurLevel > 1000 Then BlurLevel = 1000
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' BlurNormalFast takes the bitmap first and the level second. BlurGaussianFast in the
            ' next function takes them the other way round.
            BlurNormalFast(l_Bmp, BlurLevel + 2)
        Else

            TMPBMP1 = l_Bmp.Clone 'DEBUG TEMP
            BlurNormalFast(TMPBMP1, BlurLevel + 2)

            ' The masked path blends the blurred copy back using the same default-mask and offset
            ' rules as the other functions.
            If l_Msk Is Nothing Then l_Msk = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TMPBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TMPBMP1.Width, TMPBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TMPBMP1.Dispose() : TMPBMP1 = Nothing
        End If
        WiaPPP2 = Nothing
    End Function

    ''' <summary>
    ''' Gaussian blur with the same clamp and the same +2 shift as the box blur. For example, level
    ''' 10 calls BlurGaussianFast with 12.
    ''' </summary>
    Public Function ApplyRasterGaussian_15102014(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TMPBMP1 As Bitmap
        Dim tmp_ModafX As Long, tmp_ModafY As Long

        If BlurLevel < 1 Then BlurLevel = 1
        If BlurLevel > 1000 Then BlurLevel = 1000
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            BlurGaussianFast(BlurLevel + 2, l_Bmp)
        Else

            TMPBMP1 = l_Bmp.Clone 'DEBUG TEMP
            ' The blur runs on a clone so that l_Bmp keeps its unblurred pixels for the masked
            ' blend.
            BlurGaussianFast(BlurLevel + 2, TMPBMP1)

            If l_Msk Is Nothing Then l_Msk = New Bitmap(TMPBMP1.Width, TMPBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TMPBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TMPBMP1.Width, TMPBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TMPBMP1.Dispose() : TMPBMP1 = Nothing
        End If
        WiaPPP2 = Nothing
    End Function

    ''' <summary>
    ''' Sharpening with the level clamped to 1–100 and the harshness clamped to 1–30.
    ''' </summary>
    Public Function ApplyRasterSharp_Standard_15102014(ByRef l_Bmp As Bitmap, ByVal SharpLevel As Integer, Optional ByVal Harshness As Integer = 2, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        SharpLevel = LimitValue(SharpLevel, 1, 100)
        Harshness = LimitValue(Harshness, 1, 30)
        ' The window width is always odd, so it has a center pixel. For example, harshness 2 gives
        ' 5, and harshness 30 gives 61.
        Dim SharpSqure As Integer = (Harshness * 2) + 1
        ' The level is inverted before the call. User level 1 becomes 101 and level 100 becomes 2,
        ' so a stronger requested sharpening passes a smaller number to SharpNormalFast.
        SharpLevel = 102 - SharpLevel
        Dim WiaPPP2 As New BelviVex.ClassBitmapFunctions1
        Dim TmpBMP1 As Bitmap
        Dim tmp_ModafX As Long, tmp_ModafY As Long
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            SharpNormalFast(l_Bmp, SharpLevel, SharpSqure)

        Else
            ' The masked path sharpens a clone, then composites it through the mask at the
            ' requested blend mode and opacity.
            TmpBMP1 = DirectCast(l_Bmp.Clone, Bitmap)
            SharpNormalFast(TmpBMP1, SharpLevel, SharpSqure)

            If l_Msk Is Nothing Then l_Msk = New Bitmap(TmpBMP1.Width, TmpBMP1.Height, Imaging.PixelFormat.Format24bppRgb) : ClsBmp(l_Msk, Color.White)
            tmp_ModafX = 0 : tmp_ModafY = 0
            If Msk_X < 0 Then tmp_ModafX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then tmp_ModafY = Math.Abs(Msk_Y) : Msk_Y = 0
            ' The blend-back call is identical to the other functions in this module: l_Bmp is
            ' both destination arguments, the offsets are shifted for negative mask positions, and
            ' the blend mode is converted by GET_BlendModePOS24_API_VALUE.
            WiaPPP2.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpBMP1, l_Msk, tmp_ModafX, tmp_ModafY, TmpBMP1.Width, TmpBMP1.Height, tmp_ModafX, tmp_ModafY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            TmpBMP1.Dispose() : TmpBMP1 = Nothing
        End If
        WiaPPP2 = Nothing
    End Function

End Module
