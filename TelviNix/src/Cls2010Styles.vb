' Renders the current fill style (transparent, a solid colour, a gradient, a tiled pattern or a
' custom image) into a rectangle of a caller's bitmap, and releases the bitmaps and texture
' objects the style holds. The public fields carry the style settings.
' SetPosStyler_Style_To_Bitmap reads them and sets up a Cls2010GdiPlusDraw on the target, or on a
' reduced copy when the resolution limit applies. It then applies rotation and flip once for the
' whole area and branches on the selected style type. Afterwards it stretches any reduced render
' back to full size and rebuilds a small preview bitmap from the result.
Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlPaths
Imports System.Drawing
Imports System

Partial Public Class Cls2010Styles
    Implements IDisposable

    'IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The release runs only on the first call; the disposing argument is not consulted, so the
        ' same steps run however this is reached.
        If Not Me.disposedValue Then
            ' Each owned bitmap or texture is disposed and its field set to Nothing, so later code
            ' that tests these fields for Nothing sees them as absent.
            If PosStyle_Texture IsNot Nothing Then
                PosStyle_Texture.Dispose()
                PosStyle_Texture = Nothing
            End If

            If PosStyle_Pattern IsNot Nothing Then
                PosStyle_Pattern.Dispose()
                PosStyle_Pattern = Nothing
            End If

            ' The gradient object is only dropped here, not disposed.
            PosStyle_Gradient = Nothing

            If StyleCustomImage IsNot Nothing Then
                StyleCustomImage.Dispose()
                StyleCustomImage = Nothing
            End If

            If StyleCustomImageMask IsNot Nothing Then
                StyleCustomImageMask.Dispose()
                StyleCustomImageMask = Nothing
            End If

            ' The scaled working copies of the custom image and its mask are released as well as
            ' the originals.
            If StyleCustomImageScaled IsNot Nothing Then
                StyleCustomImageScaled.Dispose()
                StyleCustomImageScaled = Nothing
            End If
            If StyleCustomImageMaskScaled IsNot Nothing Then
                StyleCustomImageMaskScaled.Dispose()
                StyleCustomImageMaskScaled = Nothing
            End If
        End If
        ' Set outside the guard, so a repeated call leaves the flag True and releases nothing
        ' more.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    'End IDisposable

    ' This event notifies the dependent(s) that the texture has been changed, and needs to refresh the UI.
    Public Event NewStyleLoaded As NewStyleLoadedEventHandler

    Public PosStyle_Texture As Cls2010PatternTexture
    ''' <summary>
    ''' this is used first to test style from style, if fails to get soem style proerty, and texture wasn not create, then it is created
    ''' </summary>
    ''' <remarks></remarks>
    Public PosStyle_Pattern As Cls2010PatternTexture
    ''' <summary>
    ''' Gradient definition handed to every gradient drawing call; it must be set before a gradient
    ''' style is rendered, and also before any render where the transparent-fade reset below
    ''' applies.
    ''' </summary>
    Public PosStyle_Gradient As Cls2010Gradient

    Public PosStyle_RelatedEffectsBuffer As Cls2010VObjEffects

#Region "PosStyler - General Style Properites"
    ' style extraction stuff
    Public PosStyleType_UseTexture As PosStyleTexture

#Region "vars"
    Private l_PosStyleType_SelectedStyle As PosStyleType
    Public PosStyleType_m_BGColor As Color
    Public PosStyleType_m_ForeColor As Color
    Public PosStyleType_m_SolidColor As Color
    Public PosStyleType_m_Alpha As Long
    Public PosStyleType_m_GradColors As PosStyleGradColorsType
    Public PosStyleType_m_GradShape As PosStyleGradShapeMode

    ''' <summary>
    ''' Each path is held as a library kind plus an index within it; the shape, gradient-shape and
    ''' radial-gradient paths are kept as separate pairs.
    ''' </summary>
    Private l_PosStyleType_ShapePath_Lib As pathType
    Private l_PosStyleType_ShapePath_Type As Long


    Private l_PosStyleType_GradShapePath_Lib As pathType
    Private l_PosStyleType_GradShapePath_Type As Long


    Private l_PosStyleType_GradRadialPath_Lib As pathType
    Private l_PosStyleType_GradRadialPath_Type As Long

    'used for high quality path
    Public HQGdiP_ShapePath_Str As String
    ''' <summary>
    ''' Passed to the drawing call only by the Shape and Radial gradient modes, which request
    ''' high-quality paths; the other modes pass empty strings.
    ''' </summary>
    Public HQGdiP_GradShapePath_Str As String
    Public HQGdiP_GradRadialPath_Str As String
#End Region

    Protected l_PosStyleType_GradXCenterPre As Single
    Protected l_PosStyleType_GradYCenterPre As Single

    Protected l_PosStyleType_TotalGradX_Offset_Prec As Single
    Protected l_PosStyleType_TotalGradY_Offset_Prec As Single

    ''' <summary>
    ''' Rotation of the gradient itself, separate from the AngDeg rotation the render applies to the
    ''' whole area.
    ''' </summary>
    Public PosStyleType_GradRotateAngle As Single
    Public PosStyleType_GradWrapMode As Drawing2D.WrapMode


    Public PosStyleType_CustomGradFilePath As String
    Public c2ColorsGrad_Clr1 As Color
    Public c2ColorsGrad_Clr2 As Color
    Public c3ColorsGrad_Clr1 As Color
    Public c3ColorsGrad_Clr2 As Color
    Public c3ColorsGrad_Clr3 As Color
    Public cTransFadeGrad_Clr1 As Color
    Public PosStyleType_GradCenterColor As Color
    ''' <summary>
    ''' Used as the alpha of the centre colour in the radial mode; Color.FromArgb rejects values
    ''' outside 0 to 255.
    ''' </summary>
    Public PosStyleType_GradCenterColor_Opacity As Long
    Public PosStyleType_GradCenterColor_Extent As Long
    Public PosStyleType_GradBackColor As Color
    ''' <summary>
    ''' Used as the alpha of the back colour in the circular, rectangular, shape and radial modes,
    ''' so it must also stay within 0 to 255.
    ''' </summary>
    Public PosStyleType_GradBackColor_Opacity As Long
    Public PosStyleType_GradBackColor_Mode As PosStyleGradBackColorMode

    Public Grad_Cycles As Long
    Public Grad_ColorsStartPoint As Long
    Public Grad_StretchValue As Long
    Public Grad_XY_Prop As Single
    ''' <summary>
    ''' Any non-zero value is passed on to the drawing call as True.
    ''' </summary>
    Public Grad_InvertColorOrder As Long
