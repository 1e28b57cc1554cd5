' Routes one raster operation, chosen by RasterAction, to the matching routine in
' MdlBitmapFunctions and returns the lookup table that some of those routines produce. Every
' branch passes the same trailing arguments: the target bitmap, the optional mask, the xDes/yDes
' offset, the blend mode, an opacity and a fixed quality value. The control keeps no state between
' calls. The generic Param1–Param6, ExtraModeParam1–3 and ExtraHQParam values mean different
' things in each branch, and many branches rescale, reorder or replace them with preset numbers
' before the call.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The bitmap is handed to the chosen routine and changed by it, so the function's own result
    ''' is only the lut that branch assigned. Parameters a branch does not pass have no effect for
    ''' that action. AdditionalAdvancedParams is typed Object and is only used by branches that
    ''' first test it for a specific class.
    ''' </summary>
    Public Function ApplyRasterAction(ByRef l_Pic As System.Drawing.Bitmap, _
                               Optional ByRef l_Msk As System.Drawing.Bitmap = Nothing, _
                               Optional ByVal xDes As Long = 0, _
                               Optional ByVal yDes As Long = 0, _
                               Optional ByVal RasterAction As RasterActionType = RasterActionType.RGB, _
                               Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                               Optional ByVal OutputOpacity As Integer = 255, _
                               Optional ByVal PreviewMode As Boolean = False, _
                               Optional ByVal Param1 As Double = 0, _
                               Optional ByVal Param2 As Double = 0, _
                               Optional ByVal Param3 As Double = 0, _
                               Optional ByVal Param4 As Double = 0, _
                               Optional ByVal Param5 As Double = 0, _
                               Optional ByVal Param6 As Double = 0, _
                               Optional ByVal AdditionalAdvancedParams As Object = Nothing, _
                               Optional ByVal ExtraModeParam1 As Double = 0, _
                               Optional ByVal ExtraModeParam2 As Double = 0, _
                               Optional ByVal ExtraModeParam3 As Double = 0, _
                               Optional ByVal ExtraHQParam As Double = 0) As MdlBitmapFunctions.RGBLut
        ' With no bitmap the function leaves before any branch runs, so the caller gets the
        ' default RGBLut value, the same result as the branches that produce no lut.
        If l_Pic Is Nothing Then Exit Function

        ' Only branches written as "QuickLut = ..." assign this. Every other branch, including the
        ' empty ones, leaves it at its default, and that default is what the function then
        ' returns.
        Dim QuickLut As MdlBitmapFunctions.RGBLut

        ' Fixed at 1 and passed as the last argument of every call below, so every routine
        ' receives the same quality value whatever the other arguments are.
        Dim LQPreview As Integer = 1

        ' Each case maps the generic parameters onto the called routine's own argument order, so
        ' the same ParamN can mean different things from one case to the next.
        Select Case RasterAction
            Case RasterActionType.BrightnessContrast
                ' Param1 and Param2 go through in order. Like the other lut-returning branches,
                ' the table is kept as the function result.
                QuickLut = MdlBitmapFunctions.ApplyBrightnessContrast(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.AutoBrightness
                ' The auto branches take no tuning values and pass only the shared trailing
                ' arguments.
                Call MdlBitmapFunctions.ApplyAutoBrightness(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.AutoContrast
                Call MdlBitmapFunctions.ApplyAutoContrast(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.AutoCorrectDarkPicture
                Call MdlBitmapFunctions.ApplyAutoCorrectDarkPicture(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.AutoWhiteBalance
                Call MdlBitmapFunctions.ApplyAutoWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEAutoWhiteBalance ' In alcuni casi "Auto WhiteBalance" non converge, provo quindi ad inserirle in "OR" sperando sia + efficace
                Call MdlBitmapFunctions.ApplyIEAutoWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEWhiteBalanceGrayWorld
                Call MdlBitmapFunctions.ApplyIEWhiteBalanceGrayWorld(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEAutoBlackWhiteBalance
                Call MdlBitmapFunctions.ApplyIEAutoBlackWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            ' No call is made, so the bitmap is left as it is and the default lut is returned.
            Case RasterActionType.ManualWhiteBalance

            Case RasterActionType.RGB
                QuickLut = MdlBitmapFunctions.ApplyRGB(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.RGBabs
                QuickLut = MdlBitmapFunctions.ApplyRGBabs(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.ColdWarm
                ' Only Param2 is passed. Param1 has no effect for this action.
                QuickLut = MdlBitmapFunctions.ApplyColdWarm(l_Pic, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.LogStretch
                QuickLut = MdlBitmapFunctions.ApplyLogStretch(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.ExpStretch
                QuickLut = MdlBitmapFunctions.ApplyExpStretch(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Gamma
                QuickLut = MdlBitmapFunctions.ApplyGamma(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.GrayScale
                Call MdlBitmapFunctions.ApplyGrayscale(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.NegativeBitmap
                Call MdlBitmapFunctions.ApplyNegative(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.HSL
                Call MdlBitmapFunctions.ApplyHSL(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)


            Case RasterActionType.HSV
                ' The HSV action goes to the IE routine, while HSL above uses the plain routine.
                ' Both take Param1–Param3 in the same order.
                Call MdlBitmapFunctions.ApplyIEHSV(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.ColorReplace
                ' This branch passes the most inputs: five params, the advanced object, and two
                ' extra mode values before the shared tail.
                Call MdlBitmapFunctions.ApplyColorReplace(l_Pic, Param1, Param2, Param3, Param4, Param5, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEAdjustTemperature ' OK
                Call MdlBitmapFunctions.ApplyIEAdjustTemperature(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEConvertToBWDithered '  OK
                ' The three preset conversion cases share one routine and differ only in the mode.
                ' The two dithered modes pass 0 in both value slots.
                Call MdlBitmapFunctions.ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeDitherOrdered, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEConvertToBWFloydSteinberg '  OK
                Call MdlBitmapFunctions.ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeFloydSteinberg, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEConvertToBWAutoTH
                ' The threshold mode is the only preset conversion given a non-zero first value, a
                ' fixed 128.
                Call MdlBitmapFunctions.ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeThreshold, 128, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.IEConvertToBWCustom
                ' ExtraModeParam1 takes the place of the mode that the three cases above fix.
                ' Param1 and Param2 fill the two value slots.
                Call MdlBitmapFunctions.ApplyIEAutoConvertToBW(l_Pic, ExtraModeParam1, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.IEConvertToCustomColorNum
                '   Reduces the number of colors in the image based on the histogram and cluster analysis method.
                Call MdlBitmapFunctions.ApplyIECustomColorNumber(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.HistogramView
                Call MdlBitmapFunctions.ApplyIEHistogramView(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '   OK

            Case RasterActionType.HistogramAutoEqualize
                Call MdlBitmapFunctions.ApplyIEHistogramAutoEqualize(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.HistogramAdjustsSaturationAndLuminance
                Call MdlBitmapFunctions.ApplyIEHistogramAdjustsSaturationAndLuminance(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) ' OK

            Case RasterActionType.Solarize
                ' The flag is True only when ExtraModeParam3 is exactly 1. A value of 2, for
                ' example, gives False. Metalize below treats any non-zero value as True instead.
                Call MdlBitmapFunctions.ApplySolarize(l_Pic, Param1, Param2, Param3, CBool(IIf(ExtraModeParam3 = 1, True, False)), l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) ' Completata

            Case RasterActionType.Colorize
                ' Param4 is shifted down by 50 before the call, so 50 arrives as 0, 0 as -50 and
                ' 100 as 50.
                QuickLut = MdlBitmapFunctions.ApplyColorize(l_Pic, Param1, Param2, Param3, Param4 - 50, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Xolorize
                QuickLut = MdlBitmapFunctions.ApplyXolorize(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Posterize
                QuickLut = MdlBitmapFunctions.ApplyPosterize(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.FadeToGray
                QuickLut = MdlBitmapFunctions.ApplyFadeToGray(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Metalize
                ' Any non-zero ExtraModeParam3 gives True. For example, 0.5 counts as True here,
                ' but it would count as False for Solarize.
                QuickLut = MdlBitmapFunctions.ApplyMetalize(l_Pic, Param1, Param2, Param3, Param4, Param5, CBool(IIf(ExtraModeParam3 = 0, False, True)), l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.RGBtoBGR
                Call MdlBitmapFunctions.ApplyRGBtoBGR(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) ' OK

            Case RasterActionType.Duotone
                ' A fixed 0 is inserted as the fourth argument, so Param4 and Param5 land in the
                ' fifth and sixth slots.
                QuickLut = MdlBitmapFunctions.ApplyDuotone(l_Pic, Param1, Param2, Param3, 0, Param4, Param5, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) '  OK

            Case RasterActionType.BlackAndWhitePhotograph
                ' Reuses the fade-to-gray routine with its first value forced to 255. The user's
                ' Param1 and Param2 move into the second and third slots, and Param3 is not used.
                QuickLut = MdlBitmapFunctions.ApplyFadeToGray(l_Pic, 255, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview) ' OK

            Case RasterActionType.Sepia
                QuickLut = MdlBitmapFunctions.ApplySepia(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPCustomRasterCurvesSet
                ' Nothing happens unless the advanced object is a ClsPPPCurvesSet. Any other
                ' object, or Nothing, leaves the bitmap untouched.
                If TypeOf (AdditionalAdvancedParams) Is ClsPPPCurvesSet Then
                    Call MdlBitmapFunctions.Apply_ClsPPPCurvesSetFilter_ToImage(l_Pic, AdditionalAdvancedParams, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)
                End If

            Case RasterActionType.Blur_Soften
                ' Soften and Soften More use the same size 3 and differ only in the value put in
                ' the opacity slot, 90 or 200. The caller's OutputOpacity is not passed in either
                ' case.
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, 3, l_Msk, xDes, yDes, OutputBlendMode, 90, LQPreview)

            Case RasterActionType.Blur_SoftenMore
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, 3, l_Msk, xDes, yDes, OutputBlendMode, 200, LQPreview)

            Case RasterActionType.Blur_Light
                ' The fixed blur presets grow in size from 5 to 9 to 15 and keep the caller's
                ' opacity. Blur_Custom passes Param1 in the same slot.
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, 5, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Blur_Medium
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, 9, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Blur_Extreme
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, 15, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Blur_Custom
                Call MdlBitmapFunctions.ApplyRasterBlur(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Blur_Gaussian
                Call MdlBitmapFunctions.ApplyRasterGaussian(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_Light
                ' The three sharpen presets fix the second value at 2 and set the first to 30, 60
                ' or 80. Sharp_Custom takes both values from Param1 and Param2.
                Call MdlBitmapFunctions.ApplyRasterSharp_Standard(l_Pic, 30, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_Medium
                Call MdlBitmapFunctions.ApplyRasterSharp_Standard(l_Pic, 60, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_Extreme
                Call MdlBitmapFunctions.ApplyRasterSharp_Standard(l_Pic, 80, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_Custom
                Call MdlBitmapFunctions.ApplyRasterSharp_Standard(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_UnsharpMask
                ' Unsharp mask and super sharp pass Param1–Param3 unchanged. The macro and color
                ' variants below rescale Param1 first.
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.UnSharpMask, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_SuperSharp
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.SuperSharp, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_MacroSharp
                ' Param1 is treated as a percentage and scaled to the 0–255 range. For example, 50
                ' becomes 127.5 and 100 becomes 255.
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.MacroSharp, Param1 / 100 * 255, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_AutoMacroEnhance
                ' Same algorithm as Sharp_MacroSharp with presets. 80 / 100 * 255 evaluates to
                ' 204, followed by 80 and 10.
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.MacroSharp, 80 / 100 * 255, 80, 10, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_ColorSharp
                ' Param1 is rescaled from percent to 0–255 in the same way as the macro branch.
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.ColorSharp, Param1 / 100 * 255, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Sharp_AutoColorEnhance
                ' The preset is 204 for the scaled value, followed by 50 and 30, with the color
                ' algorithm.
                Call MdlBitmapFunctions.ApplyRasterSharp_Special(l_Pic, MdlBitmapFunctions.SharpSpecialAlgorithm.ColorSharp, 80 / 100 * 255, 50, 30, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.Spin_Transfrom
                ' Param2 and Param3 are read as percentages of the bitmap's width and height. On
                ' an 800×600 bitmap, 50 and 25 become 400 and 150. Param4 is mapped by (Param4 +
                ' 9) / 10, so 1 gives 1.0, 11 gives 2.0 and 0 gives 0.9.
                Call MdlBitmapFunctions.ApplySpinTransform(l_Pic, Param1, Param2 / 100 * l_Pic.Width, Param3 / 100 * l_Pic.Height, (Param4 + 9) / 10, ExtraModeParam1, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.SpinWave_Transfrom
                ' Same position and Param4 mapping as Spin_Transfrom. In addition, Param5 is
                ' multiplied by 10, so 3 becomes 30. Param6 and both extra mode values are passed
                ' before ExtraHQParam.
                Call MdlBitmapFunctions.ApplySpinWAVETransform(l_Pic, Param1, Param2 / 100 * l_Pic.Width, Param3 / 100 * l_Pic.Height, (Param4 + 9) / 10, ExtraModeParam1, ExtraModeParam2, Param6, Param5 * 10, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.ShearXY_Transform
                ' Param3 is divided by 3, so 9 becomes 3. The two extra mode values come right
                ' after Param1 and Param2, and Param4 is placed before the scaled Param3.
                Call MdlBitmapFunctions.ApplyShearXYTransform(l_Pic, Param1, Param2, ExtraModeParam1, ExtraModeParam2, Param4, Param3 / 3, Param5, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.WaveFlag_Transform
                ' The parameters are passed in reverse-like order: extra modes first, then Param4
                ' / 3, Param3, Param2 / 3 and Param1. Anyone changing the routine's signature must
                ' keep this mapping in step.
                Call MdlBitmapFunctions.ApplyWaveFlagTransform(l_Pic, ExtraModeParam1, ExtraModeParam2, Param4 / 3, Param3, Param2 / 3, Param1, Param5, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.RedEyeAuto_Filter
                ' The auto variant passes presets 80, 10, 60, 60 in the same four slots that the
                ' custom variant fills with Param1–Param4.
                Call MdlBitmapFunctions.ApplyRedEyeReduction(l_Pic, 80, 10, 60, 60, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.RedEyeCustom_Filter
                Call MdlBitmapFunctions.ApplyRedEyeReduction(l_Pic, Param1, Param2, Param3, Param4, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPNoiseReduction1Auto_Filter
                ' The noise presets share the values 255, 255, 5, 3 and differ only in the
                ' algorithm and the first size-like value.
                Call MdlBitmapFunctions.ApplyPPPNoiseReduction(l_Pic, MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_Auto1, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPNoiseReduction1AutoSuper_Filter
                Call MdlBitmapFunctions.ApplyPPPNoiseReduction(l_Pic, MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_AutoSuper1, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPNoiseReduction_ModerateMedian_Filter
                Call MdlBitmapFunctions.ApplyPPPNoiseReduction(l_Pic, MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPNoiseReduction_ExtremeMedian_Filter
                ' Identical to the moderate median except that 5 replaces 3 in the first value
                ' slot.
                Call MdlBitmapFunctions.ApplyPPPNoiseReduction(l_Pic, MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, 5, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPNoiseReduction1Custom_Filter
                ' ExtraModeParam2 selects the algorithm and ExtraModeParam1 fills the slot the
                ' presets set to 3 or 5. Param1–Param4 replace the fixed 255, 255, 5, 3.
                Call MdlBitmapFunctions.ApplyPPPNoiseReduction(l_Pic, ExtraModeParam2, ExtraModeParam1, Param1, Param2, Param3, Param4, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.PPPClassis_EdgeDetect
                ' 1 + Param1 * 2 always gives an odd value for whole Param1, for example 1 gives 3
                ' and 2 gives 5. Any non-zero ExtraModeParam1 turns the flag on.
                Call MdlBitmapFunctions.ApplyPPPClassicEdgeDetect(l_Pic, ExtraModeParam2, 1 + Param1 * 2, ExtraModeParam1 <> 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)


            Case RasterActionType.PPPCustomConvlutionFilter
                ' Runs only when the advanced object is a ClsConvolutionFilter. Otherwise nothing
                ' changes.
                If TypeOf (AdditionalAdvancedParams) Is ClsConvolutionFilter Then
                    Call MdlBitmapFunctions.Apply_ClsConvolutionFilter_ToImage(l_Pic, AdditionalAdvancedParams, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)
                End If

            Case RasterActionType.IEFilter_MedianAuto
                Call MdlBitmapFunctions.IEMedianAuto(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEFilter_EdgeDetectShenCastan
                ' Param1 and Param2 are divided by 100, so 50 becomes 0.5. A fixed 7 and True are
                ' passed, and only Param3 goes through unscaled.
                Call MdlBitmapFunctions.IEShenCastan(l_Pic, Param1 / 100, Param2 / 100, 7, Param3, True, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEFilter_EdgeDetectSobel
                Call MdlBitmapFunctions.IESobelEdgeDetect(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.IEMorphingFilter
                ' ExtraModeParam1 comes before Param1 in the argument list.
                Call MdlBitmapFunctions.IEMorhpingFilter(l_Pic, _
                                                             ExtraModeParam1, _
                                                             Param1, _
                                                             l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

            Case RasterActionType.ClearBitmapArea
                ' ClearBitmap receives neither the blend mode nor the opacity. The advanced object
                ' is forwarded only when it is a Cls2010Styles, and otherwise the shorter overload
                ' is used.
                If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                    Call MdlBitmapFunctions.ClearBitmap(l_Pic, l_Msk, xDes, yDes, LQPreview, AdditionalAdvancedParams)
                Else
                    Call MdlBitmapFunctions.ClearBitmap(l_Pic, l_Msk, xDes, yDes, LQPreview)
                End If

            Case RasterActionType.ObjectOverlay
                Dim l_OverlayPic As System.Drawing.Bitmap
                Dim l_OverlayMsk As System.Drawing.Bitmap

                ' The overlay's picture and mask buffers are taken from the vectorial object and
                ' blended with Param1 and Param2. If the object is of any other type, nothing is
                ' drawn.
                If TypeOf (AdditionalAdvancedParams) Is Cls2010VectorialObject Then
                    Call (CType(AdditionalAdvancedParams, Cls2010VectorialObject)).Get_PicBfr_Pointer(l_OverlayPic)
                    Call (CType(AdditionalAdvancedParams, Cls2010VectorialObject)).Get_MskBfr_Pointer(l_OverlayMsk)
                    Call MdlBitmapFunctions.ApplyImageOverlay(l_Pic, l_OverlayPic, l_OverlayMsk, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)

                End If

            Case RasterActionType.ObjectMASKOverlay
                Dim l_OverlayMsk As System.Drawing.Bitmap
                Dim l_OverlayMskCopy As System.Drawing.Bitmap

                ' The same vectorial-object check applies here, but only the object's mask buffer
                ' is fetched.
                If TypeOf (AdditionalAdvancedParams) Is Cls2010VectorialObject Then
                    Call (CType(AdditionalAdvancedParams, Cls2010VectorialObject)).Get_MskBfr_Pointer(l_OverlayMsk)
                    ' A clone of the mask is made so that the picture slot and the mask slot of
                    ' ApplyImageOverlay get two separate Bitmap objects built from the same mask.
                    l_OverlayMskCopy = CType(l_OverlayMsk.Clone, System.Drawing.Bitmap)
                    Call MdlBitmapFunctions.ApplyImageOverlay(l_Pic, l_OverlayMskCopy, l_OverlayMsk, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, LQPreview)
                    ' The clone is created here and used only by this call, so it is disposed
                    ' right after. The object's own mask buffer is left alone.
                    l_OverlayMskCopy.Dispose()

                End If
            ' Any action without a case of its own falls here, leaves the bitmap unchanged and
            ' returns the default lut.
            Case Else

        End Select


        ' Returns whatever QuickLut holds: the table from the lut-returning branches, or the
        ' default for every other branch.
        ApplyRasterAction = QuickLut

    End Function

End Class
