// Stand-in for NI Measurement Studio's CW analysis ActiveX controls CWStat and CWDSP. Mono hosts no ActiveX
// (AxHost.GetOcx stays Nothing), so 009_CWAnalysisAdaptor's analysis form puts these subclasses of the 001
// wrappers in place of its AxCWStat/AxCWDSP controls; each overridden member computes its result from the
// standard definition. Only the members the program calls are here.
using System;

namespace CWAnalysisStandIn
{
    public class CWStat : AxCWAnalysisControlsLib.AxCWStat
    {
        /// <summary>Root mean square: sqrt(sum x^2 / n).</summary>
        public override object RMS(object x)
        {
            double[] v = Numeric.ToDoubles(x);
            double s = 0;
            foreach (double d in v) s += d * d;
            return Math.Sqrt(s / v.Length);
        }

        /// <summary>Mean, and the standard deviation sqrt(sum (x - mean)^2 / n).</summary>
        public override void StdDev(object x, ref object meanValue, ref object stdDev)
        {
            double[] v = Numeric.ToDoubles(x);
            double m = 0, s = 0;
            foreach (double d in v) m += d;
            m /= v.Length;
            foreach (double d in v) s += (d - m) * (d - m);
            meanValue = m;
            stdDev = Math.Sqrt(s / v.Length);
        }

        /// <summary>Standard normal distribution P(X &lt;= x) = erfc(-x / sqrt 2) / 2.</summary>
        public override object NDist(object x)
        {
            return 0.5 * Numeric.Erfc(-Convert.ToDouble(x) / Math.Sqrt(2));
        }
    }

    public class CWDSP : AxCWAnalysisControlsLib.AxCWDSP
    {
        /// <summary>
        /// Cosine-sum windows w[n] = sum_k (-1)^k a_k cos(2 pi k n / N) (periodic form), by the window
        /// selector 0..8: uniform, Hanning, Hamming, Blackman-Harris, exact Blackman, Blackman, flat top,
        /// 4-term and 7-term Blackman-Harris.
        /// </summary>
        static readonly double[][] Windows = {
            new[] { 1.0 },
            new[] { 0.5, 0.5 },
            new[] { 0.54, 0.46 },
            new[] { 0.42323, 0.49755, 0.07922 },
            new[] { 7938 / 18608.0, 9240 / 18608.0, 1430 / 18608.0 },
            new[] { 0.42, 0.5, 0.08 },
            new[] { 0.21557895, 0.41663158, 0.277263158, 0.083578947, 0.006947368 },
            new[] { 0.35875, 0.48829, 0.14128, 0.01168 },
            new[] { 0.27105140069342, 0.43329793923448, 0.21812299954311, 0.06592544638803, 0.01081174209837, 0.00077658482522, 0.00001388721735 },
        };

        /// <summary>
        /// Multiplies x by the window and divides by the window's coherent gain (its mean), so that a tone
        /// keeps its level in the spectrum whatever the window. eNBW is the window's equivalent noise
        /// bandwidth in bins, N sum w^2 / (sum w)^2.
        /// </summary>
        public override void ScaledWindow(object x, object windowType, ref object y, ref object eNBW, ref object coherentGain)
        {
            double[] v = Numeric.ToDoubles(x), a = Windows[Convert.ToInt32(windowType)];
            int n = v.Length;
            double[] w = new double[n], r = new double[n];
            double sw = 0, sw2 = 0;
            for (int i = 0; i < n; i++)
            {
                for (int k = 0; k < a.Length; k++) w[i] += (k % 2 == 0 ? a[k] : -a[k]) * Math.Cos(2 * Math.PI * k * i / n);
                sw += w[i];
                sw2 += w[i] * w[i];
            }
            double cg = sw / n;
            for (int i = 0; i < n; i++) r[i] = v[i] * w[i] / cg;
            y = r;
            eNBW = n * sw2 / (sw * sw);
            coherentGain = cg;
        }

        /// <summary>
        /// Single-sided auto power spectrum in Vrms^2 per bin: |X[k] / N|^2 at DC and twice that for
        /// 0 &lt; k &lt; N/2, bins 0 .. (N+1)/2 - 1; df = 1 / (N dt).
        /// </summary>
        public override void AutoPowerSpectrum(object x, object dt, ref object autoSpectrum, ref object df)
        {
            double[] re = (double[])Numeric.ToDoubles(x).Clone();
            int n = re.Length;
            double[] im = new double[n], s = new double[(n + 1) / 2];
            Numeric.Fourier(re, im, false);
            for (int k = 0; k < s.Length; k++) s[k] = (k == 0 ? 1.0 : 2.0) * (re[k] * re[k] + im[k] * im[k]) / ((double)n * n);
            autoSpectrum = s;
            df = 1.0 / (n * Convert.ToDouble(dt));
        }

