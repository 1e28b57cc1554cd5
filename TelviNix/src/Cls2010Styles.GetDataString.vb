' Flattens the settings of a fill style, including its gradient, texture, pattern, hatch, custom
' image and effects sub-objects, into one text record of name/value pairs so the style can be kept
' or passed around as a string. GetClassDataToString builds the record in a fixed sequence: a
' versioned header, scalar fields, a preview image pair, the nested gradient and texture/pattern
' settings, an escaped effects block, hatch and custom-image settings, and finally the raw style
' bitmaps when they need saving. Each value is joined to its key by
' ClsStyleInfoStringValueSplitter and closed by ClsStyleInfoStringItemSplitter, so the record can
' be split on the item splitter first and then on the value splitter. GetStylePreview refreshes
' the preview before its bitmaps are read, and NeedSaveBitmaps decides whether image payloads are
' appended at all.
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles : Implements IDisposable
    ''' <summary>
    ''' Returns the whole record. The four flags choose JPEG over PNG for the stored style bitmaps,
    ''' decide whether the preview and its mask are encoded, force bitmaps to be written even when
    ''' NeedSaveBitmaps reports false, and choose whether effects are drawn into the preview built
    ''' by GetStylePreview. With the defaults, a preview is encoded and the style bitmaps are PNG,
    ''' written only when NeedSaveBitmaps asks for them.
    ''' </summary>
    Public Function GetClassDataToString(Optional CompressStyleBitmaps_to_JPEG As Boolean = False, Optional IncludeStylePreviewImage As Boolean = True, Optional AlwaysSaveStyleBitmaps As Boolean = False, Optional RenderStyleEffectsToPreviewImage As Boolean = False) As String
        ' Any error makes Resume Next continue at the statement after the one that failed. A
        ' failing concatenation therefore drops that whole group of keys from the record, later
        ' groups are still appended, and the caller gets a partial string instead of an exception.
        On Error GoTo ErrorHandler

        ' The header carries the record name and format number 1.13 together with both splitter
        ' strings, so a reader can check the record type and version before splitting the items
        ' that follow.
        Dim TempStr01 As String = CreatePPPInfoStrHeader("GetClassDataToStringScriptData", 1.13, ClsStyleInfoStringItemSplitter, ClsStyleInfoStringValueSplitter)
        ' Colors are stored through ToArgb as signed 32-bit integers; for example, opaque red
        ' becomes -65536. Enum fields go through CStr, which in Visual Basic yields their numeric
        ' value. The three HQGdiP path strings pass through ConvPath before they are written.
        TempStr01 +=
                      "PosStyleType_UseTexture" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_UseTexture) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_SelectedStyle" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_SelectedStyle) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_BGColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_BGColor.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_ForeColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_ForeColor.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_SolidColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_SolidColor.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_Alpha" & ClsStyleInfoStringValueSplitter & PosStyleType_m_Alpha & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_GradColors" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_m_GradColors) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_m_GradShape" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_m_GradShape) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_ShapePath_Lib" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_ShapePath_Lib) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_ShapePath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_ShapePath_Type & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradShapePath_Lib" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_GradShapePath_Lib) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradShapePath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_GradShapePath_Type & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradRadialPath_Lib" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_GradRadialPath_Lib) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradRadialPath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_GradRadialPath_Type & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradXCenterPre" & ClsStyleInfoStringValueSplitter & PosStyleType_GradXCenterPre & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradYCenterPre" & ClsStyleInfoStringValueSplitter & PosStyleType_GradYCenterPre & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_TotalGradX_Offset_Prec" & ClsStyleInfoStringValueSplitter & PosStyleType_TotalGradX_Offset_Prec & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_TotalGradY_Offset_Prec" & ClsStyleInfoStringValueSplitter & PosStyleType_TotalGradY_Offset_Prec & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyleType_GradRotateAngle & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradWrapMode" & ClsStyleInfoStringValueSplitter & CStr(PosStyleType_GradWrapMode) & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_CustomGradFilePath" & ClsStyleInfoStringValueSplitter & PosStyleType_CustomGradFilePath & ClsStyleInfoStringItemSplitter &
                      "c2ColorsGrad_Clr1" & ClsStyleInfoStringValueSplitter & c2ColorsGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter &
                      "c2ColorsGrad_Clr2" & ClsStyleInfoStringValueSplitter & c2ColorsGrad_Clr2.ToArgb & ClsStyleInfoStringItemSplitter &
                      "c3ColorsGrad_Clr1" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter &
                      "c3ColorsGrad_Clr2" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr2.ToArgb & ClsStyleInfoStringItemSplitter &
                      "c3ColorsGrad_Clr3" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr3.ToArgb & ClsStyleInfoStringItemSplitter &
                      "cTransFadeGrad_Clr1" & ClsStyleInfoStringValueSplitter & cTransFadeGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradCenterColor" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradCenterColor_Opacity" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor_Opacity & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradCenterColor_Extent" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor_Extent & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradBackColor" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor.ToArgb & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradBackColor_Opacity" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor_Opacity & ClsStyleInfoStringItemSplitter &
                      "PosStyleType_GradBackColor_Mode" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor_Mode & ClsStyleInfoStringItemSplitter &
                      "Grad_Cycles" & ClsStyleInfoStringValueSplitter & Grad_Cycles & ClsStyleInfoStringItemSplitter &
                      "Grad_ColorsStartPoint" & ClsStyleInfoStringValueSplitter & Grad_ColorsStartPoint & ClsStyleInfoStringItemSplitter &
                      "Grad_StretchValue" & ClsStyleInfoStringValueSplitter & Grad_StretchValue & ClsStyleInfoStringItemSplitter &
                      "Grad_XY_Prop" & ClsStyleInfoStringValueSplitter & Grad_XY_Prop & ClsStyleInfoStringItemSplitter &
                      "Grad_InvertColorOrder" & ClsStyleInfoStringValueSplitter & Grad_InvertColorOrder & ClsStyleInfoStringItemSplitter &
                      "HQGdiP_ShapePath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_ShapePath_Str) & ClsStyleInfoStringItemSplitter &
                      "HQGdiP_GradShapePath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_GradShapePath_Str) & ClsStyleInfoStringItemSplitter &
                      "HQGdiP_GradRadialPath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_GradRadialPath_Str) & ClsStyleInfoStringItemSplitter &
                      "l_GradScaleRatioX" & ClsStyleInfoStringValueSplitter & l_GradScaleRatioX & ClsStyleInfoStringItemSplitter &
                      "l_GradScaleRatioY" & ClsStyleInfoStringValueSplitter & l_GradScaleRatioY & ClsStyleInfoStringItemSplitter

        ' Both preview keys are written in every branch, with empty values when there is no image.
        ' Up to this point the record therefore has the same key set whatever flags were passed.
        If IncludeStylePreviewImage = True Then
            ' Regenerates the preview first so the bitmaps encoded below match the current
            ' settings; RenderStyleEffectsToPreviewImage is passed straight through.
            GetStylePreview(True, RenderStyleEffectsToPreviewImage)



            ' Preview and mask are encoded as JPEG with fixed arguments whatever
            ' CompressStyleBitmaps_to_JPEG says; that flag only governs the style bitmaps in the
            ' last section.
            If l_StylePrevImage IsNot Nothing Then
                TempStr01 +=
                    "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_StylePrevImage, -1, -1, 85) & ClsStyleInfoStringItemSplitter
            Else
                TempStr01 +=
                    "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & "" & ClsStyleInfoStringItemSplitter
            End If

            If l_StylePrevImageMask IsNot Nothing Then
                TempStr01 +=
                    "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_StylePrevImageMask, -1, -1, 85) & ClsStyleInfoStringItemSplitter
            Else
                TempStr01 +=
                    "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & "" & ClsStyleInfoStringItemSplitter
            End If
        Else
            TempStr01 +=
                "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & "" & ClsStyleInfoStringItemSplitter
            TempStr01 +=
                "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & "" & ClsStyleInfoStringItemSplitter
        End If

        ' The gradient's own record from its GetClassDataToString(False) is embedded as a single
        ' value. Texture and pattern settings are written with identical key suffixes in the same
        ' order, told apart only by the PosStyle_Texture or PosStyle_Pattern prefix. Their lImage
        ' bitmaps are not included here; they appear only in the bitmap section at the end.
        TempStr01 +=
                "PosStyle_Gradient.GradFilePath" & ClsStyleInfoStringValueSplitter & PosStyle_Gradient.GradFilePath & ClsStyleInfoStringItemSplitter &
                "PosStyle_Gradient.GetGradientString" & ClsStyleInfoStringValueSplitter & PosStyle_Gradient.GetClassDataToString(False) & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lFilpH" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lFilpH & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lFlipV" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lFlipV & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lGrayScale" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lGrayScale & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.Get_lImageFilePath_InnerString" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.Get_lImageFilePath_InnerString & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.LName" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.LName & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lNegative" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lNegative & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lResizeRetio" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lResizeRetio & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.ScaleX" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.ScaleX & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.ScaleY" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.ScaleY & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lRotateAngle & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lIntensity" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lIntensity & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Texture.lDepth" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lDepth & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lFilpH" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lFilpH & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lFlipV" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lFlipV & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lGrayScale" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lGrayScale & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.Get_lImageFilePath_InnerString" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.Get_lImageFilePath_InnerString & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.LName" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.LName & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lNegative" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lNegative & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lResizeRetio" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lResizeRetio & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.ScaleX" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.ScaleX & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.ScaleY" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.ScaleY & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lRotateAngle & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lIntensity" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lIntensity & ClsStyleInfoStringItemSplitter &
                            "PosStyle_Pattern.lDepth" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lDepth & ClsStyleInfoStringItemSplitter &
                            "PosStyle_RelatedEffectsBuffer_Enabled" & ClsStyleInfoStringValueSplitter & PosStyle_RelatedEffectsBuffer_Enabled & ClsStyleInfoStringItemSplitter

        ' The effects block is encoded only when the buffer exists and is enabled; otherwise the
        ' key is still written with an empty value. Because the enabled flag was stored just
        ' above, a record with the flag True and an empty value shows an enabled buffer that was
        ' Nothing.
        If PosStyle_RelatedEffectsBuffer Is Nothing = False And PosStyle_RelatedEffectsBuffer_Enabled = True Then
            ' The effects string is built with the same splitters as this record, so every value
            ' and item splitter inside it is swapped for its Temp counterpart. Without this,
            ' splitting the outer record would cut the effects data into stray items. Restoring it
            ' requires reversing both replacements before the value is parsed as effects data.
            TempStr01 +=
                "PosStyle_RelatedEffectsBuffer" & ClsStyleInfoStringValueSplitter & Replace(Replace(PosStyle_RelatedEffectsBuffer.GetVObjEffectsDataToString(False), ClsStyleInfoStringValueSplitter, TempClsStyleInfoStringValueSplitter), ClsStyleInfoStringItemSplitter, TempClsStyleInfoStringItemSplitter) & ClsStyleInfoStringItemSplitter

        Else
            TempStr01 +=
            "PosStyle_RelatedEffectsBuffer" & ClsStyleInfoStringValueSplitter & "" & ClsStyleInfoStringItemSplitter
        End If

        ' Hatch and custom-image placement settings. StyleCustomImagePath records only the path;
        ' the custom image and its mask, if saved, appear as encoded bitmaps in the last section.
        TempStr01 +=
                            "UseGridHatch" & ClsStyleInfoStringValueSplitter & UseGridHatch & ClsStyleInfoStringItemSplitter &
                            "GridHatchStyle" & ClsStyleInfoStringValueSplitter & GridHatchStyle & ClsStyleInfoStringItemSplitter &
                            "GridHatchAngle" & ClsStyleInfoStringValueSplitter & GridHatchAngle & ClsStyleInfoStringItemSplitter &
                            "GridHatchInvert" & ClsStyleInfoStringValueSplitter & GridHatchInvert & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImagePath" & ClsStyleInfoStringValueSplitter & StyleCustomImagePath & ClsStyleInfoStringItemSplitter &
                            "l_StyleCustomImageScale" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScale & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImageAngle" & ClsStyleInfoStringValueSplitter & StyleCustomImageAngle & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImageWrapMode" & ClsStyleInfoStringValueSplitter & StyleCustomImageWrapMode & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImage_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & StyleCustomImage_OffsetX_Prec & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImage_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & StyleCustomImage_OffsetY_Prec & ClsStyleInfoStringItemSplitter &
                            "StyleCustomImageBackColor" & ClsStyleInfoStringValueSplitter & StyleCustomImageBackColor.ToArgb & ClsStyleInfoStringItemSplitter &
                            "l_StyleCustomImageScaleRatioX" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScaleRatioX & ClsStyleInfoStringItemSplitter &
                            "l_StyleCustomImageScaleRatioY" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScaleRatioY & ClsStyleInfoStringItemSplitter

        ' Bitmaps are stored when NeedSaveBitmaps reports they are needed or when the caller
        ' forces it. For example, NeedSaveBitmaps returning False with AlwaysSaveStyleBitmaps True
        ' still gives True.
        Dim NeedSaveBmps As Boolean = NeedSaveBitmaps()
        If AlwaysSaveStyleBitmaps = True Then
            NeedSaveBmps = True
        End If

        ' The decision is written before any image data, so it tells a reader whether
        ' BitmapsDataFormat and the four image keys follow. When it is False, this is the last
        ' item in the record.
        TempStr01 +=
            "NeedSaveBitmaps" & ClsStyleInfoStringValueSplitter & NeedSaveBmps & ClsStyleInfoStringItemSplitter

        ' PNG is the starting value and stays in place when bitmaps are not saved; in that case
        ' the format is never written.
        Dim CompressionMode As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
        If NeedSaveBmps = True Then

            If CompressStyleBitmaps_to_JPEG = True Then
                CompressionMode = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
            Else
                CompressionMode = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
            End If

            ' The format is stored as the enum's numeric text so the encoding of the image values
            ' that follow, PNG or JPEG, can be told from the record.
            TempStr01 +=
               "BitmapsDataFormat" & ClsStyleInfoStringValueSplitter & CStr(CompressionMode) & ClsStyleInfoStringItemSplitter

            ' These locals start as Nothing, and concatenating Nothing with & yields an empty
            ' string. Any image whose branch below does not run is therefore written as an empty
            ' value under its key.
            Dim TempStr_ImageData As String
            Dim TempStr_StyleCustomImage As String
            Dim TempStr_StyleCustomImageMask As String
            Dim TempStr_Texture_ImageData As String

            ' The PNG and JPEG branches pick the same images and differ only in the encoder:
            ' Get_Bitmap_ImagePNGString with True, or Get_Bitmap_ImageJpegString with the same
            ' arguments used for the preview.
            Select Case CompressionMode
                Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG

                    ' Only the bitmaps belonging to the selected style are encoded. Custom_Pattern
                    ' stores the pattern image, Custom_Image stores the custom image and its mask,
                    ' and any other style leaves all three empty. For example, with Custom_Image
                    ' selected, the pattern key is written empty even if PosStyle_Pattern.lImage
                    ' holds a bitmap.
                    Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern

                            If PosStyle_Pattern.lImage Is Nothing = False Then
                                TempStr_ImageData = Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage, -1, -1, True)
                            Else
                                TempStr_ImageData = ""
                            End If

                        Case PosStyleType.PosStyleType_Custom_Image

                            If StyleCustomImage Is Nothing = False Then
                                TempStr_StyleCustomImage = Get_Bitmap_ImagePNGString(StyleCustomImage, -1, -1, True)
                            Else
                                TempStr_StyleCustomImage = ""
                            End If

                            If StyleCustomImageMask Is Nothing = False Then
                                TempStr_StyleCustomImageMask = Get_Bitmap_ImagePNGString(StyleCustomImageMask, -1, -1, True)
                            Else
                                TempStr_StyleCustomImageMask = ""
                            End If

                    End Select

                    ' The texture bitmap is chosen independently of the selected style, but only
                    ' in the custom texture mode. For example, Custom_Pattern together with a
                    ' custom texture stores both the pattern image and the texture image.
                    If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then

                        If PosStyle_Texture.lImage Is Nothing = False Then
                            TempStr_Texture_ImageData = Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage, -1, -1, True)
                        Else
                            TempStr_Texture_ImageData = ""
                        End If

                    End If

                ' Mirror of the PNG branch with the same selection rules. JPEG has no alpha
                ' channel, so any transparency in these bitmaps is not kept in this mode.
                Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG

                    Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern

                            If PosStyle_Pattern.lImage Is Nothing = False Then
                                TempStr_ImageData = Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, -1, -1, 85)
                            Else
                                TempStr_ImageData = ""
                            End If

                        Case PosStyleType.PosStyleType_Custom_Image

                            If StyleCustomImage Is Nothing = False Then
                                TempStr_StyleCustomImage = Get_Bitmap_ImageJpegString(StyleCustomImage, -1, -1, 85)
                            Else
                                TempStr_StyleCustomImage = ""
                            End If

                            If StyleCustomImageMask Is Nothing = False Then
                                TempStr_StyleCustomImageMask = Get_Bitmap_ImageJpegString(StyleCustomImageMask, -1, -1, 85)
                            Else
                                TempStr_StyleCustomImageMask = ""
                            End If

                    End Select

                    If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then

                        If PosStyle_Texture.lImage Is Nothing = False Then
                            TempStr_Texture_ImageData = Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, -1, -1, 85)
                        Else
                            TempStr_Texture_ImageData = ""
                        End If

                    End If

            End Select

            ' All four image keys are appended in a fixed order whenever bitmaps are saved, each
            ' possibly empty, so both formats produce the same key set.
            TempStr01 +=
                "PosStyle_Pattern.lImage" & ClsStyleInfoStringValueSplitter & TempStr_ImageData & ClsStyleInfoStringItemSplitter &
                "StyleCustomImage" & ClsStyleInfoStringValueSplitter & TempStr_StyleCustomImage & ClsStyleInfoStringItemSplitter &
                "StyleCustomImageMask" & ClsStyleInfoStringValueSplitter & TempStr_StyleCustomImageMask & ClsStyleInfoStringItemSplitter &
                "PosStyle_Texture.lImage" & ClsStyleInfoStringValueSplitter & TempStr_Texture_ImageData & ClsStyleInfoStringItemSplitter

        End If

        ' Returns the accumulated record. If the handler resumed past an error, this may lack the
        ' groups whose statements failed.
        GetClassDataToString = TempStr01
        Exit Function
ErrorHandler:
        ' Control goes back to the statement after the one that failed inside this function, so
        ' the handler never ends the function early.
        Resume Next
    End Function
End Class
