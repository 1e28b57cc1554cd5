' The raster adjustments of MdlIEvolutionRelateds1 and MdlBitmapFunctions, run as the raster
' actions dialog runs them: CtlPPPImager.ApplyRasterAction on the active layer of an image made here.
Public Class IEvolutionRasterActionsTests

    ' A picture of vertical stripes, one a colour, each W / Colours.Length pixels wide.
    Private Shared Function Stripes(ByVal W As Integer, ByVal H As Integer, ByVal ParamArray Colours As Color()) As Bitmap
        ' 24-bit RGB, so the pixels carry no alpha. Stripe i starts at i * W \ n and is W \ n
        ' wide: for W = 20 and two colours, x runs 0–9 and 10–19. When W is not a multiple of n,
        ' the last W Mod n columns are left unfilled.
        Dim Bmp As New Bitmap(W, H, Imaging.PixelFormat.Format24bppRgb)
        Using G As Graphics = Graphics.FromImage(Bmp)
            For i As Integer = 0 To Colours.Length - 1
                Using Br As New SolidBrush(Colours(i))
                    G.FillRectangle(Br, i * W \ Colours.Length, 0, W \ Colours.Length, H)
                End Using
            Next
        End Using
        Return Bmp
    End Function

    Private Shared Function Apply(ByVal Pic As Bitmap, ByVal Action As CtlPPPImager.RasterActionType, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal ExtraMode As Double = 0, Optional ByVal SelectLeftHalf As Boolean = False, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal ExtraMode2 As Double = 0) As Bitmap
        ' Each call builds its own imager, loads Pic as a new image, runs one action on the active
        ' layer and renders the result; the imager is disposed, but the rendered bitmap is
        ' returned.
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(Pic))
            ' The selection spans x from 0 to Pic.Width \ 2 over the full height, and it is kept
            ' out of the history so that it adds no undo step.
            If SelectLeftHalf Then Imager.SelectShapedArea(0, 0, Pic.Width \ 2, Pic.Height, AddActionToHistory:=False)
            Imager.ApplyRasterAction(Action, Param1:=Param1, Param2:=Param2, Param3:=Param3, Param4:=Param4, ExtraModeParam1:=ExtraMode, ExtraModeParam2:=ExtraMode2, ShowRaterizeMessageAlert:=False)
            Dim Out As Bitmap = Nothing
            ' The result is whatever RenderImageToOuterBitmap leaves in Out, which starts as
            ' Nothing.
            Imager.RenderImageToOuterBitmap(Out)
            Return Out
        End Using
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color, Optional ByVal Tolerance As Integer = 1)
        ' Compares red, green and blue channel by channel and ignores alpha; the default tolerance
        ' of 1 absorbs rounding, such as 42.5 becoming 42.
        Assert.True(Math.Abs(CInt(Expected.R) - Actual.R) <= Tolerance AndAlso Math.Abs(CInt(Expected.G) - Actual.G) <= Tolerance AndAlso Math.Abs(CInt(Expected.B) - Actual.B) <= Tolerance,
                    "Expected " & Expected.ToString() & " but got " & Actual.ToString())
    End Sub

    <Fact>
    Public Sub HistogramStretch_WidensANarrowRangeToTheFullRange()
        ' Both stripes together span 100 to 160, so each value maps as (v - 100) * 255 / 60: 110
        ' gives 42.5, 120 gives 85, 140 gives 170, 150 gives 212.5 and 160 gives 255. One range is
        ' shared by all channels, not one per channel.
        Dim Out As Bitmap = Apply(Stripes(20, 10, Color.FromArgb(100, 110, 120), Color.FromArgb(140, 150, 160)), CtlPPPImager.RasterActionType.HistogramView)
        AssertColor(Color.FromArgb(0, 42, 85), Out.GetPixel(2, 5))
        AssertColor(Color.FromArgb(170, 212, 255), Out.GetPixel(17, 5))
    End Sub

    <Fact>
    Public Sub GreyWorld_MakesATintedGreyNeutral()
        ' With equal stripe widths, the channel means are 150, 125 and 100, averaging 125. Scaling
        ' red by 125/150 and blue by 125/100 turns (120, 100, 80) into 100 each and (180, 150,
        ' 120) into 150 each.
        Dim Out As Bitmap = Apply(Stripes(20, 10, Color.FromArgb(120, 100, 80), Color.FromArgb(180, 150, 120)), CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld)
        AssertColor(Color.FromArgb(100, 100, 100), Out.GetPixel(2, 5))
        AssertColor(Color.FromArgb(150, 150, 150), Out.GetPixel(17, 5))
    End Sub

    <Fact>
    Public Sub ColourCount_OfAThreeColourImage_IsThree()
        Using Imager As New CtlPPPImager()
            ' Three 10-pixel stripes of pure colours, so exactly three distinct values are
            ' present.
            Assert.True(Imager.CreateNewImage(Stripes(30, 10, Color.Red, Color.FromArgb(0, 128, 0), Color.Blue)))
            Assert.Equal(3, Imager.GetImageColorsCount())
        End Using
    End Sub

    <Fact>
    Public Sub ReductionToTwoColours_LeavesTwoColours()
        Dim Out As Bitmap = Apply(Stripes(40, 10, Color.FromArgb(250, 10, 10), Color.FromArgb(240, 20, 20), Color.FromArgb(10, 10, 250), Color.FromArgb(20, 20, 240)),
                                  CtlPPPImager.RasterActionType.IEConvertToCustomColorNum, 2)
        ' Two near-reds and two near-blues of equal area; each pair is expected to become its
        ' average, so (250, 10, 10) and (240, 20, 20) both give (245, 15, 15).
        AssertColor(Color.FromArgb(245, 15, 15), Out.GetPixel(2, 5))
        AssertColor(Color.FromArgb(245, 15, 15), Out.GetPixel(12, 5))
        AssertColor(Color.FromArgb(15, 15, 245), Out.GetPixel(22, 5))
        AssertColor(Color.FromArgb(15, 15, 245), Out.GetPixel(32, 5))
    End Sub

    <Fact>
    Public Sub ThresholdInsideASelection_ChangesOnlyTheSelectedArea()
        ' Luminance of (200, 60, 20) is 97, under the threshold 128: it turns black.
        Dim Out As Bitmap = Apply(Stripes(20, 10, Color.FromArgb(200, 60, 20)), CtlPPPImager.RasterActionType.IEConvertToBWCustom, 128, 2, IEConvertToBWMode.ModeThreshold, True)
        ' x = 2 lies in the selected left half, and x = 17 lies outside it, where the colour must
        ' stay untouched.
        AssertColor(Color.Black, Out.GetPixel(2, 5))
        AssertColor(Color.FromArgb(200, 60, 20), Out.GetPixel(17, 5))
    End Sub

    <Fact>
    Public Sub FadeToGrayAtHalfLevel_LiesHalfwayToTheGray()
        ' Param1 is the level, Param2 50 leaves the contrast and Param3 8 skips the posterizing.
        Dim Gray As Color = Apply(Stripes(20, 10, Color.Red), CtlPPPImager.RasterActionType.FadeToGray, 255, 50, Param3:=8).GetPixel(2, 5)
        Dim Half As Color = Apply(Stripes(20, 10, Color.Red), CtlPPPImager.RasterActionType.FadeToGray, 128, 50, Param3:=8).GetPixel(2, 5)
        ' Level 255 gives the full grey G. Level 128, about half of 255, should land midway
        ' between red (255, 0, 0) and G, so each channel is the mean of the two, within 2.
        AssertColor(Color.FromArgb((255 + Gray.R) \ 2, Gray.G \ 2, Gray.B \ 2), Half, 2)
    End Sub

    <Fact>
    Public Sub MaskedMedianNoiseReduction_FollowsTheInnerContourSet()
        ' A grey picture with noise. Param1 and Param2 255 pick the plain median of size 3; Param3
        ' and Param4 are the inner and outer contour sizes that build its mask.
        Dim Noisy = Function() As Bitmap
                        ' Seeded with 1, so each call of Noisy draws the same noise and both runs
                        ' start from identical pictures, with values from 95 to 145.
                        Dim Noise As New Random(1), Pic As New Bitmap(40, 20, Imaging.PixelFormat.Format24bppRgb)
                        ' 800 = 40 x 20 pixels; index i is the pixel at (i Mod 40, i \ 40).
                        For i As Integer = 0 To 799
                            Dim V As Integer = 120 + Noise.Next(-25, 26)
                            Pic.SetPixel(i Mod 40, i \ 40, Color.FromArgb(V, V, V))
                        Next
                        Return Pic
                    End Function
        Dim Inner5 As Bitmap = Apply(Noisy(), CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter, 255, 255, 3, Param3:=5, Param4:=3, ExtraMode2:=MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian)
        Dim Inner15 As Bitmap = Apply(Noisy(), CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter, 255, 255, 3, Param3:=15, Param4:=3, ExtraMode2:=MdlBitmapFunctions.PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian)
        ' Only the inner contour size differs between the two runs, so any changed pixel shows
        ' that it reaches the mask.
        Assert.True(Enumerable.Range(0, 800).Any(Function(i) Inner5.GetPixel(i Mod 40, i \ 40) <> Inner15.GetPixel(i Mod 40, i \ 40)))
    End Sub

    <Fact>
    Public Sub GaussianBlur_AboveLevelTen_RunsTheBoxPassesOfItsSigma()
        ' Level 18 runs at 20, sigma 2: on a small picture five box passes of 3, 3, 3, 3 and 5.
        Dim Expected As Bitmap = Stripes(40, 10, Color.Black, Color.White)
        ' Expected is blurred in place by each pass in turn, so the five box sizes stack.
        For Each Size As Integer In {3, 3, 3, 3, 5}
            MdlBitmapFunctions.BlurNormalFast(Expected, Size)
        Next
        Dim Out As Bitmap = Apply(Stripes(40, 10, Color.Black, Color.White), CtlPPPImager.RasterActionType.Blur_Gaussian, 18)
        ' Columns 14 to 25 straddle the black/white edge at x = 20, where the passes matter;
        ' tolerance 0 asks for an exact match.
        For x As Integer = 14 To 25
            AssertColor(Expected.GetPixel(x, 5), Out.GetPixel(x, 5), 0)
        Next
    End Sub

    <Fact>
    Public Sub MultiPassBlur_OfASemiTransparentPicture_IsTheBoxBlurRepeated()
        ' Gaussian levels up to 10 run this multi-pass blur, with no border colour.
        Dim Pic As New Bitmap(40, 10, Imaging.PixelFormat.Format32bppArgb)
        Using G As Graphics = Graphics.FromImage(Pic)
            ' Every pixel is red with alpha 128, and Assert.Equal on Color below also compares
            ' alpha.
            G.Clear(Color.FromArgb(128, 255, 0, 0))
        End Using
        ' Clone gives a separate bitmap, so blurring Expected leaves Pic untouched.
        Dim Expected As Bitmap = Pic.Clone()
        MdlBitmapFunctions.BlurNormalFast(Expected, 3)
        MdlBitmapFunctions.BlurNormalFast(Expected, 3)
        ' The call with 3 and 2 must match two BlurNormalFast passes of size 3 exactly, pixel by
        ' pixel.
        MdlBitmapFunctions.BlurGaussianFast(Pic, 3, 2)
        For x As Integer = 14 To 25
            Assert.Equal(Expected.GetPixel(x, 5), Pic.GetPixel(x, 5))
        Next
    End Sub

End Class
