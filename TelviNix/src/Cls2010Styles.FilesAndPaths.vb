' Saves and loads style data as .pstl files, imports plain gradient files or strings, resets every
' style setting to its defaults, and rescales the custom image to an output size. Saving
' serialises the class through GetClassDataToString and writes that text into a binary file.
' Loading reads the whole file into a string and hands it to SetClassDataFromString, or for .grd
' files to SetClassDataFromBasicGradientFile. ResetClass and the gradient importers raise
' NewStyleLoaded, and ResetClass calls RefreshGrads so PosStyle_Gradient matches the chosen color
' mode. The path Lib/Type properties rebuild their HQGdiP path strings through CreatePath on every
' set, and the version helpers at the end pick header sizes and tag strings for serialised data.
Partial Public Class Cls2010Styles
    Implements IDisposable

    Public Function SaveStyleToFile(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True, Optional RenderStyleEffectsToPreviewImage As Boolean = False) As Boolean 'Save Style Data To File
        SaveStyleToFile = False
        ' The extension test ignores case, so "a.PSTL" is kept as it is, while "a.txt" becomes
        ' "a.txt.pstl".
        If LCase(MdlMain.GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then
            StyleFileName = StyleFileName & "." & StyleFileExt
        End If

        ' The old file is deleted first because a file opened with OpenMode.Binary is not
        ' truncated. Writing shorter data over a longer file would leave the old tail bytes after
        ' the new data.
        If FileIO.FileSystem.FileExists(StyleFileName) Then
            FileIO.FileSystem.DeleteFile(StyleFileName)
        End If

        Dim SaveStyleData As String
        ' Only the fourth argument varies with the caller, through
        ' RenderStyleEffectsToPreviewImage. The other three flags are fixed for the file format.
        SaveStyleData = GetClassDataToString(False, True, False, RenderStyleEffectsToPreviewImage)

        ' File number 1 is hard-coded, so no other file may be open on number 1 when this runs. In
        ' Binary mode FilePut writes a plain string without a length prefix.
        FileOpen(1, StyleFileName, OpenMode.Binary)
        ' The Finally releases file number 1 even when the write throws. The exception still
        ' leaves the method, so the current file name is not updated.
        Try
            FilePut(1, SaveStyleData)
        Finally
            FileClose(1)
        End Try

        ' The name is recorded only after a successful write. It includes any extension appended
        ' above.
        l_CurrentStyleFileName = StyleFileName

        SaveStyleToFile = True
    End Function

    ''' <summary>
    ''' The data is serialised before the old file is deleted. If GetClassDataToString throws, the
    ''' existing file stays untouched.
    ''' </summary>
    Public Function SaveStyleToFile_OLDVB6(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean 'Save Style Data To File
        SaveStyleToFile_OLDVB6 = False
        If LCase(MdlMain.GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then
            StyleFileName = StyleFileName & "." & StyleFileExt
        End If

        Dim SaveStyleData As String
        SaveStyleData = GetClassDataToString(False, True, False, False)

        If FileIO.FileSystem.FileExists(StyleFileName) Then
            FileIO.FileSystem.DeleteFile(StyleFileName)
        End If

        FileOpen(1, StyleFileName, OpenMode.Binary)
        Try
            FilePut(1, SaveStyleData)
        Finally
            FileClose(1)
        End Try

        l_CurrentStyleFileName = StyleFileName

        SaveStyleToFile_OLDVB6 = True

        ' The preview image is written only after the style file is saved. Its name comes from
        ' GetStylePrevImageFileName, which appends to the full style file name.
        If AutoSaveStylePrevImage = True Then 'Autosave Style Image
            Dim StylePrevFileName As String
            StylePrevFileName = GetStylePrevImageFileName(StyleFileName)
            SaveStylePrevImage(StylePrevFileName)
        End If
    End Function

    Public Function LoadStyleFromFile(StyleFileName As String, Optional LoadSetStyleEffectsIfPossible As Boolean = True) As Boolean 'Load Style Data
        ' The name is cleared first. A rejected, missing or .grd load therefore leaves no current
        ' style file recorded.
        l_CurrentStyleFileName = ""
        LoadStyleFromFile = False
        ' Only "pstl" and "grd" are accepted, in any letter case. Any other extension returns
        ' False without opening the file.
        If LCase(MdlMain.GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(MdlMain.GetFileExt(StyleFileName)) = LCase("grd") Then
            If MdlMain.IsFileExist(StyleFileName) = False Then Exit Function

            FileOpen(1, StyleFileName, OpenMode.Binary)
            Dim LoadStyleData As String
            Try
                ' The buffer is sized to the file length because FileGet fills a string with as
                ' many characters as the string already holds. The file length must fit in an
                ' Integer for CInt.
                LoadStyleData = Space(CInt(LOF(1)))
                FileGet(1, LoadStyleData)
            Finally
                FileClose(1)
            End Try

            ' A .grd file is parsed again by path through the gradient importer, which resets the
            ' whole class. No current file name is recorded for it.
            If LCase(MdlMain.GetFileExt(StyleFileName)) = "grd" Then
                LoadStyleFromFile = SetClassDataFromBasicGradientFile(StyleFileName, "")
            Else
                ' LoadSetStyleEffectsIfPossible is passed through, so the caller decides whether
                ' effects stored in the file are applied.
                LoadStyleFromFile = SetClassDataFromString(LoadStyleData, LoadSetStyleEffectsIfPossible)
                l_CurrentStyleFileName = StyleFileName
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike LoadStyleFromFile, this version can route the data through
    ''' SetClassDataFromString_OLDVB6 together with a preview image file name.
    ''' </summary>
    Public Function LoadStyleFromFile_OLDVB6(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean 'Load Style Data
        l_CurrentStyleFileName = ""
        LoadStyleFromFile_OLDVB6 = False
        If LCase(MdlMain.GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(MdlMain.GetFileExt(StyleFileName)) = LCase("grd") Then
            If MdlMain.IsFileExist(StyleFileName) = False Then Exit Function

            FileOpen(1, StyleFileName, OpenMode.Binary)
            Dim LoadStyleData As String
            Try
                LoadStyleData = Space(CInt(LOF(1)))
                FileGet(1, LoadStyleData)
            Finally
                FileClose(1)
            End Try

            If AutoSaveStylePrevImage = True Then 'Autosave Style Image
                Dim StylePrevFileName As String
                ' Gradient files skip the preview-image route and go straight to the standard
                ' load.
                If LCase(MdlMain.GetFileExt(StyleFileName)) = "grd" Then GoTo StdLoad
                StylePrevFileName = GetStylePrevImageFileName(StyleFileName)
                ' The OLDVB6 parser is used only when the matching "_PrevImage_.png" file does not
                ' exist yet. It receives that missing file's name.
                If MdlMain.IsFileExist(StylePrevFileName) = False Then
                    LoadStyleFromFile_OLDVB6 = SetClassDataFromString_OLDVB6(LoadStyleData, StylePrevFileName)
                    l_CurrentStyleFileName = StyleFileName
                    Exit Function
                End If
            End If
' Reached when AutoSaveStylePrevImage is False, when the file is .grd, or when the preview image
' already exists.
StdLoad:
            If LCase(MdlMain.GetFileExt(StyleFileName)) = "grd" Then
                LoadStyleFromFile_OLDVB6 = SetClassDataFromBasicGradientFile(StyleFileName, "")
            Else
                ' This path always passes True, so effects are loaded whenever the data holds
                ' them.
                LoadStyleFromFile_OLDVB6 = SetClassDataFromString(LoadStyleData, True)
                l_CurrentStyleFileName = StyleFileName
            End If
        End If
    End Function

    Public ReadOnly Property StyleFileExt As String
        Get
            ' The extension has no leading dot. Callers add the dot themselves when building file
            ' names.
            StyleFileExt = "pstl"
        End Get
    End Property

    ''' <summary>
    ''' ResetOnlyGrad = True resets only the gradient and path block below. The colors, texture
    ''' objects and custom image stay as they were.
    ''' </summary>
    Public Sub ResetClass(Optional ResetOnlyGrad As Boolean = False)
        ' The end tag is reset in both modes before anything else.
        EndOfDataTag = "<ClsStyles_EndOfData>"

        If ResetOnlyGrad = False Then
            SaveAllBitmapsToFile = True
            PosStyle_Texture = Nothing
            PosStyle_Pattern = Nothing
            PosStyle_Gradient = Nothing

            ' Fresh objects are created so nothing from the previous style stays attached to the
            ' pattern, texture or gradient.
            PosStyle_Texture = New Cls2010PatternTexture
            PosStyle_Pattern = New Cls2010PatternTexture
            PosStyle_Gradient = New Cls2010Gradient

            PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_NoTexture
            ' These go through properties that apply Mod 200, and zero passes through unchanged.
            StyleCustomImage_OffsetX_Prec = 0!
            StyleCustomImage_OffsetY_Prec = 0!

            PosStyleType_m_ForeColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = Color.FromArgb(255, 0, 0, 0)
            PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_Alpha = 255

            UseGridHatch = False
            GridHatchStyle = System.Drawing.Drawing2D.HatchStyle.DiagonalCross
            GridHatchInvert = 0
            GridHatchAngle = 0!

            ' The image references are dropped without calling Dispose here.
            StyleCustomImage = Nothing
            StyleCustomImageScaled = Nothing
            StyleCustomImageMask = Nothing
            StyleCustomImageMaskScaled = Nothing
            StyleCustomImagePath = ""
            StyleCustomImageAngle = 0 'ZERO = NONE
            l_StyleCustomImageScale = 100 'NO SCALE
            l_StyleCustomImageScaleRatioX = 100 'INIT : 100
            l_StyleCustomImageScaleRatioY = 100 'INIT : 100
            StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Tile 'TILE
            StyleCustomImageBackColor = Color.FromArgb(255, 255, 255, 255)   'WHITE
        End If
        'Gradient
        HQGdiP_ShapePath_Str = ""
        HQGdiP_GradShapePath_Str = ""
        HQGdiP_GradRadialPath_Str = ""

        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

        ' Each path Lib/Type setter calls CreatePath with its current pair. Setting Lib first
        ' briefly pairs the new library with the old type until Type is set, so a reset runs six
        ' CreatePath calls.
        PosStyleType_ShapePath_Lib = pathType.Geometric
        PosStyleType_ShapePath_Type = 0

        PosStyleType_GradShapePath_Lib = pathType.Stars
        PosStyleType_GradShapePath_Type = 15

        PosStyleType_GradRadialPath_Lib = pathType.Geometric
        PosStyleType_GradRadialPath_Type = 4

        ' The total offsets below go through properties that apply Mod 300.
        PosStyleType_GradXCenterPre = 0!
        PosStyleType_GradYCenterPre = 0!
        PosStyleType_TotalGradX_Offset_Prec = 0!
        PosStyleType_TotalGradY_Offset_Prec = 0!
        PosStyleType_GradRotateAngle = 0!
        PosStyleType_GradWrapMode = System.Drawing.Drawing2D.WrapMode.Tile 'TILE
        c2ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c2ColorsGrad_Clr2 = Color.FromArgb(255, 0, 0, 255)

        c3ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c3ColorsGrad_Clr2 = Color.FromArgb(255, 0, 255, 0)
        c3ColorsGrad_Clr3 = Color.FromArgb(255, 0, 0, 255)

        ' RefreshGrads turns this one color into a fade from opaque magenta to the same color with
        ' alpha 0.
        cTransFadeGrad_Clr1 = Color.FromArgb(255, 255, 0, 255)

        PosStyleType_GradCenterColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradCenterColor_Opacity = 255
        PosStyleType_GradCenterColor_Extent = 0
        PosStyleType_GradBackColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradBackColor_Opacity = 255
        PosStyleType_GradBackColor_Mode = PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto

        PosStyleType_CustomGradFilePath = ""

        PosStyle_RelatedEffectsBuffer = Nothing

        Grad_Cycles = 1 '//Cycles
        Grad_ColorsStartPoint = 0 '//Cycles start point
        Grad_StretchValue = 100    ' %

        Grad_XY_Prop = 0!   'Zero - Nothing | Small - More X | Large - More Y
        Grad_InvertColorOrder = 0 '//Grads color order

        l_GradScaleRatioX = 100 'INIT : 100
        l_GradScaleRatioY = 100 'INIT : 100

        AutoContentScale = 100!
        AutoContentScaleX = 100!
        AutoContentScaleY = 100!

        ' RefreshGrads calls into PosStyle_Gradient. With ResetOnlyGrad = True it relies on a
        ' gradient object created by an earlier full reset.
        RefreshGrads()

        ' Listeners get one NewStyleLoaded per reset, including resets started inside the gradient
        ' importers.
        RaiseEvent NewStyleLoaded()
    End Sub

    ''' <summary>
    ''' Rebuilds the gradient stops from the stored colors for the three built-in color modes.
    ''' CustomColors has no case, so stops loaded from a gradient file or string are left untouched.
    ''' </summary>
    Public Sub RefreshGrads()
        Select Case PosStyleType_m_GradColors
            Case PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                PosStyle_Gradient.Set2ColorsLinearGradients(c2ColorsGrad_Clr1, c2ColorsGrad_Clr2)
            Case PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                PosStyle_Gradient.Set3ColorsLinearGradients(c3ColorsGrad_Clr1, c3ColorsGrad_Clr2, c3ColorsGrad_Clr3)
            Case PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
                ' Color.FromArgb(0, c) keeps c's RGB and only sets alpha to 0. For example,
                ' (255,255,0,255) fades to (0,255,0,255).
                PosStyle_Gradient.Set2ColorsLinearGradients(cTransFadeGrad_Clr1, Color.FromArgb(0, cTransFadeGrad_Clr1))
        End Select
    End Sub

    Public Sub SaveStylePrevImage(PrevStyleImageFileName As String)
        If PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor _
                Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor _
                Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Defualt_Pattern _
                Or PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_DefaultTexture Then
            Exit Sub
        End If
    End Sub

    Public Function GetStylePrevImageFileName(StyleFileName As String) As String
        ' For example, "style.pstl" gives "style.pstl_PrevImage_.png". The style extension stays
        ' inside the preview name.
        GetStylePrevImageFileName = StyleFileName & "_PrevImage_.png"
    End Function

    ''' <summary>
    ''' An empty name or a missing file returns False before any reset, so the current style
    ''' survives.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientFile(GradientFile As String, Optional SaveStylePrevImageFileName As String = "") As Boolean
        ' Errors inside LoadGradient do not stop this method, but it returns False after a
        ' failed parse.
        On Error Resume Next
        SetClassDataFromBasicGradientFile = False
        If GradientFile = "" Or MdlMain.IsFileExist(GradientFile) = False Then
            Exit Function
        End If

        ' The reset raises NewStyleLoaded. On success it is raised again at the end, so listeners
        ' see two events.
        Me.ResetClass(False)
        PosStyle_Gradient.LoadGradient(GradientFile)
        ' Under On Error Resume Next, Err.Number stays set after any error from the reset or from
        ' LoadGradient. Either case exits with False and leaves the class in its reset state.
        If Err.Number <> 0 Then Exit Function
        PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        ' CustomColors makes later RefreshGrads calls leave the loaded gradient stops as they are.
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        SetClassDataFromBasicGradientFile = True

        If SaveStylePrevImageFileName <> "" Then
            SaveStylePrevImage(SaveStylePrevImageFileName)
        End If

        RaiseEvent NewStyleLoaded()
    End Function

    ''' <summary>
    ''' This is the string counterpart of the file importer. An empty string returns False without
    ''' resetting, and no preview image is written.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientString(ByVal GradientString As String) As Boolean
        On Error Resume Next

        SetClassDataFromBasicGradientString = False
        If GradientString = "" Then
            Exit Function
        End If

        Me.ResetClass(False)
        PosStyle_Gradient.SetClassDataFromString(GradientString)
        ' Errors from ResetClass or the gradient parser both land here, because Err is not cleared
        ' between them.
        If Err.Number <> 0 Then Exit Function
        PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        SetClassDataFromBasicGradientString = True

        RaiseEvent NewStyleLoaded()
    End Function

    ''' <summary>
    ''' Builds StyleCustomImageScaled, and in the tiling branch StyleCustomImageMaskScaled. OutW and
    ''' OutH are the target size needed by the two AutoFit modes, and DraftQuality swaps bilinear
    ''' for nearest-neighbour sampling.
    ''' </summary>
    Public Sub ScaleStyleCustomImage(Optional OutW As Integer = -1, Optional OutH As Integer = -1, Optional DraftQuality As Boolean = False)
        Dim RealW As Double, RealH As Double
        Dim HTM As Graphics, DEST As Graphics
        Dim MyBMP As Bitmap
        Dim tmpSR, tmpDR As Rectangle

        Dim ImageRatioWH As Double
        Dim RatioWH As Double

        ' The previous scaled bitmap is released before any branch, so every exit leaves either a
        ' new bitmap or Nothing.
        If StyleCustomImageScaled IsNot Nothing Then StyleCustomImageScaled.Dispose()
        StyleCustomImageScaled = Nothing

        ' And binds tighter than Or in Visual Basic. The test reads as "no scaling and no AutoFit"
        ' or "Clamp", and Clamp always skips scaling.
        If StyleCustomImageScaleX = 100! And StyleCustomImageScaleY = 100! And StyleCustomImageWrapMode <> StyleWarpMode.WM_AutoFit And StyleCustomImageWrapMode <> StyleWarpMode.WM_AutoFit_MaxFill Or StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp Then
            'NO NEED TO SCALE
            StyleCustomImageScaled = Nothing

        ElseIf (StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit Or StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit_MaxFill) And OutW > 0 And OutH > 0 Then
            ' This AutoFit branch runs only with positive OutW and OutH; otherwise control falls
            ' to the final Else. It reads StyleCustomImage's size without a Nothing check.
            ImageRatioWH = StyleCustomImage.Width / StyleCustomImage.Height
            RatioWH = OutW / OutH
            OutW = OutW
            OutH = OutH

            ' AutoFit fits the whole image inside. For a 400x200 image (ratio 2) in 300x300 (ratio
            ' 1), 1 < 2 gives RealW = 300 and RealH = 150, leaving bands above and below.
            If StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit Then
                If RatioWH < ImageRatioWH Then 'Vertical
                    RealW = OutW
                    RealH = RealW / ImageRatioWH
                Else
                    RealH = OutH
                    RealW = RealH * ImageRatioWH
                End If
            Else
                ' MaxFill covers the whole area. The same 400x200 image in 300x300 gives RealH =
                ' 300 and RealW = 600, so the image extends past the sides.
                If RatioWH > ImageRatioWH Then 'Horizontal
                    RealW = OutW
                    RealH = RealW / ImageRatioWH
                Else    'Vertical
                    RealH = OutH
                    RealW = RealH * ImageRatioWH
                End If
            End If

            ' The fitted size is then multiplied by both the per-axis scale and the overall scale.
            ' For example, 300 × (100/100 × 50/100) = 150.
            RealW = CLng(FindMax(RealW * (StyleCustomImageScaleX / 100! * (StyleCustomImageScale / 100!)), 2))
            RealH = CLng(FindMax(RealH * (StyleCustomImageScaleY / 100! * (StyleCustomImageScale / 100!)), 2))
            ' The intermediate bitmap is 24bpp, so any alpha in the source is dropped.
            MyBMP = New Bitmap(CInt(RealW), CInt(RealH), System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            HTM = Graphics.FromImage(MyBMP)

            tmpSR = New Rectangle(0, 0, StyleCustomImage.Width, StyleCustomImage.Height)
            tmpDR = New Rectangle(0, 0, MyBMP.Width, MyBMP.Height)

            If DraftQuality Then
                HTM.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
            Else
                HTM.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
            End If

            HTM.DrawImage(StyleCustomImage, tmpDR, tmpSR, GraphicsUnit.Pixel)
            HTM.Dispose()

            StyleCustomImageScaled = Nothing
            ' The output is always exactly OutW x OutH and is filled with
            ' StyleCustomImageBackColor. Areas the image does not cover show that color.
            StyleCustomImageScaled = New Bitmap(OutW, OutH, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            DEST = Graphics.FromImage(StyleCustomImageScaled)

            Using BackBrush As New SolidBrush(StyleCustomImageBackColor)
                DEST.FillRectangle(BackBrush, 0, 0, OutW, OutH)
            End Using

            ' An angle of 360 or 720 counts as no rotation. Otherwise the canvas rotates by the
            ' negated angle about its centre.
            If StyleCustomImageAngle Mod 360 <> 0 Then
                'SET CENTER
                DEST.TranslateTransform(OutW / 2!, OutH / 2!)
                DEST.RotateTransform(-StyleCustomImageAngle)
                'MOVE BACK
                DEST.TranslateTransform(-OutW / 2!, -OutH / 2!)
            End If

            ' The image is centred, then shifted by a percentage of the output size. With OutW =
            ' 300 and RealW = 600, X = -150, and an X offset of 10 moves it 30 pixels right.
            DEST.DrawImage(MyBMP, CInt((OutW - RealW) / 2) + StyleCustomImage_OffsetX_Prec * OutW / 100!, CInt(((OutH - RealH) / 2)) + StyleCustomImage_OffsetY_Prec * OutH / 100!, CInt(RealW), CInt(RealH))

            DEST.Dispose()
            MyBMP.Dispose()
            MyBMP = Nothing

        Else
            ' The tiling branch scales only by StyleCustomImageScaleX and StyleCustomImageScaleY,
            ' ignoring StyleCustomImageScale. It keeps the source pixel format.
            If StyleCustomImage Is Nothing = False Then
                StyleCustomImageScaled = Nothing
                StyleCustomImageScaled = New Bitmap(CLng(FindMax(StyleCustomImage.Width * (StyleCustomImageScaleX / 100!), 2)), CLng(FindMax(StyleCustomImage.Height * (StyleCustomImageScaleY / 100!), 2)), StyleCustomImage.PixelFormat)
                DEST = Graphics.FromImage(StyleCustomImageScaled)

                Dim tDR As Rectangle
                tDR.X = 0
                tDR.Y = 0
                tDR.Width = StyleCustomImageScaled.Width
                tDR.Height = StyleCustomImageScaled.Height

                Dim tSR As Rectangle
                tSR.X = 0
                tSR.Y = 0
                tSR.Width = StyleCustomImage.Width
                tSR.Height = StyleCustomImage.Height

                If DraftQuality Then
                    DEST.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                Else
                    DEST.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
                End If
                DEST.DrawImage(StyleCustomImage, tDR, tSR, GraphicsUnit.Pixel)
                DEST.Dispose()

                ' The mask is rescaled with the same X/Y factors only in this branch, so image and
                ' mask keep matching sizes.
                If StyleCustomImageMaskScaled IsNot Nothing Then StyleCustomImageMaskScaled.Dispose()
                StyleCustomImageMaskScaled = Nothing
                If StyleCustomImageMask Is Nothing = False Then
                    StyleCustomImageMaskScaled = New Bitmap(CLng(FindMax(StyleCustomImageMask.Width * (StyleCustomImageScaleX / 100!), 2)), CLng(FindMax(StyleCustomImageMask.Height * (StyleCustomImageScaleY / 100!), 2)), StyleCustomImageMask.PixelFormat)
                    DEST = Graphics.FromImage(StyleCustomImageMaskScaled)

                    tDR.X = 0
                    tDR.Y = 0
                    tDR.Width = StyleCustomImageMaskScaled.Width
                    tDR.Height = StyleCustomImageMaskScaled.Height

                    tSR.X = 0
                    tSR.Y = 0
                    tSR.Width = StyleCustomImageMask.Width
                    tSR.Height = StyleCustomImageMask.Height

                    If DraftQuality Then
                        DEST.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                    Else
                        DEST.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
                    End If
                    DEST.DrawImage(StyleCustomImageMask, tDR, tSR, GraphicsUnit.Pixel)
                    DEST.Dispose()
                End If
            End If
        End If
    End Sub

    Public Function NeedSaveBitmaps() As Boolean
        ' Bitmaps count as needed only when the flag is on and the style uses a custom image, a
        ' custom pattern or a custom texture. The style test goes through the mapping getter.
        If SaveAllBitmapsToFile And (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern Or PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture) Then
            NeedSaveBitmaps = True
        Else
            NeedSaveBitmaps = False
        End If
    End Function

    'NOTE - THIS CAN NOT BE CHANGED - FIXED MOST FIRST DATA !
    Public Function ConstHeaderFileSize(Optional StyleDataVersion As Double = 1)
        ' The header size depends only on the data version. Versions below 1.06, including the
        ' default 1, use 51200 bytes.
        ConstHeaderFileSize = &HC800& '51.2 KB
        ' From 1.06 upward the header shrinks to 15360 bytes. Data written with one size must be
        ' read with the same version.
        If StyleDataVersion >= 1.06 Then ConstHeaderFileSize = &H3C00& '= 15360 =  15 KB =  15 * 1024
    End Function

    Public Property PosStyleType_SelectedStyle() As PosStyleType
        Get
            ' Foreground and background styles are reported as SolidColor. Each read also copies
            ' the matching color into PosStyleType_m_SolidColor, so a plain read changes state.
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
        Set(value As PosStyleType)
            ' The raw value is stored unmapped, and the getter does the mapping on read.
            l_PosStyleType_SelectedStyle = value
        End Set
    End Property

    Public ReadOnly Property StyleCustomImageMaskPath As String
        Get
            ' The prefix goes before the whole path, so "img.png" gives "~Maskimg.png".
            StyleCustomImageMaskPath = "~Mask" & StyleCustomImagePath
        End Get
    End Property

    Public Property PosStyleType_ShapePath_Lib() As pathType
        Get
            Return l_PosStyleType_ShapePath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_ShapePath_Lib = value
            ' Every set rebuilds the shape path from the current Lib/Type pair and the
            ' HQGdiP_ShapePath_Str string, even when the value is unchanged.
            Call CreatePath(Nothing, l_PosStyleType_ShapePath_Lib, l_PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_ShapePath_Type() As Long
        Get
            Return l_PosStyleType_ShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_ShapePath_Type = value
            Call CreatePath(Nothing, l_PosStyleType_ShapePath_Lib, l_PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Lib() As pathType
        Get
            Return l_PosStyleType_GradShapePath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_GradShapePath_Lib = value
            Call CreatePath(Nothing, l_PosStyleType_GradShapePath_Lib, l_PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Type() As Long
        Get
            Return l_PosStyleType_GradShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradShapePath_Type = value
            Call CreatePath(Nothing, l_PosStyleType_GradShapePath_Lib, l_PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Lib() As pathType
        Get
            Return l_PosStyleType_GradRadialPath_Lib
        End Get
        Set(value As pathType)
            l_PosStyleType_GradRadialPath_Lib = value
            Call CreatePath(Nothing, l_PosStyleType_GradRadialPath_Lib, l_PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Type() As Long
        Get
            Return l_PosStyleType_GradRadialPath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradRadialPath_Type = value
            Call CreatePath(Nothing, l_PosStyleType_GradRadialPath_Lib, l_PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)
        End Set
    End Property
    '-----

    Public Property StyleCustomImage_OffsetX_Prec As Single
        Get
            Return l_StyleCustomImage_OffsetX_Prec
        End Get
        Set(value As Single)
            ' Mod on Single keeps the sign and the fraction. Setting 250 stores 50, -250 stores
            ' -50, and 199.5 stays 199.5.
            l_StyleCustomImage_OffsetX_Prec = value Mod 200
        End Set
    End Property

    Public Property StyleCustomImage_OffsetY_Prec As Single
        Get
            Return l_StyleCustomImage_OffsetY_Prec
        End Get
        Set(value As Single)
            l_StyleCustomImage_OffsetY_Prec = value Mod 200
        End Set
    End Property

    Public Property PosStyleType_TotalGradX_Offset_Prec As Single
        Get
            Return l_PosStyleType_TotalGradX_Offset_Prec
        End Get
        Set(value As Single)
            ' The gradient offset wraps at 300 instead of 200. For example, 450 stores 150.
            l_PosStyleType_TotalGradX_Offset_Prec = value Mod 300
        End Set
    End Property

    Public Property PosStyleType_TotalGradY_Offset_Prec As Single
        Get
            Return l_PosStyleType_TotalGradY_Offset_Prec
        End Get
        Set(value As Single)
            l_PosStyleType_TotalGradY_Offset_Prec = value Mod 300
        End Set
    End Property
    '-----

    Public Sub SetAllPathaValuesWithoutLoadPathStrings(ByVal s_PosStyleType_ShapePath_Lib As pathType, ByVal s_PosStyleType_ShapePath_Type As Long, ByVal s_PosStyleType_GradShapePath_Lib As pathType, ByVal s_PosStyleType_GradShapePath_Type As Long, ByVal s_PosStyleType_GradRadialPath_Lib As pathType, ByVal s_PosStyleType_GradRadialPath_Type As Long)
        '////// For compatibility
        l_PosStyleType_ShapePath_Lib = s_PosStyleType_ShapePath_Lib
        ' The backing fields are written directly, bypassing the setters. CreatePath does not run,
        ' and the HQGdiP path strings keep their current contents.
        l_PosStyleType_ShapePath_Type = s_PosStyleType_ShapePath_Type
        l_PosStyleType_GradShapePath_Lib = s_PosStyleType_GradShapePath_Lib
        l_PosStyleType_GradShapePath_Type = s_PosStyleType_GradShapePath_Type
        l_PosStyleType_GradRadialPath_Lib = s_PosStyleType_GradRadialPath_Lib
        l_PosStyleType_GradRadialPath_Type = s_PosStyleType_GradRadialPath_Type
    End Sub

    Public Function ClassInfoTagSplitter(Optional VObjVer As Double = -1) As String
        ' The range 1 To 1.07 includes both ends. Versions 1.0 to 1.07 get the long tag, while
        ' 1.08 and the default -1 get the short one.
        Select Case VObjVer
            Case 1 To 1.07
                ClassInfoTagSplitter = "<ClsStyles_Section>"
            Case Else
                ClassInfoTagSplitter = "<CS_S>"
        End Select
    End Function

    Public Function InfoSplitterTag(Optional VObjVer As Double = -1) As String
        ' This uses the same version split as ClassInfoTagSplitter. Data split with one tag set
        ' must be read with the same version value.
        Select Case VObjVer
            Case 1 To 1.07
                InfoSplitterTag = "<ClsStyles_ItemData>"
            Case Else
                InfoSplitterTag = "<CS_ID>"
        End Select
    End Function

End Class
