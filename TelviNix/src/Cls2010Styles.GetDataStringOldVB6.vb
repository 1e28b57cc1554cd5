' Flattens the style settings of Cls2010Styles into one delimited text record for an older storage
' layout. Fields are joined with InfoSplitterTag(-1) and grouped into sections by
' ClassInfoTagSplitter(-1). The sections run in this order: a version header, global style
' settings closed by a fixed marker, then gradient, texture, pattern, grid hatch and custom image
' sections, and finally a flag saying whether bitmaps follow. Only position identifies a field, so
' a reader must take them back in exactly this order. When bitmaps are saved, the text so far is
' forced to a fixed length and encoded images are appended after it, in PNG or JPEG form.
Imports System.Drawing.Drawing2D
Partial Public Class Cls2010Styles
    Implements _
        IDisposable



    ''' <summary>
    ''' CompressStyleBitmaps_to_JPEG matters only when NeedSaveBitmaps() is True; it then selects
    ''' JPEG instead of PNG for every appended bitmap.
    ''' </summary>
    Public Function GetClassDataToString_OLDVB6(Optional ByVal CompressStyleBitmaps_to_JPEG As Boolean = False, Optional ByVal IncludeStylePreviewImage As Boolean = True) As String
        ' Any runtime error jumps to herror, which passes the error on to the caller. A null
        ' PosStyle_Gradient, PosStyle_Texture or PosStyle_Pattern therefore raises an exception
        ' instead of yielding a truncated record.
        On Error GoTo herror
        Dim t_ImageCompresstionFormat As PPP_InnerFileCompresstionFormat
        Dim RetStr As String
        ' CLSVER is written into the header. It also picks the fixed header size and whether the
        ' compression format field is written; at 1.1 it passes the 1.05 test below.
        Dim CLSVER As Double : CLSVER = 1.1
        RetStr = ""

        '###########################################################Start Of V1.0 Data
        RetStr = "PPP_ClsStyles_Data" & InfoSplitterTag(-1) & "V" & CLSVER
        RetStr = RetStr & ClassInfoTagSplitter(-1)
        ' Each value is followed by InfoSplitterTag(-1), so every field in this section ends with
        ' a separator.
        RetStr = RetStr & PosStyleType_UseTexture & InfoSplitterTag(-1)
        ' Enums go through CInt, so their numeric value is stored rather than a member name.
        RetStr = RetStr & CInt(PosStyleType_SelectedStyle) & InfoSplitterTag(-1)
        ' Colors are stored as ToArgb integers, so alpha is kept; opaque white, for example, is
        ' written as -1.
        RetStr = RetStr & PosStyleType_m_BGColor.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_m_ForeColor.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_m_SolidColor.ToArgb() & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_m_Alpha & InfoSplitterTag(-1)
        RetStr = RetStr & CInt(PosStyleType_m_GradColors) & InfoSplitterTag(-1)

        RetStr = RetStr & CInt(PosStyleType_m_GradShape) & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_ShapePath_Lib & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_ShapePath_Type & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradShapePath_Lib & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradShapePath_Type & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradRadialPath_Lib & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradRadialPath_Type & InfoSplitterTag(-1)


        RetStr = RetStr & PosStyleType_GradXCenterPre & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradYCenterPre & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_TotalGradX_Offset_Prec & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_TotalGradY_Offset_Prec & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradRotateAngle & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyleType_GradWrapMode & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_CustomGradFilePath & InfoSplitterTag(-1)
        RetStr = RetStr & c2ColorsGrad_Clr1.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & c2ColorsGrad_Clr2.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & c3ColorsGrad_Clr1.ToArgb & InfoSplitterTag(-1)

        RetStr = RetStr & c3ColorsGrad_Clr2.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & c3ColorsGrad_Clr3.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & cTransFadeGrad_Clr1.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradCenterColor.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradCenterColor_Opacity & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyleType_GradCenterColor_Extent & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyleType_GradBackColor.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradBackColor_Opacity & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyleType_GradBackColor_Mode & InfoSplitterTag(-1)

        RetStr = RetStr & Grad_Cycles & InfoSplitterTag(-1)
        RetStr = RetStr & Grad_ColorsStartPoint & InfoSplitterTag(-1)
        RetStr = RetStr & Grad_StretchValue & InfoSplitterTag(-1)
        RetStr = RetStr & Grad_XY_Prop & InfoSplitterTag(-1)
        RetStr = RetStr & Grad_InvertColorOrder & InfoSplitterTag(-1)
        RetStr = RetStr & ConvPath(HQGdiP_ShapePath_Str) & InfoSplitterTag(-1)

        RetStr = RetStr & ConvPath(HQGdiP_GradShapePath_Str) & InfoSplitterTag(-1)
        RetStr = RetStr & ConvPath(HQGdiP_GradRadialPath_Str) & InfoSplitterTag(-1)
        RetStr = RetStr & l_GradScaleRatioX & InfoSplitterTag(-1)
        RetStr = RetStr & l_GradScaleRatioY & InfoSplitterTag(-1)
        ' Two empty fields are written here, and a reader splitting by position must still count
        ' them before the EndOFGlobalClassDataSection marker.
        RetStr = RetStr & "" & InfoSplitterTag(-1)
        RetStr = RetStr & "" & InfoSplitterTag(-1)
        ' The marker has no trailing InfoSplitterTag; the section splitter that follows closes it.
        RetStr = RetStr & "EndOFGlobalClassDataSection"

        RetStr = RetStr & ClassInfoTagSplitter(-1)
        RetStr = RetStr & PosStyle_Gradient.GradFilePath & InfoSplitterTag(-1)
        ' The gradient object supplies the rest of this section itself, and no separator is added
        ' after it here.
        RetStr = RetStr & PosStyle_Gradient.GetGradientString_OLDVB6()

        RetStr = RetStr & ClassInfoTagSplitter(-1)
        ' The texture and pattern sections share the same ten-field layout in the same order, and
        ' the rotate angle closes each one without a separator.
        RetStr = RetStr & PosStyle_Texture.lFilpH & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.lFlipV & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.lGrayScale & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.Get_lImageFilePath_InnerString() & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyle_Texture.LName & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.lNegative & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.lResizeRetio & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.ScaleX & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Texture.ScaleY & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyle_Texture.lRotateAngle

        RetStr = RetStr & ClassInfoTagSplitter(-1)
        RetStr = RetStr & PosStyle_Pattern.lFilpH & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.lFlipV & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.lGrayScale & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.Get_lImageFilePath_InnerString() & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyle_Pattern.LName & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.lNegative & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.lResizeRetio & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.ScaleX & InfoSplitterTag(-1)
        RetStr = RetStr & PosStyle_Pattern.ScaleY & InfoSplitterTag(-1)

        RetStr = RetStr & PosStyle_Pattern.lRotateAngle

        RetStr = RetStr & ClassInfoTagSplitter(-1)
        ' The grid hatch section holds four fields, with the hatch style stored as its integer
        ' value.
        RetStr = RetStr & UseGridHatch & InfoSplitterTag(-1)
        RetStr = RetStr & CInt(GridHatchStyle) & InfoSplitterTag(-1)
        RetStr = RetStr & GridHatchAngle & InfoSplitterTag(-1)
        RetStr = RetStr & GridHatchInvert & InfoSplitterTag(-1)

        'only use custom image and mask, in other bitmaps (from ppm -pattern, styles, textures...) custom image bitmap props used.
        RetStr = RetStr & ClassInfoTagSplitter(-1)
        ' Only placement, scale and back color are stored here; the custom image and mask bitmaps
        ' are appended later, and only for the Custom_Image style.
        RetStr = RetStr & StyleCustomImagePath & InfoSplitterTag(-1)
        RetStr = RetStr & l_StyleCustomImageScale & InfoSplitterTag(-1)
        RetStr = RetStr & StyleCustomImageAngle & InfoSplitterTag(-1)
        RetStr = RetStr & CInt(StyleCustomImageWrapMode) & InfoSplitterTag(-1)
        RetStr = RetStr & StyleCustomImage_OffsetX_Prec & InfoSplitterTag(-1)
        RetStr = RetStr & StyleCustomImage_OffsetY_Prec & InfoSplitterTag(-1)
        RetStr = RetStr & StyleCustomImageBackColor.ToArgb & InfoSplitterTag(-1)
        RetStr = RetStr & l_StyleCustomImageScaleRatioX & InfoSplitterTag(-1)
        RetStr = RetStr & l_StyleCustomImageScaleRatioY & InfoSplitterTag(-1)
        '###########################################################Start Of V1.02 Data

        Dim SavedHeaderSize As Long
        Dim HeaderSizeString As String

        RetStr = RetStr & ClassInfoTagSplitter(-1)
        ' The bitmap flag is written before the padding step, so it lies inside the fixed-length
        ' block ahead of any images.
        RetStr = RetStr & NeedSaveBitmaps() & InfoSplitterTag(-1)
        ' PNG is the default format, but it is written to the record only inside the bitmap
        ' branch.
        t_ImageCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG

        If NeedSaveBitmaps() = True Then

            'Convert our string to a fixed length string
            SavedHeaderSize = ConstHeaderFileSize(CLSVER)
            ' Space builds a filler of SavedHeaderSize characters, so tmpRetStr is at least that
            ' long and Mid always returns exactly SavedHeaderSize characters. For example, with a
            ' size of 4000 and 3000 characters of text, the result is the text, EndOfDataTag and
            ' spaces up to 4000. Text longer than the size keeps only its first SavedHeaderSize
            ' characters.
            HeaderSizeString = Space(SavedHeaderSize)
            'And add the fixed length tag to it
            Dim tmpRetStr As String
            ' When the text fits, EndOfDataTag sits between the text and the spaces and marks
            ' where real data stops inside the block.
            tmpRetStr = RetStr & EndOfDataTag & HeaderSizeString 'We add a filler to the end of it to hold our fixed length tag in it
            'Now, make a new string from the first N chars
            RetStr = Mid(tmpRetStr, 1, SavedHeaderSize)

            ' At CLSVER 1.1 this branch is taken. The Else branch, which sets Comftability instead
            ' of appending any images, runs only when CLSVER is below 1.05.
            If CLSVER >= 1.05 Then
                If CompressStyleBitmaps_to_JPEG = True Then
                    t_ImageCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                Else
                    t_ImageCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                End If
                ' The chosen format is written as an integer right after the fixed block, ahead of
                ' the images it applies to.
                RetStr = RetStr & CInt(t_ImageCompresstionFormat) & InfoSplitterTag(-1)

                Select Case t_ImageCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG

                        ' Images follow in a fixed order, each with a separator: either the
                        ' pattern image or the custom image plus its mask, depending on the
                        ' selected style, then the texture image.
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                ' A pattern with no image adds nothing, so the number of image
                                ' fields depends on the current state.
                                If PosStyle_Pattern.lImage Is Nothing = False Then RetStr = RetStr & Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage, -1, -1, True) & InfoSplitterTag(-1)
                            Case PosStyleType.PosStyleType_Custom_Image
                                RetStr = RetStr & Get_Bitmap_ImagePNGString(StyleCustomImage, -1, -1, True) & InfoSplitterTag(-1)
                                RetStr = RetStr & Get_Bitmap_ImagePNGString(StyleCustomImageMask, -1, -1, True) & InfoSplitterTag(-1)
                        End Select
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            ' This Return yields the same string the final Return would; it only
                            ' leaves early once the texture image has been appended.
                            If PosStyle_Texture.lImage Is Nothing = False Then Return RetStr & Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage, -1, -1, True) & InfoSplitterTag(-1)
                        End If

                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                ' JPEG quality differs per image: 85 for pattern and texture, 70
                                ' for the custom image and 90 for its mask.
                                If PosStyle_Pattern.lImage Is Nothing = False Then RetStr = RetStr & Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, -1, -1, 85) & InfoSplitterTag(-1) 'get the string from the image
                            Case PosStyleType.PosStyleType_Custom_Image
                                RetStr = RetStr & Get_Bitmap_ImageJpegString(StyleCustomImage, -1, -1, 70) & InfoSplitterTag(-1) 'get the string from the image
                                RetStr = RetStr & Get_Bitmap_ImageJpegString(StyleCustomImageMask, -1, -1, 90) & InfoSplitterTag(-1) 'get the string from the image
                        End Select
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            If PosStyle_Texture.lImage Is Nothing = False Then Return RetStr & Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, -1, -1, 85) & InfoSplitterTag(-1) 'get the string from the image
                        End If
                End Select

            Else
                Comftability = True 'Add a compat flag here...
            End If
        End If
        ' Without bitmaps the record ends with the flag and its separator, with no padding or
        ' format field.
        Return RetStr
herror:
        ' Passes the error on so that no partial record is returned.
        Throw Err.GetException()
    End Function

End Class
