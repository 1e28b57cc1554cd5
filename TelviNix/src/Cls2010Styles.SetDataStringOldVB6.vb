' Restores a style object from the delimited text records of format versions V1.00 to V1.1. The
' record splits into sections by a version-dependent class tag: a header, the main style fields,
' the gradient, the texture, the pattern, and from V1.01 the hatch settings, the custom-image
' settings and a flag telling whether image data is embedded. The header version decides which
' fields exist, how colors are repaired and which defaults fill absent fields. The class is reset
' before any field is read. Then the gradient, texture and pattern sub-objects are filled, and
' only after the sections for that version have been read does it save an optional preview and
' raise NewStyleLoaded.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports TelviNix.MdlPosStyler

Partial Public Class Cls2010Styles
    Implements IDisposable

#Region "Load and Save Class Data"
    ''' <summary>
    ''' Returns True once the sections for the record's version have been applied. An empty or
    ''' single-space input, or a header with another name or version, returns False before the class
    ''' is reset, so the current style stays untouched.
    ''' </summary>
    Public Function SetClassDataFromString_OLDVB6(ByVal ClsStylesStringData As String, Optional ByVal SaveStylePrevImageFileName As String = "") As Boolean
        ' Any failing statement, such as a missing field index or a bad conversion, ends the load:
        ' a short or damaged record returns False and raises no NewStyleLoaded.
        On Error GoTo L3
        
        ' Cursor into the embedded image list. It starts at 0, so each image read increments it
        ' first, and the first image comes from element 1, after the format tag.
        Dim i As Long
        
        Dim aEffectString As String
        
        Dim aHeaderInfo() As String
        Dim a1Info() As String
        
        Dim bString() As String
        Dim bInfo() As String
        Dim ecString() As String
        Dim tString() As String
        
        Dim StyleTypeVer As Double
        
        Dim LoadSuccess As Boolean
        
        Dim tTextureInfo() As String
        Dim tHatchStyleInfo() As String
        Dim tGradientInfoBackup() As String
        
        SetClassDataFromString_OLDVB6 = False
        
        If ClsStylesStringData = "" Or ClsStylesStringData = " " Then
            Exit Function
        End If
        
        ' The item version only chooses the separator strings; the style format version comes from
        ' the header text below.
        Dim ItemTypeVer As Double = GetPPPAnyItemVersion(ClsStylesStringData)
        
        ' Sections by index: 0 header, 1 main fields, 2 gradient, 3 texture, 4 pattern, and from
        ' V1.01 also 5 hatch, 6 custom image and 7 embedded-image flag.
        bString = Split(ClsStylesStringData, ClassInfoTagSplitter(ItemTypeVer)) 'bString(1) is the ClsStyle Data
        
        aHeaderInfo = Split(bString(0), InfoSplitterTag(ItemTypeVer))
        
        'PPP_ClsStyles_Data V1.09~~~~(End of Info)
        '判斷 ClassTypeInfo 並載入對應檔案版本資料
        
        If aHeaderInfo(0) = "PPP_ClsStyles_Data" And (aHeaderInfo(1) = "V1.00" Or aHeaderInfo(1) = "V1.01" Or aHeaderInfo(1) = "V1.02" Or aHeaderInfo(1) = "V1.03" Or aHeaderInfo(1) = "V1.04" Or aHeaderInfo(1) = "V1.05" Or aHeaderInfo(1) = "V1.06" Or aHeaderInfo(1) = "V1.07" Or aHeaderInfo(1) = "V1.08" Or aHeaderInfo(1) = "V1.09" Or aHeaderInfo(1) = "V1.1") Then
            ' Drops the leading V and reads the rest as a number, so "V1.09" gives 1.09 and "V1.1"
            ' gives 1.1. Every later version test compares these doubles, and V1.1 is the only
            ' accepted version above 1.09.
            StyleTypeVer = Val(Mid(aHeaderInfo(1), 2))
        Else
            Exit Function
        End If
        
        ' The reset happens only after the header check passes. Nothing is rolled back, so an
        ' error later leaves the fields read so far in place and the rest at their reset values.
        Call ResetClass(False) 'Reset Class Setting to original StyleType value
        
        a1Info = Split(bString(1), InfoSplitterTag(ItemTypeVer))
        
        PosStyleType_UseTexture = a1Info(0)
        PosStyleType_SelectedStyle = a1Info(1)
        ' Color fields hold signed ARGB integers as text, and the string converts implicitly to
        ' Integer, so a non-numeric value jumps to the error handler.
        PosStyleType_m_BGColor = Color.FromArgb(a1Info(2))
        PosStyleType_m_ForeColor = Color.FromArgb(a1Info(3))
        PosStyleType_m_SolidColor = Color.FromArgb(a1Info(4))
        
        ' A non-negative ARGB value means the top bit of the alpha byte is clear. For example,
        ' 16711680 (alpha 0) is passed to VB6_to_VBNET_Color with 255, while -16777216 (alpha 255)
        ' is kept as read.
        If StyleTypeVer <= 1.08 Then
            'Fix Problem that color value lost 8bit data (Alpha)
            'VS 2010 <--> VB6 (VB6 will auto drop 8bit data, just like 255 to 0, VS 2010 will return 255)
            If PosStyleType_m_BGColor.ToArgb >= 0 Then PosStyleType_m_BGColor = VB6_to_VBNET_Color(PosStyleType_m_BGColor.ToArgb, 255)
            If PosStyleType_m_ForeColor.ToArgb >= 0 Then PosStyleType_m_ForeColor = VB6_to_VBNET_Color(PosStyleType_m_ForeColor.ToArgb, 255)
            If PosStyleType_m_SolidColor.ToArgb >= 0 Then PosStyleType_m_SolidColor = VB6_to_VBNET_Color(PosStyleType_m_SolidColor.ToArgb, 255)
        End If
                                
        PosStyleType_m_Alpha = a1Info(5)
        
        PosStyleType_m_GradColors = a1Info(6)
        PosStyleType_m_GradShape = a1Info(7)
        
        l_PosStyleType_ShapePath_Lib = a1Info(8)
        l_PosStyleType_ShapePath_Type = a1Info(9)
        l_PosStyleType_GradShapePath_Lib = a1Info(10)
        l_PosStyleType_GradShapePath_Type = a1Info(11)
        l_PosStyleType_GradRadialPath_Lib = a1Info(12)
        l_PosStyleType_GradRadialPath_Type = a1Info(13)
        
        PosStyleType_GradXCenterPre = a1Info(14)
        PosStyleType_GradYCenterPre = a1Info(15)
        PosStyleType_TotalGradX_Offset_Prec = a1Info(16)
        PosStyleType_TotalGradY_Offset_Prec = a1Info(17)
        PosStyleType_GradRotateAngle = a1Info(18)
        PosStyleType_GradWrapMode = a1Info(19)
        
        PosStyleType_CustomGradFilePath = a1Info(20)
        c2ColorsGrad_Clr1 = Color.FromArgb(a1Info(21))
        c2ColorsGrad_Clr2 = Color.FromArgb(a1Info(22))
        c3ColorsGrad_Clr1 = Color.FromArgb(a1Info(23))
        c3ColorsGrad_Clr2 = Color.FromArgb(a1Info(24))
        c3ColorsGrad_Clr3 = Color.FromArgb(a1Info(25))
        cTransFadeGrad_Clr1 = Color.FromArgb(a1Info(26))
        
        ' The same alpha repair, applied to the two- and three-color gradient preset colors.
        If StyleTypeVer <= 1.08 Then
            'Fix Problem that color value lost 8bit data (Alpha)
            'VS 2010 <--> VB6 (VB6 will auto drop 8bit data, just like 255 to 0, VS 2010 will return 255)
            If c2ColorsGrad_Clr1.ToArgb >= 0 Then c2ColorsGrad_Clr1 = VB6_to_VBNET_Color(c2ColorsGrad_Clr1.ToArgb, 255)
            If c2ColorsGrad_Clr2.ToArgb >= 0 Then c2ColorsGrad_Clr2 = VB6_to_VBNET_Color(c2ColorsGrad_Clr2.ToArgb, 255)
            If c3ColorsGrad_Clr1.ToArgb >= 0 Then c3ColorsGrad_Clr1 = VB6_to_VBNET_Color(c3ColorsGrad_Clr1.ToArgb, 255)
            If c3ColorsGrad_Clr2.ToArgb >= 0 Then c3ColorsGrad_Clr2 = VB6_to_VBNET_Color(c3ColorsGrad_Clr2.ToArgb, 255)
            If c3ColorsGrad_Clr3.ToArgb >= 0 Then c3ColorsGrad_Clr3 = VB6_to_VBNET_Color(c3ColorsGrad_Clr3.ToArgb, 255)
        End If
        
        PosStyleType_GradCenterColor = Color.FromArgb(a1Info(27))
        
        If StyleTypeVer <= 1.08 Then
            'Fix Problem that color value lost 8bit data (Alpha)
            'VS 2010 <--> VB6 (VB6 will auto drop 8bit data, just like 255 to 0, VS 2010 will return 255)
            If PosStyleType_GradCenterColor.ToArgb >= 0 Then PosStyleType_GradCenterColor = VB6_to_VBNET_Color(PosStyleType_GradCenterColor.ToArgb, 255)
        End If
        
        PosStyleType_GradCenterColor_Opacity = a1Info(28)
        PosStyleType_GradCenterColor_Extent = a1Info(29)
        
        PosStyleType_GradBackColor = Color.FromArgb(a1Info(30))
        
        If StyleTypeVer <= 1.08 Then
            'Fix Problem that color value lost 8bit data (Alpha)
            'VS 2010 <--> VB6 (VB6 will auto drop 8bit data, just like 255 to 0, VS 2010 will return 255)
            If PosStyleType_GradBackColor.ToArgb >= 0 Then PosStyleType_GradBackColor = VB6_to_VBNET_Color(PosStyleType_GradBackColor.ToArgb, 255)
        End If
        
        PosStyleType_GradBackColor_Opacity = a1Info(31)
        PosStyleType_GradBackColor_Mode = a1Info(32)
        
        Grad_Cycles = a1Info(33)
        Grad_ColorsStartPoint = a1Info(34)
        Grad_StretchValue = a1Info(35)
        Grad_XY_Prop = a1Info(36)
        Grad_InvertColorOrder = a1Info(37)
        
        ' Records before V1.09 may store a negative stretch, and adding 100 moves it up, so -20
        ' becomes 80. This must run before the scale ratios are derived below, which compare the
        ' stretch against 100.
        If StyleTypeVer < 1.09 Then
            If Grad_StretchValue < 0 Then
                Grad_StretchValue = Grad_StretchValue + 100
            End If
        End If
        
        ' Custom path strings exist only from V1.07 and are decoded with DeConvPath. Older records
        ' clear all three, so no path from the previous style survives.
        If StyleTypeVer >= 1.07 Then
            HQGdiP_ShapePath_Str = DeConvPath(a1Info(38))
            HQGdiP_GradShapePath_Str = DeConvPath(a1Info(39))
            HQGdiP_GradRadialPath_Str = DeConvPath(a1Info(40))
        Else
            HQGdiP_ShapePath_Str = ""
            HQGdiP_GradShapePath_Str = ""
            HQGdiP_GradRadialPath_Str = ""
        End If
        
        ' Records up to V1.08 carry no scale ratios, so both are derived from the stretch. A
        ' stretch of 200 gives 100 / 200 = 0.5 on each axis, and any stretch up to 100 gives 1.
        If StyleTypeVer > 1.08 Then
            l_GradScaleRatioX = a1Info(41)
            l_GradScaleRatioY = a1Info(42)
        Else
            If Grad_StretchValue > 100 Then
                l_GradScaleRatioX = 100 / Grad_StretchValue
                l_GradScaleRatioY = 100 / Grad_StretchValue
            Else
                l_GradScaleRatioX = 1
                l_GradScaleRatioY = 1
            End If
        End If
        
        ' Only V1.1 stores a preview image and mask, in fields 43 and 44. An empty field leaves
        ' the current image as it is.
        If StyleTypeVer > 1.09 Then
            If a1Info(43) <> "" Then
                Call SetImageFromString(l_StylePrevImage, a1Info(43), -1, -1)
            End If
            
            If a1Info(44) <> "" Then
                Call SetImageFromString(l_StylePrevImageMask, a1Info(44), -1, -1)
            End If
        End If
        
        If HQGdiP_ShapePath_Str = "" Then
            PosStyleType_ShapePath_Type = PosStyleType_ShapePath_Type
        End If
        
        If HQGdiP_GradShapePath_Str = "" Then
            PosStyleType_GradShapePath_Type = PosStyleType_GradShapePath_Type
        End If
        
        If HQGdiP_GradRadialPath_Str = "" Then
            PosStyleType_GradRadialPath_Type = PosStyleType_GradRadialPath_Type
        End If
        
        ' The gradient sub-object parses its own field string. Its file path is assigned first,
        ' before the data string is handed over.
        bInfo = Split(bString(2), InfoSplitterTag(ItemTypeVer))
        
        PosStyle_Gradient.GradFilePath = bInfo(0)
        PosStyle_Gradient.SetGradientFromString_OLDVB6(bInfo(1), False)
        
        ecString = Split(bString(3), InfoSplitterTag(ItemTypeVer))
        
        PosStyle_Texture.lFilpH = ecString(0)
        PosStyle_Texture.lFlipV = ecString(1)
        PosStyle_Texture.lGrayScale = ecString(2)
        PosStyle_Texture.lImageFilePath = ecString(3)
        PosStyle_Texture.LName = ecString(4)
        PosStyle_Texture.lNegative = ecString(5)
        
        ' Resize ratio and scales exist only after V1.08, and older records get 100 for each.
        ' Because fields 6 to 8 are absent there, the rotation angle sits at index 7 instead of 9.
        If StyleTypeVer > 1.08 Then
            PosStyle_Texture.lResizeRetio = ecString(6)
            PosStyle_Texture.ScaleX = ecString(7)
            PosStyle_Texture.ScaleY = ecString(8)
        Else
            PosStyle_Texture.lResizeRetio = 100
            PosStyle_Texture.ScaleX = 100
            PosStyle_Texture.ScaleY = 100
        End If

        PosStyle_Texture.lRotateAngle = ecString(If(StyleTypeVer > 1.08, 9, 7))
        
        ' V1.00 records have no embedded-image section, so the texture image is loaded from its
        ' file path right away.
        If aHeaderInfo(1) = "V1.00" Then
            PosStyle_Texture.LoadClsImageFile()
        End If
        
        tString = Split(bString(4), InfoSplitterTag(ItemTypeVer))
        
        PosStyle_Pattern.lFilpH = tString(0)
        PosStyle_Pattern.lFlipV = tString(1)
        PosStyle_Pattern.lGrayScale = tString(2)
        PosStyle_Pattern.lImageFilePath = tString(3)
        PosStyle_Pattern.LName = tString(4)
        PosStyle_Pattern.lNegative = tString(5)
        
        If StyleTypeVer > 1.08 Then
            PosStyle_Pattern.lResizeRetio = tString(6)
            PosStyle_Pattern.ScaleX = tString(7)
            PosStyle_Pattern.ScaleY = tString(8)
        Else
            PosStyle_Pattern.lResizeRetio = 100
            PosStyle_Pattern.ScaleX = 100
            PosStyle_Pattern.ScaleY = 100
        End If
        
        ' The pattern section follows the same layout and version rules as the texture section
        ' above.
        PosStyle_Pattern.lRotateAngle = tString(If(StyleTypeVer > 1.08, 9, 7))
        
        If aHeaderInfo(1) = "V1.00" Then
            PosStyle_Pattern.LoadClsImageFile()
        End If
        
        ' Sections 5 to 7 are read only from V1.01. Within section 6, later versions add fields:
        ' wrap mode from V1.02, offsets from V1.03, and back color and scale ratios from V1.09.
        If StyleTypeVer >= 1.01 Then
            tHatchStyleInfo = Split(bString(5), InfoSplitterTag(ItemTypeVer))
            
            UseGridHatch = tHatchStyleInfo(0)
            GridHatchStyle = tHatchStyleInfo(1)
            GridHatchAngle = tHatchStyleInfo(2)
            GridHatchInvert = tHatchStyleInfo(3)

            tGradientInfoBackup = Split(bString(6), InfoSplitterTag(ItemTypeVer))
            
            StyleCustomImagePath = tGradientInfoBackup(0)
            
            l_StyleCustomImageScale = tGradientInfoBackup(1)
            StyleCustomImageAngle = tGradientInfoBackup(2)
            
            If StyleTypeVer >= 1.02 Then
                StyleCustomImageWrapMode = tGradientInfoBackup(3)
            End If
            
            If StyleTypeVer >= 1.03 Then
                StyleCustomImage_OffsetX_Prec = tGradientInfoBackup(4)
                StyleCustomImage_OffsetY_Prec = tGradientInfoBackup(5)
            End If
            
            If StyleTypeVer >= 1.09 Then
                StyleCustomImageBackColor = Color.FromArgb(tGradientInfoBackup(6))
                l_StyleCustomImageScaleRatioX = tGradientInfoBackup(7)
                l_StyleCustomImageScaleRatioY = tGradientInfoBackup(8)
            End If
            
            tTextureInfo = Split(bString(7), InfoSplitterTag(ItemTypeVer))
            ' The first field of section 7 converts to Boolean. False means the images are
            ' reloaded from their file paths; True means their data follows inside the record.
            LoadSuccess = tTextureInfo(0)
        
            If LoadSuccess = False Then
                Call PosStyle_Texture.LoadClsImageFile()
                Call PosStyle_Pattern.LoadClsImageFile()
                
                ' The custom image is rebuilt only if its path is set and the file exists. The
                ' mask check sits inside this test, so an empty image path also skips the mask.
                If StyleCustomImagePath <> "" Then
                    If IsFileExist(StyleCustomImagePath) = True Then
                        StyleCustomImage = Nothing
                        StyleCustomImage = New Bitmap(StyleCustomImagePath)
                    End If
                    
                    If StyleTypeVer >= 1.04 Then
                        If IsFileExist(StyleCustomImageMaskPath) = True Then
                            StyleCustomImageMask = Nothing
                            StyleCustomImageMask = New Bitmap(CStr(StyleCustomImageMaskPath))
                        End If
                    End If
                End If
            
            End If
            
            If LoadSuccess = True Then
                ' Embedded image data starts past the offset that ConstHeaderFileSize gives for
                ' this version, and it is split again with the same info separator.
                aEffectString = Mid(ClsStylesStringData, ConstHeaderFileSize(StyleTypeVer) + 1)
            
                ' From V1.05 the first element names the saved format. Older records with embedded
                ' data only set Comftability, and no image is read.
                If StyleTypeVer >= 1.05 Then
                    ' ecString is reused here; its texture fields were already applied above.
                    ecString = Split(aEffectString, InfoSplitterTag(ItemTypeVer))

                    ' Both format cases run the same steps in the same order: the pattern image,
                    ' or the custom image then its mask, followed by the texture if a custom
                    ' texture is used. For example, a custom-image style with a custom texture
                    ' reads elements 1, 2 and 3.
                    Select Case ecString(0) 'save->file type PNG or JPG
                    Case 0, "PNG"
                        Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern
                            i = i + 1
                            Call SetImageFromString(PosStyle_Pattern.lImage, ecString(i), -1, -1)
                        Case PosStyleType.PosStyleType_Custom_Image
                            i = i + 1
                            Call SetImageFromString(StyleCustomImage, ecString(i), -1, -1)
                            
                            i = i + 1
                            Call SetImageFromString(StyleCustomImageMask, ecString(i), -1, -1)
                        End Select
                        
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            i = i + 1
                            Call SetImageFromString(PosStyle_Texture.lImage, ecString(i), -1, -1)
                        End If
                    Case 1, "JPG"
                        Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern
                            i = i + 1
                            Call SetImageFromString(PosStyle_Pattern.lImage, ecString(i), -1, -1)
                        Case PosStyleType.PosStyleType_Custom_Image
                            i = i + 1
                            Call SetImageFromString(StyleCustomImage, ecString(i), -1, -1)
                            
                            i = i + 1
                            Call SetImageFromString(StyleCustomImageMask, ecString(i), -1, -1)
                        End Select
                        
                        If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                            i = i + 1
                            Call SetImageFromString(PosStyle_Texture.lImage, ecString(i), -1, -1)
                        End If
                    End Select
                Else
                    Comftability = True
                End If
            End If
       
        End If
        
        ' Set once every field has been read, before the preview save and the event.
        SetClassDataFromString_OLDVB6 = True
        
        ' A failure while saving the preview also jumps to L3. That turns the result back to False
        ' and skips the event, even though all fields were loaded.
        If SaveStylePrevImageFileName <> "" Then Call SaveStylePrevImage(SaveStylePrevImageFileName)
        
        ' Raised only on success and after the preview save, so handlers see the fully loaded
        ' style.
        RaiseEvent NewStyleLoaded()
        
        Exit Function
' Reached from any runtime error through On Error. It only sets the result to False and does not
' restore fields already changed.
L3:
        SetClassDataFromString_OLDVB6 = False
    End Function
#End Region

End Class
