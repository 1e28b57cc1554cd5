Option Strict Off
Option Explicit On

''' <summary>
''' The raster adjustments behind DlgRasterActions1's "IE" actions, reached through
''' MdlBitmapFunctions.ApplyIERelatedRasterEffectToBitmap. Each routine changes the 24 or 32 bpp
''' bitmap it is given in place (B, G, R and, for 32 bpp, alpha, which is kept); masks, blend mode
''' and opacity are the caller's business. Luminance is 0.299 R + 0.587 G + 0.114 B.
''' </summary>
Public Module MdlIEvolutionRelateds1

#Region "Pixel access"

    ''' <summary>Copies the bitmap's bytes out: Bpp bytes a pixel, Stride bytes a row.</summary>
    Private Function ReadBits(ByVal Bmp As Bitmap, ByRef Bpp As Integer, ByRef Stride As Integer) As Byte()
        Dim Data As Imaging.BitmapData = Bmp.LockBits(New Rectangle(0, 0, Bmp.Width, Bmp.Height), Imaging.ImageLockMode.ReadOnly, Bmp.PixelFormat)
        Bpp = Image.GetPixelFormatSize(Bmp.PixelFormat) \ 8
        Stride = Data.Stride
        Dim Bytes(Stride * Bmp.Height - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(Data.Scan0, Bytes, 0, Bytes.Length)
        Bmp.UnlockBits(Data)
        Return Bytes
    End Function

    Private Sub WriteBits(ByVal Bmp As Bitmap, ByVal Bytes As Byte())
        Dim Data As Imaging.BitmapData = Bmp.LockBits(New Rectangle(0, 0, Bmp.Width, Bmp.Height), Imaging.ImageLockMode.WriteOnly, Bmp.PixelFormat)
        Runtime.InteropServices.Marshal.Copy(Bytes, 0, Data.Scan0, Bytes.Length)
        Bmp.UnlockBits(Data)
    End Sub

    ''' <summary>
    ''' Hands every pixel to Fn and, with WriteBack, stores the colour it returns. Passes that only
    ''' gather figures return the colour unchanged and set WriteBack False.
    ''' </summary>
    Private Sub WalkPixels(ByVal Bmp As Bitmap, ByVal Fn As Func(Of Color, Color), Optional ByVal WriteBack As Boolean = True)
        Dim Bpp As Integer, Stride As Integer
        Dim Bytes As Byte() = ReadBits(Bmp, Bpp, Stride)
        For y As Integer = 0 To Bmp.Height - 1
            For i As Integer = y * Stride To y * Stride + (Bmp.Width - 1) * Bpp Step Bpp
                Dim C As Color = Fn(Color.FromArgb(If(Bpp = 4, Bytes(i + 3), 255), Bytes(i + 2), Bytes(i + 1), Bytes(i)))
                Bytes(i) = C.B : Bytes(i + 1) = C.G : Bytes(i + 2) = C.R
                If Bpp = 4 Then Bytes(i + 3) = C.A
            Next
        Next
        If WriteBack Then WriteBits(Bmp, Bytes)
    End Sub

    ''' <summary>The B, G and R planes of the bitmap, Width * Height bytes each, row by row.</summary>
    Private Function GetPlanes(ByVal Bmp As Bitmap) As Byte()()
        Dim Bpp As Integer, Stride As Integer, n As Integer = 0
        Dim Bytes As Byte() = ReadBits(Bmp, Bpp, Stride)
        Dim P As Byte()() = {New Byte(Bmp.Width * Bmp.Height - 1) {}, New Byte(Bmp.Width * Bmp.Height - 1) {}, New Byte(Bmp.Width * Bmp.Height - 1) {}}
        For y As Integer = 0 To Bmp.Height - 1
            For i As Integer = y * Stride To y * Stride + (Bmp.Width - 1) * Bpp Step Bpp
                P(0)(n) = Bytes(i) : P(1)(n) = Bytes(i + 1) : P(2)(n) = Bytes(i + 2)
                n += 1
            Next
        Next
        Return P
    End Function

    ''' <summary>Writes the B, G and R planes back; one plane given alone goes to all three channels.</summary>
    Private Sub SetPlanes(ByVal Bmp As Bitmap, ByVal ParamArray P As Byte()())
        Dim Bpp As Integer, Stride As Integer, n As Integer = 0
        Dim Bytes As Byte() = ReadBits(Bmp, Bpp, Stride)
        For y As Integer = 0 To Bmp.Height - 1
            For i As Integer = y * Stride To y * Stride + (Bmp.Width - 1) * Bpp Step Bpp
                For c As Integer = 0 To 2
                    Bytes(i + c) = P(Math.Min(c, P.Length - 1))(n)
                Next
                n += 1
            Next
        Next
        WriteBits(Bmp, Bytes)
    End Sub

    Private Function LumPlane(ByVal Bmp As Bitmap) As Byte()
        Dim P As Byte()() = GetPlanes(Bmp)
        Dim L(P(0).Length - 1) As Byte
        For n As Integer = 0 To L.Length - 1
            L(n) = CByte(0.299 * P(2)(n) + 0.587 * P(1)(n) + 0.114 * P(0)(n))
        Next
        Return L
    End Function

    ''' <summary>Count of each value 0..255 in channel 0 (B), 1 (G) and 2 (R).</summary>
    Private Function ChannelHistograms(ByVal Bmp As Bitmap) As Long(,)
        Dim H(2, 255) As Long
        WalkPixels(Bmp, Function(C As Color)
                            H(0, C.B) += 1 : H(1, C.G) += 1 : H(2, C.R) += 1
                            Return C
                        End Function, False)
        Return H
    End Function

    ''' <summary>The smallest value whose cumulative count in channel Ch reaches Fraction of the pixels.</summary>
    Private Function Percentile(ByVal H As Long(,), ByVal Ch As Integer, ByVal Fraction As Double) As Integer
        Dim Total As Long = 0, Acc As Long = 0
        For v As Integer = 0 To 255 : Total += H(Ch, v) : Next
        For v As Integer = 0 To 255
            Acc += H(Ch, v)
            If Acc > 0 AndAlso Acc >= Fraction * Total Then Return v
        Next
        Return 255
    End Function

    ''' <summary>Maps every channel value through its table (0 = B, 1 = G, 2 = R).</summary>
    Private Sub ApplyLuts(ByVal Bmp As Bitmap, ByVal Lut As Byte()())
        WalkPixels(Bmp, Function(C As Color) Color.FromArgb(C.A, Lut(2)(C.R), Lut(1)(C.G), Lut(0)(C.B)))
    End Sub

    ''' <summary>Table taking Lo to 0 and Hi to 255 in a straight line, clipping outside.</summary>
    Private Function StretchLut(ByVal Lo As Integer, ByVal Hi As Integer) As Byte()
        Dim Lut(255) As Byte
        For v As Integer = 0 To 255
            Lut(v) = If(Hi <= Lo, CByte(v), CByte(Math.Max(0, Math.Min(255, (v - Lo) * 255.0 / (Hi - Lo)))))
        Next
        Return Lut
    End Function

    ''' <summary>Table multiplying by Factor, clipped to 255.</summary>
    Private Function GainLut(ByVal Factor As Double) As Byte()
        Dim Lut(255) As Byte
        For v As Integer = 0 To 255 : Lut(v) = CByte(Math.Min(255, v * Factor)) : Next
        Return Lut
    End Function

    ''' <summary>Minimum (or, with TakeMax, maximum) of each value's (2R+1) x (2R+1) neighbourhood, edges repeated.</summary>
    Private Function RankPlane(ByVal P As Byte(), ByVal W As Integer, ByVal H As Integer, ByVal R As Integer, ByVal TakeMax As Boolean) As Byte()
        Dim Tmp(P.Length - 1) As Byte, Out(P.Length - 1) As Byte
        For Pass As Integer = 0 To 1
            Dim Src As Byte() = If(Pass = 0, P, Tmp), Des As Byte() = If(Pass = 0, Tmp, Out)
            For y As Integer = 0 To H - 1
                For x As Integer = 0 To W - 1
                    Dim Best As Byte = Src(y * W + x)
                    For k As Integer = -R To R
                        Dim v As Byte = If(Pass = 0, Src(y * W + Math.Max(0, Math.Min(W - 1, x + k))), Src(Math.Max(0, Math.Min(H - 1, y + k)) * W + x))
                        If (TakeMax AndAlso v > Best) OrElse (Not TakeMax AndAlso v < Best) Then Best = v
                    Next
                    Des(y * W + x) = Best
                Next
            Next
        Next
        Return Out
    End Function

    ''' <summary>Mean of V over each (2R+1) x (2R+1) neighbourhood that lies inside the picture.</summary>
    Private Function BoxMean(ByVal V As Double(), ByVal W As Integer, ByVal H As Integer, ByVal R As Integer) As Double()
        Dim S(W, H) As Double, Out(V.Length - 1) As Double
        For y As Integer = 1 To H
            For x As Integer = 1 To W
                S(x, y) = V((y - 1) * W + x - 1) + S(x - 1, y) + S(x, y - 1) - S(x - 1, y - 1)
            Next
        Next
        For y As Integer = 0 To H - 1
            For x As Integer = 0 To W - 1
                Dim x0 As Integer = Math.Max(0, x - R), x1 As Integer = Math.Min(W, x + R + 1)
                Dim y0 As Integer = Math.Max(0, y - R), y1 As Integer = Math.Min(H, y + R + 1)
                Out(y * W + x) = (S(x1, y1) - S(x0, y1) - S(x1, y0) + S(x0, y0)) / ((x1 - x0) * (y1 - y0))
            Next
        Next
        Return Out
    End Function

    Private Sub RgbToHsv(ByVal C As Color, ByRef Hue As Double, ByRef Sat As Double, ByRef Val As Double)
        Dim Mx As Integer = Math.Max(C.R, Math.Max(C.G, C.B)), Mn As Integer = Math.Min(C.R, Math.Min(C.G, C.B))
        Val = Mx / 255.0
        Sat = If(Mx = 0, 0, (Mx - Mn) / Mx)
        Hue = C.GetHue()
    End Sub

    Private Function HsvToRgb(ByVal A As Integer, ByVal Hue As Double, ByVal Sat As Double, ByVal Val As Double) As Color
        Dim f As Func(Of Double, Integer) = Function(n As Double)
                                                Dim k As Double = (n + Hue / 60) Mod 6
                                                Return CInt(255 * (Val - Val * Sat * Math.Max(0, Math.Min(k, Math.Min(4 - k, 1)))))
                                            End Function
        Return Color.FromArgb(A, f(5), f(3), f(1))
    End Function

    Private Function HslToRgb(ByVal A As Integer, ByVal Hue As Double, ByVal Sat As Double, ByVal Lum As Double) As Color
        Dim q As Double = Sat * Math.Min(Lum, 1 - Lum)
        Dim f As Func(Of Double, Integer) = Function(n As Double)
                                                Dim k As Double = (n + Hue / 30) Mod 12
                                                Return CInt(255 * (Lum - q * Math.Max(-1, Math.Min(k - 3, Math.Min(9 - k, 1)))))
                                            End Function
        Return Color.FromArgb(A, f(0), f(8), f(4))
    End Function

