/*
 * Pixel-level routines for GDI+ bitmaps and for float coordinate grids. Most routines take a
 * bitmap, lock all of it in its own pixel format, and walk rows from Scan0 by Stride at 3 or 4
 * bytes per pixel, taken from the format. They rewrite bytes in place and unlock before returning,
 * so a caller must not already hold a lock on a bitmap it passes in. Larger routines build on
 * smaller ones: PosAlphaMaskBlt24 blends through BlendPixel24 and BlendByte, and ApplayHSL
 * converts through GetHSL255, GetRGBfromHSL255 and HuetoRGB. FastEdgeDetectImage and
 * FastSharpImage call NegativeBitmap outside their own lock. The Matrix routines rewrite X and Y
 * grids in place, which Matrix_FillDefualtTransform fills with identity coordinates, and
 * GetWaveValue supplies the wave offsets.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace BelviVex
{
    public partial class ClassBitmapFunctions1
    {
        /// <summary>
        /// In an unchecked context the int sum wraps on overflow instead of throwing.
        /// </summary>
        public int sum(int a, int b)
        {
            return a + b;
        }


        // For GDI+
        public int TestGDIPlus1(System.Drawing.Bitmap bmp)
        {
            byte[] bitmapbytes;
            int p, bytes;
            System.IntPtr ptrFirstPixel;

            // Locks every pixel for reading and writing in the bitmap's own format, so the buffer
            // layout and the bytes per pixel come from bmp.PixelFormat. The bitmap stays locked
            // until the UnlockBits at the end.
            BitmapData bmpData = bmp.LockBits(
                                new Rectangle(0, 0, bmp.Width, bmp.Height),
                                ImageLockMode.ReadWrite, bmp.PixelFormat);

            ptrFirstPixel = bmpData.Scan0;

            // Stride is the padded length of one row in bytes, so Stride times Height covers every
            // row including its padding. Example: a 5-pixel-wide 24-bit row holds 15 data bytes
            // and is padded to a stride of 16, so a 10-row bitmap copies 160 bytes.
            bytes = bmpData.Stride * bmp.Height;
            bitmapbytes = new byte[bytes];

            // Copies the locked pixels into the managed array. The loop then edits this copy,
            // which reaches the bitmap only through the copy back below.
            Marshal.Copy(ptrFirstPixel, bitmapbytes, 0, bytes);

            // The index runs through the whole buffer without restarting per row, setting indexes
            // 2, 5, 8 and so on to 255. For a 24-bit bitmap whose stride equals width times 3,
            // those are byte 2 of every pixel, the red byte in GDI+'s B, G, R memory order.
            for (p = 2; p < bitmapbytes.Length; p += 3)
            {
                bitmapbytes[p] = byte.MaxValue;
            }

            // Writes the edited copy back over the locked buffer before unlocking, so the changes
            // land in the bitmap.
            Marshal.Copy(bitmapbytes, 0, ptrFirstPixel, bytes);

            bmp.UnlockBits(bmpData);

            return 0;
        }


        /// <summary>
        /// Fills the bitmap from a planar array of three planes, each wi times he bytes. The first
        /// plane goes to byte 0 of each pixel, the second to byte 1 and the third to byte 2. The
        /// array is read forward while rows are written from the last row up to row 0, so the
        /// array's first row becomes the bitmap's bottom row. The loops use the bitmap's own width
        /// and height, and wi and he only set the plane size.
        /// </summary>
        public unsafe int WriteArrayToThumbnail(Bitmap bmp, System.IntPtr PrjThumbArr, int wi, int he)
        {

            // Only this pointer advances, one byte per pixel through the first plane. The second
            // and third planes are read at fixed distances from it.
            byte* PArr = (byte*)PrjThumbArr.ToPointer();
            byte* Scan0;
            int curxpos, factor = 3;


            int i, j, stride;

            int foffset, offsetrgb;

            BitmapData ddbits = bmp.LockBits(
                      new Rectangle(0, 0, bmp.Width, bmp.Height),
                      ImageLockMode.ReadWrite, bmp.PixelFormat);

            Scan0 = (byte*)ddbits.Scan0.ToPointer();

            // Only 24-bit RGB and 32-bit ARGB set the step, and any other format keeps the initial
            // 3 bytes per pixel. With 4 bytes per pixel the fourth byte is stepped over and keeps
            // its value.
            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            } // switch

            stride = ddbits.Stride;

            for (i = bmp.Height - 1; i >= 0; i--)
            {
                for (j = 0, curxpos = 0; j < bmp.Width * factor; j += factor, curxpos += factor)
                {
                    // Plane size in bytes. Example: a 64 by 48 array gives foffset 3072 and
                    // offsetrgb 6144, so a pixel's three bytes come from array positions p, p +
                    // 3072 and p + 6144.
                    foffset = he * wi;
                    offsetrgb = foffset * 2;

                    *(Scan0 + (stride * i) + j) = *PArr; // B
                    *(Scan0 + (stride * i) + j + 1) = *(PArr + foffset); // G
                    *(Scan0 + (stride * i) + j + 2) = *(PArr + offsetrgb); // R

                    // Advances one byte per pixel, not per channel, because each plane holds one
                    // byte for every pixel.
                    PArr = PArr + sizeof(byte);
                }
            }


            bmp.UnlockBits(ddbits);

            return 0;

        }



        /// <summary>
        /// Draws the wid by hgt area of bmpSpr into bmpDes through bmpMsk. The destination position
        /// x, y is also the read position in bmpSrc, the sprite is read from sx, sy and the mask
        /// from mx, my. For each pixel, the mask byte scaled by opacity picks one outcome: keep the
        /// destination, copy the sprite pixel (after an optional blend with the source pixel), or
        /// mix it with the source pixel. bmode 1001 switches to a plain copy wherever the mask is
        /// 255. Only byte 0 of each mask pixel is read.
        /// </summary>
        public unsafe int PosAlphaMaskBlt24(Bitmap bmpDes, Bitmap bmpSrc, Bitmap bmpSpr, Bitmap bmpMsk, short x, short y, short wid, short hgt, short sx, short sy, short mx = 0, short my = 0, int bmode = 0, int abszoom = 0, int viewmsk = 0, int opacity = 255, int highlight = 0)
        {
            // offsetX and offsetY take the overhang of a negative x (already in bytes) or y past
            // the left or top edge. Every start pointer adds it and the loops start from it, so
            // the first byte and row written are byte 0 and row 0 of the destination.
            int offsetX = 0, offsetY = 0;


            BitmapData bits_Des = bmpDes.LockBits(
                new Rectangle(0, 0, bmpDes.Width, bmpDes.Height),
                ImageLockMode.ReadWrite, bmpDes.PixelFormat);


            BitmapData bits_Src;

            // Each distinct bitmap is locked only once, because GDI+ refuses a second LockBits on an
            // already locked bitmap (source and sprite may be the destination). The matching unlocks
            // below are skipped for the same cases.
            if (bmpSrc != bmpDes)
                bits_Src = bmpSrc.LockBits(
                    new Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height),
                    ImageLockMode.ReadWrite, bmpSrc.PixelFormat);
            else
                bits_Src = bits_Des;

            BitmapData bits_Spr;
            // The sprite is compared with the destination first and then with the source. A sprite
            // that is the source therefore reuses the source's BitmapData instead of locking a
            // second time.
            if (bmpSpr == bmpDes)
                bits_Spr = bits_Des;
            else if (bmpSpr == bmpSrc)
                bits_Spr = bits_Src;
            else
                bits_Spr = bmpSpr.LockBits(
                    new Rectangle(0, 0, bmpSpr.Width, bmpSpr.Height),
                    ImageLockMode.ReadWrite, bmpSpr.PixelFormat);

            // The mask is locked with no sharing check, so it has to be a bitmap other than the
            // destination, source and sprite. A second LockBits on one of those would fail.
            BitmapData bits_Msk = bmpMsk.LockBits(
                new Rectangle(0, 0, bmpMsk.Width, bmpMsk.Height),
                ImageLockMode.ReadWrite, bmpMsk.PixelFormat);

            // Base pointers of the four buffers. Each is moved to its clipped start row and column
            // before drawing begins.
            byte* D_ptr = (byte*)bits_Des.Scan0.ToPointer();
            byte* S_ptr = (byte*)bits_Src.Scan0.ToPointer();
            byte* P_ptr = (byte*)bits_Spr.Scan0.ToPointer();
            byte* M_ptr = (byte*)bits_Msk.Scan0.ToPointer();


            // x, sx and mx become byte offsets (3 bytes per 24-bit pixel), so this routine assumes
            // 24-bit layouts for all four bitmaps.
            x = (short)(x * 3);
            sx = (short)(sx * 3);
            mx = (short)(mx * 3);


            if (x < 0)
                offsetX = -x;

            // Negative sprite and mask offsets are raised to 0 instead of becoming an overhang, so
            // only the destination position shifts the start of the drawn area.
            if (sx < 0)
                sx = 0;

            if (mx < 0)
                mx = 0;

            if (y < 0)
                offsetY = -y;

            if (sy < 0)
                sy = 0;

            if (my < 0)
                my = 0;


            int zoom;

            // Only abszoom values below -1 enable zoom, so -3 means zoom 3. Every other value
            // draws every pixel.
            if (abszoom < -1)
                zoom = -abszoom;
            else
                zoom = 1;

            // Bytes stepped per drawn pixel. Example: zoom 3 gives 9, so one pixel is drawn and
            // the next two are skipped along the row, and rows advance by 3 strides.
            int zfac3 = zoom * 3;

            // Clips hgt against destination, sprite and mask in turn. The row loop runs while
            // scan_y <= hgt, so the last allowed row is height - 1.
            if (y + hgt >= bmpDes.Height)
                hgt = (short)((bmpDes.Height - y - 1));

            if (sy + hgt >= bmpSpr.Height)
                hgt = (short)(bmpSpr.Height - sy - 1);

            if (my + hgt >= bmpMsk.Height)
                hgt = (short)(bmpMsk.Height - my - 1);

            // xdes is x converted back to pixels for the width clips. Example: destination width
            // 100, x 90 (270 bytes) and wid 20 give wid 10. The sprite and mask clips repeat the
            // same test with their own widths and offsets.
            short xdes = (short)(x / 3);

            if (wid + xdes >= bmpDes.Width)
                wid = (short)(bmpDes.Width - xdes);

            short xsx = (short)(sx / 3);

            if (wid + xsx >= bmpSpr.Width)
                wid = (short)(bmpSpr.Width - xsx);

            short xmx = (short)(mx / 3);

            if (wid + xmx >= bmpMsk.Width)
                wid = (short)(bmpMsk.Width - xmx);


            // Every code but 1001 shares the mask blend: mask 0 keeps the destination, 255 copies the
            // sprite, anything else mixes sprite and source. Codes other than 0, 3 and 4 (and a
            // nonzero highlight) first blend each sprite pixel with the source pixel under it, see
            // BlendPixel24. Opacity (0..255) scales the mask.
            if (bmode != 0x03E9)
            {
                bool pixblend = ((bmode != 0) && (bmode != 3) && (bmode != 4)) || (highlight != 0);
                // Scratch pixel on the stack, reused for every blended pixel. After BlendPixel24
                // fills it, sprpx points here, so the switch below reads the blended bytes instead
                // of the sprite's.
                byte* blendpx = stackalloc byte[3];

                // First destination row drawn: y itself, or 0 when y is negative and offsetY
                // cancels it.
                int yy = offsetY + y;

                // Destination and source start at the same row and byte, so each source pixel read
                // for mixing is the one under the pixel being written.
                D_ptr = D_ptr + (bits_Des.Stride * yy) + (x + offsetX);
                S_ptr = S_ptr + (bits_Src.Stride * yy) + (x + offsetX);

                // Sprite and mask start at their own offsets plus the same overhang, which keeps
                // all four buffers aligned pixel for pixel.
                P_ptr = P_ptr + (bits_Spr.Stride * (sy + offsetY)) + (sx + offsetX);
                M_ptr = M_ptr + (bits_Msk.Stride * (my + offsetY)) + (mx + offsetX);

                int scan_x, scan_y;
                scan_x = offsetX;
                int xmaxline;
                // Byte limit of a row; the inner loop runs while the byte offset, starting at
                // offsetX, is below it. Example: wid 10 with no overhang gives 28, so offsets 0,
                // 3, up to 27 draw ten pixels.
                xmaxline = wid * 3 - 2;


                // Rows run from offsetY up to hgt inclusive in steps of zoom. Every buffer pointer
                // moves down zoom rows at the end of each pass.
                for (scan_y = offsetY; scan_y <= hgt; scan_y = scan_y + zoom)
                {
                    // Saves the mask row start, because only M_ptr moves along the row. The next
                    // mask row is taken from this saved start.
                    byte* mtemp = M_ptr;

                    // When the overhang already reaches the clipped width, nothing in the row is
                    // drawn, but the pointers still move down.
                    if (scan_x < xmaxline)
                    {
                        // Loop counters are kept as offsets from M_ptr, so a single pointer
                        // increment walks the mask, sprite, source and destination together. Each
                        // other buffer is reached by adding its constant difference to M_ptr.
                        long looxinit = scan_x - (long)M_ptr;
                        long SprOffset = (long)P_ptr - (long)M_ptr;
                        long SrcOffset = (long)S_ptr - (long)M_ptr;
                        long DesOffset = (long)D_ptr - (long)M_ptr;

                        // Steps zoom pixels (zfac3 bytes) per iteration, so with zoom above 1 only
                        // every zoom-th pixel and row is drawn.
                        for (; looxinit + (long)M_ptr < xmaxline; M_ptr = zfac3 + M_ptr)
                        {
                            // Read through M_ptr itself, the one pointer that moves. The sprite,
                            // source and destination bytes of this pixel sit at M_ptr plus their
                            // fixed offsets.
                            byte clmsk = *M_ptr;

                            // Example: mask 255 with opacity 128 gives 255 * 128 / 255 = 128, so a
                            // sprite pixel that would be copied is instead mixed half and half
                            // with the source. Opacity 0 makes every mask byte 0 and draws
                            // nothing.
                            if (opacity != 255)
                                clmsk = (byte)(clmsk * opacity / 255);

                            // sprpx starts at the sprite pixel and is switched to the scratch
                            // pixel only when a blend ran.
                            byte* sprpx = SprOffset + M_ptr;

                            // The pixel blend is skipped where the scaled mask is 0, since such a
                            // pixel keeps the destination anyway.
                            if (pixblend && (clmsk != 0))
                            {
                                BlendPixel24(bmode, sprpx, SrcOffset + M_ptr, highlight, blendpx);
                                sprpx = blendpx;
                            }

                            switch (clmsk)
                            {
                                case 0:
                                    break;  // fully masked

                                case 255: // not masked
                                    *(DesOffset + M_ptr) = *sprpx;
                                    *(DesOffset + M_ptr + 1) = *(sprpx + 1);
                                    *(DesOffset + M_ptr + 2) = *(sprpx + 2);
                                    break;

                                default: // blend sprite and source
                                    // Weight of the source behind the sprite. Mask 128 gives
                                    // 128/256 sprite and 128/256 source. Mask values 0 and 255
                                    // never reach this branch, so the sum of weights is always
                                    // 256.
                                    byte srcweight = (byte)(256 - clmsk);

                                    *(sbyte*)(DesOffset + M_ptr) =
                                        (sbyte)((clmsk * *sprpx + srcweight * *(SrcOffset + M_ptr)) / 256);

                                    *(sbyte*)(DesOffset + M_ptr + 1) =
                                        (sbyte)(((*(sprpx + 1)) * clmsk + (*(SrcOffset + M_ptr + 1)) * srcweight) / 256);

                                    *(sbyte*)(DesOffset + M_ptr + 2) =
                                        (sbyte)(((*(sprpx + 2)) * clmsk + (*(SrcOffset + M_ptr + 2)) * srcweight) / 256);

                                    break;
                            }
                        }
                    }

                    // D_ptr, S_ptr and P_ptr stay at the row start during the inner loop, because
                    // only M_ptr moves and the others are reached by offset. Adding zoom strides
                    // therefore takes them to the next drawn row. The mask restarts from its saved
                    // row start.
                    D_ptr = bits_Des.Stride * zoom + D_ptr;
                    S_ptr = bits_Src.Stride * zoom + S_ptr;
                    P_ptr = bits_Spr.Stride * zoom + P_ptr;
                    M_ptr = bits_Msk.Stride * zoom + mtemp;
                }

            }

            // Mode 1001 copies sprite pixels only where the mask byte is 255 and leaves every
            // other destination pixel unchanged.
            if (bmode == 0x03E9) // 1001
            {

                // Same start positions as in the blend branch.
                int yy = offsetY + y;

                D_ptr = D_ptr + bits_Des.Stride * yy + (x + offsetX);
                S_ptr = S_ptr + bits_Src.Stride * yy + (x + offsetX);

                P_ptr = P_ptr + (bits_Spr.Stride * (sy + offsetY)) + (sx + offsetX);
                M_ptr = M_ptr + (bits_Msk.Stride * (my + offsetY)) + (mx + offsetX);

                int scan_x, scan_y;
                scan_x = offsetX;
                int xmaxline;
                xmaxline = wid * 3 - 2;

                for (scan_y = offsetY; scan_y <= hgt; scan_y = scan_y + zoom)
                {
                    // Here the sprite pointer walks the row, and the mask and destination are
                    // reached by their fixed offsets from it. Its row start is saved for the next
                    // row.
                    byte* ptemp = P_ptr;

                    if (scan_x < xmaxline)
                    {
                        long looxinit = scan_x - (long)P_ptr;
                        long MskOffset = (long)M_ptr - (long)P_ptr;
                        long DesOffset = (long)D_ptr - (long)P_ptr;


                        // The loop counter is kept as an offset from P_ptr, so the test compares
                        // the byte position in the row with xmaxline while only P_ptr advances.
                        for (; (long)P_ptr + looxinit < xmaxline; P_ptr = zfac3 + P_ptr)
                        {
                            byte clmsk = *(byte*)(MskOffset + (long)P_ptr);

                            if ((clmsk > 0) && (clmsk > 254))
                            {
                                *(byte*)(DesOffset + (long)P_ptr) = *P_ptr;
                                *(byte*)(DesOffset + (long)P_ptr + 1) = *(P_ptr + 1);
                                *(byte*)(DesOffset + (long)P_ptr + 2) = *(P_ptr + 2);
                            }

                        }

                    }


                    // Only P_ptr moved during the row, so it restarts from ptemp while the
                    // destination, source and mask pointers step straight down.
                    D_ptr = bits_Des.Stride * zoom + D_ptr;
                    S_ptr = bits_Src.Stride * zoom + S_ptr;
                    P_ptr = bits_Spr.Stride * zoom + ptemp;
                    M_ptr = bits_Msk.Stride * zoom + M_ptr;
                }

            }



            bmpDes.UnlockBits(bits_Des);

            if (bmpSrc != bmpDes)
                bmpSrc.UnlockBits(bits_Src);

            if (bmpSpr != bmpDes && bmpSpr != bmpSrc)
                bmpSpr.UnlockBits(bits_Spr);

            // The mask always had its own lock, so it is always unlocked.
            bmpMsk.UnlockBits(bits_Msk);

            return 0;
        }



        /// <summary>
        /// Shorter overload that passes opacity 255 (mask unchanged) and highlight 0 (no
        /// lightening) to the full overload.
        /// </summary>
        public int PosAlphaMaskBlt24_WithZoom(Bitmap bmpDes, Bitmap bmpSrc, Bitmap bmpSpr, Bitmap bmpMsk, short x, short y,
                                       short wid, short hgt, short sx, short sy, short mx, short my, int bmode, int abszoom, int viewmsk)
        {
            return PosAlphaMaskBlt24_WithZoom(bmpDes, bmpSrc, bmpSpr, bmpMsk, x, y, wid, hgt, sx, sy, mx, my, bmode, abszoom, viewmsk, 255, 0);
        }


        // Composites as PosAlphaMaskBlt24 does (zoom, blend codes), with the mask scaled by
        // opacity (0..255) and a nonzero highlight lightening the drawn pixels.
        public int PosAlphaMaskBlt24_WithZoom(Bitmap bmpDes, Bitmap bmpSrc, Bitmap bmpSpr, Bitmap bmpMsk, short x, short y,
                                       short wid, short hgt, short sx = 0, short sy = 0, short mx = 0, short my = 0, int bmode = 0, int abszoom = 0, int viewmsk = 0, int opacity = 255, int highlight = 0)
        {
            return PosAlphaMaskBlt24(bmpDes, bmpSrc, bmpSpr, bmpMsk, x, y, wid, hgt, sx, sy, mx, my, bmode, abszoom, viewmsk, opacity, highlight);
        }


        /// <summary>
        /// Screen-style add using &gt;&gt;8 instead of /255. Example: 128 and 128 give 255 -
        /// (127*127 &gt;&gt; 8) = 255 - 63 = 192.
        /// </summary>
        public byte SoftAdd(byte clr1, byte clr2)
        {
            // Example at the low end: 0 and 0 give 255 - (65025 >> 8) = 255 - 254 = 1. Either byte
            // at 255 makes the product 0, so the result is 255.
            return (byte)(255 - (((255 - clr1) * (255 - clr2)) >> 8));
        }


        // ----------  BLEND MODE ------------------------------

        public byte ChangeBlendMode(byte clr1, byte clr2)
        {
            // Absolute difference, independent of order: 200 and 50 give 150, as do 50 and 200.
            // Equal bytes give 0.
            return (byte)Math.Abs(clr1 - clr2);
        }


        public byte NegativeBlendMode(byte clr1, byte clr2)
        {
            // 255 minus the absolute difference: equal bytes give 255, and 0 with 255 gives 0.
            return (byte)(255 - Math.Abs(clr1 - clr2));
        }

        /// <summary>
        /// Example: 100 and 100 give 100 - (10000 &gt;&gt; 7) + 100 = 100 - 78 + 100 = 122.
        /// </summary>
        public byte ExceptionalBlendMode(byte clr1, byte clr2)
        {
            // Any result outside 0..255 wraps through the byte cast, because there is no clamp.
            return (byte)(clr1 - ((clr1 * clr2) >> 7) + clr2);
        }

        /// <summary>
        /// Chosen by the sprite byte clr1: below 128 a doubled multiply (x times y divided by 128),
        /// otherwise a doubled screen. Example: 64 and 200 give 12800 &gt;&gt; 7 = 100, while 200
        /// and 64 give 255 - (55 * 191 &gt;&gt; 7) = 255 - 82 = 173.
        /// </summary>
        public byte Combo1BlendMode(byte clr1, byte clr2)
        {
            byte result;

            if (clr1 < 128)
                result = (byte)((clr1 * clr2) >> 7);
            else
                result = (byte)(255 - (((255 - clr1) * (255 - clr2)) >> 7));

            return result;
        }

        /// <summary>
        /// Same two formulas as Combo1BlendMode, but chosen by the source byte clr2. Example: 200
        /// over 64 now takes the multiply, 12800 &gt;&gt; 7 = 100.
        /// </summary>
        public byte Combo2BlendMode(byte clr1, byte clr2)
        {
            if (clr2 < 128)
                return (byte)((clr1 * clr2) >> 7);
            else
                return (byte)(255 - (((255 - clr1) * (255 - clr2)) >> 7));
        }


        public byte DivideBlendMode(byte clr1, byte clr2)
        {
            float result;
            // Adding 1 to the divisor prevents division by zero when clr2 is 0. Example: 100 and
            // 199 give 100*256/200 = 128.
            result = (float)(clr1 * 256d / (clr2 + 1d));

            // Example: 200 and 50 give 51200 / 51, about 1003.9, which the upper clamp brings to
            // 255.
            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            // The value has already been clamped to 0..255, so the mask only truncates the
            // fraction.
            return (byte)((uint)((double)result) & 0xFF);
        }

        /// <summary>
        /// Screen in floating point with a divisor of 255. Example: 128 and 128 give 255 - 127 *
        /// 127 / 255 = 255 - 63.25 = 191.75, which the final cast truncates to 191.
        /// </summary>
        public byte ScreenBlendMode(byte clr1, byte clr2)
        {
            float result = (float)(255d - (((255d - clr1) * (255d - clr2)) / 255d));

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }


        /// <summary>
        /// clr2 both scales the doubled clr1 term and multiplies the whole result by clr2 / 255.
        /// Example: 128 and 128 give (1.004 * 127 + 128) * 128 / 255, about 128.25, stored as 128.
        /// clr2 0 gives 0 for any clr1.
        /// </summary>
        public byte OverlayBlendMode(byte clr1, byte clr2)
        {
            float result;

            double cl2 = clr2;

            result = (float)(((clr1 * 2d / 255d * (255 - clr2)) + cl2) * (cl2 / 255d));

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }

        public byte DodgeBlendMode(byte clr1, byte clr2)
        {
            // Divisor 256 - clr1 is never zero. Example: clr1 255 gives clr2*256 and clamps to 255
            // for any clr2 >= 1.
            float result = (float)((clr2 * 256d) / (255d - clr1 + 1d));

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }

        /// <summary>
        /// Example: clr1 127 and clr2 200 give 255 - 55 * 256 / 128 = 255 - 110 = 145. With clr1 0
        /// the subtracted term is 55 * 256 = 14080, so the lower clamp returns 0.
        /// </summary>
        public byte BurnBlendMode(byte clr1, byte clr2)
        {
            float result = (float)(255d - (((255d - clr2) * 256d) / (clr1 + 1d)));

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }



        /// <summary>
        /// Example: 64 and 100 take the multiply branch, 128 * 100 / 256 = 50. 192 and 100 take the
        /// screen branch, 255 - 127 * 155 / 256 = 255 - 76.9 = 178.1, stored as 178.
        /// </summary>
        public byte HardLightBlendMode(byte clr1, byte clr2)
        {

            float result;

            // Above 128 screens with the doubled excess of clr1, otherwise multiplies. Both
            // branches scale by 1/256 rather than 1/255.
            if (clr1 > 128)
                result = (float)(255d - ((255d - ((clr1 - 128d) * 2d)) * (255d - clr2) * (1 / 256d)));
            else
                result = (float)((clr1 * 2d) * clr2 * (1 / 256d));

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }


        /// <summary>
        /// Zero cases: clr2 0 gives 0 for any clr1. clr2 255 makes cl2r 0, so the result is 255 /
        /// 255 * 255 = 255.
        /// </summary>
        public byte SoftLightBlendMode(byte clr1, byte clr2)
        {
            float result;

            double cl1, cl2, cl2r;

            cl2r = 255d - clr2;

            cl1 = clr1;
            cl2 = clr2;

            result = (float)(((float)(255d - ((255d - cl1) * cl2r) / 255d) + cl2r * cl1) / 255d * cl2);

            if (result < 0)
                result = 0;

            if (result > 255d)
                result = 255f;

            return (byte)((uint)((double)result) & 0xFF);
        }


        // The blend codes of the layer blend modes (VObj_BlendMode values up to 2 as they are,
        // higher ones plus 2). clr1 is the sprite byte, clr2 the source byte under it.
        private byte BlendByte(int bmode, byte clr1, byte clr2)
        {
            // Codes without a case, such as 3, 4, 18 and 19, fall to the default and return the
            // sprite byte. PosAlphaMaskBlt24 calls this for codes 0, 3 and 4 only when highlight
            // is set, and the pixel is then the sprite lightened.
            switch (bmode)
            {
                case 1: return Math.Min(clr1, clr2);                      // Darker
                case 2: return Math.Max(clr1, clr2);                      // Lighter
                // Example: 128 and 128 give 16384 / 255 = 64. 255 with any byte returns that byte.
                case 5: return (byte)(clr1 * clr2 / 255);                 // Multiply
                // Example: 200 and 100 give 300, capped at 255.
                case 6: return (byte)Math.Min(clr1 + clr2, 255);          // Add
                // The sprite byte is subtracted from the source byte: sprite 50 over source 200
                // gives 150, and sprite 200 over 50 gives 0.
                case 7: return (byte)Math.Max(clr2 - clr1, 0);            // Subtract
                case 8: return clr1 > 127 ? clr1 : clr2;                  // Highlight: the sprite's light side only
                case 9: return clr1 < 128 ? clr1 : clr2;                  // Shadow: the sprite's dark side only
                case 10: return (clr1 > 63 && clr1 < 192) ? clr1 : clr2;  // Midtone
                case 11: return ChangeBlendMode(clr1, clr2);              // Compare
                case 12: return NegativeBlendMode(clr1, clr2);            // DeCompare
                case 13: return (byte)(clr1 & clr2);                      // And
                case 14: return (byte)(clr1 | clr2);                      // Or
                case 15: return (byte)(clr1 ^ clr2);                      // Xor
                // The inverted sprite byte competes with the source. Example: sprite 200 (inverted
                // 55) over 100 gives 100 here and 55 in the Negative Darker case below.
                case 16: return Math.Max((byte)(255 - clr1), clr2);       // Negative Lighter
                case 17: return Math.Min((byte)(255 - clr1), clr2);       // Negative Darker
                case 20: return SoftAdd(clr1, clr2);
                case 21: return NegativeBlendMode(clr1, clr2);
                // The clr2 == 255 test keeps the divisor 255 - clr2 from reaching 0. Example:
                // sprite 100 over source 155 gives 10000 / 100 = 100, and over 205 it gives 10000
                // / 50 = 200.
                case 22: return (byte)(clr2 == 255 ? 255 : Math.Min(clr1 * clr1 / (255 - clr2), 255)); // Glow
                case 23: return ExceptionalBlendMode(clr1, clr2);
                case 24: return Combo1BlendMode(clr1, clr2);
                case 25: return Combo2BlendMode(clr1, clr2);
                case 26: return DivideBlendMode(clr1, clr2);
                case 27: return ScreenBlendMode(clr1, clr2);
                case 28: return OverlayBlendMode(clr1, clr2);
                case 29: return DodgeBlendMode(clr1, clr2);
                case 30: return BurnBlendMode(clr1, clr2);
                case 31: return HardLightBlendMode(clr1, clr2);
                case 32: return SoftLightBlendMode(clr1, clr2);
                default: return clr1;                                     // Normal
            }
        }


        // Blends the 24-bit sprite pixel spr over the source pixel src into outpx. Codes 702 and
        // 703 replace a source pixel brighter (darker) than the sprite pixel, 704 a source pixel
        // whose green dominates; the other codes go byte by byte through BlendByte. A nonzero
        // highlight then lightens the result halfway to white.
        private unsafe void BlendPixel24(int bmode, byte* spr, byte* src, int highlight, byte* outpx)
        {
            int k;

            // Brightness for the whole-pixel codes is the plain sum of the three bytes. Example:
            // sprite (10, 10, 10) sums to 30 and source (50, 0, 0) to 50, so code 702 copies the
            // sprite and 703 keeps the source.
            if ((bmode >= 702) && (bmode <= 704))
            {
                int lspr = *spr + *(spr + 1) + *(spr + 2);
                int lsrc = *src + *(src + 1) + *(src + 2);
                bool replace;

                // For 704, byte 1 of the source must be strictly greater than both byte 0 and byte
                // 2; a tie keeps the source pixel.
                if (bmode == 702)
                    replace = lsrc > lspr;
                else if (bmode == 703)
                    replace = lsrc < lspr;
                else
                    replace = (*(src + 1) > *src) && (*(src + 1) > *(src + 2));

                // These codes copy one of the two pixels whole, with no mixing of bytes.
                for (k = 0; k < 3; k++)
                    *(outpx + k) = replace ? *(spr + k) : *(src + k);
            }
            else
            {
                for (k = 0; k < 3; k++)
                    *(outpx + k) = BlendByte(bmode, *(spr + k), *(src + k));
            }

            // Example: byte 0 becomes 127 and 200 becomes 227, since (x + 255) / 2 uses integer
            // division.
            if (highlight != 0)
                for (k = 0; k < 3; k++)
                    *(outpx + k) = (byte)((*(outpx + k) + 255) / 2);
        }
        //----------------------------------------------------------




        public unsafe int IsAreaActive(Bitmap bmpSrc, int x1, int y1, int x2, int y2)
        {
            BitmapData bits = bmpSrc.LockBits(
                 new Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height),
                 ImageLockMode.ReadWrite, bmpSrc.PixelFormat);

            // Stays 0 unless a nonzero byte is found, so the caller gets 1 or 0.
            int result = 0;

            byte* pp = (byte*)bits.Scan0.ToPointer();

            // x1 and x2 become byte offsets at 3 bytes per pixel, whatever the format, and both
            // are clamped to 0..Stride. y1 and y2 are clamped to 0..Height.
            x1 = x1 * 3;
            x2 = x2 * 3;

            if (x1 < 0)
                x1 = 0;

            if (x2 < 0)
                x2 = 0;

            if (x1 > bits.Stride)
                x1 = bits.Stride;

            if (x2 > bits.Stride)
                x2 = bits.Stride;

            if (y1 < 0)
                y1 = 0;

            if (y2 < 0)
                y2 = 0;

            if (y1 > bmpSrc.Height)
                y1 = bmpSrc.Height;

            if (y2 > bmpSrc.Height)
                y2 = bmpSrc.Height;


            // x2 and y2 are exclusive. Example: x1 0 and x2 10 become bytes 0 and 30, so offsets
            // 0, 3, up to 27 are tested (pixels 0 to 9) in every row from y1 to y2 - 1.
            int i, j;

            // x is scanned in 3-byte steps, so only the first byte of each 24-bit pixel is tested.
            for (i = x1; i < x2 - 2; i += 3)
            {
                for (j = y1; j < y2; j++)
                {
                    byte* pbyte = (byte*)(bits.Stride * j + i + (long)pp);

                    if (*pbyte > 0)
                    {
                        result = 1;
                        // Setting both counters past their limits ends both loops after the first
                        // set byte, so the scan stops early.
                        j = bmpSrc.Height;
                        i = bits.Stride;
                    }
                }

            }


            bmpSrc.UnlockBits(bits);

            return result;
        }


        /// <summary>
        /// Inverts bytes 0, 1 and 2 of every pixel, computing each address from scratch as Stride
        /// times row plus byte column. The fourth byte of a 32-bit pixel is not changed.
        /// </summary>
        public unsafe int NegativeBitmapSlow(Bitmap bmp)
        {
            int offsetx;

            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;



            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {

                    offsetx = bits.Stride * i + j;

                    *(sbyte*)(offsetx + (long)pp) = (sbyte)(255 - *(byte*)(offsetx + (long)pp));
                    *(sbyte*)(1 + offsetx + (long)pp) = (sbyte)(255 - *(byte*)(1 + offsetx + (long)pp));
                    *(sbyte*)(2 + offsetx + (long)pp) = (sbyte)(255 - *(byte*)(2 + offsetx + (long)pp));

                }

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Inverts a single byte per pixel, at offset RGBChannel. The channel is clamped to 0..2
        /// for 24-bit and to 0..3 for 32-bit ARGB; other formats take it as given with a 3-byte
        /// step.
        /// </summary>
        public unsafe int NegativeBitmap(Bitmap bmp, int RGBChannel)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int imageStride = bits.Stride;

            // pscan is the row start already shifted to the chosen channel, and the walk starts
            // there. Reloading from it each row keeps only that byte of every pixel inverted.
            byte* pscan = p_scan0 = (byte*)((long)p_scan0 + RGBChannel);

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {
                    *(sbyte*)p_scan0 = (sbyte)(255 - *p_scan0);

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                // Rows are reached by stride from the base, not by running on from the row end,
                // because stride can include padding beyond width*factor.
                p_scan0 = (byte*)(imageStride * (i + 1) + (long)pscan);

            }


            bmp.UnlockBits(bits);

            return 0;

        }




        /// <summary>
        /// Inverts bytes 0 to 2 like NegativeBitmapSlow, but with a running pointer that is reset
        /// from the base by whole strides at each row. 255 - (255 - v) is v, so a second call
        /// restores the bitmap, which FastSharpImage depends on.
        /// </summary>
        public unsafe int NegativeBitmap(Bitmap bmp)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int imageStride = bits.Stride;
            byte* pscan = p_scan0;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {
                    *(sbyte*)p_scan0 = (sbyte)(255 - *p_scan0);
                    *(sbyte*)(1 + (long)p_scan0) = (sbyte)(255 - *(byte*)(1 + (long)p_scan0));
                    *(sbyte*)(2 + (long)p_scan0) = (sbyte)(255 - *(byte*)(2 + (long)p_scan0));

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(imageStride * (i + 1) + (long)pscan);

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Example: bytes (100, 200, 50) give 17.6 + 162.6 + 0.55 = 180.75, so all three become
        /// 180.
        /// </summary>
        public unsafe int GrayScale(Bitmap bmp)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int imageStride = bits.Stride;
            byte* pscan = p_scan0;
            byte val;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {
                    // Weights are applied to bytes 0, 1, 2 in memory order, which on these formats
                    // is B, G, R. The weights total 1.0, so the sum stays within 0..255.
                    val = (byte)((uint)(*p_scan0 * 0.176d + *(p_scan0 + 1) * 0.813d + *(p_scan0 + 2) * 0.011d) & 0xFF);


                    *p_scan0 = val;
                    *(p_scan0 + 1) = val;
                    *(p_scan0 + 2) = *p_scan0;

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }


                p_scan0 = (byte*)(imageStride * (i + 1) + (long)pscan);

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Swaps bytes 0 and 2 of every pixel. Byte 1 and any fourth byte stay, and a second call
        /// restores the bitmap.
        /// </summary>
        public unsafe int RGBtoBGR(Bitmap bmp)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pp2 = pp;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {
                    byte b = pp[0];
                    pp[0] = pp[2]; // R -> B
                    pp[2] = b; // B -> R
                    pp = (byte*)(factor + (long)pp);

                }
                pp = (byte*)(bits.Stride * (i + 1) + (long)pp2);

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Keeps one channel of bytes 0 to 2 and zeroes the other two. Example: channel 1 turns
        /// (10, 20, 30) into (0, 20, 0). On a 32-bit bitmap, channel 3 matches no case and leaves
        /// every pixel unchanged.
        /// </summary>
        public unsafe int GetRGBChannel(Bitmap bmp, int RGBChannel)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int imageStride = bits.Stride;
            byte* pscan = p_scan0;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {

                    switch (RGBChannel)
                    {
                        case 0: *(sbyte*)(1 + p_scan0) = 0; *(sbyte*)(2 + p_scan0) = 0; break;
                        case 1: *(sbyte*)(p_scan0) = 0; *(sbyte*)(2 + p_scan0) = 0; break;
                        case 2: *(sbyte*)(p_scan0) = 0; *(sbyte*)(1 + p_scan0) = 0; break;
                    } // select

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(imageStride * (i + 1) + (long)pscan);

            }


            bmp.UnlockBits(bits);

            return 0;
        }




        /// <summary>
        /// Returns the pixel bounds of every pixel whose byte 0 is nonzero. Example: set pixels at
        /// (3, 5) and (7, 2) give X 3, Y 2, Width 5 and Height 4.
        /// </summary>
        public unsafe Rectangle SelectionRectBoundDetect(Bitmap bmp)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            Rectangle rect = new Rectangle();

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int tempx;

            byte* pp2 = pp; int i, j;

            int minX = bmp.Width - 1;
            int minY = bmp.Height - 1;
            int maxX = 0;
            int maxY = 0;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {

                    // Only the first byte (blue on these formats) decides whether a pixel counts
                    // as set. minX/minY start at the far edge and hold the minimum, while
                    // maxX/maxY hold the maximum. With no set pixel the width and height come out
                    // negative plus one.
                    if (*pp > 0)
                    {
                        // Converts the byte offset back to a pixel column by integer division by
                        // the step.
                        tempx = j / factor;

                        if (tempx < minX) minX = tempx;
                        if (tempx > maxX) maxX = tempx;

                        if (i < minY) minY = i;
                        if (i > maxY) maxY = i;
                    }

                    pp = (byte*)(factor + (long)pp);
                }
                pp = (byte*)(bits.Stride * (i + 1) + (long)pp2);

            }

            rect.X = minX;
            rect.Y = minY;
            rect.Width = maxX - minX + 1;
            rect.Height = maxY - minY + 1;


            bmp.UnlockBits(bits);

            return rect;
        }






        // Detect selection area for sprite sheet resizes
        public unsafe Rectangle SelectionRectBoundDetect_OLD25072014(Bitmap bmpSrc)
        {
            // Same bounds search as SelectionRectBoundDetect, but with a fixed 3-byte step
            // whatever the pixel format, and every address computed as Stride times row plus byte
            // offset. With no set pixel, Width and Height come out as 2 minus the bitmap's width
            // and height.
            int minx, miny, maxx, maxy, tempx;

            BitmapData bitsSource = bmpSrc.LockBits(
                       new Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height),
                       ImageLockMode.ReadWrite, bmpSrc.PixelFormat);

            byte* pSource;
            pSource = (byte*)bitsSource.Scan0.ToPointer();

            Rectangle result = new Rectangle();

            int i, j;

            minx = bmpSrc.Width - 1;
            miny = bmpSrc.Height - 1;

            maxx = 0;
            maxy = 0;


            for (i = 0; i < bmpSrc.Height; i++)
            {
                for (j = 0; j < bmpSrc.Width * 3; j += 3)
                {

                    if (*(byte*)(bitsSource.Stride * i + j + (long)pSource) > 0)
                    {
                        tempx = j / 3;

                        if (tempx < minx) minx = tempx;
                        if (tempx > maxx) maxx = tempx;

                        if (i < miny) miny = i;
                        if (i > maxy) maxy = i;
                    }
                }
            }

            result.X = minx;
            result.Y = miny;
            result.Width = maxx - minx + 1;
            result.Height = maxy - miny + 1;


            bmpSrc.UnlockBits(bitsSource);


            return result;
        }



        /// <summary>
        /// Scales byte 0 of each pixel by op / 255 and leaves the other bytes. Example: op 128
        /// turns 200 into 100, and turns 1 into 0, which is then raised back to 1.
        /// </summary>
        public unsafe int ApplyTmpAnuRlOpacity(Bitmap bmp, uint op)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;
            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pp2 = pp;

            if (op < 1) op = 1;

            byte px, cvs;


            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {

                    px = *pp;
                    // op is forced to at least 1, and any nonzero pixel that would scale to 0 is
                    // kept at 1, so it still reads as set.
                    cvs = (byte)(px * op / 255);

                    *pp = cvs;

                    if ((cvs < 1) && (px > 0))
                    {
                        *(sbyte*)pp = 1;
                    }


                    pp = (byte*)(factor + (long)pp);
                }

                pp = (byte*)(bits.Stride * (i + 1) + (long)pp2);

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Subtracts op from byte 0 of each pixel and clamps to 0..255; the other bytes stay.
        /// Example: op 30 turns 100 into 70 and 20 into 0, and op -10 turns 250 into 260, stored as
        /// 255.
        /// </summary>
        public unsafe int ApplyTmpAnuRlOpacityABS(Bitmap bmp, int op)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;
            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pp2 = pp;

            byte px;
            int cvs;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {

                    px = *pp;

                    if (px != 0)
                    {
                        cvs = (px - op);

                        if (cvs > 0)
                            if (cvs < 255)
                                *(sbyte*)pp = (sbyte)cvs;
                            else
                                *(sbyte*)pp = unchecked((sbyte)255);
                        else
                            *(sbyte*)pp = 0;

                    }
                    else  // *pp == 0
                        *(sbyte*)pp = 0;


                    pp = (byte*)(factor + (long)pp);
                }

                pp = (byte*)(bits.Stride * (i + 1) + (long)pp2);

            }
            
            bmp.UnlockBits(bits);
            return 0;
        }





        /// <summary>
        /// One Module1.rand value is drawn per pixel, row by row, so the cleared pattern follows
        /// its sequence. Only byte 0 of a pixel is ever changed.
        /// </summary>
        public unsafe int ApplyBrushDensity(Bitmap bmp, int dis)
        {

            int i, j, fac;


            BitmapData bout = bmp.LockBits(
                    new Rectangle(0, 0, bmp.Width, bmp.Height),
                    ImageLockMode.ReadWrite, bmp.PixelFormat);


            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: fac = 3; break;
                case PixelFormat.Format32bppArgb: fac = 4; break;
                default: fac = 3; break;
            }


            byte* PColor = (byte*)bout.Scan0.ToPointer();
            byte* PHclr = PColor;
            float rndf;
            float disf = dis;

            for (i = 0; i < bmp.Height; i++)
            {
                for (j = 0; j < bmp.Width * fac; j += fac)
                {
                    // Module1.rand is scaled by 32767 to 0..255. The first channel is cleared when
                    // the scaled value is at most dis, so dis 255 clears nearly every pixel.
                    rndf = (float)(Module1.rand() / 32767d * 255d);

                    if (rndf <= disf)
                        *(sbyte*)PColor = 0;

                    PColor = (byte*)(fac + (long)PColor);
                }

                PColor = (byte*)(bout.Stride * (i + 1) + (long)PHclr);

            }
           
            bmp.UnlockBits(bout);

            return 0;
        }



        /// <summary>
        /// Copies byte 0 into bytes 1 and 2 of every pixel, turning each pixel grey at its byte 0
        /// value. Any fourth byte is kept.
        /// </summary>
        public unsafe int CopyBlueCHtoGreenAndRedCH(Bitmap bmp)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pp2 = pp;
            byte val;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {

                    val = *pp;

                    *(pp + 1) = val;
                    *(pp + 2) = val;

                    pp = (byte*)(factor + (long)pp);
                }

                pp = (byte*)(bits.Stride * (i + 1) + (long)pp2);

            }


            bmp.UnlockBits(bits);

            return 0;
        }




        /// <summary>
        /// Overload without progress reporting; it passes a null callback, which the full overload
        /// skips.
        /// </summary>
        public int ApplayRgb3Lut(Bitmap bmp, System.IntPtr pRlut, System.IntPtr pGlut, System.IntPtr pBlut)
        {
            return ApplayRgb3Lut(bmp, pRlut, pGlut, pBlut, null);
        }


        /// <summary>
        /// Maps each pixel through three 256-entry lookup tables: byte 0 through pBlut, byte 1
        /// through pGlut and byte 2 through pRlut. A pixel byte is used directly as the index, so
        /// each table must hold 256 bytes. The step is fixed at 3, so the pixel format is not
        /// consulted.
        /// </summary>
        public unsafe int ApplayRgb3Lut(Bitmap bmp, System.IntPtr pRlut, System.IntPtr pGlut, System.IntPtr pBlut, FuncProgress FProg)
        {

            int factor = 3;
            byte* Pc;


            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            byte* rlut = (byte*)pRlut.ToPointer();
            byte* glut = (byte*)pGlut.ToPointer();
            byte* blut = (byte*)pBlut.ToPointer();

            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;
            int imageStride = bits.Stride;


            int i;

            for (i = 0; i < imageH; i++)
            {
                if (imageW > 0)
                {

                    // Pc points at byte 2 of the row's first pixel, and bytes 0 and 1 are reached
                    // at -2 and -1 from it.
                    Pc = (byte*)((long)pp + 2);

                    // Pixel count for the row. imageW is width*3 here, so factor is fixed at 3 and
                    // the routine assumes 24-bit data.
                    uint n = (uint)((imageW - 1) / 3 + 1);

                    // A do-while runs at least once, which is why the row is entered only when
                    // imageW is positive.
                    do
                    {

                        *(Pc - 2) = *(*(Pc - 2) + blut);
                        *(Pc - 1) = *(*(Pc - 1) + glut);
                        *(Pc - 0) = *(*(Pc - 0) + rlut);

                        Pc = (byte*)((factor * 1) + (long)Pc);
                        n--;
                    }
                    while (n > 0);

                }

                // Moves to the next row from the previous row start, because Pc walked this row
                // and pp did not. Example: imageH 99 reports 0 after the first row and 98 after
                // the last.
                pp = (byte*)(imageStride + (long)pp);
                // Divides by imageH + 1 so the reported progress stays below 100.
                if (FProg != null) FProg((int)(((float)((uint)i) * 100d / (imageH + 1)))); // call back progress

            }

            bmp.UnlockBits(bits);

            return 0;
        }




        /// <summary>
        /// Overload without progress reporting; it passes a null callback.
        /// </summary>
        public int ApplayHSL(Bitmap bmp, int phue, int psat, int plum)
        {
            return ApplayHSL(bmp, phue, psat, plum, null);

        }


        /// <summary>
        /// Shifts the hue, saturation and lightness of every pixel. Bytes 2, 1 and 0 go in as R, G
        /// and B, GetHSL255 gives H, S and L on a 0..255 scale, the offsets are added, and
        /// GetRGBfromHSL255 converts back. Only bytes 0 to 2 are written.
        /// </summary>
        public unsafe int ApplayHSL(Bitmap bmp, int phue, int psat, int plum, FuncProgress FProg)
        {
            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            // The hue offset arrives in degrees (-360..360) and is moved to the 0..255 scale of
            // GetHSL255. Saturation and lightness offsets (-255..255) are already on that scale.
            float dhue = (float)(phue / 360d * 255d);
            float H, S, L;
            int r, g, b;
            int i, j;

            for (i = 0; i < imageH; i++)
            {
                // Each row start is computed from the base, so stride padding is never treated as
                // pixels.
                byte* Pc = pp + (long)bits.Stride * i;

                for (j = 0; j < imageW; j += factor, Pc += factor)
                {
                    GetHSL255(*(Pc + 2), *(Pc + 1), *Pc, &H, &S, &L);

                    H = H + dhue;

                    // Wraps the shifted hue into 0..255 by whole turns. Example: H 250 with dhue
                    // 63.75 (90 degrees) gives 313.75, wrapped to 58.75.
                    while (H < 0)
                        H = H + 255f;

                    while (H >= 255f)
                        H = H - 255f;

                    // A grey pixel has no hue, so it keeps saturation 0 and stays grey.
                    if (S > 0)
                        S = Math.Max(0f, Math.Min(255f, S + psat));

                    // Example: L 200 with plum 100 gives 300, clamped to 255.
                    L = Math.Max(0f, Math.Min(255f, L + plum));

                    GetRGBfromHSL255(H, S, L, &r, &g, &b);

                    *(Pc + 2) = (byte)r;
                    *(Pc + 1) = (byte)g;
                    *Pc = (byte)b;
                }

                if (FProg != null) FProg((int)(i * 100d / (imageH + 1))); // call back progress
            }

            bmp.UnlockBits(bits);

            return 0;
        }


        public unsafe int SetSrcBitmap_As_DesBitmap_AlphaChannel(Bitmap* bmpDes, Bitmap* bmpSrc, int x, int y, int wid, int hgt, int sx, int sy, int RGBChannel)
        {
            return 0;
        }




        /// <summary>
        /// Inverts bytes 0 to 2 of the wi by he rectangle at x, y. Addresses come straight from x,
        /// y, wi and he, so the rectangle must lie inside the bitmap.
        /// </summary>
        public unsafe int NegativeBitmapSlow_Area(Bitmap bmp, int x, int y, int wi, int he)
        {
            int offsetx;

            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int i, j;
            // x becomes a byte offset. Example: x 10 and wi 5 on a 24-bit bitmap cover bytes 30 up
            // to 45, which are pixels 10 to 14.
            x = factor * x;


            int imageSY2 = y + he;
            int imageX2 = factor * wi + x;

            for (i = y; i < imageSY2; i++)
            {
                for (j = x; j < imageX2; j += factor)
                {

                    offsetx = bits.Stride * i + j;

                    *(sbyte*)(offsetx + (long)pp) = (sbyte)(255 - *(byte*)(offsetx + (long)pp));
                    *(sbyte*)(1 + offsetx + (long)pp) = (sbyte)(255 - *(byte*)(1 + offsetx + (long)pp));
                    *(sbyte*)(2 + offsetx + (long)pp) = (sbyte)(255 - *(byte*)(2 + offsetx + (long)pp));

                }

            }

            bmp.UnlockBits(bits);

            return 0;
        }




        // For Area Selection
        public unsafe int NegativeBitmap_Area(Bitmap bmp, int x, int y, int wi, int he)
        {
            // Inverts bytes 0 to 2 inside the wi by he rectangle at x, y, with a running pointer
            // per row. As with NegativeBitmapSlow_Area, the rectangle must lie inside the bitmap.
            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            BitmapData bits = bmp.LockBits(
                              new Rectangle(0, 0, bmp.Width, bmp.Height),
                              ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int i;

            x = factor * x;

            int imageSY2 = y + he;
            int imageX2 = factor * wi + x;

            // pscan is byte column x of row 0, and pscan2 is the same column in row y. Each later
            // row starts at pscan plus whole strides.
            byte* pscan = (byte*)((long)p_scan0 + x);
            byte* pscan2 = (byte*)(bits.Stride * y + (long)pscan);

            for (i = y; i < imageSY2; i++)
            {
                // With wi 0 or less no byte is inverted, yet the row pointer still moves on.
                if (x < imageX2)
                {
                    // The loop counter is kept as an offset from pscan2, so the test reads as
                    // "byte column below imageX2" while only pscan2 advances.
                    long offsetX = x - (long)pscan2;

                    for (; offsetX + (long)pscan2 < imageX2; pscan2 = (byte*)((factor * 1) + (long)pscan2))
                    {
                        *(sbyte*)pscan2 = (sbyte)(255 - *pscan2);
                        *(sbyte*)(1 + (long)pscan2) = (sbyte)(255 - *(byte*)(1 + (long)pscan2));
                        *(sbyte*)(2 + (long)pscan2) = (sbyte)(255 - *(byte*)(2 + (long)pscan2));
                    }

                }

                pscan2 = (byte*)(bits.Stride * (i + 1) + (long)pscan);

            }


            bmp.UnlockBits(bits);

            return 0;
        }







        /// <summary>
        /// Fills a margin of EdgesStretchVal pixels on each side by copying inner pixels outward.
        /// The left margin takes pixel EdgesStretchVal, the right margin pixel Width -
        /// EdgesStretchVal, the top margin row EdgesStretchVal and the bottom margin row Height -
        /// EdgesStretchVal. Each step outward narrows the span by one pixel, so the side fills and
        /// the top or bottom fills meet along diagonals in the corners. The top and bottom pass
        /// runs second and writes those diagonals last.
        /// </summary>
        public unsafe int ApplyBitmapEdgesStretch(Bitmap bmp, int EdgesStretchVal)
        {
            BitmapData bmpd = bmp.LockBits(
                    new Rectangle(0, 0, bmp.Width, bmp.Height),
                    ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* pp = (byte*)bmpd.Scan0.ToPointer();

            int factor = 3;
            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int xs1 = bmp.Width;
            int xs2 = bmp.Width * factor;

            int yw1 = bmp.Height;
            // Byte offsets of the two source columns. Example: width 100 and EdgesStretchVal 10 on
            // a 24-bit bitmap give y1 30 and y2 270.
            int y1 = factor * EdgesStretchVal;
            int y2 = (bmp.Width - EdgesStretchVal) * factor;


            int i, j, rxw, ryw;
            int top, bottom;

            // Left and right margins are filled only when the margin is narrower than half the
            // width, so the source columns do not overlap the columns written.
            if (EdgesStretchVal < xs1 / 2)
            {
                top = 0;
                bottom = yw1;

                for (j = 0; j < y1; j += factor)
                {
                    for (i = top; i < bottom; i++)
                    {
                        // left edge
                        ryw = bmpd.Stride * i + y1;
                        rxw = bmpd.Stride * i + j;
                        *(byte*)(rxw + (long)pp) = *(byte*)(ryw + (long)pp);
                        *(byte*)(1 + rxw + (long)pp) = *(byte*)(1 + ryw + (long)pp);
                        *(byte*)(2 + rxw + (long)pp) = *(byte*)(2 + ryw + (long)pp);

                        // right edge
                        ryw = bmpd.Stride * i + y2;
                        // The right-edge target counts back from the row end: j 0 writes the last
                        // pixel at byte xs2 - factor, and j factor writes the one before it.
                        rxw = bmpd.Stride * i - j - factor + xs2;
                        *(byte*)(rxw + (long)pp) = *(byte*)(ryw + (long)pp);
                        *(byte*)(1 + rxw + (long)pp) = *(byte*)(1 + ryw + (long)pp);
                        *(byte*)(2 + rxw + (long)pp) = *(byte*)(2 + ryw + (long)pp);
                    }

                    // top and bottom narrow with each column, so the edge columns are filled over
                    // a shrinking row range.
                    top++;
                    bottom--;
                }

            }

            // Top and bottom margins are filled only when the margin is less than half the height,
            // the vertical counterpart of the width test above.
            if (EdgesStretchVal < yw1 / 2)
            {
                int left = 0;
                int right = xs1 * factor;
                // Rows 0 up to EdgesStretchVal - 1 take row EdgesStretchVal. Rows from Height - 1
                // upward, counted by mirror, take row Height - EdgesStretchVal.
                int mirror = yw1 - 1;

                for (i = 0; i < EdgesStretchVal; i++)
                {
                    for (j = left; j < right; j += factor)
                    {
                        // top edge
                        ryw = bmpd.Stride * EdgesStretchVal + j;
                        rxw = bmpd.Stride * i + j;
                        *(byte*)(rxw + (long)pp) = *(byte*)(ryw + (long)pp);
                        *(byte*)(1 + rxw + (long)pp) = *(byte*)(1 + ryw + (long)pp);
                        *(byte*)(2 + rxw + (long)pp) = *(byte*)(2 + ryw + (long)pp);

                        // bottom edge
                        ryw = bmpd.Stride * (yw1 - EdgesStretchVal) + j;
                        rxw = bmpd.Stride * mirror + j;
                        *(byte*)(rxw + (long)pp) = *(byte*)(ryw + (long)pp);
                        *(byte*)(1 + rxw + (long)pp) = *(byte*)(1 + ryw + (long)pp);
                        *(byte*)(2 + rxw + (long)pp) = *(byte*)(2 + ryw + (long)pp);
                    }

                    // Each new margin row narrows the copied span by one pixel at both ends.
                    left = left + factor;
                    right = right - factor;
                    mirror--;
                }
            }


            bmp.UnlockBits(bmpd);

            return 0;
        }




        /// <summary>
        /// Box blur of a rectangle in two passes: a horizontal mean per pixel into a work bitmap,
        /// then a vertical mean of the work bitmap back into bmp. Every window is summed in full,
        /// so the cost grows with filter_size; the FastRegularBlurImage overloads keep running sums
        /// instead. Only bytes 0 to 2 of each pixel are blurred.
        /// </summary>
        public unsafe int BlurImage(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size)
        {
            int i, j, k, n;

            BitmapData bits = bmp.LockBits(
                   new Rectangle(0, 0, bmp.Width, bmp.Height),
                   ImageLockMode.ReadWrite, bmp.PixelFormat);

            // The work bitmap holds the horizontal pass result. The vertical pass reads it back
            // and writes into bmp, so the two passes never read pixels they have already written.
            Bitmap BitmapOut = new Bitmap(bmp.Width, bmp.Height, bmp.PixelFormat);

            BitmapData bout = BitmapOut.LockBits(
                    new Rectangle(0, 0, BitmapOut.Width, BitmapOut.Height),
                   ImageLockMode.ReadWrite, BitmapOut.PixelFormat);

            byte* PColor = (byte*)bits.Scan0.ToPointer();
            byte* POutCh = (byte*)bout.Scan0.ToPointer();

            k = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: k = 3; break;
                case PixelFormat.Format32bppArgb: k = 4; break;
            }


            float filter_sizef = (float)filter_size;
            float px, py, pz;

            // Half the window plus one. Processing starts this far inside xin and yin, so the
            // window's first sample is never left of xin or above yin.
            int I_incl_filtersize = filter_size / 2 + 1;

            int Columperfilter = k * I_incl_filtersize;

            // Byte offset of the first processed column. Example: xin 10 and filter_size 5 on
            // 24-bit give I_incl_filtersize 3 and stimator (10 + 3) * 3 = 39, which is pixel 13.
            int stimator = (xin + I_incl_filtersize) * k;

            // Processed columns span wi - filter_size pixels, and rows run from finityH for he -
            // filter_size rows. Example: wi 20 with filter_size 5 processes 15 columns.
            int wioffset = (wi - filter_size) * k;
            int Stimator_With_WIOFFSET = wioffset + stimator;

            int finityH = (yin + I_incl_filtersize);
            int hefinityH = finityH - filter_size + he;

            byte* PSrcX = (byte*)(stimator + (long)PColor);
            byte* POutX = (byte*)(stimator + (long)POutCh);

            // The read pointer starts at row finityH. The write pointer starts one row up and one
            // pixel left of the read column.
            byte* PHclr = (byte*)(bits.Stride * finityH + (long)PSrcX);
            byte* PHOutCh = (byte*)(bout.Stride * (finityH - 1) - k + (long)POutX);

            // horizontal pass: source -> work bitmap
            for (i = finityH; i < hefinityH; i++)
            {
                for (j = stimator; j < Stimator_With_WIOFFSET; j += k)
                {
                    px = 0;
                    py = 0;
                    pz = 0;

                    // Steps back I_incl_filtersize pixels so the window starts left of the current
                    // column.
                    PHclr = (byte*)((long)PHclr - Columperfilter);

                    // For filter_size 5 the window for column p covers pixels p - 3 to p + 1. It
                    // is centred on p - 1, which is where the trailing write pointer stores the
                    // mean. Math.Round rounds halves to even, so a mean of 2.5 is stored as 2.
                    for (n = 0; n < filter_size; n++)
                    {
                        px = (*PHclr) + px;
                        py = (*(byte*)(1 + (long)PHclr)) + py;
                        pz = (*(byte*)(2 + (long)PHclr)) + pz;

                        PHclr = (byte*)(k + (long)PHclr);
                    }

                    *(sbyte*)PHOutCh = (sbyte)((uint)Math.Round((double)px / filter_sizef) & 0xff);
                    *(sbyte*)(PHOutCh + 1) = (sbyte)((uint)Math.Round((double)py / filter_sizef) & 0xff);
                    *(sbyte*)(PHOutCh + 2) = (sbyte)((uint)Math.Round((double)pz / filter_sizef) & 0xff);

                    // Example with 3-byte pixels and filter_size 5: back 9, forward 15 during the
                    // sum, then 9 - 12 = -3. The net move is one pixel to the right, ready for the
                    // next column.
                    PHclr = (byte*)(Columperfilter + (1 - filter_size) * k + (long)PHclr);
                    PHOutCh = (byte*)(k + (long)PHOutCh);
                }

                // Both pointers are recomputed from the base and the row index at each row end, so
                // stride padding never accumulates.
                PHclr = (byte*)(bits.Stride * i + (long)PSrcX);
                PHOutCh = (byte*)(bout.Stride * (i - 1) - k + (long)POutX);

            }


            // vertical pass: work bitmap -> source
            for (j = stimator; j < Stimator_With_WIOFFSET; j += k)
            {
                // The vertical pass reads the work bitmap and writes into bmp at the same byte
                // column j.
                PHclr = (byte*)(bits.Stride * finityH + j + (long)PColor);
                PHOutCh = (byte*)(bout.Stride * finityH + j + (long)POutCh);

                for (i = finityH; i < hefinityH; i++)
                {
                    px = 0;
                    py = 0;
                    pz = 0;

                    // Steps back I_incl_filtersize rows, so output row r averages work rows r -
                    // I_incl_filtersize up to r - I_incl_filtersize + filter_size - 1. For
                    // filter_size 5 that is rows r - 3 to r + 1.
                    PHOutCh = (byte*)((long)PHOutCh - bout.Stride * I_incl_filtersize);

                    for (n = 0; n < filter_size; n++)
                    {
                        px = (*PHOutCh) + px;
                        py = (*(byte*)(1 + (long)PHOutCh)) + py;
                        pz = (*(byte*)(2 + (long)PHOutCh)) + pz;

                        PHOutCh = (byte*)(bout.Stride + (long)PHOutCh);
                    }

                    *(sbyte*)(0 + (long)PHclr) = (sbyte)((uint)Math.Round((double)px / filter_sizef) & 0xff);
                    *(sbyte*)(1 + (long)PHclr) = (sbyte)((uint)Math.Round((double)py / filter_sizef) & 0xff);
                    *(sbyte*)(2 + (long)PHclr) = (sbyte)((uint)Math.Round((double)pz / filter_sizef) & 0xff);

                    // After the sum, this leaves the work pointer one row below where it stood
                    // before the step back, ready for the next output row.
                    PHOutCh = (byte*)(bout.Stride * (I_incl_filtersize - filter_size + 1) + (long)PHOutCh);
                    PHclr = (byte*)(bits.Stride + (long)PHclr);
                }
            }

            bmp.UnlockBits(bits);
            BitmapOut.UnlockBits(bout);

            return 0;
        }



        /// <summary>
        /// Running-sum box blur of one channel, byte RGBChannel of each pixel: horizontal sums go
        /// into a work bitmap and vertical sums back into bmp. After the first full sum in each row
        /// or column, each pixel costs one add and one subtract, so filter_size does not change the
        /// per-pixel cost.
        /// </summary>
        public unsafe int FastRegularBlurImage(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size, int RGBChannel)
        {

            int i, j, n;

            BitmapData bits = bmp.LockBits(
                   new Rectangle(0, 0, bmp.Width, bmp.Height),
                   ImageLockMode.ReadWrite, bmp.PixelFormat);


            // Work bitmap for the horizontal pass, disposed at the end after unlocking.
            Bitmap BitmapOut = new Bitmap(bmp.Width, bmp.Height, bmp.PixelFormat);

            BitmapData bout = BitmapOut.LockBits(
                    new Rectangle(0, 0, BitmapOut.Width, BitmapOut.Height),
                   ImageLockMode.ReadWrite, BitmapOut.PixelFormat);


            byte* PColor = (byte*)bits.Scan0.ToPointer();
            byte* POutCh = (byte*)bout.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                    {
                        RGBChannel = 0;
                    }
                    else
                    {
                        if (RGBChannel > 2)
                            RGBChannel = 2;
                    }


                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                    {
                        RGBChannel = 0;
                    }
                    else
                    {
                        if (RGBChannel > 3)
                            RGBChannel = 3;
                    }

                    factor = 4;
                    break;
            }

            // Half the window plus one. The processed area starts this far inside xin/yin, so the
            // window never reaches before the region's first pixel. filter_size 5 gives 3.
            int I_incl_filtersize = filter_size / 2 + 1;

            int Columperfilter = factor * I_incl_filtersize;

            float filter_sizef = filter_size;
            float frq;

            int stimator = (I_incl_filtersize + xin) * factor;

            // The processed width is wi - filter_size pixels, leaving a margin on both sides for
            // the window. If wi <= filter_size, no column is processed.
            int wioffset = (wi - filter_size) * factor;
            int Stimator_With_WIOFFSET = wioffset + stimator;

            int finityH = (yin + I_incl_filtersize);
            // Row range runs from yin + I_incl_filtersize up to (but not including) that value
            // minus filter_size plus he.
            int hefinityH = finityH - filter_size + he;

            byte* PSrcX = (byte*)(stimator + (long)PColor);
            byte* POutX = (byte*)(stimator + (long)POutCh);

            // Both pointers add RGBChannel, so every read and write below touches only that byte
            // of each pixel.
            byte* PSrc = (byte*)(bits.Stride * finityH + (long)PSrcX + RGBChannel);
            byte* POut = (byte*)(bout.Stride * (finityH - 1) - factor + (long)POutX + RGBChannel);


            // cval1 undoes the pointer advance of the full-sum loop. cval2 and cval3 locate the
            // sample leaving and the sample entering the window relative to PSrc. Example with
            // factor 3 and filter_size 5: Columperfilter = 9, cval1 = -6, cval2 = 12, cval3 = 3.
            int cval1 = Columperfilter - factor * filter_size;
            int cval2 = Columperfilter + factor;
            int cval3 = Columperfilter - 2 * factor;

            // horizontal running sum: source -> work bitmap
            for (i = finityH; i < hefinityH; i++)
            {
                // -1 marks "no window sum yet" for this row. The first pixel sums filter_size
                // samples, and every later pixel slides the window by one.
                frq = -1f;

                for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
                {
                    if (frq == -1f)
                    {
                        float pctmp = 0;

                        // Steps back Columperfilter bytes (I_incl_filtersize pixels), so the first
                        // full sum starts that many pixels left of the current column.
                        PSrc = (byte*)((long)PSrc - Columperfilter);

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp = *PSrc + pctmp;
                            PSrc = (byte*)(factor + (long)PSrc);
                        }

                        frq = pctmp;
                        PSrc = (byte*)(cval1 + (long)PSrc);
                    }
                    else
                    {
                        // Example with filter_size 5 at pixel q: the window moves from q - 4..q to
                        // q - 3..q + 1, so indiada points at q - 4 and neresdi at q + 1.
                        byte* indiada = (byte*)((long)PSrc - cval2);
                        byte* neresdi = (byte*)(cval3 + (long)PSrc);

                        // frq stays a whole-number sum of bytes, so it can never equal the -1
                        // sentinel after the first full sum. The sentinel only marks the start of
                        // each row or column.
                        frq = frq - (*indiada) + (*neresdi);
                    }

                    *(sbyte*)POut = (sbyte)((uint)Math.Round(frq / (double)filter_sizef) & 0xff);

                    // Both pointers advance one pixel, leaving PSrc at the column the next slide
                    // is measured from.
                    PSrc = (byte*)(factor + (long)PSrc);
                    POut = (byte*)(factor + (long)POut);
                }

                PSrc = (byte*)(bits.Stride * i + (long)PSrcX + RGBChannel);
                POut = (byte*)(bout.Stride * (i - 1) - factor + (long)POutX + RGBChannel);

            }


            // Vertical counterparts of cval1..cval3, expressed in rows of the work bitmap
            // (multiples of its stride).
            int o_cw1 = bout.Stride * (I_incl_filtersize - filter_size);
            int o_cw2 = bout.Stride * (I_incl_filtersize + 1);
            int o_cw3 = bout.Stride * (I_incl_filtersize - 2);

            // vertical running sum: work bitmap -> source
            for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
            {
                frq = -1f;

                PSrc = (byte*)(bits.Stride * finityH + j + RGBChannel + (long)PColor);
                POut = (byte*)(bout.Stride * finityH + j + RGBChannel + (long)POutCh);

                for (i = finityH; i < hefinityH; i++)
                {
                    if (frq == -1f)
                    {
                        float pctmp = 0;

                        // The vertical full sum starts I_incl_filtersize rows above the output row
                        // in the work bitmap.
                        POut = (byte*)((long)POut - bout.Stride * I_incl_filtersize);

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp = *POut + pctmp;
                            POut = (byte*)(bout.Stride + (long)POut);
                        }

                        frq = pctmp;
                        POut = (byte*)(o_cw1 + (long)POut);
                    }
                    else
                    {
                        // Slides the vertical window down one row. Example with filter_size 5:
                        // o_cw2 is 4 rows and o_cw3 is 1 row, so the row 4 above the current one
                        // leaves and the row below it enters.
                        frq = frq - *(byte*)((long)POut - o_cw2) + *(byte*)(o_cw3 + (long)POut);
                    }

                    *(sbyte*)PSrc = (sbyte)((uint)Math.Round(frq / (double)filter_sizef) & 0xff);

                    POut = (byte*)(bout.Stride + (long)POut);
                    PSrc = (byte*)(bits.Stride + (long)PSrc);
                }
            }
           
            bmp.UnlockBits(bits);
            BitmapOut.UnlockBits(bout);

            if (BitmapOut != null)
                BitmapOut.Dispose();

            return 0;
        }




        /// <summary>
        /// Running-sum box blur of bytes 0 to 2 together, with three sums per row or column.
        /// Otherwise it follows the single-channel overload step for step.
        /// </summary>
        public unsafe int FastRegularBlurImage(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size)
        {

            int i, j, n;

            BitmapData bits = bmp.LockBits(
                   new Rectangle(0, 0, bmp.Width, bmp.Height),
                   ImageLockMode.ReadWrite, bmp.PixelFormat);



            Bitmap BitmapOut = new Bitmap(bmp.Width, bmp.Height, bmp.PixelFormat);



            BitmapData bout = BitmapOut.LockBits(
                    new Rectangle(0, 0, BitmapOut.Width, BitmapOut.Height),
                   ImageLockMode.ReadWrite, BitmapOut.PixelFormat);


            byte* PColor = (byte*)bits.Scan0.ToPointer();
            byte* POutCh = (byte*)bout.Scan0.ToPointer();



            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int I_incl_filtersize = filter_size / 2 + 1;

            int Columperfilter = factor * I_incl_filtersize;
            float filter_sizef = filter_size;
            float frq0, frq1, frq2;



            int stimator = (I_incl_filtersize + xin) * factor;
            // Example: xin 0, wi 20 and filter_size 5 process 15 columns starting at pixel 3.
            int Stimator_With_WIOFFSET = (wi - filter_size) * factor + stimator;

            int finityH = (yin + I_incl_filtersize);
            int hefinityH = finityH - filter_size + he;

            byte* PSrcX = (byte*)(stimator + (long)PColor);
            byte* POutX = (byte*)(stimator + (long)POutCh);

            byte* PSrc = (byte*)(bits.Stride * finityH + (long)PSrcX);
            byte* POut = (byte*)(bout.Stride * (finityH - 1) - factor + (long)POutX);

            int cval1 = Columperfilter - factor * filter_size;
            int cval2 = Columperfilter + factor;
            int cval3 = Columperfilter - 2 * factor;

            byte* indiada;
            byte* neresdi;

            // horizontal running sums: source -> work bitmap
            for (i = finityH; i < hefinityH; i++)
            {
                frq0 = -1f;
                frq1 = -1f;
                frq2 = -1f;

                for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
                {
                    // A full sum is taken only while all three sums still hold -1. Once summed
                    // they are non-negative byte totals, so later pixels slide the window.
                    if (frq0 == -1f && frq1 == -1f && frq2 == -1f)
                    {
                        float pctmp0 = 0, pctmp1 = 0, pctmp2 = 0;

                        PSrc = (byte*)((long)PSrc - Columperfilter);

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp0 = *PSrc + pctmp0;
                            pctmp1 = *(PSrc + 1) + pctmp1;
                            pctmp2 = *(PSrc + 2) + pctmp2;

                            PSrc = (byte*)(factor + (long)PSrc);
                        }

                        frq0 = pctmp0;
                        frq1 = pctmp1;
                        frq2 = pctmp2;
                        PSrc = (byte*)(cval1 + (long)PSrc);
                    }
                    else
                    {
                        indiada = (byte*)((long)PSrc - cval2);
                        neresdi = (byte*)(cval3 + (long)PSrc);

                        frq0 = frq0 - indiada[0] + neresdi[0];
                        frq1 = frq1 - indiada[1] + neresdi[1];
                        frq2 = frq2 - indiada[2] + neresdi[2];
                    }

                    *(sbyte*)(POut + 0) = (sbyte)((uint)Math.Round(frq0 / (double)filter_sizef) & 0xff);
                    *(sbyte*)(POut + 1) = (sbyte)((uint)Math.Round(frq1 / (double)filter_sizef) & 0xff);
                    *(sbyte*)(POut + 2) = (sbyte)((uint)Math.Round(frq2 / (double)filter_sizef) & 0xff);

                    PSrc = (byte*)(factor + (long)PSrc);
                    POut = (byte*)(factor + (long)POut);
                }

                PSrc = (byte*)(bits.Stride * i + (long)PSrcX);
                POut = (byte*)(bout.Stride * (i - 1) - factor + (long)POutX);
            }


            int o_cw1 = bout.Stride * (I_incl_filtersize - filter_size);
            int o_cw2 = bout.Stride * (I_incl_filtersize + 1);
            int o_cw3 = bout.Stride * (I_incl_filtersize - 2);

            // vertical running sums: work bitmap -> source
            for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
            {
                frq0 = -1f;
                frq1 = -1f;
                frq2 = -1f;

                PSrc = (byte*)(bits.Stride * finityH + j + (long)PColor);
                POut = (byte*)(bout.Stride * finityH + j + (long)POutCh);

                for (i = finityH; i < hefinityH; i++)
                {
                    if (frq0 == -1f && frq1 == -1f && frq2 == -1f)
                    {
                        float pctmp0 = 0, pctmp1 = 0, pctmp2 = 0;

                        POut = (byte*)((long)POut - bout.Stride * I_incl_filtersize);

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp0 = *POut + pctmp0;
                            pctmp1 = *(POut + 1) + pctmp1;
                            pctmp2 = *(POut + 2) + pctmp2;

                            POut = (byte*)(bout.Stride + (long)POut);
                        }

                        frq0 = pctmp0;
                        frq1 = pctmp1;
                        frq2 = pctmp2;
                        POut = (byte*)(o_cw1 + (long)POut);
                    }
                    else
                    {
                        indiada = (byte*)((long)POut - o_cw2);
                        neresdi = (byte*)(o_cw3 + (long)POut);

                        frq0 = frq0 - indiada[0] + neresdi[0];
                        frq1 = frq1 - indiada[1] + neresdi[1];
                        frq2 = frq2 - indiada[2] + neresdi[2];
                    }

                    *(sbyte*)(PSrc + 0) = (sbyte)((uint)Math.Round(frq0 / (double)filter_sizef) & 0xff);
                    *(sbyte*)(PSrc + 1) = (sbyte)((uint)Math.Round(frq1 / (double)filter_sizef) & 0xff);
                    *(sbyte*)(PSrc + 2) = (sbyte)((uint)Math.Round(frq2 / (double)filter_sizef) & 0xff);

                    POut = (byte*)(bout.Stride + (long)POut);
                    PSrc = (byte*)(bits.Stride + (long)PSrc);
                }
            }

            bmp.UnlockBits(bits);
            BitmapOut.UnlockBits(bout);


            if (BitmapOut != null)
                BitmapOut.Dispose();

            return 0;
        }




        /// <summary>
        /// Edge filter on one channel: each output byte is the filter_size by filter_size box sum
        /// minus filter_size squared times the pixel, clamped to 0..255. Horizontal sums are kept
        /// in an int cache with one int per bitmap byte, indexed by row times Width times factor
        /// rather than by stride. The vertical pass turns them into full box sums.
        /// </summary>
        public unsafe int FastEdgeDetectImage(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size,
                                               int in_line_countor, int RGBChannel)
        {

            // in_line_countor 1 inverts the image first, so the edge pass runs on the negative and
            // its output remains relative to that negative.
            if (in_line_countor == 1)
                NegativeBitmap(bmp);



            int i, j, n;
            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }

            int I_incl_filtersize = filter_size / 2 + 1;

            BitmapData bits = bmp.LockBits(
                     new Rectangle(0, 0, bmp.Width, bmp.Height),
                     ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* PColor = (byte*)bits.Scan0.ToPointer();

            uint lastIndex = (uint)(bmp.Width * bmp.Height * factor - 1);
            uint cachesize;

            // Caps the byte count for the int cache: lastIndex is one less than width*height*factor, and
            // counts above 0x3fffffff would overflow when multiplied by 4, so they request
            // uint.MaxValue instead.
            if (lastIndex <= 0x3fffffff)
                cachesize = lastIndex * 4;
            else
                cachesize = uint.MaxValue;

            // The cache comes from Module1.@new with the byte count above and is released with
            // Module1.delete before returning.
            int* i_cache = (int*)Module1.@new(cachesize);

            int imageW = bmp.Width * factor;

            int Columperfilter = I_incl_filtersize * factor;

            // Centre weight is minus the box area, so pixel*pf + box sum is zero on flat regions
            // and only edges survive the 0..255 clamp. For a 3x3 filter pf is -9.
            int pf = -(filter_size * filter_size);

            // Same start column, row range and running-sum offsets as the FastRegularBlurImage
            // overloads.
            int stimator = (I_incl_filtersize + xin) * factor;

            int finityH = (yin + I_incl_filtersize);
            int hefinityH = finityH - filter_size + he;

            int Stimator_With_WIOFFSET = (wi - filter_size) * factor + stimator;

            byte* PSrcX = PColor + stimator;
            // PCacheX uses the same offset as PSrcX, counted in ints, and cache rows are imageW
            // ints apart.
            int* PCacheX = i_cache + stimator;

            byte* PSrc = PSrcX + bits.Stride * finityH + RGBChannel;
            // The cache write pointer trails the read position by one pixel, so for an odd
            // filter_size each horizontal sum lands on the column its window is centred on.
            int* PCache = PCacheX + ((finityH - 1) * imageW - factor + RGBChannel);

            int cval1 = Columperfilter - factor * filter_size;
            int cval2 = Columperfilter + factor;
            int cval3 = Columperfilter - 2 * factor;

            int pctmp;

            // horizontal box sums into the cache
            for (i = finityH; i < hefinityH; i++)
            {
                pctmp = -1;

                for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
                {
                    if (pctmp == -1)
                    {
                        pctmp = 0;
                        PSrc = PSrc - Columperfilter;

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp = *PSrc + pctmp;
                            PSrc = PSrc + factor;
                        }

                        PSrc = PSrc + cval1;
                    }
                    else
                    {
                        // Running box sum: adds the column entering the window and subtracts the
                        // one leaving it, so each step costs two reads instead of filter_size. The
                        // -1 sentinel in pctmp forces a full sum at the start of each row.
                        pctmp = *(PSrc + cval3) - *(PSrc - cval2) + pctmp;
                    }

                    *PCache = pctmp;

                    PSrc = PSrc + factor;
                    PCache = PCache + factor;
                }

                PSrc = PSrcX + bits.Stride * i + RGBChannel;
                PCache = PCacheX + ((i - 1) * imageW - factor + RGBChannel);
            }


            // Vertical offsets measured in cache rows of imageW ints, not in bitmap strides.
            int o_cw1 = (I_incl_filtersize - filter_size) * imageW;
            int o_cw2 = (I_incl_filtersize + 1) * imageW;
            int o_cw3 = (I_incl_filtersize - 2) * imageW;

            int val;

            // vertical box sums and edge output
            for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
            {
                byte* PCol = PColor + j;
                byte* PDes = PCol + bits.Stride * finityH + RGBChannel;

                // The vertical pass reads cache rows for the box sums and writes the result
                // straight into the bitmap at row i.
                PCache = i_cache + finityH * imageW + RGBChannel + j;

                pctmp = -1;

                for (i = finityH; i < hefinityH; i++)
                {
                    if (pctmp == -1)
                    {
                        pctmp = 0;
                        PCache = PCache - imageW * I_incl_filtersize;

                        for (n = 0; n < filter_size; n++)
                        {
                            pctmp = *PCache + pctmp;
                            PCache = PCache + imageW;
                        }

                        PCache = PCache + o_cw1;
                    }
                    else
                    {
                        pctmp = *(PCache + o_cw3) - *(PCache - o_cw2) + pctmp;
                    }

                    // Reads the original pixel from the bitmap while the box sum comes from the
                    // cache, so writing results into the bitmap does not disturb later sums, which
                    // only read the cache.
                    val = *(PCol + bits.Stride * i + RGBChannel) * pf + pctmp;

                    // Example with filter_size 3: a flat area of 100 gives a box sum of 900 and
                    // 100 * -9 = -900, so 0. A pixel of 50 whose box sums to 850 gives 850 - 450 =
                    // 400, clamped to 255.
                    if (val < 0)
                        val = 0;
                    else
                        if (val > 255)
                        val = 255;

                    *(sbyte*)PDes = (sbyte)val;

                    PCache = PCache + imageW;
                    PDes = PDes + bits.Stride;
                }
            }

            bmp.UnlockBits(bits);

            // Releases the cache taken from Module1.@new.
            Module1.delete((void*)i_cache);

            return 0;
        }

        /// <summary>
        /// Same edge filter on bytes 0 to 2 together, with three running sums and three cache ints
        /// per pixel. sumRed, sumGreen and sumBlue hold bytes 0, 1 and 2 in memory order.
        /// </summary>
        public unsafe int FastEdgeDetectImage(Bitmap bmp, int xin, int yin, int wi, int he, int filter_size,
                                               int in_line_countor)
        {

            if (in_line_countor == 1)
                NegativeBitmap(bmp);



            int i, j, n;
            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int I_incl_filtersize = filter_size / 2 + 1;

            BitmapData bits = bmp.LockBits(
                     new Rectangle(0, 0, bmp.Width, bmp.Height),
                     ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* PColor = (byte*)bits.Scan0.ToPointer();

            uint lastIndex = (uint)(bmp.Width * bmp.Height * factor - 1);
            uint cachesize;

            if (lastIndex <= 0x3fffffff)
                cachesize = lastIndex * 4;
            else
                cachesize = uint.MaxValue;

            int* i_cache = (int*)Module1.@new(cachesize);

            int imageW = bmp.Width * factor;

            int Columperfilter = I_incl_filtersize * factor;

            int pf = -(filter_size * filter_size);

            int stimator = (I_incl_filtersize + xin) * factor;

            int finityH = (yin + I_incl_filtersize);
            int hefinityH = finityH - filter_size + he;

            int Stimator_With_WIOFFSET = (wi - filter_size) * factor + stimator;

            byte* PSrcX = PColor + stimator;
            int* PCacheX = i_cache + stimator;

            byte* PSrc = PSrcX + bits.Stride * finityH;
            int* PCache = PCacheX + ((finityH - 1) * imageW - factor);

            int cval1 = Columperfilter - factor * filter_size;
            int cval2 = Columperfilter + factor;
            int cval3 = Columperfilter - 2 * factor;

            int sumRed, sumGreen, sumBlue;

            // horizontal box sums into the cache
            for (i = finityH; i < hefinityH; i++)
            {
                sumRed = -1;
                sumGreen = -1;
                sumBlue = -1;

                for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
                {
                    // A full sum restarts only while all three sums hold -1, which each row start
                    // sets.
                    if (sumRed == -1 && sumGreen == -1 && sumBlue == -1)
                    {
                        sumRed = 0;
                        sumGreen = 0;
                        sumBlue = 0;

                        PSrc = PSrc - Columperfilter;

                        for (n = 0; n < filter_size; n++)
                        {
                            sumRed = PSrc[0] + sumRed;
                            sumGreen = PSrc[1] + sumGreen;
                            sumBlue = PSrc[2] + sumBlue;
                            PSrc = PSrc + factor;
                        }

                        PSrc = PSrc + cval1;
                    }
                    else
                    {
                        byte* pold = PSrc - cval2;
                        byte* pnew = PSrc + cval3;

                        sumRed = pnew[0] - pold[0] + sumRed;
                        sumGreen = pnew[1] - pold[1] + sumGreen;
                        sumBlue = pnew[2] - pold[2] + sumBlue;
                    }

                    PCache[0] = sumRed;
                    PCache[1] = sumGreen;
                    PCache[2] = sumBlue;

                    PSrc = PSrc + factor;
                    PCache = PCache + factor;
                }

                PSrc = PSrcX + bits.Stride * i;
                PCache = PCacheX + ((i - 1) * imageW - factor);
            }


            int o_cw1 = (I_incl_filtersize - filter_size) * imageW;
            int o_cw2 = (I_incl_filtersize + 1) * imageW;
            int o_cw3 = (I_incl_filtersize - 2) * imageW;

            int val_red, val_green, val_blue;

            // vertical box sums and edge output
            for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
            {
                byte* PCol = PColor + j;
                byte* PDes = PCol + bits.Stride * finityH;

                // The vertical pass starts at cache row finityH for byte column j.
                PCache = i_cache + finityH * imageW + j;

                sumRed = -1;
                sumGreen = -1;
                sumBlue = -1;

                for (i = finityH; i < hefinityH; i++)
                {
                    if (sumRed == -1 && sumGreen == -1 && sumBlue == -1)
                    {
                        sumRed = 0;
                        sumGreen = 0;
                        sumBlue = 0;

                        PCache = PCache - imageW * I_incl_filtersize;

                        for (n = 0; n < filter_size; n++)
                        {
                            sumRed = PCache[0] + sumRed;
                            sumGreen = PCache[1] + sumGreen;
                            sumBlue = PCache[2] + sumBlue;
                            PCache = PCache + imageW;
                        }

                        PCache = PCache + o_cw1;
                    }
                    else
                    {
                        int* pold = PCache - o_cw2;
                        int* pnew = PCache + o_cw3;

                        sumRed = pnew[0] - pold[0] + sumRed;
                        sumGreen = pnew[1] - pold[1] + sumGreen;
                        sumBlue = pnew[2] - pold[2] + sumBlue;
                    }

                    byte* pscan5 = PCol + bits.Stride * i;

                    val_red = pscan5[0] * pf + sumRed;
                    val_green = pscan5[1] * pf + sumGreen;
                    val_blue = pscan5[2] * pf + sumBlue;

                    if (val_red < 0)
                        val_red = 0;
                    else
                        if (val_red > 255)
                        val_red = 255;


                    if (val_green < 0)
                        val_green = 0;
                    else
                        if (val_green > 255)
                        val_green = 255;


                    if (val_blue < 0)
                        val_blue = 0;
                    else
                        if (val_blue > 255)
                        val_blue = 255;


                    *(sbyte*)(PDes + 0) = (sbyte)val_red;
                    *(sbyte*)(PDes + 1) = (sbyte)val_green;
                    *(sbyte*)(PDes + 2) = (sbyte)val_blue;

                    PCache = PCache + imageW;
                    PDes = PDes + bits.Stride;
                }
            }

            bmp.UnlockBits(bits);

            Module1.delete((void*)i_cache);

            return 0;
        }






        /// <summary>
        /// Sharpens the rectangle in three steps: invert the whole bitmap, run the edge computation
        /// on the inverted bytes with SharpLevel times each pixel's original value added and the
        /// result divided by SharpLevel, then invert the bitmap back. NegativeBitmap is called
        /// before LockBits and after UnlockBits because it takes its own lock.
        /// </summary>
        public unsafe int FastSharpImage(Bitmap bmp, int xin, int yin, int wi, int he,
                                        int filter_size, int SharpLevel)
        {

            int i, j, n;
            int factor = 3;



            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int I_incl_filtersize = filter_size / 2 + 1;


            // MASK EDGE TEMPORARY PROCESS
            NegativeBitmap(bmp);

            // Locked only after the inversion above has released its own lock.
            BitmapData bits = bmp.LockBits(
                     new Rectangle(0, 0, bmp.Width, bmp.Height),
                     ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* PColor = (byte*)bits.Scan0.ToPointer();


            // -------- EDGE PROCESS ----

            uint lastIndex = (uint)(bmp.Width * bmp.Height * factor - 1);
            uint cachesize;

            if (lastIndex <= 0x3fffffff)
                cachesize = lastIndex * 4;
            else
                cachesize = uint.MaxValue;

            int* i_cache = (int*)Module1.@new(cachesize);
            int imageW = bmp.Width * factor;
            int Columperfilter = I_incl_filtersize * factor;

            int pf = -(filter_size * filter_size);

            int stimator = (I_incl_filtersize + xin) * factor;

            int finityH = (yin + I_incl_filtersize);
            int hefinityH = finityH - filter_size + he;

            int Stimator_With_WIOFFSET = (wi - filter_size) * factor + stimator;

            byte* PSrcX = PColor + stimator;
            int* PCacheX = i_cache + stimator;

            byte* PSrc = PSrcX + bits.Stride * finityH;
            int* PCache = PCacheX + ((finityH - 1) * imageW - factor);

            int cval1 = Columperfilter - factor * filter_size;
            int cval2 = Columperfilter + factor;
            int cval3 = Columperfilter - 2 * factor;

            int sumRed, sumGreen, sumBlue;

            // horizontal box sums into the cache
            for (i = finityH; i < hefinityH; i++)
            {
                sumRed = -1;
                sumGreen = -1;
                sumBlue = -1;

                for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
                {
                    if (sumRed == -1 && sumGreen == -1 && sumBlue == -1)
                    {
                        sumRed = 0;
                        sumGreen = 0;
                        sumBlue = 0;

                        PSrc = PSrc - Columperfilter;

                        for (n = 0; n < filter_size; n++)
                        {
                            sumRed = PSrc[0] + sumRed;
                            sumGreen = PSrc[1] + sumGreen;
                            sumBlue = PSrc[2] + sumBlue;
                            PSrc = PSrc + factor;
                        }

                        PSrc = PSrc + cval1;
                    }
                    else
                    {
                        byte* pold = PSrc - cval2;
                        byte* pnew = PSrc + cval3;

                        sumRed = pnew[0] - pold[0] + sumRed;
                        sumGreen = pnew[1] - pold[1] + sumGreen;
                        sumBlue = pnew[2] - pold[2] + sumBlue;
                    }

                    PCache[0] = sumRed;
                    PCache[1] = sumGreen;
                    PCache[2] = sumBlue;

                    PSrc = PSrc + factor;
                    PCache = PCache + factor;
                }

                PSrc = PSrcX + bits.Stride * i;
                PCache = PCacheX + ((i - 1) * imageW - factor);
            }


            int o_cw1 = (I_incl_filtersize - filter_size) * imageW;
            int o_cw2 = (I_incl_filtersize + 1) * imageW;
            int o_cw3 = (I_incl_filtersize - 2) * imageW;

            int val_red, val_green, val_blue;

            for (j = stimator; j < Stimator_With_WIOFFSET; j += factor)
            {
                byte* PCol = PColor + j;
                byte* PDes = PCol + bits.Stride * finityH;

                PCache = i_cache + finityH * imageW + j;

                sumRed = -1;
                sumGreen = -1;
                sumBlue = -1;

                for (i = finityH; i < hefinityH; i++)
                {
                    if (sumRed == -1 && sumGreen == -1 && sumBlue == -1)
                    {
                        sumRed = 0;
                        sumGreen = 0;
                        sumBlue = 0;

                        PCache = PCache - imageW * I_incl_filtersize;

                        for (n = 0; n < filter_size; n++)
                        {
                            sumRed = PCache[0] + sumRed;
                            sumGreen = PCache[1] + sumGreen;
                            sumBlue = PCache[2] + sumBlue;
                            PCache = PCache + imageW;
                        }

                        PCache = PCache + o_cw1;
                    }
                    else
                    {
                        int* pold = PCache - o_cw2;
                        int* pnew = PCache + o_cw3;

                        sumRed = pnew[0] - pold[0] + sumRed;
                        sumGreen = pnew[1] - pold[1] + sumGreen;
                        sumBlue = pnew[2] - pold[2] + sumBlue;
                    }

                    // pscan5 holds inverted bytes n = 255 - original, so 255 - n is the original
                    // byte. On a flat area the box sum cancels filter_size squared times n,
                    // leaving the original times SharpLevel, which is divided back below. Example:
                    // filter_size 3, SharpLevel 4 and a flat 100 give n 155 and 1395 - 1395 + 400
                    // = 400. Dividing by 4 gives 100, written as 155 and inverted back to 100.
                    byte* pscan5 = PCol + bits.Stride * i;

                    // ------ SHARP AND INLINE BLEND PROCESS -------

                    val_red = pscan5[0] * pf + (sumRed + (255 - pscan5[0]) * SharpLevel);
                    val_green = pscan5[1] * pf + (sumGreen + (255 - pscan5[1]) * SharpLevel);
                    val_blue = pscan5[2] * pf + (sumBlue + (255 - pscan5[2]) * SharpLevel);

                    // With SharpLevel 0 the sum is left undivided and the result becomes the plain
                    // edge response.
                    if (SharpLevel != 0)
                    { // Divide by zero protection
                        val_red = val_red / SharpLevel;
                        val_green = val_green / SharpLevel;
                        val_blue = val_blue / SharpLevel;
                    }


                    if (val_red < 0)
                        val_red = 0;
                    else
                        if (val_red > 255)
                        val_red = 255;


                    if (val_green < 0)
                        val_green = 0;
                    else
                        if (val_green > 255)
                        val_green = 255;


                    if (val_blue < 0)
                        val_blue = 0;
                    else
                        if (val_blue > 255)
                        val_blue = 255;


                    // Written inverted, as the whole bitmap still is, so the closing inversion
                    // gives the sharpened value here and the original pixels everywhere else.
                    *(sbyte*)(PDes + 0) = (sbyte)(255 - val_red);
                    *(sbyte*)(PDes + 1) = (sbyte)(255 - val_green);
                    *(sbyte*)(PDes + 2) = (sbyte)(255 - val_blue);

                    PCache = PCache + imageW;
                    PDes = PDes + bits.Stride;
                }
            }


            bmp.UnlockBits(bits);

            // Undoes the opening inversion. It must follow UnlockBits, since NegativeBitmap locks
            // the bitmap itself.
            NegativeBitmap(bmp);

            Module1.delete((void*)i_cache);

            return 0;
        }





        /// <summary>
        /// Contrast with a shift on bytes 0 to 2: each byte becomes (v - Intensity/2 - 128) times
        /// (1 + Intensity/50) + 128, clamped to 0..255. Intensity 0 returns without locking.
        /// Example: Intensity -50 gives a factor of 0, so every byte becomes 128.
        /// </summary>
        public unsafe int ApplyEffectIntensity(Bitmap bmp, int Intensity)
        {
            if (Intensity != 0)
            {

                BitmapData bits = bmp.LockBits(
                       new Rectangle(0, 0, bmp.Width, bmp.Height),
                       ImageLockMode.ReadWrite, bmp.PixelFormat);

                byte* PColor = (byte*)bits.Scan0.ToPointer();


                int factor = 3;

                switch (bmp.PixelFormat)
                {
                    case PixelFormat.Format24bppRgb: factor = 3; break;
                    case PixelFormat.Format32bppArgb: factor = 4; break;
                }



                int imageH = bmp.Height;
                int imageW = bmp.Width * factor;
                int stride = bits.Stride;
                byte* tempC = PColor;
                float value1;


                byte* pc = PColor;

                int hypoz;
                int ypoz;
                // Integer halving truncates toward zero: 25 gives 12 and -25 gives -12.
                int halfIntense = Intensity / 2;


                for (ypoz = 0; ypoz < imageH; ypoz++)
                {
                    // A contrast scale of 1 + Intensity/50 around 128, applied after shifting by
                    // half the intensity. Example: Intensity 50 doubles the distance from 128
                    // after subtracting 25.
                    value1 = (float)(Intensity / 50d + 1d);

                    for (hypoz = 0; hypoz < imageW; hypoz += factor)
                    {
                        // Example: Intensity 50 and byte 200 give (200 - 25 - 128) * 2 + 128 =
                        // 222.
                        int nnn = (int)((*pc - halfIntense - 128) * (double)value1 + 128d);
                        int nn1 = (int)((*(1 + pc) - halfIntense - 128) * (double)value1 + 128d);
                        int nn2 = (int)((*(2 + pc) - halfIntense - 128) * (double)value1 + 128d);


                        if (nnn > 255)
                            nnn = 255;

                        if (nn1 > 255)
                            nn1 = 255;

                        if (nn2 > 255)
                            nn2 = 255;



                        if (nnn < 0)
                            nnn = 0;


                        if (nn1 < 0)
                            nn1 = 0;


                        if (nn2 < 0)
                            nn2 = 0;


                        *(sbyte*)pc = (sbyte)nnn;
                        *(sbyte*)(1 + pc) = (sbyte)nn1;
                        *(sbyte*)(2 + pc) = (sbyte)nn2;

                        pc = (byte*)(factor + (long)pc);
                    }

                    pc = (byte*)(stride * (ypoz + 1) + (long)tempC);
                }


                bmp.UnlockBits(bits);

            }

            return 0;
        }




        /// <summary>
        /// Example: Treshold 100 turns 200 into 55 and leaves 100 unchanged.
        /// </summary>
        public unsafe int NegativeActiveMaskArea(Bitmap bmp, int RGBChannel, byte Treshold)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pscan0 = p_scan0 = (byte*)((long)p_scan0 + RGBChannel);

            byte tv;

            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {


                    tv = *p_scan0;

                    // Only channel values above Treshold are inverted. Values at or below it are
                    // left alone.
                    if (tv > Treshold)
                        *(sbyte*)p_scan0 = (sbyte)(255 - tv);


                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(bits.Stride * (i + 1) + (long)pscan0);

            }

            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Turns the chosen channel into a two-level mask with the cut at 64: values up to 64
        /// become 0 and higher ones 255. The other bytes of each pixel keep their values.
        /// </summary>
        public unsafe int ApplayMaskChannelAutoTH(Bitmap bmp, int RGBChannel)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pscan0 = p_scan0 = (byte*)((long)p_scan0 + RGBChannel);



            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {
                    *(sbyte*)p_scan0 = (sbyte)((*p_scan0 <= 64) ? 0 : 255);

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(bits.Stride * (i + 1) + (long)pscan0);

            }


            bmp.UnlockBits(bits);

            return 0;
        }



        /// <summary>
        /// Same two-level mask with the cut at THValue: values at or below it become 0. A THValue
        /// below 0 turns every byte to 255, and 255 or more turns every byte to 0.
        /// </summary>
        public unsafe int ApplayMaskChannelCustomTH(Bitmap bmp, int RGBChannel, int THValue)
        {

            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pscan0 = p_scan0 = (byte*)((long)p_scan0 + RGBChannel);



            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {
                    *(sbyte*)p_scan0 = (sbyte)((*p_scan0 <= THValue) ? 0 : 255);

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(bits.Stride * (i + 1) + (long)pscan0);

            }


            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Zeroes the chosen channel where it is below Th and keeps the rest. Example: Th 50 zeroes
        /// 49 but keeps 50.
        /// </summary>
        public unsafe int ApplayChannelCutDownTH(Bitmap bmp, int RGBChannel, int Th)
        {
            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 2)
                        RGBChannel = 2;
                    factor = 3;
                    break;


                case PixelFormat.Format32bppArgb:
                    if (RGBChannel < 0)
                        RGBChannel = 0;
                    else
                        if (RGBChannel > 3)
                        RGBChannel = 3;
                    factor = 4;
                    break;
            }


            int i, j;
            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* pscan0 = p_scan0 = (byte*)((long)p_scan0 + RGBChannel);



            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j = j + factor)
                {

                    if (*p_scan0 < Th)
                        *(sbyte*)p_scan0 = 0;

                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }

                p_scan0 = (byte*)(bits.Stride * (i + 1) + (long)pscan0);

            }


            bmp.UnlockBits(bits);


            return 0;
        }





        /// <summary>
        /// Converts R, G and B to hue in degrees and saturation and lightness in percent. The work
        /// is done on the Module1.HSLMAX scale with Module1.RGBMAX as the channel maximum, then
        /// rescaled. A grey input's hue is Module1.UNDEFINED, rescaled like any other hue. Always
        /// returns 1.
        /// </summary>
        public unsafe int GetHSL(int R, int G, int B, float* H, float* S, float* L)
        {
            float Vmax, Vmin, Vdif;
            int MaxVal;

            // Finds the largest and smallest channel: the first test splits R and G, then B can
            // only raise the maximum or lower the minimum.
            if (R > G)
            {
                Vmax = R;
                Vmin = G;
            }
            else
            {
                Vmax = G;
                Vmin = R;
            }

            if (B > Vmax)
                Vmax = B;
            else
                if (B < Vmin)
                Vmin = B;


            Vdif = Vmax - Vmin;

            float Vsum = Vmin + Vmax, VmagL;

            // Lightness on the HSLMAX scale, with RGBMAX added for rounding before dividing by
            // 2*RGBMAX.
            VmagL = (float)((Module1.HSLMAX * (double)Vsum + Module1.RGBMAX) / Module1.RGBMAX_Mul_2);



            *L = VmagL;


            // For grey pixels hue is set to UNDEFINED and saturation to 0, which also avoids
            // dividing by Vdif = 0 below.
            if (Vmax == Vmin)
            {
                *S = 0;
                *H = (float)Module1.UNDEFINED;

            }
            else
            {

                // Saturation divides the spread by the sum of maximum and minimum up to half
                // lightness, and by 2 * RGBMAX minus that sum above it. The 0.5 rounds before
                // dividing.
                if (VmagL <= Module1.HSLMAX_Div_2)
                    *S = (float)((Module1.HSLMAX * (double)Vdif + 0.5) / Vsum);
                else
                    *S = (float)((Module1.HSLMAX * (double)Vdif + 0.5) / (Module1.RGBMAX_Mul_2 - (double)Vsum));

                float Rdelta, Bdelta, Gdelta;



                // Each delta gives how far a channel is below the maximum, in sixths of HSLMAX per
                // unit of spread. Hue is then a third of a turn per dominant channel plus the
                // difference of the other two deltas.
                Rdelta = (float)(((Vmax - (double)R) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);
                Gdelta = (float)(((Vmax - (double)G) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);
                Bdelta = (float)(((Vmax - (double)B) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);

                MaxVal = (int)Vmax;

                // The three checks are separate ifs, so when two channels tie for the maximum, the
                // later match decides the hue.
                if (MaxVal == R)
                {
                    *H = Bdelta - Gdelta;
                }


                if (MaxVal == G)
                {
                    *H = (float)(Module1.HSLMAX_Div_3 + (double)Rdelta - Bdelta);
                }


                if (MaxVal == B)
                {
                    *H = (float)(Module1.HSLMAX_Div_3 * 2d + Gdelta - Rdelta);
                }


                // A negative hue, from a red maximum with blue above green, is brought into range
                // by one HSLMAX.
                if (*H < 0)
                    *H = (float)(*H + Module1.HSLMAX);

            }



            *H = (float)(*H / Module1.HSLMAX * 360d);
            *S = (float)(*S / Module1.HSLMAX * 100d);
            *L = (float)(*L / Module1.HSLMAX * 100d);


            return 1;
        }




        /// <summary>
        /// Same conversion as GetHSL, but the three results are scaled to 0..255 instead of degrees
        /// and percent, the scale GetRGBfromHSL255 takes back.
        /// </summary>
        public unsafe int GetHSL255(int R, int G, int B, float* H, float* S, float* L)
        {
            float Vmax, Vmin, Vdif;
            int MaxVal;

            if (R > G)
            {
                Vmax = R;
                Vmin = G;
            }
            else
            {
                Vmax = G;
                Vmin = R;
            }

            if (B > Vmax)
                Vmax = B;
            else
                if (B < Vmin)
                Vmin = B;


            Vdif = Vmax - Vmin;

            float Vsum = Vmin + Vmax, VmagL;

            VmagL = (float)((Module1.HSLMAX * (double)Vsum + Module1.RGBMAX) / Module1.RGBMAX_Mul_2);



            *L = VmagL;


            if (Vmax == Vmin)
            {
                *S = 0;
                *H = (float)Module1.UNDEFINED;

            }
            else
            {

                if (VmagL <= Module1.HSLMAX_Div_2)
                    *S = (float)((Module1.HSLMAX * (double)Vdif + 0.5) / Vsum);
                else
                    *S = (float)((Module1.HSLMAX * (double)Vdif + 0.5) / (Module1.RGBMAX_Mul_2 - (double)Vsum));

                float Rdelta, Bdelta, Gdelta;



                Rdelta = (float)(((Vmax - (double)R) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);
                Gdelta = (float)(((Vmax - (double)G) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);
                Bdelta = (float)(((Vmax - (double)B) * Module1.HSLMAX_Div_6 + 0.5) / Vdif);

                MaxVal = (int)Vmax;

                if (MaxVal == R)
                {
                    *H = Bdelta - Gdelta;
                }


                if (MaxVal == G)
                {
                    *H = (float)(Module1.HSLMAX_Div_3 + (double)Rdelta - Bdelta);
                }


                if (MaxVal == B)
                {
                    *H = (float)(Module1.HSLMAX_Div_3 * 2d + Gdelta - Rdelta);
                }


                if (*H < 0)
                    *H = (float)(*H + Module1.HSLMAX);

            }



            *H = (float)(*H / Module1.HSLMAX * 255d);
            *S = (float)(*S / Module1.HSLMAX * 255d);
            *L = (float)(*L / Module1.HSLMAX * 255d);


            return 1;
        }



        /// <summary>
        /// Turns degrees and percent back into R, G and B clamped to 0..255. Two ramp ends are
        /// built from S and L. HuetoRGB reads red at the hue plus a third of a turn, green at the
        /// hue and blue at the hue minus a third.
        /// </summary>
        public unsafe int GetRGBfromHSL(float H, float S, float L, int* r1, int* g1, int* b1)
        {


            // Inputs arrive as degrees and percent and are rescaled to 0..255, so this path
            // assumes HSLMAX works on a 255 scale.
            H = (float)(H / 360d * 255d);
            S = (float)(S / 100d * 255d);
            L = (float)(L / 100d * 255d);


            int magic1, magic2;


            // Zero saturation is grey: all three channels take L rescaled from HSLMAX to RGBMAX.
            if (S == 0)  //Grayscale
            {


                *r1 = (int)((Module1.RGBMAX * (double)L) / (Module1.HSLMAX));
                *g1 = *r1;
                *b1 = *r1;


            }
            else
            {


                // Upper ramp end: L times (1 + S) up to half lightness, and L + S - L times S
                // above it. Both are on the HSLMAX scale, with half of HSLMAX added for rounding.
                if (L <= Module1.HSLMAX_Div_2)
                    magic2 = (int)((((Module1.HSLMAX + (double)S) * L) + (Module1.HSLMAX_Div_2)) / Module1.HSLMAX);
                else
                    magic2 = (int)(S + (double)L - ((S * (double)L) + (Module1.HSLMAX_Div_2)) / Module1.HSLMAX);


                // magic1 and magic2 are the low and high ends of the ramp that HuetoRGB
                // interpolates between for each channel.
                magic1 = (int)(L * 2d - magic2);


                *r1 = (int)(((float)HuetoRGB(magic1, magic2, (float)(Module1.HSLMAX_Div_3 + (double)H)) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *g1 = (int)(((float)HuetoRGB(magic1, magic2, H) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *b1 = (int)(((float)HuetoRGB(magic1, magic2, (float)(H - Module1.HSLMAX_Div_3)) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);

            }



            if (*r1 < 0)
                *r1 = 0;
            else
                if (*r1 > 255)
                *r1 = 255;


            if (*g1 < 0)
                *g1 = 0;
            else
                if (*g1 > 255)
                *g1 = 255;


            if (*b1 < 0)
                *b1 = 0;
            else
                if (*b1 > 255)
                *b1 = 255;


            return 1;

        }




        /// <summary>
        /// Same as GetRGBfromHSL, for inputs already on the 0..255 scale that GetHSL255 produces
        /// and ApplayHSL passes in.
        /// </summary>
        public unsafe int GetRGBfromHSL255(float H, float S, float L, int* r1, int* g1, int* b1)
        {
            int magic1, magic2;


            if (S == 0)  //Grayscale
            {


                *r1 = (int)((Module1.RGBMAX * (double)L) / (Module1.HSLMAX));
                *g1 = *r1;
                *b1 = *r1;


            }
            else
            {


                if (L <= Module1.HSLMAX_Div_2)
                    magic2 = (int)((((Module1.HSLMAX + (double)S) * L) + (Module1.HSLMAX_Div_2)) / Module1.HSLMAX);
                else
                    magic2 = (int)(S + (double)L - ((S * (double)L) + (Module1.HSLMAX_Div_2)) / Module1.HSLMAX);


                magic1 = (int)(L * 2d - magic2);


                *r1 = (int)(((float)HuetoRGB(magic1, magic2, (float)(Module1.HSLMAX_Div_3 + (double)H)) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *g1 = (int)(((float)HuetoRGB(magic1, magic2, H) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *b1 = (int)(((float)HuetoRGB(magic1, magic2, (float)(H - Module1.HSLMAX_Div_3)) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);

            }



            if (*r1 < 0)
                *r1 = 0;
            else
                if (*r1 > 255)
                *r1 = 255;


            if (*g1 < 0)
                *g1 = 0;
            else
                if (*g1 > 255)
                *g1 = 255;


            if (*b1 < 0)
                *b1 = 0;
            else
                if (*b1 > 255)
                *b1 = 255;


            return 1;

        }


        /// <summary>
        /// One channel value on the ramp between mag1 and mag2, for a hue on the HSLMAX scale. The
        /// final int cast truncates the fraction.
        /// </summary>
        public int HuetoRGB(int mag1, int mag2, float Hue)
        {

            float result;

            // Wraps hue once into 0..HSLMAX, so inputs must lie within one period outside that
            // range.
            if (Hue < 0)
            {
                Hue = (float)(Module1.HSLMAX + (double)Hue);
            }
            else
            {
                if (Hue > Module1.HSLMAX)
                {
                    Hue = (float)(Hue - Module1.HSLMAX);
                }

            }


            // A piecewise ramp: it rises over the first sixth, holds magic2 up to one half, falls
            // until two thirds, then holds magic1.
            if (Hue < Module1.HSLMAX_Div_6)
            {
                // Rising edge: mag1 at hue 0 up to mag2 at HSLMAX/6, with HSLMAX/12 added for
                // rounding.
                result = (float)(((float)(mag2 - mag1) * (double)Hue + Module1.HSLMAX_Div_12) / Module1.HSLMAX_Div_6 + mag1);
            }
            else
            {

                if (Hue < Module1.HSLMAX_Div_2)
                {
                    result = mag2;
                }
                else
                {
                    // Two thirds of HSLMAX, where the falling edge ends.
                    double hue23 = Module1.HSLMAX_Mul_2 / 3d;

                    if (Hue < hue23)
                    {
                        // Falling edge, the mirror of the rising edge, reaching mag1 at two
                        // thirds.
                        result = (float)(((hue23 - Hue) * (float)(mag2 - mag1) + Module1.HSLMAX_Div_12) / Module1.HSLMAX_Div_6 + mag1);
                    }
                    else
                    {
                        result = mag1;
                    }


                }
            }



            return (int)result;
        }


        /// <summary>
        /// Adds Level to bytes 0 to 2 of every pixel with clamping. Example: Level 40 turns 230
        /// into 255 and 10 into 50, and Level -40 turns 10 into 0.
        /// </summary>
        public unsafe int ApplyBrightness(Bitmap bmp, int Level)
        {

            BitmapData bits = bmp.LockBits(
                   new Rectangle(0, 0, bmp.Width, bmp.Height),
                   ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* PColor = (byte*)bits.Scan0.ToPointer();
            byte* PHclr = PColor;

            int ti;

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;

            byte* tp = PColor;


            int ypoz, hfor;

            for (ypoz = 0; ypoz < imageH; ypoz++)
            {
                for (hfor = 0; hfor < imageW; hfor += factor)
                {
                    ti = *tp + Level;

                    if (ti < 0)
                        ti = 0;
                    else
                        if (ti > 255)
                        ti = 255;

                    *tp = (byte)ti;



                    ti = *(tp + 1) + Level;

                    if (ti < 0)
                        ti = 0;
                    else
                        if (ti > 255)
                        ti = 255;

                    *(tp + 1) = (byte)ti;



                    ti = *(tp + 2) + Level;

                    if (ti < 0)
                        ti = 0;
                    else
                        if (ti > 255)
                        ti = 255;

                    *(tp + 2) = (byte)ti;


                    tp = factor + tp;
                }

                // Next row from the base, past any stride padding.
                tp = (byte*)(bits.Stride * (ypoz + 1) + (long)PHclr);

            }




            bmp.UnlockBits(bits);

            return 0;
        }



        /// <summary>
        /// Pixelates in win_size squares: each block takes the three bytes of its top-left pixel.
        /// Blocks start only before Height - win_size and Width - win_size, so a strip along the
        /// bottom and right edges, up to win_size wide, keeps its pixels. No fourth byte is
        /// written.
        /// </summary>
        public unsafe int PixelizeBitmapForPreview(Bitmap bmp, int win_size)
        {

            int k;


            int factor = 3;





            BitmapData bits = bmp.LockBits(
                               new Rectangle(0, 0, bmp.Width, bmp.Height),
                               ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();


            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }


            int win2 = bmp.Height - win_size;

            int win3 = (bmp.Width - win_size) * factor;

            int win4 = factor * win_size;


            int strideHXSell = bits.Stride;
            int WINHeightStride = strideHXSell * win_size;

            int ypoz = 0;
            // p_scan0_N points at byte 1 of the block's first pixel. r, g and b hold bytes 0, 1
            // and 2, read at -1, 0 and +1 from it.
            byte* p_scan0_N = (byte*)((long)(p_scan0) + 1);

            int xpoz;
            if (0 < win2)
            {

                do
                {
                    xpoz = 0;

                    if (0 < win3)
                    {
                        byte* pcc2 = p_scan0_N;

                        do
                        {
                            uint r = (uint)*(byte*)((long)pcc2 - 1);

                            uint g = *(pcc2 + 0);


                            uint b = *(1 + pcc2);


                            if (0 < win_size)
                            {
                                byte* pg1 = pcc2;

                                // Writes win_size rows of the block, each win4 bytes (win_size
                                // pixels) wide, while pg1 moves down one stride per row.
                                for (k = win_size; k > 0; k--)
                                {
                                    int tvr;
                                    if (0 < win4)
                                    {
                                        tvr = 0;
                                        byte* p_stemper = pg1;

                                        do
                                        {
                                            *(byte*)((long)p_stemper - 1) = (byte)r;
                                            *p_stemper = (byte)g;
                                            *(p_stemper + 1) = (byte)b;

                                            p_stemper = (byte*)(factor * 1 + (long)p_stemper);
                                            tvr = factor + tvr;
                                        } while (tvr < win4);
                                    }

                                    pg1 = (byte*)(strideHXSell + (long)pg1);

                                } // for win_size
                            } // if win_size


                            // Moves to the next block to the right. After a row of blocks,
                            // p_scan0_N moves down win_size strides.
                            pcc2 = (byte*)(win4 + (long)pcc2);
                            xpoz = win4 + xpoz;
                        } while (xpoz < win3);
                    }


                    ypoz = win_size + ypoz;

                    p_scan0_N = (byte*)(WINHeightStride + (long)p_scan0_N);

                } while (ypoz < win2);


            }



            bmp.UnlockBits(bits);

            return 0;
        }





        /// <summary>
        /// Sets bytes 0 to 2 of every pixel to 0; any fourth byte keeps its value.
        /// </summary>
        public unsafe int ClearBitmap(Bitmap bmp)
        {
            int i, j;

            BitmapData bits = bmp.LockBits(
                   new Rectangle(0, 0, bmp.Width, bmp.Height),
                   ImageLockMode.ReadWrite, bmp.PixelFormat);

            byte* p_scan0 = (byte*)bits.Scan0.ToPointer();
            byte* pp_scan0 = p_scan0;

            int factor = 3;

            switch (bmp.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int imageH = bmp.Height;
            int imageW = bmp.Width * factor;


            for (i = 0; i < imageH; i++)
            {
                for (j = 0; j < imageW; j += factor)
                {


                    *(sbyte*)p_scan0 = 0;
                    *(sbyte*)(p_scan0 + 1) = 0;
                    *(sbyte*)(p_scan0 + 2) = 0;


                    p_scan0 = (byte*)(factor + (long)p_scan0);
                }


                p_scan0 = (byte*)(bits.Stride * (i + 1) + (long)pp_scan0);



            }




            bmp.UnlockBits(bits);

            return 0;
        }


        /// <summary>
        /// Recolours selected pixels in place. A pixel is selected by its HSV hue or by its
        /// closeness to pr, pg, pb. The phue, psat and plum changes are applied, the result goes
        /// back to RGB, and it is mixed with the original by an edge factor that pedge controls.
        /// With the default -999 for pr, pg and pb, the colour test can hold only when ptol exceeds
        /// 999, so by default only the hue band selects. Always returns 1.
        /// </summary>
        public unsafe int ColorAnuReplace(Bitmap bmpSrc, int phue, int psat, int plum,
                                           int pstarthueval, int ptol, int pedge, int pr = -999, int pg = -999, int pb = -999, int hsltype = 0)
        {
            int R, G, B, Vmax, Vmin, Vdif, V, qV;
            int Hue = 0;
            float fHue = 0;
            int xpy;
            float Sat, Lum, he, sextant, fsextant;
            float flo_ptol, ppedge, modulsum, bnPPEdgeKillThis, newopacityfactor, fin3;
            byte r, g, b;
            /* 

               Coloring RGB Picture Procedure
               Use HSV color model
               Only the selected hue region is changed.
               For every pixel we do:
               1) Convert RGB color to HSV color
               2) Apply the desired H(ue), S(aturation) and V(alue) changes
               3) Convert back to RGB color

           */

            BitmapData bitsSource = bmpSrc.LockBits(
                       new Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height),
                       ImageLockMode.ReadWrite, bmpSrc.PixelFormat);


            byte* pSource;
            pSource = (byte*)bitsSource.Scan0.ToPointer();


            byte* pBase = pSource;

            int imageH = bmpSrc.Height;
            int imageW = bmpSrc.Width;


            int factor = 3;
            switch (bmpSrc.PixelFormat)
            {
                case PixelFormat.Format24bppRgb: factor = 3; break;
                case PixelFormat.Format32bppArgb: factor = 4; break;
            }

            int outterheyya;


            for (outterheyya = 0; outterheyya < imageH; outterheyya++)
            {

                if (0 < imageW)
                {
                    // Lower bound of the hue tolerance range
                    fsextant = pstarthueval - ptol;

                    // Pixel count for the row; the do-while below counts it down to 0.
                    xpy = imageW;

                    do
                    {

                        // Get RGB
                        r = *(pSource + 2);
                        R = r;

                        g = *(pSource + 1);
                        G = g;

                        b = *pSource;
                        B = b;

                        // Calculations Begin
                        if (R > G)
                        {
                            Vmax = R;
                            Vmin = G;
                        }
                        else
                        {
                            Vmax = G;
                            Vmin = R;
                        }

                        if (B > Vmax)
                            Vmax = B;
                        else
                            if (B < Vmin)
                            Vmin = B;


                        // Lum is the HSV value, the maximum channel in percent, and Sat is the
                        // spread over the maximum in percent. Black gets saturation 100.
                        Lum = (float)(Vmax / 255d * 100d);

                        if (Vmax > 0)
                            Sat = (float)((float)(Vmax - Vmin) / (double)Vmax * 100d);
                        else
                            Sat = 100f;

                        Vdif = Vmax - Vmin;

                        // For grey pixels fHue keeps the hue of the previous pixel, because it is
                        // updated only when Vdif > 0.
                        if (Vdif > 0)
                        {
                            if (Vmax == R)
                            {
                                // Example: (R, G, B) = (255, 128, 0) has red as maximum and a
                                // spread of 255. The sextant is 128 / 255, about 0.502, so the hue
                                // is about 30.1 degrees.
                                sextant = (float)((float)(G - B) / (double)(float)Vdif);
                            }
                            else
                            {
                                if (Vmax == G)
                                {
                                    sextant = (float)((float)(B - R) / (double)(float)Vdif + 2d);
                                }
                                else
                                {
                                    sextant = (float)((float)(R - G) / (double)(float)Vdif + 4d);
                                }
                            }

                            fHue = (float)(sextant * 60d);

                            if (fHue < 0)
                                fHue = fHue + 360f;

                        }



                        // A pixel is changed when its hue lies strictly inside start +/- ptol, or
                        // when each of R, G and B lies strictly within ptol of pr, pg, pb.
                        if ((fHue > fsextant && fHue < (float)(pstarthueval + ptol)) ||
                            ((R < (ptol + pr)) && (R > (pr - ptol)) && (G < (ptol + pg)) && (G > (pg - ptol)) && (B < (ptol + pb)) && (B > (pb - ptol))))
                        {

                            // Compare Edge and Ptol
                            if (pedge > 0)
                            {
                                // Example: ptol 20 and pedge 50 give ppedge 10 and a core of 10
                                // degrees. A hue 15 degrees from the start gets (10 - 5) / 10 =
                                // 0.5, and one 5 degrees away gets the full change.
                                flo_ptol = ptol;

                                // Determine the opacity factor from the edge distance
                                ppedge = (float)(flo_ptol / 100d * (float)pedge);
                                modulsum = (float)((double)fHue - (float)pstarthueval);
                                bnPPEdgeKillThis = flo_ptol - ppedge;

                                if (modulsum < 0)
                                    modulsum = modulsum * -1;

                                if (bnPPEdgeKillThis < 0)
                                    bnPPEdgeKillThis = bnPPEdgeKillThis * -1;

                                if (modulsum >= bnPPEdgeKillThis)
                                {

                                    newopacityfactor = modulsum - bnPPEdgeKillThis;

                                    if (newopacityfactor < 0)
                                        newopacityfactor = newopacityfactor * -1;

                                    newopacityfactor = (float)(((double)ppedge - newopacityfactor) / ppedge);

                                    if (newopacityfactor < 0)
                                        newopacityfactor = newopacityfactor * -1;

                                }
                                else // Full change inside the edges
                                {
                                    // Inside the core band the change applies at full strength.
                                    newopacityfactor = 1f;
                                }

                            } // if (pedge>0)
                            else
                                newopacityfactor = 1f;



                            // Example for hsltype 0: phue 50 on a hue of 120 gives 120 + 16.7 =
                            // 136 after truncation, and psat -50 halves the saturation.
                            if (hsltype == 0) // values in percent of the current color
                            {
                                Hue = (int)(phue / 360d * fHue + fHue);
                                Sat = (float)(psat / 100d * Sat + Sat);
                                Lum = (float)(plum / 100d * Lum + Lum);
                            }
                            else if (hsltype == 1) // values added to the current color
                            {
                                Hue = (int)((float)phue + (double)fHue);
                                Sat = (float)((float)psat + (double)Sat);
                                Lum = (float)((float)plum + (double)Lum);
                            }




                            // Hue is wrapped only once, so the result must stay within -360..720.
                            if (Hue > 360)
                                Hue = Hue - 360;

                            if (Hue < 0)
                                Hue = Hue + 360;



                            if (Sat > 100)
                                Sat = 100;
                            else
                                if (Sat < 0)
                                Sat = 0;

                            if (Lum > 100)
                                Lum = 100;
                            else
                                if (Lum < 0)
                                Lum = 0;
                            // ------------------------



                            // HSV -> RGB by sextant of the hue

                            V = (int)(Lum * 255d / 100d);

                            // HSV back to RGB: qV is the minimum channel, and he is the slope per
                            // degree across each 60-degree sextant. A hue of exactly 360 matches
                            // no sextant, so R, G and B keep their computed source values.
                            qV = (int)((100d - Sat) * (float)V / 100d);

                            he = (float)((float)(V - qV) / 60d);


                            // Example: Lum 100, Sat 100 and Hue 30 give V 255, qV 0 and he 4.25,
                            // so R 255, G 127 and B 0.
                            if ((Hue >= 0) && (Hue < 60))
                            {
                                R = V;
                                G = (int)(float)(Hue * (double)he + qV);
                                B = qV;
                            }

                            if ((Hue >= 60) && (Hue < 120))
                            {
                                R = (int)(float)((120 - Hue) * (double)he + qV);
                                G = V;
                                B = qV;
                            }

                            if ((Hue >= 120) && (Hue < 180))
                            {
                                R = qV;
                                G = V;
                                B = (int)(float)((Hue - 120) * (double)he + qV);
                            }

                            if ((Hue >= 180) && (Hue < 240))
                            {
                                R = qV;
                                G = (int)(float)((240 - Hue) * (double)he + qV);
                                B = V;
                            }

                            if ((Hue >= 240) && (Hue < 300))
                            {
                                R = (int)(float)((Hue - 240) * (double)he + qV);
                                G = qV;
                                B = V;
                            }

                            if ((Hue >= 300) && (Hue < 360))
                            {
                                R = V;
                                G = qV;
                                B = (int)(float)((360 - Hue) * (double)he + qV);
                            }


                            // Mixes the original and recoloured channels by the edge opacity
                            // factor.
                            fin3 = (float)(1d - newopacityfactor);


                            //--- Generate new pixel with edge opacity
                            *(sbyte*)(pSource + 2) = (sbyte)((uint)(r * (double)fin3 + (float)R * (double)newopacityfactor) & 0xff);
                            *(sbyte*)(pSource + 1) = (sbyte)((uint)(g * (double)fin3 + (float)G * (double)newopacityfactor) & 0xff);
                            *(sbyte*)pSource = (sbyte)((uint)(b * (double)fin3 + (float)B * (double)newopacityfactor) & 0xff);

                        }


                        // Next pixel by the format's step; xpy counts the pixels still to do in
                        // the row.
                        pSource = (byte*)(factor + (long)pSource);
                        xpy = xpy - 1;
                    } while (xpy != 0);
                } // if Picture Scan Area



                // Next row from the base, past any stride padding.
                pSource = (byte*)(bitsSource.Stride * (outterheyya + 1) + (long)pBase);

            }


            bmpSrc.UnlockBits(bitsSource);

            return 1;

        }




        /// <summary>
        /// Fills two MatW by MatH float grids row by row with identity coordinates: matXX gets the
        /// column index and matYY the row index. Both buffers must hold MatW times MatH floats. The
        /// other Matrix routines rewrite grids like these in place.
        /// </summary>
        public unsafe int Matrix_FillDefualtTransform(System.IntPtr matXX, System.IntPtr matYY, int MatW, int MatH)
        {
            int i, j;

            float* PTmpX = (float*)matXX.ToPointer();

            float* PTmpY = (float*)matYY.ToPointer();

            for (j = 0; j < MatH; j++)
            {


                for (i = 0; i < MatW; i++)
                {
                    *PTmpX = i;
                    *PTmpY = j;

                    // Advances by 4 bytes, the size of one float.
                    PTmpX = (float*)(4 + (long)PTmpX);
                    PTmpY = (float*)(4 + (long)PTmpY);
                }


            }

            return 0;
        }




        /// <summary>
        /// Warps coordinate grids in place. An X pass scales each point by an amount that depends
        /// on its y value, then a Y pass on that result scales it by an amount that depends on its
        /// x value. A perspective of zero on an axis skips that pass.
        /// </summary>
        public unsafe int Matrix_AddPerspectiveTransform(System.IntPtr matXX, System.IntPtr matYY, int MatW, int MatH,
                                                          int SrcW, int SrcH, float XPrespective, float YPrespective)
        {
            float* vVar;
            float* pMX;

            float* mVar;
            float* pMY;


            float SrcWf = SrcW;
            float SrcHf = SrcH;

            // Perspective is clamped to +/-49 percent, which keeps the scale factors below 1 and
            // helps the denominators avoid zero for points inside the source.
            if (XPrespective > 49)
                XPrespective = 49;
            else
                if (XPrespective < -49)
                XPrespective = -49;

            if (YPrespective > 49)
                YPrespective = 49;
            else
                if (YPrespective < -49)
                YPrespective = -49;


            float BClLeft, BClRight, BClTop, BClBottom; // left,right top bottom constants

            // The X and Y constants are scaled by the aspect ratio. Example: 20 percent on a
            // 200x100 source gives BClLeft = 0.2*2 = 0.4 and BClRight = 0.8.
            BClLeft = (float)(XPrespective / 100.0 * SrcWf / SrcHf);
            BClTop = (float)(YPrespective / 100.0 * SrcHf / SrcWf);
            BClRight = BClLeft * 2;
            BClBottom = BClTop * 2;




            pMX = (float*)matXX.ToPointer();
            pMY = (float*)matYY.ToPointer();

            double PColC;
            double X1C, X2C;
            int j2, j1, k2, k1;

            float tmps;
            double ddivden, XPersC;

            float* pMx_old = pMX;
            float* pPMy_old = pMY;


            // X perspective ------------------------------------

            if (XPrespective > 0)
            {

                if (0 < MatH)
                {
                    k2 = MatH;

                    do
                    {
                        if (0 < MatW)
                        {
                            j2 = MatW;

                            do
                            {

                                X2C = *pMX;
                                X1C = *pMY;

                                *pMX = (float)((X2C - X1C * BClLeft) * SrcWf / (SrcWf - X1C * BClRight));

                                // Positive X: the horizontal scale SrcW / (SrcW - y * BClRight)
                                // grows with y. Example: SrcW 200, y 100 and BClRight 0.8 give 200
                                // / 120, about 1.67.
                                PColC = SrcWf;

                                *pMY = (float)(1.0 / (PColC / (PColC - (SrcHf - X1C) * BClRight)) * X1C);


                                pMX = (float*)(4 + (long)pMX);
                                pMY = (float*)(4 + (long)pMY);

                                j2--;
                            } while (j2 > 0);
                        }

                        k2--;
                    } while (k2 > 0);

                }

            }
            else
                if (XPrespective < 0)
            {

                // Negative perspective reuses the positive constants and measures the distance
                // from the bottom edge instead.
                BClLeft = BClLeft * -1;
                BClRight = BClRight * -1;


                if (0 < MatH)
                {
                    j1 = MatH;

                    do
                    {
                        if (0 < MatW)
                        {
                            k1 = MatW;

                            do
                            {

                                X2C = *pMX;
                                X1C = *pMY;

                                PColC = SrcWf;

                                // XPersC is the distance from the bottom edge, so the scale is
                                // largest on the top row, where y is 0.
                                XPersC = SrcHf - X1C;

                                tmps = (float)(PColC / (PColC - BClRight * XPersC));

                                *pMX = (float)((X2C - BClLeft * XPersC) * tmps);
                                *pMY = (float)(tmps * X1C);

                                pMX = (float*)(4 + (long)pMX);
                                pMY = (float*)(4 + (long)pMY);


                                k1--;
                            }
                            while (k1 > 0);
                        }

                        j1--;
                    } while (j1 > 0);
                }

            }




            // The Y pass restarts at the top of the matrices and applies on top of the X pass
            // result.
            vVar = pMx_old;
            mVar = pPMy_old;

            // Y perspective ------------------------------------

            if (YPrespective > 0)
            {

                if (0 < MatH)
                {
                    k2 = MatH;

                    do
                    {

                        if (0 < MatW)
                        {
                            j2 = MatW;

                            do
                            {

                                X2C = *vVar;
                                X1C = *mVar;

                                // Positive Y mirrors the X pass with the axes swapped: the
                                // vertical scale SrcH / (SrcH - x * BClBottom) grows with x.
                                PColC = SrcHf;

                                *vVar = (float)(1.0 / (PColC / (PColC - (SrcWf - X2C) * BClBottom)) * X2C);

                                *mVar = (float)((X1C - X2C * BClTop) * SrcHf / (SrcHf - X2C * BClBottom));


                                vVar = (float*)(4 + (long)vVar);
                                mVar = (float*)(4 + (long)mVar);

                                j2--;
                            }
                            while (j2 > 0);
                        }

                        k2--;
                    } while (k2 > 0);

                }

            }
            else
                if (YPrespective < 0)
            {

                BClTop = BClTop * -1;
                BClBottom = BClBottom * -1;

                if (0 < MatH)
                {
                    j1 = MatH;

                    do
                    {

                        if (0 < MatW)
                        {
                            k1 = MatW;

                            do
                            {

                                X2C = *vVar;
                                X1C = *mVar;

                                PColC = SrcHf;

                                XPersC = SrcWf - X2C;

                                // Negative Y: the distance from the right edge, SrcW - x, takes
                                // the place of x, and one denominator serves both outputs.
                                ddivden = PColC - BClBottom * XPersC;

                                *vVar = (float)(PColC / ddivden * X2C);

                                *mVar = (float)((X1C - BClTop * XPersC) * SrcHf / ddivden);

                                vVar = (float*)(4 + (long)vVar);
                                mVar = (float*)(4 + (long)mVar);

                                k1--;
                            }
                            while (k1 > 0);
                        }

                        j1--;



                    } while (j1 > 0);

                }


            }







            return 0;
        }




        /// <summary>
        /// Rescales, shears and optionally waves the grids in place. Each point is centred and
        /// divided by ResizeFactor percent, then shifted by a shear that grows per row for x and
        /// per column for y, offset by half the total shear. With a wave mode set, GetWaveValue
        /// adds a row-based offset to x and a column-based offset to y.
        /// </summary>
        public unsafe int Matrix_ShearXYTransform(System.IntPtr matXX, System.IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                              float ResizeFactor, float ShearXLevel, float ShearYLevel, int WaveModeX,
                              float WavesFreqX, float WaveAmplitudeX,
                              int WaveModeY, float WavesFreqY, float WaveAmplitudeY)
        {



            // ResizeFactor is a percent from 1 to 100. Values above 100 fall back to 1, not 100.
            if (ResizeFactor < 1)
                ResizeFactor = 1;



            if (ResizeFactor > 100)
                ResizeFactor = 1;


            float* pMX, pMY;
            pMX = (float*)matXX.ToPointer();
            pMY = (float*)matYY.ToPointer();

            float texlp3, cxtmper;
            int MIC, MIH, MIW;


            // One factor serves both axes. Example: ResizeFactor 50 with SrcW 200 gives setpos 50,
            // so x 50 maps to 0 and x 150 to 200.
            float XResf = (float)(ResizeFactor / 100.0);


            float SrcWidth = SrcW;
            float SrcWidthRes = SrcWidth * XResf;

            float SrcHeight = SrcH;
            float SrcHeightRes = SrcHeight * XResf;




            // Total x shear in source pixels. Example: ShearXLevel 10 on a resized width of 100
            // gives 10, and half of it is added back to every x.
            texlp3 = (float)(ShearXLevel / 100d * SrcWidthRes);


            float szindicator = (float)(ShearYLevel / 100d * SrcHeightRes);



            // Variable optimization
            float texlp3x05 = texlp3 * 0.5f;
            float szindicatorx05 = szindicator * 0.5f;

            float MatHf = MatH;
            float MatWf = MatW;

            // Per-row and per-column shear steps. Each row shifts x by ShearX/MatH, and each
            // column shifts y by ShearY/MatW.
            float MatHf_inv = texlp3 / MatHf;

            float MatWf_inv = szindicator / MatWf;


            float tptrexpos = 0;
            // Offsets that centre the resized source inside the full source size before dividing
            // by the scale.
            float setpos = (float)((SrcWidth - (double)SrcWidthRes) * 0.5);
            float setposY = (float)((SrcHeight - (double)SrcHeightRes) * 0.5);


            // Wave amplitudes are percents of the matrix width and height.
            WaveAmplitudeX = (float)(WaveAmplitudeX / 100d * MatWf);
            WaveAmplitudeY = (float)(WaveAmplitudeY / 100d * MatHf);



            float wxfrq2_aEnd = 0;
            int wv23_pos = 0;
            float rSDbl, tBDbl;

            // With neither wave mode set, the plain loop runs. Otherwise the wave loop runs, whose
            // terms match the plain ones apart from the wave offsets.
            if ((WaveModeX == 0) && (WaveModeY == 0))
            {

                if (0 < MatH)
                {
                    MIH = MatH;

                    do
                    {

                        cxtmper = 0;

                        if (0 < MatW)
                        {
                            MIW = MatW;

                            do
                            {

                                rSDbl = *pMX;
                                tBDbl = *pMY;


                                // cxtmper grows by one column step before use, so the first column
                                // already carries one step of y shear.
                                cxtmper = cxtmper + MatWf_inv;

                                *pMX = (float)(((double)rSDbl - setpos) / XResf - tptrexpos + texlp3x05);

                                *pMY = (float)(((double)tBDbl - setposY) / XResf - cxtmper + szindicatorx05);


                                pMX = (float*)(4 + (long)pMX);
                                pMY = (float*)(4 + (long)pMY);
                                MIW--;
                            }
                            while (MIW > 0);
                        }

                        // The x shear steps once per row, after all of the row's columns.
                        tptrexpos = tptrexpos + MatHf_inv;
                        MIH--;
                    } while (MIH > 0);
                }

            }
            else
            {

                // Wave modulation
                MIC = 0;
                if (0 < MatH)
                {
                    do
                    {

                        cxtmper = 0;

                        wv23_pos = 0;

                        if (0 < MatW)
                        {
                            // The X wave depends only on the row, so it is computed once per row.
                            // The Y wave depends on the column.
                            wxfrq2_aEnd = GetWaveValue(WaveModeX, MIC, MatH, WavesFreqX, WaveAmplitudeX);


                            do
                            {
                                rSDbl = *pMX;
                                tBDbl = *pMY;


                                cxtmper = cxtmper + MatWf_inv;

                                *pMX = (float)(((double)rSDbl - setpos) / XResf - tptrexpos + texlp3x05 + wxfrq2_aEnd);

                                *pMY = (float)(GetWaveValue(WaveModeY, wv23_pos, MatW, WavesFreqY, WaveAmplitudeY) + (((double)tBDbl - setposY) / XResf - cxtmper + szindicatorx05));

                                pMX = (float*)(4 + (long)pMX);
                                pMY = (float*)(4 + (long)pMY);


                                // Column index for the Y wave; it restarts at 0 on each row.
                                wv23_pos = wv23_pos + 1;
                            }
                            while (wv23_pos < MatW);
                        }

                        tptrexpos = tptrexpos + MatHf_inv;
                        // MIC is the row index passed to the X wave.
                        MIC = MIC + 1;
                    } while (MIC < MatH);
                }




            }


            return 0;

        }





        // Wave -----------------------------


        public unsafe int Matrix_WaveFlagTransform(System.IntPtr matXX, System.IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                                            float ResizeFactor, int WaveModeX, float WavesFreqX, float WaveAmplitudeX,
                                            int WaveModeY, float WavesFreqY, float WaveAmplitudeY)
        {



            // Rescales the grids about their centre by ResizeFactor percent, as
            // Matrix_ShearXYTransform does without shear. It then adds a wave offset to x from the
            // row index and to y from the column index.
            if (ResizeFactor < 1)
                ResizeFactor = 1;



            if (ResizeFactor > 100)
                ResizeFactor = 1;


            int i, j;

            float* pMX, pMY;
            pMX = (float*)matXX.ToPointer();
            pMY = (float*)matYY.ToPointer();


            float ResizeFactorf = (float)(ResizeFactor / 100d);


            double SrcWidth = (float)SrcW;
            float trmpX = (float)((SrcWidth - (float)(ResizeFactorf * SrcWidth)) * 0.5);

            double SrcHeight = (float)SrcH;
            float trmpY = (float)((SrcHeight - (float)(ResizeFactorf * SrcHeight)) * 0.5);



            // Amplitudes are percents of the matrix size. Example: 5 on a 200-wide grid becomes
            // 10.
            WaveAmplitudeX = (float)(WaveAmplitudeX / 100d * MatW);
            WaveAmplitudeY = (float)(WaveAmplitudeY / 100d * MatH);

            float ransinx;

            for (j = 0; j < MatH; j++)
            {
                for (i = 0; i < MatW; i++)
                {

                    ransinx = GetWaveValue(WaveModeX, j, MatH, WavesFreqX, WaveAmplitudeX);


                    float tmpCalx = *pMX;
                    float tmpCaly = *pMY;


                    *pMX = (float)((((double)tmpCalx - trmpX) / ResizeFactorf + ransinx));

                    float ransiny = GetWaveValue(WaveModeY, i, MatW, WavesFreqY, WaveAmplitudeY);

                    *pMY = (float)(ransiny + (((double)tmpCaly - trmpY) / ResizeFactorf));


                    pMX = (float*)(4 + (long)pMX);
                    pMY = (float*)(4 + (long)pMY);

                }

            }

            return 0;
        }

                

                
    /// <summary>
    /// Only divides the coordinates by the resize fraction, with no centring offset.
    /// </summary>
    public unsafe int Matrix_TransformPROTOTYPE(System.IntPtr matXX, System.IntPtr matYY, int MatW, int MatH, int SrcW, int SrcH,
                                         float ResizeFactor)
    {

        if (ResizeFactor < 1)
            ResizeFactor = 1;



        if (ResizeFactor > 100)
            ResizeFactor = 1;


        float* pMX, pMY;
        pMX = (float*)matXX.ToPointer();
        pMY = (float*)matYY.ToPointer();

        int i, j;

        // Example: ResizeFactor 50 gives 0.5, so every coordinate doubles.
        float XResf = (float)(ResizeFactor / 100.0);
        for (j = 0; j < MatH; j++)
        {
            for (i = 0; i < MatW; i++)
            {
                float tmpCalx = *pMX;
                float tmpCaly = *pMY;

                *pMX = (float)(tmpCalx / XResf);
                *pMY = (float)(tmpCaly / XResf);

                pMX = (float*)(4 + (long)pMX);
                pMY = (float*)(4 + (long)pMY);
            }

        }


        return 0;


    }



        /// <summary>
        /// Returns the offset of one wave shape at position CurXPoint. Example: TotalWavesLen 100
        /// and TotalWavesCycle 4 give 25 samples per period. Point 30 then folds to 5, and AngleR
        /// is 5 * 6.28 / 25, about 1.256.
        /// </summary>
        public float GetWaveValue(int WaveMode, int CurXPoint, int TotalWavesLen, float TotalWavesCycle, float WaveAmplitude)
        {

            // Mode below 1 means no wave, and the result is 0.
            if (WaveMode < 1)
                return 0;

            float AngleR;
            double vd;

            // Samples per wave period. The position is folded into one period, so AngleR runs from
            // 0 to about 2*pi. TotalWavesLen must be non-zero, and the period length must be at
            // least 1, or the modulo divides by zero.
            float SnPrT = (float)((float)TotalWavesLen / (double)TotalWavesCycle);
            CurXPoint = (CurXPoint % TotalWavesLen) % (int)SnPrT;


            AngleR = (float)(CurXPoint * 6.28 / SnPrT);



            // Codes above 2000 are the linear shapes 3000 and 4000; any other code above 2000
            // returns 0.
            if (WaveMode > 2000)
            {
                switch (WaveMode)
                {
                    case 3000:
                        {
                            // Example with amplitude 10 and 25 samples: point 0 gives 10, and
                            // point 5 gives 10 - 5/25 * 20 = 6.
                            vd = WaveAmplitude;
                            // Mode 3000 is a sawtooth falling from +amplitude to -amplitude over
                            // each period. Mode 4000 falls over the first half-period and rises
                            // over the second.
                            return (float)(vd - (((float)CurXPoint / (double)SnPrT) * (vd * 2)));

                        }
                    case 4000:
                        {
                            // Example with amplitude 10 and 25 samples: point 5 gives 6 on the
                            // falling half. Point 20, at an angle of about 5.02, gives 20/25 * 20
                            // - 10 = 6 on the rising half.
                            if (AngleR < 3.14)
                            {
                                vd = WaveAmplitude;
                                return (float)(vd - (((float)CurXPoint / (double)SnPrT) * (vd * 2)));

                            }
                            else
                                return (float)(((float)CurXPoint / (double)SnPrT) * (WaveAmplitude * 2d) - WaveAmplitude);

                        }

                } // switch

                return (float)0;    
            } // if more


                // Remaining codes: 2000 stepped, 1 sine, 2 cosine and 1000 square; any other code
                // returns 0.
                switch (WaveMode)
                {
                    case 2000:
                        {

                            // Mode 2000 is a stepped wave with eighth-period levels of amplitude,
                            // half, zero, minus half, minus amplitude, minus half, zero and half.
                            if (AngleR < 0.785)
                                return WaveAmplitude;
                            else if (AngleR < 1.57)
                                return (WaveAmplitude * 0.5f);
                            else if (AngleR < 2.355)
                                return 0;
                            else if (AngleR < 3.14)
                                return (-(WaveAmplitude * 0.5f));
                            else if (AngleR < 3.925)
                                return -WaveAmplitude;
                            else if (AngleR < 4.71)
                                return (-(WaveAmplitude * 0.5f));
                            else if (AngleR < 5.945)
                                return 0;
                            else
                                return (WaveAmplitude * 0.5f);

                        }

                    // Example: AngleR 1.256 gives a sine of about 0.951, so amplitude 10 yields
                    // about 9.51.
                    case 1:  //Sin Function
                        {
                            return (float)((float)Math.Sin(AngleR) * (double)WaveAmplitude);
                        }

                    // Cosine starts the period at full amplitude where the sine starts at 0.
                    case 2: // Cos Function
                        {

                            return (float)((float)Math.Cos(AngleR) * (double)WaveAmplitude);
                        }


                    // Mode 1000 is a square wave: +amplitude for the first half-period and
                    // -amplitude for the second.
                    case 1000: // Wave Jump
                        {
                            if (AngleR < 3.14)
                                return WaveAmplitude;
                            else
                                return -WaveAmplitude;

                        }

                } // switch


            return (float)0;



        }



    }
}
