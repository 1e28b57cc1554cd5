' Tone, colour-table, curves, convolution and blur effects applied in place to GDI+ bitmaps, all
' sharing one compositing pattern. When there is no mask, the blend mode is normal and opacity is
' 255, the effect runs straight on the bitmap. Otherwise the area under the mask is copied into a
' temporary bitmap, processed there, and written back through PosAlphaMaskBlt24_WithZoom with the
' mask, the translated blend mode and the opacity. Metalize, duotone and sepia build three
' 256-entry byte tables and hand them to ApplyRGBLutToBitmap. The sharpen routine builds a kernel
' and delegates to ApplyFilterToBitmap.
Option Strict Off
Option Explicit On

Imports BelviVex
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports TelviNix.MdlIpShared
Imports TelviNix.MdlMain
Imports TelviNix.MdlObj

Partial Public Module MdlBitmapFunctions
    
    ''' <summary>
    ''' Fades the image towards a grey version of itself: a copy is greyscaled, optionally
    ''' posterized and contrast-adjusted, then overlaid on the original at EffectLevel strength. The
    ''' default level of 128 gives a partial fade.
    ''' </summary>
    Public Function ApplyFadeToGray(ByRef l_Bmp As Bitmap, _
                            Optional ByVal EffectLevel As Integer = 128, _
                            Optional ByVal EffectIntensity As Integer = 50, _
                            Optional ByVal EffectTH As Integer = 8, _
                            Optional ByRef l_Msk As Bitmap = Nothing, _
                            Optional ByVal Msk_X As Long = 0, _
                            Optional ByVal Msk_Y As Long = 0, _
                            Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                            Optional ByVal Opacity As Long = 255, _
                            Optional ByVal AsbZoom As Integer = 1) As RGBLut
    
    ' Supplies PosAlphaMaskBlt24_WithZoom for the masked branch; the fast branch never uses it.
    Dim pos_function As New ClassBitmapFunctions1

    
    ' Clamps every user value before use; EffectTH is held to 1–8, and 8 means no posterizing at
    ' all.
    EffectLevel = LimitValue(EffectLevel, 0, 255)
    EffectIntensity = LimitValue(EffectIntensity, 0, 100)
    EffectTH = LimitValue(EffectTH, 1, 8)
    
    ' Fast path: with no mask, normal blending and full opacity, the result can be written over
    ' l_Bmp directly without a separate composite step.
    If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
    
        Dim l_Tmp_bmp As Bitmap
        
        ' Works on a clone, so the original pixels survive to be the base of the overlay below.
        l_Tmp_bmp = l_Bmp.Clone
                 
        ApplyGrayscale(l_Tmp_bmp, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        If EffectTH < 8 Then ApplyPosterize(l_Tmp_bmp, EffectTH, EffectTH, EffectTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        
        ' Re-centres intensity so 50 is neutral; e.g. 70 becomes 20 and gives brightness -20 with
        ' contrast +20, while 50 becomes 0 and skips the adjustment.
        EffectIntensity = EffectIntensity - 50
        If EffectIntensity <> 0 Then ApplyBrightnessContrast(l_Tmp_bmp, -EffectIntensity, EffectIntensity, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                 
        ' EffectLevel is passed in the opacity slot of the overlay, so it decides how much of the
        ' grey copy shows over the colour image.
        ApplyImageOverlay(l_Bmp, l_Tmp_bmp, Nothing, 0, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, EffectLevel, 1)
        l_Tmp_bmp.Dispose()
        
    Else
    
        'BLIT BASED EFFECT
        Dim Msk_X1 As Long, Msk_Y1 As Long, l_tmp_bmp As Bitmap
        Dim gr1 As Graphics
        Msk_X1 = 0
        Msk_Y1 = 0
        
        ' Without a mask, a white mask the size of the image is created; because l_Msk is ByRef,
        ' the caller's variable now holds this new bitmap.
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If
        
        ' The working bitmap takes the mask's size and the image's pixel format, so the effect is
        ' computed only over the masked area.
        l_tmp_bmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        gr1 = Graphics.FromImage(l_tmp_bmp)
        
        ' The source rectangle starts at the negated mask offset, and the same negated values are
        ' passed to the blit below, so the copy and the composite line up.
        Msk_X1 = -Msk_X
        Msk_Y1 = -Msk_Y
        
        ' Copies the image region lying under the mask into the working bitmap at a 1:1 pixel
        ' scale.
        gr1.DrawImage(l_Bmp, New Rectangle(0, 0, l_tmp_bmp.Width, l_tmp_bmp.Height), New Rectangle(Msk_X1, Msk_Y1, _
                    l_tmp_bmp.Width, l_tmp_bmp.Height), GraphicsUnit.Pixel)
        gr1.Dispose()
    
    'EFFECT AND APPLY
        Dim l_tmp_bmp2 As Bitmap
        ' Same grey/posterize/contrast chain as the fast path, run on a clone of the cut-out
        ' region.
        l_tmp_bmp2 = l_tmp_bmp.Clone
        
        ApplyGrayscale(l_tmp_bmp2, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        If EffectTH < 8 Then ApplyPosterize(l_tmp_bmp2, EffectTH, EffectTH, EffectTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        
        EffectIntensity = EffectIntensity - 50
        If EffectIntensity <> 0 Then ApplyBrightnessContrast(l_tmp_bmp2, -EffectIntensity, EffectIntensity, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        
        
        ' The fade is completed inside the working bitmap first, so the final blit only handles
        ' mask, blend mode and opacity.
        ApplyImageOverlay(l_tmp_bmp, l_tmp_bmp2, Nothing, 0, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, EffectLevel, 1)
        l_tmp_bmp2.Dispose()
        ' Composites the processed region back into l_Bmp through the mask at the negated offset,
        ' mapping the blend mode via GET_BlendModePOS24_API_VALUE.
        pos_function.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_tmp_bmp, l_Msk, Msk_X1, Msk_Y1, l_tmp_bmp.Width, l_tmp_bmp.Height, _
                                            0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
                                            
        l_tmp_bmp.Dispose()
        l_tmp_bmp = Nothing
    
    End If
    
    pos_function = Nothing
    
End Function


''' <summary>
''' Builds a folded tone curve per channel for a metallic look, then applies it through
''' ApplyRGBLutToBitmap along with BlurLevel.
''' </summary>
Function ApplyMetalize(ByRef l_Pic As Bitmap, Optional ByVal RVal As Integer = 255, Optional ByVal GVal As Integer = 0, Optional ByVal BVal As Integer = 0, Optional ByVal BlurLevel As Integer = 10, Optional ByVal STh As Integer = 128, Optional ByVal InvertEffect As Boolean = False, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
Dim Rlut(0 To 255) As Byte, Glut(0 To 255) As Byte, Blut(0 To 255) As Byte
Dim q As Integer
Dim R_float As Double, G_float As Double, B_float As Double
Dim Rmlt As Double, Gmlt As Double, Bmlt As Double

STh = LimitValue(STh, 0, 255)

RVal = LimitValue(RVal, 0, 255)
GVal = LimitValue(GVal, 0, 255)
BVal = LimitValue(BVal, 0, 255)

' Non-inverted: values below STh pass through and the rest are mirrored, so with STh 128, 100
' stays 100 and 200 becomes 55. Inverted mirrors values at or below STh instead.
For q = 0 To 255
    If InvertEffect = True Then
        If q > STh Then
            Rlut(q) = q
        Else
            Rlut(q) = 255 - q
        End If
        If q > STh Then
            Glut(q) = q
        Else
            Glut(q) = 255 - q
        End If
        If q > STh Then
            Blut(q) = q
        Else
            Blut(q) = 255 - q
        End If
    Else
    
        If q < STh Then
            Rlut(q) = q
        Else
            Rlut(q) = 255 - q
        End If
        If q < STh Then
            Glut(q) = q
        Else
            Glut(q) = 255 - q
        End If
        If q < STh Then
            Blut(q) = q
        Else
            Blut(q) = 255 - q
        End If
    
    End If
    
Next

For q = 0 To 255
' Scales each entry by (1 + channel/255); e.g. RVal 255 doubles 100 to 200, and 0 leaves it
' unchanged.
R_float = Rlut(q) + (RVal * Rlut(q)) / 255
G_float = Glut(q) + (GVal * Glut(q)) / 255
B_float = Blut(q) + (BVal * Blut(q)) / 255

' Results above 255 clamp to 255; storing the Double into a Byte rounds to the nearest whole
' value.
If R_float >= 0 And R_float <= 255 Then
    Rlut(q) = R_float
Else
    If R_float < 0 Then Rlut(q) = 0
    If R_float > 255 Then Rlut(q) = 255
End If

If G_float >= 0 And G_float <= 255 Then
    Glut(q) = G_float
Else
    If G_float < 0 Then Glut(q) = 0
    If G_float > 255 Then Glut(q) = 255
End If

If B_float >= 0 And B_float <= 255 Then
    Blut(q) = B_float
Else
    If B_float < 0 Then Blut(q) = 0
    If B_float > 255 Then Blut(q) = 255
End If

' Folds the upper half back down so every table stays within 0–127; e.g. 200 becomes 55.
If Rlut(q) > 127 Then
    Rlut(q) = 255 - Rlut(q)
End If
If Glut(q) > 127 Then
    Glut(q) = 255 - Glut(q)
End If
If Blut(q) > 127 Then
    Blut(q) = 255 - Blut(q)
End If
    
Next
    
    
' The tables, mask settings and BlurLevel all go to ApplyRGBLutToBitmap, whose result becomes this
' function's return value.
ApplyMetalize = ApplyRGBLutToBitmap(l_Pic, Rlut, Glut, Blut, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, BlurLevel, 0, 0, 0, 0, 0, 0, 0)


End Function


''' <summary>
''' Makes a single tint from one colour: the intensity shift and contrast produce one tone table,
''' and each channel is then pushed towards RVal, GVal and BVal. Sat and Lum are handed on to
''' ApplyRGBLutToBitmap.
''' </summary>
Function ApplyDuotone(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByVal Intensity As Integer = 0, Optional ByVal Sat As Integer = 30, Optional ByVal Lum As Integer = 30, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
Dim lut(0 To 255) As Byte, BlutR(0 To 255) As Byte, BlutG(0 To 255) As Byte, BlutB(0 To 255) As Byte
Dim lDef As Integer
Dim lPlus As Integer
Dim lMinus As Integer
Dim R_float As Double, G_float As Double, B_float As Double
Dim i2 As Integer
Dim q As Integer
Dim l_lut_tmp As Integer

Dim Rmlt As Double, Gmlt As Double, Bmlt As Double

RVal = LimitValue(RVal, 0, 255)
GVal = LimitValue(GVal, 0, 255)
BVal = LimitValue(BVal, 0, 255)

lDef = 50
' Intensity is clamped to ±255 and used twice: negated as a brightness offset, and as a contrast
' amount measured against lDef (50).
lPlus = -LimitValue(Intensity, -255, 255)
lMinus = LimitValue(Intensity, -255, 255)


    'adjust intensity for Desaturate selection
    For q = 0 To 255
       ' First pass lowers brightness by Intensity; e.g. Intensity 50 maps 178 to 128, with
       ' results clamped to 0–255.
       l_lut_tmp = q + lPlus
       If l_lut_tmp >= 0 And l_lut_tmp <= 255 Then
            lut(q) = l_lut_tmp
        Else
            If l_lut_tmp < 0 Then lut(q) = 0
            If l_lut_tmp > 255 Then lut(q) = 255
        End If
    Next


    For q = 0 To 255
        ' Positive values stretch around 128 by Intensity/50 + 1, so with 50 the shifted 178
        ' becomes 228. Negative values divide by the same factor, and 0 leaves the table
        ' unchanged.
        If lMinus >= 0 Then l_lut_tmp = ((lut(q) - 128) * (lMinus / lDef + 1) + 128)
        If lMinus < 0 Then l_lut_tmp = ((lut(q) - 128) / (Math.Abs(lMinus) / lDef + 1) + 128)
       
       If l_lut_tmp >= 0 And l_lut_tmp <= 255 Then
            lut(q) = l_lut_tmp
        Else
            If l_lut_tmp < 0 Then lut(q) = 0
            If l_lut_tmp > 255 Then lut(q) = 255
        End If
    Next

    For q = 0 To 255

        ' A channel value of 127 is neutral; for an entry of 100, a value of 255 gives about 150
        ' and 0 gives about 50, clamped into a Byte.
        R_float = lut(q) + ((RVal - 127) * lut(q)) / 255
        G_float = lut(q) + ((GVal - 127) * lut(q)) / 255
        B_float = lut(q) + ((BVal - 127) * lut(q)) / 255

        If R_float >= 0 And R_float <= 255 Then
            BlutR(q) = R_float
        Else
            If R_float < 0 Then BlutR(q) = 0
            If R_float > 255 Then BlutR(q) = 255
        End If

        If G_float >= 0 And G_float <= 255 Then
            BlutG(q) = G_float
        Else
            If G_float < 0 Then BlutG(q) = 0
            If G_float > 255 Then BlutG(q) = 255
        End If

        If B_float >= 0 And B_float <= 255 Then
            BlutB(q) = B_float
        Else
            If B_float < 0 Then BlutB(q) = 0
            If B_float > 255 Then BlutB(q) = 255
        End If

    Next

    ' Passes Sat and Lum in the last two argument positions; the other effects here pass 0 in
    ' those positions.
    ApplyDuotone = ApplyRGBLutToBitmap(l_Pic, BlutR, BlutG, BlutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, 0, 0, 0, 0, 0, 0, Sat, Lum)

End Function


''' <summary>
''' Builds a sepia table set: red keeps the tone, green and blue are cut in proportion to Level (and
''' Tint for blue), and an optional contrast stretch follows.
''' </summary>
Function ApplySepia(ByRef l_Pic As Bitmap, ByVal Tint As Single, ByVal Level As Single, ByVal lContrast As Single, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

Dim lDef As Integer
Dim q As Integer

Dim R_float As Double, G_float As Double, B_float As Double
Dim l_Color As Double
Dim lut(0 To 255) As Byte, BlutR(0 To 255) As Byte, BlutG(0 To 255) As Byte, BlutB(0 To 255) As Byte

lDef = 50

    'sepia effect
    For q = 0 To 255

       ' Red is the identity table; its range check can never trigger in this loop and only
       ' matters after contrast.
       l_Color = q
       ' Sepia Color
       G_float = q - (CLng(Level) * q) / 255
       ' CLng rounds Level and Level*Tint/10 to whole numbers first. With Level 50 and Tint 20, q
       ' 200 gives green about 161 and blue about 122. A Level above 255 drives values negative,
       ' and they clamp to 0.
       B_float = q - (CLng(Level * (Tint / 10)) * q) / 255
        
       
       If l_Color >= 0 And l_Color <= 255 Then
            lut(q) = l_Color
        Else
            If l_Color < 0 Then lut(q) = 0
            If l_Color > 255 Then lut(q) = 255
        End If

        If G_float >= 0 And G_float <= 255 Then
            BlutG(q) = G_float
        Else
            If G_float < 0 Then BlutG(q) = 0
            If G_float > 255 Then BlutG(q) = 255
        End If

        If B_float >= 0 And B_float <= 255 Then
            BlutB(q) = B_float
        Else
            If B_float < 0 Then BlutB(q) = 0
            If B_float > 255 Then BlutB(q) = 255
        End If

    Next

    ' Contrast uses the same 128-centred stretch as ApplyDuotone with lDef 50; a value of 0 skips
    ' the pass entirely.
    If lContrast <> 0 Then
        'adjust contrast for Desaturate selection
        For q = 0 To 255
           If lContrast >= 0 Then
                l_Color = ((lut(q) - 128) * ((lContrast / lDef) + 1) + 128)
                G_float = ((BlutG(q) - 128) * ((lContrast / lDef) + 1) + 128)
                B_float = ((BlutB(q) - 128) * ((lContrast / lDef) + 1) + 128)
            End If
           If lContrast < 0 Then
                l_Color = ((lut(q) - 128) / ((Math.Abs(lContrast) / lDef) + 1) + 128)
                G_float = ((BlutG(q) - 128) / ((Math.Abs(lContrast) / lDef) + 1) + 128)
                B_float = ((BlutB(q) - 128) / ((Math.Abs(lContrast) / lDef) + 1) + 128)
            End If
            
            If l_Color >= 0 And l_Color <= 255 Then
                lut(q) = l_Color
            Else
                If l_Color < 0 Then lut(q) = 0
                If l_Color > 255 Then lut(q) = 255
            End If

            If G_float >= 0 And G_float <= 255 Then
                BlutG(q) = G_float
            Else
                If G_float < 0 Then BlutG(q) = 0
                If G_float > 255 Then BlutG(q) = 255
            End If

            If B_float >= 0 And B_float <= 255 Then
                BlutB(q) = B_float
            Else
                If B_float < 0 Then BlutB(q) = 0
                If B_float > 255 Then BlutB(q) = 255
            End If

        Next
    End If

    ' The red table is passed as lut, so red only changes when contrast is applied.
    ApplySepia = ApplyRGBLutToBitmap(l_Pic, lut, BlutG, BlutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, 0, 0, 0, 0, 0, 0, 0, 0)

End Function

''' <summary>
''' Runs a curves set over the image, either directly or on a masked cut-out that is composited back
''' the same way as the other effects.
''' </summary>
Function Apply_ClsPPPCurvesSetFilter_ToImage(ByRef l_Bmp As Bitmap, ByRef l_CurvesSetClass As ClsPPPCurvesSet, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut
    Dim pos_function As New ClassBitmapFunctions1

    
    ' Fast path renders the curves straight into l_Bmp with RenderAlways.
    If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
        
        l_CurvesSetClass.RenderSet(l_Bmp, Nothing, CurveRenderMode.RenderAlways)
        
    Else
        'BLIT BASED EFFECT
        Dim Msk_X1 As Long, Msk_Y1 As Long, l_tmp_bmp As Bitmap
        Dim gr1 As Graphics
        Msk_X1 = 0
        Msk_Y1 = 0
        
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If
        
        l_tmp_bmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        gr1 = Graphics.FromImage(l_tmp_bmp)
        
        Msk_X1 = -Msk_X
        Msk_Y1 = -Msk_Y
        
        gr1.DrawImage(l_Bmp, New Rectangle(0, 0, l_tmp_bmp.Width, l_tmp_bmp.Height), New Rectangle(Msk_X1, Msk_Y1, _
        l_tmp_bmp.Width, l_tmp_bmp.Height), GraphicsUnit.Pixel)
        
        gr1.Dispose()
        ' In the masked branch the curves render into the cut-out, and the blit then merges it
        ' through the mask.
        l_CurvesSetClass.RenderSet(l_tmp_bmp, Nothing, CurveRenderMode.RenderAlways)
        
        pos_function.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_tmp_bmp, l_Msk, Msk_X1, Msk_Y1, l_tmp_bmp.Width, l_tmp_bmp.Height, _
                                            0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
    
        l_tmp_bmp.Dispose()
        l_tmp_bmp = Nothing
    End If
    
    pos_function = Nothing
    
End Function

''' <summary>
''' Applies an fw×fh convolution matrix with factor k and bias through AppalyFilter, reading from
''' one bitmap and writing to another.
''' </summary>
Function ApplyFilterToBitmap(ByRef l_Bmp As Bitmap, ByVal fw As Integer, ByVal fh As Integer, _
ByRef fmatrix() As Single, ByVal k As Single, ByVal bias As Single, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

    Dim pos_function As New ClassBitmapFunctions1

      
    Dim l_fMatrix_32Ptr As IntPtr
    ' Pins fmatrix so the address from UnsafeAddrOfPinnedArrayElement stays valid while
    ' AppalyFilter reads it; the handle is released only after both branches finish.
    Dim hMatrix As GCHandle = GCHandle.Alloc(fmatrix, GCHandleType.Pinned)
    l_fMatrix_32Ptr = Marshal.UnsafeAddrOfPinnedArrayElement(fmatrix, 0)
    
    If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
    
        ' The clone is the destination and l_Bmp is the source, so the filter reads pixels that
        ' are not being overwritten.
        Dim t1 As Bitmap = l_Bmp.Clone
        pos_function.AppalyFilter(l_Bmp, t1, fw, fh, l_fMatrix_32Ptr, k, bias)
        ' Because l_Bmp is ByRef, the caller's variable now refers to the filtered clone rather
        ' than the bitmap it passed in.
        l_Bmp = t1
    
    Else
    
        'BLIT BASED EFFECT
        Dim Msk_X1 As Long, Msk_Y1 As Long, l_tmp_bmp As Bitmap
        Dim gr1 As Graphics
        Msk_X1 = 0
        Msk_Y1 = 0
        
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If
        
        l_tmp_bmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        gr1 = Graphics.FromImage(l_tmp_bmp)
        
        Msk_X1 = -Msk_X
        Msk_Y1 = -Msk_Y
        
        gr1.DrawImage(l_Bmp, New Rectangle(0, 0, l_tmp_bmp.Width, l_tmp_bmp.Height), New Rectangle(Msk_X1, Msk_Y1, _
        l_tmp_bmp.Width, l_tmp_bmp.Height), GraphicsUnit.Pixel)
        
        'EFFECT
        
        gr1.Dispose()
        ' Filters from an unchanged copy into l_tmp_bmp, so every neighbour read comes from the
        ' pre-filter pixels.
        Dim l_src_bmp As Bitmap = l_tmp_bmp.Clone
        pos_function.AppalyFilter(l_src_bmp, l_tmp_bmp, fw, fh, l_fMatrix_32Ptr, k, bias)
        l_src_bmp.Dispose()
        pos_function.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_tmp_bmp, l_Msk, Msk_X1, Msk_Y1, l_tmp_bmp.Width, l_tmp_bmp.Height, _
                                            0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
    
        l_tmp_bmp.Dispose()
        l_tmp_bmp = Nothing
    
    End If

    ' Must run after the last AppalyFilter call; freeing the handle earlier would let the pointer
    ' go stale.
    hMatrix.Free()
    pos_function = Nothing
    
End Function

''' <summary>
''' Box-style blur through BlurNormalFast, with the usual fast path or masked cut-out and composite.
''' </summary>
Public Function ApplyRasterBlur(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

    Dim pos_function As New ClassBitmapFunctions1
    
    ' The level is held to 1–1000, then raised by 2 before use, so the smallest request becomes 3.
    If BlurLevel < 1 Then BlurLevel = 1
    If BlurLevel > 1000 Then BlurLevel = 1000
    
    
    If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
    
        ' Blurs every channel of l_Bmp in place.
        Call BlurNormalFast(l_Bmp, BlurLevel + 2, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
    Else

        Dim Msk_X1 As Long, Msk_Y1 As Long, l_tmp_bmp As Bitmap
        Dim gr1 As Graphics
        Msk_X1 = 0
        Msk_Y1 = 0

        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If

        l_tmp_bmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        gr1 = Graphics.FromImage(l_tmp_bmp)

        Msk_X1 = -Msk_X
        Msk_Y1 = -Msk_Y

        gr1.DrawImage(l_Bmp, New Rectangle(0, 0, l_tmp_bmp.Width, l_tmp_bmp.Height), New Rectangle(Msk_X1, Msk_Y1, _
        l_tmp_bmp.Width, l_tmp_bmp.Height), GraphicsUnit.Pixel)

        gr1.Dispose()
        Call BlurNormalFast(l_tmp_bmp, BlurLevel + 2, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

        pos_function.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_tmp_bmp, l_Msk, Msk_X1, Msk_Y1, l_tmp_bmp.Width, _
        l_tmp_bmp.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

        l_tmp_bmp.Dispose()
        l_tmp_bmp = Nothing

    End If

    pos_function = Nothing

End Function

''' <summary>
''' Gaussian version of ApplyRasterBlur with the same clamping and compositing; BlurGaussianFast
''' takes the level before the bitmap.
''' </summary>
Public Function ApplyRasterGaussian(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

    Dim pos_function As New ClassBitmapFunctions1
    
    If BlurLevel < 1 Then BlurLevel = 1
    If BlurLevel > 1000 Then BlurLevel = 1000
    
    
    If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
    
        ' As with the box blur, the value passed is the clamped level plus 2.
        Call BlurGaussianFast(BlurLevel + 2, l_Bmp, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
    Else

        Dim Msk_X1 As Long, Msk_Y1 As Long, l_tmp_bmp As Bitmap
        Dim gr1 As Graphics
        Msk_X1 = 0
        Msk_Y1 = 0

        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If

        l_tmp_bmp = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        gr1 = Graphics.FromImage(l_tmp_bmp)

        Msk_X1 = -Msk_X
        Msk_Y1 = -Msk_Y

        gr1.DrawImage(l_Bmp, New Rectangle(0, 0, l_tmp_bmp.Width, l_tmp_bmp.Height), New Rectangle(Msk_X1, Msk_Y1, _
        l_tmp_bmp.Width, l_tmp_bmp.Height), GraphicsUnit.Pixel)

        gr1.Dispose()
        Call BlurGaussianFast(BlurLevel + 2, l_tmp_bmp, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

        pos_function.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_tmp_bmp, l_Msk, Msk_X1, Msk_Y1, l_tmp_bmp.Width, _
        l_tmp_bmp.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

        l_tmp_bmp.Dispose()
        l_tmp_bmp = Nothing

    End If

    pos_function = Nothing

End Function

''' <summary>
''' Builds a 5×5 sharpening kernel from Level and runs it through ApplyFilterToBitmap.
''' </summary>
Function ApplyRasterSharp_Standard_OLDVB6(ByRef l_Bmp As Bitmap, ByVal Level As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

Dim k1 As Single, k2 As Single
Dim b As Single
Dim fmatrix() As Single
 
If Level < 1 Then Level = 1
If Level > 100 Then Level = 100

    ' Level runs 1–100, so k1 runs from 99.22 down to 22. k2 is the kernel's sum: the centre k1
    ' plus twenty -1 entries and four zero corners. For example, Level 100 gives k1 22 and k2 2.
    k1 = (100 - (0.78 * Level))
    k2 = k1 - 20
    
    Dim sStr As String
    ' Written as text row by row: zero corners, -1 elsewhere, and k1 in the centre of the middle
    ' row.
    sStr = "0,-1,-1,-1,0,"
    sStr = sStr & "-1,-1,-1,-1,-1,"
    ' Formatting and parsing both use InvariantCulture, so a decimal k1 such as 99.22 keeps its
    ' point rather than a locale comma that Split would break apart.
    sStr = sStr & "-1,-1," & k1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",-1,-1,"
    sStr = sStr & "-1,-1,-1,-1,-1,"
    sStr = sStr & "0,-1,-1,-1,0"

    Dim tmpArr() As String, sm As Integer
    tmpArr = Split(sStr, ",")
    For sm = 0 To UBound(tmpArr)
        ReDim Preserve fmatrix(sm)
        ' Grows the array one slot per entry, ending with 25 values in row-major order.
        fmatrix(sm) = Single.Parse(tmpArr(sm), System.Globalization.CultureInfo.InvariantCulture)

    Next

    ' b is never assigned, so the bias passed is 0; k2 goes in as the factor and the mask settings
    ' pass through unchanged.
    ApplyFilterToBitmap(l_Bmp, 5, 5, fmatrix, k2, b, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
End Function

End Module
