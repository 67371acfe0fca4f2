// Stand-in for the THB imaging component: the edit parts of THBImageEdit (filters, colours,
// geometry, palette, mask and drop shadow), all working on the picture's pixels.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;

namespace THB
{
    /// <summary>
    /// Edits a picture held as packed ARGB integers (alpha in the top byte, then red, green and
    /// blue) through filters, colour changes, geometry, palette changes, masks and drop shadows.
    /// Most edits read the pixels with Argb(), build a new array with the helpers here and write it
    /// back with SetArgb() and the picture's width and height. Map runs each channel through a
    /// 256-entry table, Convolve and Rank work over a window with edge pixels repeated, and Blend
    /// mixes a result back into the original by a percentage. Transform inverts the matrix to map
    /// each output pixel back into the source, then samples it by nearest neighbour, bilinear,
    /// bicubic or averaged sub-pixels. Palette edits change the bitmap's palette in place, while
    /// the mask and shadow parts each build a new THBImageEdit.
    /// </summary>
    internal static class Px
    {
        internal static int R(int c) { return (c >> 16) & 255; }
        internal static int G(int c) { return (c >> 8) & 255; }
        internal static int B(int c) { return c & 255; }
        internal static int Clamp(double v) { return v < 0 ? 0 : v > 255 ? 255 : (int)Math.Round(v); }
        internal static int Rgb(int a, double r, double g, double b) { return (a << 24) | (Clamp(r) << 16) | (Clamp(g) << 8) | Clamp(b); }
        internal static int A(int c) { return (c >> 24) & 255; }

        // Applies f to each channel of each pixel (alpha kept).
        internal static int[] Map(int[] px, Func<int, int> f)
        {
            var lut = new int[256];
            for (int i = 0; i < 256; i++) lut[i] = Clamp(f(i));
            var o = new int[px.Length];
            for (int i = 0; i < px.Length; i++) { int c = px[i]; o[i] = (c & unchecked((int)0xFF000000)) | (lut[R(c)] << 16) | (lut[G(c)] << 8) | lut[B(c)]; }
            return o;
        }

        // Convolves each channel with the kw x kh kernel k (edge pixels repeated), divided by div, made absolute when asked.
        internal static int[] Convolve(THBImageEdit ie, int[] px, int w, int h, double[] k, int kw, int kh, double div, bool abs)
        {
            var o = new int[px.Length];
            ie.Rows(h, y =>
            {
                for (int x = 0; x < w; x++)
                {
                    double r = 0, g = 0, b = 0;
                    for (int j = 0; j < kh; j++)
                        for (int i = 0; i < kw; i++)
                        {
                            double f = k[j * kw + i];
                            if (f == 0) continue;
                            int c = px[Math.Min(h - 1, Math.Max(0, y + j - kh / 2)) * w + Math.Min(w - 1, Math.Max(0, x + i - kw / 2))];
                            r += f * R(c); g += f * G(c); b += f * B(c);
                        }
                    r /= div; g /= div; b /= div;
                    if (abs) { r = Math.Abs(r); g = Math.Abs(g); b = Math.Abs(b); }
                    o[y * w + x] = Rgb(A(px[y * w + x]), r, g, b);
                }
            });
            return o;
        }

        // Per channel rank filter over a kw x kh window: 0 = minimum, 1 = median, 2 = maximum.
        internal static int[] Rank(THBImageEdit ie, int[] px, int w, int h, int kw, int kh, int kind)
        {
            var o = new int[px.Length];
            ie.Rows(h, y =>
            {
                var rs = new int[kw * kh]; var gs = new int[kw * kh]; var bs = new int[kw * kh];
                for (int x = 0; x < w; x++)
                {
                    int n = 0;
                    for (int j = 0; j < kh; j++)
                        for (int i = 0; i < kw; i++, n++)
                        {
                            int c = px[Math.Min(h - 1, Math.Max(0, y + j - kh / 2)) * w + Math.Min(w - 1, Math.Max(0, x + i - kw / 2))];
                            rs[n] = R(c); gs[n] = G(c); bs[n] = B(c);
                        }
                    Array.Sort(rs); Array.Sort(gs); Array.Sort(bs);
                    int at = kind == 0 ? 0 : kind == 2 ? n - 1 : n / 2;
                    o[y * w + x] = Rgb(A(px[y * w + x]), rs[at], gs[at], bs[at]);
                }
            });
            return o;
        }

