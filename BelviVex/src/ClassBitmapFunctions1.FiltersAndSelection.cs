using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;

namespace BelviVex
{
    // The pixel routines the editor calls that ClassBitmapFunctions1.cs does not hold. Same
    // conventions: the whole bitmap is locked, pixels are walked as B,G,R (and A on 32bpp), and an
    // int comes back. Rows are reached as Scan0 + y * Stride on 64-bit offsets.
    public partial class ClassBitmapFunctions1
    {
        // 32bpp formats are locked as they are (4 bytes a pixel), every other format as 24bpp.
        private static BitmapData LockWalk(Bitmap bmp, ImageLockMode mode, out int factor)
        {
            factor = Image.GetPixelFormatSize(bmp.PixelFormat) == 32 ? 4 : 3;

            return bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), mode,
                                factor == 4 ? bmp.PixelFormat : PixelFormat.Format24bppRgb);
        }

        private static int Clamp255(int v)
        {
            return v < 0 ? 0 : (v > 255 ? 255 : v);
        }

        private static int ClampInt(int v, int lo, int hi)
        {
            return v < lo ? lo : (v > hi ? hi : v);
        }

        // The brightness the editor computes for the wand seed and the trim colour:
        // 0.176 R + 0.813 G + 0.011 B, rounded as CInt rounds.
        private static int AppLum(int r, int g, int b)
        {
            return (int)Math.Round(0.176 * r + 0.813 * g + 0.011 * b);
        }



        // ---------------------------------------------------------------- add / subtract

        /// <summary>bmpDes = bmpDes + bmpSrc on B, G and R, saturating at 255.</summary>
        public int AddBitmaps(Bitmap bmpDes, Bitmap bmpSrc)
        {
            return AddSubBitmaps(bmpDes, bmpSrc, 1);
        }

        /// <summary>bmpDes = bmpDes - bmpSrc on B, G and R, clamped at 0.</summary>
        public int SubBitmaps(Bitmap bmpDes, Bitmap bmpSrc)
        {
            return AddSubBitmaps(bmpDes, bmpSrc, -1);
        }

        private unsafe int AddSubBitmaps(Bitmap bmpDes, Bitmap bmpSrc, int sign)
        {
            int fd, fs;
            BitmapData bd = LockWalk(bmpDes, ImageLockMode.ReadWrite, out fd);
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);

            byte* pd0 = (byte*)bd.Scan0.ToPointer();
            byte* ps0 = (byte*)bs.Scan0.ToPointer();

            // Only the area both bitmaps cover is combined.
            int w = Math.Min(bmpDes.Width, bmpSrc.Width);
            int h = Math.Min(bmpDes.Height, bmpSrc.Height);

            for (int i = 0; i < h; i++)
            {
                byte* pd = pd0 + (long)i * bd.Stride;
                byte* ps = ps0 + (long)i * bs.Stride;

                for (int j = 0; j < w; j++)
                {
                    pd[0] = (byte)Clamp255(pd[0] + sign * ps[0]);
                    pd[1] = (byte)Clamp255(pd[1] + sign * ps[1]);
                    pd[2] = (byte)Clamp255(pd[2] + sign * ps[2]);

                    pd += fd;
                    ps += fs;
                }
            }

            bmpSrc.UnlockBits(bs);
            bmpDes.UnlockBits(bd);

            return 0;
        }



        // ---------------------------------------------------------------- mask antialias

        /// <summary>
        /// Smooths the blue channel (the mask value) with a 1-2-1 kernel in both directions. Flat
        /// areas keep their value, so only the hard steps along the edges are softened.
        /// </summary>
        public unsafe int ApllyAntialiasToBlueChannelAll(Bitmap bmp)
        {
            int factor;
            BitmapData bits = LockWalk(bmp, ImageLockMode.ReadWrite, out factor);
            byte* p0 = (byte*)bits.Scan0.ToPointer();

            int w = bmp.Width, h = bmp.Height;
            byte[] blue = new byte[w * h];

            for (int i = 0; i < h; i++)
            {
                byte* p = p0 + (long)i * bits.Stride;
                for (int j = 0; j < w; j++, p += factor)
                    blue[i * w + j] = *p;
            }

            for (int i = 0; i < h; i++)
            {
                byte* p = p0 + (long)i * bits.Stride;
                int up = Math.Max(i - 1, 0) * w, mid = i * w, down = Math.Min(i + 1, h - 1) * w;

                for (int j = 0; j < w; j++, p += factor)
                {
                    int l = Math.Max(j - 1, 0), r = Math.Min(j + 1, w - 1);

                    int sum = blue[up + l] + 2 * blue[up + j] + blue[up + r]
                            + 2 * blue[mid + l] + 4 * blue[mid + j] + 2 * blue[mid + r]
                            + blue[down + l] + 2 * blue[down + j] + blue[down + r];

                    *p = (byte)((sum + 8) >> 4);
                }
            }

            bmp.UnlockBits(bits);

            return 0;
        }



        // ---------------------------------------------------------------- convolution

        /// <summary>
        /// fw x fh convolution of bmpSrc into bmpDes. The kernel is fw*fh floats, row by row
        /// (index y * fw + x), centred on the pixel; each channel becomes sum / k + bias, clamped to
        /// 0..255 (k 0 counts as 1). Every destination pixel is written; reads past the source edge
        /// repeat the edge pixel.
        /// </summary>
        public unsafe int AppalyFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh, IntPtr fMatrix, float k, float bias)
        {
            if (fw < 1 || fh < 1 || fMatrix == IntPtr.Zero)
                return -1;

            if (k == 0)
                k = 1;

            float* kernel = (float*)fMatrix.ToPointer();

            int fs, fd;
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);
            BitmapData bd = LockWalk(bmpDes, ImageLockMode.ReadWrite, out fd);

            byte* ps0 = (byte*)bs.Scan0.ToPointer();
            byte* pd0 = (byte*)bd.Scan0.ToPointer();

            int sw = bmpSrc.Width, sh = bmpSrc.Height;
            int hw = fw / 2, hh = fh / 2;

            for (int i = 0; i < bmpDes.Height; i++)
            {
                byte* pd = pd0 + (long)i * bd.Stride;

                for (int j = 0; j < bmpDes.Width; j++, pd += fd)
                {
                    float sum0 = 0, sum1 = 0, sum2 = 0;

                    for (int ky = 0; ky < fh; ky++)
                    {
                        byte* srow = ps0 + (long)ClampInt(i + ky - hh, 0, sh - 1) * bs.Stride;
                        float* krow = kernel + ky * fw;

                        for (int kx = 0; kx < fw; kx++)
                        {
                            byte* ps = srow + (long)ClampInt(j + kx - hw, 0, sw - 1) * fs;
                            float kv = krow[kx];

                            sum0 += kv * ps[0];
                            sum1 += kv * ps[1];
                            sum2 += kv * ps[2];
                        }
                    }

                    pd[0] = (byte)Clamp255((int)Math.Round(sum0 / k + bias));
                    pd[1] = (byte)Clamp255((int)Math.Round(sum1 / k + bias));
                    pd[2] = (byte)Clamp255((int)Math.Round(sum2 / k + bias));

                    if (fd == 4)
                    {
                        byte* pc = ps0 + (long)Math.Min(i, sh - 1) * bs.Stride + (long)Math.Min(j, sw - 1) * fs;
                        pd[3] = fs == 4 ? pc[3] : (byte)255;
                    }
                }
            }

            bmpDes.UnlockBits(bd);
            bmpSrc.UnlockBits(bs);

            return 0;
        }



        // ---------------------------------------------------------------- median

        /// <summary>Median of each channel over a winW x winH window, from bmpSrc into bmpDes.</summary>
        public int AppalyMedianFilter(Bitmap bmpSrc, Bitmap bmpDes, int winW, int winH)
        {
            return AppalyMedianFilterWithTH(bmpSrc, bmpDes, winW, winH, 255, 255);
        }

        /// <summary>
        /// Median of each channel over a winW x winH window, from bmpSrc into bmpDes, where the
        /// median may lower a channel by at most MinTH and raise it by at most HighTH. 255/255 is
        /// the plain median, 0/0 leaves the picture as it is. Reads past the edge repeat the edge
        /// pixel. The window histogram slides along each row, so the cost does not grow with the
        /// window area.
        /// </summary>
        public unsafe int AppalyMedianFilterWithTH(Bitmap bmpSrc, Bitmap bmpDes, int winW, int winH, int MinTH, int HighTH)
        {
            if (winW < 1 || winH < 1)
                return -1;

            MinTH = Math.Max(MinTH, 0);
            HighTH = Math.Max(HighTH, 0);

            int fs, fd;
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);
            BitmapData bd = LockWalk(bmpDes, ImageLockMode.ReadWrite, out fd);

            byte* ps0 = (byte*)bs.Scan0.ToPointer();
            byte* pd0 = (byte*)bd.Scan0.ToPointer();

            int sw = bmpSrc.Width, sh = bmpSrc.Height;
            int hw = winW / 2, hh = winH / 2;
            int half = winW * winH / 2;       // rank of the median among the window values

            int* hist = stackalloc int[3 * 256];
            int* med = stackalloc int[3];
            int* below = stackalloc int[3];   // how many window values lie below med
            byte** rows = stackalloc byte*[winH];

            for (int i = 0; i < bmpDes.Height; i++)
            {
                for (int n = 0; n < winH; n++)
                    rows[n] = ps0 + (long)ClampInt(i + n - hh, 0, sh - 1) * bs.Stride;

                for (int n = 0; n < 3 * 256; n++)
                    hist[n] = 0;

                for (int c = 0; c < 3; c++)
                {
                    med[c] = 0;
                    below[c] = 0;
                }

                // Window of column 0.
                for (int col = -hw; col < winW - hw; col++)
                {
                    long off = (long)ClampInt(col, 0, sw - 1) * fs;
                    for (int n = 0; n < winH; n++)
                        for (int c = 0; c < 3; c++)
                            hist[c * 256 + rows[n][off + c]]++;
                }

                byte* pd = pd0 + (long)i * bd.Stride;
                byte* prow = rows[hh];

                for (int j = 0; j < bmpDes.Width; j++, pd += fd)
                {
                    if (j > 0)
                    {
                        long offOut = (long)ClampInt(j - 1 - hw, 0, sw - 1) * fs;
                        long offIn = (long)ClampInt(j + winW - 1 - hw, 0, sw - 1) * fs;

                        for (int n = 0; n < winH; n++)
                        {
                            for (int c = 0; c < 3; c++)
                            {
                                int vOut = rows[n][offOut + c], vIn = rows[n][offIn + c];

                                hist[c * 256 + vOut]--;
                                if (vOut < med[c]) below[c]--;

                                hist[c * 256 + vIn]++;
                                if (vIn < med[c]) below[c]++;
                            }
                        }
                    }

                    byte* ps = prow + (long)ClampInt(j, 0, sw - 1) * fs;

                    for (int c = 0; c < 3; c++)
                    {
                        int* hc = hist + c * 256;

                        // Moves med to the smallest value whose cumulative count passes the rank.
                        while (below[c] > half)
                        {
                            med[c]--;
                            below[c] -= hc[med[c]];
                        }
                        while (below[c] + hc[med[c]] <= half)
                        {
                            below[c] += hc[med[c]];
                            med[c]++;
                        }

                        int p = ps[c];
                        pd[c] = (byte)ClampInt(med[c], p - MinTH, p + HighTH);
                    }

                    if (fd == 4)
                        pd[3] = fs == 4 ? ps[3] : (byte)255;
                }
            }

            bmpDes.UnlockBits(bd);
            bmpSrc.UnlockBits(bs);

            return 0;
        }



        // ---------------------------------------------------------------- curves

        // Channel codes are PPPCustomCurveChannel values: Red 10, Green 11, Blue 12, Alpha 20, Hue 30,
        // Sat 31, Lum 32. Any other code (Brightness 0 among them) is the brightness channel.
        private const int CurveBrightness = 0, CurveRed = 1, CurveGreen = 2, CurveBlue = 3, CurveAlpha = 4,
                          CurveHue = 5, CurveSat = 6, CurveLum = 7;

        private static int CurveChannelKind(int code)
        {
            switch (code)
            {
                case 10: return CurveRed;
                case 11: return CurveGreen;
                case 12: return CurveBlue;
                case 20: return CurveAlpha;
                case 30: return CurveHue;
                case 31: return CurveSat;
                case 32: return CurveLum;
            }
            return CurveBrightness;
        }

        /// <summary>
        /// Reads InChannel of every pixel, maps it through the 256-byte table at pLut and writes the
        /// result into OutChannel. Brightness to brightness maps R, G and B each through the table;
        /// another channel into brightness shifts R, G and B together to the new brightness. Hue,
        /// saturation and luminance work on the 0..255 HSL scale. Alpha is the 32bpp bitmap's own
        /// alpha, else the blue value of bmpMsk (written into its B, G and R); where there is no
        /// mask pixel it reads 255 and is not written.
        /// </summary>
        public unsafe int ApplayCurvesLut(Bitmap bmp, Bitmap bmpMsk, IntPtr pLut, int InChannel, int OutChannel)
        {
            if (pLut == IntPtr.Zero)
                return -1;

            byte* lut = (byte*)pLut.ToPointer();
            int kin = CurveChannelKind(InChannel), kout = CurveChannelKind(OutChannel);

            int factor, fm = 3;
            BitmapData bits = LockWalk(bmp, ImageLockMode.ReadWrite, out factor);

            bool alphaInMask = factor == 3 && bmpMsk != null && (kin == CurveAlpha || kout == CurveAlpha);
            BitmapData mbits = alphaInMask ? LockWalk(bmpMsk, ImageLockMode.ReadWrite, out fm) : null;

            byte* p0 = (byte*)bits.Scan0.ToPointer();
            byte* m0 = alphaInMask ? (byte*)mbits.Scan0.ToPointer() : null;

            bool needHsl = kin >= CurveHue || kout >= CurveHue;
            float H, S, L;
            int r1, g1, b1;

            for (int i = 0; i < bmp.Height; i++)
            {
                byte* p = p0 + (long)i * bits.Stride;

                for (int j = 0; j < bmp.Width; j++, p += factor)
                {
                    int b = p[0], g = p[1], r = p[2];

                    byte* pa = null;
                    if (factor == 4)
                        pa = p + 3;
                    else if (alphaInMask && i < bmpMsk.Height && j < bmpMsk.Width)
                        pa = m0 + (long)i * mbits.Stride + (long)j * fm;

                    H = S = L = 0;
                    if (needHsl)
                        GetHSL255(r, g, b, &H, &S, &L);

                    int vin;
                    switch (kin)
                    {
                        case CurveRed: vin = r; break;
                        case CurveGreen: vin = g; break;
                        case CurveBlue: vin = b; break;
                        case CurveAlpha: vin = pa != null ? *pa : 255; break;
                        case CurveHue: vin = (int)Math.Round(H); break;
                        case CurveSat: vin = (int)Math.Round(S); break;
                        case CurveLum: vin = (int)Math.Round(L); break;
                        default: vin = AppLum(r, g, b); break;
                    }

                    int v = lut[Clamp255(vin)];

                    switch (kout)
                    {
                        case CurveRed: p[2] = (byte)v; break;
                        case CurveGreen: p[1] = (byte)v; break;
                        case CurveBlue: p[0] = (byte)v; break;

                        case CurveAlpha:
                            if (pa != null)
                            {
                                *pa = (byte)v;
                                if (factor == 3)
                                {
                                    pa[1] = (byte)v;
                                    pa[2] = (byte)v;
                                }
                            }
                            break;

                        case CurveHue:
                        case CurveSat:
                        case CurveLum:
                            if (kout == CurveHue) H = v;
                            else if (kout == CurveSat) S = v;
                            else L = v;

                            GetRGBfromHSL255(H, S, L, &r1, &g1, &b1);
                            p[0] = (byte)b1;
                            p[1] = (byte)g1;
                            p[2] = (byte)r1;
                            break;

                        default:
                            if (kin == CurveBrightness)
                            {
                                p[0] = lut[b];
                                p[1] = lut[g];
                                p[2] = lut[r];
                            }
                            else
                            {
                                int d = v - AppLum(r, g, b);
                                p[0] = (byte)Clamp255(b + d);
                                p[1] = (byte)Clamp255(g + d);
                                p[2] = (byte)Clamp255(r + d);
                            }
                            break;
                    }
                }
            }

            if (alphaInMask)
                bmpMsk.UnlockBits(mbits);
            bmp.UnlockBits(bits);

            return 0;
        }



        // ---------------------------------------------------------------- red eye

        /// <summary>
        /// Marks red-eye pixels of bmpSrc into bmpMask: hue within HueTH degrees of red, saturation
        /// (max - min) / max at least SatTH percent and value max / 255 at least LumTH percent. A
        /// marked pixel gets Reduction percent of 255 in B, G and R, every other pixel 0. Returns
        /// the number of marked pixels.
        /// </summary>
        public unsafe int ApplayRedEyeFilterPPP2_Mak(Bitmap bmpSrc, Bitmap bmpMask, int HueTH, int SatTH, int LumTH, int Reduction)
        {
            int mark = ClampInt(Reduction, 0, 100) * 255 / 100;
            int marked = 0;

            int fs, fm;
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);
            BitmapData bm = LockWalk(bmpMask, ImageLockMode.ReadWrite, out fm);

            byte* ps0 = (byte*)bs.Scan0.ToPointer();
            byte* pm0 = (byte*)bm.Scan0.ToPointer();

            int w = Math.Min(bmpSrc.Width, bmpMask.Width);
            int h = Math.Min(bmpSrc.Height, bmpMask.Height);

            for (int i = 0; i < h; i++)
            {
                byte* ps = ps0 + (long)i * bs.Stride;
                byte* pm = pm0 + (long)i * bm.Stride;

                for (int j = 0; j < w; j++, ps += fs, pm += fm)
                {
                    int B = ps[0], G = ps[1], R = ps[2];
                    int vmax = Math.Max(R, Math.Max(G, B));
                    int vmin = Math.Min(R, Math.Min(G, B));
                    int vdif = vmax - vmin;
                    bool red = false;

                    // Greys have no hue and are never red.
                    double hue = PointHue(R, G, B);
                    if (hue >= 0)
                    {
                        double fromRed = Math.Min(hue, 360d - hue);
                        double sat = (double)vdif / vmax * 100d;
                        double val = vmax / 255d * 100d;

                        red = fromRed <= HueTH && sat >= SatTH && val >= LumTH;
                    }

                    byte v = (byte)(red ? mark : 0);
                    pm[0] = v;
                    pm[1] = v;
                    pm[2] = v;

                    if (red)
                        marked++;
                }
            }

            bmpMask.UnlockBits(bm);
            bmpSrc.UnlockBits(bs);

            return marked;
        }



        // ---------------------------------------------------------------- horizontal edges

        /// <summary>
        /// As the 7-argument FastEdgeDetectImage, with a window one column wide and filter_size rows
        /// tall: each channel becomes pixel * -filter_size + the window sum, clamped to 0..255, so
        /// only changes from row to row (horizontal edges) survive. Works inside the xin, yin, wi,
        /// he area; rows whose window leaves the area stay as they are. in_line_countor 1 inverts
        /// the picture first.
        /// </summary>
        public unsafe int FastEdgeDetectImage_Horizontal(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size,
                                                         int in_line_countor)
        {
            if (filter_size < 1)
                return -1;

            if (in_line_countor == 1)
                NegativeBitmap(bmp);

            int x0 = Math.Max(xin, 0), y0 = Math.Max(yin, 0);
            int x1 = Math.Min(xin + wi, bmp.Width), y1 = Math.Min(yin + he, bmp.Height);
            int rowsN = y1 - y0;

            if (x1 <= x0 || rowsN < filter_size)
                return 0;

            int factor;
            BitmapData bits = LockWalk(bmp, ImageLockMode.ReadWrite, out factor);
            byte* p0 = (byte*)bits.Scan0.ToPointer();

            int half = filter_size / 2;
            int[] column = new int[rowsN * 3];

            for (int j = x0; j < x1; j++)
            {
                byte* pcol = p0 + (long)j * factor;

                // The column is copied first, so the sums read original values while results are
                // written back.
                for (int n = 0; n < rowsN; n++)
                {
                    byte* p = pcol + (long)(y0 + n) * bits.Stride;
                    column[n * 3] = p[0];
                    column[n * 3 + 1] = p[1];
                    column[n * 3 + 2] = p[2];
                }

                for (int c = 0; c < 3; c++)
                {
                    int sum = 0;
                    for (int n = 0; n < filter_size; n++)
                        sum += column[n * 3 + c];

                    // The window of row n runs from n - half to n - half + filter_size - 1.
                    for (int n = half; n + filter_size - half <= rowsN; n++)
                    {
                        if (n > half)
                            sum += column[(n - half + filter_size - 1) * 3 + c] - column[(n - half - 1) * 3 + c];

                        byte* p = pcol + (long)(y0 + n) * bits.Stride;
                        p[c] = (byte)Clamp255(column[n * 3 + c] * -filter_size + sum);
                    }
                }
            }

            bmp.UnlockBits(bits);

            return 0;
        }



        // ---------------------------------------------------------------- white balance

        /// <summary>
        /// The reference white for ApplyManualWhiteBalance: the mean colour of the brightest
        /// hundredth of the pixels (at least one), as an opaque ARGB value. An empty bitmap gives
        /// back Clr.
        /// </summary>
        public unsafe int GetAutoWhiteBalancePointRef(Bitmap bmp, Color Clr)
        {
            long total = (long)bmp.Width * bmp.Height;
            if (total == 0)
                return Clr.ToArgb();

            int factor;
            BitmapData bits = LockWalk(bmp, ImageLockMode.ReadOnly, out factor);
            byte* p0 = (byte*)bits.Scan0.ToPointer();

            long[] hist = new long[256];

            for (int i = 0; i < bmp.Height; i++)
            {
                byte* p = p0 + (long)i * bits.Stride;
                for (int j = 0; j < bmp.Width; j++, p += factor)
                    hist[AppLum(p[2], p[1], p[0])]++;
            }

            long want = Math.Max(total / 100, 1), have = 0;
            int th = 255;
            while (th > 0 && have + hist[th] < want)
                have += hist[th--];

            long sr = 0, sg = 0, sb = 0, n = 0;

            for (int i = 0; i < bmp.Height; i++)
            {
                byte* p = p0 + (long)i * bits.Stride;
                for (int j = 0; j < bmp.Width; j++, p += factor)
                {
                    if (AppLum(p[2], p[1], p[0]) >= th)
                    {
                        sb += p[0];
                        sg += p[1];
                        sr += p[2];
                        n++;
                    }
                }
            }

            bmp.UnlockBits(bits);

            return Color.FromArgb(255, (int)(sr / n), (int)(sg / n), (int)(sb / n)).ToArgb();
        }



        // ---------------------------------------------------------------- magic wand

        /// <summary>
        /// Magic wand: marks (255 in B, G and R) the pixels of bmpOut that join the seed x, y through
        /// 4-connected matching pixels of bmpSrc. A pixel matches when it passes every criterion whose
        /// tolerance is above 0: brightness (0.176 R + 0.813 G + 0.011 B) within LumTol of SeedLum;
        /// R, G, B each within RTol, GTol, BTol of R, G, B; hue (0..255 scale) within HueTol of Hue,
        /// unless Hue is -999. With every tolerance 0 it must equal R, G, B exactly. Colours are read
        /// as shown over black through the layer mask (its blue value at x + MskX, y + MskY; no mask
        /// pixel counts as 255; without a mask a 32bpp source uses its own alpha). Other pixels of
        /// bmpOut are left as they are. A seed off the bitmap or not matching marks nothing. Returns
        /// the number of marked pixels.
        /// </summary>
        public int MagicWandSelectBrightnessLMask(Bitmap bmpOut, Bitmap bmpSrc, Bitmap bmpLayerMask, int x, int y,
                                                  int SeedLum, int LumTol, int R, int G, int B, int RTol, int GTol, int BTol,
                                                  int Hue, int HueTol, int MskX, int MskY)
        {
            return MagicWandSelect(bmpOut, bmpSrc, bmpLayerMask, x, y, SeedLum, LumTol, R, G, B, RTol, GTol, BTol,
                                   Hue, HueTol, MskX, MskY, true);
        }

        /// <summary>
        /// As MagicWandSelectBrightnessLMask, but marks every matching pixel of the bitmap, joined to
        /// the seed or not. Returns the number of marked pixels.
        /// </summary>
        public int MagicWandSelectBrightnessLMaskAll(Bitmap bmpOut, Bitmap bmpSrc, Bitmap bmpLayerMask, int x, int y,
                                                     int SeedLum, int LumTol, int R, int G, int B, int RTol, int GTol, int BTol,
                                                     int Hue, int HueTol, int MskX, int MskY)
        {
            return MagicWandSelect(bmpOut, bmpSrc, bmpLayerMask, x, y, SeedLum, LumTol, R, G, B, RTol, GTol, BTol,
                                   Hue, HueTol, MskX, MskY, false);
        }

        /// <summary>
        /// Super wand: from the seed x, y (which must lie within Tol of R, G, B on each channel) the
        /// selection grows to every 4-connected neighbour whose R, G and B each lie within Tol of the
        /// pixel it is reached from, so it follows gradual changes. Colours are read through the
        /// layer mask as in MagicWandSelectBrightnessLMask. Returns the number of marked pixels.
        /// </summary>
        public int MagicWandSelectBrightnessLMask_RelativeTol_RGB(Bitmap bmpOut, Bitmap bmpSrc, Bitmap bmpLayerMask, int x, int y,
                                                                  int Tol, int R, int G, int B, int MskX, int MskY)
        {
            int w = Math.Min(bmpSrc.Width, bmpOut.Width), h = Math.Min(bmpSrc.Height, bmpOut.Height);
            if (x < 0 || y < 0 || x >= w || y >= h)
                return 0;

            int[] rgb = LoadWandColours(bmpSrc, bmpLayerMask, w, h, MskX, MskY);

            int seed = rgb[y * w + x];
            if (!WithinEach(seed, (R << 16) | (G << 8) | B, Tol))
                return 0;

            byte[] state = new byte[w * h];
            int marked = FloodMarks(state, w, h, y * w + x, (from, to) => WithinEach(rgb[from], rgb[to], Tol));

            WriteWandMarks(bmpOut, state, w, h);

            return marked;
        }

        private int MagicWandSelect(Bitmap bmpOut, Bitmap bmpSrc, Bitmap bmpLayerMask, int x, int y,
                                    int SeedLum, int LumTol, int R, int G, int B, int RTol, int GTol, int BTol,
                                    int Hue, int HueTol, int MskX, int MskY, bool Contiguous)
        {
            int w = Math.Min(bmpSrc.Width, bmpOut.Width), h = Math.Min(bmpSrc.Height, bmpOut.Height);
            if (Contiguous && (x < 0 || y < 0 || x >= w || y >= h))
                return 0;

            int[] rgb = LoadWandColours(bmpSrc, bmpLayerMask, w, h, MskX, MskY);

            bool useLum = LumTol > 0;
            bool useRgb = RTol > 0 || GTol > 0 || BTol > 0;
            bool useHue = HueTol > 0 && Hue != -999;
            bool exact = !useLum && !useRgb && !useHue;

            // state: 0 no match, 1 match, 2 marked
            byte[] state = new byte[w * h];
            int marked = 0;

            for (int n = 0; n < state.Length; n++)
            {
                int c = rgb[n];
                int r = (c >> 16) & 255, g = (c >> 8) & 255, b = c & 255;
                bool ok = true;

                if (useLum && Math.Abs(AppLum(r, g, b) - SeedLum) > LumTol)
                    ok = false;
                if (ok && useRgb && (Math.Abs(r - R) > RTol || Math.Abs(g - G) > GTol || Math.Abs(b - B) > BTol))
                    ok = false;
                if (ok && useHue)
                {
                    int hue = WandHue255(r, g, b);
                    int d = Math.Abs(hue - Hue) % 255;
                    ok = hue >= 0 && Math.Min(d, 255 - d) <= HueTol;
                }
                if (ok && exact && (r != R || g != G || b != B))
                    ok = false;

                if (ok)
                {
                    state[n] = Contiguous ? (byte)1 : (byte)2;
                    if (!Contiguous)
                        marked++;
                }
            }

            if (Contiguous)
            {
                if (state[y * w + x] == 0)
                    return 0;

                marked = FloodMarks(state, w, h, y * w + x, (from, to) => state[to] == 1);
            }

            WriteWandMarks(bmpOut, state, w, h);

            return marked;
        }

        // Hue in degrees (0..360) as the editor's GetPointHSL gives it; -1 for greys, which have none.
        private static double PointHue(int r, int g, int b)
        {
            int vmax = Math.Max(r, Math.Max(g, b)), vmin = Math.Min(r, Math.Min(g, b));
            int delta = vmax - vmin;
            if (delta == 0)
                return -1;

            double h;
            if (vmax == r)
                h = (double)(g - b) / delta;
            else if (vmax == g)
                h = 2d + (double)(b - r) / delta;
            else
                h = 4d + (double)(r - g) / delta;

            h *= 60d;
            if (h < 0)
                h += 360d;

            return h;
        }

        // PointHue on the 255 scale; -1 for greys.
        private static int WandHue255(int r, int g, int b)
        {
            double h = PointHue(r, g, b);
            return h < 0 ? -1 : (int)Math.Round(h / 360d * 255d);
        }

        private static bool WithinEach(int c1, int c2, int tol)
        {
            return Math.Abs(((c1 >> 16) & 255) - ((c2 >> 16) & 255)) <= tol
                && Math.Abs(((c1 >> 8) & 255) - ((c2 >> 8) & 255)) <= tol
                && Math.Abs((c1 & 255) - (c2 & 255)) <= tol;
        }

        // The wand's view of the source: 0xRRGGBB per pixel, over black through the layer mask.
        private static unsafe int[] LoadWandColours(Bitmap bmpSrc, Bitmap bmpLayerMask, int w, int h, int MskX, int MskY)
        {
            int[] rgb = new int[w * h];

            int fs, fm = 3;
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);
            BitmapData bm = bmpLayerMask != null ? LockWalk(bmpLayerMask, ImageLockMode.ReadOnly, out fm) : null;

            byte* ps0 = (byte*)bs.Scan0.ToPointer();
            byte* pm0 = bm != null ? (byte*)bm.Scan0.ToPointer() : null;

            for (int i = 0; i < h; i++)
            {
                byte* ps = ps0 + (long)i * bs.Stride;
                int my = i + MskY;

                for (int j = 0; j < w; j++, ps += fs)
                {
                    int m = 255;
                    if (bm != null)
                    {
                        int mx = j + MskX;
                        if (mx >= 0 && my >= 0 && mx < bmpLayerMask.Width && my < bmpLayerMask.Height)
                            m = *(pm0 + (long)my * bm.Stride + (long)mx * fm);
                    }
                    else if (fs == 4)
                    {
                        m = ps[3];
                    }

                    int b = (ps[0] * m + 127) / 255, g = (ps[1] * m + 127) / 255, r = (ps[2] * m + 127) / 255;
                    rgb[i * w + j] = (r << 16) | (g << 8) | b;
                }
            }

            if (bm != null)
                bmpLayerMask.UnlockBits(bm);
            bmpSrc.UnlockBits(bs);

            return rgb;
        }

        // 4-connected fill from seed: a neighbour not yet marked (state 2) joins when canJoin(from,
        // to) holds. Returns the number of marked pixels.
        private static int FloodMarks(byte[] state, int w, int h, int seed, Func<int, int, bool> canJoin)
        {
            var stack = new Stack<int>();
            state[seed] = 2;
            stack.Push(seed);
            int marked = 1;

            while (stack.Count > 0)
            {
                int p = stack.Pop();
                int px = p % w, py = p / w;

                for (int k = 0; k < 4; k++)
                {
                    int q;
                    if (k == 0) { if (px == 0) continue; q = p - 1; }
                    else if (k == 1) { if (px == w - 1) continue; q = p + 1; }
                    else if (k == 2) { if (py == 0) continue; q = p - w; }
                    else { if (py == h - 1) continue; q = p + w; }

                    if (state[q] != 2 && canJoin(p, q))
                    {
                        state[q] = 2;
                        stack.Push(q);
                        marked++;
                    }
                }
            }

            return marked;
        }

        private static unsafe void WriteWandMarks(Bitmap bmpOut, byte[] state, int w, int h)
        {
            int fo;
            BitmapData bo = LockWalk(bmpOut, ImageLockMode.ReadWrite, out fo);
            byte* po0 = (byte*)bo.Scan0.ToPointer();

            for (int i = 0; i < h; i++)
            {
                byte* po = po0 + (long)i * bo.Stride;
                for (int j = 0; j < w; j++, po += fo)
                {
                    if (state[i * w + j] == 2)
                    {
                        po[0] = 255;
                        po[1] = 255;
                        po[2] = 255;
                    }
                }
            }

            bmpOut.UnlockBits(bo);
        }



        // ---------------------------------------------------------------- matrix warps

        /// <summary>
        /// For each destination pixel x, y (inside MatW x MatH and bmpDes) samples bmpSrc at the
        /// float coordinates matXX[y * MatW + x], matYY[y * MatW + x]: the nearest pixel, or with
        /// HighQuality non-zero the bilinear mix of the four around it. Coordinates whose nearest
        /// pixel falls off the source (or NaN) leave the destination pixel as it is.
        /// </summary>
        public unsafe int Matrix_RenderToOutputBMP(Bitmap bmpSrc, Bitmap bmpDes, IntPtr matXX, IntPtr matYY, int MatW, int MatH,
                                                   int HighQuality)
        {
            float* pMX = (float*)matXX.ToPointer();
            float* pMY = (float*)matYY.ToPointer();

            int fs, fd;
            BitmapData bs = LockWalk(bmpSrc, ImageLockMode.ReadOnly, out fs);
            BitmapData bd = LockWalk(bmpDes, ImageLockMode.ReadWrite, out fd);

            byte* ps0 = (byte*)bs.Scan0.ToPointer();
            byte* pd0 = (byte*)bd.Scan0.ToPointer();

            int sw = bmpSrc.Width, sh = bmpSrc.Height;
            int w = Math.Min(MatW, bmpDes.Width), h = Math.Min(MatH, bmpDes.Height);
            int channels = fs == 4 && fd == 4 ? 4 : 3;

            for (int i = 0; i < h; i++)
            {
                byte* pd = pd0 + (long)i * bd.Stride;
                long idx = (long)i * MatW;

                for (int j = 0; j < w; j++, pd += fd, idx++)
                {
                    float sx = pMX[idx], sy = pMY[idx];

                    if (!(sx > -0.5f && sx < sw - 0.5f && sy > -0.5f && sy < sh - 0.5f))
                        continue;

                    if (HighQuality == 0)
                    {
                        byte* ps = ps0 + (long)(int)(sy + 0.5f) * bs.Stride + (long)(int)(sx + 0.5f) * fs;
                        for (int c = 0; c < channels; c++)
                            pd[c] = ps[c];
                    }
                    else
                    {
                        int xa = (int)Math.Floor(sx), ya = (int)Math.Floor(sy);
                        float fx = sx - xa, fy = sy - ya;
                        int xb = Math.Min(xa + 1, sw - 1), yb = Math.Min(ya + 1, sh - 1);
                        xa = Math.Max(xa, 0);
                        ya = Math.Max(ya, 0);

                        byte* ra = ps0 + (long)ya * bs.Stride, rb = ps0 + (long)yb * bs.Stride;
                        byte* p00 = ra + (long)xa * fs, p01 = ra + (long)xb * fs;
                        byte* p10 = rb + (long)xa * fs, p11 = rb + (long)xb * fs;

                        for (int c = 0; c < channels; c++)
                        {
                            float top = p00[c] + (p01[c] - p00[c]) * fx;
                            float bottom = p10[c] + (p11[c] - p10[c]) * fx;
                            pd[c] = (byte)Clamp255((int)(top + (bottom - top) * fy + 0.5f));
                        }
                    }

                    if (fd == 4 && channels == 3)
                        pd[3] = 255;
                }
            }

            bmpDes.UnlockBits(bd);
            bmpSrc.UnlockBits(bs);

            return 0;
        }

        /// <summary>
        /// Swirl on top of the coordinates already in the matrices (MatW x MatH, row by row), like
        /// the other Matrix_* fillers. Around the centre (SrcW / 2 + OffX, SrcH / 2 + OffY) a point
        /// at distance r turns by AngleEffect degrees * (1 - r / R), R being half the source
        /// diagonal, and its distance is multiplied by ResizeFactor (above 1 shows the picture
        /// smaller; 0 or less counts as 1). RotateMode above 0 turns the swirl into that many rings
        /// of one angle each. The matrix keeps exact coordinates whatever HighQuality is: the render
        /// decides the sampling.
        /// </summary>
        public int Matrix_AddSwirlTransform(IntPtr matXX, IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                                            float AngleEffect, float OffX, float OffY, float ResizeFactor,
                                            int RotateMode, int HighQuality)
        {
            return SwirlMatrix(matXX, matYY, MatW, MatH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor,
                               RotateMode, 0, 0, 0);
        }

        /// <summary>
        /// Matrix_AddSwirlTransform plus a wave on the turning angle: WaveAmplitude tenths of a degree
        /// times sin(2 pi * WaveFreq * r / R), so WaveFreq ripples fit in R. TransformMode 0 keeps
        /// the amplitude, 1 fades it in from the centre, 2 fades it out towards R.
        /// </summary>
        public int Matrix_AddSwirlWAVETransform(IntPtr matXX, IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                                                float AngleEffect, float OffX, float OffY, float ResizeFactor,
                                                int RotateMode, int TransformMode, float WaveFreq, float WaveAmplitude,
                                                int HighQuality)
        {
            return SwirlMatrix(matXX, matYY, MatW, MatH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor,
                               RotateMode, TransformMode, WaveFreq, WaveAmplitude);
        }

        private unsafe int SwirlMatrix(IntPtr matXX, IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                                       float AngleEffect, float OffX, float OffY, float ResizeFactor,
                                       int RotateMode, int TransformMode, float WaveFreq, float WaveAmplitude)
        {
            float* pMX = (float*)matXX.ToPointer();
            float* pMY = (float*)matYY.ToPointer();

            double radius = Math.Sqrt((double)SrcW * SrcW + (double)SrcH * SrcH) * 0.5;
            if (radius <= 0)
                return -1;

            if (ResizeFactor <= 0)
                ResizeFactor = 1;

            double cx = SrcW * 0.5 + OffX, cy = SrcH * 0.5 + OffY;
            double angle = AngleEffect * Math.PI / 180d;
            double amplitude = WaveAmplitude / 10d * Math.PI / 180d;
            long count = (long)MatW * MatH;

            for (long n = 0; n < count; n++)
            {
                double dx = pMX[n] - cx, dy = pMY[n] - cy;
                double f = Math.Sqrt(dx * dx + dy * dy) / radius;

                if (RotateMode > 0)
                    f = Math.Floor(f * RotateMode) / RotateMode;

                double turn = f < 1 ? angle * (1 - f) : 0;

                if (amplitude != 0)
                {
                    double fade = TransformMode == 1 ? Math.Min(f, 1) : (TransformMode == 2 ? Math.Max(1 - f, 0) : 1);
                    turn += amplitude * fade * Math.Sin(2 * Math.PI * WaveFreq * f);
                }

                double cs = Math.Cos(turn) * ResizeFactor, sn = Math.Sin(turn) * ResizeFactor;

                pMX[n] = (float)(cx + dx * cs - dy * sn);
                pMY[n] = (float)(cy + dx * sn + dy * cs);
            }

            return 0;
        }



        // ---------------------------------------------------------------- marching ants

        /// <summary>
        /// Draws the outline of the selection mask (blue 128 or more is selected) onto bmpView: every
        /// selected pixel with an unselected 4-neighbour, in dashes of four pixels of Clr1 then four of
        /// Clr2 along x + y + CycleStart. Past the mask's border a neighbour counts as unselected only
        /// on the sides whose flag is 1 (the view reaches that edge of the picture); elsewhere the
        /// selection goes on out of view and gets no outline there. Returns the pixels drawn.
        /// </summary>
        public unsafe int SelectionDetect(Bitmap bmpSelMask, Bitmap bmpView, Color Clr1, Color Clr2, int CycleStart,
                                          int RightEdge, int LeftEdge, int TopEdge, int BottomEdge)
        {
            int fm, fv;
            BitmapData bm = LockWalk(bmpSelMask, ImageLockMode.ReadOnly, out fm);
            BitmapData bv = LockWalk(bmpView, ImageLockMode.ReadWrite, out fv);

            byte* pm0 = (byte*)bm.Scan0.ToPointer();
            byte* pv0 = (byte*)bv.Scan0.ToPointer();

            int w = Math.Min(bmpSelMask.Width, bmpView.Width), h = Math.Min(bmpSelMask.Height, bmpView.Height);
            int drawn = 0;

            for (int i = 0; i < h; i++)
            {
                byte* row = pm0 + (long)i * bm.Stride;
                byte* pv = pv0 + (long)i * bv.Stride;

                for (int j = 0; j < w; j++, pv += fv)
                {
                    if (row[(long)j * fm] < 128)
                        continue;

                    bool edge = (j == 0 ? LeftEdge == 1 : row[(long)(j - 1) * fm] < 128)
                             || (j == w - 1 ? RightEdge == 1 : row[(long)(j + 1) * fm] < 128)
                             || (i == 0 ? TopEdge == 1 : (row - bm.Stride)[(long)j * fm] < 128)
                             || (i == h - 1 ? BottomEdge == 1 : (row + bm.Stride)[(long)j * fm] < 128);

                    if (!edge)
                        continue;

                    Color c = ((j + i + CycleStart) & 7) < 4 ? Clr1 : Clr2;
                    pv[0] = c.B;
                    pv[1] = c.G;
                    pv[2] = c.R;
                    if (fv == 4)
                        pv[3] = c.A;

                    drawn++;
                }
            }

            bmpView.UnlockBits(bv);
            bmpSelMask.UnlockBits(bm);

            return drawn;
        }
    }
}