#End Region

#Region "Colour and histogram"

    ''' <summary>Hue turns by Hue degrees (-180..180); saturation and value move by Sat and Val percent (-100..100).</summary>
    Public Sub ApplyIEvHSV(ByRef l_Bmp As Bitmap, ByVal Hue As Double, ByVal Sat As Double, ByVal Val As Double)
        WalkPixels(l_Bmp, Function(C As Color)
                              Dim h As Double, s As Double, v As Double
                              RgbToHsv(C, h, s, v)
                              ' A grey pixel has no hue, so it is not given a saturation.
                              If s > 0 Then s = Math.Max(0, Math.Min(1, s + Sat / 100))
                              Return HsvToRgb(C.A, (h + Hue + 360) Mod 360, s, Math.Max(0, Math.Min(1, v + Val / 100)))
                          End Function)
    End Sub

    ''' <summary>Stretches the range the three channels use together onto 0..255, keeping the colour balance.</summary>
    Public Sub ApplyIEvHistogram(ByRef l_Bmp As Bitmap)
        Dim H As Long(,) = ChannelHistograms(l_Bmp)
        Dim Lo As Integer = 255, Hi As Integer = 0
        For c As Integer = 0 To 2
            Lo = Math.Min(Lo, Percentile(H, c, 0))
            Hi = Math.Max(Hi, Percentile(H, c, 1))
        Next
        Dim Lut As Byte() = StretchLut(Lo, Hi)
        ApplyLuts(l_Bmp, {Lut, Lut, Lut})
    End Sub

    ''' <summary>Equalizes the histogram of all three channels taken together, one table for all.</summary>
    Public Sub ApplyIEvHistogramAutoEqualize(ByRef l_Bmp As Bitmap)
        Dim H As Long(,) = ChannelHistograms(l_Bmp)
        Dim Cdf(255) As Long, Lut(255) As Byte
        For v As Integer = 0 To 255
            Cdf(v) = If(v > 0, Cdf(v - 1), 0) + H(0, v) + H(1, v) + H(2, v)
        Next
        Dim First As Long = Cdf.First(Function(n) n > 0)
        For v As Integer = 0 To 255
            Lut(v) = If(Cdf(255) = First, CByte(v), CByte(Math.Max(0, (Cdf(v) - First) * 255.0 / (Cdf(255) - First))))
        Next
        ApplyLuts(l_Bmp, {Lut, Lut, Lut})
    End Sub

    ''' <summary>
    ''' Stretches the saturation and the luminance ranges (HSL) of the picture towards full range:
    ''' Sat and Lum (0..1) are how far each value moves towards its stretched value.
    ''' </summary>
    Public Sub ApplyIEvHistogramLumSat(ByRef l_Bmp As Bitmap, ByVal Sat As Double, ByVal Lum As Double)
        Dim SMin As Double = 1, SMax As Double = 0, LMin As Double = 1, LMax As Double = 0
        WalkPixels(l_Bmp, Function(C As Color)
                              SMin = Math.Min(SMin, C.GetSaturation()) : SMax = Math.Max(SMax, C.GetSaturation())
                              LMin = Math.Min(LMin, C.GetBrightness()) : LMax = Math.Max(LMax, C.GetBrightness())
                              Return C
                          End Function, False)
        Dim Stretch As Func(Of Double, Double, Double, Double, Double) =
            Function(v As Double, Mn As Double, Mx As Double, Amount As Double) If(Mx > Mn, v + Amount * ((v - Mn) / (Mx - Mn) - v), v)
        WalkPixels(l_Bmp, Function(C As Color) HslToRgb(C.A, C.GetHue(), Stretch(C.GetSaturation(), SMin, SMax, Sat), Stretch(C.GetBrightness(), LMin, LMax, Lum)))
    End Sub

    ''' <summary>Approximate colour (R, G, B, 0..255) of a black body at Kelvin degrees.</summary>
    Private Function BlackBody(ByVal Kelvin As Double) As Double()
        Dim t As Double = Kelvin / 100
        Dim R As Double = If(t <= 66, 255, 329.698727446 * Math.Pow(t - 60, -0.1332047592))
        Dim G As Double = If(t <= 66, 99.4708025861 * Math.Log(t) - 161.1195681661, 288.1221695283 * Math.Pow(t - 60, -0.0755148492))
        Dim B As Double = If(t >= 66, 255, If(t <= 19, 0, 138.5177312231 * Math.Log(t - 10) - 305.0447927307))
        Return {Math.Max(0, Math.Min(255, R)), Math.Max(0, Math.Min(255, G)), Math.Max(0, Math.Min(255, B))}
    End Function

    ''' <summary>
    ''' Tints the picture as if lit by a source of Kelvin degrees (1000..40000) instead of daylight
    ''' (6500 K): low values warm it towards orange, high values cool it towards blue.
    ''' </summary>
    Public Sub ApplyIEvAdjustTemperature(ByRef l_Bmp As Bitmap, ByVal Kelvin As Double)
        Dim Light As Double() = BlackBody(Kelvin), Day As Double() = BlackBody(6500)
        ApplyLuts(l_Bmp, {GainLut(Light(2) / Day(2)), GainLut(Light(1) / Day(1)), GainLut(Light(0) / Day(0))})
    End Sub

    ''' <summary>
    ''' White point per channel: each channel's 99.5th percentile is brought to the highest of the
    ''' three, so the light parts turn neutral without the picture getting brighter.
    ''' </summary>
    Public Sub ApplyIEvAutoWhiteBalance(ByRef l_Bmp As Bitmap)
        Dim H As Long(,) = ChannelHistograms(l_Bmp)
        Dim P As Integer() = {Percentile(H, 0, 0.995), Percentile(H, 1, 0.995), Percentile(H, 2, 0.995)}
        Dim Top As Integer = P.Max()
        If Top = 0 Then Exit Sub
        ApplyLuts(l_Bmp, {GainLut(Top / Math.Max(1, P(0))), GainLut(Top / Math.Max(1, P(1))), GainLut(Top / Math.Max(1, P(2)))})
    End Sub

    ''' <summary>Grey world: each channel is scaled so that its mean becomes the mean of the three.</summary>
    Public Sub ApplyIEvWhiteBalanceGrayWorld(ByRef l_Bmp As Bitmap)
        Dim H As Long(,) = ChannelHistograms(l_Bmp)
        Dim Mean(2) As Double
        For c As Integer = 0 To 2
            Dim Sum As Double = 0, N As Double = 0
            For v As Integer = 0 To 255 : Sum += v * H(c, v) : N += H(c, v) : Next
            Mean(c) = If(N > 0, Sum / N, 0)
        Next
        Dim Grey As Double = Mean.Average()
        ApplyLuts(l_Bmp, {GainLut(Grey / Math.Max(1, Mean(0))), GainLut(Grey / Math.Max(1, Mean(1))), GainLut(Grey / Math.Max(1, Mean(2)))})
    End Sub

    ''' <summary>Black and white point per channel: the darkest and lightest 0.5% of each channel clip to 0 and 255.</summary>
    Public Sub ApplyIEvAutoBlackWhiteBalance(ByRef l_Bmp As Bitmap)
        Dim H As Long(,) = ChannelHistograms(l_Bmp)
        ApplyLuts(l_Bmp, {StretchLut(Percentile(H, 0, 0.005), Percentile(H, 0, 0.995)),
                          StretchLut(Percentile(H, 1, 0.005), Percentile(H, 1, 0.995)),
                          StretchLut(Percentile(H, 2, 0.005), Percentile(H, 2, 0.995))})
    End Sub

