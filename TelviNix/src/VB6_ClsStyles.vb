' Holds one fill style (transparent, solid colour, gradient, tiled pattern or custom image, with
' optional texture and hatch overlays), renders it into bitmaps, saves it as delimited text and
' restores it. SetPosStyler_Style_To_Bitmap paints the colours and SetPosStyler_Mask_To_Bitmap
' paints a matching gray mask; SaveStylePrevImage and FlattenStyle call both on same-sized bitmaps
' and combine the results. GetClassDataToString writes sections split by ClassInfoTagSplitter and
' items split by InfoSplitterTag, padding the text to a fixed header length when encoded bitmaps
' follow. SetClassDataFromString reads the same positions back, gated by the stored version. The
' path Lib/Type properties rebuild the HQGdiP path strings on each assignment, while loading and
' SetAllPathaValuesWithoutLoadPathStrings write the backing fields directly.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports TelviNix.MdlDeclare1

Imports BelviVex.MdlGeneralFunctions


Public Class VB6_ClsStyles

    ''' <summary>
    ''' Texture overlay used only by the mask renderer, where it is tiled, negated and combined into
    ''' the mask when PosStyleType_UseTexture is CustomTexture; ResetClass replaces it with a new
    ''' instance.
    ''' </summary>
    Public PosStyle_Texture As Cls2010PatternTexture
    ''' <summary>
    ''' Tile image for the Custom_Pattern style; the colour renderer fills opaque white instead
    ''' while this holder, its image, or either image side is missing or not positive.
    ''' </summary>
    Public PosStyle_Pattern As Cls2010PatternTexture
    ''' <summary>
    ''' Colour set passed to every gradient draw; RefreshGrads refills it from the two- or
    ''' three-colour fields, and loading replaces it from the stored gradient string or a .grd file.
    ''' </summary>
    Public PosStyle_Gradient As Cls2010Gradient

    ''' <summary>
    ''' Texture mode; only CustomTexture changes the rendered mask, and DefaultTexture makes
    ''' SaveStylePrevImage return without writing a preview.
    ''' </summary>
    Public PosStyleType_UseTexture As PosStyleTexture
    ''' <summary>
    ''' Backing field for PosStyleType_SelectedStyle; it may hold ForeGroundColor or
    ''' BackGroundColor, which the property getter reports as SolidColor.
    ''' </summary>
    Dim l_PosStyleType_SelectedStyle As PosStyleType
    Public PosStyleType_m_BGColor As System.Drawing.Color
    Public PosStyleType_m_ForeColor As System.Drawing.Color
    Public PosStyleType_m_SolidColor As System.Drawing.Color
    ''' <summary>
    ''' Used as the gray level (R=G=B) for plain mask styles and as the opacity for gradient and
    ''' custom-image masks, so values outside 0 to 255 make Color.FromArgb or CByte raise an error.
    ''' </summary>
    Public PosStyleType_m_Alpha As Long
    Public PosStyleType_m_GradColors As PosStyleGradColorsType
    Public PosStyleType_m_GradShape As PosStyleGradShapeMode


    ''' <summary>
    ''' Backing fields for the path properties; writing them directly, as loading and
    ''' SetAllPathaValuesWithoutLoadPathStrings do, skips the CreatePath call in the setters.
    ''' </summary>
    Dim l_PosStyleType_ShapePath_Lib As pathType
    Dim l_PosStyleType_ShapePath_Type As Long
    Dim l_PosStyleType_GradShapePath_Lib As pathType
    Dim l_PosStyleType_GradShapePath_Type As Long
    Dim l_PosStyleType_GradRadialPath_Lib As pathType
    Dim l_PosStyleType_GradRadialPath_Type As Long

    ''' <summary>
    ''' Path text handed to the Shape and Radial gradient draws; the path setters regenerate these
    ''' through CreatePath, and they are saved through ConvPath and read back through DeConvPath
    ''' from version 1.07 data on.
    ''' </summary>
    Public HQGdiP_ShapePath_Str As String
    Public HQGdiP_GradShapePath_Str As String
    Public HQGdiP_GradRadialPath_Str As String

    ''' <summary>
    ''' Centre, offset, angle and wrap values are passed unchanged to every gradient draw call in
    ''' both renderers.
    ''' </summary>
    Public PosStyleType_GradXCenterPre As Single
    Public PosStyleType_GradYCenterPre As Single
    Public PosStyleType_TotalGradX_Offset_Prec As Single
    Public PosStyleType_TotalGradY_Offset_Prec As Single
    Public PosStyleType_GradRotateAngle As Single
    Public PosStyleType_GradWrapMode As System.Drawing.Drawing2D.WrapMode
    Public PosStyleType_CustomGradFilePath As String

    ''' <summary>
    ''' Source colours for RefreshGrads; cTransFadeGrad_Clr1 is otherwise only compared with -2 in
    ''' the colour renderer and saved and loaded.
    ''' </summary>
    Public c2ColorsGrad_Clr1 As System.Drawing.Color
    Public c2ColorsGrad_Clr2 As System.Drawing.Color
    Public c3ColorsGrad_Clr1 As System.Drawing.Color
    Public c3ColorsGrad_Clr2 As System.Drawing.Color
    Public c3ColorsGrad_Clr3 As System.Drawing.Color
    Public cTransFadeGrad_Clr1 As System.Drawing.Color

    Public PosStyleType_GradCenterColor As System.Drawing.Color
    Public PosStyleType_GradCenterColor_Opacity As Long
    Public PosStyleType_GradCenterColor_Extent As Long

    Public PosStyleType_GradBackColor As System.Drawing.Color
    Public PosStyleType_GradBackColor_Opacity As Long
    Public PosStyleType_GradBackColor_Mode As PosStyleGradBackColorMode

    ''' <summary>
    ''' These go unchanged to each gradient draw, except that the linear case passes 0 in place of
    ''' Grad_XY_Prop.
    ''' </summary>
    Public Grad_Cycles As Long
    Public Grad_ColorsStartPoint As Long
    Public Grad_StretchValue As Long
    Public Grad_XY_Prop As Single
    Public Grad_InvertColorOrder As Long

    ''' <summary>
    ''' Percent offsets: the pattern draw scales them by the rendered width and height, the
    ''' custom-image draw by the unscaled image size.
    ''' </summary>
    Public StyleCustomImage_OffsetX_Prec As Single
    Public StyleCustomImage_OffsetY_Prec As Single
    ''' <summary>
    ''' Set by the constructor to True and 1000; wider or taller drawing areas are rendered in a
    ''' reduced temporary bitmap and stretched back onto the target.
    ''' </summary>
    Dim LimitStyleResolution As Boolean
    Dim MaxStyleResolution As Long
    Public Optional_Owner_Name_For_Debug As String

    ''' <summary>
    ''' Written between the text fields and the space padding when images are embedded; ResetClass
    ''' assigns it, so it is set from construction on.
    ''' </summary>
    Dim EndOfDataTag As String

    ''' <summary>
    ''' Raised by ResetClass and again at the end of each successful load, so one load raises it
    ''' twice.
    ''' </summary>
    Public Event NewStyleLoaded()
    ''' <summary>
    ''' When False, NeedSaveBitmaps returns False, so saved data carries no encoded images and a
    ''' later load takes them from the stored file paths.
    ''' </summary>
    Public SaveAllBitmapsToFile As Boolean

    Public UseGridHatch As Boolean
    Public GridHatchStyle As System.Drawing.Drawing2D.HatchStyle
    ''' <summary>
    ''' A value of 1 switches the hatch to a fixed colour pair; any other value passes the
    ''' unassigned default colour for both hatch colours.
    ''' </summary>
    Public GridHatchInvert As Long
    Public GridHatchAngle As Single

    ''' <summary>
    ''' Paints the colour form of the style into the rectangle x1,y1,W1,H1 of l_Bitmap. It sets
    ''' rotation and flips around that rectangle, picks a block InW by InH to fill, translates the
    ''' origin to the block's corner and draws the selected style at 0,0. InW or InH of -1 asks the
    ''' method to choose the block itself. With the resolution limit on, drawing goes to a reduced
    ''' temporary bitmap that is stretched back over the original area at the end.
    ''' </summary>
    Public Sub SetPosStyler_Style_To_Bitmap(ByRef l_Bitmap As System.Drawing.Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal W1 As Long, ByVal H1 As Long, Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, Optional ByVal DraftQuality As Boolean = False,
    Optional ByVal FlipH As Boolean = False, Optional ByVal FlipV As Boolean = False, Optional ByVal AngDeg As Double = 0, Optional ByVal InW As Double = -1, Optional ByVal InH As Double = -1)

        Dim GDIPS As New Cls2010GdiPlusDraw
        Dim p_Bitmap As System.Drawing.Bitmap
        Dim org_W1 As Long
        Dim org_H1 As Long
        Dim UseTmpRez As Boolean
        Dim TmpBmpX1 As Long
        Dim TmpBmpY1 As Long
        Dim TmpBmpSrcRect As System.Drawing.Rectangle
        Dim TmpBmpDestRect As System.Drawing.Rectangle
        ' Only when the limit is on and either side exceeds MaxStyleResolution; drawing then
        ' starts at 0,0 of a temporary bitmap, and the original corner and size are kept for the
        ' final stretch.
        If LimitStyleResolution And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution) Then
            org_W1 = W1
            org_H1 = H1
            TmpBmpX1 = x1
            TmpBmpY1 = y1
            x1 = 0
            y1 = 0
            Dim l_Ret As Double
            ' The longer side becomes 1000 and the other keeps the aspect ratio: W1=4000, H1=2000
            ' gives l_Ret=4, W1=1000, H1=500. The Double result is rounded when stored in the
            ' Long.
            If W1 > H1 Then
                W1 = 1000
                l_Ret = org_W1 / CDbl(W1)
                H1 = org_H1 / l_Ret
            Else
                H1 = 1000
                l_Ret = org_H1 / CDbl(H1)
                W1 = org_W1 / l_Ret
            End If
            ' The temporary bitmap is 24-bit, so it has no alpha channel and is drawn back opaque
            ' even when l_Bitmap has one.
            p_Bitmap = New System.Drawing.Bitmap(W1, H1, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            GDIPS.SetImageBitmap(p_Bitmap)

            UseTmpRez = True
        Else
            GDIPS.SetImageBitmap(l_Bitmap)
            UseTmpRez = False
        End If

        Dim mRadX As Long
        Dim mRadY As Long
        ' Centre of the drawing rectangle, used to centre the inner block; x1=0 with W1=500 gives
        ' 250, and the division result is rounded into the Long.
        mRadX = x1 + (W1 / 2)
        mRadY = y1 + (H1 / 2)

        Dim m_W As Long
        Dim m_h As Long
        Dim RotationOrgX As Long
        Dim RotationOrgY As Long
        m_W = W1
        m_h = H1

        ' Unrotated with no block given fills the whole rectangle from its corner; a given block
        ' is centred. Rotated, the block comes from GetInnerBlockRectWH unless supplied, then
        ' grows by 5% plus 6 pixels per axis, e.g. InW=200 becomes 216, and is centred on mRadX,
        ' mRadY.
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = m_W
                InH = m_h
                RotationOrgX = x1
                RotationOrgY = y1
            Else
                RotationOrgX = mRadX - InW / 2
                RotationOrgY = mRadY - InH / 2
            End If
        Else
            If InW = -1 Or InH = -1 Then GetInnerBlockRectWH(m_W, m_h, AngDeg, InW, InH)
            InW = InW * 1.05 + 6
            InH = InH * 1.05 + 6
            RotationOrgX = mRadX - InW / 2
            RotationOrgY = mRadY - InH / 2
        End If

        ' Draft mode turns off antialiasing and uses nearest-neighbour sampling; otherwise
        ' antialiasing and bilinear sampling are used.
        If DraftQuality = True Then
            GDIPS.SmoothMode = System.Drawing.Drawing2D.SmoothingMode.None
            GDIPS.SetInterpolationMode(System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor)
        Else
            GDIPS.SmoothMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            GDIPS.SetInterpolationMode(System.Drawing.Drawing2D.InterpolationMode.Bilinear)

        End If
        ' Rotation and flips are set around the whole rectangle before the origin moves to the
        ' block's corner. AngDeg is then zeroed, so later uses in this method pass no angle, and
        ' RotationOrgX/Y are zeroed so each draw below starts at the translated origin.
        GDIPS.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        AngDeg = 0
        GDIPS.GraphicsTranslateTransform(RotationOrgX, RotationOrgY)

        RotationOrgX = 0
        RotationOrgY = 0
        ' mColor is never assigned, so every call that receives it gets the default Color value.
        Dim mColor As System.Drawing.Color
        ' When the module flag UseDefultsParmsOnlyForInitStyle is off, foreground and background
        ' are forced to opaque white and black on each call, overwriting stored colours; if
        ' cTransFadeGrad_Clr1 has ARGB value -2, the gradient is also rebuilt as a fade from that
        ' black to the same colour at alpha 0.
        If UseDefultsParmsOnlyForInitStyle Then

        Else
            PosStyleType_m_ForeColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = System.Drawing.Color.FromArgb(255, 0, 0, 0)
            If cTransFadeGrad_Clr1.ToArgb() = -2 Then PosStyle_Gradient.Set2ColorsLinearGradients(PosStyleType_m_BGColor, System.Drawing.Color.FromArgb(0, PosStyleType_m_BGColor))
        End If


        Select Case PosStyleType_SelectedStyle
            ' Transparent draws nothing; on the reduced-resolution path the untouched temporary
            ' bitmap is still stretched over the area.
            Case PosStyleType.PosStyleType_Transparent
            Case PosStyleType.PosStyleType_SolidColor

                ' Fills the block with the stored solid colour. Foreground and background styles
                ' arrive here as SolidColor through the property getter, which has already copied
                ' their colour into PosStyleType_m_SolidColor.
                GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, PosStyleType_m_SolidColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)

            Case PosStyleType.PosStyleType_ForeGroundColor
                GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, PosStyleType_m_ForeColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
            Case PosStyleType.PosStyleType_BackGroundColor
                GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, PosStyleType_m_BGColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)

            Case PosStyleType.PosStyleType_Custom_Gradient
                If PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_Defualt Then

                End If
                ' Each gradient shape calls the same drawing routine in RGB mode; the cases differ
                ' in the gradient path, mode, colours and which stored fields they pass.
                Select Case PosStyleType_m_GradShape
                    ' Linear uses the stored gradient-shape path and passes the default colour for
                    ' centre and back, Auto back mode, Full stretch and 0 XY proportion regardless
                    ' of the stored fields and GradStretchMode, and no HQ path strings.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type,
                                                                                       RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear,
                                                                                       mColor, mColor, Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True,
                                                                                       Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255,
                                                                                       ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0#, Grad_InvertColorOrder,
                                                                                       False, "", "", 100, 100)


                    ' Circular and Rectangular replace the stored gradient path with fixed
                    ' Geometric entries 2 and 0 and use the stored back colour at
                    ' PosStyleType_GradBackColor_Opacity.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 2,
                                                  RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                  System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                  PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                                  ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder,
                                                  False, "", "", 100, 100)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 0,
                                                          RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                          System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                          PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                                          ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder,
                                                          False, "", "", 100, 100)


                    ' Shape passes True with the HQ shape and gradient-shape strings; the path
                    ' property setters regenerate those strings when their Lib or Type changes.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib,
                                                  PosStyleType_GradShapePath_Type, RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                  System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                  PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                                  ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str, 100, 100)

                    ' Radial is the only shape that passes the centre colour at its opacity and
                    ' PosStyleType_GradCenterColor_Extent, and it takes the radial path with its
                    ' HQ string.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib,
                                                      PosStyleType_GradRadialPath_Type, RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, System.Drawing.Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor),
                                                      System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True,
                                                      Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                                                      ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str,
                                                      HQGdiP_GradRadialPath_Str, 100, 100)


                End Select
            Case PosStyleType.PosStyleType_Custom_Pattern
                ' A missing pattern holder, a missing image, or an image with a zero or negative
                ' side all reach the label inside this first branch and fill the block opaque
                ' white.
                If PosStyle_Pattern Is Nothing Then
GotoDrawRect:
                    GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, System.Drawing.Color.FromArgb(255, 255, 255, 255), False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
                Else
                    If PosStyle_Pattern.lImage Is Nothing Then
                        GoTo GotoDrawRect
                    Else
                        If PosStyle_Pattern.lImage.Width <= 0 Or PosStyle_Pattern.lImage.Height <= 0 Then
                            GoTo GotoDrawRect
                        Else

                            ' Pattern offsets are percentages of the rendered width and height:
                            ' OffsetX_Prec 10 on a 500-pixel area shifts the tiles by 50 pixels.
                            GDIPS.Draw_Bitmap_AsPattern(PosStyle_Pattern.lImage, RotationOrgX, RotationOrgY, InW, InH, PosStyle_Pattern.lRotateAngle,
                                                        System.Drawing.Drawing2D.WrapMode.Tile, False, False, StyleCustomImage_OffsetX_Prec * m_W / 100, StyleCustomImage_OffsetY_Prec * m_h / 100, 100, 100)

                        End If
                    End If
                End If
            Case PosStyleType.PosStyleType_Defualt_Pattern

            Case PosStyleType.PosStyleType_Custom_Image

                ' A second rotate-flip and translate inside the already-translated space; AngDeg
                ' and RotationOrgX/Y are 0 here, so this passes only the flip flags with zero
                ' translation.
                GDIPS.RotateFlipOnCustomAxis(RotationOrgX, RotationOrgY, RotationOrgX + W1, RotationOrgY + H1, AngDeg, FlipH, FlipV)


                GDIPS.GraphicsTranslateTransform(RotationOrgX, RotationOrgY)

                ' Rebuilds the scaled copies before each draw; when they stay Nothing (scale 100
                ' or Clamp wrap mode) the original image is drawn.
                ScaleStyleCustomImage()

                ' AngDeg was zeroed above, so this test always holds and smoothing is off for the
                ' image draw.
                If AngDeg Mod 90 = 0 Then GDIPS.SmoothMode = System.Drawing.Drawing2D.SmoothingMode.None
                If StyleCustomImageScaled Is Nothing Then
                    ' Offsets are percentages of the unscaled StyleCustomImage size in both
                    ' branches: 25 on a 200-pixel-wide image shifts 50 pixels, even when the
                    ' scaled copy is drawn.
                    GDIPS.Draw_Bitmap_AsPattern(StyleCustomImage, RotationOrgX, RotationOrgY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode,
                                                FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100, 100, 100)
                Else
                    GDIPS.Draw_Bitmap_AsPattern(StyleCustomImageScaled, RotationOrgX, RotationOrgY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode,
                                                FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100, 100, 100)
                End If
        End Select
        ' DrawImage takes the destination rectangle before the source, so TmpBmpSrcRect (original
        ' corner and size on l_Bitmap) is the destination and TmpBmpDestRect (the whole reduced
        ' bitmap) is the source; 1000 by 500 is stretched back to 4000 by 2000 at the saved
        ' corner.
        If UseTmpRez Then
            Dim g As Graphics = Graphics.FromImage(l_Bitmap)
            With TmpBmpDestRect
                .X = x1
                .Y = y1
                .Width = W1
                .Height = H1
            End With
            With TmpBmpSrcRect
                .X = TmpBmpX1
                .Y = TmpBmpY1
                .Width = org_W1
                .Height = org_H1
            End With
            g.InterpolationMode = InterpolationMode.Bilinear
            g.DrawImage(p_Bitmap, TmpBmpSrcRect, TmpBmpDestRect, GraphicsUnit.Pixel)
            g.Dispose()
            ' The temporary bitmap belongs to this call and is disposed here; l_Bitmap stays with
            ' the caller.
            p_Bitmap.Dispose()
        End If

        GDIPS = Nothing
        p_Bitmap = Nothing
    End Sub
    ''' <summary>
    ''' Paints a gray mask for the same rectangle, rotation, flips and block options as
    ''' SetPosStyler_Style_To_Bitmap, into l_Bitmap or a reduced temporary bitmap. After the base
    ''' mask it can combine a negated texture and then a hatch, each drawn into a fresh bitmap with
    ''' the same rotation and translation. Transparent styles, and gradients when DrawOnlyGradMask
    ''' is set, jump past both overlays to the final stretch. Mask_Ch_R, Mask_Ch_G and Mask_Ch_B are
    ''' passed only to the gradient draws.
    ''' </summary>
    Public Sub SetPosStyler_Mask_To_Bitmap(ByRef l_Bitmap As System.Drawing.Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal W1 As Long, ByVal H1 As Long, Optional ByVal DrawOnlyGradMask As Boolean = False,
                Optional ByVal Mask_Ch_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal Mask_Ch_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible,
                Optional ByVal Mask_Ch_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, Optional ByVal DraftQuality As Boolean = False,
    Optional ByVal FlipH As Boolean = False, Optional ByVal FlipV As Boolean = False, Optional ByVal AngDeg As Double = 0, Optional ByVal InW As Double = -1, Optional ByVal InH As Double = -1)
        Dim GDIPS As New Cls2010GdiPlusDraw
        Dim p_Bitmap As System.Drawing.Bitmap

        Dim org_W1 As Long
        Dim org_H1 As Long
        Dim UseTmpRez As Boolean
        Dim tmpZR As Double
        Dim TmpBmpX1 As Long
        Dim TmpBmpY1 As Long
        Dim tmpSSBmp As System.Drawing.Bitmap

        ' Refers to whichever bitmap is being drawn, so the opacity, texture and hatch steps act
        ' on the reduced bitmap when one is in use.
        Dim mTmpBitmap As System.Drawing.Bitmap

        If LimitStyleResolution And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution) Then
            org_W1 = W1
            org_H1 = H1
            TmpBmpX1 = x1
            TmpBmpY1 = y1
            x1 = 0
            y1 = 0
            Dim l_Ret As Double
            If W1 > H1 Then
                W1 = 1000
                l_Ret = org_W1 / CDbl(W1)
                H1 = org_H1 / l_Ret
            Else
                H1 = 1000
                l_Ret = org_H1 / CDbl(H1)
                W1 = org_W1 / l_Ret
            End If
            p_Bitmap = New System.Drawing.Bitmap(W1, H1, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            mTmpBitmap = p_Bitmap
            GDIPS.SetImageBitmap(p_Bitmap)

            UseTmpRez = True
        Else
            mTmpBitmap = l_Bitmap
            GDIPS.SetImageBitmap(l_Bitmap)
            UseTmpRez = False

        End If

        Dim mRadX As Long
        Dim mRadY As Long
        mRadX = x1 + (W1 / 2)
        mRadY = y1 + (H1 / 2)

        Dim m_W As Long
        Dim m_h As Long
        Dim RotationOrgX As Long
        Dim RotationOrgY As Long
        m_W = W1
        m_h = H1
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = m_W
                InH = m_h
                RotationOrgX = x1
                RotationOrgY = y1
            Else
                RotationOrgX = mRadX - InW / 2
                RotationOrgY = mRadY - InH / 2
            End If
        Else
            If InW = -1 Or InH = -1 Then GetInnerBlockRectWH(m_W, m_h, AngDeg, InW, InH)
            InW = InW * 1.05 + 6
            InH = InH * 1.05 + 6
            RotationOrgX = mRadX - InW / 2
            RotationOrgY = mRadY - InH / 2
        End If

        ' Draft mode here only switches smoothing to HighSpeed; interpolation is not set by this
        ' method.
        If DraftQuality = True Then
            GDIPS.SmoothMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
        End If
        GDIPS.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        ' tmpZR keeps the real angle before AngDeg is zeroed, and org_X/org_Y keep the translation
        ' before RotationOrgX/Y are zeroed; the texture and hatch bitmaps reapply both.
        tmpZR = AngDeg
        AngDeg = 0
        GDIPS.GraphicsTranslateTransform(RotationOrgX, RotationOrgY)
        Dim org_X As Long
        Dim org_Y As Long
        org_X = RotationOrgX
        org_Y = RotationOrgY

        RotationOrgX = 0
        RotationOrgY = 0
        Dim mColor As System.Drawing.Color

        Select Case PosStyleType_SelectedStyle
            Case PosStyleType.PosStyleType_Transparent
                ' A transparent style has a fully black mask and skips straight to the final copy,
                ' so texture and hatch are never applied to it.
                GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, System.Drawing.Color.FromArgb(255, 0, 0, 0), False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
                GoTo GotoCopyTmpRez

            Case PosStyleType.PosStyleType_Custom_Gradient
                ' DrawOnlyGradMask forces full strength 255; otherwise the mask uses
                ' PosStyleType_m_Alpha.
                Dim lAlpha As Long
                If DrawOnlyGradMask Then
                    lAlpha = 255
                Else
                    lAlpha = PosStyleType_m_Alpha
                End If
                If PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_Defualt Then

                End If
                Select Case PosStyleType_m_GradShape
                    ' Same argument layout as in the colour renderer, but each call generates a
                    ' gray mask from alpha with lAlpha and the caller's channel settings.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type,
                                                                                       RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear,
                                                                                       mColor, mColor, Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                                                       PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image,
                                                                                       lAlpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0#, Grad_InvertColorOrder,
                                                                                       False, "", "", 100, 100)
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 2,
                                                  RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                  System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                  PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, lAlpha,
                                                  Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder,
                                                  False, "", "", 100, 100)


                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, pathType.Geometric, 0,
                                                          RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                          System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles,
                                                          Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec,
                                                          PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image,
                                                          lAlpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder,
                                                          False, "", "", 100, 100)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib,
                                                  PosStyleType_GradShapePath_Type, RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, mColor,
                                                  System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre,
                                                  PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image,
                                                  lAlpha, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str,
                                                  100, 100)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                        GDIPS.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib,
                                                      PosStyleType_GradRadialPath_Type, RotationOrgX, RotationOrgY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, System.Drawing.Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor),
                                                      System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True,
                                                      Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, lAlpha,
                                                      Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str, 100, 100)


                End Select
                ' For gradient-only masks the method skips to the final copy here, so texture and
                ' grid hatch are skipped.
                If DrawOnlyGradMask Then GoTo GotoCopyTmpRez
            ' Draws StyleCustomImageMask, or its scaled copy, with the image's angle, wrap mode
            ' and flips; offsets use the unscaled mask size. AngDeg is zero here, so the
            ' rotate-flip call passes only the flips.
            Case PosStyleType.PosStyleType_Custom_Image
                GDIPS.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)


                GDIPS.GraphicsTranslateTransform(RotationOrgX, RotationOrgY)

                ScaleStyleCustomImage()

                If StyleCustomImageScaled Is Nothing Then
                    GDIPS.Draw_Bitmap_AsPattern(StyleCustomImageMask, RotationOrgX, RotationOrgY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode,
                                                FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100, 100, 100)
                Else
                    GDIPS.Draw_Bitmap_AsPattern(StyleCustomImageMaskScaled, RotationOrgX, RotationOrgY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode,
                                                FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100, 100, 100)
                End If

                ' Applies PosStyleType_m_Alpha to the whole working bitmap after the mask draw;
                ' CByte raises an error for values above 255.
                CommonBitmapFunctions(mTmpBitmap, CommonBitmapFunctionName.ApplyTmpAnuRlOpacity, CByte(PosStyleType_m_Alpha))

            ' Every other style, including solid, pattern and default pattern, gives a uniform
            ' gray block at level PosStyleType_m_Alpha: 128 gives RGB 128,128,128.
            Case Else
                GDIPS.DrawRectangle(RotationOrgX, RotationOrgY, InW, InH, 1, mColor, System.Drawing.Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
        End Select

        ' A missing texture, missing image or non-positive image side leaves the mask unchanged.
        ' Otherwise the texture is tiled into a fresh bitmap of mTmpBitmap's size and format with
        ' the saved angle and translation, negated, and combined via BitBltMultValue. GDIPS then
        ' targets the disposed bitmap until the hatch step sets its own.
        Select Case PosStyleType_UseTexture
            Case PosStyleTexture.PosStyleTexture_NoTexture

            Case PosStyleTexture.PosStyleTexture_CustomTexture
                If PosStyle_Texture Is Nothing Then Exit Select
                If PosStyle_Texture.lImage Is Nothing Then Exit Select
                If PosStyle_Texture.lImage.Width <= 0 Or PosStyle_Texture.lImage.Height <= 0 Then Exit Select
                tmpSSBmp = New System.Drawing.Bitmap(mTmpBitmap.Width, mTmpBitmap.Height, mTmpBitmap.PixelFormat)
                GDIPS.SetImageBitmap(tmpSSBmp)

                GDIPS.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, tmpZR, FlipH, FlipV)

                GDIPS.GraphicsTranslateTransform(org_X, org_Y)

                GDIPS.Draw_Bitmap_AsPattern(PosStyle_Texture.lImage, RotationOrgX, RotationOrgY, InW, InH, PosStyle_Texture.lRotateAngle,
                                                        System.Drawing.Drawing2D.WrapMode.Tile, False, False, 0, 0, 100, 100)

                CommonBitmapFunctions(tmpSSBmp, CommonBitmapFunctionName.Negative, 0)
                BitBltMultValue(mTmpBitmap, tmpSSBmp, 0, 0, mTmpBitmap.Width, mTmpBitmap.Height, 0, 0, 0)
                tmpSSBmp.Dispose()
            Case PosStyleTexture.PosStyleTexture_DefaultTexture

        End Select

        ' The hatch is drawn the same way into its own fresh bitmap and combined through
        ' BitBltMultValue without negation.
        If UseGridHatch Then
            tmpSSBmp = New System.Drawing.Bitmap(mTmpBitmap.Width, mTmpBitmap.Height, mTmpBitmap.PixelFormat)
            GDIPS.SetImageBitmap(tmpSSBmp)

            GDIPS.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, tmpZR, FlipH, FlipV)

            GDIPS.GraphicsTranslateTransform(org_X, org_Y)
            If GridHatchInvert = 1 Then
                GDIPS.DrawHatchStyleRectangle(RotationOrgX, RotationOrgY, InW, InH, GridHatchStyle, System.Drawing.Color.FromArgb(-16777215), System.Drawing.Color.FromArgb(-1), GridHatchAngle)
            Else
                GDIPS.DrawHatchStyleRectangle(RotationOrgX, RotationOrgY, InW, InH, GridHatchStyle, mColor, mColor, GridHatchAngle)
            End If
            BitBltMultValue(mTmpBitmap, tmpSSBmp, 0, 0, mTmpBitmap.Width, mTmpBitmap.Height, 0, 0, 0)
            tmpSSBmp.Dispose()
        End If
' Reached by fall-through or by the jumps above; the stretch matches the colour renderer, with
' TmpBmpSrcRect as destination and the whole reduced bitmap as source.
GotoCopyTmpRez:
        If UseTmpRez Then

            Dim g As Graphics = Graphics.FromImage(l_Bitmap)
            Dim TmpBmpSrcRect As System.Drawing.Rectangle
            Dim TmpBmpDestRect As System.Drawing.Rectangle
            With TmpBmpDestRect
                .X = x1
                .Y = y1
                .Width = W1
                .Height = H1
            End With
            With TmpBmpSrcRect
                .X = TmpBmpX1
                .Y = TmpBmpY1
                .Width = org_W1
                .Height = org_H1
            End With
            g.InterpolationMode = InterpolationMode.Bilinear
            g.DrawImage(p_Bitmap, TmpBmpSrcRect, TmpBmpDestRect, GraphicsUnit.Pixel)
            g.Dispose()
            p_Bitmap.Dispose()
        End If

        p_Bitmap = Nothing
        GDIPS = Nothing
        tmpSSBmp = Nothing
    End Sub

    ''' <summary>
    ''' ResetClass runs first, so the helper objects exist and NewStyleLoaded has fired before any
    ''' handler can be attached; the resolution cap is then set.
    ''' </summary>
    Public Sub New()
        ResetClass()
        LimitStyleResolution = True
        MaxStyleResolution = 1000

    End Sub
    ''' <summary>
    ''' ResetClass replaces StyleCustomImage with an empty 10 by 10 32-bit bitmap; FlattenStyle and
    ''' loads with embedded images replace both image and mask.
    ''' </summary>
    Public StyleCustomImage As System.Drawing.Bitmap
    Public StyleCustomImageMask As System.Drawing.Bitmap

    ''' <summary>
    ''' Scaled copies owned by this class; ScaleStyleCustomImage disposes and rebuilds them before
    ''' each custom-image draw.
    ''' </summary>
    Dim StyleCustomImageScaled As System.Drawing.Bitmap
    Dim StyleCustomImageMaskScaled As System.Drawing.Bitmap
    Public StyleCustomImagePath As String
    Public StyleCustomImageAngle As Single
    ''' <summary>
    ''' Percentage scale; 100 means the original image is drawn without a scaled copy.
    ''' </summary>
    Public StyleCustomImageScale As Single

    ''' <summary>
    ''' Set to -1 when loaded data with embedded images predates version 1.05.
    ''' </summary>
    Dim Comftability As Long = 0

    Public StyleCustomImageWrapMode As System.Drawing.Drawing2D.WrapMode

    ''' <summary>
    ''' Builds the saved text: header, then sections joined by ClassInfoTagSplitter in a fixed order
    ''' of main fields, gradient, texture, pattern, hatch, custom-image settings and bitmap flag.
    ''' With no argument both splitter functions return the short tags. When NeedSaveBitmaps is true
    ''' the text is fixed to ConstHeaderFileSize(1.08), 15360 characters, and encoded images follow.
    ''' Any error returns an empty string.
    ''' </summary>
    Public Function GetClassDataToString(Optional CompressStyleBitmaps_to_JPEG As Boolean = False) As String
        On Error GoTo GetClassData_Err

        Dim CurrentFileVersion As Double : CurrentFileVersion = 1.08

        Dim tmpstr As String : tmpstr = ""

        ' Header items are the class tag and "V" plus the version; the loader compares that second
        ' item with the literal strings V1.00 to V1.08.
        tmpstr = "PPP_ClsStyles_Data" & InfoSplitterTag() & "V" & CurrentFileVersion


        tmpstr = tmpstr & ClassInfoTagSplitter()
        ' Item order here is the index order the loader reads, 0 through 40; adding or moving a
        ' field shifts every later index. Colours are stored as signed ARGB integers through
        ' ToArgb.
        tmpstr = tmpstr & PosStyleType_UseTexture & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_SelectedStyle & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_BGColor.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_ForeColor.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_SolidColor.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_Alpha & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_GradColors & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_m_GradShape & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_ShapePath_Lib & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_ShapePath_Type & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradShapePath_Lib & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradShapePath_Type & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradRadialPath_Lib & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradRadialPath_Type & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradXCenterPre & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradYCenterPre & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_TotalGradX_Offset_Prec & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_TotalGradY_Offset_Prec & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradRotateAngle & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradWrapMode & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_CustomGradFilePath & InfoSplitterTag()

        tmpstr = tmpstr & c2ColorsGrad_Clr1.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & c2ColorsGrad_Clr2.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & c3ColorsGrad_Clr1.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & c3ColorsGrad_Clr2.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & c3ColorsGrad_Clr3.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & cTransFadeGrad_Clr1.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradCenterColor.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradCenterColor_Opacity & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradCenterColor_Extent & InfoSplitterTag()

        tmpstr = tmpstr & PosStyleType_GradBackColor.ToArgb & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradBackColor_Opacity & InfoSplitterTag()
        tmpstr = tmpstr & PosStyleType_GradBackColor_Mode & InfoSplitterTag()

        tmpstr = tmpstr & Grad_Cycles & InfoSplitterTag()
        tmpstr = tmpstr & Grad_ColorsStartPoint & InfoSplitterTag()
        tmpstr = tmpstr & Grad_StretchValue & InfoSplitterTag()
        tmpstr = tmpstr & Grad_XY_Prop & InfoSplitterTag()
        tmpstr = tmpstr & Grad_InvertColorOrder & InfoSplitterTag()
        tmpstr = tmpstr & ConvPath(HQGdiP_ShapePath_Str) & InfoSplitterTag()
        tmpstr = tmpstr & ConvPath(HQGdiP_GradShapePath_Str) & InfoSplitterTag()
        ' The last item of a section has no trailing item tag because the section tag follows
        ' directly.
        tmpstr = tmpstr & ConvPath(HQGdiP_GradRadialPath_Str)
        tmpstr = tmpstr & ClassInfoTagSplitter()
        ' Gradient section: item 0 is the gradient file path, item 1 the gradient's own string.
        tmpstr = tmpstr & PosStyle_Gradient.GradFilePath & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Gradient.GetGradientString_OLDVB6()
        tmpstr = tmpstr & ClassInfoTagSplitter()
        ' Texture and pattern sections share the same eight-item layout; the path is written
        ' through Get_lImageFilePath_InnerString and read back into lImageFilePath.
        tmpstr = tmpstr & PosStyle_Texture.lFilpH & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.lFlipV & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.lGrayScale & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.Get_lImageFilePath_InnerString() & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.LName & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.lNegative & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.lResizeRetio & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Texture.lRotateAngle

        tmpstr = tmpstr & ClassInfoTagSplitter()
        tmpstr = tmpstr & PosStyle_Pattern.lFilpH & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.lFlipV & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.lGrayScale & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.Get_lImageFilePath_InnerString() & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.LName & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.lNegative & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.lResizeRetio & InfoSplitterTag()
        tmpstr = tmpstr & PosStyle_Pattern.lRotateAngle

        tmpstr = tmpstr & ClassInfoTagSplitter()
        tmpstr = tmpstr & UseGridHatch & InfoSplitterTag()
        tmpstr = tmpstr & GridHatchStyle & InfoSplitterTag()
        tmpstr = tmpstr & GridHatchAngle & InfoSplitterTag()
        tmpstr = tmpstr & GridHatchInvert & InfoSplitterTag()
        tmpstr = tmpstr & ClassInfoTagSplitter()
        tmpstr = tmpstr & StyleCustomImagePath & InfoSplitterTag()
        tmpstr = tmpstr & StyleCustomImageScale & InfoSplitterTag()
        tmpstr = tmpstr & StyleCustomImageAngle & InfoSplitterTag()
        tmpstr = tmpstr & StyleCustomImageWrapMode & InfoSplitterTag()
        tmpstr = tmpstr & StyleCustomImage_OffsetX_Prec & InfoSplitterTag()
        tmpstr = tmpstr & StyleCustomImage_OffsetY_Prec & InfoSplitterTag()
        tmpstr = tmpstr & ClassInfoTagSplitter()
        ' The loader reads this item as StyleCustomImageExists and uses it to choose embedded
        ' images or image files.
        tmpstr = tmpstr & NeedSaveBitmaps() & InfoSplitterTag()

        Dim CompressStyle As PPP_InnerFileCompresstionFormat
        CompressStyle = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
        If NeedSaveBitmaps() Then
            Dim mDataHeaderSize As Long
            mDataHeaderSize = ConstHeaderFileSize(CurrentFileVersion)
            Dim tmpStyleStr As String
            ' Appending the tag and mDataHeaderSize spaces makes the text at least that long, so
            ' Mid returns exactly the first 15360 characters; images then start at a fixed offset
            ' the loader finds with ConstHeaderFileSize. Longer text is cut at that length.
            tmpStyleStr = tmpstr & EndOfDataTag & Space(mDataHeaderSize)
            tmpstr = Mid(tmpStyleStr, 1, mDataHeaderSize)
            If CurrentFileVersion >= 1.05 Then
                If CompressStyleBitmaps_to_JPEG Then
                    CompressStyle = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                Else
                    CompressStyle = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                End If
                ' After the header come the compression format number and then images in the
                ' loader's order: pattern, or image then mask, and then texture.
                tmpstr = tmpstr & CompressStyle & InfoSplitterTag()


                Select Case CompressStyle
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                ' A missing pattern image still writes an empty item, and the
                                ' loader skips decoding an empty pattern item.
                                If PosStyle_Pattern.lImage Is Nothing Then
                                    tmpstr = tmpstr & InfoSplitterTag()
                                Else
                                    tmpstr = tmpstr & Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage, -1, -1, True) & InfoSplitterTag()
                                End If
                            Case PosStyleType.PosStyleType_Custom_Image
                                tmpstr = tmpstr & Get_Bitmap_ImagePNGString(StyleCustomImage, -1, -1, True) & InfoSplitterTag()
                                tmpstr = tmpstr & Get_Bitmap_ImagePNGString(StyleCustomImageMask, -1, -1, True) & InfoSplitterTag()
                        End Select
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            If PosStyle_Texture.lImage Is Nothing Then

                            Else
                                tmpstr = tmpstr & Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage, -1, -1, True) & InfoSplitterTag()
                            End If
                        End If
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                If PosStyle_Pattern.lImage Is Nothing Then
                                    tmpstr = tmpstr & InfoSplitterTag()
                                Else
                                    ' JPEG qualities are 85 for pattern and texture, 70 for the
                                    ' custom image and 90 for its mask.
                                    tmpstr = tmpstr & Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, -1, -1, 85) & InfoSplitterTag()
                                End If
                            Case PosStyleType.PosStyleType_Custom_Image
                                tmpstr = tmpstr & Get_Bitmap_ImageJpegString(StyleCustomImage, -1, -1, 70) & InfoSplitterTag()
                                tmpstr = tmpstr & Get_Bitmap_ImageJpegString(StyleCustomImageMask, -1, -1, 90) & InfoSplitterTag()
                        End Select
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            If PosStyle_Texture.lImage Is Nothing Then

                            Else

                                tmpstr = tmpstr & Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, -1, -1, 85) & InfoSplitterTag()
                            End If
                        End If
                End Select
            Else
                Comftability = -1
            End If

        End If

        GetClassDataToString = tmpstr
        Exit Function
