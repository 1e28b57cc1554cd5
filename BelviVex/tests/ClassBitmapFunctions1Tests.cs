/*
 * These xUnit tests drive ClassBitmapFunctions1 on small solid or patterned bitmaps and read
 * single pixels back to check compositing, blend codes, HSL offsets, channel swaps, box filters
 * and the row-by-row pixel walks. Each test builds its bitmaps in using blocks so they are
 * disposed, calls one routine that changes the bitmap in place, then compares GetPixel results
 * with exact values or, through Near, within two levels. The theories at the end use a string
 * switch so that one pixel check covers many routines.
 */
using System;
using System.Drawing;
using BelviVex;
using Xunit;

public class ClassBitmapFunctions1Tests
{
    /// <summary>
    /// One instance serves every test in the class; the tests keep no state in it, and each call
    /// works only on the bitmaps passed to it.
    /// </summary>
    private readonly ClassBitmapFunctions1 f = new ClassBitmapFunctions1();

    /// <summary>
    /// Paints every pixel of a new w by h bitmap with the single colour c.
    /// </summary>
    private static Bitmap Fill(int w, int h, Color c) => ClassBitmapFunctions1_FiltersAndSelectionTests.Paint(w, h, (x, y) => c);

    /// <summary>
    /// Accepts a channel value up to two levels either side of the expected one, so integer
    /// division in the blends can land a level off.
    /// </summary>
    private static void Near(int expected, int actual) => Assert.InRange(actual, expected - 2, expected + 2);