#End Region

#Region "Black and white, colour count"

    ''' <summary>
    ''' Turns the picture into black and white pixels. ModeThreshold cuts the luminance at
    ''' CustomTH; ModeDitherOrdered uses a 4 x 4 Bayer matrix; ModeFloydSteinberg diffuses the error.
    ''' The local modes compare each pixel with a threshold taken from its WinSize window: Niblack
    ''' (mean - 0.2 standard deviations), mean, median, or the middle of minimum and maximum. Where
    ''' the window has almost no contrast (under 16 levels) they fall back to CustomTH.
    ''' </summary>
    Public Sub ApplyIEvAutoConvertToBW(ByRef l_Bmp As Bitmap, ByVal Mode As IEConvertToBWMode, ByVal CustomTH As Integer, ByVal WinSize As Integer)
        Dim W As Integer = l_Bmp.Width, H As Integer = l_Bmp.Height
        Dim L As Byte() = LumPlane(l_Bmp)
        Dim Out(L.Length - 1) As Byte
        Dim Th(L.Length - 1) As Double
        Dim R As Integer = Math.Max(1, WinSize \ 2)

        Select Case Mode
            Case IEConvertToBWMode.ModeDitherOrdered
                Dim Bayer As Integer() = {0, 8, 2, 10, 12, 4, 14, 6, 3, 11, 1, 9, 15, 7, 13, 5}
                For n As Integer = 0 To L.Length - 1
                    Th(n) = (Bayer(((n \ W) Mod 4) * 4 + (n Mod W) Mod 4) + 0.5) * 16
                Next
            Case IEConvertToBWMode.ModeFloydSteinberg
                Dim E As Double() = L.Select(Function(v) CDbl(v)).ToArray()
                For n As Integer = 0 To L.Length - 1
                    Dim x As Integer = n Mod W
                    Out(n) = If(E(n) >= 128, 255, 0)
                    Dim Er As Double = E(n) - Out(n)
                    If x < W - 1 Then E(n + 1) += Er * 7 / 16
                    If n + W < L.Length Then
                        If x > 0 Then E(n + W - 1) += Er * 3 / 16
                        E(n + W) += Er * 5 / 16
                        If x < W - 1 Then E(n + W + 1) += Er / 16
                    End If
                Next
                SetPlanes(l_Bmp, Out)
                Exit Sub
            Case IEConvertToBWMode.ModeAutoLocalThreshold, IEConvertToBWMode.ModeLocalMean, IEConvertToBWMode.ModeLocalMedian, IEConvertToBWMode.ModeLocalMeanMinMax
                Dim Mn As Byte() = RankPlane(L, W, H, R, False), Mx As Byte() = RankPlane(L, W, H, R, True)
                Dim Local As Double()
                If Mode = IEConvertToBWMode.ModeLocalMedian Then
                    Using Grey As New Bitmap(W, H, Imaging.PixelFormat.Format24bppRgb), Med As New Bitmap(W, H, Imaging.PixelFormat.Format24bppRgb)
                        SetPlanes(Grey, L)
                        Call New BelviVex.ClassBitmapFunctions1().AppalyMedianFilter(Grey, Med, 2 * R + 1, 2 * R + 1)
                        Local = GetPlanes(Med)(0).Select(Function(v) CDbl(v)).ToArray()
                    End Using
                ElseIf Mode = IEConvertToBWMode.ModeLocalMeanMinMax Then
                    Local = Mn.Select(Function(v, n) (CDbl(v) + Mx(n)) / 2).ToArray()
                Else
                    ' The window mean is only worked out for the two modes that use it.
                    Dim Mean As Double() = BoxMean(L.Select(Function(v) CDbl(v)).ToArray(), W, H, R)
                    Local = Mean
                    If Mode = IEConvertToBWMode.ModeAutoLocalThreshold Then
                        Dim Sq As Double() = BoxMean(L.Select(Function(v) CDbl(v) * v).ToArray(), W, H, R)
                        Local = Mean.Select(Function(m, n) m - 0.2 * Math.Sqrt(Math.Max(0, Sq(n) - m * m))).ToArray()
                    End If
                End If
                For n As Integer = 0 To L.Length - 1
                    Th(n) = If(Mx(n) - Mn(n) < 16, CustomTH, Local(n))
                Next
            Case Else
                For n As Integer = 0 To L.Length - 1 : Th(n) = CustomTH : Next
        End Select

        For n As Integer = 0 To L.Length - 1
            Out(n) = If(L(n) >= Th(n), 255, 0)
        Next
        SetPlanes(l_Bmp, Out)
    End Sub

    ''' <summary>
    ''' Cuts the picture down to at most NumberOfColors colours by median cut: the box of colours
    ''' (weighted by pixel count) with the widest channel is split at its median until there are
    ''' enough boxes, and each pixel takes the mean colour of its box.
    ''' </summary>
    Public Sub ApplyIEvCustomColorNumber(ByRef l_Bmp As Bitmap, ByVal NumberOfColors As Integer)
        Dim Count As New Dictionary(Of Integer, Integer)
        WalkPixels(l_Bmp, Function(C As Color)
                              Dim k As Integer = C.ToArgb() And &HFFFFFF
                              Count(k) = If(Count.ContainsKey(k), Count(k), 0) + 1
                              Return C
                          End Function, False)
        Dim Chan As Func(Of Integer, Integer, Integer) = Function(k As Integer, c As Integer) (k >> (8 * c)) And 255
        Dim Spans As New Dictionary(Of List(Of Integer), Integer())
        Dim AddBox As Action(Of List(Of Integer)) = Sub(Box As List(Of Integer)) Spans(Box) = Enumerable.Range(0, 3).Select(Function(c) Box.Max(Function(k) Chan(k, c)) - Box.Min(Function(k) Chan(k, c))).ToArray()
        AddBox(Count.Keys.ToList())

        Do While Spans.Count < NumberOfColors
            Dim Best As List(Of Integer) = Nothing, BestC As Integer, BestSpan As Integer = 0
            For Each Box In Spans
                For c As Integer = 0 To 2
                    If Box.Value(c) > BestSpan Then Best = Box.Key : BestC = c : BestSpan = Box.Value(c)
                Next
            Next
            If Best Is Nothing Then Exit Do
            Dim Cut As Integer = BestC
            Best.Sort(Function(a, b) Chan(a, Cut).CompareTo(Chan(b, Cut)))
            ' i colours go to the lower box: as many as stay within half of the pixels, at least one.
            Dim Half As Long = Best.Sum(Function(k) CLng(Count(k))) \ 2, Acc As Long = Count(Best(0)), i As Integer = 1
            Do While i < Best.Count - 1 AndAlso Acc + Count(Best(i)) <= Half
                Acc += Count(Best(i)) : i += 1
            Loop
            ' Equal values stay on one side, so the two boxes never share a value on the cut channel.
            Do While i < Best.Count - 1 AndAlso Chan(Best(i), Cut) = Chan(Best(i - 1), Cut) : i += 1 : Loop
            Do While i > 1 AndAlso Chan(Best(i), Cut) = Chan(Best(i - 1), Cut) : i -= 1 : Loop
            Spans.Remove(Best)
            AddBox(Best.GetRange(0, i))
            AddBox(Best.GetRange(i, Best.Count - i))
        Loop

        Dim Map As New Dictionary(Of Integer, Integer)
        For Each Box In Spans.Keys
            Dim Sum(2) As Double, N As Double = 0
            For Each k In Box
                For c As Integer = 0 To 2 : Sum(c) += Chan(k, c) * Count(k) : Next
                N += Count(k)
            Next
            Dim Mean As Integer = (CInt(Sum(2) / N) << 16) Or (CInt(Sum(1) / N) << 8) Or CInt(Sum(0) / N)
            For Each k In Box : Map(k) = Mean : Next
        Next
        WalkPixels(l_Bmp, Function(C As Color) Color.FromArgb((CInt(C.A) << 24) Or Map(C.ToArgb() And &HFFFFFF)))
    End Sub

    ''' <summary>Number of distinct colours (R, G, B) in the bitmap.</summary>
    Public Function IEvGetImageColorCunt(ByVal l_Bmp As Bitmap) As Integer
        Dim Seen As New HashSet(Of Integer)
        WalkPixels(l_Bmp, Function(C As Color)
                              Seen.Add(C.ToArgb() And &HFFFFFF)
                              Return C
                          End Function, False)
        Return Seen.Count
    End Function

#End Region

#Region "Filters"

    ''' <summary>Red eye reduction with the fixed thresholds of the automatic raster action.</summary>
    Public Sub IEvAutoRedEyeReduction(ByRef l_Bmp As Bitmap)
        MdlBitmapFunctions.ApplyRedEyeReduction(l_Bmp, 80, 10, 60, 60)
    End Sub

    ''' <summary>3 x 3 median of each channel.</summary>
    Public Sub IEvMedianAuto(ByRef l_Bmp As Bitmap)
        Using Src As Bitmap = l_Bmp.Clone()
            Call New BelviVex.ClassBitmapFunctions1().AppalyMedianFilter(Src, l_Bmp, 3, 3)
        End Using
    End Sub

    ''' <summary>Sobel gradient magnitude of the luminance, as a grey picture.</summary>
    Public Sub IEvSobelEdgeDetect(ByRef l_Bmp As Bitmap)
        Dim W As Integer = l_Bmp.Width, H As Integer = l_Bmp.Height
        Dim L As Byte() = LumPlane(l_Bmp), Out(L.Length - 1) As Byte
        Dim At As Func(Of Integer, Integer, Integer) = Function(x, y) L(Math.Max(0, Math.Min(H - 1, y)) * W + Math.Max(0, Math.Min(W - 1, x)))
        For y As Integer = 0 To H - 1
            For x As Integer = 0 To W - 1
                Dim Gx As Integer = At(x + 1, y - 1) + 2 * At(x + 1, y) + At(x + 1, y + 1) - At(x - 1, y - 1) - 2 * At(x - 1, y) - At(x - 1, y + 1)
                Dim Gy As Integer = At(x - 1, y + 1) + 2 * At(x, y + 1) + At(x + 1, y + 1) - At(x - 1, y - 1) - 2 * At(x, y - 1) - At(x + 1, y - 1)
                Out(y * W + x) = CByte(Math.Min(255, Math.Sqrt(Gx * Gx + Gy * Gy)))
            Next
        Next
        SetPlanes(l_Bmp, Out)
    End Sub

    ''' <summary>
    ''' Shen-Castan edge detector, white edges on black. The luminance is smoothed by the infinite
    ''' symmetric exponential filter (Smooth, 0..1, is its decay); edges are the zero crossings of the
    ''' band-limited Laplacian (smoothed minus original) whose gradient, measured across the crossing
    ''' in a WindowSize window, is above the level that leaves Ratio of all pixels as non-edges. With
    ''' DoHysteresis, crossings down to half that level are kept where they join a stronger edge.
    ''' Edge pieces of fewer than ThinFactor pixels are dropped.
    ''' </summary>
    Public Sub IEvShenCastan(ByRef l_Bmp As Bitmap, ByVal Ratio As Double, ByVal Smooth As Double, ByVal WindowSize As Integer, ByVal ThinFactor As Integer, ByVal DoHysteresis As Boolean)
        Dim W As Integer = l_Bmp.Width, H As Integer = l_Bmp.Height, Total As Integer = W * H
        Dim L As Double() = LumPlane(l_Bmp).Select(Function(v) CDbl(v)).ToArray()
        Dim b As Double = Math.Max(0.01, Math.Min(0.99, Smooth)), a As Double = (1 - b) / (1 + b)
        Dim S As Double() = CType(L.Clone(), Double())

        ' Causal plus anti-causal pass along rows (Stp 1), then along columns (Stp W).
        For Each Pass In {New Integer() {W, H, 1, W}, New Integer() {H, W, W, 1}}
            Dim Len As Integer = Pass(0), Lines As Integer = Pass(1), Stp As Integer = Pass(2), LineStp As Integer = Pass(3)
            Dim Fw(Len - 1) As Double, Bw(Len - 1) As Double
            For Ln As Integer = 0 To Lines - 1
                Dim o As Integer = Ln * LineStp
                Dim Prev As Double = S(o) / (1 + b)
                For i As Integer = 0 To Len - 1 : Fw(i) = a * S(o + i * Stp) + b * Prev : Prev = Fw(i) : Next
                Prev = S(o + (Len - 1) * Stp) / (1 + b)
                For i As Integer = Len - 1 To 0 Step -1 : Bw(i) = a * S(o + i * Stp) + b * Prev : Prev = Bw(i) : Next
                For i As Integer = 0 To Len - 1 : S(o + i * Stp) = Fw(i) + Bw(i) - a * S(o + i * Stp) : Next
            Next
        Next

        Dim Pos As Boolean() = Enumerable.Range(0, Total).Select(Function(n) S(n) - L(n) > 0).ToArray()
        Dim Grad(Total - 1) As Double, Cand As New List(Of Integer)
        Dim R As Integer = Math.Max(1, WindowSize \ 2)
        For n As Integer = 0 To Total - 1
            Dim x As Integer = n Mod W, y As Integer = n \ W
            If Not Pos(n) OrElse Not ((x > 0 AndAlso Not Pos(n - 1)) OrElse (x < W - 1 AndAlso Not Pos(n + 1)) OrElse (y > 0 AndAlso Not Pos(n - W)) OrElse (y < H - 1 AndAlso Not Pos(n + W))) Then Continue For
            Dim SumP As Double = 0, NP As Integer = 0, SumN As Double = 0, NN As Integer = 0
            For yy As Integer = Math.Max(0, y - R) To Math.Min(H - 1, y + R)
                For xx As Integer = Math.Max(0, x - R) To Math.Min(W - 1, x + R)
                    If Pos(yy * W + xx) Then SumP += S(yy * W + xx) : NP += 1 Else SumN += S(yy * W + xx) : NN += 1
                Next
            Next
            Grad(n) = Math.Abs(SumP / NP - SumN / Math.Max(1, NN))
            If Grad(n) > 0 Then Cand.Add(n)
        Next

        Dim Edge(Total - 1) As Boolean
        If Cand.Count > 0 Then
            Dim Sorted As Double() = Cand.Select(Function(n) Grad(n)).OrderBy(Function(g) g).ToArray()
            Dim High As Double = Sorted(Math.Max(0, Math.Min(Sorted.Length - 1, CInt(Math.Ceiling(Ratio * Total)) - (Total - Sorted.Length))))
            Dim Low As Double = If(DoHysteresis, High / 2, High)
            Dim Stack As New Stack(Of Integer)(Cand.Where(Function(n) Grad(n) >= High))
            For Each n In Stack : Edge(n) = True : Next
            Do While Stack.Count > 0
                Dim n As Integer = Stack.Pop()
                For Each m In Neighbours8(n, W, H)
                    If Not Edge(m) AndAlso Grad(m) >= Low Then Edge(m) = True : Stack.Push(m)
                Next
            Loop
        End If

        If ThinFactor > 0 Then
            Dim Seen(Total - 1) As Boolean
            For n As Integer = 0 To Total - 1
                If Not Edge(n) OrElse Seen(n) Then Continue For
                Dim Piece As New List(Of Integer) From {n}, Stack As New Stack(Of Integer)({n})
                Seen(n) = True
                Do While Stack.Count > 0
                    For Each m In Neighbours8(Stack.Pop(), W, H)
                        If Edge(m) AndAlso Not Seen(m) Then Seen(m) = True : Piece.Add(m) : Stack.Push(m)
                    Next
                Loop
                If Piece.Count < ThinFactor Then
                    For Each m In Piece : Edge(m) = False : Next
                End If
            Next
        End If

        SetPlanes(l_Bmp, Edge.Select(Function(e) If(e, CByte(255), CByte(0))).ToArray())
    End Sub

    Private Iterator Function Neighbours8(ByVal n As Integer, ByVal W As Integer, ByVal H As Integer) As IEnumerable(Of Integer)
        Dim x As Integer = n Mod W, y As Integer = n \ W
        For yy As Integer = Math.Max(0, y - 1) To Math.Min(H - 1, y + 1)
            For xx As Integer = Math.Max(0, x - 1) To Math.Min(W - 1, x + 1)
                If yy <> y OrElse xx <> x Then Yield yy * W + xx
            Next
        Next
    End Function

    ''' <summary>
    ''' Grey-level morphology of each channel over a (2 Size + 1) square: minimum (erosion), maximum
    ''' (dilation), opening (minimum then maximum) or closing (maximum then minimum).
    ''' </summary>
    Public Sub IEvMorhpingFilter(ByRef l_Bmp As Bitmap, ByVal FilterType As IEMorhpingFilterType, ByVal Size As Integer)
        Dim W As Integer = l_Bmp.Width, H As Integer = l_Bmp.Height
        Dim P As Byte()() = GetPlanes(l_Bmp)
        For c As Integer = 0 To 2
            Select Case FilterType
                Case IEMorhpingFilterType.Filter_Minimum : P(c) = RankPlane(P(c), W, H, Size, False)
                Case IEMorhpingFilterType.Filter_Maximum : P(c) = RankPlane(P(c), W, H, Size, True)
                Case IEMorhpingFilterType.Filter_Opening : P(c) = RankPlane(RankPlane(P(c), W, H, Size, False), W, H, Size, True)
                Case IEMorhpingFilterType.Filter_Closing : P(c) = RankPlane(RankPlane(P(c), W, H, Size, True), W, H, Size, False)
            End Select
        Next
        SetPlanes(l_Bmp, P)
    End Sub

#End Region

End Module