        /// <summary>
        /// Converts a spectrum (spectrumType 0: power in Vrms^2; 1 amplitude, 2 gain: magnitudes) to
        /// displayUnit 0 Vrms, 1 Vpk, 2 Vrms^2, 3 Vpk^2, and 4..7 the same per sqrt(Hz) or per Hz, the
        /// density taken over the window's noise bandwidth eNBW * df. scalingMode 0 is linear, 1 dB
        /// (10 log10 of the power quantity, i.e. 20 log10 of an amplitude), 2 dBm (power into 50 ohm
        /// against 1 mW). ScaledWindow has already divided out the coherent gain.
        /// </summary>
        public override void SpectrumUnitConversion(object spectrum, object spectrumType, object scalingMode, object displayUnit, object df, object eNBW, object coherentGain, ref object convertedSpectrum)
        {
            double[] s = Numeric.ToDoubles(spectrum), r = new double[s.Length];
            int type = Convert.ToInt32(spectrumType), mode = Convert.ToInt32(scalingMode), unit = Convert.ToInt32(displayUnit);
            double bw = Convert.ToDouble(eNBW) * Convert.ToDouble(df);
            for (int i = 0; i < s.Length; i++)
            {
                double p = type == 0 ? s[i] : s[i] * s[i];
                if ((unit & 1) != 0) p *= 2;
                if ((unit & 4) != 0) p /= bw;
                if (mode == 1) r[i] = 10 * Math.Log10(p);
                else if (mode == 2) r[i] = 10 * Math.Log10(p / 50 / 0.001);
                else r[i] = (unit & 2) != 0 ? p : Math.Sqrt(p);
            }
            convertedSpectrum = r;
        }
    }

    static class Numeric
    {
        /// <summary>The numbers of a VARIANT array as doubles (a double[] is used as it is).</summary>
        public static double[] ToDoubles(object x)
        {
            if (x is double[] d) return d;
            Array a = (Array)x;
            double[] r = new double[a.Length];
            int i = 0;
            foreach (object o in a) r[i++] = Convert.ToDouble(o);
            return r;
        }

        /// <summary>Complementary error function: the power series of erf below 3, Laplace's continued fraction above.</summary>
        public static double Erfc(double x)
        {
            if (x < 0) return 2 - Erfc(-x);
            if (x < 3)
            {
                double sum = x, term = x;
                for (int k = 1; k < 200 && Math.Abs(term) > 1e-17; k++)
                {
                    term *= -x * x / k;
                    sum += term / (2 * k + 1);
                }
                return 1 - 2 / Math.Sqrt(Math.PI) * sum;
            }
            double f = x;
            for (int k = 80; k >= 1; k--) f = x + k / 2.0 / f;
            return Math.Exp(-x * x) / Math.Sqrt(Math.PI) / f;
        }

        /// <summary>
        /// In-place discrete Fourier transform X[k] = sum x[n] e^(-2 pi i k n / N) (inverse: +i, unscaled).
        /// Powers of two go radix-2; other lengths through Bluestein's chirp, a power-of-two convolution.
        /// </summary>
        public static void Fourier(double[] re, double[] im, bool inverse)
        {
            int n = re.Length;
            if (n < 2) return;
            if ((n & (n - 1)) != 0) { Bluestein(re, im); return; }
            for (int i = 1, j = 0; i < n; i++)
            {
                int bit = n >> 1;
                for (; (j & bit) != 0; bit >>= 1) j ^= bit;
                j ^= bit;
                if (i < j)
                {
                    double t = re[i]; re[i] = re[j]; re[j] = t;
                    t = im[i]; im[i] = im[j]; im[j] = t;
                }
            }
            for (int len = 2; len <= n; len <<= 1)
            {
                double ang = (inverse ? 2 : -2) * Math.PI / len;
                for (int k = 0; k < len / 2; k++)
                {
                    double wr = Math.Cos(ang * k), wi = Math.Sin(ang * k);
                    for (int i = k; i < n; i += len)
                    {
                        int b = i + len / 2;
                        double xr = re[b] * wr - im[b] * wi, xi = re[b] * wi + im[b] * wr;
                        re[b] = re[i] - xr; im[b] = im[i] - xi;
                        re[i] += xr; im[i] += xi;
                    }
                }
            }
        }

        /// <summary>Forward transform of any length N: X[k] = c[k] sum (x[n] c[n]) conj(c[k - n]), c[k] = e^(-i pi k^2 / N).</summary>
        static void Bluestein(double[] re, double[] im)
        {
            int n = re.Length, m = 1;
            while (m < 2 * n - 1) m <<= 1;
            double[] cr = new double[n], ci = new double[n], ar = new double[m], ai = new double[m], br = new double[m], bi = new double[m];
            for (int k = 0; k < n; k++)
            {
                double t = Math.PI * ((long)k * k % (2L * n)) / n;
                cr[k] = Math.Cos(t); ci[k] = -Math.Sin(t);
                ar[k] = re[k] * cr[k] - im[k] * ci[k];
                ai[k] = re[k] * ci[k] + im[k] * cr[k];
                br[k] = cr[k]; bi[k] = -ci[k];
                if (k > 0) { br[m - k] = cr[k]; bi[m - k] = -ci[k]; }
            }
            Fourier(ar, ai, false);
            Fourier(br, bi, false);
            for (int i = 0; i < m; i++)
            {
                double t = ar[i] * br[i] - ai[i] * bi[i];
                ai[i] = ar[i] * bi[i] + ai[i] * br[i];
                ar[i] = t;
            }
            Fourier(ar, ai, true);
            for (int k = 0; k < n; k++)
            {
                re[k] = (ar[k] * cr[k] - ai[k] * ci[k]) / m;
                im[k] = (ar[k] * ci[k] + ai[k] * cr[k]) / m;
            }
        }
    }
}
