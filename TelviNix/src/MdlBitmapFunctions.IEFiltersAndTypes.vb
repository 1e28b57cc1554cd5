' Applies one raster effect, chosen by a CtlPPPImager.RasterActionType value, to a bitmap, either
' directly in place or through a mask with a blend mode and an opacity. The public wrappers check
' or bound their own arguments with LimitValue, pack them into the generic Double parameters Parm1
' to Parm5 and call the private dispatcher, which routes each action to MdlIEvolutionRelateds1 or
' to ClassBitmapFunctions1. The module also declares the enums and the RGBLut lookup structure
' that other code uses. Option Strict Off lets Long offsets feed Rectangle's Integer arguments,
' and lets enums and Booleans become Double parameters, without explicit casts.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Public Module MdlBitmapFunctions

#Region "IEvolution Related Functions PosNetIpCtl"

    ''' <summary>
    ''' Works in one of two ways. With no mask, the Normal blend and full opacity, it runs the
    ''' effect on l_Bmp itself. Otherwise it copies the area under the mask into a working bitmap
    ''' and runs the effect on that copy. PosAlphaMaskBlt24_WithZoom then writes the copy back into
    ''' l_Bmp through the mask, using the blend mode converted by GET_BlendModePOS24_API_VALUE and
    ''' the given Opacity. Parm1 to Parm5 mean different things for each action, in the order the
    ''' matching public wrapper passes them. The function assigns no return value.
    ''' </summary>
    Private Function ApplyIERelatedRasterEffectToBitmap(ByVal RasterAction As CtlPPPImager.RasterActionType, _
                                 ByRef l_Bmp As Bitmap, _
                                 Optional ByRef l_Msk As Bitmap = Nothing, _
                                 Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                                 Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                 Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, _
                                 Optional ByVal Parm1 As Double = 0, Optional ByVal Parm2 As Double = 0, Optional ByVal Parm3 As Double = 0, _
                                 Optional ByVal Parm4 As Double = 0, _
                                 Optional ByVal Parm5 As Double = 0, _
                                 Optional ByVal Parm6 As Double = 0, _
                                 Optional ByVal AdditionalAdvancedParams As Object = Nothing) As Object


        ' A new helper is created on each call. It is used only for ClearBitmap and, on the masked
        ' path, for the final blit.
        Dim ClassBitmapFunctions1 As BelviVex.ClassBitmapFunctions1 = New BelviVex.ClassBitmapFunctions1
        Dim lTmpMaskBmp As Bitmap
        Dim gSrcMask As System.Drawing.Graphics
        Dim lMskCreated As Boolean = False
        Dim lMaskOfsX As Long, lMaskOfsY As Long
        ' All three conditions must hold for the in-place path. For example, Opacity = 254 with no
        ' mask still takes the masked path, with a generated white mask, so that the opacity can
        ' be applied.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Se non sono attive le maschere, applica direttamente la funzione
            Select Case RasterAction

                ' Each case here passes the caller's bitmap straight to the effect, so l_Bmp is
                ' changed in place. An action value not listed in this Select leaves the bitmap
                ' untouched.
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
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(l_Bmp, Parm1, Parm2, Parm3)

                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(l_Bmp, Parm1)

                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(l_Bmp)

                Case CtlPPPImager.RasterActionType.IEFilter_MedianAuto
                    MdlIEvolutionRelateds1.IEvMedianAuto(l_Bmp)

                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan
                    ' Parm1 to Parm5 carry ratio, smooth, windowSize, thinFactor and doHysteresis,
                    ' in the order IEShenCastan passes them.
                    MdlIEvolutionRelateds1.IEvShenCastan(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5)

                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel
                    MdlIEvolutionRelateds1.IEvSobelEdgeDetect(l_Bmp)

                Case CtlPPPImager.RasterActionType.IEMorphingFilter
                    MdlIEvolutionRelateds1.IEvMorhpingFilter(l_Bmp, Parm1, Parm2)

                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    ' AdditionalAdvancedParams is read only for this action. If it is Nothing, or
                    ' an object of any type other than Cls2010Styles, the bitmap is simply
                    ' cleared.
                    If AdditionalAdvancedParams Is Nothing Then
                        ClassBitmapFunctions1.ClearBitmap(l_Bmp)
                    Else
                        If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                            'Usa la funzione del style se disponibili
                            With CType(AdditionalAdvancedParams, Cls2010Styles)
                                ' The style is painted over the whole bitmap, from (0,0) to its
                                ' full width and height, with the Smart_Fit stretch mode.
                                .SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, System.Drawing.Drawing2D.InterpolationMode.Default)
                            End With
                        Else
                            ClassBitmapFunctions1.ClearBitmap(l_Bmp)
                        End If
                    End If

            End Select
        Else
            ' The offsets start at zero on every call and are set from Msk_X and Msk_Y just before
            ' the copy is drawn.
            lMaskOfsX = 0 : lMaskOfsY = 0
            ' A missing mask is replaced by an all-white one the size of the picture, so the blend
            ' covers every pixel. This mask is disposed at the end and l_Msk is set back to
            ' Nothing.
            If l_Msk Is Nothing = True Then
                'Se non è stata specificata la maschera, crea un bitmap contenente una maschera bianca
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                lMskCreated = True
                ClsBmp(l_Msk, Color.White)
            End If
            'Se le maschere e/o l'opacity sono abilitati crea una copia del bmp dove applicare gli effetti e qui applica poi il bitmap
            lTmpMaskBmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            ' The working copy has the mask's size but the picture's pixel format. This limits the
            ' effect to the area the mask covers, not the whole picture.
            gSrcMask = Graphics.FromImage(lTmpMaskBmp)
            'Disegna la maschera direttamente dove poi dovrà applicare la tinta
            lMaskOfsX = -Msk_X : lMaskOfsY = -Msk_Y
            ' The source rectangle starts at the negated mask position. For example, with Msk_X =
            ' 10 and Msk_Y = 5, working pixel (10,5) receives l_Bmp pixel (0,0) and working pixel
            ' (0,0) maps to l_Bmp (-10,-5). The same negated offsets are then passed to the blit.
            gSrcMask.DrawImage(l_Bmp, New Rectangle(0, 0, lTmpMaskBmp.Width, lTmpMaskBmp.Height), New Rectangle(lMaskOfsX, lMaskOfsY, lTmpMaskBmp.Width, lTmpMaskBmp.Height), GraphicsUnit.Pixel)
            ' The Graphics is released as soon as the copy has been drawn. The effect and the blit
            ' that follow do not draw through it.
            gSrcMask.Dispose() : gSrcMask = Nothing

            'Applica l'effetto IE
            Select Case RasterAction

                ' These cases mirror the in-place Select but target only the working copy. If the
                ' action value is not listed, the unchanged copy is still blended back into l_Bmp.
                Case CtlPPPImager.RasterActionType.HSV
                    MdlIEvolutionRelateds1.ApplyIEvHSV(lTmpMaskBmp, Parm1, Parm2, Parm3)

                Case CtlPPPImager.RasterActionType.HistogramView
                    MdlIEvolutionRelateds1.ApplyIEvHistogram(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.HistogramAutoEqualize
                    MdlIEvolutionRelateds1.ApplyIEvHistogramAutoEqualize(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                    MdlIEvolutionRelateds1.ApplyIEvHistogramLumSat(lTmpMaskBmp, Parm1, Parm2)

                Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                    MdlIEvolutionRelateds1.ApplyIEvAdjustTemperature(lTmpMaskBmp, Parm1)

                Case CtlPPPImager.RasterActionType.IEAutoWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoWhiteBalance(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld
                    MdlIEvolutionRelateds1.ApplyIEvWhiteBalanceGrayWorld(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoBlackWhiteBalance(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(lTmpMaskBmp, Parm1, Parm2, Parm3)

                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(lTmpMaskBmp, Parm1)

                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEFilter_MedianAuto
                    MdlIEvolutionRelateds1.IEvMedianAuto(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan
                    MdlIEvolutionRelateds1.IEvShenCastan(lTmpMaskBmp, Parm1, Parm2, Parm3, Parm4, Parm5)

                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel
                    MdlIEvolutionRelateds1.IEvSobelEdgeDetect(lTmpMaskBmp)

                Case CtlPPPImager.RasterActionType.IEMorphingFilter
                    MdlIEvolutionRelateds1.IEvMorhpingFilter(lTmpMaskBmp, Parm1, Parm2)

                ' On this path the clear or the style fill affects only the working copy. The
                ' result reaches l_Bmp through the mask, the blend mode and the opacity, so only
                ' the masked area changes.
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If AdditionalAdvancedParams Is Nothing Then
                        ClassBitmapFunctions1.ClearBitmap(lTmpMaskBmp)
                    Else
                        If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                            'Usa la funzione del style se disponibili
                            With CType(AdditionalAdvancedParams, Cls2010Styles)
                                .SetPosStyler_Style_To_Bitmap(lTmpMaskBmp, 0, 0, lTmpMaskBmp.Width, lTmpMaskBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, System.Drawing.Drawing2D.InterpolationMode.Default)
                            End With
                        Else
                            ClassBitmapFunctions1.ClearBitmap(lTmpMaskBmp)
                        End If
                    End If

            End Select
            'Applica il bmp con la tinta al bitmap di partenza
            ClassBitmapFunctions1.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, lTmpMaskBmp, l_Msk, lMaskOfsX, lMaskOfsY, lTmpMaskBmp.Width, lTmpMaskBmp.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            ' The working copy and any mask created above are disposed. A mask passed in is left to
            ' the caller.
            lTmpMaskBmp.Dispose() : lTmpMaskBmp = Nothing
            If lMskCreated Then
                l_Msk.Dispose() : l_Msk = Nothing
            End If

        End If

        ' This only drops the reference to the helper; nothing is disposed here.
        ClassBitmapFunctions1 = Nothing

    End Function

    ''' <summary>
    ''' Passes Hue, Sat and Val to the HSV action as Parm1, Parm2 and Parm3 after bounding them with
    ''' LimitValue: -180 to 180 for Hue, -100 to 100 for the other two. The values reach the effect
    ''' as whole numbers, not fractions.
    ''' </summary>
    Public Sub ApplyIEHSV(ByRef l_Pic As Bitmap, ByVal Hue As Long, ByVal Sat As Long, ByVal Val As Long, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        'HSV into a bitmap
        'Parm1 = Hue Value
        'Parm2 = Saturation Value
        'Parm3 = Value
        Hue = LimitValue(Hue, -180, +180)
        Sat = LimitValue(Sat, -100, +100)
        Val = LimitValue(Val, -100, +100)

        ' The Long arguments widen to the dispatcher's Double parameters. Parm4 to Parm6 and
        ' AdditionalAdvancedParams keep their defaults.
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.HSV, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Hue, Sat, Val)

    End Sub

    ''' <summary>
    ''' This effect takes no parameters; only the mask, position, blend mode and opacity settings
    ''' are forwarded.
    ''' </summary>
    Public Sub ApplyIEHistogramView(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        'Applica l'Histogram sul bitmap
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.HistogramView, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Public Sub ApplyIEHistogramAutoEqualize(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        'Applica l'Histogram Auto Equalize sul bitmap
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.HistogramAutoEqualize, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' Takes percentages and converts them to fractions for the effect.
    ''' </summary>
    Public Sub ApplyIEHistogramAdjustsSaturationAndLuminance(ByRef l_Pic As Bitmap, ByVal Sat As Long, ByVal Lum As Long, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        'Applica l'Histogram Auto Saturation and Luminance sul bitmap
        'Parm1 = Saturation Value
        'Parm2 = Luminance Value
        Sat = LimitValue(Sat, 0, 100)
        Lum = LimitValue(Lum, 0, 100)

        ' After LimitValue with bounds 0 and 100, each value is divided by 100. For example, Sat =
        ' 50 and Lum = 100 reach the effect as Parm1 = 0.5 and Parm2 = 1.0.
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Sat / 100, Lum / 100)

    End Sub

    ''' <summary>
    ''' No effect parameters. The masked path still applies if a mask, a blend mode other than
    ''' Normal or an opacity below 255 is given.
    ''' </summary>
    Public Sub ApplyIEAutoWhiteBalance(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEAutoWhiteBalance, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Public Sub ApplyIEWhiteBalanceGrayWorld(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Public Sub ApplyIEAutoBlackWhiteBalance(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' KelvinTemp is bounded with LimitValue to 1000 to 40000 and passed as Parm1.
    ''' </summary>
    Public Sub ApplyIEAdjustTemperature(ByRef l_Pic As Bitmap, ByVal KelvinTemp As Long, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        KelvinTemp = LimitValue(KelvinTemp, 1000, 40000)
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEAdjustTemperature, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, KelvinTemp)

    End Sub

    ''' <summary>
    ''' DitherMode, an IEConvertToBWMode member, reaches Parm1 as its numeric value converted to
    ''' Double. CustomTH and WinSize follow as Parm2 and Parm3.
    ''' </summary>
    Public Sub ApplyIEAutoConvertToBW(ByRef l_Pic As Bitmap, ByVal DitherMode As IEConvertToBWMode, ByVal CustomTH As Integer, ByVal WinSize As Integer, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        CustomTH = LimitValue(CustomTH, 0, 255)
        ' The lower bound is 2, not 0 or 1, for the window size.
        WinSize = LimitValue(WinSize, 2, 100)
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEConvertToBWCustom, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, DitherMode, CustomTH, WinSize)

    End Sub

    ''' <summary>
    ''' NumOfColors is bounded with LimitValue to 2 to 1024 and passed as Parm1.
    ''' </summary>
    Public Sub ApplyIECustomColorNumber(ByRef l_Pic As Bitmap, ByVal NumOfColors As Long, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        NumOfColors = LimitValue(NumOfColors, 2, 1024)
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEConvertToCustomColorNum, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, NumOfColors)

    End Sub

    Public Sub IEAutoRedEyeReduction(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.RedEyeAuto_Filter, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Public Sub IEMedianAuto(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEFilter_MedianAuto, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' Unlike the other wrappers that take parameters, this one passes its values on without
    ''' LimitValue. The defaults given here are used when the caller omits them.
    ''' </summary>
    Public Sub IEShenCastan(ByRef l_Pic As Bitmap, _
                          Optional ByVal ratio As Double = 0.99, Optional ByVal smooth As Double = 0.9, _
                          Optional ByVal windowSize As Integer = 7, Optional ByVal thinFactor As Integer = 0, _
                          Optional ByVal doHysteresis As Boolean = True, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        'ratio = 0.99f, smooth = 0.9f; windowSize = 7; thinFactor = 0; doHysteresis = true;
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, ratio, smooth, windowSize, thinFactor, doHysteresis)

    End Sub

    Public Sub IESobelEdgeDetect(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' FilterType, an IEMorhpingFilterType member, goes as Parm1 in numeric form. FilterSize is
    ''' bounded with LimitValue to 1 to 15 and goes as Parm2.
    ''' </summary>
    Public Sub IEMorhpingFilter(ByRef l_Pic As Bitmap, ByVal FilterType As IEMorhpingFilterType, ByVal FilterSize As Long, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        FilterSize = LimitValue(FilterSize, 1, 15)
        ApplyIERelatedRasterEffectToBitmap(CtlPPPImager.RasterActionType.IEMorphingFilter, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, FilterType, FilterSize)

    End Sub

#End Region

    ''' <summary>
    ''' Values 0 to 3 follow the blue, green, red, alpha byte order of a 32bpp GDI+ pixel in memory.
    ''' All_Channels sits apart at 100, outside that index range.
    ''' </summary>
    Public Enum ChannelMask As Integer
        Blue_Channel = 0
        Green_Channel = 1
        Red_Channel = 2
        Alpha_Channel = 3
        All_Channels = 100
    End Enum

    ''' <summary>
    ''' The values are explicit and do not run in sequence, so a stored or compared value depends on
    ''' these exact numbers and not on the order of the members.
    ''' </summary>
    Public Enum CommonBitmapFunctionName As Integer
        BCls = 3
        GrayScale = 12
        Negative = 13
        HSL = 14
        ApplyConstAlphaChannelValue = 50
        ApplyTmpAlphaChannelOpacity = 51
        ApplyTmpAnuRlOpacity = 52
    End Enum

    Public Enum EdgeDetectFilterAlgorithm As Integer
        AutoSelect = 0
        Laplacian = 1
        BoxBlur = 2
        Gussian = 3
    End Enum

    Public Enum EdgeMode As Integer
        EdgeInset = 0
        EdgeOutset = 1
    End Enum

    ''' <summary>
    ''' The values do not rise in the order of the names: LowestQuality is -1, LowQuality is 3,
    ''' MediumQuality is 4, DrafQuality is 5 and HighQuality is 6. Numeric comparison therefore does
    ''' not follow the names.
    ''' </summary>
    Public Enum FilterQuality As Integer
        LowestQuality = -1
        DrafQuality = 5
        LowQuality = 3
        MediumQuality = 4
        HighQuality = 6
        HighestQuality = 7
    End Enum

    Public Enum PPPClassicEdgesDetectionMode As Integer
        AllEdges = 0
        HorizontalEdges = 1
        VerticalEdges = 2
    End Enum

    ''' <summary>
    ''' The values are spaced as 1, 2, 10 and 20, not in sequence, so each member must be matched by
    ''' its exact number.
    ''' </summary>
    Public Enum PPPNoiseReduceAlgorithm As Integer
        DirectReduce_Auto1 = 1
        DirectReduce_AutoSuper1 = 2
        DirectReduce_PPPMedian = 10
        DirectReduce_MaskedPPPMedian = 20
    End Enum

    ''' <summary>
    ''' Holds one byte table per colour channel. The arrays are declared without a size, so in a new
    ''' RGBLut they are Nothing until some code allocates them.
    ''' </summary>
    Public Structure RGBLut
        Public RLUT_tbl() As Byte
        Public GLUT_tbl() As Byte
        Public BLUT_tbl() As Byte
    End Structure

    Public Enum SharpSpecialAlgorithm As Integer
        UnSharpMask = 0
        MacroSharp = 1
        SuperSharp = 2
        ColorSharp = 3
    End Enum

End Module
