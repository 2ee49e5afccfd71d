// Stand-in for the vendor's service library (ISIServModN.clsMathFunc): the decimal-digit count and the Windows
// HLS colour conversions (HLS on the 0..240 scale, packed H<<16 | L<<8 | S) that NoiseApp's tests call.
using System;

namespace ISIServModN
{
    public class clsMathFunc
    {
        const int HLSMAX = 240, RGBMAX = 255, UNDEFINED = 160;

        /// <summary>Decimal places to the first significant digit: 0.25 gives 1, 0.05 gives 2, 1 or more 0.</summary>
        public short DigitsAfterDecimal(double resol)
        {
            short n = 0;
            if (resol == 0) return 0;
            while (Math.Truncate(resol) == 0) { resol *= 10; n++; }
            return n;
        }

        /// <summary>The low three bytes of color (first byte in the low byte) as packed hue, lightness, saturation.</summary>
        public int RGBtoHLS(int color)
        {
            int r = color & 255, g = (color >> 8) & 255, b = (color >> 16) & 255;
            int max = Math.Max(Math.Max(r, g), b), min = Math.Min(Math.Min(r, g), b);
            int l = ((max + min) * HLSMAX + RGBMAX) / (2 * RGBMAX), h, s;
            if (max == min) { s = 0; h = UNDEFINED; }
            else
            {
                s = l <= HLSMAX / 2 ? ((max - min) * HLSMAX + (max + min) / 2) / (max + min)
                                    : ((max - min) * HLSMAX + (2 * RGBMAX - max - min) / 2) / (2 * RGBMAX - max - min);
                int rd = ((max - r) * (HLSMAX / 6) + (max - min) / 2) / (max - min);
                int gd = ((max - g) * (HLSMAX / 6) + (max - min) / 2) / (max - min);
                int bd = ((max - b) * (HLSMAX / 6) + (max - min) / 2) / (max - min);
                h = r == max ? bd - gd : g == max ? HLSMAX / 3 + rd - bd : 2 * HLSMAX / 3 + gd - rd;
                if (h < 0) h += HLSMAX;
                if (h > HLSMAX) h -= HLSMAX;
            }
            return (h << 16) | (l << 8) | s;
        }

        /// <summary>Packed hue, lightness, saturation (0..240) back to a colour, first component in the low byte.</summary>
        public int HLStoRGB(int hue, int lum, int sat)
        {
            int r, g, b;
            if (sat == 0) r = g = b = lum * RGBMAX / HLSMAX;
            else
            {
                int p2 = lum <= HLSMAX / 2 ? (lum * (HLSMAX + sat) + HLSMAX / 2) / HLSMAX
                                           : lum + sat - (lum * sat + HLSMAX / 2) / HLSMAX;
                int p1 = 2 * lum - p2;
                r = Math.Min(255, (HueToRGB(p1, p2, hue + HLSMAX / 3) * RGBMAX + HLSMAX / 2) / HLSMAX);
                g = Math.Min(255, (HueToRGB(p1, p2, hue) * RGBMAX + HLSMAX / 2) / HLSMAX);
                b = Math.Min(255, (HueToRGB(p1, p2, hue - HLSMAX / 3) * RGBMAX + HLSMAX / 2) / HLSMAX);
            }
            return r | (g << 8) | (b << 16);
        }

        static int HueToRGB(int n1, int n2, int hue)
        {
            if (hue < 0) hue += HLSMAX;
            if (hue > HLSMAX) hue -= HLSMAX;
            if (hue < HLSMAX / 6) return n1 + ((n2 - n1) * hue + HLSMAX / 12) / (HLSMAX / 6);
            if (hue < HLSMAX / 2) return n2;
            if (hue < HLSMAX * 2 / 3) return n1 + ((n2 - n1) * (HLSMAX * 2 / 3 - hue) + HLSMAX / 12) / (HLSMAX / 6);
            return n1;
        }
    }
}
