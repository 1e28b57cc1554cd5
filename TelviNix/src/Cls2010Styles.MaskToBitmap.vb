' Renders the selected style into a rectangle of a caller's bitmap as a grayscale mask and
' refreshes a small preview of the result. The base layer depends on the style type: an opaque
' black fill, one of five gradient shapes, a tiled custom image, or a flat gray fill whose level
' is PosStyleType_m_Alpha. Optional texture and hatch layers are each drawn into a temporary
' bitmap and merged into the target. When LimitStyleResolution is on and the rectangle is larger
' than MaxStyleResolution, every layer is drawn at reduced size and scaled back with bilinear
' filtering. All settings come from the class's style fields, and the preview lives in
' l_StylePrevImageMask.
Imports BelviVex

Partial Public Class Cls2010Styles
    Implements IDisposable

    ''' <summary>
    ''' Both flags are overwritten by the constructor with its single argument, so these
    ''' initialisers only hold until construction ends.
    ''' </summary>
    Public PosStyle_EnableStyleSupport As Boolean = True
    Public PosStyle_RelatedEffectsBuffer_Enabled As Boolean = True

    Protected l_GradScaleRatioX As Single = 1
    Protected l_GradScaleRatioY As Single = 1


    Protected l_StyleCustomImageScaleRatioX As Single = 1
    Protected l_StyleCustomImageScaleRatioY As Single = 1
    Private Comftability As Long = 0

    ''' <summary>
    ''' Pixel size of the preview bitmap that SetPosStyler_Mask_To_Bitmap rebuilds at its end.
    ''' </summary>
    Public PrevImageW As Integer = 200
    Public PrevImageH As Integer = 200

    Public ClsStyleInfoStringItemSplitter As String = "<CS_IS>"
    Public ClsStyleInfoStringValueSplitter As String = "<CS_VS>"
    Public TempClsStyleInfoStringItemSplitter As String = "<TCS_IS>"
    Public TempClsStyleInfoStringValueSplitter As String = "<TCS_VS>"
    Private l_CurrentStyleFileName As String = ""

    ''' <summary>
    ''' Draws into the rectangle (x1, y1, W1, H1) of l_Bitmap. Rotation and flips turn around that
    ''' rectangle, and drawing goes into an inner block centred in it. When InW and InH are left at
    ''' -1, the block size is computed. DrawOnlyGradMask and the mask channels only affect the
    ''' gradient style, while GradStretchMode is only passed to the non-linear gradient shapes.
    ''' </summary>
    Public Sub SetPosStyler_Mask_To_Bitmap(ByRef l_Bitmap As Bitmap,
                                            ByVal x1 As Long,
                                            ByVal y1 As Long,
                                            ByVal W1 As Long,
                                            ByVal H1 As Long,
                                            Optional ByVal DrawOnlyGradMask As Boolean = False,
                                            Optional ByVal Mask_Ch_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                            Optional ByVal Mask_Ch_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                            Optional ByVal Mask_Ch_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                            Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit,
                                            Optional ByVal DraftQuality As Boolean = False,
                                            Optional ByVal FlipH As Boolean = False,
                                            Optional ByVal FlipV As Boolean = False,
                                            Optional ByVal AngDeg As Double = 0,
                                            Optional ByVal InW As Double = -1,
                                            Optional ByVal InH As Double = -1,
                                            Optional ByVal BitmapResizeAlgorytihm As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default)
        Dim GDipDraw As New Cls2010GdiPlusDraw
        Dim l_ResizeBitmap As Bitmap
        Dim GdiP_LimitStyleResolution_Active As Boolean
        Dim GdiP_LimitStyleResolution_RatioScale As Double
        Dim GdiP_LimitStyleResolution_OrgW As Long, GdiP_LimitStyleResolution_OrgH As Long
        Dim GdiP_LimitStyleResolution_OrgX As Long, GdiP_LimitStyleResolution_OrgY As Long
        Dim GdiP_LimitStyleResolution_l_Bitmap As Bitmap
        Dim tmpImg As Bitmap

        ' The longer side is clamped to MaxStyleResolution and the shorter side keeps the aspect
        ' ratio. The reduced drawing starts at 0,0, and the original rectangle is kept so the
        ' result can be scaled back into place.
        If LimitStyleResolution = True And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution) Then
            'Save orginal image dimensions
            GdiP_LimitStyleResolution_OrgW = W1
            GdiP_LimitStyleResolution_OrgH = H1

            GdiP_LimitStyleResolution_OrgX = x1
            GdiP_LimitStyleResolution_OrgY = y1
            x1 = 0
            y1 = 0

            ' Example: 2500x1999 with a limit of 1000 gives W1=1000 and ratio 2.5. H1 is then
            ' 1999/2.5=799.6, which the assignment to Long rounds to 800.
            If W1 > H1 Then
                W1 = MaxStyleResolution
                GdiP_LimitStyleResolution_RatioScale = GdiP_LimitStyleResolution_OrgW / W1
                H1 = GdiP_LimitStyleResolution_OrgH / GdiP_LimitStyleResolution_RatioScale
            Else
                H1 = MaxStyleResolution
                GdiP_LimitStyleResolution_RatioScale = GdiP_LimitStyleResolution_OrgH / H1
                W1 = GdiP_LimitStyleResolution_OrgW / GdiP_LimitStyleResolution_RatioScale
            End If

            ' The reduced bitmap uses 24bpp, so this path draws without an alpha channel. Every
            ' later layer targets GdiP_LimitStyleResolution_l_Bitmap, which points at whichever
            ' bitmap is active.
            l_ResizeBitmap = New Bitmap(W1, H1, Imaging.PixelFormat.Format24bppRgb)
            GdiP_LimitStyleResolution_l_Bitmap = l_ResizeBitmap
            GDipDraw.SetImageBitmap(l_ResizeBitmap)
            GdiP_LimitStyleResolution_Active = True
        Else
            GdiP_LimitStyleResolution_l_Bitmap = l_Bitmap
            GDipDraw.SetImageBitmap(l_Bitmap)
            GdiP_LimitStyleResolution_Active = False
        End If

        Dim GdiP_InCircle_X As Long, GdiP_InCircle_Y As Long
        ' The centre is rounded to whole pixels by the Long assignment, e.g. x1=0, W1=1000 gives
        ' 500. Inner blocks are centred on it.
        GdiP_InCircle_X = x1 + (W1 / 2)
        GdiP_InCircle_Y = y1 + (H1 / 2)

        Dim GdipW As Long, GdipH As Long
        GdipW = W1
        GdipH = H1

        Dim OrgAngDeg As Double
        Dim InBxX As Long, InBxY As Long
        Dim FirstX2 As Long, FirstY2 As Long
        ' With no rotation and no explicit size, the block is the whole rectangle. An explicit
        ' InW/InH is centred instead, even at 0 degrees.
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = GdipW
                InH = GdipH
                InBxX = x1
                InBxY = y1
            Else
                InBxX = GdiP_InCircle_X - (InW / 2)
                InBxY = GdiP_InCircle_Y - (InH / 2)
            End If
        Else
            ' When rotated, the block grows by 5% plus 6 pixels on each side length so that
            ' rotated edges do not leave gaps. Example: an inner width of 400 becomes 426, and
            ' with a centre of 500, InBxX = 500-213 = 287.
            If InW = -1 Or InH = -1 Then
                GetInnerBlockRectWH(GdipW, GdipH, AngDeg, InW, InH)
            End If
            InW = InW * 1.05 + 6
            InH = InH * 1.05 + 6
            InBxX = GdiP_InCircle_X - (InW / 2)
            InBxY = GdiP_InCircle_Y - (InH / 2)
        End If

        ' Draft mode only lowers smoothing. It does not change the resolution.
        If DraftQuality = True Then
            GDipDraw.SmoothMode = Drawing2D.SmoothingMode.HighSpeed
        End If

        ' The rotation is set up around the outer rectangle before the translation, so the block
        ' offset is applied inside the rotated space.
        GDipDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)

        ' The block's top-left becomes the drawing origin, so all shapes below are drawn at 0,0.
        ' The original angle and offset are kept in OrgAngDeg and FirstX2/FirstY2 because the
        ' texture and hatch layers draw on fresh bitmaps and must rebuild the same transform.
        OrgAngDeg = AngDeg
        AngDeg = 0
        GDipDraw.GraphicsTranslateTransform(InBxX, InBxY)
        FirstX2 = InBxX
        FirstY2 = InBxY
        InBxX = 0
        InBxY = 0
        Select Case Me.PosStyleType_SelectedStyle
            Case PosStyleType.PosStyleType_Transparent    'Deve essere disegnato nulla o cmq lo sfondo prima di tutto il resto. L'unico modo è fare un foreach tra tutte le cornici, disegnare lo sfondo e poi chiamare il disengo degli stili
                ' This fills the block with opaque black, scales a reduced bitmap back and
                ' returns. The texture, hatch and preview steps are not run.
                GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, 0, 0, 0), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                If GdiP_LimitStyleResolution_Active = True Then
                    CopyReducedStyleToBitmap(l_Bitmap, l_ResizeBitmap, New Rectangle(GdiP_LimitStyleResolution_OrgX, GdiP_LimitStyleResolution_OrgY, GdiP_LimitStyleResolution_OrgW, GdiP_LimitStyleResolution_OrgH), New Rectangle(x1, y1, W1, H1))
                End If
                Exit Sub

            Case PosStyleType.PosStyleType_Custom_Gradient    'Gradienti

                Dim l_m_Alpha As Long
                ' In mask-only mode the gradient is drawn at full alpha, and the method returns
                ' right after it, once a reduced bitmap is scaled back. The texture, hatch and
                ' preview steps are then not run.
                If DrawOnlyGradMask = True Then
                    l_m_Alpha = 255
                Else
                    l_m_Alpha = PosStyleType_m_Alpha
                End If

                If PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_Defualt Then
                End If
                ' Every gradient shape draws in Generate_GrayMask_FromAlpha_Image mode with alpha
                ' l_m_Alpha. The shapes differ in which gradient path is used and which colours
                ' are passed. Each Color.FromArgb needs its opacity field to lie between 0 and
                ' 255.
                Select Case PosStyleType_m_GradShape
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
                        ' Linear passes no centre or back colour and ignores GradStretchMode,
                        ' Grad_XY_Prop and the scale fields: it always uses Full stretch, 0 and
                        ' 100x100.
                        GDipDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, InBxX, InBxY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear, Nothing, Nothing, Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, l_m_Alpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0, Grad_InvertColorOrder, False, "", "", 100, 100)
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
                        ' Circular and rectangular differ only in the index given with
                        ' pathType.Geometric (2 versus 0). Neither uses the high-quality path
                        ' strings.
                        GDipDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 2, InBxX, InBxY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(CInt(PosStyleType_GradBackColor_Opacity), PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, l_m_Alpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular
                        GDipDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 0, InBxX, InBxY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(CInt(PosStyleType_GradBackColor_Opacity), PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, l_m_Alpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                        ' The shape and radial modes enable the high-quality path strings. Radial
                        ' also passes the centre colour and its extent.
                        GDipDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, InBxX, InBxY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(CInt(PosStyleType_GradBackColor_Opacity), PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, l_m_Alpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str, GradScaleX, GradScaleY)
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                        GDipDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, InBxX, InBxY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, Color.FromArgb(CInt(PosStyleType_GradCenterColor_Opacity), PosStyleType_GradCenterColor), Color.FromArgb(CInt(PosStyleType_GradBackColor_Opacity), PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, l_m_Alpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str, GradScaleX, GradScaleY)

                End Select

                If DrawOnlyGradMask = True Then
                    If GdiP_LimitStyleResolution_Active = True Then
                        CopyReducedStyleToBitmap(l_Bitmap, l_ResizeBitmap, New Rectangle(GdiP_LimitStyleResolution_OrgX, GdiP_LimitStyleResolution_OrgY, GdiP_LimitStyleResolution_OrgW, GdiP_LimitStyleResolution_OrgH), New Rectangle(x1, y1, W1, H1))
                    End If
                    Exit Sub
                End If
            Case PosStyleType.PosStyleType_Custom_Image

                GDipDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
                GDipDraw.GraphicsTranslateTransform(InBxX, InBxY)

                ' Passing -1, -1 asks ScaleStyleCustomImage to prepare the scaled variants. The
                ' branches below prefer the scaled set and fall back to the unscaled images when
                ' StyleCustomImageScaled is Nothing.
                ScaleStyleCustomImage(-1, -1, False)

                ' In each set, a mask image wins over the plain image. A plain image is only
                ' usable when it is 32bpp ARGB. Anything else becomes a flat gray block whose
                ' level equals PosStyleType_m_Alpha, e.g. 128 gives RGB 128,128,128.
                If StyleCustomImageScaled Is Nothing Then
                    If StyleCustomImageMask Is Nothing Then
                        If StyleCustomImage Is Nothing Then
                            GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha)), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                        Else
                            If StyleCustomImage.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                                Dim l_SupportBitmap As New Bitmap(StyleCustomImage.Width, StyleCustomImage.Height, Imaging.PixelFormat.Format24bppRgb)
                                ' A 32bpp image is converted into a 24bpp helper with
                                ' SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel, and the
                                ' helper is what gets tiled. It is disposed right after drawing.
                                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(l_SupportBitmap, StyleCustomImage, 0, 0, l_SupportBitmap.Width, l_SupportBitmap.Height, 0, 0, 0)
                                ' Offsets are percentages of the tiled image's own size. Example:
                                ' 25 on a 400-pixel-wide image shifts the pattern by 100 pixels.
                                GDipDraw.Draw_Bitmap_AsPattern(l_SupportBitmap, InBxX, InBxY, InW, InH,
                           StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV,
                           StyleCustomImage_OffsetX_Prec * l_SupportBitmap.Width / 100,
                           StyleCustomImage_OffsetY_Prec * l_SupportBitmap.Height / 100, 100, 100)
                                l_SupportBitmap.Dispose()
                                l_SupportBitmap = Nothing
                                '
                                Dim l_ClassBitmapFunctions1 As New ClassBitmapFunctions1
                                With l_ClassBitmapFunctions1
                                    ' The opacity pass runs over the whole active target bitmap,
                                    ' not just the inner block.
                                    .ApplyTmpAnuRlOpacity(GdiP_LimitStyleResolution_l_Bitmap, PosStyleType_m_Alpha)
                                End With
                                '
                            Else
                                GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha)), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                            End If
                        End If

                    Else

                        ' A mask image is tiled directly, with offsets scaled by the mask's size.
                        GDipDraw.Draw_Bitmap_AsPattern(StyleCustomImageMask, InBxX, InBxY, InW, InH,
                           StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV,
                           StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100,
                           StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100, 100, 100)
                        '
                        Dim l_ClassBitmapFunctions1 As New ClassBitmapFunctions1
                        With l_ClassBitmapFunctions1
                            .ApplyTmpAnuRlOpacity(GdiP_LimitStyleResolution_l_Bitmap, PosStyleType_m_Alpha)
                        End With
                        '
                    End If
                Else
                    If StyleCustomImageMaskScaled Is Nothing Then
                        If StyleCustomImageScaled Is Nothing Then
                            GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha)), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                        Else
                            If StyleCustomImageScaled.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                                Dim l_SupportBitmap As New Bitmap(StyleCustomImageScaled.Width, StyleCustomImageScaled.Height, Imaging.PixelFormat.Format24bppRgb)
                                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(l_SupportBitmap, StyleCustomImageScaled, 0, 0, l_SupportBitmap.Width, l_SupportBitmap.Height, 0, 0, 0)
                                GDipDraw.Draw_Bitmap_AsPattern(l_SupportBitmap, InBxX, InBxY, InW, InH,
                           StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV,
                           StyleCustomImage_OffsetX_Prec * l_SupportBitmap.Width / 100,
                           StyleCustomImage_OffsetY_Prec * l_SupportBitmap.Height / 100, 100, 100)
                                l_SupportBitmap.Dispose()
                                l_SupportBitmap = Nothing
                                '
                                Dim l_ClassBitmapFunctions1 As New ClassBitmapFunctions1
                                With l_ClassBitmapFunctions1
                                    .ApplyTmpAnuRlOpacity(GdiP_LimitStyleResolution_l_Bitmap, PosStyleType_m_Alpha)
                                End With
                                '
                            Else
                                GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha)), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                            End If
                        End If
                    Else
                        ' Same tiling as the unscaled mask, using the scaled mask and its size for
                        ' the offsets.
                        GDipDraw.Draw_Bitmap_AsPattern(StyleCustomImageMaskScaled, InBxX, InBxY, InW, InH,
                           StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV,
                           StyleCustomImage_OffsetX_Prec * StyleCustomImageMaskScaled.Width / 100,
                           StyleCustomImage_OffsetY_Prec * StyleCustomImageMaskScaled.Height / 100, 100, 100)
                        '
                        Dim l_ClassBitmapFunctions1 As New ClassBitmapFunctions1
                        With l_ClassBitmapFunctions1
                            .ApplyTmpAnuRlOpacity(GdiP_LimitStyleResolution_l_Bitmap, PosStyleType_m_Alpha)
                        End With
                        '
                    End If
                End If

            Case Else
                ' Any other style type gets a solid gray block at the PosStyleType_m_Alpha level.
                GDipDraw.DrawRectangle(InBxX, InBxY, InW, InH, 1, Nothing, Color.FromArgb(255, CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha), CInt(PosStyleType_m_Alpha)), False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)

        End Select

        Select Case Me.PosStyleType_UseTexture
            Case PosStyleTexture.PosStyleTexture_NoTexture
            Case PosStyleTexture.PosStyleTexture_CustomTexture

                ' A missing texture object, a missing image, or a zero-sized image skips the
                ' texture layer without error.
                If Me.PosStyle_Texture Is Nothing Then Exit Select
                If Me.PosStyle_Texture.lImage Is Nothing Then Exit Select
                If PosStyle_Texture.lImage.Width > 0 And PosStyle_Texture.lImage.Height > 0 Then
                    ' The texture is drawn into a blank bitmap of the same size and format as the
                    ' target. The drawing object is re-pointed to it, so the rotation and
                    ' translation must be set up again.
                    tmpImg = New Bitmap(GdiP_LimitStyleResolution_l_Bitmap.Width, GdiP_LimitStyleResolution_l_Bitmap.Height, GdiP_LimitStyleResolution_l_Bitmap.PixelFormat)
                    GDipDraw.SetImageBitmap(tmpImg)

                    ' The saved angle is used here because AngDeg was zeroed after the first
                    ' transform.
                    GDipDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, OrgAngDeg, FlipH, FlipV)

                    GDipDraw.GraphicsTranslateTransform(FirstX2, FirstY2)

                    ' Brightness and contrast are applied to a clone, so the texture's stored
                    ' image is left unchanged between calls.
                    If PosStyle_Texture.lIntensity <> 0 Or PosStyle_Texture.lDepth <> 0 Then
                        Dim SupBmp As Bitmap
                        SupBmp = PosStyle_Texture.lImage.Clone()
                        ApplyBrightnessContrast(SupBmp, PosStyle_Texture.lIntensity, PosStyle_Texture.lDepth, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                        ' Texture offsets are percentages of the drawn area size GdipW/GdipH, not
                        ' of the texture. Example: 25 with GdipW=1000 gives 250. The scale is
                        ' ScaleX/100*Scale, so ScaleX=50 with Scale=2 gives 1.
                        GDipDraw.Draw_Bitmap_AsPattern(SupBmp, InBxX, InBxY, InW, InH,
                           PosStyle_Texture.lRotateAngle, System.Drawing.Drawing2D.WrapMode.Tile,
                           PosStyle_Texture.lFilpH, PosStyle_Texture.lFlipV,
                           PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec * GdipW / 100,
                           PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec * GdipH / 100, PosStyle_Texture.ScaleX / 100 * PosStyle_Texture.Scale, PosStyle_Texture.ScaleY / 100 * PosStyle_Texture.Scale)
                        SupBmp.Dispose()
                        SupBmp = Nothing

                    Else
                        GDipDraw.Draw_Bitmap_AsPattern(PosStyle_Texture.lImage, InBxX, InBxY, InW, InH,
                           PosStyle_Texture.lRotateAngle, System.Drawing.Drawing2D.WrapMode.Tile,
                           PosStyle_Texture.lFilpH, PosStyle_Texture.lFlipV,
                           PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec * GdipW / 100,
                           PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec * GdipH / 100, PosStyle_Texture.ScaleX / 100 * PosStyle_Texture.Scale, PosStyle_Texture.ScaleY / 100 * PosStyle_Texture.Scale)
                    End If

                    ' The layer is inverted by NegativeBitmap when lNegative equals 0.
                    If PosStyle_Texture.lNegative = 0 Then

                        Dim l_ClassBitmapFunctions1 As New ClassBitmapFunctions1
                        With l_ClassBitmapFunctions1
                            .NegativeBitmap(tmpImg, 0)
                        End With
                    End If
                    ' The layer is merged with BitBltMultValue over the full target area, and the
                    ' temporary bitmap is then freed.
                    BitBltMultValue(GdiP_LimitStyleResolution_l_Bitmap, tmpImg, 0, 0, GdiP_LimitStyleResolution_l_Bitmap.Width, GdiP_LimitStyleResolution_l_Bitmap.Height, 0, 0, 0)
                    tmpImg.Dispose()
                End If

            Case PosStyleTexture.PosStyleTexture_DefaultTexture
        End Select

        ' The hatch layer repeats the texture pattern: a fresh bitmap, the transform rebuilt from
        ' OrgAngDeg and FirstX2/FirstY2, and a merge into the target.
        If Me.UseGridHatch = True Then

            tmpImg = New Bitmap(GdiP_LimitStyleResolution_l_Bitmap.Width, GdiP_LimitStyleResolution_l_Bitmap.Height, GdiP_LimitStyleResolution_l_Bitmap.PixelFormat)
            GDipDraw.SetImageBitmap(tmpImg)
            GDipDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, OrgAngDeg, FlipH, FlipV)

            GDipDraw.GraphicsTranslateTransform(FirstX2, FirstY2)

            ' GridHatchInvert=1 passes explicit fore and back colours. Any other value passes
            ' Nothing and leaves the colour choice to DrawHatchStyleRectangle.
            If GridHatchInvert = 1 Then
                GDipDraw.DrawHatchStyleRectangle(InBxX, InBxY, InW, InH, GridHatchStyle, Color.FromArgb(&HFF000001), Color.FromArgb(&HFFFFFFFF), GridHatchAngle)
            Else
                GDipDraw.DrawHatchStyleRectangle(InBxX, InBxY, InW, InH, GridHatchStyle, Nothing, Nothing, GridHatchAngle)
            End If
            BitBltMultValue(GdiP_LimitStyleResolution_l_Bitmap, tmpImg, 0, 0, GdiP_LimitStyleResolution_l_Bitmap.Width, GdiP_LimitStyleResolution_l_Bitmap.Height, 0, 0, 0)
            tmpImg.Dispose()
        End If

        ' Scales the reduced drawing at 0,0 back into the caller's original rectangle. This is the
        ' same step as CopyReducedStyleToBitmap, written inline.
        If GdiP_LimitStyleResolution_Active = True Then
            Dim l_Graph As Graphics = Graphics.FromImage(l_Bitmap)
            Dim Des_RectF As New Rectangle, Src_RectF As New Rectangle
            Src_RectF.X = x1
            Src_RectF.Y = y1
            Src_RectF.Width = W1
            Src_RectF.Height = H1
            Des_RectF.X = GdiP_LimitStyleResolution_OrgX
            Des_RectF.Y = GdiP_LimitStyleResolution_OrgY
            Des_RectF.Width = GdiP_LimitStyleResolution_OrgW
            Des_RectF.Height = GdiP_LimitStyleResolution_OrgH
            l_Graph.InterpolationMode = Drawing2D.InterpolationMode.Bilinear    'Prevent square on scale edges, its more smooth like film grain style ingine
            l_Graph.DrawImage(l_ResizeBitmap, Des_RectF, Src_RectF, GraphicsUnit.Pixel)
            l_Graph.Dispose()
        End If

        ' On the non-reduced path l_ResizeBitmap was never assigned and stays Nothing, which is
        ' why it is checked here.
        If l_ResizeBitmap IsNot Nothing Then l_ResizeBitmap.Dispose()
        l_ResizeBitmap = Nothing
        GDipDraw = Nothing
        tmpImg = Nothing
        ' When the caller is drawing into the preview bitmap itself, the method stops here, so
        ' that bitmap is not disposed and rebuilt from its own pixels.
        If l_Bitmap Is l_StylePrevImageMask Then Exit Sub
        '
        If l_StylePrevImageMask IsNot Nothing Then l_StylePrevImageMask.Dispose()
        l_StylePrevImageMask = Nothing
        ' The preview is rebuilt on every call at PrevImageW x PrevImageH, which is 200x200 by
        ' default. The caller's drawn area is stretched to fit without keeping its aspect ratio.
        l_StylePrevImageMask = New Bitmap(PrevImageW, PrevImageH, Imaging.PixelFormat.Format24bppRgb)
        Dim l_Graph2 As Graphics = Graphics.FromImage(l_StylePrevImageMask)
        ' The source is the caller's original rectangle. When reduction was used, x1, y1, W1 and
        ' H1 hold the reduced values, so the saved originals are used instead.
        l_Graph2.DrawImage(l_Bitmap, New Rectangle(0, 0, l_StylePrevImageMask.Width, l_StylePrevImageMask.Height), If(GdiP_LimitStyleResolution_Active, New Rectangle(GdiP_LimitStyleResolution_OrgX, GdiP_LimitStyleResolution_OrgY, GdiP_LimitStyleResolution_OrgW, GdiP_LimitStyleResolution_OrgH), New Rectangle(x1, y1, W1, H1)), GraphicsUnit.Pixel)
        l_Graph2.Dispose()
    End Sub

    ''' <summary>
    ''' One argument drives both the effects-buffer flag and the style-support flag.
    ''' </summary>
    Public Sub New(Optional ByVal l_PosStyle_EnableStyleSupport As Boolean = True)
        ResetClass(False)
        ' These values are assigned after ResetClass, so they are what is in effect once
        ' construction ends. Reduction is on for any side above 1000 pixels.
        LimitStyleResolution = True
        MaxStyleResolution = 1000

        Me.PosStyle_RelatedEffectsBuffer_Enabled = l_PosStyle_EnableStyleSupport
        Me.PosStyle_EnableStyleSupport = l_PosStyle_EnableStyleSupport
    End Sub

    ''' <summary>
    ''' Used by the early-exit paths to scale the reduced drawing into the original rectangle with
    ''' bilinear filtering.
    ''' </summary>
    Private Shared Sub CopyReducedStyleToBitmap(ByVal l_Bitmap As Bitmap, ByVal l_ResizeBitmap As Bitmap, ByVal Des_Rect As Rectangle, ByVal Src_Rect As Rectangle)
        Using l_Graph As Graphics = Graphics.FromImage(l_Bitmap)
            l_Graph.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            l_Graph.DrawImage(l_ResizeBitmap, Des_Rect, Src_Rect, GraphicsUnit.Pixel)
        End Using
        ' The reduced bitmap is disposed here, so callers must not touch it afterwards. The early
        ' exits rely on this because they skip the end-of-method disposal.
        l_ResizeBitmap.Dispose()
    End Sub

End Class