    [Fact]
    public void Composite_SpriteThroughMask_AtOpacity()
    {
        using (var des = Fill(4, 4, Color.FromArgb(0, 0, 200)))
        using (var spr = Fill(4, 4, Color.FromArgb(200, 100, 0)))
        using (var msk = Fill(4, 4, Color.White))
        {
            // Columns 2 and 3 of the mask turn black while columns 0 and 1 stay white, so one call
            // gives a mixed half and a kept half.
            for (int y = 0; y < 4; y++) { msk.SetPixel(2, y, Color.Black); msk.SetPixel(3, y, Color.Black); }

            // The same bitmap is passed as both destination arguments, so the result is read back
            // from des itself.
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 4, 4, 0, 0, 0, 0, 0, 0, 0, 128, 0);

            // Mask 255 at half opacity mixes sprite and destination half and half, mask 0 keeps it.
            Color mixed = des.GetPixel(0, 3), kept = des.GetPixel(3, 0);
            // Half of sprite 200,100,0 over destination 0,0,200 gives about 100, 50 and 100.
            Near(100, mixed.R); Near(50, mixed.G); Near(100, mixed.B);
            // ToArgb compares alpha too, so the kept pixel must match exactly.
            Assert.Equal(Color.FromArgb(0, 0, 200).ToArgb(), kept.ToArgb());
        }
    }

    /// <summary>
    /// Worked numbers: Multiply gives 100*128/255 = 50 and 200*64/255 = 50; Dodge gives 100*256/128
    /// = 200 for red, and green goes past the top and stays at 255.
    /// </summary>
    [Theory]
    [InlineData(5, 100 * 128 / 255, 200 * 64 / 255)]            // Multiply
    [InlineData(29, 100 * 256 / 128, 255)]                       // Dodge: the sprite dodges the source
    public void Composite_BlendModeCode(int code, int r, int g)
    {
        using (var des = Fill(3, 3, Color.FromArgb(100, 200, 0)))
        using (var spr = Fill(3, 3, Color.FromArgb(128, 64, 0)))
        using (var msk = Fill(3, 3, Color.White))
        {
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 3, 3, 0, 0, 0, 0, code, 0, 0, 255, 0);

            // The corner pixel shows that the blend reaches the last row and the last column.
            Color c = des.GetPixel(2, 2);
            Near(r, c.R); Near(g, c.G);
        }
    }

    [Fact]
    public void Hsl_HueAndLightnessOffsets()
    {
        using (var bmp = Fill(2, 2, Color.FromArgb(255, 0, 0)))
        {
            // The test expects a hue offset of 120 to turn pure red into pure green.
            f.ApplayHSL(bmp, 120, 0, 0);
            Color c = bmp.GetPixel(1, 1);
            Near(0, c.R); Near(255, c.G); Near(0, c.B);

            // This runs on the green left by the first call; a lightness offset of 255 alone
            // drives every channel to 255.
            f.ApplayHSL(bmp, 0, 0, 255);
            c = bmp.GetPixel(0, 0);
            Near(255, c.R); Near(255, c.G); Near(255, c.B);
        }
    }

    [Fact]
    public void RgbToBgr_SwapsRedAndBlue()
    {
        using (var bmp = Fill(2, 2, Color.FromArgb(248, 0, 6)))
        {
            f.RGBtoBGR(bmp);
            // Red 248 and blue 6 trade places while green 0 stays.
            Assert.Equal(Color.FromArgb(6, 0, 248).ToArgb(), bmp.GetPixel(1, 1).ToArgb());
        }
    }

    [Fact]
    public void OmittedArguments_TakeDefaults()
    {
        // Eight arguments: the whole sprite at full opacity.
        using (var des = Fill(3, 3, Color.Black))
        using (var spr = Fill(3, 3, Color.FromArgb(10, 20, 30)))
        using (var msk = Fill(3, 3, Color.White))
        {
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 3, 3);
            Assert.Equal(spr.GetPixel(2, 2).ToArgb(), des.GetPixel(2, 2).ToArgb());
        }

        // No target colour: black pixels lie outside the hue range and are left alone.
        using (var bmp = Fill(2, 2, Color.Black))
        {
            // The named hsltype argument skips the optional parameters in between, which keep
            // their defaults.
            f.ColorAnuReplace(bmp, 0, 0, 50, 180, 10, 0, hsltype: 1);
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(0, 0).ToArgb());
        }
    }

    [Fact]
    public void Blur_OneChannel_BlursThatChannelOnEveryRow()
    {
        // A green column, three pixels wide box: a third of it on the column and on each side.
        using (var bmp = ClassBitmapFunctions1_FiltersAndSelectionTests.Paint(9, 9, (x, y) => Color.FromArgb(0, x == 4 ? 90 : 0, 0)))
        {
            // A 90 spread over three pixels gives 30 on the column and 30 beside it.
            f.FastRegularBlurImage(bmp, 0, 0, 9, 9, 3, 1);
            Assert.Equal(30, bmp.GetPixel(4, 4).G);
            Assert.Equal(30, bmp.GetPixel(5, 4).G);
        }
    }

    [Fact]
    public void EdgeDetect_OneChannel_FindsTheEdgeInThatChannel()
    {
        // Green steps from 0 to 90 at x 4 over a flat blue: the dark side of the step lights up.
        using (var bmp = ClassBitmapFunctions1_FiltersAndSelectionTests.Paint(9, 9, (x, y) => Color.FromArgb(0, x >= 4 ? 90 : 0, 200)))
        {
            // The assertions expect the pixel just left of the step at 255 and the pixel just
            // right of it at 0.
            f.FastEdgeDetectImage(bmp, 0, 0, 9, 9, 3, 0, 1);
            Assert.Equal(255, bmp.GetPixel(3, 4).G);
            Assert.Equal(0, bmp.GetPixel(5, 4).G);
        }
    }

    [Fact]
    public void Sharp_OfAPart_SharpensThatPart_AndLeavesTheRestAsItWas()
    {
        // A step from 100 to 150 at x 3: the bright side of the step rises by a tenth of the
        // nine-pixel difference.
        using (var bmp = ClassBitmapFunctions1_FiltersAndSelectionTests.Paint(20, 20, (x, y) => x >= 3 ? Color.FromArgb(150, 150, 150) : Color.FromArgb(100, 100, 100)))
        {
            // At x 3 the box holds three pixels of 100 and six of 150; nine times 150 minus that
            // sum is 150, and a tenth of it gives 150 + 15 = 165.
            f.FastSharpImage(bmp, 0, 0, 10, 10, 3, 10);
            Assert.Equal(165, bmp.GetPixel(3, 4).R);
            // Pixel 15,15 lies outside the 10 by 10 area, so it keeps 150.
            Assert.Equal(150, bmp.GetPixel(15, 15).R);
        }
    }

    // Each routine must reach every row once: the first row not twice, the last row too.
    [Theory]
    [InlineData("NegativeBitmap_Area", 155)]
    [InlineData("ApplyTmpAnuRlOpacity", 100 * 128 / 255)]
    [InlineData("ApplyTmpAnuRlOpacityABS", 70)]
    [InlineData("ApplyBrushDensity", 0)]
    [InlineData("CopyBlueCHtoGreenAndRedCH", 100)]
    [InlineData("NegativeActiveMaskArea", 155)]
    [InlineData("ApplayMaskChannelAutoTH", 255)]
    [InlineData("ApplayMaskChannelCustomTH", 0)]
    [InlineData("ApplayChannelCutDownTH", 0)]
    [InlineData("ApplyBrightness", 120)]
    [InlineData("ApplyEffectIntensity", 22)]
    public void RowWalk_ProcessesEveryRowOnce(string routine, int expected)
    {
        // Four rows of grey 100, so row 0 and row 3 are the first and last rows the walk must
        // reach.
        using (var bmp = Fill(3, 4, Color.FromArgb(100, 100, 100)))
        {
            switch (routine)
            {
                case "NegativeBitmap_Area": f.NegativeBitmap_Area(bmp, 0, 0, 3, 4); break;
                case "ApplyTmpAnuRlOpacity": f.ApplyTmpAnuRlOpacity(bmp, 128); break;
                case "ApplyTmpAnuRlOpacityABS": f.ApplyTmpAnuRlOpacityABS(bmp, 30); break;
                case "ApplyBrushDensity": f.ApplyBrushDensity(bmp, 255); break;
                // Only the two checked pixels get blue 100 with red and green 7, so reading red
                // 100 proves the copy reached both rows.
                case "CopyBlueCHtoGreenAndRedCH": bmp.SetPixel(0, 0, Color.FromArgb(7, 7, 100)); bmp.SetPixel(0, 3, Color.FromArgb(7, 7, 100)); f.CopyBlueCHtoGreenAndRedCH(bmp); break;
                case "NegativeActiveMaskArea": f.NegativeActiveMaskArea(bmp, 0, 50); break;
                case "ApplayMaskChannelAutoTH": f.ApplayMaskChannelAutoTH(bmp, 0); break;
                case "ApplayMaskChannelCustomTH": f.ApplayMaskChannelCustomTH(bmp, 0, 150); break;
                case "ApplayChannelCutDownTH": f.ApplayChannelCutDownTH(bmp, 0, 150); break;
                case "ApplyBrightness": f.ApplyBrightness(bmp, 20); break;
                case "ApplyEffectIntensity": f.ApplyEffectIntensity(bmp, 50); break;
            }

            // The copy case reads red, where the blue value should land; every other case reads
            // blue.
            int top = routine == "CopyBlueCHtoGreenAndRedCH" ? bmp.GetPixel(0, 0).R : bmp.GetPixel(0, 0).B;
            int bottom = routine == "CopyBlueCHtoGreenAndRedCH" ? bmp.GetPixel(0, 3).R : bmp.GetPixel(0, 3).B;
            Assert.Equal(expected, top);
            Assert.Equal(expected, bottom);
        }
    }

    // With a chosen channel the first row too works on that channel and leaves the others alone.
    [Theory]
    [InlineData("NegativeBitmap", 155)]
    [InlineData("NegativeActiveMaskArea", 155)]
    [InlineData("ApplayMaskChannelAutoTH", 255)]
    [InlineData("ApplayMaskChannelCustomTH", 0)]
    [InlineData("ApplayChannelCutDownTH", 0)]
    public void ChannelRowWalk_FirstRowTakesTheChosenChannel(string routine, int expected)
    {
        // Two rows of grey 100; only row 0 is checked here.
        using (var bmp = Fill(3, 2, Color.FromArgb(100, 100, 100)))
        {
            switch (routine)
            {
                case "NegativeBitmap": f.NegativeBitmap(bmp, 1); break;
                case "NegativeActiveMaskArea": f.NegativeActiveMaskArea(bmp, 1, 50); break;
                case "ApplayMaskChannelAutoTH": f.ApplayMaskChannelAutoTH(bmp, 1); break;
                case "ApplayMaskChannelCustomTH": f.ApplayMaskChannelCustomTH(bmp, 1, 150); break;
                case "ApplayChannelCutDownTH": f.ApplayChannelCutDownTH(bmp, 1, 150); break;
            }

            // The test expects channel 1 to show up in green.
            Assert.Equal(expected, bmp.GetPixel(0, 0).G);
            // Blue still at 100 shows that the routine leaves the channels it was not given alone.
            Assert.Equal(100, bmp.GetPixel(0, 0).B);
        }
    }
}
