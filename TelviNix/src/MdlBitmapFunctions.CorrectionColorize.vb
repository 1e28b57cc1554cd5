' Builds 256-entry per-channel lookup tables for tonal corrections and colour effects, and hands
' each one to ApplyRGBLutToBitmap, which modifies the passed bitmap. Every public routine forwards
' the same mask, mask offset, blend mode, opacity and zoom arguments unchanged. The Function
' variants return whatever RGBLut ApplyRGBLutToBitmap returns, while the Sub variants discard it.
' Some routines build on others: ApplyColdWarm calls ApplyRGB, ApplyAutoWhiteBalance calls
' ApplyManualWhiteBalance, and ApplyAutoCorrectDarkPicture applies two tables one after the other.
' Table entries are computed in Double or integer arithmetic and clamped to 0..255 before they are
' stored as Byte, because CByte throws on out-of-range values.
Imports BelviVex.ClassBitmapFunctions.JpBitmap
Imports BelviVex.ClassBitmapFunctions1
Partial Public Module MdlBitmapFunctions

#Region "Image Correction"

    ''' <summary>
    ''' Fixed contrast stretch: inputs below 20 go to 0, inputs above 235 go to 255, and the range
    ''' in between is spread linearly over 0..255. The same table is used for all three channels.
    ''' </summary>
    Public Sub ApplyAutoContrast(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        Dim BottomLimit, TopLimit, i As Integer
        Dim RnR(255) As Byte

        ' Apply Lut
        BottomLimit = 20
        TopLimit = 235

        'set it all the bottomlimit to 0
        For i = 0 To BottomLimit - 1
            RnR(i) = 0
        Next

        'set it from the bottomlimit to toplimit
        For i = BottomLimit To TopLimit
            ' Storing the Double result in a Byte rounds it. For example, i=100 gives
            ' 80*(255/215)=94.88, which becomes 95; i=20 gives 0 and i=235 gives exactly 255.
            RnR(i) = ((i - BottomLimit) * (255 / (TopLimit - BottomLimit)))
        Next

        'set it from the toplimit to 255
        For i = (TopLimit + 1) To 255
            RnR(i) = 255
        Next

        ' The single table is passed as the red, green and blue table, so hue is left as it is.
        ApplyRGBLutToBitmap(l_Pic, RnR, RnR, RnR, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' Runs two lookup passes in order: a brightening curve that lifts shadows most, then a linear
    ''' stretch with a +15 offset. The second table works on the output of the first, and each pass
    ''' is blended with the same mask and opacity.
    ''' </summary>
    Public Sub ApplyAutoCorrectDarkPicture(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        Dim i, BottomLimit, TopLimit, Color As Integer
        Dim Value As Double
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte, RnR_O(255) As Byte

        'define the gamma dimming
        For i = 0 To 255
            ' The gain 1+4.5/(i/7+1) is 5.5 at black and falls toward 1 for bright inputs. For
            ' example, i=7 gives 3.25*7=22.75, stored as 23, and i=70 gives about 1.41*70=98.6,
            ' stored as 99. Results above 255 are capped.
            Value = (1 + (4.5 / ((i / 7) + 1))) * i

            If Value > 255 Then
                Value = 255
            End If

            RnR(i) = CByte(Value)
            RnR_G(i) = CByte(Value)
            RnR_C(i) = CByte(Value)
        Next

        'colour balancing
        BottomLimit = 0
        ' Inputs 0..190 are stretched over the full range and lifted by Color; everything above
        ' 190 maps to 255.
        TopLimit = 190
        Color = 15

        'set it all the bottomlimit to 0
        For i = 0 To BottomLimit - 1
            RnR_O(i) = 0
        Next

        'set it from the bottomlimit to toplimit
        For i = BottomLimit To TopLimit
            ' For example, i=0 gives 15, i=100 gives 134.2+15=149.2 (stored as 149), and i=190
            ' gives 270, which is capped at 255.
            Value = ((i - BottomLimit) * (255 / (TopLimit - BottomLimit))) + Color

            If Value > 255 Then Value = 255
            If Value < 0 Then Value = 0
            RnR_O(i) = CInt(Value)

        Next

        For i = TopLimit + 1 To 255
            RnR_O(i) = 255
        Next

        ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
        ' This pass must come after the gamma pass: it stretches the already brightened values,
        ' and swapping the order would give a different curve.
        ApplyRGBLutToBitmap(l_Pic, RnR_O, RnR_O, RnR_O, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' Asks ClassBitmapFunctions1 for a reference colour taken from the picture, then
    ''' white-balances against it. The RGBLut returned by ApplyManualWhiteBalance is not kept.
    ''' </summary>
    Public Sub ApplyAutoWhiteBalance(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)

        ' Autowhitebalance
        Dim lClr As Color
        With New BelviVex.ClassBitmapFunctions1
            ' GetAutoWhiteBalancePointRef returns an integer colour value, which Color.FromArgb
            ' turns back into a Color.
            lClr = Color.FromArgb(.GetAutoWhiteBalancePointRef(l_Pic, lClr))
        End With

        Call ApplyManualWhiteBalance(l_Pic, lClr, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    ''' <summary>
    ''' Scales each channel so that the matching component of lClr becomes 255. Inputs above that
    ''' component saturate.
    ''' </summary>
    Public Function ApplyManualWhiteBalance(ByRef l_Pic As Bitmap, ByVal lClr As Color, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte
        Dim xR, xG, xC As Double

        ' Set the new Lut
        For i = 0 To 255

            ' White Balancing
            xR = (CDbl(i) / CDbl(lClr.R)) * 255
            ' For example, with lClr.G=200, i=100 gives 127.5, which CByte rounds to 128, and
            ' i=200 gives 255. If a component is 0, the division yields Infinity (stored as 255)
            ' or, for i=0, NaN.
            xG = (CDbl(i) / CDbl(lClr.G)) * 255
            xC = (CDbl(i) / CDbl(lClr.B)) * 255

            ' A NaN fails every comparison here, so its table entry keeps its default value of 0.
            If xR >= 0 And xR <= 255 Then
                RnR(i) = CByte(xR)
            Else
                If xR < 0 Then RnR(i) = 0
                If xR > 255 Then RnR(i) = 255
            End If

            If xG >= 0 And xG <= 255 Then
                RnR_G(i) = CByte(xG)
            Else
                If xG < 0 Then RnR_G(i) = 0
                If xG > 255 Then RnR_G(i) = 255
            End If

            If xC >= 0 And xC <= 255 Then
                RnR_C(i) = CByte(xC)
            Else
                If xC < 0 Then RnR_C(i) = 0
                If xC > 255 Then RnR_C(i) = 255
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Multiplicative per-channel gain: each output is i*(1+V/255), with V bounded to -255..255.
    ''' V=0 is the identity and V=-255 turns the channel black.
    ''' </summary>
    Public Function ApplyRGB(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte
        Dim xR, xG, xC As Double

        ' Check Limits
        RVal = LimitValue(RVal, -255, 255)
        GVal = LimitValue(GVal, -255, 255)
        BVal = LimitValue(BVal, -255, 255)

        ' Set the new Lut
        For i = 0 To 255

            ' For example, RVal=51 and i=200 give 200+40=240. RVal=255 doubles the input, so every
            ' i from 128 upward saturates at 255.
            xR = i + ((RVal * i) / 255)
            xG = i + ((GVal * i) / 255)
            xC = i + ((BVal * i) / 255)

            If xR >= 0 And xR <= 255 Then
                RnR(i) = CByte(xR)
            Else
                If xR < 0 Then RnR(i) = 0
                If xR > 255 Then RnR(i) = 255
            End If

            If xG >= 0 And xG <= 255 Then
                RnR_G(i) = CByte(xG)
            Else
                If xG < 0 Then RnR_G(i) = 0
                If xG > 255 Then RnR_G(i) = 255
            End If

            If xC >= 0 And xC <= 255 Then
                RnR_C(i) = CByte(xC)
            Else
                If xC < 0 Then RnR_C(i) = 0
                If xC > 255 Then RnR_C(i) = 255
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Additive per-channel offset: each output is i+V, clamped, with V bounded to -255..255.
    ''' Unlike ApplyRGB, dark and bright inputs move by the same amount.
    ''' </summary>
    Public Function ApplyRGBabs(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte
        Dim xR, xG, xC As Double

        ' Check Limits
        RVal = LimitValue(RVal, -255, 255)
        GVal = LimitValue(GVal, -255, 255)
        BVal = LimitValue(BVal, -255, 255)

        ' Set the new Lut
        For i = 0 To 255

            ' For example, V=30 maps i=10 to 40 and i=240 to 270, which is capped at 255.
            xR = i + RVal
            xG = i + GVal
            xC = i + BVal

            If xR >= 0 And xR <= 255 Then
                RnR(i) = CByte(xR)
            Else
                If xR < 0 Then RnR(i) = 0
                If xR > 255 Then RnR(i) = 255
            End If

            If xG >= 0 And xG <= 255 Then
                RnR_G(i) = CByte(xG)
            Else
                If xG < 0 Then RnR_G(i) = 0
                If xG > 255 Then RnR_G(i) = 255
            End If

            If xC >= 0 And xC <= 255 Then
                RnR_C(i) = CByte(xC)
            Else
                If xC < 0 Then RnR_C(i) = 0
                If xC > 255 Then RnR_C(i) = 255
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Temperature shift through ApplyRGB: red gets +CWLevel and blue gets -CWLevel, so positive
    ''' levels warm the image and negative levels cool it. Green is left unchanged.
    ''' </summary>
    Public Function ApplyColdWarm(ByRef l_Pic As Bitmap, ByVal CWLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        ' Check Limits
        CWLevel = LimitValue(CWLevel, -100, 100)
        ' For example, level 50 and i=100 give red 119.6, stored as 120, and blue 80.4, stored as
        ' 80.
        Return ApplyRGB(l_Pic, CWLevel, 0, -CWLevel, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Logarithmic brightening curve Factor*ln(i/Streach+1), the same for all channels, with Factor
    ''' bounded to 0..100 and Streach to 1..16. Factor 0 makes every entry 0.
    ''' </summary>
    Public Function ApplyLogStretch(ByRef l_Pic As Bitmap, ByVal Factor As Integer, ByVal Streach As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        ' Temp is a Long, so the Double result is rounded when it is stored. For example, Factor
        ' 46 and Streach 1 give 46*ln(256)=255.07 at i=255, stored as 255.
        Dim Temp As Long
        Dim RnR(255) As Byte

        ' Check Limits
        Factor = LimitValue(Factor, 0, 100)
        Streach = LimitValue(Streach, 1, 16)

        ' Set the new Lut
        For i = 0 To 255

            ' Work out the value
            Temp = Factor * Math.Log(((i / Streach) + 1))

            ' New value
            If Temp >= 0 And Temp <= 255 Then
                RnR(i) = CByte(Temp)
            Else
                If Temp < 0 Then RnR(i) = 0
                If Temp > 255 Then RnR(i) = 255
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR, RnR, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Exponential darkening curve Streach*(e^(i*Factor)-1), the same for all channels. Factor is
    ''' bounded to 10..35 and then divided by 1000.
    ''' </summary>
    Public Function ApplyExpStretch(ByRef l_Pic As Bitmap, ByVal Factor As Double, ByVal Streach As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim Temp As Long
        Dim RnR(255) As Byte

        ' Check Limits
        Factor = LimitValue(Factor, 10, 35)
        Streach = LimitValue(Streach, 1, 16)
        ' After this, Factor lies between 0.01 and 0.035. For example, Factor 20 and Streach 1
        ' give e^5.1-1=163.02 at i=255, stored as 163, and e^2-1=6.39 at i=100, stored as 6.
        Factor = Factor / 1000

        ' Set the new Lut
        For i = 0 To 255

            ' Work out the value
            Temp = Streach * ((Math.E ^ (i * Factor)) - 1)

            ' New value
            If Temp >= 0 And Temp <= 255 Then
                RnR(i) = CByte(Temp)
            Else
                If Temp < 0 Then RnR(i) = 0
                If Temp > 255 Then RnR(i) = 255
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR, RnR, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Per-channel gamma curve. The gamma arguments are bounded to 1..50 and divided by 10, so 10
    ''' is the identity, values above 10 brighten and values below 10 darken.
    ''' </summary>
    Public Function ApplyGamma(ByRef l_Pic As Bitmap, ByVal gammaRVal As Double, ByVal gammaGVal As Double, ByVal gammaBVal As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte

        'Limits.
        gammaRVal = LimitValue(gammaRVal, 1, 50)
        gammaGVal = LimitValue(gammaGVal, 1, 50)
        gammaBVal = LimitValue(gammaBVal, 1, 50)

        'Gamma Values.
        Dim fR As Double = (255.0 / (255.0 ^ (1.0 / (gammaRVal / 10))))
        Dim fG As Double = (255.0 / (255.0 ^ (1.0 / (gammaGVal / 10))))
        Dim fC As Double = (255.0 / (255.0 ^ (1.0 / (gammaBVal / 10))))

        'Create Lut
        For i As Integer = 0 To 255
            ' Multiplying by the factor computed above normalises the curve so that 0 maps to 0
            ' and 255 maps back to 255, which is why no clamping is needed here. For example, a
            ' gamma value of 20 gives sqrt(i)*sqrt(255), so i=64 becomes 127.7, stored as 128.
            Dim xR As Double = (i ^ (1.0 / (gammaRVal / 10))) * fR
            Dim xG As Double = (i ^ (1.0 / (gammaGVal / 10))) * fG
            Dim xC As Double = (i ^ (1.0 / (gammaBVal / 10))) * fC

            RnR(i) = CByte(xR)
            RnR_G(i) = CByte(xG)
            RnR_C(i) = CByte(xC)
        Next

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Per-channel solarize. Each threshold is bounded to 0..255, and every input on one side of it
    ''' is replaced by 255-i.
    ''' </summary>
    Public Function ApplySolarize(ByRef l_Pic As Bitmap, ByVal RTh As Integer, ByVal GTh As Integer, ByVal BTh As Integer, Optional ByVal InvertEffect As Boolean = False, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte

        ' Check Limits
        RTh = LimitValue(RTh, 0, 255)
        GTh = LimitValue(GTh, 0, 255)
        BTh = LimitValue(BTh, 0, 255)

        ' Set the new Lut
        For i = 0 To 255

            ' In inverted mode, values above the threshold are kept and values at or below it are
            ' inverted. With a threshold of 255, every value is inverted.
            If InvertEffect Then
                If i > RTh Then RnR(i) = i Else RnR(i) = 255 - i
                If i > GTh Then RnR_G(i) = i Else RnR_G(i) = 255 - i
                If i > BTh Then RnR_C(i) = i Else RnR_C(i) = 255 - i
            Else
                ' In normal mode, values below the threshold are kept and values at or above it
                ' are inverted. For example, threshold 128 maps 100 to 100 and 200 to 55, and
                ' threshold 0 inverts every value.
                If i < RTh Then RnR(i) = i Else RnR(i) = 255 - i
                If i < GTh Then RnR_G(i) = i Else RnR_G(i) = 255 - i
                If i < BTh Then RnR_C(i) = i Else RnR_C(i) = 255 - i
            End If

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

#End Region

#Region "Colorize Functions"

    ''' <summary>
    ''' Three chained tables: a brightness shift of -Intensity, then a contrast change of +Intensity
    ''' around 128, then a per-channel tint where a target of 127 is neutral. With Intensity 0, the
    ''' first two stages are the identity.
    ''' </summary>
    Public Function ApplyColorize(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByVal Intensity As Integer = 0, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim Divisor, Brightness, Contrast, Temp1 As Integer
        Dim Temp3, Temp4, Temp5 As Double
        Dim RnC(255) As Byte
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte

        ' Check Limits
        RVal = LimitValue(RVal, 0, 255)
        GVal = LimitValue(GVal, 0, 255)
        BVal = LimitValue(BVal, 0, 255)
        Divisor = 50
        ' Brightness and contrast come from the same Intensity with opposite signs, so raising
        ' contrast also darkens. For example, Intensity 50 maps i=200 to 150, and the contrast
        ' stage then gives (150-128)*2+128=172.
        Brightness = -LimitValue(Intensity, -255, 255)
        Contrast = LimitValue(Intensity, -255, 255)

        ' Set the new Light Lut
        For i As Integer = 0 To 255

            ' New brightness value
            Temp1 = i + Brightness

            ' New value
            If Temp1 >= 0 And Temp1 <= 255 Then
                RnC(i) = CByte(Temp1)
            Else
                If Temp1 < 0 Then RnC(i) = 0
                If Temp1 > 255 Then RnC(i) = 255
            End If

        Next i

        ' Set the new Contrast Lut
        For i As Integer = 0 To 255

            ' A positive Contrast multiplies the distance from 128 by Contrast/50+1, and a
            ' negative one divides it by that amount. Exactly one branch runs, so Temp1 is always
            ' freshly set.
            If Contrast >= 0 Then
                ' Get the contrast value
                Temp1 = (RnC(i) - 128) * ((Contrast / Divisor) + 1) + 128
            End If

            If Contrast < 0 Then
                ' Get the contrast value
                Temp1 = (RnC(i) - 128) / ((Math.Abs(Contrast) / Divisor) + 1) + 128
            End If

            If Temp1 >= 0 And Temp1 <= 255 Then
                RnC(i) = CByte(Temp1)
            Else
                If Temp1 < 0 Then RnC(i) = 0
                If Temp1 > 255 Then RnC(i) = 255
            End If

        Next i

        ' Set the new Colorize Lut
        For i As Integer = 0 To 255

            ' Each channel adds (Val-127)/255 of the current level. For example, RnC=200 with
            ' RVal=255 gives 300.4, capped at 255, and with BVal=0 gives 100.4, stored as 100.
            Temp3 = RnC(i) + (((RVal - 127) * RnC(i)) / 255)
            Temp4 = RnC(i) + (((GVal - 127) * RnC(i)) / 255)
            Temp5 = RnC(i) + (((BVal - 127) * RnC(i)) / 255)

            If Temp3 >= 0 And Temp3 <= 255 Then
                RnR(i) = CByte(Temp3)
            Else
                If Temp3 < 0 Then RnR(i) = 0
                If Temp3 > 255 Then RnR(i) = 255
            End If

            If Temp4 >= 0 And Temp4 <= 255 Then
                RnR_G(i) = CByte(Temp4)
            Else
                If Temp4 < 0 Then RnR_G(i) = 0
                If Temp4 > 255 Then RnR_G(i) = 255
            End If

            If Temp5 >= 0 And Temp5 <= 255 Then
                RnR_C(i) = CByte(Temp5)
            Else
                If Temp5 < 0 Then RnR_C(i) = 0
                If Temp5 > 255 Then RnR_C(i) = 255
            End If

        Next i

        ' This call passes an extra True argument that no other call in this file passes.
        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True)

    End Function

    ''' <summary>
    ''' Sawtooth mapping with period 2*Offset, where Offset is EffectLevel bounded to 1..200. In
    ''' each period, the first Offset inputs ramp from 0 to nearly 256, and the next Offset inputs
    ''' map to themselves. The same table is used for all three channels.
    ''' </summary>
    Public Function ApplyXolorize(ByRef l_Pic As Bitmap, ByVal EffectLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i, j, D As Integer
        Dim RnR(255) As Byte

        'get the value
        EffectLevel = LimitValue(EffectLevel, 1, 200)

        'define an offset
        Dim Offset = EffectLevel

        ' For example, with Offset 64, inputs 0..63 map to 4j (0..252), inputs 64..127 keep their
        ' value, and the pattern repeats from 128. With Offset 1, even inputs map to 0 and odd
        ' inputs keep their value.
        For i = 0 To 255 Step (2 * Offset)
            For j = 0 To (Offset - 1)
                D = i + j
                Dim Value = CInt(j * (256 / Offset))
                ' Capping D means that every j running past the end writes into entry 255, so the
                ' last such j decides that entry. With Offset 100, it ends up as
                ' CInt(99*2.56)=253.
                If D > 255 Then D = 255
                If Value > 255 Then Value = 255
                RnR(D) = Value
                ' The bounds check skips identity entries that would fall past 255 in the last,
                ' partial period.
                If (D + Offset >= 0 And D + Offset <= 255) Then RnR(D + Offset) = (D + Offset)
            Next
        Next

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR, RnR, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    ''' <summary>
    ''' Posterize: each channel is floored to one of 2^T bands of width 256/2^T, with T bounded to
    ''' 1..8, and then scaled by 1+1/T so that the top band can reach 255.
    ''' </summary>
    Public Function ApplyPosterize(ByRef l_Pic As Bitmap, ByVal RTh As Integer, ByVal GTh As Integer, ByVal BTh As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim i As Integer
        Dim RnR(255) As Byte, RnR_G(255) As Byte, RnR_C(255) As Byte

        ' Check Limits
        RTh = LimitValue(RTh, 1, 8)
        GTh = LimitValue(GTh, 1, 8)
        BTh = LimitValue(BTh, 1, 8)

        ' Set the new Lut
        For i = 0 To 255

            ' For example, T=2 uses bands of 64: i=130 gives 2*64*1.5=192, i=200 gives
            ' 3*64*1.5=288, and i=63 gives 0. T=1 maps inputs below 128 to 0 and the rest to 256,
            ' which is capped to 255.
            Dim TempR As Double = ((Int(i / (256 / (2 ^ RTh))) * (256 / (2 ^ RTh))) * (1 + (1 / RTh)))
            Dim TempG As Double = ((Int(i / (256 / (2 ^ GTh))) * (256 / (2 ^ GTh))) * (1 + (1 / GTh)))
            Dim TempC As Double = ((Int(i / (256 / (2 ^ BTh))) * (256 / (2 ^ BTh))) * (1 + (1 / BTh)))

            ' The 1+1/T scaling can push upper bands past 255 (up to 256 for T=1), so the values
            ' are capped before CByte.
            If TempR > 255 Then TempR = 255
            If TempG > 255 Then TempG = 255
            If TempC > 255 Then TempC = 255

            RnR(i) = CByte(TempR)
            RnR_G(i) = CByte(TempG)
            RnR_C(i) = CByte(TempC)

        Next i

        Return ApplyRGBLutToBitmap(l_Pic, RnR, RnR_G, RnR_C, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

#End Region


End Module