#End Region

    ''' <summary>
    ''' When set, renders wider or taller than MaxStyleResolution are drawn at reduced size and then
    ''' stretched back.
    ''' </summary>
    Public LimitStyleResolution As Boolean
    ''' <summary>
    ''' Pixel size given to the longer side of a reduced render.
    ''' </summary>
    Private MaxStyleResolution As Long
    Public Optional_Owner_Name_For_Debug As String

    Private EndOfDataTag As String

    Public SaveAllBitmapsToFile As Boolean

#Region "Custom Image Vars"
    Public UseGridHatch As Boolean
    Public GridHatchStyle As Drawing2D.HatchStyle
    Public GridHatchInvert As Long
    Public GridHatchAngle As Single
    ''' <summary>
    ''' Source image for the custom image style; the render prefers the scaled copy when one exists
    ''' and falls back to a white fill when neither exists.
    ''' </summary>
    Public StyleCustomImage As Bitmap
    Public StyleCustomImageMask As Bitmap
    ''' <summary>
    ''' Preferred over the original when present; released and cleared in Dispose.
    ''' </summary>
    Private StyleCustomImageScaled As Bitmap
    Private StyleCustomImageMaskScaled As Bitmap
    Public StyleCustomImagePath As String
    Public StyleCustomImageAngle As Single
    Protected l_StyleCustomImage_OffsetX_Prec As Single

    Protected l_StyleCustomImage_OffsetY_Prec As Single

    Protected l_StyleCustomImageScale As Single

    Public StyleCustomImageBackColor As Color
    ''' <summary>
    ''' Holds either a standard WrapMode or a StyleWarpMode value cast into the WrapMode type, so
    ''' the autofit modes share this field with the tiling modes.
    ''' </summary>
    Public StyleCustomImageWrapMode As Drawing2D.WrapMode

    ''' <summary>
    ''' Preview of the last render, rebuilt at PrevImageW by PrevImageH after each render unless the
    ''' render target is the preview itself.
    ''' </summary>
    Protected l_StylePrevImage As Bitmap
    Protected l_StylePrevImageMask As Bitmap