        // a moved towards b by t (0 gives a, 1 gives b, more goes beyond, clipped); a's alpha stays.
        internal static int Mix(int a, int b, double t) { return Rgb(A(a), R(a) + (R(b) - R(a)) * t, G(a) + (G(b) - G(a)) * t, B(a) + (B(b) - B(a)) * t); }

        // Mixes a filtered result into the original: power 100 gives the result, 0 the original.
        internal static int[] Blend(int[] orig, int[] res, double power) { return orig.Select((c, i) => Mix(c, res[i], power / 100.0)).ToArray(); }

        // The bitmap transformed by m onto a w x h canvas of the back colour: each pixel sampled from src
        // by mode (0 nearest, 1 bilinear, 2 bicubic, 3 supersampling over the pixel's footprint).
        internal static Bitmap Transform(Bitmap src, int w, int h, Matrix m, int mode, Color back)
        {
            int sw = src.Width, sh = src.Height, bk = back.ToArgb();
            var p = THBImageStandard.Argb(src);
            var inv = m.Clone();
            inv.Invert();
            var e = inv.Elements;
            int n = mode == 3 ? Math.Max(1, (int)Math.Ceiling(Math.Max(Math.Abs(e[0]) + Math.Abs(e[2]), Math.Abs(e[1]) + Math.Abs(e[3])))) : 1;
            var o = new int[w * h];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    double r = 0, g = 0, b = 0, a = 0;
                    for (int j = 0; j < n; j++)
                        for (int i = 0; i < n; i++)
                        {
                            double u = x + (i + 0.5) / n, v = y + (j + 0.5) / n;
                            int c = Sample(p, sw, sh, e[0] * u + e[2] * v + e[4] - 0.5, e[1] * u + e[3] * v + e[5] - 0.5, mode == 3 ? 1 : mode, bk);
                            a += A(c); r += R(c); g += G(c); b += B(c);
                        }
                    o[y * w + x] = Rgb(Clamp(a / (n * n)), r / (n * n), g / (n * n), b / (n * n));
                }
            return THBImageStandard.FromArgb(o, w, h, 32, null, src);
        }

        // The colour at (x, y) of a w x h picture (pixel centres at whole numbers); outside it the back colour.
        internal static int Sample(int[] p, int w, int h, double x, double y, int mode, int back)
        {
            if (x < -0.5 || y < -0.5 || x > w - 0.5 || y > h - 0.5) return back;
            Func<int, int, int> at = (xx, yy) => p[Math.Max(0, Math.Min(h - 1, yy)) * w + Math.Max(0, Math.Min(w - 1, xx))];
            if (mode == 0) return at((int)Math.Round(x), (int)Math.Round(y));
            int x0 = (int)Math.Floor(x), y0 = (int)Math.Floor(y);
            double fx = x - x0, fy = y - y0;
            if (mode == 1) return Px.Mix(Px.Mix(at(x0, y0), at(x0 + 1, y0), fx), Px.Mix(at(x0, y0 + 1), at(x0 + 1, y0 + 1), fx), fy);
            var s = new double[4];
            for (int j = -1; j <= 2; j++)
            {
                double wy = Cubic(j - fy);
                for (int i = -1; i <= 2; i++)
                {
                    double wgt = wy * Cubic(i - fx);
                    int c = at(x0 + i, y0 + j);
                    s[0] += wgt * A(c); s[1] += wgt * R(c); s[2] += wgt * G(c); s[3] += wgt * B(c);
                }
            }
            return Rgb(Clamp(s[0]), s[1], s[2], s[3]);
        }

        private static double Cubic(double t)
        {
            t = Math.Abs(t);
            return t <= 1 ? 1.5 * t * t * t - 2.5 * t * t + 1 : t < 2 ? -0.5 * t * t * t + 2.5 * t * t - 4 * t + 2 : 0;
        }

        internal static readonly double[] Box = { 1, 1, 1, 1, 1, 1, 1, 1, 1 };

