' Renders layer effects onto a 24-bit image TPic1, guided by a shape mask TPicMsk1, and fills
' pixel-mapping arrays for geometric warps. The effects are drop and inner shadow, outer and inner
' glow, outline and inline contours, extruded 3D depth, emboss and bevel. Most effect methods
' build a colour layer from a solid colour or a Cls2010Styles object, derive a grey effect mask
' from TPicMsk1 through edge detection, blur, opacity and density steps, then blend the layer into
' TPic1 through that mask with PosAlphaMaskBlt24_WithZoom and the chosen blend mode. DropShadow,
' ApplyGlowEffect, ApplyOutlineContourEffect and Apply_Depth3DEffect also write their processed
' mask back into TPicMsk1, so the caller's mask changes and the order in which effects run
' matters. The SetMatrix methods size two Single arrays to the destination, pin them, and let
' ClassBitmapFunctions1 fill or extend them with a default, perspective, swirl, wave or shear
' mapping.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports BelviVex
Imports BelviVex.MdlGifFunctions
Imports BelviVex.MdlThreeDFunctions
Imports BelviVex.MdlBooleanClipOprations
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI
Imports System.Runtime.InteropServices
Imports BelviVex.MdlGdiPlusCustomDraw
Imports BelviVex.PosDsUI.MdlTmpMouseScroller
Imports BelviVex.MdlMdiPlusCustomDrawEx
Imports BelviVex.MdlMainFunctionsEx
Imports BelviVex.ClsEnumConstants
Imports BelviVex.MdlShapeBezier

''' <summary>
''' Holds no state of its own: each method creates its own ClassBitmapFunctions1 helper and
''' temporary bitmaps, so calls affect each other only through the bitmaps and arrays passed in.
''' </summary>
Public Class Cls2010EffectsGeoSpace1

    ''' <summary>
    ''' Paints a shadow colour into TPic1 through the negated shape mask, then merges a blurred copy
    ''' of the shape, shifted by (Xs, Ys), into TPicMsk1. TPic1 and TPicMsk1 are expected to be the
    ''' same size, because the temporary buffers take TPic1's size and are blitted against
    ''' TPicMsk1's. The style object is used only when l_Shadow_Color has a zero ARGB value.
    ''' </summary>
    Public Sub DropShadow(ByRef TPic1 As Bitmap, _
                          ByRef TPicMsk1 As Bitmap, _
                          ByVal Xs As Integer, _
                          ByVal Ys As Integer, _
                          ByVal l_Shadow_Blur As Integer, _
                          ByVal l_Shadow_Opacity As Integer, _
                          Optional ByVal l_Shadow_Color As Color = Nothing, _
                          Optional ByRef l_Shadow_StyleHolder As Cls2010Styles = Nothing, _
                          Optional ByVal HighQuality As Boolean = False, _
                          Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal EffectDensity As Integer = 100)
        '****************************************
        Dim Pic00 As Bitmap = TPic1
        Dim TmpPic1 As Bitmap
        Dim GrMem2 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        Dim PUt As New ClassBitmapFunctions1
        '****************************************
        'Shadow Mask
        TmpPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        ' TmpPic1 first holds the shadow colour or style fill, and after the mask is drawn over
        ' it, the shadow mask itself. It is 24bpp and the same size as TPic1, which the full-size
        ' blits below rely on.
        GrMem2 = Graphics.FromImage(TmpPic1)

        ' With neither colour nor style supplied the shadow is opaque black. The branch test below
        ' uses a non-short-circuit Or, so a non-zero colour wins over a style even when both are
        ' passed. The style is rendered only when the colour's ARGB value is 0, for example
        ' Color.Empty together with a style object.
        If l_Shadow_Color = Nothing And l_Shadow_StyleHolder Is Nothing Then

            l_Shadow_Color = System.Drawing.Color.FromArgb(255, 0, 0, 0)
        End If

        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        If l_Shadow_StyleHolder Is Nothing Or l_Shadow_Color.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_Shadow_Color)
            '...................................
            GrMem2.FillRectangle(B_Br, 0, 0, TmpPic1.Width, TmpPic1.Height)
        Else

            ' The style is rendered across the whole buffer in full-stretch gradient mode, so a
            ' gradient spans the bitmap and not just the shape's bounds.
            l_Shadow_StyleHolder.SetPosStyler_Style_To_Bitmap(TmpPic1, 0, 0, TmpPic1.Width, TmpPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)
            ' An opaque solid-colour style needs no extra modulation, so the jump leaves
            ' StyleHolder as Nothing and the later BitBltLowValueFast merge is skipped. Any other
            ' style also renders its mask into StyleHolder.
            If l_Shadow_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Shadow_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Shadow_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
        End If