#End Region


    ''' <summary>
    ''' Draws the current Pos Style/Gradietn/Pattern/Imge on a pbox
    ''' </summary>
    ''' <param name="W1">The Required width, if the pbox is larger, style will not cover it all! .</param>
    ''' <param name="H1">the required height , if the pbox is larger , style will not cover it all!...</param>
    ''' <param name="DraftQuality">  saves time.</param>
    ''' <remarks></remarks>
    Public Sub SetPosStyler_Style_To_Bitmap(ByRef l_Bitmap As Bitmap, _
                                            ByVal x1 As Long, ByVal y1 As Long, _
                                            ByVal W1 As Long, ByVal H1 As Long, _
                                            Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, _
                                            Optional ByVal DraftQuality As Boolean = False, _
                                            Optional ByVal FlipH As Boolean = False, _
                                            Optional ByVal FlipV As Boolean = False, _
                                            Optional ByVal AngDeg As Double = 0, _
                                            Optional ByVal InW As Double = -1, _
                                            Optional ByVal InH As Double = -1, _
                                            Optional ByVal BitmapResizeAlgorytihm As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default)

        Dim r_Bitmap As Bitmap
        Dim GdiPDraw1 As New Cls2010GdiPlusDraw

        Dim tOrgW As Long
        Dim tOrgH As Long

        Dim tOrgX1 As Long
        Dim tOrgY1 As Long

        Dim tFinalRect As Rectangle

        Dim l_m As Long
        Dim l_k As Long

        Dim tScaleRatio As Double
        Dim LimitStyleResizeRatio As Boolean
        Dim tEmptyColor As Color

        ' Resolution limit: the whole style is drawn into a separate bitmap and scaled back
        ' afterwards. The original position and size are saved for that stretch, and drawing
        ' starts at 0,0 of the small bitmap.
        If LimitStyleResolution And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution) Then

            tOrgW = W1
            tOrgH = H1

            tOrgX1 = x1
            tOrgY1 = y1

            x1 = 0
            y1 = 0

            ' For example, 4000x2000 with a limit of 1000: width is longer, so W1 becomes 1000,
            ' the ratio is 4 and H1 becomes 500. Equal sides take the else branch and clamp the
            ' height. The other side is rounded when the Double result is stored in the Long.
            If W1 > H1 Then
                W1 = MaxStyleResolution
                tScaleRatio = tOrgW / W1
                H1 = tOrgH / tScaleRatio

            Else
                H1 = MaxStyleResolution
                tScaleRatio = tOrgH / H1
                W1 = tOrgW / tScaleRatio
            End If

            ' This format keeps the alpha channel, so the reduced render carries its transparency
            ' into the stretch-back.
            r_Bitmap = New Bitmap(W1, H1, Drawing.Imaging.PixelFormat.Format32bppArgb)
            GdiPDraw1.SetImageBitmap(r_Bitmap)

            ' Remembered so the stretch-back and the preview step know which coordinates to use.
            LimitStyleResizeRatio = True
        Else
            ' Without the limit, drawing goes straight onto the caller's bitmap.
            GdiPDraw1.SetImageBitmap(l_Bitmap)
            LimitStyleResizeRatio = False
        End If

        ' Centre of the render area, used to centre a given or computed inner block; the half
        ' sizes are Double and the sums are rounded into Long.
        Dim tX As Long = x1 + (W1 / 2)
        Dim tY As Long = y1 + (H1 / 2)

        ' Get the width and height of the image.
        l_m = W1
        ' Render size after any reduction; pattern offsets below are percentages of these values,
        ' so they stay in proportion when the render is reduced.
        l_k = H1
        Dim tInX As Long
        Dim tInY As Long

        ' No rotation: if either inner size is -1, the block is the whole area; otherwise it is
        ' centred on the area centre. For W1 400, H1 300 with InW 200 and InH 100, the block
        ' starts 100,100 from the area corner.
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = l_m
                InH = l_k
                tInX = x1
                tInY = y1
            Else
                tInX = tX - (InW / 2)
                tInY = tY - (InH / 2)
            End If

        Else
            ' Rotated: if either inner size is missing, GetInnerBlockRectWH is asked for one from
            ' the area size and the angle.
            If InW = -1 Or InH = -1 Then

                GetInnerBlockRectWH(l_m, l_k, AngDeg, InW, InH)
            End If

            ' The block is enlarged by 5% plus 6 pixels, so 200 becomes 216, and is then centred,
            ' reaching slightly beyond the computed size.
            InW = (InW * 1.05) + 6
            InH = (InH * 1.05) + 6

            tInX = tX - InW / 2
            tInY = tY - InH / 2
        End If

        ' Draft mode turns off anti-aliasing and uses nearest-neighbour sampling. Otherwise
        ' anti-aliasing is enabled only for a rotated render, and Default sampling is replaced by
        ' bilinear.
        If DraftQuality Then
            GdiPDraw1.SmoothMode = Drawing2D.SmoothingMode.None
            GdiPDraw1.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)

        Else
            If Not AngDeg = 0 Then
                GdiPDraw1.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
            End If

            If BitmapResizeAlgorytihm = Drawing2D.InterpolationMode.Default Then
                GdiPDraw1.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
            Else
                GdiPDraw1.SetInterpolationMode(BitmapResizeAlgorytihm)
            End If

        End If

        ' Rotation and flip are applied once around the full area. AngDeg is then zeroed and the
        ' origin moved to the inner block, so all style drawing below uses block-local coordinates
        ' from 0,0.
        GdiPDraw1.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        AngDeg = 0
        GdiPDraw1.GraphicsTranslateTransform(tInX, tInY)
        tInX = 0
        tInY = 0

        ' When this flag is False, the foreground and background colours are overwritten with
        ' opaque white and black on every render.
        If UseDefultsParmsOnlyForInitStyle = False Then
            PosStyleType_m_ForeColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = System.Drawing.Color.FromArgb(255, 0, 0, 0)
            ' When this colour's ARGB value is -2, the gradient is reset to a linear fade from the
            ' black background to a fully transparent copy of it; PosStyle_Gradient must exist in
            ' that case.
            If cTransFadeGrad_Clr1.ToArgb = -2 Then
                Me.PosStyle_Gradient.Set2ColorsLinearGradients(Me.PosStyleType_m_BGColor, Color.FromArgb(0, Me.PosStyleType_m_BGColor))
            End If
        End If

        ' Each branch fills the inner block. Branches with no statements, the transparent style
        ' and the default pattern, leave the target's pixels as they were.
        Select Case PosStyleType_SelectedStyle

            Case PosStyleType.PosStyleType_Transparent

            Case PosStyleType.PosStyleType_SolidColor

                ' tEmptyColor is never assigned, so it carries the default Color value into each
                ' colour slot left empty.
                GdiPDraw1.DrawRectangle(tInX, tInY, InW, InH, 1, tEmptyColor, _
                                                   PosStyleType_m_SolidColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)

            Case PosStyleType.PosStyleType_ForeGroundColor

                GdiPDraw1.DrawRectangle(tInX, tInY, InW, InH, 1, tEmptyColor, _
                                                  PosStyleType_m_ForeColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)

            Case PosStyleType.PosStyleType_BackGroundColor

                GdiPDraw1.DrawRectangle(tInX, tInY, InW, InH, 1, tEmptyColor, _
                  PosStyleType_m_BGColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
            Case PosStyleType.PosStyleType_Custom_Gradient
                If PosStyleType_m_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_Defualt Then
                End If

                ' Every gradient mode uses the same call. They differ in the gradient path, the
                ' mode, the centre and back colours, and whether the high-quality strings and the
                ' caller's stretch mode apply.
                Select Case PosStyleType_m_GradShape


                    ' Linear ignores the caller's stretch mode and XY proportion: it always
                    ' stretches fully with 100% scales and draws with empty centre and back
                    ' colours in automatic back-colour mode.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

                        GdiPDraw1.DrawShapeWithCustomPathGradientFromPredefinedObjects(Me.PosStyle_Gradient, _
                                  PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                                  PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                                    tInX, tInY, InW, InH, PosStyleType_GradRotateAngle, _
                                     CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear, _
                                    tEmptyColor, _
                                    tEmptyColor, _
                                     Grad_Cycles, Grad_ColorsStartPoint, _
                                     PosStyleType_GradXCenterPre, _
                                     PosStyleType_GradYCenterPre, _
                                     PosStyleType_TotalGradX_Offset_Prec, _
                                     PosStyleType_TotalGradY_Offset_Prec, _
                                     False, True, Grad_StretchValue, PosStyleType_GradWrapMode, _
                                     PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, _
                                     ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0, _
                                     Grad_InvertColorOrder <> 0, False, "", "", 100, 100)


                    ' Uses the fixed geometric path index 2 for the gradient path instead of the
                    ' stored gradient path pair, with the back colour at its set opacity.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular

                        GdiPDraw1.DrawShapeWithCustomPathGradientFromPredefinedObjects(Me.PosStyle_Gradient, _
                                  PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                                  MdlPaths.pathType.Geometric, 2, _
                                    tInX, tInY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, _
                                    tEmptyColor, _
                                    System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                                     Grad_Cycles, Grad_ColorsStartPoint, _
                                     PosStyleType_GradXCenterPre, _
                                     PosStyleType_GradYCenterPre, _
                                     PosStyleType_TotalGradX_Offset_Prec, _
                                     PosStyleType_TotalGradY_Offset_Prec, _
                                     False, True, Grad_StretchValue, PosStyleType_GradWrapMode, _
                                     PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     GradStretchMode, Grad_XY_Prop, _
                                     Grad_InvertColorOrder <> 0, False, "", "", GradScaleX, GradScaleY)


                    ' Same as the circular call except for the geometric path index 0.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular


                        GdiPDraw1.DrawShapeWithCustomPathGradientFromPredefinedObjects(Me.PosStyle_Gradient, _
                                     PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                                     MdlPaths.pathType.Geometric, 0, _
                                       tInX, tInY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, _
                                        tEmptyColor, _
                                       System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                               Grad_Cycles, Grad_ColorsStartPoint, _
                                     PosStyleType_GradXCenterPre, _
                                     PosStyleType_GradYCenterPre, _
                                     PosStyleType_TotalGradX_Offset_Prec, _
                                     PosStyleType_TotalGradY_Offset_Prec, _
                                    False, True, Grad_StretchValue, PosStyleType_GradWrapMode, _
                                     PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     GradStretchMode, Grad_XY_Prop, _
                                     Grad_InvertColorOrder <> 0, False, "", "", GradScaleX, GradScaleY)


                    ' Uses the stored gradient shape path and turns on high-quality drawing with
                    ' both path strings.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape

                        GdiPDraw1.DrawShapeWithCustomPathGradientFromPredefinedObjects(Me.PosStyle_Gradient, _
                                     PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                                     PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                                       tInX, tInY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, _
                                       tEmptyColor, _
                                       System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                                Grad_Cycles, Grad_ColorsStartPoint, _
                                     PosStyleType_GradXCenterPre, _
                                     PosStyleType_GradYCenterPre, _
                                     PosStyleType_TotalGradX_Offset_Prec, _
                                     PosStyleType_TotalGradY_Offset_Prec, _
                                    False, True, Grad_StretchValue, _
                                    PosStyleType_GradWrapMode, _
                                     PosStyleType_GradBackColor_Mode, 0, _
                                     ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     GradStretchMode, Grad_XY_Prop, _
                                     Grad_InvertColorOrder <> 0, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str, _
                                     GradScaleX, GradScaleY)

                    ' The only mode that passes a centre colour and a centre extent; it uses the
                    ' radial path pair and its high-quality string.
                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial

                        GdiPDraw1.DrawShapeWithCustomPathGradientFromPredefinedObjects(Me.PosStyle_Gradient, _
                                     PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                                     PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, _
                                       tInX, tInY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, _
                                       System.Drawing.Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor), _
                                       System.Drawing.Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                                    Grad_Cycles, Grad_ColorsStartPoint, _
                                     PosStyleType_GradXCenterPre, _
                                     PosStyleType_GradYCenterPre, _
                                     PosStyleType_TotalGradX_Offset_Prec, _
                                     PosStyleType_TotalGradY_Offset_Prec, _
                                    False, True, Grad_StretchValue, _
                                    PosStyleType_GradWrapMode, _
                                     PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, _
                                     ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                                     GradStretchMode, Grad_XY_Prop, _
                                    Grad_InvertColorOrder <> 0, _
                                    True, HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str, _
                                    GradScaleX, GradScaleY)

                End Select
            ' Three guards send a missing pattern, a missing image or a zero-sized image to the
            ' white fill at SkipPattern.
            Case PosStyleType.PosStyleType_Custom_Pattern
                If PosStyle_Pattern Is Nothing Then GoTo SkipPattern
                If PosStyle_Pattern.lImage Is Nothing Then GoTo SkipPattern
                If Not (PosStyle_Pattern.lImage.Width > 0 And PosStyle_Pattern.lImage.Height > 0) Then GoTo SkipPattern

                ' Adjustments work on a clone so the stored pattern image keeps its pixels; the
                ' clone is disposed after drawing. A negative flag of -1 inverts the colours.
                If Not PosStyle_Pattern.lIntensity = 0 Or Not PosStyle_Pattern.lDepth = 0 Or PosStyle_Pattern.lNegative = -1 Then
                    Dim TtImage As Bitmap
                    TtImage = PosStyle_Pattern.lImage.Clone
                    ' Brightness and contrast run only when either value is non-zero; inversion on
                    ' its own skips this step.
                    If PosStyle_Pattern.lIntensity = 0 And PosStyle_Pattern.lDepth = 0 Then
                        'skip brightness/contrast
                    Else
                        Dim Tlvalu As Integer = PosStyle_Pattern.lIntensity
                        Dim Tlvaz As Integer = PosStyle_Pattern.lDepth
                        Dim tmd As Bitmap = Nothing

                        ApplyBrightnessContrast(TtImage, Tlvalu, Tlvaz, tmd, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

                    End If

                    If PosStyle_Pattern.lNegative = -1 Then
                        Dim ClassBitmapFn As New BelviVex.ClassBitmapFunctions1
                        ClassBitmapFn.NegativeBitmap(TtImage)
                        ClassBitmapFn = Nothing

                    End If

                    ' Offsets are percentages of the render size, so 25 with a width of 400 gives
                    ' 100 pixels. Scale is ScaleX percent of Scale, so ScaleX 50 with Scale 2
                    ' gives 1.
                    GdiPDraw1.Draw_Bitmap_AsPattern(TtImage, tInX, tInY, InW, InH, PosStyle_Pattern.lRotateAngle, System.Drawing.Drawing2D.WrapMode.Tile, PosStyle_Pattern.lFilpH <> 0, PosStyle_Pattern.lFlipV <> 0, PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * l_m / 100, PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * l_k / 100, PosStyle_Pattern.ScaleX / 100 * PosStyle_Pattern.Scale, PosStyle_Pattern.ScaleY / 100 * PosStyle_Pattern.Scale)

                    TtImage.Dispose()
                    TtImage = Nothing
                Else

                    ' No adjustments: the stored image is drawn directly with the same offset and
                    ' scale rules.
                    GdiPDraw1.Draw_Bitmap_AsPattern(PosStyle_Pattern.lImage, tInX, tInY, InW, InH, PosStyle_Pattern.lRotateAngle, System.Drawing.Drawing2D.WrapMode.Tile, PosStyle_Pattern.lFilpH <> 0, PosStyle_Pattern.lFlipV <> 0, PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * l_m / 100, PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * l_k / 100, PosStyle_Pattern.ScaleX / 100 * PosStyle_Pattern.Scale, PosStyle_Pattern.ScaleY / 100 * PosStyle_Pattern.Scale)

                End If

                ' Leaves the branch, so the fallback fill below runs only when reached by GoTo.
                Exit Select
SkipPattern:
                ' Fallback: an opaque white fill of the inner block.
                GdiPDraw1.DrawRectangle(tInX, tInY, InW, InH, 1, tEmptyColor, _
                    System.Drawing.Color.FromArgb(255, 255, 255, 255), False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)

            Case PosStyleType.PosStyleType_Defualt_Pattern


            Case PosStyleType.PosStyleType_Custom_Image

                'rotating...

                GdiPDraw1.RotateFlipOnCustomAxis(tInX, tInY, tInX + W1, tInY + H1, AngDeg, FlipH, FlipV)
                ' AngDeg was zeroed earlier and tInX and tInY are 0, so the transform call above
                ' carries only the flips, and this translation adds no offset.
                GdiPDraw1.GraphicsTranslateTransform(tInX, tInY)
                ' Receives the render size and the draft flag, which may be the reduced size.
                ScaleStyleCustomImage(W1, H1, DraftQuality)
                ' AngDeg is already 0, so this test always passes and custom images are drawn
                ' without anti-aliasing.
                If (AngDeg Mod 90) = 0 Then GdiPDraw1.SmoothMode = Drawing2D.SmoothingMode.None


                ' Autofit modes first fill the whole block with the back colour, which stays
                ' visible wherever the fitted image does not cover it.
                If (StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit, Drawing2D.WrapMode)) Or (StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit_MaxFill, Drawing2D.WrapMode)) Then
                    ''frist we must fill the pic with background color
                    GdiPDraw1.DrawRectangle(0, 0, InW, InH, 1, tEmptyColor, StyleCustomImageBackColor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)


                End If

                ' The scaled copy is drawn when it exists; otherwise the original is drawn, or a
                ' white fill when there is no image at all.
                If Me.StyleCustomImageScaled Is Nothing Then
                    If Me.StyleCustomImage Is Nothing Then
                        GdiPDraw1.DrawRectangle(tInX, tInY, InW, InH, 1, tEmptyColor, _
                            System.Drawing.Color.FromArgb(255, 255, 255, 255), False, True, System.Drawing.Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)

                    Else
                        Select Case Me.StyleCustomImageWrapMode
                            ' Clamp: offsets are percentages of the inner block size, and the
                            ' scale is StyleCustomImageScaleX or StyleCustomImageScaleY percent of
                            ' StyleCustomImageScale.
                            Case Drawing2D.WrapMode.Clamp

                                GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImage, tInX, tInY, InW, InH, Me.StyleCustomImageAngle, Me.StyleCustomImageWrapMode, FlipH, FlipV, Me.StyleCustomImage_OffsetX_Prec * InW / 100, Me.StyleCustomImage_OffsetY_Prec * InH / 100, Me.StyleCustomImageScaleX / 100 * Me.StyleCustomImageScale, Me.StyleCustomImageScaleY / 100 * Me.StyleCustomImageScale)

                            ' Autofit: no angle, no offset and 100% scale.
                            Case CType(StyleWarpMode.WM_AutoFit, Drawing2D.WrapMode), CType(StyleWarpMode.WM_AutoFit_MaxFill, Drawing2D.WrapMode)
                                GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImage, tInX, tInY, InW, InH, 0, Me.StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)
                            Case Else

                                ' Other wrap modes: offsets are percentages of the image's own
                                ' size and the scale stays at 100%, so 10 on a 300-pixel-wide
                                ' image shifts it by 30 pixels.
                                GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImage, tInX, tInY, InW, InH, Me.StyleCustomImageAngle, Me.StyleCustomImageWrapMode, FlipH, FlipV, Me.StyleCustomImage_OffsetX_Prec * Me.StyleCustomImage.Width / 100, Me.StyleCustomImage_OffsetY_Prec * Me.StyleCustomImage.Height / 100, 100, 100)
                        End Select
                    End If
                Else
                    Select Case Me.StyleCustomImageWrapMode
                        ' The same three rules as above, applied to the scaled copy.
                        Case Drawing2D.WrapMode.Clamp

                            GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImageScaled, tInX, tInY, InW, InH, Me.StyleCustomImageAngle, Me.StyleCustomImageWrapMode, FlipH, FlipV, Me.StyleCustomImage_OffsetX_Prec * InW / 100, Me.StyleCustomImage_OffsetY_Prec * InH / 100, Me.StyleCustomImageScaleX / 100 * Me.StyleCustomImageScale, Me.StyleCustomImageScaleY / 100 * Me.StyleCustomImageScale)

                        Case CType(StyleWarpMode.WM_AutoFit, Drawing2D.WrapMode), CType(StyleWarpMode.WM_AutoFit_MaxFill, Drawing2D.WrapMode)
                            GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImageScaled, tInX, tInY, InW, InH, 0, Me.StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)
                        Case Else
                            ' These offsets use the size of the scaled copy that is drawn, as the
                            ' mask does.
                            GdiPDraw1.Draw_Bitmap_AsPattern(Me.StyleCustomImageScaled, tInX, tInY, InW, InH, Me.StyleCustomImageAngle, Me.StyleCustomImageWrapMode, FlipH, FlipV, Me.StyleCustomImage_OffsetX_Prec * Me.StyleCustomImageScaled.Width / 100, Me.StyleCustomImage_OffsetY_Prec * Me.StyleCustomImageScaled.Height / 100, 100, 100)
                    End Select
                End If


        End Select

        Dim r_GraphicTemp As Graphics
        Dim SourceRect As Rectangle

        ' Stretches the reduced render over the saved original rectangle of l_Bitmap with bilinear
        ' sampling; the source rectangle starts at 0,0 because drawing was moved there.
        If LimitStyleResizeRatio Then

            r_GraphicTemp = Graphics.FromImage(l_Bitmap)
            SourceRect.X = x1
            SourceRect.Y = y1
            SourceRect.Width = W1 + 0
            SourceRect.Height = H1 + 0

            tFinalRect.X = tOrgX1
            tFinalRect.Y = tOrgY1
            tFinalRect.Width = tOrgW
            tFinalRect.Height = tOrgH


            r_GraphicTemp.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
            r_GraphicTemp.DrawImage(r_Bitmap, tFinalRect, SourceRect, GraphicsUnit.Pixel)
            r_GraphicTemp.Dispose()
        End If

        ' Only the reference to the drawing helper is dropped; the reduced bitmap is disposed once
        ' it has been copied back.
        GdiPDraw1 = Nothing
        If r_Bitmap IsNot Nothing Then r_Bitmap.Dispose()
        r_Bitmap = Nothing

        ' Skipped when the target is itself the preview bitmap, which would otherwise be disposed
        ' and then read from.
        If l_Bitmap Is l_StylePrevImage Then
        Else

            If l_StylePrevImage IsNot Nothing Then l_StylePrevImage.Dispose()
            l_StylePrevImage = Nothing

            ' The new preview is 24-bit with no alpha and is sampled from the original-size area.
            ' After a reduced render, l_Bitmap already holds the full-size result, so the saved
            ' coordinates are used.
            l_StylePrevImage = New Bitmap(PrevImageW, PrevImageH, Drawing.Imaging.PixelFormat.Format24bppRgb)
            Dim tgraphicLib As System.Drawing.Graphics = Graphics.FromImage(l_StylePrevImage)
            tgraphicLib.DrawImage(l_Bitmap, New Rectangle(0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height), New Rectangle(If(LimitStyleResizeRatio, tOrgX1, x1), If(LimitStyleResizeRatio, tOrgY1, y1), If(LimitStyleResizeRatio, tOrgW, W1), If(LimitStyleResizeRatio, tOrgH, H1)), GraphicsUnit.Pixel)
            tgraphicLib.Dispose()

        End If


    End Sub

End Class
