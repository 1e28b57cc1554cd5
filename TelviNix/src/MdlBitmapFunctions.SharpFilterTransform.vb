' Applies sharpen filters, a caller-supplied convolution filter, matrix-driven geometric warps
' (spin, spin-wave, shear and wave flag) and an image overlay to a Bitmap passed ByRef, changing
' it in place. Each public entry point follows the same two-branch shape, either directly or
' through RenderTransformMatrix. When there is no mask, the blend is normal and opacity is 255,
' the effect is written straight into l_Bmp. Otherwise the effect is rendered into a separate
' buffer bitmap and composited back through PosAlphaMaskBlt24_WithZoom using the mask, blend mode
' and opacity. When a blend or opacity is requested without a mask, a white 24bpp mask the size of
' the image is created and, because l_Msk is ByRef, handed back to the caller. The geometric
' functions first have a transformation object build per-pixel X and Y source matrices, then share
' RenderTransformMatrix, which pins those arrays and renders the bitmap through them.
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Module MdlBitmapFunctions

#Region "Sharpeness Filters"

    'SHARPENESS EFFECT *********************************************************************************************************
    Public Function ApplyRasterSharp_Standard(ByRef l_Bmp As Bitmap, _
                                             ByVal SharpLevel As Integer, _
                                             Optional ByVal Harshness As Integer = 2, _
                                             Optional ByRef l_Msk As Bitmap = Nothing, _
                                             Optional ByVal Msk_X As Long = 0, _
                                             Optional ByVal Msk_Y As Long = 0, _
                                             Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                             Optional ByVal Opacity As Long = 255, _
                                             Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        'clamp algorithm value
        LimitValue(SharpLevel, 1, 100)
        'clamp algorithm value
        LimitValue(Harshness, 1, 30)
        Dim ProcLut As RGBLut = Nothing
        ' Kernel side length is always odd, so the matrix has a centre pixel. Harshness clamped to
        ' 1..30 gives 3..61, and the default 2 gives a 5-wide matrix.
        Dim matrixElements As Integer = Harshness * 2 + 1
        ' Inverts the clamped level so a larger user value gives a smaller number to
        ' SharpNormalFast. SharpLevel 1 becomes 101 and 100 becomes 2, so the value passed on
        ' stays within 2..101.
        SharpLevel = 102 - SharpLevel
        '-----
        'FUSION GDI BITMAP ALPHA LAYER
        '-----
        Dim Alpha_Fusion As Color = Nothing
        '-----
        'Create Bitmap Buffer (for operation source buffer)
        '-----
        Dim ClsBlt As New BelviVex.ClassBitmapFunctions1
        '-----
        'APPLY PROCESSING
        '-----
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Request effect fast in place

            'Apply to main image
            SharpNormalFast(l_Bmp, SharpLevel, matrixElements, Alpha_Fusion)

        Else
            'Request operation to alternative buffer before apply image

            'create buffer
            '-----
            Dim TmpLay As Bitmap = Nothing
            Dim Tmp_G As Graphics = Nothing
            ' Holds the mask position negated. For example, Msk_X = -10 gives 10. The same value
            ' is used to cut the working region out of l_Bmp and is passed to the blit that puts
            ' it back.
            Dim Msk_TmpX As Long = 0
            Dim Msk_TmpY As Long = 0

            '-----
            'CREATE TEMP LAYER
            '-----
            If l_Msk Is Nothing Then
                ' Reached only when a blend mode or opacity other than normal/255 was requested
                ' without a mask. Because l_Msk is ByRef, the caller's variable receives this new
                ' bitmap and still holds it after the call returns.
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                ' Filling the mask uniformly white weights every pixel of the blend the same, so
                ' only BlendMode and Opacity shape the result.
                ClsBmp(l_Msk, Color.White)
            End If

            ' The working layer takes the mask's size but the image's pixel format. The filter
            ' therefore runs on the same format as l_Bmp, and layer and mask line up pixel for
            ' pixel in the blit.
            TmpLay = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            ' This Graphics object is used for the single copy below and is disposed right after
            ' it.
            Tmp_G = Graphics.FromImage(TmpLay)

            'offset
            Msk_TmpX = -Msk_X
            ' Negating places the source rectangle at the mask origin. With Msk_X = 30 and Msk_Y =
            ' 5, the copy starts at (-30, -5) of l_Bmp, so TmpLay's pixel (30, 5) receives l_Bmp's
            ' pixel (0, 0).
            Msk_TmpY = -Msk_Y

            ' Destination and source rectangles have the same width and height, so the window is
            ' copied one to one with no scaling.
            Tmp_G.DrawImage(l_Bmp, _
                            New Rectangle(0, 0, TmpLay.Width, TmpLay.Height), _
                            New Rectangle(Msk_TmpX, _
                                            Msk_TmpY, _
                                            TmpLay.Width, _
                                            TmpLay.Height), _
                                            GraphicsUnit.Pixel)
            ' The Graphics object is released as soon as the copy is done, before the filter works
            ' on TmpLay's pixels.
            Tmp_G.Dispose()
            Tmp_G = Nothing

            ' The Finally block disposes TmpLay whether the filter or the blit completes or
            ' throws.
            Try
                '-----
                'PROCESS
                '-----
                'Apply to main image
                SharpNormalFast(TmpLay, SharpLevel, matrixElements, Alpha_Fusion)

                '-----
                'BLEND / put image
                '-----
                ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpLay, l_Msk, _
                                                  Msk_TmpX, Msk_TmpY, _
                                                  TmpLay.Width, TmpLay.Height, _
                                                  0, 0, _
                                                  0, 0, _
                                                  GET_BlendModePOS24_API_VALUE(BlendMode), _
                                                  0, _
                                                  0, _
                                                  Opacity, _
                                                  0)
            Finally
                '-----
                'Release / destroy buffer
                '-----
                TmpLay.Dispose()
                TmpLay = Nothing
            End Try

        End If

        '-----
        'Release / destroy buffer
        '-----
        ClsBlt = Nothing

        '-----
        'Return value
        '-----
        Return ProcLut
    End Function

    'SHARPENESS EFFECT / ADVANCED *********************************************************************************************************
    Public Function ApplyRasterSharp_Special(ByRef l_Bmp As Bitmap, _
                                             Optional ByVal SpecialSharpAlgorithm As SharpSpecialAlgorithm = SharpSpecialAlgorithm.UnSharpMask, _
                                             Optional ByVal Level As Integer = 60, _
                                             Optional ByVal FilterSize As Integer = 60, _
                                             Optional ByVal FilterTH As Integer = 10, _
                                             Optional ByRef l_Msk As Bitmap = Nothing, _
                                             Optional ByVal Msk_X As Long = 0, _
                                             Optional ByVal Msk_Y As Long = 0, _
                                             Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                             Optional ByVal Opacity As Long = 255, _
                                             Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        '-----
        'Create Bitmap Buffer (for operation source buffer)
        '-----
        Dim ProcLut As RGBLut = Nothing

        ' The blit helper is used only by the mask/blend branch, to composite the processed layer
        ' back onto l_Bmp. Level is not clamped in this function. Its inverted form (102 - Level,
        ' so the default 60 becomes 42) goes only to the unsharp-mask algorithm.
        Dim ClsBlt As New BelviVex.ClassBitmapFunctions1

        'Invert value for process
        Dim AdvancedSharpLevel As Integer = 102 - Level

        '-----
        'APPLY PROCESSING
        '-----
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Request effect fast in place

            '-----
            'PROCESS
            '-----
            Select Case SpecialSharpAlgorithm
                ' UnsharpMask is the only algorithm that takes the inverted level. SuperSharp,
                ' MacroSharp and ColorSharp get Level as given, together with FilterSize and
                ' FilterTH. A value that matches no case leaves l_Bmp untouched.
                Case SharpSpecialAlgorithm.UnSharpMask
                    UnsharpMask(l_Bmp, AdvancedSharpLevel, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.SuperSharp
                    SuperSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.MacroSharp
                    MacroSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.ColorSharp
                    ColorSharp(l_Bmp, Level, FilterSize, FilterTH)
            End Select

        Else
            'Request operation to alternative buffer before apply image

            'create buffer
            '-----
            Dim TmpLay As Bitmap = Nothing
            Dim Tmp_G As Graphics = Nothing
            ' Uses the same negated-offset scheme as the standard sharpen path, so TmpLay's origin
            ' sits at the negated mask position within l_Bmp.
            Dim Msk_TmpX As Long = 0
            Dim Msk_TmpY As Long = 0

            '-----
            'CREATE TEMP LAYER
            '-----
            If l_Msk Is Nothing Then
                ' As in the standard sharpen path, the generated white mask covers the whole image
                ' and is handed back through the ByRef l_Msk.
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If

            ' The layer is sized to the mask, not to l_Bmp, so only the part of the image under
            ' the mask window is filtered.
            TmpLay = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            Tmp_G = Graphics.FromImage(TmpLay)

            'offset
            Msk_TmpX = -Msk_X
            Msk_TmpY = -Msk_Y

            ' Copies the mask-sized window out of l_Bmp one to one. The chosen algorithm then runs
            ' only on this copy.
            Tmp_G.DrawImage(l_Bmp, _
                            New Rectangle(0, 0, TmpLay.Width, TmpLay.Height), _
                            New Rectangle(Msk_TmpX, _
                                            Msk_TmpY, _
                                            TmpLay.Width, _
                                            TmpLay.Height), _
                                            GraphicsUnit.Pixel)
            Tmp_G.Dispose()
            Tmp_G = Nothing

            '-----
            'PROCESS
            '-----
            Select Case SpecialSharpAlgorithm
                ' This is the same dispatch as the in-place branch, run on the copied layer. With
                ' an unmatched algorithm, the blit below still composites an unchanged copy back.
                Case SharpSpecialAlgorithm.UnSharpMask
                    UnsharpMask(TmpLay, AdvancedSharpLevel, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.SuperSharp
                    SuperSharp(TmpLay, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.MacroSharp
                    MacroSharp(TmpLay, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.ColorSharp
                    ColorSharp(TmpLay, Level, FilterSize, FilterTH)
            End Select

            '-----
            'BLEND / put image
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpLay, l_Msk, _
                                              Msk_TmpX, Msk_TmpY, _
                                              TmpLay.Width, TmpLay.Height, _
                                              0, 0, _
                                              0, 0, _
                                              GET_BlendModePOS24_API_VALUE(BlendMode), _
                                              0, _
                                              0, _
                                              Opacity, _
                                              0)

            '-----
            'Release / destroy buffer
            '-----
            TmpLay.Dispose()
            TmpLay = Nothing

        End If


        '-----
        'Release / destroy buffer
        '-----
        ClsBlt = Nothing

        '-----
        'Return value
        '-----
        Return ProcLut
    End Function

#End Region

#Region "YuvRaster"

    'YUV CONVOLE FILTER******************************************************************************
    Public Function Apply_ClsConvolutionFilter_ToImage(ByRef l_Bmp As Bitmap, _
                                                       ByRef l_FilterClass As ClsConvolutionFilter, _
                                                       Optional ByRef l_Msk As Bitmap = Nothing, _
                                                       Optional ByVal Msk_X As Long = 0, _
                                                       Optional ByVal Msk_Y As Long = 0, _
                                                       Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                                       Optional ByVal Opacity As Long = 255, _
                                                       Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        '-----
        'Create Bitmap Buffer (for operation source buffer)
        '-----
        Dim ProcLut As RGBLut = Nothing

        ' The filter object carries its own kernel. This function only decides whether
        ' ApplyConvolutionFilterToBitmap runs on l_Bmp directly or on a mask-sized copy that is
        ' then blended back.
        Dim ClsBlt As New BelviVex.ClassBitmapFunctions1

        '-----
        'APPLY PROCESSING
        '-----
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Request effect fast in place

            '-----
            'PROCESS
            '-----
            l_FilterClass.ApplyConvolutionFilterToBitmap(l_Bmp)

        Else
            'Request operation to alternative buffer before apply image

            'create buffer
            '-----
            Dim TmpLay As Bitmap = Nothing
            Dim Tmp_G As Graphics = Nothing
            ' Offsets follow the sharpen functions: the mask position negated, used both for the
            ' copy and for the blit.
            Dim Msk_TmpX As Long = 0
            Dim Msk_TmpY As Long = 0

            '-----
            'CREATE TEMP LAYER
            '-----
            If l_Msk Is Nothing Then
                ' A white mask of the image's size is created only when blend or opacity forced
                ' this branch without a mask. The caller's l_Msk receives it.
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If

            ' The layer uses the mask's dimensions and the image's pixel format, so the filter
            ' sees the same format it would in the in-place branch.
            TmpLay = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            Tmp_G = Graphics.FromImage(TmpLay)

            'offset
            Msk_TmpX = -Msk_X
            Msk_TmpY = -Msk_Y

            ' Copies the region starting at (-Msk_X, -Msk_Y) of l_Bmp into the layer at its
            ' origin, with no scaling.
            Tmp_G.DrawImage(l_Bmp, _
                            New Rectangle(0, 0, TmpLay.Width, TmpLay.Height), _
                            New Rectangle(Msk_TmpX, _
                                            Msk_TmpY, _
                                            TmpLay.Width, _
                                            TmpLay.Height), _
                                            GraphicsUnit.Pixel)
            ' The Graphics object is disposed before the filter processes the layer.
            Tmp_G.Dispose()
            Tmp_G = Nothing

            '-----
            'PROCESS
            '-----
            l_FilterClass.ApplyConvolutionFilterToBitmap(TmpLay)

            '-----
            'BLEND / put image
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpLay, l_Msk, _
                                              Msk_TmpX, Msk_TmpY, _
                                              TmpLay.Width, TmpLay.Height, _
                                              0, 0, _
                                              0, 0, _
                                              GET_BlendModePOS24_API_VALUE(BlendMode), _
                                              0, _
                                              0, _
                                              Opacity, _
                                              0)

            '-----
            'Release / destroy buffer
            '-----
            TmpLay.Dispose()
            TmpLay = Nothing

        End If

        '-----
        'Release / destroy buffer
        '-----
        ClsBlt = Nothing

        '-----
        'Return value
        '-----
        Return ProcLut
    End Function

#End Region

#Region "GeoSpace"

    '********************************************************************************
    '********************************************************************************
    Private Function RenderTransformMatrix(ByRef l_Bmp As Bitmap, _
                                           ByRef TransformMatrix_xSrc(,) As Single, _
                                           ByRef TransformMatrix_ySrc(,) As Single, _
                                           Optional ByRef l_Msk As Bitmap = Nothing, _
                                           Optional ByVal Msk_X As Long = 0, _
                                           Optional ByVal Msk_Y As Long = 0, _
                                           Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                           Optional ByVal Opacity As Long = 255, _
                                           Optional ByVal AsbZoom As Int32 = 1, _
                                           Optional ByVal TransformationHighQualityEnabled As Int32 = 0) As Object

        '-----
        'Create Bitmap Buffer (for operation source buffer)
        '-----
        Dim ClsBlt As New BelviVex.ClassBitmapFunctions1

        Dim ProcLut As Object = Nothing

        ' Both matrices are pinned so the garbage collector cannot move them while
        ' Matrix_RenderToOutputBMP reads them through raw addresses. The two handles are freed
        ' together near the end of the function.
        Dim hXSrc As GCHandle = GCHandle.Alloc(TransformMatrix_xSrc, GCHandleType.Pinned), hYSrc As GCHandle = GCHandle.Alloc(TransformMatrix_ySrc, GCHandleType.Pinned)
        ' Address of the first element of the X matrix. A rectangular array is stored
        ' contiguously, so this one pointer reaches every element. Despite its name, src_Ptr
        ' carries the X source coordinates.
        Dim src_Ptr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        ' dst_Ptr likewise points at the first element of the Y source matrix, not at an output
        ' buffer.
        Dim dst_Ptr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        '-----
        'APPLY PROCESSING
        '-----
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Request effect fast in place

            '-----
            'PROCESS
            '-----
            'create buffer
            '-----
            Dim lBuf As Bitmap = l_Bmp.Clone

            'setup buffer
            BCls(l_Bmp)

            ' Renders from the clone into l_Bmp. The clone keeps the original pixels, so reads
            ' through the matrices are not disturbed by writes to the output. l_Bmp was passed
            ' through BCls before this call.
            ClsBlt.Matrix_RenderToOutputBMP(lBuf, l_Bmp, _
                                    src_Ptr, _
                                    dst_Ptr, _
                                    l_Bmp.Width, _
                                    l_Bmp.Height, _
                                    TransformationHighQualityEnabled)

            '-----
            'Release / destroy buffer
            '-----
            lBuf.Dispose()
            lBuf = Nothing

        Else
            'Request operation to alternative buffer before apply image

            'create buffer
            '-----
            Dim lBuf As Bitmap = l_Bmp.Clone

            'setup buffer
            BCls(lBuf)

            '-----
            'PROCESS
            '-----
            ClsBlt.Matrix_RenderToOutputBMP(l_Bmp, lBuf, _
                                    src_Ptr, _
                                    dst_Ptr, _
                                    l_Bmp.Width, _
                                    l_Bmp.Height, _
                                    TransformationHighQualityEnabled)

            '-----
            'CREATE TEMP LAYER
            '-----
            If l_Msk Is Nothing Then
                ' In this branch the roles are reversed: l_Bmp stays the source, and the warped
                ' result goes into the clone lBuf, prepared with BCls, which is then blended back.
                ' Because lBuf is a clone, the auto-created white mask has the full image size.
                l_Msk = New Bitmap(lBuf.Width, lBuf.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If

            ' Splits each mask offset into a non-negative pair for the blit. For example, Msk_X =
            ' -15 gives Msk_TmpX = 15 and Msk_X = 0, while Msk_X = 20 gives Msk_TmpX = 0 and Msk_X
            ' = 20. At most one value of each pair is non-zero.
            Dim Msk_TmpX As Long = 0
            Dim Msk_TmpY As Long = 0

            'offset
            If Msk_X < 0 Then
                Msk_TmpX = Math.Abs(Msk_X)
                ' Zeroing the original after moving its magnitude keeps the same shift from being
                ' applied twice.
                Msk_X = 0
            End If

            If Msk_Y < 0 Then
                Msk_TmpY = Math.Abs(Msk_Y)
                ' Same rule for the vertical axis. Msk_TmpX and Msk_TmpY are then passed to the
                ' blit in two argument slots, and Msk_X and Msk_Y in a third.
                Msk_Y = 0
            End If

            '-----
            'BLEND / put image
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, lBuf, l_Msk, _
                                              Msk_TmpX, Msk_TmpY, _
                                              lBuf.Width, lBuf.Height, _
                                              Msk_TmpX, Msk_TmpY, _
                                              Msk_X, Msk_Y, _
                                              GET_BlendModePOS24_API_VALUE(BlendMode), _
                                              0, _
                                              0, _
                                              Opacity, _
                                              0)

            '-----
            'Release / destroy buffer
            '-----
            lBuf.Dispose()
            lBuf = Nothing

        End If

        '-----
        'Release / destroy buffer
        '-----
        hXSrc.Free() : hYSrc.Free()
        ClsBlt = Nothing

        '-----
        'Return value
        '-----
        Return ProcLut
    End Function

    '********************************************************************************
    '********************************************************************************
    Public Function ApplySpinTransform(ByRef l_Bmp As Bitmap, _
                                     Optional ByVal SpinAngle As Int32 = 270, _
                                     Optional ByVal OffX As Int32 = 0, _
                                     Optional ByVal OffY As Int32 = 0, _
                                     Optional ByVal ResizeFactor As Single = 1.0, _
                                     Optional ByVal RotateMode As Int32 = 0, _
                                     Optional ByVal HighQuality As Int32 = 0, _
                                     Optional ByRef l_Msk As Bitmap = Nothing, _
                                     Optional ByVal Msk_X As Long = 0, _
                                     Optional ByVal Msk_Y As Long = 0, _
                                     Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                     Optional ByVal Opacity As Long = 255, _
                                     Optional ByVal AsbZoom As Int32 = 1) As RGBLut

        Dim ProcLut As RGBLut = Nothing
        ' The transformation object builds the coordinate matrices. This function only sequences
        ' matrix creation, swirl setup and rendering.
        Dim lTransformation As New Cls2010EffectsGeoSpace1

        '-----
        'Applicate effect
        '-----
        Dim canContinue As Boolean
        ' Dimensions are read once and passed twice to the swirl setup, so both size pairs it
        ' receives are equal and the output keeps the image's size.
        Dim l_Bmp_Width As Integer = l_Bmp.Width
        Dim l_Bmp_Height As Integer = l_Bmp.Height
        ' The arrays are not created here. The code relies on SetTransformMatrix assigning them,
        ' because they are filled and pinned afterwards.
        Dim TransformMatrix_xSrc(,) As Single, TransformMatrix_ySrc(,) As Single

        ' A False result skips the swirl setup and rendering entirely, and the bitmap is returned
        ' unchanged.
        canContinue = lTransformation.SetTransformMatrix _
                                     (l_Bmp_Width, l_Bmp_Height, _
                                     TransformMatrix_xSrc, TransformMatrix_ySrc)

        If canContinue Then
            ' HighQuality reaches both this matrix setup and, below, RenderTransformMatrix's
            ' TransformationHighQualityEnabled argument. The mask, blend and opacity arguments are
            ' forwarded to the renderer untouched.
            lTransformation.SetMatrixTransformSwirl(l_Bmp_Width, l_Bmp_Height, l_Bmp_Width, l_Bmp_Height, _
                                                    TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                                    SpinAngle, OffX, OffY, _
                                                    ResizeFactor, RotateMode, HighQuality)

            '----------------------------------
            'RENDER MatrixTransform On BITMAP
            '----------------------------------
            RenderTransformMatrix(l_Bmp, _
                                  TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                  l_Msk, Msk_X, Msk_Y, _
                                  BlendMode, Opacity, _
                                  AsbZoom, HighQuality)
        End If

        '-----
        'Release / destroy buffer
        '-----
        lTransformation = Nothing

        Return ProcLut
    End Function

    '********************************************************************************
    '********************************************************************************
    Public Function ApplySpinWAVETransform(ByRef l_Bmp As Bitmap, _
                                     Optional ByVal SpinAngle As Int32 = 270, _
                                     Optional ByVal OffX As Int32 = 0, _
                                     Optional ByVal OffY As Int32 = 0, _
                                     Optional ByVal ResizeFactor As Single = 1.0, _
                                     Optional ByVal RotateMode As Int32 = 0, _
                                     Optional ByVal TransformMode As Int32 = 0, _
                                     Optional ByVal WaveFreq As Double = 10, _
                                     Optional ByVal WaveAmplitude As Double = 75, _
                                     Optional ByVal HighQuality As Int32 = 0, _
                                     Optional ByRef l_Msk As Bitmap = Nothing, _
                                     Optional ByVal Msk_X As Long = 0, _
                                     Optional ByVal Msk_Y As Long = 0, _
                                     Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                     Optional ByVal Opacity As Long = 255, _
                                     Optional ByVal AsbZoom As Int32 = 1) As RGBLut


        Dim ProcLut As RGBLut = Nothing
        ' Follows the same sequence as ApplySpinTransform. The only difference is a swirl setup
        ' that also takes TransformMode, WaveFreq and WaveAmplitude.
        Dim lTransformation As New Cls2010EffectsGeoSpace1

        '-----
        'Applicate effect
        '-----
        Dim canContinue As Boolean
        ' The image size is captured once and used for both size pairs of the setup.
        Dim l_Bmp_Width As Integer = l_Bmp.Width
        Dim l_Bmp_Height As Integer = l_Bmp.Height
        Dim TransformMatrix_xSrc(,) As Single, TransformMatrix_ySrc(,) As Single

        canContinue = lTransformation.SetTransformMatrix _
                                     (l_Bmp_Width, l_Bmp_Height, _
                                     TransformMatrix_xSrc, TransformMatrix_ySrc)

        ' When matrix creation fails, nothing is rendered and l_Bmp is left as it was.
        If canContinue Then
            ' WaveFreq and WaveAmplitude are Double here, unlike the Int32 wave values of the
            ' shear and wave-flag transforms. HighQuality is again given to both the setup and the
            ' renderer.
            lTransformation.SetMatrixTransformSwirlWAVE(l_Bmp_Width, l_Bmp_Height, l_Bmp_Width, l_Bmp_Height, _
                                                        TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                                        SpinAngle, OffX, OffY, _
                                                        ResizeFactor, RotateMode, TransformMode, _
                                                        WaveFreq, WaveAmplitude, HighQuality)

            '----------------------------------
            'RENDER MatrixTransform On BITMAP
            '----------------------------------
            RenderTransformMatrix(l_Bmp, _
                                  TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                  l_Msk, Msk_X, Msk_Y, _
                                  BlendMode, Opacity, _
                                  AsbZoom, HighQuality)
        End If

        '-----
        'Release / destroy buffer
        '-----
        lTransformation = Nothing

        Return ProcLut
    End Function

    '********************************************************************************
    '********************************************************************************
    Public Function ApplyShearXYTransform(ByRef l_Bmp As Bitmap, _
                                     Optional ByVal ShearXLevel As Single = 0, _
                                     Optional ByVal ShearYLevel As Single = 0, _
                                     Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                     Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                     Optional ByVal WaveFreq As Int32 = 10, _
                                     Optional ByVal WaveAmplitude As Int32 = 10, _
                                     Optional ByVal ResizeFactor As Single = 1.0, _
                                     Optional ByVal HighQuality As Int32 = 0, _
                                     Optional ByRef l_Msk As Bitmap = Nothing, _
                                     Optional ByVal Msk_X As Long = 0, _
                                     Optional ByVal Msk_Y As Long = 0, _
                                     Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                     Optional ByVal Opacity As Long = 255, _
                                     Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        Dim ProcLut As RGBLut = Nothing
        ' Same setup-then-render sequence as the spin transforms, with a shear matrix builder.
        Dim lTransformation As New Cls2010EffectsGeoSpace1

        '-----
        'Applicate effect
        '-----
        Dim canContinue As Boolean
        Dim l_Bmp_Width As Integer = l_Bmp.Width
        Dim l_Bmp_Height As Integer = l_Bmp.Height
        ' Filled by SetTransformMatrix and then by the shear setup before being pinned by
        ' RenderTransformMatrix.
        Dim TransformMatrix_xSrc(,) As Single, TransformMatrix_ySrc(,) As Single

        canContinue = lTransformation.SetTransformMatrix _
                                     (l_Bmp_Width, l_Bmp_Height, _
                                     TransformMatrix_xSrc, TransformMatrix_ySrc)

        ' A False result from matrix creation skips the shear and leaves l_Bmp unchanged.
        If canContinue Then
            ' The shear levels, the per-axis wave modes (Idle by default), wave values and
            ' ResizeFactor shape the matrices. HighQuality is not given to this setup; it only
            ' reaches the renderer.
            lTransformation.SetMatrixTransformShearXY(l_Bmp_Width, l_Bmp_Height, l_Bmp_Width, l_Bmp_Height, _
                                                      TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                                      ShearXLevel, ShearYLevel, _
                                                      WaveModeX, WaveModeY, _
                                                      WaveFreq, WaveAmplitude, _
                                                      ResizeFactor)

            '----------------------------------
            'RENDER MatrixTransform On BITMAP
            '----------------------------------
            RenderTransformMatrix(l_Bmp, _
                                  TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                  l_Msk, Msk_X, Msk_Y, _
                                  BlendMode, Opacity, _
                                  AsbZoom, HighQuality)
        End If

        '-----
        'Release / destroy buffer
        '-----
        lTransformation = Nothing

        Return ProcLut
    End Function

    '********************************************************************************
    '********************************************************************************
    Public Function ApplyWaveFlagTransform(ByRef l_Bmp As Bitmap, _
                                     Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                     Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                     Optional ByVal WaveFreqX As Int32 = 10, _
                                     Optional ByVal WaveAmplitudeX As Int32 = 10, _
                                     Optional ByVal WaveFreqY As Int32 = 10, _
                                     Optional ByVal WaveAmplitudeY As Int32 = 10, _
                                     Optional ByVal ResizeFactor As Single = 1.0, _
                                     Optional ByVal HighQuality As Int32 = 0, _
                                     Optional ByRef l_Msk As Bitmap = Nothing, _
                                     Optional ByVal Msk_X As Long = 0, _
                                     Optional ByVal Msk_Y As Long = 0, _
                                     Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                     Optional ByVal Opacity As Long = 255, _
                                     Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        Dim ProcLut As RGBLut = Nothing
        ' Same setup-then-render sequence, with a wave-flag matrix builder.
        Dim lTransformation As New Cls2010EffectsGeoSpace1

        '-----
        'Applicate effect
        '-----
        Dim canContinue As Boolean
        Dim l_Bmp_Width As Integer = l_Bmp.Width
        Dim l_Bmp_Height As Integer = l_Bmp.Height
        Dim TransformMatrix_xSrc(,) As Single, TransformMatrix_ySrc(,) As Single

        ' Matrix creation must succeed before anything is written to l_Bmp.
        canContinue = lTransformation.SetTransformMatrix _
                                     (l_Bmp_Width, l_Bmp_Height, _
                                     TransformMatrix_xSrc, TransformMatrix_ySrc)

        If canContinue Then
            ' Each axis gets its own wave mode, frequency and amplitude. As with the shear setup,
            ' HighQuality only reaches the renderer.
            lTransformation.SetMatrixTransformWaveFlag(l_Bmp_Width, l_Bmp_Height, l_Bmp_Width, l_Bmp_Height, _
                                                       TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                                       WaveModeX, WaveModeY, _
                                                       WaveFreqX, WaveAmplitudeX, _
                                                       WaveFreqY, WaveAmplitudeY, _
                                                       ResizeFactor)

            '----------------------------------
            'RENDER MatrixTransform On BITMAP
            '----------------------------------
            RenderTransformMatrix(l_Bmp, _
                                  TransformMatrix_xSrc, TransformMatrix_ySrc, _
                                  l_Msk, Msk_X, Msk_Y, _
                                  BlendMode, Opacity, _
                                  AsbZoom, HighQuality)
        End If

        '-----
        'Release / destroy buffer
        '-----
        lTransformation = Nothing

        Return ProcLut
    End Function

#End Region

#Region "RenderLayer"

    ''' <summary>
    ''' Draws l_OverlayImage onto l_Bmp at (l_Overlay_X, l_Overlay_Y) through the overlay's own
    ''' mask. It can additionally be confined by a second mask, l_Msk, with its own offset.
    ''' </summary>
    Public Function ApplyImageOverlay(ByRef l_Bmp As Bitmap, _
                                  ByRef l_OverlayImage As Bitmap, _
                                  ByRef l_OverlayImageMSK As Bitmap, _
                                  ByVal l_Overlay_X As Int32, _
                                  ByVal l_Overlay_Y As Int32, _
                                  Optional ByRef l_Msk As Bitmap = Nothing, _
                                  Optional ByVal Msk_X As Long = 0, _
                                  Optional ByVal Msk_Y As Long = 0, _
                                  Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                  Optional ByVal Opacity As Long = 255, _
                                  Optional ByVal AsbZoom As Int32 = 1) As RGBLut
        '-----
        'Create Bitmap Buffer (for operation source buffer)
        '-----
        Dim ProcLut As RGBLut = Nothing

        Dim ClsBlt As New BelviVex.ClassBitmapFunctions1

        '-----
        'CREATE OVERLAY MSK
        '-----
        If l_OverlayImageMSK Is Nothing Then
            ' When no overlay mask is supplied, a white one is made at the size of l_Bmp rather
            ' than the overlay. It is returned to the caller through the ByRef parameter, so later
            ' calls reuse it.
            l_OverlayImageMSK = New Bitmap(l_Bmp.Width, l_Bmp.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            ' An opaque white fill gives every overlay pixel the same weight in the blit.
            ClsBmp(l_OverlayImageMSK, Color.FromArgb(255, 255, 255, 255))
        End If

        '-----
        'APPLY PROCESSING
        '-----
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'Request effect fast in place

            '-----
            'PROCESS
            ' .. renderize on image
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_OverlayImage, l_OverlayImageMSK, _
                                              l_Overlay_X, l_Overlay_Y, _
                                              l_OverlayImage.Width, l_OverlayImage.Height, _
                                              0, 0, _
                                              0, 0, _
                                              GET_BlendModePOS24_API_VALUE(BlendMode), _
                                              0, _
                                              0, _
                                              Opacity, _
                                              0)
        Else
            'Request operation to alternative buffer before apply image

            'create buffer
            '-----
            Dim TmpLay As Bitmap = l_Bmp.Clone

            '-----
            'PROCESS
            ' .. renderize on alternative bitmap buffer before apply alpha fusion
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(TmpLay, TmpLay, l_OverlayImage, l_OverlayImageMSK, _
                                              l_Overlay_X, l_Overlay_Y, _
                                              l_OverlayImage.Width, l_OverlayImage.Height, _
                                              0, 0, _
                                              0, 0, _
                                              GET_BlendModePOS24_API_VALUE(BlendMode), _
                                              0, _
                                              0, _
                                              Opacity, _
                                              0)

            '-----
            'CREATE TEMP LAYER
            '-----
            If l_Msk Is Nothing Then
                ' At this point the overlay has already been composited into the clone TmpLay
                ' using the requested BlendMode and Opacity. The mask below only decides where
                ' that composite replaces l_Bmp.
                l_Msk = New Bitmap(TmpLay.Width, TmpLay.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                ' The white default mask matches TmpLay, which is the full image size, and it is
                ' handed back through the ByRef l_Msk.
                ClsBmp(l_Msk, Color.White)
            End If

            ' Uses the same offset split as RenderTransformMatrix: a negative offset moves into
            ' Msk_TmpX or Msk_TmpY and the original becomes 0. For example, Msk_Y = -8 gives
            ' Msk_TmpY = 8 and Msk_Y = 0.
            Dim Msk_TmpX As Long = 0
            Dim Msk_TmpY As Long = 0

            'offset
            If Msk_X < 0 Then
                Msk_TmpX = Math.Abs(Msk_X)
                Msk_X = 0
            End If

            ' The final blit uses normal blend at 255 because BlendMode and Opacity were already
            ' applied when the overlay went into TmpLay. Applying them again would compound the
            ' effect.
            If Msk_Y < 0 Then
                Msk_TmpY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If

            '-----
            'BLEND / put image
            '-----
            ClsBlt.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, TmpLay, l_Msk, _
                                              Msk_TmpX, Msk_TmpY, _
                                              TmpLay.Width, TmpLay.Height, _
                                              Msk_TmpX, Msk_TmpY, _
                                              Msk_X, Msk_Y, _
                                              GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Normal), _
                                              0, _
                                              0, _
                                              255, _
                                              0)

            '-----
            'Release / destroy buffer
            '-----
            TmpLay.Dispose()
            TmpLay = Nothing

        End If

        '-----
        'Release / destroy buffer
        '-----
        ClsBlt = Nothing

        '-----
        'Return value
        '-----
        Return ProcLut
    End Function

#End Region

End Module