PASS_Style_Em:

        ' The mask is negated, used to blend the colour layer into TPic1 with the requested blend
        ' mode, then negated again. This restores TPicMsk1 to its incoming form before it is drawn
        ' onto TmpPic1 below. Without the second call the caller's mask would stay inverted.
        PUt.NegativeBitmap(TPicMsk1, 0)
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, TPicMsk1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
        PUt.NegativeBitmap(TPicMsk1, 0)
        '************ Ontop mask *******************
        GrMem2.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        '******************************************

        If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic1, StyleHolder, 0, 0, TmpPic1.Width, TmpPic1.Height, 0, 0, 0)

        ' Opacity is applied before the blur, so the blur spreads the already-scaled values. The
        ' blur radius has a floor. Normal blur uses CInt(blur / 5) with a minimum of 3: blur 10
        ' gives 3 and blur 30 gives 6. Gaussian blur uses CInt(blur / 2) with a minimum of 5: blur
        ' 6 gives 5, and blur 25 gives 12 because CInt rounds 12.5 to the even value.
        If l_Shadow_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacityABS(TmpPic1, l_Shadow_Opacity)
        '...... Blur Stage.........................
        If HighQuality = False Then BlurNormalFast(TmpPic1, IIf(CInt(l_Shadow_Blur / 5) > 3, CInt(l_Shadow_Blur / 5), 3), Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel) Else BlurGaussianFast(IIf(CInt(l_Shadow_Blur / 2) > 5, CInt(l_Shadow_Blur / 2), 5), TmpPic1, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)

        '...................................
        Dim Res_Bts As Long
        '...................................

        If EffectDensity < 100 Then
            ' Density below 100 becomes a threshold for ApplyBrushDensity. Density 50 gives 255 -
            ' 127.5, stored as 128 because the conversion to Integer rounds half to even. Density
            ' 99 gives 2.55, stored as 3, which still passes the TH > 2 test. Density 0 gives 255.
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic1, TH)
        End If

        ' The finished shadow mask is merged into the caller's TPicMsk1 at (Xs, Ys), so after this
        ' call the mask includes the shadow. The offsets go through CShort, so they must fit in a
        ' Short.
        BitBltHighValueFast(TPicMsk1, TmpPic1, CShort(Xs), CShort(Ys), TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Paints an inner shadow: the shape mask is drawn shifted by (Xs, Ys), negated, scaled and
    ''' blurred, then used to blend the shadow colour into TPic1. TPicMsk1 is only read here (drawn
    ''' and measured), so unlike DropShadow the caller's mask is unchanged. A non-zero
    ''' EffectIntensity is applied to TPic1 before the blend.
    ''' </summary>
    Public Sub DropInnerShadow(ByRef TPic1 As Bitmap, _
                               ByRef TPicMsk1 As Bitmap, _
                               ByVal Xs As Integer, _
                               ByVal Ys As Integer, _
                               ByVal l_Shadow_Blur As Integer, _
                               ByVal l_Shadow_Opacity As Integer, _
                               Optional ByVal l_Shadow_Color As Color = Nothing, _
                               Optional ByRef l_Shadow_StyleHolder As Cls2010Styles = Nothing, _
                               Optional ByVal EffectIntensity As Integer = 0, _
                               Optional ByVal HighQuality As Boolean = False, _
                               Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                               Optional ByVal EffectDensity As Integer = 100)
        '****************************************
        Dim Pic00 As Bitmap = TPic1
        Dim TmpPic1 As Bitmap
        Dim MskPic1 As Bitmap
        Dim GrMem2 As Graphics
        Dim Gr2 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        '....................................
        Dim PUt As New ClassBitmapFunctions1
        '....................................
        'Shadow Mask
        MskPic1 = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        GrMem2 = Graphics.FromImage(MskPic1)
        ' Drawing at (Xs, Ys) shifts the shape inside MskPic1. The negation that follows turns the
        ' shifted shape into its complement, which becomes the region that is softened and used as
        ' the blend mask.
        GrMem2.DrawImage(TPicMsk1, Xs, Ys, TPicMsk1.Width, TPicMsk1.Height)
        PUt.NegativeBitmap(MskPic1, 0)
        ' Opacity is scaled before blurring. This blur is given Color.White where DropShadow
        ' passes Color.Black. The radius floors are the same: at least 3 for normal blur and at
        ' least 5 for Gaussian.
        If l_Shadow_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacityABS(MskPic1, l_Shadow_Opacity)
        '...... Blur Stage.........................
        If HighQuality = False Then BlurNormalFast(MskPic1, IIf(CInt(l_Shadow_Blur / 5) > 3, CInt(l_Shadow_Blur / 5), 3), Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel) Else BlurGaussianFast(IIf(CInt(l_Shadow_Blur / 2) > 5, CInt(l_Shadow_Blur / 2), 5), MskPic1, Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel)

        TmpPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr2 = Graphics.FromImage(TmpPic1)

        ' Same colour and style choice as DropShadow: opaque black by default, and a non-zero
        ' colour takes priority over a style.
        If l_Shadow_Color = Nothing And l_Shadow_StyleHolder Is Nothing Then

            l_Shadow_Color = System.Drawing.Color.FromArgb(255, 0, 0, 0)
        End If

        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        If l_Shadow_StyleHolder Is Nothing Or l_Shadow_Color.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_Shadow_Color)
            '...................................

            Gr2.FillRectangle(B_Br, 0, 0, TmpPic1.Width, TmpPic1.Height)

        Else
            l_Shadow_StyleHolder.SetPosStyler_Style_To_Bitmap(TmpPic1, 0, 0, TmpPic1.Width, TmpPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            If l_Shadow_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Shadow_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Shadow_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
            ' The style mask is merged into the already-blurred MskPic1 straight away, and
            ' StyleHolder is then cleared. In DropShadow, by contrast, the style mask is merged
            ' into TmpPic1 before opacity and blur are applied.
            BitBltLowValueFast(MskPic1, StyleHolder, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
            StyleHolder = Nothing
        End If

PASS_Style_Em:

        ' The intensity change is made on TPic1 before the shadow colour is blended in, so it acts
        ' on the image as it was before the shadow.
        If EffectIntensity <> 0 Then
            PUt.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If

        '...................................
        Dim Res_Bts As Long
        '...................................

        If EffectDensity < 100 Then
            ' Same density threshold as DropShadow: density 75 gives 255 - 191.25, stored as 64.
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(MskPic1, TH)
        End If

        ' The colour layer TmpPic1 is blended into TPic1 through the softened MskPic1 at 0,0. The
        ' (Xs, Ys) shift was already applied when the mask was drawn.
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, MskPic1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
    End Sub

    ''' <summary>
    ''' Builds an outer glow. The glow colour is blended into TPic1 through the negated shape; an
    ''' edge-processed copy of the shape is then softened, optionally reshaped by contour curves,
    ''' styled, shifted and merged into TPicMsk1. Every l_Quality other than
    ''' FilterQuality.LowestQuality counts as high quality, including the default DrafQuality.
    ''' EffectIntensity is applied to TPic1 last.
    ''' </summary>
    Public Sub ApplyGlowEffect(ByRef TPic1 As Bitmap, _
                         ByRef TPicMsk1 As Bitmap, _
                         ByVal GlowLevel As Integer, _
                         ByVal l_Golw_Blur As Integer, _
                         ByVal l_Golw_Opacity As Integer, _
                         Optional ByVal l_Golw_Color As Color = Nothing, _
                         Optional ByRef l_Golw_StyleHolder As Cls2010Styles = Nothing, _
                         Optional ByVal l_Quality As FilterQuality = FilterQuality.DrafQuality, _
                         Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
                         Optional ByVal DirectionRadiusSize As Double = -1, _
                         Optional ByVal EffectIntensity As Integer = 0, _
                         Optional ByVal InvertGlow As Boolean = False, _
                         Optional ByVal InvertGlowTH As Integer = 32, _
                         Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal EffectDensity As Integer = 100, _
                         Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                         Optional ByVal ThValue As Integer = 1)


        '****************************************
        Dim IsHQ As Boolean = IIf(l_Quality = FilterQuality.LowestQuality, False, True)

        Dim Pic00 As Bitmap = TPic1
        Dim MskPic1 As Bitmap
        '************************************

        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1

        '....................................
        Dim PUt As New ClassBitmapFunctions1
        '....................................

        MskPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr1 = Graphics.FromImage(MskPic1)

        If l_Golw_Color = Nothing And l_Golw_StyleHolder Is Nothing Then

            ' The default glow colour is opaque (128, 255, 255). It is used only when neither a
            ' colour nor a style is given.
            l_Golw_Color = System.Drawing.Color.FromArgb(255, 128, 255, 255)
        End If

        '...................................
        Dim StyleHolder As Bitmap
        ' h_Ofs and V_Ofs hold the pixel shift for a directional glow. They stay 0 for
        ' EffectDirection_All.
        Dim h_Ofs, V_Ofs As Integer
        Dim B_Br As SolidBrush
        '...................................

        If l_Golw_StyleHolder Is Nothing Or l_Golw_Color.ToArgb <> 0 Then

            '...................................
            B_Br = New SolidBrush(l_Golw_Color)
            '...................................
            Gr1.FillRectangle(B_Br, 0, 0, MskPic1.Width, MskPic1.Height)

        Else

            l_Golw_StyleHolder.SetPosStyler_Style_To_Bitmap(MskPic1, 0, 0, MskPic1.Width, MskPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)
            ' Opaque solid styles skip the extra style mask. StyleHolder then stays Nothing, and
            ' the later low-value merge is skipped.
            If l_Golw_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Golw_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Golw_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)

        End If
PASS_Style_Em:

        ' Negate, blend, negate back: TPic1 receives the glow colour through the negated shape
        ' mask, and TPicMsk1 is restored before it is drawn over MskPic1.
        PUt.NegativeBitmap(TPicMsk1)
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, MskPic1, TPicMsk1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
        PUt.NegativeBitmap(TPicMsk1)
        '************ Ontop mask *******************
        Gr1.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        '*********** Get Trhs Mask ***************
        If IsHQ = False Then EdgeDetectFast(MskPic1, GlowLevel, Color.Black, False, 0, Nothing, ThValue, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect) Else EdgeDetectFast(MskPic1, CInt(GlowLevel / 1.5), Color.Black, False, 0, Nothing, ThValue, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' Edge detection just above runs on MskPic1 with strength GlowLevel, or CInt(GlowLevel /
        ' 1.5) in high quality, so 15 becomes 10. The original mask is then merged back into
        ' MskPic1 with BitBltHighValueFast.
        BitBltHighValueFast(MskPic1, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
        '******* Start Blur Edge Mask ********************
        If l_Golw_Blur > 0 Then

            ' A blur of 0 skips this step entirely. Low quality uses half the value with a normal
            ' blur, and high quality uses 1.5 times it with a Gaussian blur, so blur 8 gives 4 or
            ' 12. Unlike the shadows, there is no minimum radius.
            If IsHQ = False Then

                BlurNormalFast(MskPic1, CInt(l_Golw_Blur / 2), Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            Else

                BlurGaussianFast(CInt(l_Golw_Blur * 1.5), MskPic1, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            End If
        End If
        '.........  Apply Contour Curves To Mask *************
        If CountourCurvesSet Is Nothing = False Then

            ' Contour curves run on the softened mask before the style mask and opacity steps, so
            ' those later steps act on the curve output.
            CountourCurvesSet.RenderSet(MskPic1, Nothing, CurveRenderMode.RenderAlways)
        End If
        '.............. Apply Style To Edge Mask ...........
        If StyleHolder Is Nothing = False Then BitBltLowValueFast(MskPic1, StyleHolder, 0, 0, MskPic1.Width, MskPic1.Height, 0, 0, 0)
        If l_Golw_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacityABS(MskPic1, l_Golw_Opacity)

        h_Ofs = 0
        V_Ofs = 0

        If EffectAngle <> Effects_Directions.EffectDirection_All Then

            ' For a directional glow, the enum's numeric value is used as degrees. The shift is
            ' the negative of (Rad·sin, Rad·cos), rounded to whole pixels when stored as Integer.
            ' With a value of 90 and GlowLevel 20, Rad is 10, so h_Ofs is -10 and V_Ofs is 0.
            Dim ang As Double = ((EffectAngle) * Math.PI) / 180
            Dim Rad As Double

            ' A DirectionRadiusSize of -1 means the radius is derived from GlowLevel. Any other
            ' value, including 0, is used as the radius directly.
            If DirectionRadiusSize = -1 Then

                Rad = GlowLevel / 2
            Else

                Rad = DirectionRadiusSize
            End If

            h_Ofs = -(Rad * Math.Sin(ang))
            V_Ofs = -(Rad * Math.Cos(ang))
        End If

        ' Inversion comes after the opacity step and before density, so the density threshold
        ' works on the inverted mask. InvertGlowTH is narrowed with CByte and must lie in 0..255.
        If InvertGlow = True Then PUt.NegativeActiveMaskArea(MskPic1, 0, CByte(InvertGlowTH))
        '...................................
        Dim Res_Bts As Long
        '...................................

        If EffectDensity < 100 Then
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(MskPic1, TH)
        End If

        ' The processed glow mask is merged into TPicMsk1 at the directional offset, so after this
        ' call the caller's mask includes the glow area as well as the shape.
        BitBltHighValueFast(TPicMsk1, MskPic1, CShort(h_Ofs), CShort(V_Ofs), TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)

        ' Intensity is applied to TPic1 after the glow is blended, whereas DropInnerShadow applies
        ' it before its blend.
        If EffectIntensity <> 0 Then
            PUt.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If
    End Sub

    ''' <summary>
    ''' Extrudes the shape into a 3D block. Copies of the mask are stacked from offset -DepthLevel
    ''' to 0 along DepthAngGrad, shrinking toward the back when ResizeFactor is below 100, and each
    ''' layer is painted with a colour sampled from the depth gradient. The first loop builds the
    ''' extruded outline into TPicMsk1, the second paints TPic1 from the deepest layer forward, and
    ''' the front face is restored last from a copy of the original image.
    ''' </summary>
    Public Sub Apply_Depth3DEffect(ByRef TPic1 As Bitmap, _
                         ByRef TPicMsk1 As Bitmap, _
                         Optional ByRef Depth3DColorsGrd As Cls2010Gradient = Nothing, _
                         Optional ByVal DepthLevel As Integer = 10, _
                         Optional ByVal DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, _
                         Optional ByVal ResizeFactor As Single = 90, _
                         Optional ByVal DethSoften As Integer = 0, _
                         Optional ByVal DethSoftenGuassianFilter As Boolean = False)
        '****************************************
        Dim TopOpacity As Integer = 255
        Dim Pic00 As Bitmap = TPic1
        Dim ResPreviewPic As Bitmap
        Dim TmpPic1 As Bitmap
        '************************************
        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        '*************************************
        Dim Xmn As Single
        Dim CsX, SnX As Double
        Dim FncResizeFactor As Single
        Dim PUt As New ClassBitmapFunctions1
        '.............................
        Dim FlG As New Cls2010Gradient
        '.............................
        If Depth3DColorsGrd Is Nothing = True Then

            ' Without a caller gradient, the layers are coloured from a gradient running from dark
            ' grey (64) to white. A supplied gradient is copied into FlG through CloneGradTo, and
            ' the sampling below uses FlG.
            FlG.Set2ColorsLinearGradients(Color.FromArgb(255, 64, 64, 64), Color.FromArgb(255, 255, 255, 255))

        Else

            Depth3DColorsGrd.CloneGradTo(FlG)

        End If

        Dim Pic2Sht As Bitmap

        '................................

        Dim GRD_Color As Color
        Dim GRD_SlB As SolidBrush
        Dim GRD_Bts As Long

        ' A copy of the incoming mask is kept because TPicMsk1 is overwritten by the first loop.
        ' The second loop and the final front-face blend need the original shape.
        Dim TmpPicMsk As Bitmap = TPicMsk1.Clone

        ' Xmn is the loop step: ResizeFactor 90 gives 0.9, and anything above 100 is capped at 1.
        ' Shrinking extrusions therefore use more, finer layers.
        Xmn = (ResizeFactor / 100)
        If Xmn > 1 Then Xmn = 1

        ' CsX holds the sine and SnX the cosine of DepthAngGrad in degrees. Each layer is shifted
        ' by (f_Offset·CsX, f_Offset·SnX), and since f_Offset is negative, deeper layers move
        ' against the angle's direction.
        CsX = Math.Sin((Math.PI * DepthAngGrad) / 180)
        SnX = Math.Cos((Math.PI * DepthAngGrad) / 180)

        ' For ResizeFactor 50 the depth rises to at least 18. For 100 or more it stays as given.
        DepthLevel = GetDepth3D_DepthLevel(DepthLevel, ResizeFactor)

        ' The Single loop may not land exactly on 0. Depth 10 with step 0.9 runs -10, -9.1, …
        ' -0.1, which is twelve layers. ResizeFactor 100 steps by 1 and gives eleven layers ending
        ' at 0.
        For f_Offset As Single = -DepthLevel To 0 Step Xmn

            If Not ResizeFactor = 100 Then


                ' The layer scale grows linearly from ResizeFactor at the back to 100 at the
                ' front. With ResizeFactor 90 and depth 10, f_Offset -10 gives 90, -5 gives 95,
                ' and 0 would give 100.
                FncResizeFactor = (ResizeFactor + ((DepthLevel - Math.Abs(f_Offset)) * ((100 - ResizeFactor) / DepthLevel)))

                ResizeBitmap(TmpPicMsk, Pic2Sht, FncResizeFactor, InterpolationMode.HighQualityBilinear)

                ' The shrunken copy is centred within the full-size mask and then shifted along
                ' the depth direction. The Integer conversion rounds the half-pixel centring.
                Dim nPx As Integer = ((TmpPicMsk.Width - Pic2Sht.Width) / 2) + (f_Offset * CsX)
                Dim nPy As Integer = ((TmpPicMsk.Height - Pic2Sht.Height) / 2) + (f_Offset * SnX)

                ' Each layer is merged into TPicMsk1, so after the loop the caller's mask holds
                ' the extruded outline rather than the original shape.
                BitBltHighValueFast(TPicMsk1, Pic2Sht, CShort(nPx), CShort(nPy), Pic2Sht.Width, Pic2Sht.Height, 0, 0, 0)
                Pic2Sht = Nothing

            Else

                ' At ResizeFactor 100 no resizing is needed, and the saved mask is blitted
                ' directly at the layer's offset.
                BitBltHighValueFast(TPicMsk1, TmpPicMsk, CShort(f_Offset * CsX), CShort(f_Offset * SnX), TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)

            End If

        Next

        If Not ResizeFactor = 100 Then
            Pic2Sht = Nothing

            ' Softening applies only when layers were shrunk. The radius 1 + 2·DethSoften is
            ' always odd; for example, 2 gives 5.
            If DethSoften > 0 Then

                If DethSoftenGuassianFilter = True Then

                    ' This BlurGaussianFast call takes the bitmap first, followed by two numeric
                    ' arguments: the softening radius and 5. All channels are blurred, not just
                    ' blue.
                    BlurGaussianFast(TPicMsk1, 1 + (DethSoften * 2), 5, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
                Else

                    BlurNormalFast(TPicMsk1, 1 + (DethSoften * 2), Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
                End If

            End If

        End If

        ' ResPreviewPic is refilled with one solid colour per layer. TmpPic1 keeps the unmodified
        ' TPic1 for the final front face.
        ResPreviewPic = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Gr1 = Graphics.FromImage(ResPreviewPic)

        TmpPic1 = TPic1.Clone

        '.................................................

        For f_Offset As Single = -DepthLevel To 0 Step Xmn

            If Not ResizeFactor = 100 Then

                ' The deepest layer is the first iteration, where f_Offset equals -DepthLevel
                ' exactly. It uses a full-size mask cleared to white instead of a shrunken shape,
                ' so its gradient colour is laid over the whole bitmap at the back offset.
                If f_Offset = -DepthLevel Then
                    ResizeBitmap(TmpPicMsk, Pic2Sht, 100, InterpolationMode.Bilinear)
                    ClsBmp(Pic2Sht, Color.FromArgb(255, 255, 255, 255))
                Else

                    FncResizeFactor = (ResizeFactor + ((DepthLevel - Math.Abs(f_Offset)) * ((100 - ResizeFactor) / DepthLevel)))
                    ResizeBitmap(TmpPicMsk, Pic2Sht, FncResizeFactor, InterpolationMode.HighQualityBilinear)

                    '............ Applay Depth Effect..............

                    If TopOpacity <> 0 And TopOpacity <> 255 Then PUt.ApplyTmpAnuRlOpacityABS(Pic2Sht, TopOpacity)

                    '................................

                End If

                ' Same centring and offset formula as the first loop.
                Dim nPx As Integer = ((TmpPicMsk.Width - Pic2Sht.Width) / 2) + (f_Offset * CsX)
                Dim nPy As Integer = ((TmpPicMsk.Height - Pic2Sht.Height) / 2) + (f_Offset * SnX)

                '................................

                FlG.GetGradPointParms(DepthLevel, CInt(DepthLevel - Math.Abs(f_Offset)), 0, 0, 0, 0, 0, GRD_Bts, False)
                '...................................
                GRD_Color = Color.FromArgb(GRD_Bts)
                '...................................

                GRD_SlB = New SolidBrush(GRD_Color)

                ' The gradient is sampled at position CInt(DepthLevel - |f_Offset|) out of
                ' DepthLevel. That is 0 for the deepest layer and DepthLevel at the front; with
                ' depth 10, f_Offset -0.1 gives 10. GRD_Bts is unpacked by Color.FromArgb, and the
                ' whole sheet is filled with that colour before blending through the layer mask.
                Gr1.FillRectangle(GRD_SlB, 0, 0, ResPreviewPic.Width, ResPreviewPic.Height)
                GRD_SlB = Nothing

                ' A raw blend-mode value of 0 is passed here, not the result of
                ' GET_BlendModePOS24_API_VALUE. The layer mask is placed at (nPx, nPy) with its
                ' own size.
                PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, ResPreviewPic, Pic2Sht, CShort(nPx), CShort(nPy), Pic2Sht.Width, Pic2Sht.Height, 0, 0, 0, 0, 0, 1, 0)

                Pic2Sht = Nothing

                '....................................
            Else
                '...........................

                FlG.GetGradPointParms(DepthLevel, CInt(DepthLevel - Math.Abs(f_Offset)), 0, 0, 0, 0, 0, GRD_Bts, False)
                '...................................
                GRD_Color = Color.FromArgb(GRD_Bts)
                '...................................

                GRD_SlB = New SolidBrush(GRD_Color)

                Gr1.FillRectangle(GRD_SlB, 0, 0, ResPreviewPic.Width, ResPreviewPic.Height)
                GRD_SlB = Nothing

                ' At ResizeFactor 100 the saved full-size mask is the layer mask, shifted by the
                ' layer offset.
                PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, ResPreviewPic, TmpPicMsk, CShort(f_Offset * CsX), CShort(f_Offset * SnX), TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0, 0, 0, 1, 0)

            End If

        Next

        If Not ResizeFactor = 100 Then

            Pic2Sht = Nothing
            ' With shrunken layers, the painted extrusion in TPic1 is blurred by 5 on all channels
            ' before the front face is restored, so the front face itself stays sharp.
            BlurNormalFast(TPic1, 5, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

        End If

        ' The untouched copy TmpPic1 is blended back through the original mask at 0,0, restoring
        ' the front face over the coloured layers.
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, TmpPicMsk, CShort(0), CShort(0), TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0, 0, 0, 1, 0)

        TmpPicMsk = Nothing
        ResPreviewPic = Nothing
        TmpPic1 = Nothing

        Exit Sub

    End Sub
    ''' <summary>
    ''' Raises the depth for shrinking extrusions along the line -0.1875·ResizeFactor + 26.875,
    ''' which gives 26.875 at 0 and 10 at 90. The result is never below the given depth.
    ''' ResizeFactor 50 gives 17.5, so depth 10 becomes 18 (17.5 rounds to the even integer), while
    ''' depth 25 stays 25. At 100 or above the input is returned unchanged.
    ''' </summary>
    Public Function GetDepth3D_DepthLevel(ByVal Def_DepthLevel As Integer, ByVal ResizeFactor As Single) As Integer

        If ResizeFactor < 100 Then

            Dim tmpX As Double = -0.1875
            Dim tmpY As Double = 26.875
            Dim NewSm As Double = ((tmpX * ResizeFactor) + tmpY)

            If NewSm > Def_DepthLevel Then Def_DepthLevel = NewSm
        End If

        Return Def_DepthLevel

    End Function

    ''' <summary>
    ''' Draws an outline around the shape. The colour is blended into TPic1 through the negated
    ''' shape, the shape is drawn into TmpPic1 and edge-detected with OutlineLevel, and the
    ''' processed result is merged into TPicMsk1. In high quality, opacity above ThMax (90) selects
    ''' a path that blends through a negated clone and thresholds TPicMsk1 by the opacity.
    ''' OutlineLevel 3 or less moves the auto-threshold step and adds a final blur and cut on the
    ''' mask.
    ''' </summary>
    Public Sub ApplyOutlineContourEffect(ByRef TPic1 As Bitmap, _
                           ByRef TPicMsk1 As Bitmap, _
                           ByVal OutlineLevel As Integer, _
                           ByVal l_Outline_Opacity As Integer, _
                           Optional ByVal l_Outline_Color As Color = Nothing, _
                           Optional ByRef l_Outline_StyleHolder As Cls2010Styles = Nothing, _
                           Optional ByVal l_Quality As FilterQuality = FilterQuality.DrafQuality, _
                           Optional ByVal InvertOutline As Boolean = False, _
                           Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                           Optional ByVal EffectDensity As Integer = 100, _
                           Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                           Optional ByVal ThValue As Integer = 1, _
                           Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        '****************************************

        Dim IsHQ As Boolean = IIf(l_Quality = FilterQuality.LowestQuality, False, True)
        Dim Pic00 As Bitmap = TPic1
        Dim TmpPic1 As Bitmap
        Dim TmpMaskPic As Bitmap
        Dim TmpMaskPic2 As Bitmap

        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        '....................................
        Dim ThMax As Integer = 90
        Dim PUt As New ClassBitmapFunctions1
        '....................................

        'Shadow Mask
        TmpPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr1 = Graphics.FromImage(TmpPic1)

        If l_Outline_Color = Nothing And l_Outline_StyleHolder Is Nothing Then

            l_Outline_Color = System.Drawing.Color.FromArgb(255, 128, 255, 255)
        End If

        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        If l_Outline_StyleHolder Is Nothing Or l_Outline_Color.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_Outline_Color)
            '...................................

            Gr1.FillRectangle(B_Br, 0, 0, TmpPic1.Width, TmpPic1.Height)

        Else
            l_Outline_StyleHolder.SetPosStyler_Style_To_Bitmap(TmpPic1, 0, 0, TmpPic1.Width, TmpPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            If l_Outline_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Outline_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Outline_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)

        End If
PASS_Style_Em:

        ' In high quality with no contour curves, a clone of the mask is edge-detected with a
        ' fixed strength of 15, blurred by 3, and scaled by the opacity only when it exceeds 90.
        ' The result is merged into TPicMsk1, so later steps see this enlarged mask.
        If IsHQ = True And CountourCurvesSet Is Nothing Then
            TmpMaskPic = TPicMsk1.Clone
            EdgeDetectFast(TmpMaskPic, 15, Color.Black, True, 0, Nothing, 1, FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            BlurNormalFast(TmpMaskPic, 3, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            If l_Outline_Opacity > ThMax Then PUt.ApplyTmpAnuRlOpacityABS(TmpMaskPic, l_Outline_Opacity)
            BitBltHighValueFast(TPicMsk1, TmpMaskPic, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
            TmpMaskPic = Nothing
        End If

        ' Overlay mask priority mode: the blend uses a negated clone, leaving TPicMsk1 un-negated
        ' so ApplayChannelCutDownTH can threshold it by the opacity value.
        If IsHQ = True And l_Outline_Opacity > ThMax Then
            '********** Overlay Mask Priority Mode *******
            TmpMaskPic2 = TPicMsk1.Clone
            PUt.NegativeBitmap(TmpMaskPic2)
            If l_Outline_Opacity > ThMax Then PUt.ApplayChannelCutDownTH(TPicMsk1, 0, l_Outline_Opacity)

            PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, TmpMaskPic2, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
            TmpMaskPic2 = Nothing

        Else
            ' Otherwise the usual negate, blend, negate-back sequence keeps TPicMsk1 in its
            ' incoming polarity.
            PUt.NegativeBitmap(TPicMsk1)
            PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, TPicMsk1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
            PUt.NegativeBitmap(TPicMsk1)
        End If

        '************ Ontop mask background bs Style *******************
        If OutlineLevel <= 3 Then PUt.ApplayMaskChannelAutoTH(TPicMsk1, 0)
        ' For thin outlines (level 3 or less) the auto threshold runs before drawing, so TmpPic1
        ' receives the thresholded shape. For thicker ones it runs after drawing, so TmpPic1
        ' receives the unthresholded shape while TPicMsk1 is still thresholded for the merges
        ' below.
        Gr1.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        If OutlineLevel > 3 Then PUt.ApplayMaskChannelAutoTH(TPicMsk1, 0)
        ' Edge detection turns the drawn shape into the outline. The caller's contour curves,
        ' ThValue and algorithm are passed straight through.
        EdgeDetectFast(TmpPic1, OutlineLevel, Color.Black, False, MdlBitmapFunctions.ChannelMask.Blue_Channel, CountourCurvesSet, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        ' Thick outlines in high quality are blurred by 3 along with an identically blurred copy,
        ' and the two are combined through AddBitmaps.
        If IsHQ = True AndAlso OutlineLevel > 3 Then
            TmpMaskPic = TmpPic1.Clone
            BlurNormalFast(TmpPic1, 3, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            BlurNormalFast(TmpMaskPic, 3, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            PUt.AddBitmaps(TmpPic1, TmpMaskPic)
            TmpMaskPic = Nothing
        End If

        ' ApplyTmpAnuRlOpacity receives 255 minus the opacity, so 200 becomes 55. The ABS variant
        ' used above takes the opacity as is.
        If l_Outline_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacity(TmpPic1, 255 - l_Outline_Opacity)

        ' TPicMsk1 is merged into the outline before the style mask, inversion and density steps
        ' are applied.
        BitBltHighValueFast(TmpPic1, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)

        If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic1, StyleHolder, 0, 0, TmpPic1.Width, TmpPic1.Height, 0, 0, 0)
        ' Inversion comes after the style mask is merged, so the style modulation is inverted too.
        If InvertOutline = True Then PUt.NegativeBitmap(TmpPic1, 0)

        '...................................
        Dim Res_Bts As Long
        '...................................

        If EffectDensity < 100 Then
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)

            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic1, TH)
        End If

        ' The finished outline mask is merged into TPicMsk1 at 0,0; outlines have no directional
        ' offset.
        BitBltHighValueFast(TPicMsk1, TmpPic1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)

        ' For thin outlines in high quality, the whole mask is then blurred by 5 on all channels
        ' and cut at threshold 85.
        If IsHQ = True AndAlso OutlineLevel <= 3 Then
            BlurNormalFast(TPicMsk1, 5, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
            PUt.ApplayChannelCutDownTH(TPicMsk1, 0, 85)
        End If

    End Sub

    ''' <summary>
    ''' Draws a contour just inside the shape edge. A negated copy of the mask is edge-detected with
    ''' InlineLevel, cut at threshold 128, and used as the mask to blend the inline colour into
    ''' TPic1. TPicMsk1 is only cloned, so the caller's mask is unchanged.
    ''' </summary>
    Public Sub ApplyInlineContourEffect(ByRef TPic1 As Bitmap, _
                          ByRef TPicMsk1 As Bitmap, _
                          ByVal InlineLevel As Integer, _
                          ByVal l_Inline_Opacity As Integer, _
                          Optional ByVal l_Inline_Color As Color = Nothing, _
                          Optional ByRef l_Inline_StyleHolder As Cls2010Styles = Nothing, _
                          Optional ByVal l_Quality As FilterQuality = FilterQuality.DrafQuality, _
                          Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal EffectDensity As Integer = 100, _
                          Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                          Optional ByVal ThValue As Integer = 1)
        '****************************************
        Dim IsHQ As Boolean = IIf(l_Quality = FilterQuality.LowestQuality, False, True)
        Dim Pic00 As Bitmap = TPic1
        Dim MskPic1 As Bitmap
        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        '....................................
        Dim ThMax As Integer = 90
        Dim PUt As New ClassBitmapFunctions1
        '....................................
        MskPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr1 = Graphics.FromImage(MskPic1)
        '....................................
        If l_Inline_Color = Nothing And l_Inline_StyleHolder Is Nothing Then

            l_Inline_Color = System.Drawing.Color.FromArgb(255, 128, 255, 255)
        End If


        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        If l_Inline_StyleHolder Is Nothing Or l_Inline_Color.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_Inline_Color)
            '...................................
            Gr1.FillRectangle(B_Br, 0, 0, MskPic1.Width, MskPic1.Height)
        Else
            l_Inline_StyleHolder.SetPosStyler_Style_To_Bitmap(MskPic1, 0, 0, MskPic1.Width, MskPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            If l_Inline_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Inline_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Inline_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
        End If
PASS_Style_Em:

        Dim TmpPic2 As Bitmap = TPicMsk1.Clone
        PUt.NegativeBitmap(TmpPic2)

        EdgeDetectFast(TmpPic2, InlineLevel, Color.Black, False, MdlBitmapFunctions.ChannelMask.Blue_Channel, CountourCurvesSet, ThValue, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' The threshold of 128 is fixed and independent of InlineLevel and ThValue.
        PUt.ApplayChannelCutDownTH(TmpPic2, 0, 128)
        ' In high quality, a negated and auto-thresholded copy of the mask is merged in. The
        ' result and an identical copy are then each blurred by 5 and combined through AddBitmaps.
        If IsHQ = True Then
            Dim TmpMskPic1 As Bitmap = TPicMsk1.Clone
            PUt.NegativeBitmap(TmpMskPic1, 0)
            PUt.ApplayMaskChannelAutoTH(TmpMskPic1, 0)
            BitBltHighValueFast(TmpPic2, TmpMskPic1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
            TmpMskPic1 = Nothing
            Dim Pic_Tmp As Bitmap = TmpPic2.Clone
            BlurNormalFast(TmpPic2, 5, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            BlurNormalFast(Pic_Tmp, 5, Color.Black, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            PUt.AddBitmaps(TmpPic2, Pic_Tmp)
            Pic_Tmp = Nothing
        End If
        If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic2, StyleHolder, 0, 0, MskPic1.Width, MskPic1.Height, 0, 0, 0)

        ' 255 minus the opacity is passed, as in the outline: opacity 180 becomes 75.
        If l_Inline_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacity(TmpPic2, 255 - l_Inline_Opacity)

        '...................................
        Dim Res_Bts As Long
        '...................................
        If EffectDensity < 100 Then
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic2, TH)
        End If

        ' The fill layer MskPic1 is blended into TPic1 through TmpPic2 at 0,0 with the chosen
        ' blend mode.
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, MskPic1, TmpPic2, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
        TmpPic2 = Nothing

    End Sub

    ''' <summary>
    ''' Paints a glow inside the shape, starting from its edges. A negated copy of the mask is
    ''' edge-detected with InnerGlowLevel, merged with another negated copy, and blurred by
    ''' InnerGlow_Blur. After fixed intensity and light adjustments, it is used to blend the glow
    ''' colour into TPic1, optionally shifted along EffectAngle. TPicMsk1 is only cloned, and
    ''' EffectIntensity is applied to TPic1 after the blend.
    ''' </summary>
    Public Sub ApplyInnerGlowEffect(ByRef TPic1 As Bitmap, _
    ByRef TPicMsk1 As Bitmap, _
    ByVal InnerGlowLevel As Integer, _
    ByVal InnerGlow_Opacity As Integer, _
    Optional ByVal InnerGlow_Blur As Long = 9, _
    Optional ByVal EffectIntensity As Long = 0, _
    Optional ByVal l_Inline_Color As Color = Nothing, _
    Optional ByRef l_Inline_StyleHolder As Cls2010Styles = Nothing, _
    Optional ByVal l_Quality As FilterQuality = FilterQuality.DrafQuality, _
    Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
    Optional ByVal DirectionRadiusSize As Double = -1, _
    Optional ByVal InvertInnerGlow As Boolean = False, _
    Optional ByVal InnerLightLevel As Long = 50, _
    Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
    Optional ByVal EffectDensity As Integer = 100, _
    Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
    Optional ByVal ThValue As Integer = 1)

        '****************************************
        Dim IsHQ As Boolean = IIf(l_Quality = FilterQuality.LowestQuality, False, True)
        Dim Pic00 As Bitmap = TPic1
        Dim TmpPic2 As Bitmap
        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        '....................................
        Dim ThMax As Integer = 90
        Dim PUt As New ClassBitmapFunctions1
        '....................................
        TmpPic2 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr1 = Graphics.FromImage(TmpPic2)
        '....................................
        If l_Inline_Color = Nothing And l_Inline_StyleHolder Is Nothing Then

            l_Inline_Color = System.Drawing.Color.FromArgb(255, 128, 255, 255)
        End If
        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        If l_Inline_StyleHolder Is Nothing Or l_Inline_Color.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_Inline_Color)
            '...................................
            Gr1.FillRectangle(B_Br, 0, 0, TmpPic2.Width, TmpPic2.Height)

        Else
            l_Inline_StyleHolder.SetPosStyler_Style_To_Bitmap(TmpPic2, 0, 0, TmpPic2.Width, TmpPic2.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            If l_Inline_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_Inline_StyleHolder.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em

            '...................................
            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
            '...................................

            l_Inline_StyleHolder.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
        End If

PASS_Style_Em:
        Dim TmpPic_Msk As Bitmap = TPicMsk1.Clone
        PUt.NegativeBitmap(TmpPic_Msk)

        EdgeDetectFast(TmpPic_Msk, InnerGlowLevel, Color.Black, False, 0, Nothing, ThValue, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

        Dim TmpMskPic1 As Bitmap = TPicMsk1.Clone
        PUt.NegativeBitmap(TmpMskPic1, 0)

        ' The second negated copy is merged over the edge result before blurring, so the blur
        ' starts from the combined mask.
        BitBltHighValueFast(TmpPic_Msk, TmpMskPic1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)
        TmpMskPic1 = Nothing
        '************

        If IsHQ = True Then

            ' High quality uses InnerGlow_Blur directly with a Gaussian blur, and low quality with
            ' a normal blur. Neither has a minimum radius; the default is 9.
            BlurGaussianFast(InnerGlow_Blur, TmpPic_Msk, Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel)
        Else
            BlurNormalFast(TmpPic_Msk, InnerGlow_Blur, Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel)
        End If

        '***************** Applay Input Level Sets

        If InvertInnerGlow = True Then

            ' Inversion happens after the blur and before the fixed adjustments below.
            PUt.NegativeBitmap(TmpPic_Msk, 0)
        End If

        ' These two steps always run. Intensity is lowered by a fixed 25, then the ABS opacity
        ' step receives the negated light level; the default of 50 passes -50.
        PUt.ApplyEffectIntensity(TmpPic_Msk, -25)

        PUt.ApplyTmpAnuRlOpacityABS(TmpPic_Msk, -InnerLightLevel)


        If CountourCurvesSet Is Nothing = False Then

            CountourCurvesSet.RenderSet(TmpPic_Msk, Nothing, CurveRenderMode.RenderAlways)

        End If

        If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic_Msk, StyleHolder, 0, 0, TmpPic2.Width, TmpPic2.Height, 0, 0, 0)
        ' 255 minus the opacity again: opacity 100 passes 155.
        If InnerGlow_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacity(TmpPic_Msk, 255 - InnerGlow_Opacity)

        Dim h_Ofs As Integer = 0
        Dim V_Ofs As Integer = 0

        ' Same offset rule as ApplyGlowEffect, with InnerGlowLevel / 2 as the default radius.
        ' Level 12 with an angle value of 180 gives h_Ofs 0 and V_Ofs 6.
        If EffectAngle <> Effects_Directions.EffectDirection_All Then

            Dim ang As Double = ((EffectAngle) * Math.PI) / 180
            Dim Rad As Double

            If DirectionRadiusSize = -1 Then

                Rad = InnerGlowLevel / 2
            Else

                Rad = DirectionRadiusSize
            End If

            h_Ofs = -(Rad * Math.Sin(ang))
            V_Ofs = -(Rad * Math.Cos(ang))

        End If

        '...................................

        Dim Res_Bts As Long
        '...................................

        If EffectDensity < 100 Then

            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)

            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic_Msk, TH)
        End If

        ' The offset is applied here as the blend's x/y position, not by shifting a mask into
        ' TPicMsk1 as the outer glow does.
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic2, TmpPic_Msk, CShort(h_Ofs), CShort(V_Ofs), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)

        TmpPic_Msk = Nothing

        If EffectIntensity <> 0 Then

            PUt.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If
    End Sub

    ''' <summary>
    ''' Builds a relief map from the mask and lays it over TPic1. The mask copy optionally gets
    ''' alternating contour passes, then is blurred by EmbossLevel, optionally given a margin,
    ''' inverted and intensity-adjusted, and convolved with a 3×3 directional kernel chosen from
    ''' EffectAngle. ClassicEmboss multiplies the style fill through the relief; SolidEmboss blends
    ''' the relief through a grey sheet; StyleOverlayEmboss blends the style fill through the relief
    ''' with Effect_BlendMode. Any other type reaches no blend.
    ''' </summary>
    Public Sub ApplyEmbossEffect(ByRef TPic1 As Bitmap, _
ByRef TPicMsk1 As Bitmap, _
Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, _
Optional ByVal EmbossStyle As Cls2010Styles = Nothing, _
Optional ByVal EmbossLevel As Integer = 9, _
Optional ByVal EffectAngle As Single = 225, _
Optional ByVal EmbossLight As Integer = 0, _
Optional ByVal EmbossIntensity As Integer = 0, _
Optional ByVal EmbossCountours As Integer = 1, _
Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, _
Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, _
Optional ByVal EmbossOpacity As Integer = 0, _
Optional ByVal EmbossMargins As Integer = 0, _
Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
Optional ByVal EffectDensity As Integer = 100, _
Optional ByVal l_Quality As FilterQuality = FilterQuality.DrafQuality, _
Optional ByVal MarginSmoothFactor As Integer = 0, _
Optional ByVal CountoursSmoothFactor As Integer = 0, _
Optional ByVal InvertEbmoss As Boolean = False)
        'WE START WITH EMBOSS LAYER
        Dim IsHQ As Boolean = IIf(l_Quality = FilterQuality.LowestQuality, False, True)

        'So now, TmpPic1 becomes EVERYTHING FOR US: LAYER blurred and MARGIN if selected.

        Dim PUt As New ClassBitmapFunctions1

        Dim TmpPic1 As Bitmap = TPicMsk1.Clone

        ' TMP_GrColor (pure blue) and EmbFlagChanel are passed to the edge and blur steps below
        ' that build the relief. The blue relief is copied into red and green only for
        ' SolidEmboss.
        Dim TMP_GrColor As Color = Color.FromArgb(255, 0, 0, 255)
        Dim EmbFlagChanel As MdlBitmapFunctions.ChannelMask = MdlBitmapFunctions.ChannelMask.Blue_Channel

        Dim StyleHolder As Bitmap

        ' Blur
        If EmbossCountours > 1 Then
            ' Contour passes alternate edge strengths: odd passes use the ON thickness and even
            ' ones the OFF thickness, so 3 contours run ON, OFF, ON. A count of 1 or less skips
            ' the loop.
            For CountoursIntensity As Integer = 1 To EmbossCountours

                If CountoursIntensity / 2 <> Int(CountoursIntensity / 2) Then
                    EdgeDetectFast(TmpPic1, EmbossCountoursThicknessONLevel, TMP_GrColor, False, EmbFlagChanel, Nothing, 1, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
                Else
                    EdgeDetectFast(TmpPic1, EmbossCountoursThicknessOFFLevel, TMP_GrColor, False, EmbFlagChanel, Nothing, 1, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
                End If

                ' Each contour pass can be smoothed with a Gaussian blur of CountoursSmoothFactor,
                ' which is given black rather than TMP_GrColor.
                If CountoursSmoothFactor > 0 Then BlurGaussianFast(CountoursSmoothFactor, TmpPic1, Color.Black, EmbFlagChanel)
            Next
        End If

        If IsHQ = True Then
            BlurGaussianFast(EmbossLevel, TmpPic1, TMP_GrColor, EmbFlagChanel)
        Else
            ' Normal blur uses a third of EmbossLevel, with a minimum of 1: the default 9 gives 3,
            ' and 2 gives 1. The Gaussian path uses EmbossLevel directly.
            BlurNormalFast(TmpPic1, IIf(Int(EmbossLevel / 3) < 1, 1, Int(EmbossLevel / 3)), TMP_GrColor, EmbFlagChanel)
        End If

        ' Building a margin
        If EmbossMargins > 0 Then
            ' The margin is edge-detected from a fresh mask copy, negated, and merged into the
            ' relief with BitBltLowValueFast. It is then optionally smoothed by
            ' MarginSmoothFactor. The temporary bitmap is disposed explicitly and a collection is
            ' forced.
            Dim tmpMaskPic As Bitmap = TPicMsk1.Clone
            EdgeDetectFast(tmpMaskPic, EmbossMargins, TMP_GrColor, True, EmbFlagChanel, Nothing, 1, l_Quality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            PUt.NegativeBitmap(tmpMaskPic)
            BitBltLowValueFast(TmpPic1, tmpMaskPic, 0, 0, tmpMaskPic.Width, tmpMaskPic.Height, 0, 0, 0)
            tmpMaskPic.Dispose()
            tmpMaskPic = Nothing
            If MarginSmoothFactor > 0 Then BlurGaussianFast(MarginSmoothFactor, TmpPic1, Color.Black, EmbFlagChanel)
            GC.Collect()
        End If

        If InvertEbmoss = True Then
            PUt.NegativeBitmap(TmpPic1)
        End If

        '.....................

        If EmbossIntensity <> 0 Then

            PUt.ApplyEffectIntensity(TmpPic1, EmbossIntensity)
        End If

        '.................................................
        ' Selecting an filter

        Dim krnlFilter(8) As Single
        Dim fltNumerator As Single = 1
        Dim fltDenomintor As Single
        Dim Delt As Single
        Dim tmpfAngle As Single

        tmpfAngle = EffectAngle

        ' Delt is the fraction of the 45-degree step: 225 gives 0 and 30 gives 0.667. Within each
        ' range some weights shift by ±Delt, and in every branch the nine weights sum to zero for
        ' any Delt, so a uniform area gives no kernel response. Angles between the ranges, such as
        ' 44.5, and negative angles fall to Case Else, which repeats the 0-44 kernel.
        Delt = (tmpfAngle Mod 45) / 45

        Select Case tmpfAngle

            Case 0 To 44

                krnlFilter(0) = 1 - Delt
                krnlFilter(1) = 1
                krnlFilter(2) = 1 + Delt
                krnlFilter(3) = 1

                krnlFilter(4) = 0

                krnlFilter(5) = -1
                krnlFilter(6) = -1 - Delt
                krnlFilter(7) = -1
                krnlFilter(8) = -1 + Delt

            Case 45 To 89

                krnlFilter(0) = 1
                krnlFilter(1) = 1 - Delt
                krnlFilter(2) = 1

                krnlFilter(3) = -1 - Delt
                krnlFilter(4) = 0
                krnlFilter(5) = 1 + Delt


                krnlFilter(6) = -1
                krnlFilter(7) = -1 + Delt
                krnlFilter(8) = -1
            Case 90 To 134

                krnlFilter(0) = -1 - Delt
                krnlFilter(1) = 1
                krnlFilter(2) = 1 - Delt

                krnlFilter(3) = -1
                krnlFilter(4) = 0
                krnlFilter(5) = 1

                krnlFilter(6) = -1 + Delt
                krnlFilter(7) = -1
                krnlFilter(8) = 1 + Delt
            Case 135 To 179

                krnlFilter(0) = -1
                krnlFilter(1) = -1 - Delt
                krnlFilter(2) = 1

                krnlFilter(3) = -1 + Delt
                krnlFilter(4) = 0
                krnlFilter(5) = 1 - Delt

                krnlFilter(6) = -1
                krnlFilter(7) = 1 + Delt
                krnlFilter(8) = 1

            Case 180 To 224

                krnlFilter(0) = -1 + Delt
                krnlFilter(1) = -1
                krnlFilter(2) = -1 - Delt

                krnlFilter(3) = -1
                krnlFilter(4) = 0
                krnlFilter(5) = 1

                krnlFilter(6) = 1 + Delt
                krnlFilter(7) = 1
                krnlFilter(8) = 1 - Delt

            ' At the default 225, Delt is 0 and the rows are (-1, -1, -1), (1, 0, -1), (1, 1, 1).
            Case 225 To 269

                krnlFilter(0) = -1
                krnlFilter(1) = -1 + Delt
                krnlFilter(2) = -1

                krnlFilter(3) = 1 + Delt
                krnlFilter(4) = 0
                krnlFilter(5) = -1 - Delt

                krnlFilter(6) = 1
                krnlFilter(7) = 1 - Delt
                krnlFilter(8) = 1
            Case 270 To 314

                krnlFilter(0) = 1 + Delt
                krnlFilter(1) = -1
                krnlFilter(2) = -1 + Delt

                krnlFilter(3) = 1
                krnlFilter(4) = 0
                krnlFilter(5) = -1

                krnlFilter(6) = 1 - Delt
                krnlFilter(7) = 1
                krnlFilter(8) = -1 - Delt
            Case Is >= 315

                krnlFilter(0) = 1
                krnlFilter(1) = 1 + Delt
                krnlFilter(2) = -1

                krnlFilter(3) = 1 - Delt
                krnlFilter(4) = 0
                krnlFilter(5) = -1 + Delt

                krnlFilter(6) = 1
                krnlFilter(7) = -1 - Delt
                krnlFilter(8) = -1
            Case Else

                krnlFilter(0) = 1 - Delt
                krnlFilter(1) = 1
                krnlFilter(2) = 1 + Delt
                krnlFilter(3) = 1

                krnlFilter(4) = 0

                krnlFilter(5) = -1
                krnlFilter(6) = -1 - Delt
                krnlFilter(7) = -1
                krnlFilter(8) = -1 + Delt

        End Select

        ' The numerator 1 and denominator 128 are passed together with the kernel to AppalyFilter.
        fltDenomintor = 128

        ' The kernel array is pinned so the address from UnsafeAddrOfPinnedArrayElement stays
        ' valid while AppalyFilter reads it. The Finally block releases the pin even if the filter
        ' throws.
        Dim hKernel As GCHandle = GCHandle.Alloc(krnlFilter, GCHandleType.Pinned)
        Dim lpKernel As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(krnlFilter, 0)
        ' TmpPicD is a snapshot of TmpPic1 taken just before filtering and passed together with
        ' it, so the filter gets an input bitmap separate from TmpPic1.
        Dim TmpPicD As Bitmap = TmpPic1.Clone

        Try
            PUt.AppalyFilter(TmpPicD, TmpPic1, 3, 3, lpKernel, fltNumerator, fltDenomintor)
        Finally
            hKernel.Free()
        End Try
        TmpPicD = Nothing

        ' A non-zero EmbossLight goes to the ABS opacity step on the relief before the relief is
        ' combined with the mask.
        If EmbossLight <> 0 Then PUt.ApplyTmpAnuRlOpacityABS(TmpPic1, EmbossLight)

        ' The relief is combined with TPicMsk1 through BitBltLowValueFast, which ties the emboss
        ' to the shape.
        BitBltLowValueFast(TmpPic1, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0, 0)

        Dim TopEBD As New Bitmap(TmpPic1.Width, TmpPic1.Height, TmpPic1.PixelFormat)


        ' TopEBD matches TmpPic1 in size and pixel format. It becomes the grey sheet for
        ' SolidEmboss or the style fill for the other types.
        If EmbossEffectType = EmbossType.SolidEmboss Then

            Dim Gr2 As Graphics = Graphics.FromImage(TopEBD)

            ' The grey level is 255 - EmbossOpacity on all three channels, so opacity 55 gives
            ' (200, 200, 200). In this branch, density thins the sheet rather than the relief.
            Gr2.FillRectangle(New SolidBrush(Color.FromArgb(255, 255 - EmbossOpacity, 255 - EmbossOpacity, 255 - EmbossOpacity)), 0, 0, TopEBD.Width, TopEBD.Height)

            If EffectDensity < 100 Then
                Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
                Dim Res_Bts As Long
                If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TopEBD, TH)
            End If

            ' SolidEmboss uses the relief as its blend source, and copying blue into red and green
            ' turns the blue relief into grey.
            PUt.CopyBlueCHtoGreenAndRedCH(TmpPic1)
        Else
            ' With no style, a solid black style is created through InstantSetSolidColorStyle.
            ' EmbossStyle is ByVal, so the caller's variable is not replaced.
            If EmbossStyle Is Nothing Then

                '...................................

                MdlMain.InstantSetSolidColorStyle(EmbossStyle, Color.FromArgb(255, 0, 0, 0))
            End If

            EmbossStyle.SetPosStyler_Style_To_Bitmap(TopEBD, 0, 0, TopEBD.Width, TopEBD.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            ' An opaque solid style needs no extra mask. Otherwise its mask is rendered into
            ' StyleHolder and merged into the relief.
            If EmbossStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And EmbossStyle.PosStyleType_m_Alpha = 255 Then
            Else
                StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
                EmbossStyle.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
            End If

            If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic1, StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height, 0, 0, 0)
            ' For the style-based types, opacity and density act on the relief TmpPic1; opacity
            ' 155 passes 100.
            If EmbossOpacity > 0 Then PUt.ApplyTmpAnuRlOpacity(TmpPic1, 255 - EmbossOpacity)

            If EffectDensity < 100 Then
                Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
                Dim Res_Bts As Long
                If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic1, TH)
            End If

        End If

        '......................
        Select Case EmbossEffectType

            Case EmbossType.ClassicEmboss

                ' ClassicEmboss always uses Multiply and ignores Effect_BlendMode. The style fill
                ' is the source and the relief is the mask.
                PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TopEBD, TmpPic1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Multiply), 1, 0)

            Case EmbossType.SolidEmboss

                ' SolidEmboss swaps the roles: the greyed relief is the source and the grey sheet
                ' TopEBD is the mask.
                PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TmpPic1, TopEBD, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)


            Case EmbossType.StyleOverlayEmboss

                ' StyleOverlayEmboss uses the same roles as ClassicEmboss, but with the caller's
                ' blend mode.
                PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TopEBD, TmpPic1, CShort(0), CShort(0), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)

        End Select

        PUt = Nothing

    End Sub

    ''' <summary>
    ''' Paints a bevel in up to two opposite passes. First, the fore colour, the fore style, or
    ''' (with UseSourceImageForBevelStyle) a copy of TPic1 is blended through a negated, blurred
    ''' mask shifted along EffectAngle. For a directional bevel, the back colour or style is then
    ''' blended through the same mask shifted the other way. With EffectDirection_All only the first
    ''' pass runs, at offset 0. TPicMsk1 is only cloned.
    ''' </summary>
    Public Sub ApplyBevelEffect(ByRef TPic1 As Bitmap, _
                          ByRef TPicMsk1 As Bitmap, _
                          ByVal InnerBevelLevel As Integer, _
                          ByVal InnerBevel_Opacity As Integer, _
                          Optional ByVal InnerBevel_Blur As Long = 9, _
                          Optional ByVal BevelEffectLight As Long = 0, _
                          Optional ByVal l_ForeColor As Color = Nothing, _
                          Optional ByRef l_ForeStyle As Cls2010Styles = Nothing, _
                          Optional ByVal l_BackColor As Color = Nothing, _
                          Optional ByRef l_BackStyle As Cls2010Styles = Nothing, _
                          Optional ByVal HighQuality As Boolean = False, _
                          Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
                          Optional ByVal DirectionRadiusSize As Double = -1, _
                          Optional ByVal InvertInnerBevel As Boolean = False, _
                          Optional ByVal InnerLightLevel As Long = 50, _
                          Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal UseSourceImageForBevelStyle As Boolean = False, _
                          Optional ByVal EffectDensity As Integer = 100)

        '****************************************
        Dim Pic00 As Bitmap = TPic1
        Dim TmpPic2 As Bitmap
        Dim MskPic1 As Bitmap
        Dim Gr1 As Graphics
        Dim TMsk1 As Bitmap = TPicMsk1
        Dim ThMax As Integer = 90


        '....................................
        Dim PUt As New ClassBitmapFunctions1
        '....................................
        If l_ForeColor = Nothing And l_ForeStyle Is Nothing Then

            ' The default fore colour, opaque (128, 255, 255), applies only when neither colour
            ' nor style is given. The back colour has no default and is used as passed.
            l_ForeColor = System.Drawing.Color.FromArgb(255, 128, 255, 255)
        End If

        '...................................
        Dim StyleHolder As Bitmap
        '...................................

        'Shadow Mask
        If UseSourceImageForBevelStyle = False Then

            MskPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            Gr1 = Graphics.FromImage(MskPic1)

            '...................................

            If l_ForeStyle Is Nothing Or l_ForeColor.ToArgb <> 0 Then

                '...................................
                Dim B_Br As New SolidBrush(l_ForeColor)
                '...................................

                Gr1.FillRectangle(B_Br, 0, 0, MskPic1.Width, MskPic1.Height)
            Else
                l_ForeStyle.SetPosStyler_Style_To_Bitmap(MskPic1, 0, 0, MskPic1.Width, MskPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

                If l_ForeStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor And l_ForeStyle.PosStyleType_m_Alpha = 255 Then GoTo PASS_Style_Em1

                '...................................
                StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)
                '...................................

                l_ForeStyle.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)

            End If

        Else

            ' With UseSourceImageForBevelStyle the fore layer is the image itself, and StyleHolder
            ' stays Nothing.
            MskPic1 = TPic1.Clone
        End If

PASS_Style_Em1:

        Dim h_Ofs As Integer = 0
        Dim V_Ofs As Integer = 0

        If EffectAngle <> Effects_Directions.EffectDirection_All Then

            Dim ang As Double = ((EffectAngle) * Math.PI) / 180
            Dim Rad As Double

            If DirectionRadiusSize = -1 Then

                ' The default radius is InnerBevelLevel / 2. The first pass shifts by -(Rad·sin,
                ' Rad·cos), rounded to whole pixels.
                Rad = InnerBevelLevel / 2
            Else

                Rad = DirectionRadiusSize
            End If

            h_Ofs = -(Rad * Math.Sin(ang))
            V_Ofs = -(Rad * Math.Cos(ang))
        End If

        ' The bevel mask is the negated shape, blurred by InnerBevel_Blur and given white.
        ' HighQuality selects a Gaussian blur over a normal one.
        TmpPic2 = TPicMsk1.Clone
        PUt.NegativeBitmap(TmpPic2)

        If HighQuality = True Then

            BlurGaussianFast(InnerBevel_Blur, TmpPic2, Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel)

        Else

            BlurNormalFast(TmpPic2, InnerBevel_Blur, Color.White, MdlBitmapFunctions.ChannelMask.Blue_Channel)
        End If

        '*******************
        If BevelEffectLight <> 0 Then

            ' A non-zero light value drives two steps with opposite signs. BevelEffectLight goes
            ' to the ABS opacity step and its negation to the intensity step, so 30 passes 30 and
            ' -30.
            PUt.ApplyTmpAnuRlOpacityABS(TmpPic2, BevelEffectLight)
            PUt.ApplyEffectIntensity(TmpPic2, -BevelEffectLight)
        End If

        If StyleHolder Is Nothing = False Then BitBltLowValueFast(TmpPic2, StyleHolder, 0, 0, MskPic1.Width, MskPic1.Height, 0, 0, 0)
        If InnerBevel_Opacity > 0 Then PUt.ApplyTmpAnuRlOpacity(TmpPic2, 255 - InnerBevel_Opacity)
        '...................................
        Dim Res_Bts As Long
        '...................................
        If EffectDensity < 100 Then
            Dim TH As Integer = 255 - ((EffectDensity / 100) * 255)
            If TH > 2 Then Res_Bts = PUt.ApplyBrushDensity(TmpPic2, TH)
        End If

        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, MskPic1, TmpPic2, CShort(h_Ofs), CShort(V_Ofs), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)

        ' A non-directional bevel is finished after the first pass. The back-colour pass below
        ' runs only with a direction.
        If EffectAngle = Effects_Directions.EffectDirection_All Then Exit Sub

        MskPic1 = New Bitmap(TPic1.Width, TPic1.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr1 = Graphics.FromImage(MskPic1)

        '................. Pepare Hi Light ........................
        If l_BackStyle Is Nothing Or l_BackColor.ToArgb <> 0 Then

            '...................................
            Dim B_Br As New SolidBrush(l_BackColor)
            '...................................

            Gr1.FillRectangle(B_Br, 0, 0, MskPic1.Width, MskPic1.Height)

        Else

            ' Here the back style's mask is always rendered into StyleHolder, without the
            ' opaque-solid shortcut used for the fore style.
            l_BackStyle.SetPosStyler_Style_To_Bitmap(MskPic1, 0, 0, MskPic1.Width, MskPic1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)

            StyleHolder = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, PixelFormat.Format24bppRgb)

            l_BackStyle.SetPosStyler_Mask_To_Bitmap(StyleHolder, 0, 0, StyleHolder.Width, StyleHolder.Height)
        End If

        If EffectAngle <> Effects_Directions.EffectDirection_All Then

            ' The second pass points the opposite way: 180 is subtracted from the angle, and a
            ' supplied radius is divided by 1.5. For an angle value of 45 and radius 12, the first
            ' pass shifts by (-8, -8) and this pass by (6, 6).
            EffectAngle -= 180
            Dim ang As Double = ((EffectAngle) * Math.PI) / 180
            Dim Rad As Double


            If DirectionRadiusSize = -1 Then

                Rad = InnerBevelLevel / 2
            Else

                DirectionRadiusSize = DirectionRadiusSize / 1.5
                Rad = DirectionRadiusSize
            End If

            h_Ofs = -(Rad * Math.Sin(ang))
            V_Ofs = -(Rad * Math.Cos(ang))

        End If

        ' The same softened mask TmpPic2 serves both passes; only the source layer and the offset
        ' differ.
        PUt.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, MskPic1, TmpPic2, CShort(h_Ofs), CShort(V_Ofs), TPic1.Width, TPic1.Height, 0, 0, 0, 0, MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode), 1, 0)
        TmpPic2 = Nothing
        '*****************
    End Sub

    ''' <summary>
    ''' Allocates fresh DesW × DesH mapping arrays (ReDim without Preserve discards old content) and
    ''' has Matrix_FillDefualtTransform fill them. Returns True on success. Any error jumps to ErrH,
    ''' which frees only the handles that were allocated and returns False. The arrays are indexed
    ''' (x, y) and stored row-major, so memory holds DesH consecutive values for each x.
    ''' </summary>
    Public Function SetTransformMatrix(ByVal DesW As Integer, _
                                       ByVal DesH As Integer, _
                                       ByRef TransformMatrix_xSrc(,) As Single, _
                                       ByRef TransformMatrix_ySrc(,) As Single) As Boolean
        On Error GoTo ErrH

        Dim PUt As ClassBitmapFunctions1

        ReDim TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim TransformMatrix_ySrc(DesW - 1, DesH - 1)

        ' Both arrays are pinned so the addresses handed to the helper cannot move during the
        ' call. The handles are freed right after.
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_FillDefualtTransform(lpXSrc, lpYSrc, DesW, DesH)
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing

        Return True

' GCHandle is a structure, so a handle that was never allocated reports IsAllocated as False and
' is skipped.
ErrH:
        If hXSrc.IsAllocated Then hXSrc.Free()
        If hYSrc.IsAllocated Then hYSrc.Free()
        Return False
    End Function

    ''' <summary>
    ''' Applies a perspective mapping on top of the existing arrays. PrespectiveX and PrespectiveY
    ''' are passed negated.
    ''' </summary>
    Public Sub SetMatrixPrespectiveTransform(ByVal SrcW As Integer, _
                                             ByVal SrcH As Integer, _
                                             ByVal DesW As Integer, _
                                             ByVal DesH As Integer, _
                                             ByRef TransformMatrix_xSrc(,) As Single, _
                                             ByRef TransformMatrix_ySrc(,) As Single, _
                                             ByVal PrespectiveX As Single, _
                                             ByVal PrespectiveY As Single)

        ' ReDim Preserve keeps the existing values, so whatever SetTransformMatrix or an earlier
        ' transform wrote is still present when the helper runs. For a two-dimensional array
        ' Preserve can change only the last bound, so DesW must match the array's existing first
        ' dimension unless the array is Nothing.
        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)

        Dim PUt As ClassBitmapFunctions1
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_AddPerspectiveTransform(lpXSrc, lpYSrc, DesW, DesH, SrcW, SrcH, -PrespectiveX, -PrespectiveY)
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing
    End Sub

    ''' <summary>
    ''' Extends the mapping arrays through Matrix_AddSwirlTransform, passing angle, offsets, scale,
    ''' rotate mode and quality unchanged. The same pinning and Preserve rules apply as for the
    ''' perspective method.
    ''' </summary>
    Public Sub SetMatrixTransformSwirl(ByVal SrcW As Integer, _
                                       ByVal SrcH As Integer, _
                                       ByVal DesW As Integer, _
                                       ByVal DesH As Integer, _
                                       ByRef TransformMatrix_xSrc(,) As Single, _
                                       ByRef TransformMatrix_ySrc(,) As Single, _
                                       Optional ByVal AngleEffect As Single = 270, _
                                       Optional ByVal OffX As Single = 0, _
                                       Optional ByVal OffY As Single = 0, _
                                       Optional ByVal ResizeFactor As Single = 1, _
                                       Optional ByVal RotateMode As Integer = 0, _
                                       Optional ByVal HighQuality As Integer = 0)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)

        Dim PUt As ClassBitmapFunctions1
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_AddSwirlTransform(lpXSrc, lpYSrc, DesW, DesH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, HighQuality)
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing
    End Sub

    ''' <summary>
    ''' Like the swirl method, with added wave mode, frequency and amplitude. WaveFreq and
    ''' WaveAmplitude are Double here and narrowed with CSng, so the defaults 10 and 75 pass
    ''' unchanged.
    ''' </summary>
    Public Sub SetMatrixTransformSwirlWAVE(ByVal SrcW As Integer, _
                                           ByVal SrcH As Integer, _
                                           ByVal DesW As Integer, _
                                           ByVal DesH As Integer, _
                                           ByRef TransformMatrix_xSrc(,) As Single, _
                                           ByRef TransformMatrix_ySrc(,) As Single, _
                                           Optional ByVal AngleEffect As Single = 270, _
                                           Optional ByVal OffX As Single = 0, _
                                           Optional ByVal OffY As Single = 0, _
                                           Optional ByVal ResizeFactor As Single = 1, _
                                           Optional ByVal RotateMode As Integer = 0, _
                                           Optional ByVal TransformMode As Integer = 0, _
                                           Optional ByVal WaveFreq As Double = 10, _
                                           Optional ByVal WaveAmplitude As Double = 75, _
                                           Optional ByVal HighQuality As Integer = 0)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)

        Dim PUt As ClassBitmapFunctions1
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_AddSwirlWAVETransform(lpXSrc, lpYSrc, DesW, DesH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, TransformMode, CSng(WaveFreq), CSng(WaveAmplitude), HighQuality)
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing
    End Sub

    ''' <summary>
    ''' A single frequency and amplitude pair is sent for both axes. The Integer values become
    ''' Single, and the wave modes become Integer, for the helper.
    ''' </summary>
    Public Sub SetMatrixTransformShearXY(ByVal SrcW As Integer, _
                                         ByVal SrcH As Integer, _
                                         ByVal DesW As Integer, _
                                         ByVal DesH As Integer, _
                                         ByRef TransformMatrix_xSrc(,) As Single, _
                                         ByRef TransformMatrix_ySrc(,) As Single, _
                                         Optional ByVal ShearXLevel As Single = 0, _
                                         Optional ByVal ShearYLevel As Single = 0, _
                                         Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                         Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                         Optional ByVal WaveFreq As Integer = 10, _
                                         Optional ByVal WaveAmplitude As Integer = 10, _
                                         Optional ByVal ResizeFactor As Single = 1)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)

        Dim PUt As ClassBitmapFunctions1
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_ShearXYTransform(lpXSrc, lpYSrc, DesW, DesH, SrcW, SrcH, ResizeFactor, ShearXLevel, ShearYLevel, CInt(WaveModeX), CSng(WaveFreq), CSng(WaveAmplitude), CInt(WaveModeY), CSng(WaveFreq), CSng(WaveAmplitude))
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the shear method, each axis gets its own frequency and amplitude. The same Preserve
    ''' precondition on DesW applies.
    ''' </summary>
    Public Sub SetMatrixTransformWaveFlag(ByVal SrcW As Integer, _
                                          ByVal SrcH As Integer, _
                                          ByVal DesW As Integer, _
                                          ByVal DesH As Integer, _
                                          ByRef TransformMatrix_xSrc(,) As Single, _
                                          ByRef TransformMatrix_ySrc(,) As Single, _
                                          Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                          Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                          Optional ByVal WaveXFreq As Integer = 10, _
                                          Optional ByVal WaveXAmplitude As Integer = 10, _
                                          Optional ByVal WaveYFreq As Integer = 10, _
                                          Optional ByVal WaveYAmplitude As Integer = 10, _
                                          Optional ByVal ResizeFactor As Single = 1)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)

        Dim PUt As ClassBitmapFunctions1
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned)
        Dim hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        Dim lpXSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim lpYSrc As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        PUt = New ClassBitmapFunctions1
        PUt.Matrix_WaveFlagTransform(lpXSrc, lpYSrc, DesW, DesH, SrcW, SrcH, ResizeFactor, CInt(WaveModeX), CSng(WaveXFreq), CSng(WaveXAmplitude), CInt(WaveModeY), CSng(WaveYFreq), CSng(WaveYAmplitude))
        hXSrc.Free()
        hYSrc.Free()
        PUt = Nothing
    End Sub

End Class
