' Applies sharpening, matrix transforms, IEvolution-based filters, noise reduction and edge
' detection to a bitmap in place. The three masked routines share one pattern. With no mask,
' normal blend and opacity 255, they filter l_Bmp directly. Otherwise they filter a clone, create
' a white-cleared 24bpp mask if none was given, and turn negative mask offsets into start offsets.
' They then composite the clone back into l_Bmp with PosAlphaMaskBlt24_WithZoom, using the native
' blend code from GET_BlendModePOS24_API_VALUE. Noise reduction uses the same blit, with an edge
' map built from the image as its mask.
Imports System.Runtime.InteropServices
Imports BelviVex
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Partial Public Module MdlBitmapFunctions

#Region "SHARP RELATED FUNCTIONS"
    ''' <summary>
    ''' Sharpens l_Bmp in place with the chosen algorithm, either directly or through a mask and
    ''' blend. The declared RGBLut result is never assigned, so callers get Nothing.
    ''' </summary>
    Public Function ApplyRasterSharp_Special_15102014(ByRef l_Bmp As Bitmap, _
                                            Optional ByVal SpecialSharpAlgorithm As SharpSpecialAlgorithm = SharpSpecialAlgorithm.UnSharpMask, _
                                            Optional ByVal Level As Integer = 60, _
                                            Optional ByVal FilterSize As Integer = 60, _
                                            Optional ByVal FilterTH As Integer = 10, _
                                            Optional ByRef l_Msk As Bitmap = Nothing, _
                                            Optional ByVal Msk_X As Long = 0, _
                                            Optional ByVal Msk_Y As Long = 0, _
                                            Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                            Optional ByVal Opacity As Long = 255, _
                                            Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim Ka As New ClassBitmapFunctions1()
        ' UnsharpMask alone receives this inverted level; the other algorithms get Level as given.
        ' For example, Level 60 becomes 42, Level 100 becomes 2 and Level 2 becomes 100, so a
        ' higher Level passes a smaller number.
        Dim E_Level As Integer = 102 - Level

        ' Fast path. It is taken only when there is no mask, no special blend and full opacity;
        ' because the blit is not needed, l_Bmp is filtered directly and no clone is made.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And _
           Opacity = 255 Then

            ' Each algorithm writes into the bitmap it receives. A value not listed here leaves
            ' l_Bmp unchanged.
            Select Case SpecialSharpAlgorithm
                Case SharpSpecialAlgorithm.UnSharpMask
                    UnsharpMask(l_Bmp, E_Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.SuperSharp
                    SuperSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.MacroSharp
                    MacroSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.ColorSharp
                    ColorSharp(l_Bmp, Level, FilterSize, FilterTH)
            End Select
            ' Ka is only needed by the blend step below, so the fast path drops it and leaves
            ' before any cloning.
            Ka = Nothing
            Exit Function
        End If

        'Multi layer sharping
        Dim L_NewBmp As Bitmap = l_Bmp.Clone
        ' Filters a clone so that l_Bmp keeps its original pixels; the blit then mixes the
        ' original with the sharpened copy under the mask.
        Select Case SpecialSharpAlgorithm
            Case SharpSpecialAlgorithm.UnSharpMask
                UnsharpMask(L_NewBmp, _
                            E_Level, _
                            FilterSize, _
                            FilterTH)
            Case SharpSpecialAlgorithm.SuperSharp
                SuperSharp(L_NewBmp, _
                            Level, _
                            FilterSize, _
                            FilterTH)
            Case SharpSpecialAlgorithm.MacroSharp
                MacroSharp(L_NewBmp, _
                            Level, _
                            FilterSize, _
                            FilterTH)
            Case SharpSpecialAlgorithm.ColorSharp
                ColorSharp(L_NewBmp, _
                            Level, _
                            FilterSize, _
                            FilterTH)
        End Select

        ' l_Msk is ByRef, so a mask created here is handed back to the caller and stays alive
        ' after the call.
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(L_NewBmp.Width, _
                               L_NewBmp.Height, _
                               PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If

        Dim l_Zx As Long = 0
        Dim l_Zy As Long = 0

        ' A negative mask offset moves the start of the image area instead. For example, Msk_X =
        ' -10 gives l_Zx = 10 and Msk_X = 0, so the blit begins 10 pixels into both bitmaps while
        ' the mask begins at its own column 0.
        If Msk_X < 0 Then
            l_Zx = Math.Abs(Msk_X)
            Msk_X = 0
        End If

        If Msk_Y < 0 Then
            l_Zy = Math.Abs(Msk_Y)
            Msk_Y = 0
        End If

        ' l_Bmp is passed as both of the first two bitmaps and the sharpened clone as the third,
        ' so the composite lands back in l_Bmp. The size is taken from the clone, which matches
        ' l_Bmp because it was cloned from it.
        Ka.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, L_NewBmp, l_Msk, _
                                      l_Zx, _
                                      l_Zy, _
                                      L_NewBmp.Width, _
                                      L_NewBmp.Height, _
                                      l_Zx, _
                                      l_Zy, _
                                      Msk_X, _
                                      Msk_Y, _
                                      GET_BlendModePOS24_API_VALUE(BlendMode), _
                                      0, _
                                      0, _
                                      Opacity, 0)

        ' The clone is released only after the blit has read it.
        L_NewBmp.Dispose()
        L_NewBmp = Nothing
        Ka = Nothing
    End Function
#End Region

#Region "Canvas RELATED FUNCTIONS"
    ''' <summary>
    ''' Remaps l_Bmp through two per-pixel source-coordinate arrays in native code, optionally
    ''' blending the result over the original through a mask.
    ''' </summary>
    Private Function RenderTransformMatrix_15102014(ByRef l_Bmp As Bitmap, _
                                                      ByRef TransformMatrix_xSrc(,) As Single, _
                                                      ByRef TransformMatrix_ySrc(,) As Single, _
                                                      Optional ByRef l_Msk As Bitmap = Nothing, _
                                                      Optional ByVal Msk_X As Long = 0, _
                                                      Optional ByVal Msk_Y As Long = 0, _
                                                      Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                                      Optional ByVal Opacity As Long = 255, _
                                                      Optional ByVal AsbZoom As Integer = 1, _
                                                      Optional ByVal TransformationHighQualityEnabled As Integer = 0)

        Dim Ka As New ClassBitmapFunctions1()
        ' The arrays are pinned so the garbage collector cannot move them while native code reads
        ' them through the raw pointers below. The handles stay pinned until the Free calls at the
        ' end.
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned), hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        ' Element 0 is the start of the whole array block, because the CLR stores a
        ' two-dimensional array's elements contiguously.
        Dim TransformMatrix_xSrcPTR As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim TransformMatrix_ySrcPTR As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And _
           Opacity = 255 Then
            ' On the fast path the untouched clone is the render source. l_Bmp is cleared first so
            ' the render writes into a blank canvas rather than over the old image.
            Dim L_TmpCanvas As Bitmap = l_Bmp.Clone
            BCls(l_Bmp)
            Ka.Matrix_RenderToOutputBMP(L_TmpCanvas, l_Bmp, _
                                        TransformMatrix_xSrcPTR, _
                                        TransformMatrix_ySrcPTR, _
                                        l_Bmp.Width, _
                                        l_Bmp.Height, _
                                        TransformationHighQualityEnabled)
            L_TmpCanvas.Dispose()
            L_TmpCanvas = Nothing
        Else
            Dim L_TmpCanvas As Bitmap = l_Bmp.Clone

            ' Here the roles swap: l_Bmp stays intact as the render source, and the cleared clone
            ' receives the transformed image for blending.
            BCls(L_TmpCanvas)
            Ka.Matrix_RenderToOutputBMP(l_Bmp, L_TmpCanvas, _
                                        TransformMatrix_xSrcPTR, _
                                        TransformMatrix_ySrcPTR, _
                                        l_Bmp.Width, _
                                        l_Bmp.Height, _
                                        TransformationHighQualityEnabled)
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(L_TmpCanvas.Width, _
                                   L_TmpCanvas.Height, _
                                   PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If

            Dim l_Zx As Long = 0
            Dim l_Zy As Long = 0

            If Msk_X < 0 Then
                l_Zx = Math.Abs(Msk_X)
                Msk_X = 0
            End If

            If Msk_Y < 0 Then
                l_Zy = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If

            ' Blends the transformed canvas over the untransformed l_Bmp. Areas the mask or
            ' opacity hold back keep their original, untransformed pixels.
            Ka.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, L_TmpCanvas, l_Msk, _
                                          l_Zx, _
                                          l_Zy, _
                                          L_TmpCanvas.Width, _
                                          L_TmpCanvas.Height, _
                                          l_Zx, _
                                          l_Zy, _
                                          Msk_X, _
                                          Msk_Y, _
                                          GET_BlendModePOS24_API_VALUE(BlendMode), _
                                          0, _
                                          0, _
                                          Opacity, 0)

            L_TmpCanvas.Dispose()
            L_TmpCanvas = Nothing
        End If
        ' Both pins are released only after the native render has finished reading the arrays.
        hXSrc.Free() : hYSrc.Free()
        Ka = Nothing
    End Function
#End Region

#Region "IEvolution Filters on Image Area related functions"
    ''' <summary>
    ''' Runs one IEvolution-based adjustment, selected by RasterAction, on l_Bmp, directly or
    ''' through a mask. Parm1 to Parm6 are positional: HSV and the custom black-and-white conversion
    ''' read three, the saturation and luminance adjustment reads two, and temperature and the
    ''' custom colour number read one.
    ''' </summary>
    Private Function ApplyIERelatedRasterEffectToBitmap_15102014(ByVal RasterAction As CtlPPPImager.RasterActionType, _
                                                   ByRef l_Bmp As Bitmap, _
                                                   Optional ByRef l_Msk As Bitmap = Nothing, _
                                                   Optional ByVal Msk_X As Long = 0, _
                                                   Optional ByVal Msk_Y As Long = 0, _
                                                   Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                                   Optional ByVal Opacity As Long = 255, _
                                                   Optional ByVal AsbZoom As Integer = 1, _
                                                   Optional ByVal Parm1 As Double = 0, _
                                                   Optional ByVal Parm2 As Double = 0, _
                                                   Optional ByVal Parm3 As Double = 0, _
                                                   Optional ByVal Parm4 As Double = 0, _
                                                   Optional ByVal Parm5 As Double = 0, _
                                                   Optional ByVal Parm6 As Double = 0, _
                                                   Optional ByVal AdditionalAdvancedParams As Object = Nothing)

        Dim Kb As New ClassBitmapFunctions1()
        ' Same fast-path test as in the sharpen routine: without a mask or a blend change, the
        ' effect is applied to l_Bmp itself.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And _
  Opacity = 255 Then
            ' A RasterAction not listed leaves the bitmap unchanged.
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.HSV
                    MdlIEvolutionRelateds1.ApplyIEvHSV(l_Bmp, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.HistogramView
                    MdlIEvolutionRelateds1.ApplyIEvHistogram(l_Bmp)
                Case CtlPPPImager.RasterActionType.HistogramAutoEqualize
                    MdlIEvolutionRelateds1.ApplyIEvHistogramAutoEqualize(l_Bmp)
                Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                    MdlIEvolutionRelateds1.ApplyIEvHistogramLumSat(l_Bmp, Parm1, Parm2)
                Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                    MdlIEvolutionRelateds1.ApplyIEvAdjustTemperature(l_Bmp, Parm1)
                Case CtlPPPImager.RasterActionType.IEAutoWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoWhiteBalance(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld
                    MdlIEvolutionRelateds1.ApplyIEvWhiteBalanceGrayWorld(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoBlackWhiteBalance(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(l_Bmp, _
                                                                    Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(l_Bmp, Parm1)
                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(l_Bmp)
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    ' With no extra object the area is simply cleared. A Cls2010Styles instance
                    ' instead paints its style over the full bitmap, fitted to its size. Any other
                    ' object type falls back to a plain clear.
                    If AdditionalAdvancedParams Is Nothing Then
                        Kb.ClearBitmap(l_Bmp)
                    Else
                        If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                            CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(l_Bmp, _
                                                                                                        0, 0, l_Bmp.Width, l_Bmp.Height, _
                                                                                                        CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, _
                                                                                                        False, False, False, _
                                                                                                        0, -1, -1, InterpolationMode.Default)
                        Else
                            Kb.ClearBitmap(l_Bmp)
                        End If

                    End If
            End Select
        Else
            ' The masked path runs the same dispatch on a clone. A RasterAction not handled still
            ' gets blended, but the clone is identical to l_Bmp, so the image does not change.
            Dim L_NewBmp As Bitmap = l_Bmp.Clone
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.HSV
                    MdlIEvolutionRelateds1.ApplyIEvHSV(L_NewBmp, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.HistogramView
                    MdlIEvolutionRelateds1.ApplyIEvHistogram(L_NewBmp)
                Case CtlPPPImager.RasterActionType.HistogramAutoEqualize
                    MdlIEvolutionRelateds1.ApplyIEvHistogramAutoEqualize(L_NewBmp)
                Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                    MdlIEvolutionRelateds1.ApplyIEvHistogramLumSat(L_NewBmp, Parm1, Parm2)
                Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                    MdlIEvolutionRelateds1.ApplyIEvAdjustTemperature(L_NewBmp, Parm1)
                Case CtlPPPImager.RasterActionType.IEAutoWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoWhiteBalance(L_NewBmp)
                Case CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld
                    MdlIEvolutionRelateds1.ApplyIEvWhiteBalanceGrayWorld(L_NewBmp)
                Case CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoBlackWhiteBalance(L_NewBmp)
                Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(L_NewBmp, _
                                                                   Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(L_NewBmp, Parm1)
                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(L_NewBmp)
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If AdditionalAdvancedParams Is Nothing Then
                        Kb.ClearBitmap(L_NewBmp)
                    Else
                        If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                            CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(L_NewBmp, _
                                                                                                        0, 0, L_NewBmp.Width, L_NewBmp.Height, _
                                                                                                        CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, _
                                                                                                        False, False, False, _
                                                                                                        0, -1, -1, InterpolationMode.Default)
                        Else
                            Kb.ClearBitmap(L_NewBmp)
                        End If

                    End If
            End Select

            ' The created mask is returned through the ByRef parameter, as in the sharpen routine.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(L_NewBmp.Width, _
                                   L_NewBmp.Height, _
                                   PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If

            Dim l_Zx As Long = 0
            Dim l_Zy As Long = 0

            If Msk_X < 0 Then
                l_Zx = Math.Abs(Msk_X)
                Msk_X = 0
            End If

            If Msk_Y < 0 Then
                l_Zy = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If

            ' Composites the adjusted clone into l_Bmp with the caller's blend mode and opacity,
            ' offset by the values computed above.
            Kb.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, L_NewBmp, l_Msk, _
                                          l_Zx, _
                                          l_Zy, _
                                          L_NewBmp.Width, _
                                          L_NewBmp.Height, _
                                          l_Zx, _
                                          l_Zy, _
                                          Msk_X, _
                                          Msk_Y, _
                                          GET_BlendModePOS24_API_VALUE(BlendMode), _
                                          0, _
                                          0, _
                                          Opacity, 0)

            L_NewBmp.Dispose()
            L_NewBmp = Nothing
        End If
        Kb = Nothing
    End Function

#End Region

#Region "NOISE REDUCTION"
    ''' <summary>
    ''' Removes noise from l_Bmp with the chosen strategy. In the median calls the second bitmap
    ''' receives the result, so the first one must be a separate copy of the image.
    ''' </summary>
    Private Function ReduceNoise(ByRef l_Bmp As Bitmap, _
                                 Optional ByVal ReduceAlgorithm As PPPNoiseReduceAlgorithm = PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, _
                                 Optional ByVal WindowsSize As Integer = 3, _
                                 Optional ByVal MinTH As Integer = 255, _
                                 Optional ByVal HighTH As Integer = 255, _
                                 Optional ByVal InnerContour As Integer = 5, _
                                 Optional ByVal OuterContour As Integer = 3)

        Dim Kb As New ClassBitmapFunctions1()
        Select Case ReduceAlgorithm
            ' Builds an edge mask from a grayscale copy. Its blurred copy is added back into it,
            ' which widens the band the mask covers around each edge.
            Case PPPNoiseReduceAlgorithm.DirectReduce_Auto1
                Dim L_ContourBmp As Bitmap = l_Bmp.Clone
                Kb.GrayScale(L_ContourBmp)
                EdgeDetectFast(L_ContourBmp, 5, Nothing, True, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                Dim L_BlurrCanvas As Bitmap = L_ContourBmp.Clone
                BlurNormalFast(L_BlurrCanvas, 7, Nothing, ChannelMask.All_Channels)
                Kb.AddBitmaps(L_ContourBmp, L_BlurrCanvas)
                Dim Med_Bmp As Bitmap = l_Bmp.Clone
                ' Writes a thresholded 5x5 median of l_Bmp into Med_Bmp. The mask blit then copies
                ' median pixels into l_Bmp only where the contour map lets them through.
                Kb.AppalyMedianFilterWithTH(l_Bmp, Med_Bmp, _
                                            5, _
                                            5, 40, 40)
                ' This call passes fewer arguments than the blend calls above. Blend code, opacity
                ' and the remaining parameters are fixed at zero or left at their defaults, not
                ' taken from the caller.
                Kb.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, Med_Bmp, L_ContourBmp, _
                0, 0, l_Bmp.Width, l_Bmp.Height, _
                0, 0, 0, 0, _
                0, 0, 0)
                Med_Bmp.Dispose()
                L_BlurrCanvas.Dispose()
                L_ContourBmp.Dispose()

            ' Applies a morphological opening to a copy, then writes a 3x3 median of that opened
            ' copy into l_Bmp.
            Case PPPNoiseReduceAlgorithm.DirectReduce_AutoSuper1
                Dim L_BckCanvas As Bitmap = l_Bmp.Clone
                MdlIEvolutionRelateds1.IEvMorhpingFilter(L_BckCanvas, IEMorhpingFilterType.Filter_Opening, 1)
                Kb.AppalyMedianFilter(L_BckCanvas, l_Bmp, 3, 3)
                L_BckCanvas.Dispose()

            Case PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian
                Dim L_BckCanvas As Bitmap = l_Bmp.Clone
                ' When both thresholds are at their default 255, the plain median is used; any
                ' other value switches to the thresholded variant.
                If MinTH = 255 And HighTH = 255 Then
                    Kb.AppalyMedianFilter(L_BckCanvas, l_Bmp, WindowsSize, WindowsSize)
                Else
                    Kb.AppalyMedianFilterWithTH(L_BckCanvas, l_Bmp, _
                                                WindowsSize, WindowsSize, MinTH, HighTH)
                End If
                L_BckCanvas.Dispose()


            ' Unlike Auto1, the caller controls the mask width. An inline edge map of size
            ' InnerContour and an outer edge map of size OuterContour are combined into a single
            ' mask.
            Case PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian
                Dim L_ContourBmp As Bitmap = l_Bmp.Clone
                Kb.GrayScale(L_ContourBmp)
                EdgeDetectFast(L_ContourBmp, InnerContour, Nothing, True, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                Dim L_ContourBmp2 As Bitmap = l_Bmp.Clone
                Kb.GrayScale(L_ContourBmp2)
                EdgeDetectFast(L_ContourBmp2, OuterContour, Nothing, False, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)

                Kb.AddBitmaps(L_ContourBmp, L_ContourBmp2)
                Dim L_BckCanvas As Bitmap = l_Bmp.Clone
                If MinTH = 255 And HighTH = 255 Then
                    ' The median goes into the copy, and l_Bmp stays the source. The blit below
                    ' then takes filtered pixels only along the combined contours.
                    Kb.AppalyMedianFilter(l_Bmp, L_BckCanvas, WindowsSize, WindowsSize)
                Else
                    Kb.AppalyMedianFilterWithTH(l_Bmp, L_BckCanvas, _
                                                WindowsSize, WindowsSize, MinTH, HighTH)
                End If

                Kb.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, L_BckCanvas, L_ContourBmp, _
                0, 0, l_Bmp.Width, l_Bmp.Height, _
                0, 0, 0, 0, _
                0, 0, 0)
                ' The three temporary bitmaps are disposed only after the blit, which reads the
                ' copy and the contour mask.
                L_BckCanvas.Dispose()
                L_ContourBmp2.Dispose()
                L_ContourBmp.Dispose()

        End Select

        Kb = Nothing
    End Function
#End Region

#Region "PPP EDGES DETECTION"
    ''' <summary>
    ''' Replaces l_Bmp with its edge map. Only horizontal, only vertical, or all edges are kept,
    ''' depending on DMode.
    ''' </summary>
    Public Function PPPCassicEdgesDetection(ByRef l_Bmp As Bitmap, _
                                             Optional ByVal DMode As PPPClassicEdgesDetectionMode = PPPClassicEdgesDetectionMode.AllEdges, _
                                             Optional ByVal FilterSize As Integer = 3, _
                                             Optional ByVal InlineContour As Boolean = False)

        Select Case DMode
            Case PPPClassicEdgesDetectionMode.AllEdges
                EdgeDetectFast(l_Bmp, FilterSize, Nothing, InlineContour, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
            Case PPPClassicEdgesDetectionMode.HorizontalEdges
                EdgeDetectHORIZONTALFast(l_Bmp, FilterSize, Nothing, InlineContour)
            Case PPPClassicEdgesDetectionMode.VerticalEdges
                ' Vertical edges reuse the horizontal detector. The image is rotated 90 degrees,
                ' which swaps width and height, then rotated 270 more to return to its first
                ' orientation, so the output lines up with the input.
                l_Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                EdgeDetectHORIZONTALFast(l_Bmp, FilterSize, Nothing, InlineContour)
                l_Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

        End Select
    End Function
#End Region

    ''' <summary>
    ''' Converts a VObj_BlendMode to the numeric code the native blit expects. Values 0 to 2 pass
    ''' through unchanged, and higher values move up by 2: for example, 3 becomes 5 and 4 becomes 6.
    ''' The codes 3 and 4 are therefore never produced.
    ''' </summary>
    Public Function GET_BlendModePOS24_API_VALUE(ByVal BlendMode As VObj_BlendMode) As Long
        Dim l_Zval As Long
        If BlendMode <= 2 Then
            l_Zval = BlendMode
        Else
            l_Zval = BlendMode + 2
        End If
        GET_BlendModePOS24_API_VALUE = l_Zval
    End Function

End Module