        internal static int Grey(int c) { int l = THBImageStandard.Lum(c); return (c & unchecked((int)0xFF000000)) | (l << 16) | (l << 8) | l; }
    }

    public class THBImageEditFilter : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditFilter(THBImageEdit ie) { ie_ = ie; }

        private void Apply(Func<int[], int, int, int[]> f)
        {
            int w = ie_.Width, h = ie_.Height;
            ie_.SetArgb(f(ie_.Argb(), w, h), w, h);
        }

        // Unsharp masking: power percent of the difference to the 3x3 mean is added.
        public void Sharpen(double power)
        {
            Apply((p, w, h) => Px.Blend(p, Px.Convolve(ie_, p, w, h, new double[] { -1, -1, -1, -1, 17, -1, -1, -1, -1 }, 3, 3, 9, false), power));
        }

        // 3x3 mean; power percent of the way from the picture to the mean.
        public void Blur(double power) { Apply((p, w, h) => Px.Blend(p, Px.Convolve(ie_, p, w, h, Px.Box, 3, 3, 9, false), power)); }

        public void BlurMedian() { Apply((p, w, h) => Px.Rank(ie_, p, w, h, 3, 3, 1)); }

        // Sobel gradient magnitude of each channel, scaled by power percent.
        public void EdgeDetection(double power)
        {
            Apply((p, w, h) =>
            {
                var gx = Px.Convolve(ie_, p, w, h, new double[] { -1, 0, 1, -2, 0, 2, -1, 0, 1 }, 3, 3, 1, true);
                var gy = Px.Convolve(ie_, p, w, h, new double[] { -1, -2, -1, 0, 0, 0, 1, 2, 1 }, 3, 3, 1, true);
                var o = new int[p.Length];
                double s = power / 100.0;
                for (int i = 0; i < o.Length; i++)
                    o[i] = Px.Rgb(Px.A(p[i]), s * (Px.R(gx[i]) + Px.R(gy[i])), s * (Px.G(gx[i]) + Px.G(gy[i])), s * (Px.B(gx[i]) + Px.B(gy[i])));
                return o;
            });
        }

        // Smooths only the pixels on a contrast edge (brightness step over 32 to a neighbour).
        public void Antialias()
        {
            Apply((p, w, h) =>
            {
                var s = Px.Convolve(ie_, p, w, h, new double[] { 1, 2, 1, 2, 4, 2, 1, 2, 1 }, 3, 3, 16, false);
                var o = (int[])p.Clone();
                Func<int, int, int, bool> step = (i, x, y) => x >= 0 && y >= 0 && x < w && y < h && Math.Abs(THBImageStandard.Lum(p[y * w + x]) - THBImageStandard.Lum(p[i])) > 32;
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                        if (step(y * w + x, x + 1, y) || step(y * w + x, x - 1, y) || step(y * w + x, x, y + 1) || step(y * w + x, x, y - 1)) o[y * w + x] = s[y * w + x];
                return o;
            });
        }

        // Convolution with the user's width x height mask divided by divisor, mixed in at power percent; results clipped to 0..255 (absolute: |value| first).
        public void UserDefined(THBArrayLong mask, int divisor, int width, int height, double power, bool clip, bool absolute)
        {
            if (mask.Size < width * height) throw new ArgumentException("The mask needs " + width * height + " values.");
            if (divisor == 0) throw new ArgumentException("The divisor can't be 0.");
            var k = new double[width * height];
            for (int i = 0; i < k.Length; i++) k[i] = mask.GetAt(i);
            Apply((p, w, h) => Px.Blend(p, Px.Convolve(ie_, p, w, h, k, width, height, divisor, absolute), power));
        }
    }

    public class THBImageEditColor : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditColor(THBImageEdit ie) { ie_ = ie; }

        // Turns the hue by hue degrees and changes saturation and brightness by sat and bright percent.
        public void HSVAdjustment(int hue, int sat, int bright)
        {
            int w = ie_.Width, h = ie_.Height;
            var p = ie_.Argb();
            for (int i = 0; i < p.Length; i++)
            {
                var c = System.Drawing.Color.FromArgb(p[i]);
                double hh = c.GetHue() + hue, max = Math.Max(c.R, Math.Max(c.G, c.B)) / 255.0, min = Math.Min(c.R, Math.Min(c.G, c.B)) / 255.0;
                double v = Math.Max(0, Math.Min(1, max * (1 + bright / 100.0))), s = Math.Max(0, Math.Min(1, (max == 0 ? 0 : (max - min) / max) * (1 + sat / 100.0)));
                Func<int, double> f = n => { double k = (n + ((hh % 360) + 360) % 360 / 60) % 6; return 255 * (v - v * s * Math.Max(0, Math.Min(k, Math.Min(4 - k, 1)))); };
                p[i] = Px.Rgb(c.A, f(5), f(3), f(1));
            }
            ie_.SetArgb(p, w, h);
        }

        // Half the size in 8-bit grey, each pixel the mean of its 2x2 block.
        public void ScaleToGray()
        {
            int w = ie_.Width, h = ie_.Height, nw = Math.Max(1, w / 2), nh = Math.Max(1, h / 2);
            var m = new Matrix();
            m.Scale((float)nw / w, (float)nh / h);
            var o = Px.Transform(ie_.Bmp, nw, nh, m, 3, System.Drawing.Color.White);
            ie_.SetArgb(THBImageStandard.Argb(o), nw, nh, 8);
        }

        // 1 bit per pixel: brightness from 128 up is white.
        public void ConvertToBlackWhite() { ConvertToBPP(thbBitsPerPixel.BPP_1, thbDither.NO_DITHER, false); }

        public void Grayscale() { var p = ie_.Argb(); for (int i = 0; i < p.Length; i++) p[i] = Px.Grey(p[i]); ie_.SetArgb(p, ie_.Width, ie_.Height); }

        public void Grayscale8Bit() { ie_.SetArgb(ie_.Argb(), ie_.Width, ie_.Height, 8); }

        // Converts to 1, 8, 24 or 32 bits per pixel; 1 and 8 bits with the dither asked, 8 bits with an optimised palette or a fixed 6x7x6 one.
        public void ConvertToBPP(thbBitsPerPixel bpp, thbDither dither, bool optimizePalette)
        {
            int n = (int)bpp, w = ie_.Width, h = ie_.Height;
            var p = ie_.Argb();
            if (n >= 24) { ie_.SetArgb(p, w, h, n); return; }
            if (n != 1 && n != 8) throw new ArgumentException(n + " bits per pixel is not a depth the picture converts to.");
            var pal = n == 1 ? new[] { System.Drawing.Color.Black, System.Drawing.Color.White } : optimizePalette ? Popular(p) : Uniform();
            var err = new double[(w + 2) * 3 * 2];
            var idx = new byte[w * h];
            int[] bayer = { 0, 8, 2, 10, 12, 4, 14, 6, 3, 11, 1, 9, 15, 7, 13, 5 };
            var cache = new System.Collections.Generic.Dictionary<int, byte>();
            for (int y = 0; y < h; y++)
            {
                int cur = (y & 1) * (w + 2) * 3, nxt = ((y + 1) & 1) * (w + 2) * 3;
                Array.Clear(err, nxt, (w + 2) * 3);
                for (int x = 0; x < w; x++)
                {
                    int c = p[y * w + x];
                    double r = Px.R(c), g = Px.G(c), b = Px.B(c);
                    if (n == 1) { r = g = b = THBImageStandard.Lum(c); }
                    if (dither == thbDither.ORDERED_DITHER)
                    {
                        double d = (bayer[(y & 3) * 4 + (x & 3)] / 16.0 - 0.5) * (n == 1 ? 255 : 48);
                        r += d; g += d; b += d;
                    }
                    else if (dither == thbDither.FLOYDSTEINBERG_DITHER)
                    {
                        r += err[cur + (x + 1) * 3]; g += err[cur + (x + 1) * 3 + 1]; b += err[cur + (x + 1) * 3 + 2];
                    }
                    int q = Px.Rgb(255, r, g, b);
                    byte k;
                    if (n == 1) k = (byte)(Px.R(q) >= 128 ? 1 : 0);
                    else if (!cache.TryGetValue(q, out k)) cache[q] = k = THBImageStandard.Nearest(pal, q);
                    idx[y * w + x] = k;
                    if (dither == thbDither.FLOYDSTEINBERG_DITHER)
                    {
                        double[] e = { r - pal[k].R, g - pal[k].G, b - pal[k].B };
                        for (int ch = 0; ch < 3; ch++)
                        {
                            err[cur + (x + 2) * 3 + ch] += e[ch] * 7 / 16;
                            err[nxt + x * 3 + ch] += e[ch] * 3 / 16;
                            err[nxt + (x + 1) * 3 + ch] += e[ch] * 5 / 16;
                            err[nxt + (x + 2) * 3 + ch] += e[ch] / 16;
                        }
                    }
                }
            }
            var old = ie_.Bmp;
            var bmp = THBImageStandard.FromIndices(idx, w, h, n, pal);
            bmp.SetResolution((float)THBImageEdit.Dpi(old.HorizontalResolution), (float)THBImageEdit.Dpi(old.VerticalResolution));
            ie_.Bitmap = bmp;
        }

        private static System.Drawing.Color[] Uniform()
        {
            var pal = new System.Drawing.Color[256];
            int i = 0;
            for (int r = 0; r < 6; r++) for (int g = 0; g < 7; g++) for (int b = 0; b < 6; b++) pal[i++] = System.Drawing.Color.FromArgb(r * 51, g * 255 / 6, b * 51);
            while (i < 256) pal[i++] = System.Drawing.Color.Black;
            return pal;
        }

        // The 256 most frequent colours at 5 bits per channel.
        private static System.Drawing.Color[] Popular(int[] p)
        {
            var count = new int[32768];
            foreach (int c in p) count[((Px.R(c) >> 3) << 10) | ((Px.G(c) >> 3) << 5) | (Px.B(c) >> 3)]++;
            var pal = Enumerable.Range(0, 32768).OrderByDescending(k => count[k]).Take(256)
                .Select(k => System.Drawing.Color.FromArgb((k >> 10) * 255 / 31, ((k >> 5) & 31) * 255 / 31, (k & 31) * 255 / 31)).ToArray();
            return pal;
        }

        // Pixels whose channels all lie within tolerance of oldColor (THB colours) become newColor.
        public void ReplaceColor(int oldColor, int newColor, int tolerance, bool useAlpha, int reserved)
        {
            var o = THBImageStandard.FromTHBColor(oldColor);
            int nc = THBImageStandard.FromTHBColor(newColor).ToArgb() & 0xFFFFFF;
            var p = ie_.Argb();
            for (int i = 0; i < p.Length; i++)
            {
                int c = p[i];
                if (Math.Abs(Px.R(c) - o.R) <= tolerance && Math.Abs(Px.G(c) - o.G) <= tolerance && Math.Abs(Px.B(c) - o.B) <= tolerance)
                    p[i] = (c & unchecked((int)0xFF000000)) | nc;
            }
            ie_.SetArgb(p, ie_.Width, ie_.Height);
        }
    }

    public class THBImageEditImageProcessing : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditImageProcessing(THBImageEdit ie) { ie_ = ie; }

        public void Invert() { ie_.SetArgb(Px.Map(ie_.Argb(), v => 255 - v), ie_.Width, ie_.Height); }

        // Scales to width x height; quality picks bicubic over nearest neighbour.
        public void Resize(int width, int height, bool quality)
        {
            if (width <= 0 || height <= 0) throw new ArgumentException("The new size must be at least 1x1 pixel.");
            var src = ie_.Bmp;
            var m = new Matrix();
            m.Scale((float)width / src.Width, (float)height / src.Height);
            Replace(Px.Transform(src, width, height, m, quality ? 2 : 0, System.Drawing.Color.White));
        }

        internal void Replace(Bitmap b) { ie_.SetArgb(THBImageStandard.Argb(b), b.Width, b.Height); b.Dispose(); }

        // brightness and contrast in percent (-100..100).
        public void BrightnessAndContrast(double brightness, double contrast)
        {
            double f = 1 + contrast / 100.0, add = brightness * 2.55;
            ie_.SetArgb(Px.Map(ie_.Argb(), v => Px.Clamp((v - 128) * f + 128 + add)), ie_.Width, ie_.Height);
        }

        // Keeps the pixels from (left, top) up to, not including, (right, bottom).
        public void Crop(int left, int top, int right, int bottom)
        {
            var b = ie_.Bmp;
            var r = Rectangle.FromLTRB(Math.Max(0, left), Math.Max(0, top), Math.Min(b.Width, right), Math.Min(b.Height, bottom));
            if (r.Width <= 0 || r.Height <= 0) throw new ArgumentException("The crop rectangle lies outside the picture.");
            var p = ie_.Argb();
            var o = new int[r.Width * r.Height];
            for (int y = 0; y < r.Height; y++) Array.Copy(p, (r.Top + y) * b.Width + r.Left, o, y * r.Width, r.Width);
            ie_.SetArgb(o, r.Width, r.Height);
        }

        public void MirrorHorizontal() { Flip(RotateFlipType.RotateNoneFlipX); }
        public void MirrorVertical() { Flip(RotateFlipType.RotateNoneFlipY); }

        internal void Flip(RotateFlipType t)
        {
            var b = THBImageStandard.Copy(ie_.Bmp);
            b.RotateFlip(t);
            ie_.Bitmap = b;
        }

        // Turns the picture clockwise by degrees; the canvas grows to hold it, corners filled white.
        public void Rotate(double degrees)
        {
            double d = ((degrees % 360) + 360) % 360;
            if (d == 90) { Flip(RotateFlipType.Rotate90FlipNone); return; }
            if (d == 180) { Flip(RotateFlipType.Rotate180FlipNone); return; }
            if (d == 270) { Flip(RotateFlipType.Rotate270FlipNone); return; }
            if (d == 0) return;
            var src = ie_.Bmp;
            Replace(Rotated(src, degrees, 1));
        }

        internal static Bitmap Rotated(Bitmap src, double degrees, int mode)
        {
            double a = degrees * Math.PI / 180, cos = Math.Abs(Math.Cos(a)), sin = Math.Abs(Math.Sin(a));
            int w = (int)Math.Ceiling(src.Width * cos + src.Height * sin - 1e-6), h = (int)Math.Ceiling(src.Width * sin + src.Height * cos - 1e-6);
            var m = new Matrix();
            m.Translate(w / 2f, h / 2f);
            m.Rotate((float)degrees);
            m.Translate(-src.Width / 2f, -src.Height / 2f);
            return Px.Transform(src, w, h, m, mode, System.Drawing.Color.White);
        }

        // Stretches the brightness range to 0..255 for all channels alike, leaving out the darkest low and brightest high per mille.
        public void AutoContrast(int low, int high)
        {
            var p = ie_.Argb();
            var hist = new int[256];
            foreach (int c in p) hist[THBImageStandard.Lum(c)]++;
            int lo, hi; Range(hist, p.Length, low, high, out lo, out hi);
            ie_.SetArgb(Px.Map(p, v => Stretch(v, lo, hi)), ie_.Width, ie_.Height);
        }

        // Stretches each channel on its own to 0..255, leaving out the darkest low and brightest high per mille.
        public void AutoLevels(int low, int high)
        {
            var p = ie_.Argb();
            var lo = new int[3]; var hi = new int[3];
            for (int ch = 0; ch < 3; ch++)
            {
                var hist = new int[256];
                foreach (int c in p) hist[(c >> (16 - ch * 8)) & 255]++;
                Range(hist, p.Length, low, high, out lo[ch], out hi[ch]);
            }
            for (int i = 0; i < p.Length; i++)
            {
                int c = p[i];
                p[i] = Px.Rgb(Px.A(c), Stretch(Px.R(c), lo[0], hi[0]), Stretch(Px.G(c), lo[1], hi[1]), Stretch(Px.B(c), lo[2], hi[2]));
            }
            ie_.SetArgb(p, ie_.Width, ie_.Height);
        }

        private static void Range(int[] hist, int total, int low, int high, out int lo, out int hi)
        {
            long sum = 0; lo = 0; hi = 255;
            for (int i = 0; i < 256; i++) { sum += hist[i]; if (sum * 1000 > (long)total * low) { lo = i; break; } }
            sum = 0;
            for (int i = 255; i >= 0; i--) { sum += hist[i]; if (sum * 1000 > (long)total * high) { hi = i; break; } }
        }

        private static int Stretch(int v, int lo, int hi) { return hi <= lo ? v : Px.Clamp((v - lo) * 255.0 / (hi - lo)); }
    }

    public class THBImageEditPalette : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditPalette(THBImageEdit ie) { ie_ = ie; }

        private void Change(Func<int, System.Drawing.Color, System.Drawing.Color> f)
        {
            var b = ie_.Bmp;
            if ((b.PixelFormat & PixelFormat.Indexed) == 0) throw new InvalidOperationException("The picture has no palette: it has " + THBImageStandard.Bpp(b) + " bits per pixel.");
            var p = b.Palette;
            for (int i = 0; i < p.Entries.Length; i++) p.Entries[i] = f(i, p.Entries[i]);
            b.Palette = p;
        }

        public void Invert() { Change((i, c) => System.Drawing.Color.FromArgb(c.A, 255 - c.R, 255 - c.G, 255 - c.B)); }

        // Entry i becomes grey level i (or, at 1 bit, black then white).
        public void ToGrayscale()
        {
            int n = ie_.Bmp.Palette.Entries.Length;
            Change((i, c) => { int v = n <= 1 ? 0 : i * 255 / (n - 1); return System.Drawing.Color.FromArgb(v, v, v); });
        }

        // Entry 0 black, entry 1 white (the rest of an 8-bit palette unchanged).
        public void ToBlackWhite() { Change((i, c) => i == 0 ? System.Drawing.Color.Black : i == 1 ? System.Drawing.Color.White : c); }

        public bool IsLightColFirstAndDarkColSecond
        {
            get
            {
                var e = ie_.Bmp.Palette.Entries;
                if (e.Length < 2) throw new InvalidOperationException("The picture has no palette.");
                return THBImageStandard.Lum(e[0].ToArgb()) > THBImageStandard.Lum(e[1].ToArgb());
            }
        }
    }

    public class THBImageEditMask : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditMask(THBImageEdit ie) { ie_ = ie; }

        // The 8-bit mask: 255 where the picture shows, 0 where it is transparent; dropped when the picture is replaced.
        public THBImageEdit Mask1 { get; internal set; }
        public bool HasMask1 { get { return Mask1 != null; } }

        // Makes Mask1 from the pixels of the given THB colour (transparent) and all others (opaque).
        public void CreateMaskFromTransparentColor(int color)
        {
            int key = THBImageStandard.FromTHBColor(color).ToArgb() & 0xFFFFFF;
            var p = ie_.Argb();
            for (int i = 0; i < p.Length; i++) p[i] = (p[i] & 0xFFFFFF) == key ? unchecked((int)0xFF000000) : -1;
            var m = new THBImageEdit();
            m.Bitmap = THBImageStandard.FromArgb(p, ie_.Width, ie_.Height, 8, null, ie_.Bmp);
            Mask1 = m;
        }
    }

    public class THBImageEditShadow : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditShadow(THBImageEdit ie) { ie_ = ie; }

        // Direction the shadow falls in, degrees counter-clockwise from the right.
        public int Angle { get; set; } = 45;
        // How far the shadow falls, in percent of a tenth of the picture's smaller side.
        public int Distance { get; set; } = 100;
        // Softness of the shadow's edge, in pixels of blur.
        public int Size { get; set; } = 5;
        // The 8-bit mask of the object casting the shadow (255 = object).
        public THBImageEdit Mask { get; set; }

        // The picture on a white canvas grown by the offset, with a soft grey shadow of the mask behind it.
        public THBImageEdit Result
        {
            get
            {
                if (Mask == null) throw new InvalidOperationException("The shadow needs a mask.");
                int w = ie_.Width, h = ie_.Height;
                if (Mask.Width != w || Mask.Height != h) throw new ArgumentException("The mask must have the picture's size.");
                double dist = Distance / 100.0 * Math.Min(w, h) / 10.0, a = Angle * Math.PI / 180;
                int dx = (int)Math.Round(dist * Math.Cos(a)), dy = (int)Math.Round(-dist * Math.Sin(a));
                int nw = w + Math.Abs(dx), nh = h + Math.Abs(dy), ox = dx < 0 ? -dx : 0, oy = dy < 0 ? -dy : 0;
                int[] m = Mask.Argb(), p = ie_.Argb(), o = new int[nw * nh];
                for (int i = 0; i < o.Length; i++) o[i] = -1;
                for (int y = 0; y < h; y++) for (int x = 0; x < w; x++) o[(y + oy + dy) * nw + x + ox + dx] = Px.Rgb(255, 255 - (m[y * w + x] & 255) * 0.6, 0, 0);
                for (int r = 0; r < Math.Max(0, Size); r++) o = Px.Convolve(ie_, o, nw, nh, Px.Box, 3, 3, 9, false);
                for (int i = 0; i < o.Length; i++) o[i] = Px.Rgb(255, Px.R(o[i]), Px.R(o[i]), Px.R(o[i]));
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                    {
                        int i = (y + oy) * nw + x + ox;
                        o[i] = Px.Mix(o[i], p[y * w + x], (m[y * w + x] & 255) / 255.0) | unchecked((int)0xFF000000);
                    }
                var res = new THBImageEdit();
                res.Bitmap = THBImageStandard.FromArgb(o, nw, nh, 24, null, ie_.Bmp);
                return res;
            }
        }
    }
}
