Imports TelviNix.MdlPosStyler

Partial Public Class Cls2010Styles
    Implements IDisposable

#Region "Load Class Data"
    ''' <summary>
    ''' Reads a record made by GetClassDataToString back into this style: the style settings, the
    ''' nested gradient, the texture and pattern settings, hatch and custom image settings, the
    ''' embedded images and previews, and, when LoadSetStyleEffectsIfPossible is set and this style
    ''' supports effects, the related effects buffer. The style is reset first, so a setting the
    ''' record lacks keeps its default. A record that does not parse returns False and changes
    ''' nothing; any other failing item is skipped.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStylesStringData As String, Optional ByVal LoadSetStyleEffectsIfPossible As Boolean = True) As Boolean
        Dim Itms As Collection = Nothing
        Dim l_OldEffectsBuffer As Cls2010VObjEffects
        Dim l_OldEffectsBuffer_Enabled As Boolean
        Dim l_ItemStr As String

        On Error GoTo OnErr
        SetClassDataFromString = False
        If ClsStylesStringData = "" Or ClsStylesStringData = " " Then Exit Function
        If PharsePPP_INFO_STRING(ClsStylesStringData, Itms) = False Then Exit Function

        ' ResetClass drops the effects buffer. When the record's effects are not to be loaded, the
        ' current buffer is put back afterwards.
        l_OldEffectsBuffer = PosStyle_RelatedEffectsBuffer
        l_OldEffectsBuffer_Enabled = PosStyle_RelatedEffectsBuffer_Enabled
        ResetClass(False)

        PosStyleType_UseTexture = CInt(StyleItem(Itms, "PosStyleType_UseTexture"))
        PosStyleType_SelectedStyle = CInt(StyleItem(Itms, "PosStyleType_SelectedStyle"))
        PosStyleType_m_BGColor = Color.FromArgb(CInt(StyleItem(Itms, "PosStyleType_m_BGColor")))
        PosStyleType_m_ForeColor = Color.FromArgb(CInt(StyleItem(Itms, "PosStyleType_m_ForeColor")))
        PosStyleType_m_SolidColor = Color.FromArgb(CInt(StyleItem(Itms, "PosStyleType_m_SolidColor")))
        PosStyleType_m_Alpha = CLng(StyleItem(Itms, "PosStyleType_m_Alpha"))
        PosStyleType_m_GradColors = CInt(StyleItem(Itms, "PosStyleType_m_GradColors"))
        PosStyleType_m_GradShape = CInt(StyleItem(Itms, "PosStyleType_m_GradShape"))

        ' The libraries and types are set without building their paths, because the path strings
        ' themselves are stored. Only a missing path string is built again from its library.
        SetAllPathaValuesWithoutLoadPathStrings(CInt(StyleItem(Itms, "PosStyleType_ShapePath_Lib")), CLng(StyleItem(Itms, "PosStyleType_ShapePath_Type")),
                                                CInt(StyleItem(Itms, "PosStyleType_GradShapePath_Lib")), CLng(StyleItem(Itms, "PosStyleType_GradShapePath_Type")),
                                                CInt(StyleItem(Itms, "PosStyleType_GradRadialPath_Lib")), CLng(StyleItem(Itms, "PosStyleType_GradRadialPath_Type")))
        HQGdiP_ShapePath_Str = DeConvPath(StyleItem(Itms, "HQGdiP_ShapePath_Str"))
        HQGdiP_GradShapePath_Str = DeConvPath(StyleItem(Itms, "HQGdiP_GradShapePath_Str"))
        HQGdiP_GradRadialPath_Str = DeConvPath(StyleItem(Itms, "HQGdiP_GradRadialPath_Str"))
        If HQGdiP_ShapePath_Str = "" Then PosStyleType_ShapePath_Type = PosStyleType_ShapePath_Type
        If HQGdiP_GradShapePath_Str = "" Then PosStyleType_GradShapePath_Type = PosStyleType_GradShapePath_Type
        If HQGdiP_GradRadialPath_Str = "" Then PosStyleType_GradRadialPath_Type = PosStyleType_GradRadialPath_Type

        PosStyleType_GradXCenterPre = CSng(StyleItem(Itms, "PosStyleType_GradXCenterPre"))
        PosStyleType_GradYCenterPre = CSng(StyleItem(Itms, "PosStyleType_GradYCenterPre"))
        PosStyleType_TotalGradX_Offset_Prec = CSng(StyleItem(Itms, "PosStyleType_TotalGradX_Offset_Prec"))
        PosStyleType_TotalGradY_Offset_Prec = CSng(StyleItem(Itms, "PosStyleType_TotalGradY_Offset_Prec"))
        PosStyleType_GradRotateAngle = CSng(StyleItem(Itms, "PosStyleType_GradRotateAngle"))
        PosStyleType_GradWrapMode = CInt(StyleItem(Itms, "PosStyleType_GradWrapMode"))
        PosStyleType_CustomGradFilePath = StyleItem(Itms, "PosStyleType_CustomGradFilePath")
        c2ColorsGrad_Clr1 = Color.FromArgb(CInt(StyleItem(Itms, "c2ColorsGrad_Clr1")))
        c2ColorsGrad_Clr2 = Color.FromArgb(CInt(StyleItem(Itms, "c2ColorsGrad_Clr2")))
        c3ColorsGrad_Clr1 = Color.FromArgb(CInt(StyleItem(Itms, "c3ColorsGrad_Clr1")))
        c3ColorsGrad_Clr2 = Color.FromArgb(CInt(StyleItem(Itms, "c3ColorsGrad_Clr2")))
        c3ColorsGrad_Clr3 = Color.FromArgb(CInt(StyleItem(Itms, "c3ColorsGrad_Clr3")))
        cTransFadeGrad_Clr1 = Color.FromArgb(CInt(StyleItem(Itms, "cTransFadeGrad_Clr1")))
        PosStyleType_GradCenterColor = Color.FromArgb(CInt(StyleItem(Itms, "PosStyleType_GradCenterColor")))
        PosStyleType_GradCenterColor_Opacity = CLng(StyleItem(Itms, "PosStyleType_GradCenterColor_Opacity"))
        PosStyleType_GradCenterColor_Extent = CLng(StyleItem(Itms, "PosStyleType_GradCenterColor_Extent"))
        PosStyleType_GradBackColor = Color.FromArgb(CInt(StyleItem(Itms, "PosStyleType_GradBackColor")))
        PosStyleType_GradBackColor_Opacity = CLng(StyleItem(Itms, "PosStyleType_GradBackColor_Opacity"))
        PosStyleType_GradBackColor_Mode = CInt(StyleItem(Itms, "PosStyleType_GradBackColor_Mode"))
        Grad_Cycles = CLng(StyleItem(Itms, "Grad_Cycles"))
        Grad_ColorsStartPoint = CLng(StyleItem(Itms, "Grad_ColorsStartPoint"))
        Grad_StretchValue = CLng(StyleItem(Itms, "Grad_StretchValue"))
        Grad_XY_Prop = CSng(StyleItem(Itms, "Grad_XY_Prop"))
        Grad_InvertColorOrder = CLng(StyleItem(Itms, "Grad_InvertColorOrder"))
        l_GradScaleRatioX = CSng(StyleItem(Itms, "l_GradScaleRatioX"))
        l_GradScaleRatioY = CSng(StyleItem(Itms, "l_GradScaleRatioY"))

        ' The stops come from the nested gradient record, not from the colours above, so custom
        ' gradients keep their stops.
        PosStyle_Gradient.GradFilePath = StyleItem(Itms, "PosStyle_Gradient.GradFilePath")
        PosStyle_Gradient.SetClassDataFromString(StyleItem(Itms, "PosStyle_Gradient.GetGradientString"))

        ReadPatternTextureItems(Itms, "PosStyle_Texture.", PosStyle_Texture)
        ReadPatternTextureItems(Itms, "PosStyle_Pattern.", PosStyle_Pattern)

        If LoadSetStyleEffectsIfPossible = True And Me.PosStyle_EnableStyleSupport = True Then
            PosStyle_RelatedEffectsBuffer_Enabled = CBool(StyleItem(Itms, "PosStyle_RelatedEffectsBuffer_Enabled"))
            l_ItemStr = StyleItem(Itms, "PosStyle_RelatedEffectsBuffer")
            If l_ItemStr <> "" Then
                ' The writer swapped the style splitters inside the effects record for the
                ' temporary ones; both swaps are undone here.
                l_ItemStr = Replace(Replace(l_ItemStr, TempClsStyleInfoStringValueSplitter, ClsStyleInfoStringValueSplitter), TempClsStyleInfoStringItemSplitter, ClsStyleInfoStringItemSplitter)
                PosStyle_RelatedEffectsBuffer = New Cls2010VObjEffects
                PosStyle_RelatedEffectsBuffer.SetVObjEffectsDataFromString(l_ItemStr)
            End If
        Else
            PosStyle_RelatedEffectsBuffer = l_OldEffectsBuffer
            PosStyle_RelatedEffectsBuffer_Enabled = l_OldEffectsBuffer_Enabled
        End If

        UseGridHatch = CBool(StyleItem(Itms, "UseGridHatch"))
        GridHatchStyle = CInt(StyleItem(Itms, "GridHatchStyle"))
        GridHatchAngle = CSng(StyleItem(Itms, "GridHatchAngle"))
        GridHatchInvert = CLng(StyleItem(Itms, "GridHatchInvert"))
        StyleCustomImagePath = StyleItem(Itms, "StyleCustomImagePath")
        l_StyleCustomImageScale = CSng(StyleItem(Itms, "l_StyleCustomImageScale"))
        StyleCustomImageAngle = CSng(StyleItem(Itms, "StyleCustomImageAngle"))
        StyleCustomImageWrapMode = CInt(StyleItem(Itms, "StyleCustomImageWrapMode"))
        StyleCustomImage_OffsetX_Prec = CSng(StyleItem(Itms, "StyleCustomImage_OffsetX_Prec"))
        StyleCustomImage_OffsetY_Prec = CSng(StyleItem(Itms, "StyleCustomImage_OffsetY_Prec"))
        StyleCustomImageBackColor = Color.FromArgb(CInt(StyleItem(Itms, "StyleCustomImageBackColor")))
        l_StyleCustomImageScaleRatioX = CSng(StyleItem(Itms, "l_StyleCustomImageScaleRatioX"))
        l_StyleCustomImageScaleRatioY = CSng(StyleItem(Itms, "l_StyleCustomImageScaleRatioY"))

        If StyleItem(Itms, "NeedSaveBitmaps") = CStr(True) Then
            ' The images are embedded; an empty one belongs to a style that does not use it.
            l_ItemStr = StyleItem(Itms, "PosStyle_Pattern.lImage")
            If l_ItemStr <> "" Then SetImageFromString(PosStyle_Pattern.lImage, l_ItemStr, -1, -1)
            l_ItemStr = StyleItem(Itms, "StyleCustomImage")
            If l_ItemStr <> "" Then SetImageFromString(StyleCustomImage, l_ItemStr, -1, -1)
            l_ItemStr = StyleItem(Itms, "StyleCustomImageMask")
            If l_ItemStr <> "" Then SetImageFromString(StyleCustomImageMask, l_ItemStr, -1, -1)
            l_ItemStr = StyleItem(Itms, "PosStyle_Texture.lImage")
            If l_ItemStr <> "" Then SetImageFromString(PosStyle_Texture.lImage, l_ItemStr, -1, -1)
        Else
            ' Without embedded images they are loaded again from their files, when those exist.
            PosStyle_Texture.LoadClsImageFile()
            PosStyle_Pattern.LoadClsImageFile()
            If StyleCustomImagePath <> "" AndAlso IsFileExist(StyleCustomImagePath) = True Then
                StyleCustomImage = New Bitmap(StyleCustomImagePath)
            End If
        End If

        ' An empty preview stays Nothing and is drawn again when it is asked for.
        l_ItemStr = StyleItem(Itms, "l_StylePrevImage")
        If l_ItemStr <> "" Then SetImageFromString(l_StylePrevImage, l_ItemStr, -1, -1)
        l_ItemStr = StyleItem(Itms, "l_StylePrevImageMask")
        If l_ItemStr <> "" Then SetImageFromString(l_StylePrevImageMask, l_ItemStr, -1, -1)

        SetClassDataFromString = True
        RaiseEvent NewStyleLoaded()
        Exit Function
OnErr:
        If Err.Number = -1002002 Then
            SetClassDataFromString = False
            Exit Function
        End If
        Resume Next
    End Function

    ''' <summary>
    ''' The texture and pattern are written under the same keys after their own prefix.
    ''' </summary>
    Private Sub ReadPatternTextureItems(ByVal Itms As Collection, ByVal ItemPrefix As String, ByVal l_PatternTexture As Cls2010PatternTexture)
        On Error Resume Next
        l_PatternTexture.lFilpH = CLng(StyleItem(Itms, ItemPrefix & "lFilpH"))
        l_PatternTexture.lFlipV = CLng(StyleItem(Itms, ItemPrefix & "lFlipV"))
        l_PatternTexture.lGrayScale = CLng(StyleItem(Itms, ItemPrefix & "lGrayScale"))
        ' The stored path keeps its application-folder tag, which the property expands when read.
        l_PatternTexture.lImageFilePath = StyleItem(Itms, ItemPrefix & "Get_lImageFilePath_InnerString")
        l_PatternTexture.LName = StyleItem(Itms, ItemPrefix & "LName")
        l_PatternTexture.lNegative = CLng(StyleItem(Itms, ItemPrefix & "lNegative"))
        l_PatternTexture.lResizeRetio = CLng(StyleItem(Itms, ItemPrefix & "lResizeRetio"))
        l_PatternTexture.ScaleX = CSng(StyleItem(Itms, ItemPrefix & "ScaleX"))
        l_PatternTexture.ScaleY = CSng(StyleItem(Itms, ItemPrefix & "ScaleY"))
        l_PatternTexture.lRotateAngle = CLng(StyleItem(Itms, ItemPrefix & "lRotateAngle"))
        l_PatternTexture.StyleCustomTexturePattern_OffsetX_Prec = CSng(StyleItem(Itms, ItemPrefix & "StyleCustomTexturePattern_OffsetX_Prec"))
        l_PatternTexture.StyleCustomTexturePattern_OffsetY_Prec = CSng(StyleItem(Itms, ItemPrefix & "StyleCustomTexturePattern_OffsetY_Prec"))
        l_PatternTexture.lIntensity = CLng(StyleItem(Itms, ItemPrefix & "lIntensity"))
        l_PatternTexture.lDepth = CLng(StyleItem(Itms, ItemPrefix & "lDepth"))
    End Sub

    ''' <summary>
    ''' The value of one item, or "" when the record lacks it. Converting "" raises, so the caller
    ''' then skips that setting and keeps its default.
    ''' </summary>
    Private Function StyleItem(ByVal Itms As Collection, ByVal ItemName As String) As String
        Try
            Return CType(Itms.Item(ItemName), Cls2010VObjDataField).FieldValue
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

End Class
