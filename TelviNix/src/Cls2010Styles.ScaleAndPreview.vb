' Copies a style's settings to another instance, draws preview and test images of the style, and
' clamps its scale and center values. Generic angle, scale and offset properties are routed to the
' gradient, custom image or pattern settings, depending on PosStyleType_SelectedStyle. Previews
' are built in three steps: render a style bitmap and a mask bitmap, crop both to the mask's
' bounding rectangle, then write the mask into the alpha channel of a 32bpp copy. GetStylePreview
' fills the cached l_StylePrevImage and l_StylePrevImageMask on first use and crops them in place.
' FlattenStyle bakes the current style into a bitmap and turns the style into a custom image
' style.
Imports BelviVex.ClassBitmapFunctions1

Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.MdlVectorObjFunctions

Imports System.Runtime.InteropServices

Imports BelviVex
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles
    Implements IDisposable


    ''' <summary>
    ''' The destination is ByRef, so a Nothing destination is replaced by a new instance that the
    ''' caller then receives. Cloning onto itself returns at once, because ResetClass would
    ''' otherwise wipe the source before anything is read. The destination is reset first, so a
    ''' field that is not copied below keeps whatever ResetClass left.
    ''' </summary>
    Sub CloneStyleTo(ByRef DesStylesCls As Cls2010Styles)
        If DesStylesCls Is Me Then Exit Sub
        If DesStylesCls Is Nothing Then
            DesStylesCls = New Cls2010Styles(True)
        End If
        DesStylesCls.ResetClass(False)
        DesStylesCls.LimitStyleResolution = LimitStyleResolution
        Me.PosStyle_Gradient.CloneGradTo(DesStylesCls.PosStyle_Gradient)
        Me.PosStyle_Pattern.ClonePattenTextureTo(DesStylesCls.PosStyle_Pattern)
        Me.PosStyle_Texture.ClonePattenTextureTo(DesStylesCls.PosStyle_Texture)
        ' Effects are copied only when the source has style support. Inside that branch the
        ' enabled flag is always copied, but the buffer itself is copied only when it exists and
        ' is enabled.
        If Me.PosStyle_EnableStyleSupport = True Then
            DesStylesCls.PosStyle_RelatedEffectsBuffer_Enabled = Me.PosStyle_RelatedEffectsBuffer_Enabled
            If (Not (Me.PosStyle_RelatedEffectsBuffer Is Nothing)) And Me.PosStyle_RelatedEffectsBuffer_Enabled = True Then
                Me.PosStyle_RelatedEffectsBuffer.CloneTo(DesStylesCls.PosStyle_RelatedEffectsBuffer, False)
            End If
        End If
        DesStylesCls.c2ColorsGrad_Clr1 = c2ColorsGrad_Clr1
        DesStylesCls.c2ColorsGrad_Clr2 = c2ColorsGrad_Clr2
        DesStylesCls.c3ColorsGrad_Clr1 = c3ColorsGrad_Clr1
        DesStylesCls.c3ColorsGrad_Clr2 = c3ColorsGrad_Clr2
        DesStylesCls.c3ColorsGrad_Clr3 = c3ColorsGrad_Clr3
        DesStylesCls.cTransFadeGrad_Clr1 = cTransFadeGrad_Clr1
        DesStylesCls.Grad_ColorsStartPoint = Grad_ColorsStartPoint
        DesStylesCls.Grad_Cycles = Grad_Cycles
        DesStylesCls.Grad_StretchValue = Grad_StretchValue
        DesStylesCls.Grad_XY_Prop = Grad_XY_Prop
        DesStylesCls.PosStyleType_CustomGradFilePath = PosStyleType_CustomGradFilePath
        DesStylesCls.PosStyleType_GradBackColor = PosStyleType_GradBackColor
        DesStylesCls.PosStyleType_GradBackColor_Mode = PosStyleType_GradBackColor_Mode
        DesStylesCls.PosStyleType_GradBackColor_Opacity = PosStyleType_GradBackColor_Opacity
        DesStylesCls.PosStyleType_GradCenterColor = PosStyleType_GradCenterColor
        DesStylesCls.PosStyleType_GradCenterColor_Extent = PosStyleType_GradCenterColor_Extent
        DesStylesCls.PosStyleType_GradCenterColor_Opacity = PosStyleType_GradCenterColor_Opacity
        DesStylesCls.PosStyleType_GradRotateAngle = PosStyleType_GradRotateAngle
        DesStylesCls.PosStyleType_GradWrapMode = PosStyleType_GradWrapMode
        DesStylesCls.PosStyleType_GradXCenterPre = PosStyleType_GradXCenterPre
        DesStylesCls.PosStyleType_GradYCenterPre = PosStyleType_GradYCenterPre
        DesStylesCls.PosStyleType_m_Alpha = PosStyleType_m_Alpha
        DesStylesCls.PosStyleType_m_BGColor = PosStyleType_m_BGColor
        DesStylesCls.PosStyleType_m_ForeColor = PosStyleType_m_ForeColor
        DesStylesCls.PosStyleType_m_GradColors = PosStyleType_m_GradColors
        DesStylesCls.PosStyleType_m_GradShape = PosStyleType_m_GradShape
        DesStylesCls.PosStyleType_m_SolidColor = PosStyleType_m_SolidColor

        DesStylesCls.PosStyleType_SelectedStyle = PosStyleType_SelectedStyle

        ' These ratio fields are written directly, so the 1 to 100 clamp in GradScaleX/GradScaleY
        ' is not applied to them.
        DesStylesCls.l_GradScaleRatioX = l_GradScaleRatioX
        DesStylesCls.l_GradScaleRatioY = l_GradScaleRatioY

        ' The path library/type pairs are set through SetAllPathaValuesWithoutLoadPathStrings. The
        ' three HQGdiP path strings are copied straight after it, so the source's strings are the
        ' last write.
        DesStylesCls.SetAllPathaValuesWithoutLoadPathStrings(PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type)
        DesStylesCls.HQGdiP_ShapePath_Str = HQGdiP_ShapePath_Str
        DesStylesCls.HQGdiP_GradShapePath_Str = HQGdiP_GradShapePath_Str
        DesStylesCls.HQGdiP_GradRadialPath_Str = HQGdiP_GradRadialPath_Str

        DesStylesCls.PosStyleType_TotalGradX_Offset_Prec = PosStyleType_TotalGradX_Offset_Prec
        DesStylesCls.PosStyleType_TotalGradY_Offset_Prec = PosStyleType_TotalGradY_Offset_Prec
        DesStylesCls.PosStyleType_UseTexture = PosStyleType_UseTexture
        DesStylesCls.Grad_InvertColorOrder = Grad_InvertColorOrder

        DesStylesCls.UseGridHatch = UseGridHatch
        DesStylesCls.GridHatchStyle = GridHatchStyle
        DesStylesCls.GridHatchInvert = GridHatchInvert
        DesStylesCls.GridHatchAngle = GridHatchAngle

        ' Bitmaps are cloned, so the source and destination each own a separate image. When the
        ' source has no image, the destination is left as ResetClass set it.
        If Not (StyleCustomImage Is Nothing) Then
            DesStylesCls.StyleCustomImage = CType(StyleCustomImage.Clone(), Bitmap)
        End If
        If Not (StyleCustomImageMask Is Nothing) Then
            DesStylesCls.StyleCustomImageMask = CType(StyleCustomImageMask.Clone(), Bitmap)
        End If
        DesStylesCls.StyleCustomImageAngle = StyleCustomImageAngle
        DesStylesCls.StyleCustomImagePath = StyleCustomImagePath
        DesStylesCls.l_StyleCustomImageScale = l_StyleCustomImageScale
        DesStylesCls.l_StyleCustomImageScaleRatioX = l_StyleCustomImageScaleRatioX
        DesStylesCls.l_StyleCustomImageScaleRatioY = l_StyleCustomImageScaleRatioY
        DesStylesCls.StyleCustomImageWrapMode = StyleCustomImageWrapMode
        DesStylesCls.StyleCustomImage_OffsetX_Prec = StyleCustomImage_OffsetX_Prec
        DesStylesCls.StyleCustomImage_OffsetY_Prec = StyleCustomImage_OffsetY_Prec
        DesStylesCls.StyleCustomImageBackColor = StyleCustomImageBackColor
        DesStylesCls.l_CurrentStyleFileName = l_CurrentStyleFileName

    End Sub


    ''' <summary>
    ''' Renders the style at 300x300 in 32bpp ARGB and its mask at 24bpp, merges the mask into the
    ''' style's alpha channel and saves the result. The Finally block disposes both bitmaps even if
    ''' a render or the save throws.
    ''' </summary>
    Sub TestClass(ByVal OutputFilePath As String)
        Dim bmpstyle As New Bitmap(300, 300, Imaging.PixelFormat.Format32bppArgb)
        Dim bmpmask As New Bitmap(300, 300, Imaging.PixelFormat.Format24bppRgb)
        Try
            Me.SetPosStyler_Style_To_Bitmap(bmpstyle, 0, 0, bmpstyle.Width, bmpstyle.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            Me.SetPosStyler_Mask_To_Bitmap(bmpmask, 0, 0, bmpmask.Width, bmpmask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(bmpstyle, bmpmask, 0, 0, bmpmask.Width, bmpmask.Height, 0, 0, 0)
            bmpstyle.Save(OutputFilePath)
        Finally
            bmpmask.Dispose()
            bmpstyle.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Returns False for background, foreground, solid color and transparent styles. It also
    ''' returns False for a linear custom gradient whose color count times cycles is at most 5: for
    ''' example, 2 colors with 2 cycles gives 4 and returns False, while 3 colors with 2 cycles
    ''' gives 6 and returns True. Every other combination returns True.
    ''' </summary>
    Function HighComplexityStyle() As Boolean
        HighComplexityStyle = True
        If Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_BackGroundColor Or Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_ForeGroundColor Or Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor Or Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Transparent Then
            HighComplexityStyle = False
        ElseIf Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient Then
            If Me.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                If (Me.PosStyle_Gradient.GradColorCount * Me.Grad_Cycles) <= 5 Then
                    HighComplexityStyle = False
                End If
            End If
        End If
    End Function


    Public Property StyleCustomImageScale() As Single
        '--scale from 1% to 1000%
        Get
            StyleCustomImageScale = l_StyleCustomImageScale
        End Get
        Set(ByVal Value As Single)
            ' Out-of-range values are clamped rather than rejected: 0.5 becomes 1 and 2500 becomes
            ' 1000. The getter returns the raw field, which CloneStyleTo writes without this
            ' clamp.
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScale = Value
        End Set
    End Property


    Public Property StyleCustomImageScaleX() As Single
        '--scale from 1% to 1000%
        Get
            StyleCustomImageScaleX = l_StyleCustomImageScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScaleRatioX = Value
        End Set
    End Property


    Public Property StyleCustomImageScaleY() As Single
        '--scale from 1% to 1000%
        Get
            StyleCustomImageScaleY = l_StyleCustomImageScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScaleRatioY = Value
        End Set
    End Property


    ''' <summary>
    ''' For linear gradients the scale is stored in Grad_StretchValue shifted down by 101. Scale 100
    ''' is stored as -1, scale 1 as -100 and scale 1000 as 899, and the getter adds 101 back. Other
    ''' shapes store the scale unchanged. The shift depends on the current shape, so changing the
    ''' shape changes what this property reads: a stored -1 reads as 100 while the shape is linear
    ''' and as -1 otherwise.
    ''' </summary>
    Public Property GradScale() As Single
        '--scale from 1% to 1000%
        Get
            If PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                GradScale = Grad_StretchValue + 101
            Else
                GradScale = Grad_StretchValue
            End If
        End Get
        Set(ByVal Value As Single)
            ' The clamp is applied before the linear shift, so the stored linear value always lies
            ' between -100 and 899.
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000

            If PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                Grad_StretchValue = Value - 101
            Else
                Grad_StretchValue = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The gradient axis ratios clamp to 1..100, unlike the image ratios, which clamp to 1..1000. A
    ''' value routed through AutoContentScaleX therefore has a different ceiling depending on the
    ''' selected style.
    ''' </summary>
    Public Property GradScaleX() As Single
        '--scale from 1% to 100%
        Get
            GradScaleX = l_GradScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 100 Then Value = 100
            l_GradScaleRatioX = Value
        End Set
    End Property

    Public Property GradScaleY() As Single
        '--scale from 1% to 100%
        Get
            GradScaleY = l_GradScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 100 Then Value = 100
            l_GradScaleRatioY = Value
        End Set
    End Property


    ''' <summary>
    ''' Gradient center offsets are kept within -100..100; for example, -150 is stored as -100.
    ''' </summary>
    Public Property PosStyleType_GradXCenterPre() As Single
        Get
            PosStyleType_GradXCenterPre = l_PosStyleType_GradXCenterPre
        End Get
        Set(ByVal Value As Single)
            If Value < -100 Then Value = -100
            If Value > 100 Then Value = 100
            l_PosStyleType_GradXCenterPre = Value
        End Set
    End Property

    Public Property PosStyleType_GradYCenterPre() As Single
        Get
            PosStyleType_GradYCenterPre = l_PosStyleType_GradYCenterPre
        End Get
        Set(ByVal Value As Single)
            If Value < -100 Then Value = -100
            If Value > 100 Then Value = 100
            l_PosStyleType_GradYCenterPre = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns a new 32bpp bitmap that the caller owns. The cached 24bpp preview and mask stay in
    ''' the class and are reused until they are Nothing or a refresh is forced.
    ''' </summary>
    Function GetStylePreview(Optional ByVal ForcePreviewImageRefresh As Boolean = False, Optional ByVal RenderStylesEffectsToo As Boolean = False) As Bitmap
        Dim ActiveRectBound As Rectangle
        Dim CuttedBmpPrv As Bitmap
        Dim VObjMSST As Cls2010VectorialObject = Nothing
        ' A temporary vector object is built only when an enabled effects buffer exists, effects
        ' were requested, and at least one cached image is missing or a refresh is forced. And and
        ' AndAlso share one precedence level and are evaluated left to right, so the parenthesised
        ' cache test is the last condition.
        If (Not (PosStyle_RelatedEffectsBuffer Is Nothing)) And PosStyle_RelatedEffectsBuffer_Enabled = True And RenderStylesEffectsToo = True AndAlso (l_StylePrevImage Is Nothing Or l_StylePrevImageMask Is Nothing Or ForcePreviewImageRefresh = True) Then
            VObjMSST = New Cls2010VectorialObject
            ' The temporary shape is PrevImageW by PrevImageH and is drawn with this style. The
            ' effects are copied into its VObjEffects before RenderObjectToInnerBuffers, so that
            ' its picture and mask buffers include them.
            VObjMSST.CreateVShape(1 * PrevImageW, 1 * PrevImageH, 1, 100, 0, 100, 100, 1, 2, 0, 15, Me, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
            Me.PosStyle_RelatedEffectsBuffer.CloneTo(VObjMSST.VObjEffects, False)
            VObjMSST.RenderObjectToInnerBuffers(0, True, Nothing, False)
        End If
        ' Without the vector object, the preview is drawn straight from the style at PrevImageW by
        ' PrevImageH. The effects path clones the object's picture buffer instead.
        If l_StylePrevImage Is Nothing Or ForcePreviewImageRefresh = True Then
            If Not (VObjMSST Is Nothing) And RenderStylesEffectsToo = True Then
                l_StylePrevImage = CType(VObjMSST.hDC_PicBfr.Clone, Bitmap)
            Else
                l_StylePrevImage = New Bitmap(PrevImageW, PrevImageH, Imaging.PixelFormat.Format24bppRgb)
                Me.SetPosStyler_Style_To_Bitmap(l_StylePrevImage, 0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            End If
        End If
        ' The mask is refreshed independently of the image, so when only one cache is Nothing,
        ' only that one is rebuilt.
        If l_StylePrevImageMask Is Nothing Or ForcePreviewImageRefresh = True Then
            If Not (VObjMSST Is Nothing) And RenderStylesEffectsToo = True Then
                l_StylePrevImageMask = CType(VObjMSST.hDC_PicMsk.Clone, Bitmap)
            Else
                l_StylePrevImageMask = New Bitmap(PrevImageW, PrevImageH, Imaging.PixelFormat.Format24bppRgb)
                Me.SetPosStyler_Mask_To_Bitmap(l_StylePrevImageMask, 0, 0, l_StylePrevImageMask.Width, l_StylePrevImageMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            End If
        End If

        Dim MBF As New ClassBitmapFunctions1
        ' The bounds come from the mask alone and are applied to both images, which assumes the
        ' two cached bitmaps have the same size. A zero-width or zero-height result leaves both
        ' uncropped.
        ActiveRectBound = MBF.SelectionRectBoundDetect(Me.l_StylePrevImageMask)
        If ActiveRectBound.Width > 0 And ActiveRectBound.Height > 0 Then
            ' Each cached bitmap is replaced by its cropped clone, and the old bitmap is then
            ' disposed. The cache holds the cropped result, so later calls run the crop on
            ' already-cropped images.
            Dim OldPrevImage As Bitmap = Me.l_StylePrevImage
            Me.l_StylePrevImage = Me.l_StylePrevImage.Clone(ActiveRectBound, Me.l_StylePrevImage.PixelFormat)
            OldPrevImage.Dispose()
            Dim OldPrevImageMask As Bitmap = Me.l_StylePrevImageMask
            Me.l_StylePrevImageMask = Me.l_StylePrevImageMask.Clone(ActiveRectBound, Me.l_StylePrevImageMask.PixelFormat)
            OldPrevImageMask.Dispose()
        End If
        MBF = Nothing


        ' The cropped preview is copied to 32bpp ARGB so that it has an alpha channel. The mask is
        ' then written into that channel over the full cropped size.
        CuttedBmpPrv = CloneBitmapAreaToFormat(Me.l_StylePrevImage, New Rectangle(0, 0, Me.l_StylePrevImage.Width, Me.l_StylePrevImage.Height), Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(CuttedBmpPrv, Me.l_StylePrevImageMask, 0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height, 0, 0, 0)

        GetStylePreview = CuttedBmpPrv
    End Function

    ''' <summary>
    ''' Reads only the stored preview and mask from a style or .grd file, without loading the style
    ''' into this instance. It returns True only after both are decoded and merged into pOutputBmp.
    ''' The extension test is case-insensitive, and a missing file or missing marker returns False.
    ''' </summary>
    Function GetFileFastStylePreviewWithoutLoadStyleToClass(ByVal StyleFileName As String, ByRef pOutputBmp As Bitmap, Optional ByVal OutWi As Integer = -1, Optional ByVal OutHe As Integer = -1) As Boolean
        Dim TmpStyleBmp, TmpStyleBmpMask As Bitmap
        GetFileFastStylePreviewWithoutLoadStyleToClass = False
        If LCase(MdlMain.GetFileExt(StyleFileName)) = LCase(Me.StyleFileExt) Or LCase(MdlMain.GetFileExt(StyleFileName)) = LCase("grd") Then
            If Not MdlMain.IsFileExist(StyleFileName) Then Exit Function

            Dim TmpInt1 As Integer
            ' The whole file is read into one string through file number 1 and then searched as
            ' text.
            FileOpen(1, StyleFileName, OpenMode.Binary)
            Dim TmpString1 As String = Space(LOF(1))
            FileGet(1, TmpString1)

            FileClose(1)
            ' This marker does not match the mask entry, because in "l_StylePrevImageMask<CS_VS>"
            ' the text "l_StylePrevImage" is followed by "Mask", not by "<CS_VS>".
            TmpInt1 = InStr(TmpString1, "l_StylePrevImage<CS_VS>")
            If TmpInt1 <= 0 Then Exit Function

            ' Positions are 1-based, as Mid and InStr use them. For example, if the marker starts
            ' at 10, the data begins at 10 + 23 = 33. If "<CS_IS>" is found at 40, Mid takes 40 -
            ' 33 = 7 characters.
            TmpInt1 = TmpInt1 + Len("l_StylePrevImage<CS_VS>")
            Dim TmpInt2 As Integer = InStr(TmpInt1, TmpString1, "<CS_IS>")
            If TmpInt2 <= 0 Then Exit Function
            Dim TmpStrToGet As String = Mid(TmpString1, TmpInt1, TmpInt2 - TmpInt1)
            ' OutWi and OutHe are passed through to SetImageFromString; both default to -1.
            MdlMain.SetImageFromString(TmpStyleBmp, TmpStrToGet, OutWi, OutHe)

            ' The caller must pass a bitmap that is not Nothing. Its reference is later replaced
            ' by the decoded preview rather than drawn into.
            If pOutputBmp Is Nothing Then Exit Function

            ' The mask entry is optional. When the marker is absent, a new 24bpp bitmap of the
            ' preview's size is used as the mask.
            Dim TmpInt3 As Integer = InStr(TmpString1, "l_StylePrevImageMask<CS_VS>")
            If TmpInt3 > 0 Then
                TmpInt3 = TmpInt3 + Len("l_StylePrevImageMask<CS_VS>")
                Dim TmpInt4 As Integer = InStr(TmpInt3, TmpString1, "<CS_IS>")
                ' A mask marker without a closing "<CS_IS>" leaves the mask bitmap unassigned
                ' before the alpha merge.
                If TmpInt4 > 0 Then
                    Dim TmpStrToGet2 As String = Mid(TmpString1, TmpInt3, TmpInt4 - TmpInt3)
                    MdlMain.SetImageFromString(TmpStyleBmpMask, TmpStrToGet2, OutWi, OutHe)
                End If
            Else
                TmpStyleBmpMask = New Bitmap(TmpStyleBmp.Width, TmpStyleBmp.Height, Imaging.PixelFormat.Format24bppRgb)
            End If

            pOutputBmp = TmpStyleBmp
            MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel(pOutputBmp, TmpStyleBmpMask, 0, 0, pOutputBmp.Width, pOutputBmp.Height, 0, 0, 0)
            GetFileFastStylePreviewWithoutLoadStyleToClass = True

        End If
    End Function


    ''' <summary>
    ''' The getter reads the angle of the active content type and maps it into 0..360: -90 Mod 360
    ''' is -90 and becomes 270, and 450 becomes 90. Style types without content read as 0.
    ''' </summary>
    Public Property AutoContentAngle() As Single
        Get
            Dim TmpAngle As Single
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    TmpAngle = PosStyleType_GradRotateAngle Mod 360
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    TmpAngle = StyleCustomImageAngle Mod 360
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    TmpAngle = PosStyle_Pattern.lRotateAngle Mod 360
                Case Else
                    TmpAngle = 0
            End Select
            If TmpAngle < 0 Then TmpAngle = TmpAngle + 360
            AutoContentAngle = TmpAngle
        End Get
        Set(ByVal Value As Single)
            ' The value is normalized before it is stored, so every target receives 0..360. The
            ' pattern angle is converted with CLng, which rounds to a whole number, so 44.7 is
            ' stored as 45. Writes for other style types are ignored.
            Value = Value Mod 360
            If Value < 0 Then Value = Value + 360
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_GradRotateAngle = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageAngle = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.lRotateAngle = CLng(Value)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Gradient reads and writes go through GradScale, so they get its 1..1000 clamp and the linear
    ''' shift of 101. Image reads and writes get the image clamp, and pattern scale is handled by
    ''' the pattern object. Other style types read 0 and ignore writes.
    ''' </summary>
    Public Property AutoContentScale() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScale = GradScale
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    AutoContentScale = StyleCustomImageScale
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScale = PosStyle_Pattern.Scale
                Case Else
                    AutoContentScale = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    GradScale = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScale = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.Scale = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The per-axis scales use different limits: gradients clamp to 1..100, images to 1..1000, and
    ''' patterns apply their own rule.
    ''' </summary>
    Public Property AutoContentScaleX() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScaleX = GradScaleX
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    AutoContentScaleX = StyleCustomImageScaleX
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScaleX = PosStyle_Pattern.ScaleX
                Case Else
                    AutoContentScaleX = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    GradScaleX = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScaleX = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.ScaleX = Value
            End Select
        End Set
    End Property

    Public Property AutoContentScaleY() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScaleY = GradScaleY
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    AutoContentScaleY = StyleCustomImageScaleY
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScaleY = PosStyle_Pattern.ScaleY
                Case Else
                    AutoContentScaleY = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    GradScaleY = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScaleY = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.ScaleY = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' No clamping happens here; the value goes as-is to the offset of whichever content type is
    ''' selected.
    ''' </summary>
    Public Property AutoOffsetPrec_X() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    AutoOffsetPrec_X = PosStyleType_TotalGradX_Offset_Prec
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    AutoOffsetPrec_X = StyleCustomImage_OffsetX_Prec
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    AutoOffsetPrec_X = PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec
                Case Else
                    AutoOffsetPrec_X = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_TotalGradX_Offset_Prec = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImage_OffsetX_Prec = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec = Value
            End Select
        End Set
    End Property

    Public Property AutoOffsetPrec_Y() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    AutoOffsetPrec_Y = PosStyleType_TotalGradY_Offset_Prec
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    AutoOffsetPrec_Y = StyleCustomImage_OffsetY_Prec
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    AutoOffsetPrec_Y = PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec
                Case Else
                    AutoOffsetPrec_Y = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            Select Case PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_TotalGradY_Offset_Prec = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImage_OffsetY_Prec = Value
                Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec = Value
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Renders the current style and mask at Wi by He and stores them as the custom image. The
    ''' style is then switched to a plain custom image, so the bake must happen while the original
    ''' style settings are still active.
    ''' </summary>
    Public Sub FlattenStyle(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False, _
    Optional ByVal BitmapResizeAlgorytihm As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default)
        ' When the style is already a custom image and no resampling algorithm is requested,
        ' baking it again would change nothing, so the routine returns at once.
        If Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image And BitmapResizeAlgorytihm = Drawing2D.InterpolationMode.Default Then Exit Sub
        Dim TmpBmp As New Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
        Me.SetPosStyler_Style_To_Bitmap(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, BitmapResizeAlgorytihm)
        Me.StyleCustomImage = Nothing
        ' The style render is cloned into StyleCustomImage before the same bitmap is reused for
        ' the mask, because the mask render overwrites its pixels.
        Me.StyleCustomImage = CType(TmpBmp.Clone, Bitmap)
        Me.SetPosStyler_Mask_To_Bitmap(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, BitmapResizeAlgorytihm)
        Me.StyleCustomImageMask = Nothing
        Me.StyleCustomImageMask = CType(TmpBmp.Clone, Bitmap)
        TmpBmp.Dispose()
        TmpBmp = Nothing

        ' The selected style is switched before the offsets are reset. AutoOffsetPrec_X and
        ' AutoOffsetPrec_Y route by the selected style, so this order makes them clear the image
        ' offsets and not the old gradient or pattern ones.
        Me.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
        Me.StyleCustomImagePath = ""
        ' Clamp wrap mode at 100% scale with no rotation reproduces the baked bitmap once, the way
        ' it was rendered.
        Me.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
        Me.StyleCustomImageScale = 100
        Me.StyleCustomImageScaleX = 100
        Me.StyleCustomImageScaleY = 100
        Me.StyleCustomImageAngle = 0
        Me.AutoOffsetPrec_X = 0
        Me.AutoOffsetPrec_Y = 0
    End Sub

End Class
