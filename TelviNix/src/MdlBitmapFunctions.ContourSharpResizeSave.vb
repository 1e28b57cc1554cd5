' Edge-detection, sharpening, resizing and saving routines for GDI+ bitmaps, most of which take
' the bitmap ByRef and may hand back a different Bitmap object in it. EdgeDetectFast can upscale
' the picture, pick one of three edge variants, then scale the result back down. The padded
' variants grow a copy by FilterSize on every side, run a ClassBitmapFunctions1 filter on it and
' crop back to the original size. The sharpening routines build blurred and difference copies with
' BlurNormalFast and SubBitmaps, then blend them into l_Pic, and SaveBitmapImage picks a Save
' helper from the file extension.
Option Explicit On

Imports System.Math
Imports BelviVex

Partial Public Module MdlBitmapFunctions
#Region "Image Contour function"
    ''' <summary>
    ''' Callers must use the l_Pic variable after the call rather than an earlier reference, because
    ''' the upscale, the inline variants and the Laplacian path can each replace the Bitmap object
    ''' it holds.
    ''' </summary>
    Public Sub EdgeDetectFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal BorderColor As Color = Nothing, Optional ByVal InlineCountor As Boolean = False, Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels, Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1, Optional ByVal l_FQuality As FilterQuality = FilterQuality.LowestQuality, Optional ByVal l_FilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' Only LowestQuality and DrafQuality skip the upscale; every other quality works on an
        ' enlarged picture.
        Dim SmallImg As Boolean = IIf(l_FQuality = FilterQuality.LowestQuality Or _
                l_FQuality = FilterQuality.DrafQuality, False, True)
        Dim s_Ratio As Single = 1
        If SmallImg Then
            ' The ratio comes from the diagonal. For 640x480 the diagonal is 800, so the ratio is
            ' 1.5 and the picture is resized to 150 percent, giving 960x720; 500x500 gives 707 and
            ' a ratio of 2.
            Dim DiagSize As Integer = CInt(Math.Sqrt(l_Pic.Width ^ 2 + l_Pic.Height ^ 2))
            If DiagSize < 708 Then
                s_Ratio = 2
            ElseIf DiagSize < 1415 Then
                s_Ratio = 1.5
            Else
                s_Ratio = 1.25
            End If
            ResizeBitmap(l_Pic, 100 * s_Ratio, l_FQuality)
        End If
        ' FilterSize is scaled so it covers the same area of the enlarged picture. The Single
        ' product is stored back into an Integer with banker's rounding, so 3 * 1.5 = 4.5 becomes
        ' 4.
        FilterSize = FilterSize * s_Ratio
        Select Case l_FilterAlgorithm
            Case EdgeDetectFilterAlgorithm.Laplacian
                ' A Laplacian request that comes with a control curve is run through the Gaussian
                ' variant, because only that variant and the blur variant apply the curve.
                If ContourControlCurve Is Nothing Then
                    EdgeDetectFast_LapalacianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask)
                Else
                    EdgeDetectFast_GaussianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
                End If
                GoTo EndF
            Case EdgeDetectFilterAlgorithm.BoxBlur
                EdgeDetectFast_BlurBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
                GoTo EndF
            Case EdgeDetectFilterAlgorithm.Gussian
                EdgeDetectFast_GaussianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
                GoTo EndF
            Case EdgeDetectFilterAlgorithm.AutoSelect

                ' FilterSize here is already scaled, so an upscaled picture reaches the Gaussian
                ' branch at a smaller requested size.
                If FilterSize > 10 Or Not ContourControlCurve Is Nothing Then
                    EdgeDetectFast_GaussianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
                Else
                    EdgeDetectFast_LapalacianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask)
                End If

        End Select
EndF:
        If SmallImg Then
            ' ResizeBitmap replaces l_Pic without disposing the enlarged bitmap, so this reference
            ' is kept and disposed once the smaller copy exists. The 100 / s_Ratio percentage
            ' undoes the upscale, for example 960 * 66.67% = 640.
            Dim l_BigPic As Bitmap = l_Pic
            ResizeBitmap(l_Pic, 100 / s_Ratio, l_FQuality)
            l_BigPic.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Despite its name, l_Pic_blur holds the unblurred copy; the blur and the curve are applied to
    ''' l_Pic itself, and the Gaussian radius is 2.5 times FilterSize.
    ''' </summary>
    Public Sub EdgeDetectFast_GaussianBased(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal BorderColor As Color = Nothing, Optional ByVal InlineCountor As Boolean = False, Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels, Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1)
        Dim l_Pic_blur As Bitmap = l_Pic.Clone
        BlurGaussianFast(FilterSize * 2.5, l_Pic, BorderColor, FilterChannelMask)

        If Not ContourControlCurve Is Nothing Then
            ContourControlCurve.RenderSet(l_Pic, Nothing, CurveRenderMode.RenderAlways)
        End If

        Dim [myclass] = New ClassBitmapFunctions1

        ' The result stays in the first argument of SubBitmaps, since that is the bitmap kept
        ' afterwards. Non-inline mode keeps the blurred image, while inline mode keeps the
        ' unblurred copy and swaps it into l_Pic.
        If Not InlineCountor Then
            [myclass].SubBitmaps(l_Pic, l_Pic_blur)
            l_Pic_blur.Dispose()
        Else
            [myclass].SubBitmaps(l_Pic_blur, l_Pic)
            l_Pic.Dispose()
            l_Pic = l_Pic_blur
        End If

        ' With All_Channels the threshold is applied to red, green and blue one after another,
        ' each with the same ThValue; otherwise only the given mask is thresholded.
        If FilterChannelMask = ChannelMask.All_Channels Then
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Red_Channel, ThValue)
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Green_Channel, ThValue)
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Blue_Channel, ThValue)
        Else
            [myclass].ApplayMaskChannelCustomTH(l_Pic, FilterChannelMask, ThValue)
        End If
        [myclass] = Nothing

    End Sub

    ''' <summary>
    ''' This follows the same steps as the Gaussian variant but uses BlurNormalFast with FilterSize
    ''' unscaled.
    ''' </summary>
    Public Sub EdgeDetectFast_BlurBased(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal BorderColor As Color = Nothing, Optional ByVal InlineCountor As Boolean = False, Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels, Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1)
        Dim l_Pic_blur As Bitmap = l_Pic.Clone
        BlurNormalFast(l_Pic, FilterSize, BorderColor, FilterChannelMask)

        If Not ContourControlCurve Is Nothing Then
            ContourControlCurve.RenderSet(l_Pic, Nothing, CurveRenderMode.RenderAlways)
        End If

        Dim [myclass] = New ClassBitmapFunctions1

        If Not InlineCountor Then
            [myclass].SubBitmaps(l_Pic, l_Pic_blur)
            l_Pic_blur.Dispose()
        Else
            [myclass].SubBitmaps(l_Pic_blur, l_Pic)
            l_Pic.Dispose()
            l_Pic = l_Pic_blur
        End If

        If FilterChannelMask = ChannelMask.All_Channels Then
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Red_Channel, ThValue)
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Green_Channel, ThValue)
            [myclass].ApplayMaskChannelCustomTH(l_Pic, ChannelMask.Blue_Channel, ThValue)
        Else
            [myclass].ApplayMaskChannelCustomTH(l_Pic, FilterChannelMask, ThValue)

        End If


        [myclass] = Nothing

    End Sub

    Public Sub EdgeDetectFast_LapalacianBased(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal BorderColor As Color = Nothing, Optional ByVal InlineCountor As Boolean = False, Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim L_OutWi As Long = l_Pic.Width
        Dim L_OutHe As Long = l_Pic.Height
        Dim L_OutPF As System.Drawing.Imaging.PixelFormat = l_Pic.PixelFormat

        ' This forces an odd size, rounding even values up: 3 stays 3, 4 becomes 5 and 6 becomes
        ' 7.
        FilterSize = Int(FilterSize / 2) * 2 + 1
Rep1:

        Dim [myclass] = New ClassBitmapFunctions1

        ' The working copy is FilterSize larger on every side, so the filter has real pixels to
        ' read at the image edges. A 100x80 picture with size 5 becomes 110x90.
        Dim TmpBmp As New Bitmap(l_Pic.Width + FilterSize * 2, l_Pic.Height + _
                                 FilterSize * 2, l_Pic.PixelFormat)

        Dim myGr As Graphics = Graphics.FromImage(TmpBmp)

        ' With BorderColor left at its default, the whole picture is first stretched over the
        ' padded canvas with nearest-neighbour sampling, so the border repeats colours from the
        ' image's own edges. Otherwise the border is a flat fill of BorderColor.
        If BorderColor = Nothing Then
            myGr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            myGr.DrawImage(l_Pic, 0, 0, TmpBmp.Width, TmpBmp.Height)
        Else
            Dim myBrush As New SolidBrush(BorderColor)
            myGr.FillRectangle(myBrush, 0, 0, TmpBmp.Width, TmpBmp.Height)
            myBrush.Dispose()

        End If

        ' The explicit width and height keep the picture at its pixel size whatever its resolution
        ' settings, placed exactly inside the padding.
        myGr.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
        ' The caller's variable is Nothing from here until the new bitmap is assigned, so an
        ' exception in between leaves it empty.
        l_Pic = Nothing

        If FilterChannelMask = ChannelMask.All_Channels Then
            If InlineCountor Then
                ' The final argument is 1 for inline contours and 0 for outer ones; the channel
                ' mask is passed only when it narrows the channels.
                [myclass].FastEdgeDetectImage(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, FilterSize, 1)
            Else
                [myclass].FastEdgeDetectImage(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, FilterSize, 0)
            End If
        Else
            If InlineCountor Then
                [myclass].FastEdgeDetectImage(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, _
                                      FilterSize, 1, FilterChannelMask)
            Else
                [myclass].FastEdgeDetectImage(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, _
                                             FilterSize, 0, FilterChannelMask)
            End If

        End If


        ' The output is rebuilt at the width, height and pixel format saved at entry, because
        ' l_Pic was cleared above.
        l_Pic = New Bitmap(L_OutWi, L_OutHe, L_OutPF)
        myGr.Dispose()
        myGr = Graphics.FromImage(l_Pic)


        ' Drawing the padded bitmap at -FilterSize, -FilterSize crops the border away, so only the
        ' filtered original area lands on the output.
        myGr.DrawImage(TmpBmp, 0 - FilterSize, 0 - FilterSize, TmpBmp.Width, TmpBmp.Height)
        myGr.Dispose()
        TmpBmp.Dispose()

    End Sub


    ''' <summary>
    ''' This uses the same pad, filter and crop steps as the Laplacian variant, but calls the
    ''' horizontal filter and applies no channel mask.
    ''' </summary>
    Public Sub EdgeDetectHORIZONTALFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal BorderColor As Color = Nothing, Optional ByVal InlineCountor As Boolean = False)
        Dim L_OutWi As Long = l_Pic.Width
        Dim L_OutHe As Long = l_Pic.Height
        Dim L_OutPF As System.Drawing.Imaging.PixelFormat = l_Pic.PixelFormat

        FilterSize = Int(FilterSize / 2) * 2 + 1
Rep1:

        Dim [myclass] = New ClassBitmapFunctions1

        Dim TmpBmp As New Bitmap(l_Pic.Width + FilterSize * 2, l_Pic.Height + _
                                 FilterSize * 2, l_Pic.PixelFormat)

        Dim myGr As Graphics = Graphics.FromImage(TmpBmp)

        If BorderColor = Nothing Then
            myGr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            myGr.DrawImage(l_Pic, 0, 0, TmpBmp.Width, TmpBmp.Height)
        Else
            Dim myBrush As New SolidBrush(BorderColor)
            myGr.FillRectangle(myBrush, 0, 0, TmpBmp.Width, TmpBmp.Height)
            myBrush.Dispose()

        End If

        myGr.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
        l_Pic = Nothing

        If InlineCountor Then
            [myclass].FastEdgeDetectImage_Horizontal(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, FilterSize, 1)
        Else
            [myclass].FastEdgeDetectImage_Horizontal(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, FilterSize, 0)
        End If


        l_Pic = New Bitmap(L_OutWi, L_OutHe, L_OutPF)
        myGr.Dispose()
        myGr = Graphics.FromImage(l_Pic)


        myGr.DrawImage(TmpBmp, 0 - FilterSize, 0 - FilterSize, TmpBmp.Width, TmpBmp.Height)
        myGr.Dispose()
        TmpBmp.Dispose()

    End Sub

    Public Sub SharpNormalFast(ByRef l_Pic As Bitmap, Optional ByVal SharpLevel As Integer = 10, Optional ByVal FilterSize As Integer = 7, Optional ByVal BorderColor As Color = Nothing)
        Dim L_OutWi As Long = l_Pic.Width

        Dim L_OutHe As Long = l_Pic.Height
        Dim L_OutPF As System.Drawing.Imaging.PixelFormat = l_Pic.PixelFormat

        ' An even size is raised by one, so 8 becomes 9 and the default 7 is kept.
        If FilterSize Mod 2 = 0 Then
            FilterSize = FilterSize + 1
        End If

Rep1:

        Dim [myclass] = New ClassBitmapFunctions1

        Dim TmpBmp As New Bitmap(l_Pic.Width + FilterSize * 2, l_Pic.Height + _
                                 FilterSize * 2, l_Pic.PixelFormat)

        Dim myGr As Graphics = Graphics.FromImage(TmpBmp)

        If BorderColor = Nothing Then
            myGr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            myGr.DrawImage(l_Pic, 0, 0, TmpBmp.Width, TmpBmp.Height)
        Else
            Dim myBrush As New SolidBrush(BorderColor)
            myGr.FillRectangle(myBrush, 0, 0, TmpBmp.Width, TmpBmp.Height)
            myBrush.Dispose()

        End If

        myGr.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
        l_Pic = Nothing

        ' SharpLevel is passed straight to the filter; the padding and cropping around it match
        ' the edge variants.
        [myclass].FastSharpImage(TmpBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, FilterSize, SharpLevel)


        l_Pic = New Bitmap(L_OutWi, L_OutHe, L_OutPF)
        myGr.Dispose()
        myGr = Graphics.FromImage(l_Pic)


        myGr.DrawImage(TmpBmp, 0 - FilterSize, 0 - FilterSize, TmpBmp.Width, TmpBmp.Height)
        myGr.Dispose()
        TmpBmp.Dispose()


    End Sub

    Public Sub UnsharpMask(ByRef l_Pic As Bitmap, Optional ByVal AmountLevel As Integer = 128, Optional ByVal FilterRadius As Integer = 15, Optional ByVal FilterTH As Integer = 128)
        ' l_Pic is adjusted before any copy is taken, so the blurred, difference and sharpened
        ' copies all start from the adjusted pixels.
        Dim [myclass] As New ClassBitmapFunctions1
        ApplyBrightnessContrast(l_Pic, 0, FilterTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        Dim l_BlurPic As Bitmap = l_Pic.Clone

        BlurNormalFast(l_BlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim l_DiffPic As Bitmap = l_Pic.Clone
        ' The difference keeps the detail that blurring removes, and it is stored in l_DiffPic
        ' because SubBitmaps writes into its first argument.
        [myclass].SubBitmaps(l_DiffPic, l_BlurPic)

        l_BlurPic.Dispose()
        ' The blur copy is disposed and its variable reused for a sharpened copy. Its filter size
        ' is FilterRadius / 10 + 3, so the default 15 gives Int(1.5) + 3 = 4, which
        ' SharpNormalFast raises to 5.
        l_BlurPic = l_Pic.Clone
        SharpNormalFast(l_BlurPic, AmountLevel, Int(FilterRadius / 10) + 3, Nothing)

        ' The sharpened copy and the difference image are blended into l_Pic with the Normal mode;
        ' both temporaries are disposed only after this call returns.
        [myclass].PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, l_BlurPic, l_DiffPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, _
                       GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Normal), 1, 0, 255, 0)

        l_BlurPic.Dispose()
        l_BlurPic = Nothing

        l_DiffPic.Dispose()
        l_DiffPic = Nothing

        [myclass] = Nothing

    End Sub

    Public Sub SuperSharp(ByRef l_Pic As Bitmap, Optional ByVal AmountLevel As Integer = 100, _
                        Optional ByVal FilterRadius As Integer = 30, Optional ByVal FilterTH As Integer = 150)
        Dim [myclass] As New ClassBitmapFunctions1

        Dim l_BlurPic As Bitmap = l_Pic.Clone

        ' Only the copy is blurred; l_Pic keeps its pixels until the final subtraction.
        BlurNormalFast(l_BlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)

        [myclass].NegativeBitmap(l_BlurPic)
        ' The adjustment values scale with the arguments. AmountLevel 100 gives (-100 / 100) * 128
        ' = -128, and FilterTH 150 gives a first value of -1.5 * 255 = -382.5 at the next line.
        ApplyBrightnessContrast(l_BlurPic, 0, (-AmountLevel / 100) * 128, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        ApplyBrightnessContrast(l_BlurPic, (-FilterTH / 100) * 255, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        ' The negated, adjusted blur is subtracted from l_Pic, and the result stays in l_Pic.
        [myclass].SubBitmaps(l_Pic, l_BlurPic)

        l_BlurPic.Dispose()
        l_BlurPic = Nothing

        [myclass] = Nothing

    End Sub


    Public Sub MacroSharp(ByRef l_Pic As Bitmap, Optional ByVal AmountLevel As Integer = 255, _
                        Optional ByVal FilterRadius As Integer = 30, Optional ByVal FilterTH As Integer = 150)
        Dim [myclass] As New ClassBitmapFunctions1

        Dim l_BlurPic As Bitmap = l_Pic.Clone

        BlurNormalFast(l_BlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim l_DiffPic As Bitmap = l_Pic.Clone
        ' The difference is taken before l_Pic is darkened, so it describes the detail of the
        ' unaltered picture.
        [myclass].SubBitmaps(l_DiffPic, l_BlurPic)
        l_BlurPic.Dispose()
        l_BlurPic = Nothing

        ' With the default FilterTH of 150, the value passed is -150.
        ApplyBrightnessContrast(l_Pic, -FilterTH, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        ' The difference image is blended into l_Pic with the Add mode, and AmountLevel is passed
        ' as the blend level, 255 by default.
        [myclass].PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, l_Pic, l_DiffPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, _
         GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Add), 1, 0, AmountLevel, 0)
        l_DiffPic.Dispose()

        [myclass] = Nothing

    End Sub

    Public Sub ColorSharp(ByRef l_Pic As Bitmap, Optional ByVal AmountLevel As Integer = 255, _
                        Optional ByVal FilterRadius As Integer = 30, Optional ByVal FilterTH As Integer = 150)
        Dim [myclass] As New ClassBitmapFunctions1

        Dim l_BlurPic As Bitmap = l_Pic.Clone

        BlurNormalFast(l_BlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim l_DiffPic As Bitmap = l_Pic.Clone
        [myclass].SubBitmaps(l_DiffPic, l_BlurPic)
        l_BlurPic.Dispose()
        l_BlurPic = Nothing

        ' With FilterTH 150, ApplyHSL receives 150 and -15, and the next call receives -75 and 15.
        ApplyHSL(l_Pic, 0, FilterTH, -FilterTH / 10, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        ApplyBrightnessContrast(l_Pic, -FilterTH / 2, FilterTH / 10, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        ' This works like MacroSharp, but it blends with the Lighter mode after the colour
        ' adjustments.
        [myclass].PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, l_Pic, l_DiffPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, _
     GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Lighter), 1, 0, AmountLevel, 0)
        l_DiffPic.Dispose()

        [myclass] = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' At exactly 100 percent DesBmp gets a Clone of the source and no drawing takes place. Any
    ''' other value is a percentage of each side, so 640x480 at 150 gives 960x720.
    ''' </summary>
    Public Sub ResizeBitmap(ByRef SrcBitmap As Bitmap, ByRef DesBmp As Bitmap, ByVal ResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)
        If ResizePreRatio = 100 Then
            DesBmp = SrcBitmap.Clone
            Exit Sub
        End If

        Dim myGr As Graphics
        Dim NewHe As Integer
        ' Math.Round uses banker's rounding here, so a side can round to 0, for example 10 px at 1
        ' percent. The clamps below keep every side at 1 px or more, because Bitmap refuses a zero
        ' size.
        Dim NewWi As Integer = Math.Round(SrcBitmap.Width * (ResizePreRatio / 100))
        NewHe = Math.Round(SrcBitmap.Height * (ResizePreRatio / 100))

        NewWi = Math.Max(NewWi, 1)
        NewHe = Math.Max(NewHe, 1)

        DesBmp = New Bitmap(NewWi, NewHe, SrcBitmap.PixelFormat)
        myGr = Graphics.FromImage(DesBmp)
        myGr.InterpolationMode = ResizeInterpolationMode
        myGr.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
        myGr.Dispose()

    End Sub

    ''' <summary>
    ''' At 100 percent the same Bitmap object is left in place, not copied. Otherwise the bitmap
    ''' passed in is replaced and not disposed, so a caller that owns it must keep its own reference
    ''' to dispose it, as EdgeDetectFast does.
    ''' </summary>
    Public Sub ResizeBitmap(ByRef SrcDesBitmap As Bitmap, ByVal ResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)
        If ResizePreRatio = 100 Then
            Exit Sub
        End If

        Dim TmpBmp As Bitmap = Nothing
        ResizeBitmap(SrcDesBitmap, TmpBmp, ResizePreRatio, ResizeInterpolationMode)
        SrcDesBitmap = Nothing
        SrcDesBitmap = TmpBmp

    End Sub

    ''' <summary>
    ''' Fits inside OutWi x OutHe, keeps the aspect ratio and never enlarges; 1600x1200 into 160x160
    ''' gives 160x120. A very thin picture can round a side to 0, for example 2000x5 into 100x100,
    ''' so each side is kept at least 1 px.
    ''' </summary>
    Public Sub ResizeBitmap_ForThumb(ByRef SrcBitmap As Bitmap, ByRef DesBmp As Bitmap, ByVal OutWi As Integer, ByVal OutHe As Integer, Optional ByVal ResizeInterpolationMode As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear)
        Dim NewHe As Integer
        Dim NewWi As Integer = SrcBitmap.Width
        NewHe = SrcBitmap.Height
        Dim myGr As Graphics

        ' Width is fitted first, then height, so the second step can shrink the width again. For
        ' example, 1200x1600 into 160x160 gives 160x213 after the first step, then 160 / 1.33 =
        ' 120 wide, so the result is 120x160.
        If NewWi > OutWi Then
            Dim WiRatio As Double = NewWi / OutWi
            NewWi = OutWi
            ' The Double quotient is stored into an Integer with banker's rounding, so 213.33
            ' becomes 213.
            NewHe = NewHe / WiRatio
        End If

        If NewHe > OutHe Then
            Dim HeRatio As Double = NewHe / OutHe
            NewHe = OutHe
            NewWi = NewWi / HeRatio
        End If

        NewWi = Math.Max(NewWi, 1)
        NewHe = Math.Max(NewHe, 1)

        DesBmp = New Bitmap(NewWi, NewHe, SrcBitmap.PixelFormat)
        myGr = Graphics.FromImage(DesBmp)
        myGr.InterpolationMode = ResizeInterpolationMode
        myGr.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
        myGr.Dispose()

    End Sub

    Public Sub CloneBitmapUsingGraphics(ByRef SrcBmp As Bitmap, ByRef DesBmp As Bitmap, Optional ByVal DesWi As Integer = -1, Optional ByVal DesHe As Integer = -1, Optional ByVal AutoFit As Boolean = False)
        ' Any size below 1, including the default -1, falls back to the source size. Without
        ' AutoFit the source is stretched to DesWi x DesHe whatever its aspect ratio.
        If DesWi < 1 Then
            DesWi = SrcBmp.Width
        End If
        If DesHe < 1 Then
            DesHe = SrcBmp.Height
        End If

        Dim myGr As Graphics

        If AutoFit Then
            ' AutoFit first derives the height from the requested width, then caps it at the
            ' requested height and derives the width again. For 800x600 into 200x200 this gives
            ' 200x150, and for 600x800 it gives 150x200.
            Dim SrcRatio As Double = SrcBmp.Width / SrcBmp.Height
            Dim MaxHe As Integer = DesHe
            DesHe = DesWi / SrcRatio
            If DesHe > MaxHe Then
                DesHe = MaxHe
                DesWi = DesHe * SrcRatio
            End If
            DesWi = Math.Max(DesWi, 1)
            DesHe = Math.Max(DesHe, 1)
        End If

        DesBmp = Nothing
        DesBmp = New Bitmap(DesWi, DesHe, SrcBmp.PixelFormat)
        myGr = Graphics.FromImage(DesBmp)
        myGr.DrawImage(SrcBmp, 0, 0, DesBmp.Width, DesBmp.Height)
        myGr.Dispose()

    End Sub

    ''' <summary>
    ''' A new bitmap of the AreaRect part of SrcBmp in DesFormat, as Bitmap.Clone(AreaRect, DesFormat)
    ''' gives it on Windows: a 32bpp ARGB copy keeps the source's alpha (255 where it has none), a
    ''' 24bpp copy drops it. The rows are read through LockBits in DesFormat, because Mono's Clone
    ''' keeps the source's pixel format.
    ''' </summary>
    Public Function CloneBitmapAreaToFormat(ByVal SrcBmp As Bitmap, ByVal AreaRect As Rectangle, ByVal DesFormat As Imaging.PixelFormat) As Bitmap
        Dim DesBmp As New Bitmap(AreaRect.Width, AreaRect.Height, DesFormat)
        If SrcBmp.HorizontalResolution > 0 And SrcBmp.VerticalResolution > 0 Then DesBmp.SetResolution(SrcBmp.HorizontalResolution, SrcBmp.VerticalResolution)
        Dim SrcData As Imaging.BitmapData = SrcBmp.LockBits(AreaRect, Imaging.ImageLockMode.ReadOnly, DesFormat)
        Dim DesData As Imaging.BitmapData = DesBmp.LockBits(New Rectangle(0, 0, AreaRect.Width, AreaRect.Height), Imaging.ImageLockMode.WriteOnly, DesFormat)
        ' The buffer holds only the pixel bytes of one row, so stride padding, which may differ
        ' between the two bitmaps, is never copied. A 3 px wide 24bpp row is 9 bytes, while its
        ' stride is 12.
        Dim RowBytes(AreaRect.Width * Image.GetPixelFormatSize(DesFormat) \ 8 - 1) As Byte
        For Ry As Integer = 0 To AreaRect.Height - 1
            ' Each row goes through a managed buffer, since Marshal.Copy copies only between
            ' unmanaged memory and a managed array.
            Runtime.InteropServices.Marshal.Copy(IntPtr.Add(SrcData.Scan0, Ry * SrcData.Stride), RowBytes, 0, RowBytes.Length)
            Runtime.InteropServices.Marshal.Copy(RowBytes, 0, IntPtr.Add(DesData.Scan0, Ry * DesData.Stride), RowBytes.Length)
        Next
        SrcBmp.UnlockBits(SrcData)
        DesBmp.UnlockBits(DesData)
        Return DesBmp
    End Function

    ''' <summary>
    ''' The first installed encoder whose FormatID equals the format's Guid is returned, or Nothing
    ''' if none matches.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        Dim encoders() As System.Drawing.Imaging.ImageCodecInfo = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

        For j As Integer = 0 To encoders.Length - 1
            If encoders(j).FormatID = format.Guid Then
                Return encoders(j)
            End If
        Next

        Return Nothing
    End Function

    Public Function SaveBitmapImage(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        ' The extension is lowercased, so "JPG" and "jpg" match. Any extension not listed, such as
        ' "jpeg", "tiff" or "png" itself, is written as PNG data under the given name.
        Dim FileExt As String = LCase(MdlMain.GetFileExt(OutputFilePath))

        Select Case FileExt
            Case "jpg"
                SaveBitmapAsJpeg(l_Bitmap, OutputFilePath, 80)
            Case "bmp"
                SaveBitmapAsBMP(l_Bitmap, OutputFilePath)
            Case "gif"
                SaveBitmapAsGIF(l_Bitmap, OutputFilePath)
            Case "tif"
                SaveBitmapAsTiff(l_Bitmap, OutputFilePath)
            Case "ico"
                SaveBitmapAsICO(l_Bitmap, OutputFilePath)
            Case "wmf"
                SaveBitmapAsWMF(l_Bitmap, OutputFilePath)
            Case "emf"
                SaveBitmapAsEMF(l_Bitmap, OutputFilePath)
            Case Else
                SaveBitmapAsPNG(l_Bitmap, OutputFilePath)
        End Select
    End Function

    Public Function SaveBitmapAsJpeg(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String, Optional ByVal QualityLevel As Long = 80) As Object
        Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters
        Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo(System.Drawing.Imaging.ImageFormat.Jpeg)

        ' A single Quality parameter goes to the JPEG encoder, which reads it on a 0 to 100 scale,
        ' where 80 is the default here.
        myEncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        myEncoderParameter = New System.Drawing.Imaging.EncoderParameter(myEncoder, CInt(QualityLevel))
        myEncoderParameters.Param(0) = myEncoderParameter

        l_Bitmap.Save(OutputFilePath, myImageCodecInfo, myEncoderParameters)
    End Function

    Public Function SaveBitmapAsTiff(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Tiff)
    End Function

    Public Function SaveBitmapAsPNG(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Png)
    End Function

    Public Function SaveBitmapAsBMP(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
    End Function

    Public Function SaveBitmapAsGIF(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Gif)
    End Function

    Public Function SaveBitmapAsICO(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        ' GDI+ has no icon encoder and writes PNG data for the Icon format, so an icon is written
        ' through an Icon made from the bitmap. The format holds at most 256 x 256 pixels; a larger
        ' image is still written as PNG data.
        If l_Bitmap.Width <= 256 And l_Bitmap.Height <= 256 Then
            Using IconFile As New IO.FileStream(OutputFilePath, IO.FileMode.Create), BitmapIcon As Icon = Icon.FromHandle(l_Bitmap.GetHicon())
                BitmapIcon.Save(IconFile)
            End Using
        Else
            l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Icon)
        End If
    End Function

    Public Function SaveBitmapAsEMF(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Emf)
    End Function

    Public Function SaveBitmapAsWMF(ByRef l_Bitmap As Bitmap, ByVal OutputFilePath As String) As Object
        l_Bitmap.Save(OutputFilePath, System.Drawing.Imaging.ImageFormat.Wmf)
    End Function

    Public Function IsFileFormatSupportMask(ByVal OutputFilePath As String) As Boolean
        ' Only png and gif extensions return True, compared without regard to case.
        If LCase(MdlMain.GetFileExt(OutputFilePath)) = "png" Or LCase(MdlMain.GetFileExt(OutputFilePath)) = "gif" Then
            IsFileFormatSupportMask = True
        Else
            IsFileFormatSupportMask = False
        End If
    End Function

End Module