GetClassData_Err:

        GetClassDataToString = ""

    End Function
    ''' <summary>
    ''' Restores a style from GetClassDataToString output. It returns False for empty or
    ''' single-space input and for an unknown header. Once the header is accepted the style is reset
    ''' and the load returns True unless reading a field fails. On success it raises NewStyleLoaded
    ''' twice: once from ResetClass and once at the end.
    ''' </summary>
    Public Function SetClassDataFromString(ClsStylesStringData As String, Optional SaveStylePrevImageFileName As String = "") As Boolean
        ' From here on, any error stops reading and the load reports False. Fields read before the
        ' error keep their loaded values.
        On Error GoTo SetClassData_Err
        ' Index of the image item being read from the data after the header; item 0 there is the
        ' format.
        Dim XX As Long

        Dim tmpInfoAry As Object
        Dim tmpHeaderAry As Object
        Dim tmpStyleAry As Object
        Dim tmpGradFileSettingSplit As Object
        Dim tmpTextureSettingSplit As Object
        Dim tmpPatternSettingSplit As Object
        Dim tmpGridStyleSetting As Object
        Dim tmpCustomStyleImageSetting As Object
        Dim StyleCustomImageExists As Boolean
        Dim CurrentFileVersion As Double
        Dim StyleDataVersion As Double
        Dim DataHeader As Object
        Dim tmpStyleStrAry As Object
        SetClassDataFromString = False

        ' Empty or single-space input returns False before any state changes.
        If ClsStylesStringData = "" Or ClsStylesStringData = " " Then Exit Function

        ' The version picks the splitter tags: data from 1.00 to 1.07 is split on the long tags,
        ' later data on the short ones.
        CurrentFileVersion = GetPPPAnyItemVersion(ClsStylesStringData)

        tmpInfoAry = Split(ClsStylesStringData, ClassInfoTagSplitter(CurrentFileVersion))

        tmpHeaderAry = Split(tmpInfoAry(0), InfoSplitterTag(CurrentFileVersion))

        ' An unknown class tag or version leaves the style untouched and returns False; otherwise
        ' the text after "V" gives the number, "V1.05" becoming 1.05.
        If (tmpHeaderAry(0) = "PPP_ClsStyles_Data" And (tmpHeaderAry(1) = "V1.00" Or tmpHeaderAry(1) = "V1.01" Or tmpHeaderAry(1) = "V1.02" Or tmpHeaderAry(1) = "V1.03" Or tmpHeaderAry(1) = "V1.04" Or tmpHeaderAry(1) = "V1.05" Or tmpHeaderAry(1) = "V1.06" Or tmpHeaderAry(1) = "V1.07" Or tmpHeaderAry(1) = "V1.08")) Then
            StyleDataVersion = Val(Mid(tmpHeaderAry(1), 2))
        Else
            Exit Function
        End If

        ' Resetting first gives fields that older versions lack their defaults and replaces the
        ' texture, pattern and gradient objects that are filled below.
        ResetClass()

        tmpStyleAry = Split(tmpInfoAry(1), InfoSplitterTag(CurrentFileVersion))
        ' With Option Strict Off each string item is converted to the field's enum, number or
        ' Boolean; an item that cannot convert raises an error and the load returns False.
        PosStyleType_UseTexture = tmpStyleAry(0)
        PosStyleType_SelectedStyle = tmpStyleAry(1)
        PosStyleType_m_BGColor = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(2)))
        PosStyleType_m_ForeColor = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(3)))
        PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(4)))
        PosStyleType_m_Alpha = tmpStyleAry(5)
        PosStyleType_m_GradColors = tmpStyleAry(6)
        PosStyleType_m_GradShape = tmpStyleAry(7)
        ' Path Lib/Type are written to the backing fields, so CreatePath is not run for each one
        ' during the read.
        l_PosStyleType_ShapePath_Lib = tmpStyleAry(8)
        l_PosStyleType_ShapePath_Type = tmpStyleAry(9)
        l_PosStyleType_GradShapePath_Lib = tmpStyleAry(10)
        l_PosStyleType_GradShapePath_Type = tmpStyleAry(11)
        l_PosStyleType_GradRadialPath_Lib = tmpStyleAry(12)
        l_PosStyleType_GradRadialPath_Type = tmpStyleAry(13)
        PosStyleType_GradXCenterPre = tmpStyleAry(14)
        PosStyleType_GradYCenterPre = tmpStyleAry(15)
        PosStyleType_TotalGradX_Offset_Prec = tmpStyleAry(16)
        PosStyleType_TotalGradY_Offset_Prec = tmpStyleAry(17)
        PosStyleType_GradRotateAngle = tmpStyleAry(18)
        PosStyleType_GradWrapMode = tmpStyleAry(19)
        PosStyleType_CustomGradFilePath = tmpStyleAry(20)

        c2ColorsGrad_Clr1 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(21)))
        c2ColorsGrad_Clr2 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(22)))
        c3ColorsGrad_Clr1 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(23)))
        c3ColorsGrad_Clr2 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(24)))
        c3ColorsGrad_Clr3 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(25)))
        cTransFadeGrad_Clr1 = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(26)))
        PosStyleType_GradCenterColor = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(27)))
        PosStyleType_GradCenterColor_Opacity = tmpStyleAry(28)
        PosStyleType_GradCenterColor_Extent = tmpStyleAry(29)
        PosStyleType_GradBackColor = System.Drawing.Color.FromArgb(CInt(tmpStyleAry(30)))
        PosStyleType_GradBackColor_Opacity = tmpStyleAry(31)
        PosStyleType_GradBackColor_Mode = tmpStyleAry(32)

        Grad_Cycles = tmpStyleAry(33)
        Grad_ColorsStartPoint = tmpStyleAry(34)
        Grad_StretchValue = tmpStyleAry(35)
        Grad_XY_Prop = tmpStyleAry(36)
        Grad_InvertColorOrder = tmpStyleAry(37)

        ' Data before 1.07 has no path strings, so all three are cleared.
        If StyleDataVersion >= 1.07 Then
            HQGdiP_ShapePath_Str = DeConvPath(tmpStyleAry(38))
            HQGdiP_GradShapePath_Str = DeConvPath(tmpStyleAry(39))
            HQGdiP_GradRadialPath_Str = DeConvPath(tmpStyleAry(40))

        Else
            HQGdiP_ShapePath_Str = "" : HQGdiP_GradShapePath_Str = "" : HQGdiP_GradRadialPath_Str = ""
        End If
        ' Assigning a path Type property to itself runs its setter, which calls CreatePath with
        ' the loaded Lib and Type and the empty path string.
        If HQGdiP_ShapePath_Str = "" Then
            PosStyleType_ShapePath_Type = PosStyleType_ShapePath_Type
        End If
        If HQGdiP_GradShapePath_Str = "" Then
            PosStyleType_GradShapePath_Type = PosStyleType_GradShapePath_Type
        End If
        If HQGdiP_GradRadialPath_Str = "" Then
            PosStyleType_GradRadialPath_Type = PosStyleType_GradRadialPath_Type
        End If
        ' Gradient section: file path first, then the gradient string handed to the gradient
        ' object.
        tmpGradFileSettingSplit = Split(tmpInfoAry(2), InfoSplitterTag(CurrentFileVersion))
        PosStyle_Gradient.GradFilePath = tmpGradFileSettingSplit(0)
        PosStyle_Gradient.SetGradientFromString_OLDVB6(tmpGradFileSettingSplit(1), False)

        tmpTextureSettingSplit = Split(tmpInfoAry(3), InfoSplitterTag(CurrentFileVersion))
        PosStyle_Texture.lFilpH = tmpTextureSettingSplit(0)
        PosStyle_Texture.lFlipV = tmpTextureSettingSplit(1)
        PosStyle_Texture.lGrayScale = tmpTextureSettingSplit(2)
        PosStyle_Texture.lImageFilePath = tmpTextureSettingSplit(3)

        PosStyle_Texture.LName = tmpTextureSettingSplit(4)
        PosStyle_Texture.lNegative = tmpTextureSettingSplit(5)
        PosStyle_Texture.lResizeRetio = tmpTextureSettingSplit(6)
        PosStyle_Texture.lRotateAngle = tmpTextureSettingSplit(7)
        ' V1.00 data has no bitmap-flag section, so texture and pattern images are loaded from
        ' their stored paths here.
        If tmpHeaderAry(1) = "V1.00" Then PosStyle_Texture.LoadClsImageFile()
        tmpPatternSettingSplit = Split(tmpInfoAry(4), InfoSplitterTag(CurrentFileVersion))
        PosStyle_Pattern.lFilpH = tmpPatternSettingSplit(0)
        PosStyle_Pattern.lFlipV = tmpPatternSettingSplit(1)
        PosStyle_Pattern.lGrayScale = tmpPatternSettingSplit(2)
        PosStyle_Pattern.lImageFilePath = tmpPatternSettingSplit(3)
        PosStyle_Pattern.LName = tmpPatternSettingSplit(4)
        PosStyle_Pattern.lNegative = tmpPatternSettingSplit(5)
        PosStyle_Pattern.lResizeRetio = tmpPatternSettingSplit(6)
        PosStyle_Pattern.lRotateAngle = tmpPatternSettingSplit(7)
        If tmpHeaderAry(1) = "V1.00" Then PosStyle_Pattern.LoadClsImageFile()

        ' Hatch, custom-image and bitmap sections exist from 1.01; wrap mode is read from 1.02 and
        ' offsets from 1.03.
        If StyleDataVersion >= 1.01 Then

            tmpGridStyleSetting = Split(tmpInfoAry(5), InfoSplitterTag(CurrentFileVersion))
            UseGridHatch = tmpGridStyleSetting(0)
            GridHatchStyle = tmpGridStyleSetting(1)
            GridHatchAngle = tmpGridStyleSetting(2)
            GridHatchInvert = tmpGridStyleSetting(3)
            tmpCustomStyleImageSetting = Split(tmpInfoAry(6), InfoSplitterTag(CurrentFileVersion))
            StyleCustomImagePath = tmpCustomStyleImageSetting(0)
            StyleCustomImageScale = tmpCustomStyleImageSetting(1)
            StyleCustomImageAngle = tmpCustomStyleImageSetting(2)
            If StyleDataVersion >= 1.02 Then
                StyleCustomImageWrapMode = tmpCustomStyleImageSetting(3)
            End If
            If StyleDataVersion >= 1.03 Then
                StyleCustomImage_OffsetX_Prec = tmpCustomStyleImageSetting(4)
                StyleCustomImage_OffsetY_Prec = tmpCustomStyleImageSetting(5)
            End If


            tmpStyleStrAry = Split(tmpInfoAry(7), InfoSplitterTag(CurrentFileVersion))

            ' Without embedded images, texture, pattern and custom image come from files, and from
            ' 1.04 the mask is read from "~Mask" plus the image path when that file exists.
            StyleCustomImageExists = tmpStyleStrAry(0)
            If StyleCustomImageExists = False Then
                PosStyle_Texture.LoadClsImageFile()
                PosStyle_Pattern.LoadClsImageFile()
                If StyleCustomImagePath <> "" Then
                    If IsFileExist(StyleCustomImagePath) Then
                        StyleCustomImage = Nothing
                        StyleCustomImage = New System.Drawing.Bitmap(StyleCustomImagePath)
                    End If
                    If StyleDataVersion >= 1.04 Then
                        If IsFileExist("~Mask" & StyleCustomImagePath) Then
                            StyleCustomImageMask = Nothing
                            StyleCustomImageMask = New System.Drawing.Bitmap("~Mask" & StyleCustomImagePath)
                        End If
                    End If
                End If
            End If

            If StyleCustomImageExists = True Then
                Dim tmpIscStr As String
                ' The image block starts after the fixed header: 51200 characters before 1.06 and
                ' 15360 after, with Mid$ counting from 1.
                tmpIscStr = Mid$(ClsStylesStringData, ConstHeaderFileSize(StyleDataVersion) + 1)
                If StyleDataVersion >= 1.05 Then
                    DataHeader = Split(tmpIscStr, InfoSplitterTag(CurrentFileVersion))
                    ' Item 0 is the format, matched as the enum number or the text "PNG" or "JPG";
                    ' every branch reads the same order, pattern (skipped if empty) or image then
                    ' mask, then texture.
                    Select Case DataHeader(0)
                        Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, "PNG"
                            Select Case PosStyleType_SelectedStyle
                                Case PosStyleType.PosStyleType_Custom_Pattern
                                    XX += 1
                                    If DataHeader(XX) <> "" Then SetImageFromString(PosStyle_Pattern.lImage, DataHeader(XX), -1, -1)
                                Case PosStyleType.PosStyleType_Custom_Image
                                    XX += 1
                                    SetImageFromString(StyleCustomImage, DataHeader(XX), -1, -1)
                                    XX += 1
                                    SetImageFromString(StyleCustomImageMask, DataHeader(XX), -1, -1)
                            End Select

                            If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                                XX += 1
                                SetImageFromString(PosStyle_Texture.lImage, DataHeader(XX), -1, -1)
                            End If
                        Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG, "JPG"
                            Select Case PosStyleType_SelectedStyle
                                Case PosStyleType.PosStyleType_Custom_Pattern
                                    XX += 1
                                    If DataHeader(XX) <> "" Then SetImageFromString(PosStyle_Pattern.lImage, DataHeader(XX), -1, -1)
                                Case PosStyleType.PosStyleType_Custom_Image
                                    XX += 1
                                    SetImageFromString(StyleCustomImage, DataHeader(XX), -1, -1)
                                    XX += 1
                                    SetImageFromString(StyleCustomImageMask, DataHeader(XX), -1, -1)
                            End Select

                            If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                                XX += 1
                                SetImageFromString(PosStyle_Texture.lImage, DataHeader(XX), -1, -1)
                            End If
                        Case Else
                            Select Case PosStyleType_SelectedStyle
                                Case PosStyleType.PosStyleType_Custom_Pattern
                                    XX += 1
                                    If DataHeader(XX) <> "" Then SetImageFromString(PosStyle_Pattern.lImage, DataHeader(XX), -1, -1)
                                Case PosStyleType.PosStyleType_Custom_Image
                                    XX += 1
                                    SetImageFromString(StyleCustomImage, DataHeader(XX), -1, -1)
                                    XX += 1
                                    SetImageFromString(StyleCustomImageMask, DataHeader(XX), -1, -1)
                            End Select

                            If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                                XX += 1
                                SetImageFromString(PosStyle_Texture.lImage, DataHeader(XX), -1, -1)
                            End If
                    End Select

                Else
                    ' Older data with embedded images but no format item leaves those images
                    ' unread.
                    Comftability = -1
                End If
            End If
        End If
        ' On success a preview is written when a file name is given and NewStyleLoaded is raised a
        ' second time.
        SetClassDataFromString = True
        If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)
        RaiseEvent NewStyleLoaded()
        Exit Function
