using System;
using System.Runtime.InteropServices;

namespace BelviVex
{
    /// <summary>Progress callback of the long pixel walks: percent done, 0..100.</summary>
    public delegate void FuncProgress(int percent);

    /// <summary>The shared constants and C runtime helpers that ClassBitmapFunctions1 calls.</summary>
    public static class Module1
    {
        // HSL works on a 255 scale (see GetRGBfromHSL), as does RGB.
        public const double HSLMAX = 255;
        public const double RGBMAX = 255;
        public const double UNDEFINED = HSLMAX * 2 / 3;
        public const double HSLMAX_Div_2 = HSLMAX / 2;
        public const double HSLMAX_Div_3 = HSLMAX / 3;
        public const double HSLMAX_Div_6 = HSLMAX / 6;
        public const double HSLMAX_Div_12 = HSLMAX / 12;
        public const double HSLMAX_Mul_2 = HSLMAX * 2;
        public const double RGBMAX_Mul_2 = RGBMAX * 2;

        private static readonly Random rnd = new Random();

        /// <summary>As C's rand(): 0..32767.</summary>
        public static int rand()
        {
            return rnd.Next(32768);
        }

        /// <summary>Allocates an unmanaged work buffer of the given byte count; free it with delete.</summary>
        public static unsafe void* @new(uint bytes)
        {
            return (void*)Marshal.AllocHGlobal((IntPtr)(long)bytes);
        }

        public static unsafe void delete(void* p)
        {
            Marshal.FreeHGlobal((IntPtr)p);
        }
    }
}