' Fields read before the error keep their values; only the result reports failure.
SetClassData_Err:
        SetClassDataFromString = False

    End Function



    ''' <summary>
    ''' Appends ".pstl" unless the extension already matches StyleFileExt ignoring case, so "a.txt"
    ''' becomes "a.txt.pstl". An empty data string returns False without creating a file. The text
    ''' is written through file number 1 in binary mode, then a preview is written beside it when
    ''' asked.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2202:D?not?dispose?objects?multiple?times")>
    Public Function SaveStyleToFile(ByVal StyleFileName As String, Optional ByVal AutoSaveStylePrevImage As Boolean = True) As Boolean
        Dim SaveOk As Boolean : SaveOk = False


        If LCase(GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then
            StyleFileName = StyleFileName & ".pstl"
        End If

        Dim StrForSave As String
        Dim StylePrevImageFile As String
        StrForSave = GetClassDataToString(False)
        If StrForSave = "" Then Exit Function
        FileOpen(1, StyleFileName, OpenMode.Binary)
        FilePut(1, StrForSave)
        FileClose(1)
        SaveOk = True

        If AutoSaveStylePrevImage Then
            StylePrevImageFile = GetStylePrevImageFileName(StyleFileName)
            SaveStylePrevImage(StylePrevImageFile)
        End If
        SaveStyleToFile = SaveOk
    End Function

    ''' <summary>
    ''' Accepts only .pstl and .grd names and an existing file, otherwise returns False. The whole
    ''' file is read into a string sized by LOF so FileGet fills it. For .pstl with
    ''' AutoSaveStylePrevImage and no preview yet, loading and writing the preview happen in one
    ''' call; an existing preview is not rewritten.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2202:D?not?dispose?objects?multiple?times")>
    Public Function LoadStyleFromFile(ByVal StyleFileName As String, Optional ByVal AutoSaveStylePrevImage As Boolean = True) As Boolean
        Dim LoadOk As Boolean : LoadOk = False
        If LCase(GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(GetFileExt(StyleFileName)) = LCase("grd") Then
            If IsFileExist(StyleFileName) = False Then Exit Function
            FileOpen(1, StyleFileName, OpenMode.Binary)
            Dim StrForLoad As String
            StrForLoad = Space(LOF(1))
            FileGet(1, StrForLoad)
            FileClose(1)
            Dim StylePrevImageFile As String
            If AutoSaveStylePrevImage Then

                If LCase(GetFileExt(StyleFileName)) <> "grd" Then
                    StylePrevImageFile = GetStylePrevImageFileName(StyleFileName)

                    If IsFileExist(StylePrevImageFile) = False Then
                        LoadOk = SetClassDataFromString(StrForLoad, StylePrevImageFile)
                        LoadStyleFromFile = LoadOk
                        Exit Function
                    End If
                End If
            End If
            ' A .grd file is loaded by the gradient loader from its path; the string read above is
            ' not used for it.
            If LCase(GetFileExt(StyleFileName)) = "grd" Then
                LoadOk = SetClassDataFromBasicGradientFile(StyleFileName)
            Else
                LoadOk = SetClassDataFromString(StrForLoad)
            End If

        End If
        LoadStyleFromFile = LoadOk
    End Function
    ''' <summary>
    ''' Extension without the dot, compared case-insensitively by the file methods.
    ''' </summary>
    Public ReadOnly Property StyleFileExt() As String

        Get
            Const FileExt As String = "pstl"

            StyleFileExt = FileExt

        End Get
    End Property

    ''' <summary>
    ''' ResetOnlyGrad True keeps the style type, colours, texture, pattern, hatch and custom image,
    ''' resetting only gradient and path settings. Either way the gradient is refreshed and
    ''' NewStyleLoaded is raised.
    ''' </summary>
    Public Sub ResetClass(Optional ByVal ResetOnlyGrad As Boolean = False)

        EndOfDataTag = "<ClsStyles_EndOfData>"
        If ResetOnlyGrad = False Then
            SaveAllBitmapsToFile = True
            ' New helper objects replace the old ones; references held elsewhere keep the old
            ' instances.
            PosStyle_Texture = Nothing
            PosStyle_Pattern = Nothing
            PosStyle_Gradient = Nothing
            PosStyle_Texture = New Cls2010PatternTexture
            PosStyle_Pattern = New Cls2010PatternTexture
            PosStyle_Gradient = New Cls2010Gradient


            PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent

            PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_NoTexture

            StyleCustomImage_OffsetX_Prec = 0
            StyleCustomImage_OffsetY_Prec = 0

            PosStyleType_m_ForeColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = System.Drawing.Color.FromArgb(255, 0, 0, 0)
            PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_Alpha = 255

            UseGridHatch = False
            GridHatchStyle = HatchStyle.DiagonalCross
            GridHatchInvert = 0
            GridHatchAngle = 0

            StyleCustomImage = Nothing : StyleCustomImage = New System.Drawing.Bitmap(10, 10, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            StyleCustomImagePath = ""
            StyleCustomImageAngle = 0
            StyleCustomImageScale = 100
            StyleCustomImageWrapMode = WrapMode.Tile
        End If

        ' The HQ strings are cleared before the path properties are set; each Lib assignment runs
        ' CreatePath with the previous Type, and the following Type assignment runs it again with
        ' the final pair.
        HQGdiP_ShapePath_Str = ""
        HQGdiP_GradShapePath_Str = ""
        HQGdiP_GradRadialPath_Str = ""
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        PosStyleType_ShapePath_Lib = pathType.Geometric
        PosStyleType_ShapePath_Type = 0
        PosStyleType_GradShapePath_Lib = pathType.Stars
        PosStyleType_GradShapePath_Type = 15
        PosStyleType_GradRadialPath_Lib = pathType.Geometric
        PosStyleType_GradRadialPath_Type = 4

        PosStyleType_GradXCenterPre = 0
        PosStyleType_GradYCenterPre = 0
        PosStyleType_TotalGradX_Offset_Prec = 0
        PosStyleType_TotalGradY_Offset_Prec = 0
        PosStyleType_GradRotateAngle = 0
        PosStyleType_GradWrapMode = WrapMode.Tile


        c2ColorsGrad_Clr1 = System.Drawing.Color.FromArgb(255, 255, 0, 0)
        c2ColorsGrad_Clr2 = System.Drawing.Color.FromArgb(255, 0, 0, 255)
        c3ColorsGrad_Clr1 = System.Drawing.Color.FromArgb(255, 255, 0, 0)
        c3ColorsGrad_Clr2 = System.Drawing.Color.FromArgb(255, 0, 255, 0)
        c3ColorsGrad_Clr3 = System.Drawing.Color.FromArgb(255, 0, 0, 255)
        cTransFadeGrad_Clr1 = System.Drawing.Color.FromArgb(255, 255, 0, 255)
        PosStyleType_GradCenterColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradCenterColor_Opacity = 255
        PosStyleType_GradCenterColor_Extent = 0


        PosStyleType_GradBackColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradBackColor_Opacity = 255
        PosStyleType_GradBackColor_Mode = PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto

        PosStyleType_CustomGradFilePath = ""
        Grad_Cycles = 1
        Grad_ColorsStartPoint = 0
        Grad_StretchValue = 0
        Grad_XY_Prop = 0
        Grad_InvertColorOrder = 0

        ' Rebuilds the gradient from the reset two-colour pair before the event is raised.
        RefreshGrads()
        RaiseEvent NewStyleLoaded()

    End Sub
    ''' <summary>
    ''' Only two- and three-colour modes rebuild the gradient; other modes, such as custom colours
    ''' from a .grd file, keep the gradient as loaded. Changes to the colour fields show in draws
    ''' only after this runs.
    ''' </summary>
    Public Sub RefreshGrads()
        Select Case PosStyleType_m_GradColors
            Case PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                PosStyle_Gradient.Set2ColorsLinearGradients(c2ColorsGrad_Clr1, c2ColorsGrad_Clr2)
            Case PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                PosStyle_Gradient.Set3ColorsLinearGradients(c3ColorsGrad_Clr1, c3ColorsGrad_Clr2, c3ColorsGrad_Clr3)
        End Select
    End Sub
    Public Sub SaveStylePrevImage(ByVal PrevStyleImageFileName As String)
        ' Returns without writing a file for the styles and texture mode tested here.
        If PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Defualt_Pattern Or PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_DefaultTexture Then Exit Sub
        Dim PbImg As System.Drawing.Bitmap
        Dim GDIPS As Cls2010GdiPlusDraw
        Dim GraphicsBuffer As Graphics
        Dim MaskImage As Bitmap
        Dim PrevImageBU As Bitmap
        Dim W As Long
        ' Preview is fixed at 350 by 350 pixels.
        Const PrevImgPixels As Long = 350
        Dim H As Long
        W = PrevImgPixels
        H = PrevImgPixels
        PbImg = New System.Drawing.Bitmap(W, H, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        MaskImage = New System.Drawing.Bitmap(W, H, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        PrevImageBU = New System.Drawing.Bitmap(W, H, System.Drawing.Imaging.PixelFormat.Format24bppRgb)


        GDIPS = New Cls2010GdiPlusDraw
        GDIPS.SetImageBitmap(PbImg)
        Dim DefColor As System.Drawing.Color
        ' PbImg gets a background first; the style is drawn into 32-bit MaskImage and the mask
        ' into PrevImageBU, both in draft quality. SetSrcBitmap_As_DesBitmap_AlphaChannel then
        ' combines them before MaskImage is drawn over the background.
        GDIPS.DrawTransparentBG_Bmp(0, 0, PbImg.Width, PbImg.Height, 1, 20, 20, DefColor, DefColor, 0, 0)
        SetPosStyler_Style_To_Bitmap(MaskImage, 0, 0, MaskImage.Width, MaskImage.Height, DraftQuality:=True)
        SetPosStyler_Mask_To_Bitmap(PrevImageBU, 0, 0, PrevImageBU.Width, PrevImageBU.Height, DraftQuality:=True)

        SetSrcBitmap_As_DesBitmap_AlphaChannel(MaskImage, PrevImageBU, 0, 0, MaskImage.Width, MaskImage.Height, 0, 0, 0)


        GraphicsBuffer = Graphics.FromImage(PbImg)

        GraphicsBuffer.DrawImage((MaskImage), 0, 0)


        ' The image format follows the file extension; names from GetStylePrevImageFileName end in
        ' .png.
        PbImg.Save(PrevStyleImageFileName, GetImageFormatFromFileExtension(PrevStyleImageFileName))
        GraphicsBuffer.Dispose()
        GDIPS = Nothing
        PbImg.Dispose()
        PbImg = Nothing
        MaskImage.Dispose()
        MaskImage = Nothing
        PrevImageBU.Dispose()
        PrevImageBU = Nothing
    End Sub
    ''' <summary>
    ''' Appends a fixed suffix to the full name: "style.pstl" gives "style.pstl_PrevImage_.png".
    ''' </summary>
    Public Function GetStylePrevImageFileName(ByVal StyleFileName As String) As String

        Dim StylePrevImageFileName As String
        StylePrevImageFileName = StyleFileName & "_PrevImage_.png"

        GetStylePrevImageFileName = StylePrevImageFileName

    End Function
    ''' <summary>
    ''' Builds a linear custom-colour gradient style from a gradient file; a blank name or missing
    ''' file returns False with the style unchanged.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientFile(ByVal GradientFile As String, Optional ByVal SaveStylePrevImageFileName As String = "") As Boolean
        ' Once the file exists, an error in LoadGradient or a later step does not stop the
        ' function, which still reaches True.
        On Error Resume Next
        Dim Ret As Boolean
        Ret = False
        If GradientFile = "" Or IsFileExist(GradientFile) = False Then
            Exit Function
        End If
        ResetClass()
        PosStyle_Gradient.LoadGradient(GradientFile)
        ' CustomColors mode keeps RefreshGrads from overwriting the loaded gradient.
        PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear


        Ret = True
        If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)

        SetClassDataFromBasicGradientFile = Ret
        RaiseEvent NewStyleLoaded()

    End Function

    ''' <summary>
    ''' Disposes old scaled copies, then builds new ones from StyleCustomImage and its mask when
    ''' scaling applies.
    ''' </summary>
    Public Sub ScaleStyleCustomImage()
        Dim DestRect As System.Drawing.Rectangle
        Dim SrcRect As System.Drawing.Rectangle
        Dim GraphicsBuffer As Graphics

        If StyleCustomImageScaled IsNot Nothing Then StyleCustomImageScaled.Dispose()
        If StyleCustomImageMaskScaled IsNot Nothing Then StyleCustomImageMaskScaled.Dispose()
        StyleCustomImageScaled = Nothing
        StyleCustomImageMaskScaled = Nothing
        ' Scale 100 or Clamp wrap mode leaves both copies Nothing, so the draw code uses the
        ' originals.
        If StyleCustomImageScale = 100 Or StyleCustomImageWrapMode = WrapMode.Clamp Then
            StyleCustomImageScaled = Nothing

        Else
            StyleCustomImageScaled = Nothing
            ' Sizes scale by StyleCustomImageScale percent and pass through FindMax with 2: a 400
            ' by 300 image at 50 gives 200 by 150.
            StyleCustomImageScaled = New Bitmap(FindMax(StyleCustomImage.Width * (StyleCustomImageScale / 100), 2), FindMax(StyleCustomImage.Height * (StyleCustomImageScale / 100), 2),
                                                System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            GraphicsBuffer = Graphics.FromImage(StyleCustomImageScaled)
            With DestRect
                .X = 0
                .Y = 0
                .Width = StyleCustomImageScaled.Width
                .Height = StyleCustomImageScaled.Height
            End With
            With SrcRect
                .X = 0
                .Y = 0
                .Width = StyleCustomImage.Width
                .Height = StyleCustomImage.Height
            End With
            GraphicsBuffer.InterpolationMode = InterpolationMode.Bilinear
            GraphicsBuffer.DrawImage(StyleCustomImage, DestRect, SrcRect, GraphicsUnit.Pixel)
            GraphicsBuffer.Dispose()
            ' The mask copy uses the mask's own size; the rectangles keep X and Y at 0 from above.
            If StyleCustomImageMask IsNot Nothing Then
                StyleCustomImageMaskScaled = New Bitmap(FindMax(StyleCustomImageMask.Width * (StyleCustomImageScale / 100), 2), FindMax(StyleCustomImageMask.Height * (StyleCustomImageScale / 100), 2),
                                                    System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                GraphicsBuffer = Graphics.FromImage(StyleCustomImageMaskScaled)
                DestRect.Width = StyleCustomImageMaskScaled.Width
                DestRect.Height = StyleCustomImageMaskScaled.Height
                SrcRect.Width = StyleCustomImageMask.Width
                SrcRect.Height = StyleCustomImageMask.Height
                GraphicsBuffer.InterpolationMode = InterpolationMode.Bilinear
                GraphicsBuffer.DrawImage(StyleCustomImageMask, DestRect, SrcRect, GraphicsUnit.Pixel)
                GraphicsBuffer.Dispose()
            End If


        End If
    End Sub
    ''' <summary>
    ''' True only when saving bitmaps is allowed and the style or texture needs an image: custom
    ''' image, custom pattern or custom texture.
    ''' </summary>
    Public Function NeedSaveBitmaps() As Boolean
        If (SaveAllBitmapsToFile = True) And (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern Or PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture) Then
            NeedSaveBitmaps = True
        Else
            NeedSaveBitmaps = False
        End If


    End Function
    ''' <summary>
    ''' Header length in characters before embedded images: 51200 for data before 1.06, 15360 from
    ''' 1.06; the default argument of 1 gives 51200.
    ''' </summary>
    Public Function ConstHeaderFileSize(Optional ByVal StyleDataVersion As Double = 1) As Object
        ConstHeaderFileSize = 51200L
        If StyleDataVersion >= 1.06 Then
            ConstHeaderFileSize = 15360L
        End If
    End Function

    ''' <summary>
    ''' Turns the current style into a Custom_Image style by rendering the colour and mask forms at
    ''' Wi by He and storing them as StyleCustomImage and StyleCustomImageMask.
    ''' </summary>
    Public Sub FlattenStyle(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False)
        ' Unforced calls return for Clamp wrap mode or an existing custom image; forced calls
        ' return only for Clamp. The Clamp set at the end makes later calls return early.
        If ForceModeClamp = False Then If StyleCustomImageWrapMode = WrapMode.Clamp Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image Then Exit Sub
        If ForceModeClamp = True Then If StyleCustomImageWrapMode = WrapMode.Clamp Then Exit Sub

        Dim mBmp As New System.Drawing.Bitmap(Wi, He, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim GraphicsBuffer As Graphics
        ' Full-quality colour render, copied into a new 24-bit StyleCustomImage before mBmp is
        ' reused.
        SetPosStyler_Style_To_Bitmap(mBmp, 0, 0, mBmp.Width, mBmp.Height)
        StyleCustomImage = Nothing
        StyleCustomImage = New System.Drawing.Bitmap(Wi, He, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        GraphicsBuffer = Graphics.FromImage(StyleCustomImage)
        GraphicsBuffer.DrawImage(mBmp, 0, 0)
        GraphicsBuffer.Dispose()


        ' The mask is rendered into the same mBmp after that copy; both renders use the original
        ' style, which is switched only below.
        SetPosStyler_Mask_To_Bitmap(mBmp, 0, 0, mBmp.Width, mBmp.Height)
        StyleCustomImageMask = Nothing
        StyleCustomImageMask = New System.Drawing.Bitmap(Wi, He, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        GraphicsBuffer = Nothing
        GraphicsBuffer = Graphics.FromImage(StyleCustomImageMask)
        GraphicsBuffer.DrawImage(mBmp, 0, 0)
        GraphicsBuffer.Dispose()

        ' The flattened images now stand for the style, drawn once with Clamp at scale 100 and no
        ' angle.
        PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        StyleCustomImagePath = ""
        StyleCustomImageWrapMode = WrapMode.Clamp
        StyleCustomImageScale = 100
        StyleCustomImageAngle = 0
        mBmp.Dispose()
        mBmp = Nothing

    End Sub
    ''' <summary>
    ''' The getter never returns ForeGroundColor or BackGroundColor: it reports SolidColor and, on
    ''' each read, copies the current foreground or background colour into
    ''' PosStyleType_m_SolidColor.
    ''' </summary>
    Public Property PosStyleType_SelectedStyle As PosStyleType
        Get
            Select Case l_PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_ForeGroundColor
                    PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_ForeColor
                Case PosStyleType.PosStyleType_BackGroundColor
                    PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_BGColor
                Case Else
                    PosStyleType_SelectedStyle = l_PosStyleType_SelectedStyle
            End Select
        End Get
        Set(ByVal value As PosStyleType)
            l_PosStyleType_SelectedStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Mask path derived from the image path, the same name the loader checks for the mask file.
    ''' </summary>
    Public ReadOnly Property StyleCustomImageMaskPath As String
        Get
            StyleCustomImageMaskPath = "~Mask" & StyleCustomImagePath
        End Get
    End Property
    ''' <summary>
    ''' Each path setter stores the value and calls CreatePath with the current Lib, Type and HQ
    ''' string, so changing Lib and then Type runs it twice.
    ''' </summary>
    Public Property PosStyleType_ShapePath_Lib As pathType
        Get
            PosStyleType_ShapePath_Lib = l_PosStyleType_ShapePath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_ShapePath_Lib = value
            CreatePath(Nothing, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)

        End Set
    End Property



    Public Property PosStyleType_ShapePath_Type As Long
        Get
            PosStyleType_ShapePath_Type = l_PosStyleType_ShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_ShapePath_Type = value
            CreatePath(Nothing, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)

        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Lib As pathType
        Get
            PosStyleType_GradShapePath_Lib = l_PosStyleType_GradShapePath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_GradShapePath_Lib = value
            CreatePath(Nothing, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)

        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Type As Long
        Get
            PosStyleType_GradShapePath_Type = l_PosStyleType_GradShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradShapePath_Type = value
            CreatePath(Nothing, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)

        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Lib As pathType
        Get
            PosStyleType_GradRadialPath_Lib = l_PosStyleType_GradRadialPath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_GradRadialPath_Lib = value
            CreatePath(Nothing, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)

        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Type As Long
        Get
            PosStyleType_GradRadialPath_Type = l_PosStyleType_GradRadialPath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradRadialPath_Type = value
            CreatePath(Nothing, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)

        End Set
    End Property
    ''' <summary>
    ''' Sets all six path values without calling CreatePath, so the HQGdiP strings keep their
    ''' current text.
    ''' </summary>
    Public Sub SetAllPathaValuesWithoutLoadPathStrings(ByVal s_PosStyleType_ShapePath_Lib As pathType, ByVal s_PosStyleType_ShapePath_Type As Long,
                                                      ByVal s_PosStyleType_GradShapePath_Lib As pathType, ByVal s_PosStyleType_GradShapePath_Type As Long,
                                                      ByVal s_PosStyleType_GradRadialPath_Lib As pathType, ByVal s_PosStyleType_GradRadialPath_Type As Long)
        l_PosStyleType_ShapePath_Lib = s_PosStyleType_ShapePath_Lib
        l_PosStyleType_ShapePath_Type = s_PosStyleType_ShapePath_Type
        l_PosStyleType_GradShapePath_Lib = s_PosStyleType_GradShapePath_Lib
        l_PosStyleType_GradShapePath_Type = s_PosStyleType_GradShapePath_Type
        l_PosStyleType_GradRadialPath_Lib = s_PosStyleType_GradRadialPath_Lib
        l_PosStyleType_GradRadialPath_Type = s_PosStyleType_GradRadialPath_Type
    End Sub
    ''' <summary>
    ''' Versions 1.0 to 1.07 use the long section tag; 1.08 and the default -1 use the short one, so
    ''' new data written without an argument uses the short tag.
    ''' </summary>
    Public Function ClassInfoTagSplitter(Optional ByVal VObjVer As Double = -1) As String
        Select Case VObjVer


            Case 1.0 To 1.07
                ClassInfoTagSplitter = "<ClsStyles_Section>"
            Case Else
                ClassInfoTagSplitter = "<CS_S>"

        End Select


    End Function

    ''' <summary>
    ''' Same version ranges as the section tag: 1.03 gives the long item tag, the default -1 the
    ''' short one.
    ''' </summary>
    Public Function InfoSplitterTag(Optional ByVal VObjVer As Double = -1) As String

        Select Case VObjVer


            Case 1.0 To 1.07
                InfoSplitterTag = "<ClsStyles_ItemData>"
            Case Else
                InfoSplitterTag = "<CS_ID>"

        End Select

    End Function


End Class
