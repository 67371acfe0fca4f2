// Stand-in for the THB imaging component: AdvancedImgProc, the image processing library part of
// THBImageEdit; every operation works on the pixels in managed code.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace THB
{
    public class THBAdvancedImgProc : THBObject
    {
        internal readonly THBImageEdit Ie;
        internal THBAdvancedImgProc(THBImageEdit ie)
        {
            Ie = ie;
            Logic = new THBAipLogic(this); Arithmetic = new THBAipArithmetic(this); Transformation = new THBAipTransformation(this);
            Color = new THBAipColor(this); Filter = new THBAipFilter(this); Thresholding = new THBAipThresholding(this); ImageProcessing = new THBAipImageProcessing(this);
        }

        public THBAipLogic Logic { get; }
        public THBAipArithmetic Arithmetic { get; }
        public THBAipTransformation Transformation { get; }
        public THBAipColor Color { get; }
        public THBAipFilter Filter { get; }
        public THBAipThresholding Thresholding { get; }
        public THBAipImageProcessing ImageProcessing { get; }

        public string ProcessorDetected { get { return (Environment.Is64BitProcess ? "64-bit" : "32-bit") + " processor, " + Environment.ProcessorCount + " cores"; } }
        public string ProcessorCodeUsed { get { return "portable managed code (no processor specific paths)"; } }

        internal void Combine(THBImageEdit a, THBImageEdit b, Func<int, int, int> f)
        {
            int w = Math.Min(a.Width, b.Width), h = Math.Min(a.Height, b.Height), aw = a.Width, bw = b.Width;
            int[] pa = a.Argb(), pb = b.Argb(), o = new int[w * h];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    int c = pa[y * aw + x], d = pb[y * bw + x];
                    o[y * w + x] = Px.Rgb(Px.A(c), f(Px.R(c), Px.R(d)), f(Px.G(c), Px.G(d)), f(Px.B(c), Px.B(d)));
                }
            Ie.SetArgb(o, w, h, Math.Max(24, THBImageStandard.Bpp(a.Bmp)));
        }

        // The sampling of Px.Transform for an interpolation: nearest, bilinear (normal, linear), bicubic, supersampling.
        internal static int Mode(thbInterpolation i)
        {
            switch (i)
            {
                case thbInterpolation.thbIntNearestNeighbour: return 0;
                case thbInterpolation.thbIntCubic: return 2;
                case thbInterpolation.thbIntSuperSampling: return 3;
                default: return 1;
            }
        }
    }

    public class THBAipLogic : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipLogic(THBAdvancedImgProc a) { a_ = a; }

        public void Invert() { a_.Ie.ImageProcessing.Invert(); }
        public void AndIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => x & y); }
        public void OrIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => x | y); }
        public void XorIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => x ^ y); }

        // Multiplies the red, green and blue channels by the factors; wrap lets results run over 255 modulo 256 instead of clipping.
        public void Scale(double red, double green, double blue, bool wrap)
        {
            var p = a_.Ie.Argb();
            Func<double, int> f = v => wrap ? ((int)Math.Round(v)) & 255 : Px.Clamp(v);
            for (int i = 0; i < p.Length; i++) { int c = p[i]; p[i] = Px.Rgb(Px.A(c), f(Px.R(c) * red), f(Px.G(c) * green), f(Px.B(c) * blue)); }
            a_.Ie.SetArgb(p, a_.Ie.Width, a_.Ie.Height);
        }
    }

    public class THBAipArithmetic : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipArithmetic(THBAdvancedImgProc a) { a_ = a; }

        public void AddIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => Math.Min(255, x + y)); }
        public void SubtractIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => Math.Max(0, x - y)); }
        public void MultiplyIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => (x * y + 127) / 255); }
        // x * 255 / y, clipped; a zero divisor gives 255 (0 for 0 / 0).
        public void DivideIE(THBImageEdit other) { a_.Combine(a_.Ie, other, (x, y) => y == 0 ? (x == 0 ? 0 : 255) : Math.Min(255, x * 255 / y)); }
        // This picture becomes |a - b|.
        public void DifferenceIE(THBImageEdit a, THBImageEdit b) { a_.Combine(a, b, (x, y) => Math.Abs(x - y)); }
    }

    public class THBAipTransformation : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipTransformation(THBAdvancedImgProc a) { a_ = a; }

        private void Set(THBImageEdit src, Bitmap b) { a_.Ie.SetArgb(THBImageStandard.Argb(b), b.Width, b.Height, Math.Max(24, THBImageStandard.Bpp(src.Bmp))); b.Dispose(); }

        public void ResizeIE(THBImageEdit src, int width, int height, thbInterpolation mode)
        {
            if (width <= 0 || height <= 0) throw new ArgumentException("The new size must be at least 1x1 pixel.");
            var m = new Matrix();
            m.Scale((float)width / src.Width, (float)height / src.Height);
            Set(src, Px.Transform(src.Bmp, width, height, m, THBAdvancedImgProc.Mode(mode), System.Drawing.Color.White));
        }

        public void MirrorHorizontal() { a_.Ie.ImageProcessing.MirrorHorizontal(); }
        public void MirrorVertical() { a_.Ie.ImageProcessing.MirrorVertical(); }

        // This picture becomes src turned by angle degrees (clockwise) on a canvas that holds all of it.
        public void RotateIE(THBImageEdit src, double angle, thbInterpolation mode)
        {
            Set(src, THBImageEditImageProcessing.Rotated(src.Bmp, angle, THBAdvancedImgProc.Mode(mode)));
        }

        // This picture becomes src sheared: x' = x + shearX * y, y' = y + shearY * x.
        public void ShearIE(THBImageEdit src, double shearX, double shearY, thbInterpolation mode)
        {
            int w = src.Width, h = src.Height;
            var m = new Matrix(1, (float)shearY, (float)shearX, 1, (float)Math.Max(0, -shearX * h), (float)Math.Max(0, -shearY * w));
            Set(src, Px.Transform(src.Bmp, (int)Math.Ceiling(w + Math.Abs(shearX) * h), (int)Math.Ceiling(h + Math.Abs(shearY) * w), m, THBAdvancedImgProc.Mode(mode), System.Drawing.Color.White));
        }

        // This picture becomes src mapped through the 3x3 perspective matrix (row by row: (x, y, 1) * M); pixels outside src are white.
        public void WarpPerspectiveIE(THBImageEdit src, THBArrayDouble matrix, thbInterpolation mode)
        {
            if (matrix.Size < 9) throw new ArgumentException("The perspective matrix needs 9 values.");
            var m = new double[9];
            for (int i = 0; i < 9; i++) m[i] = matrix.GetAt(i);
            var inv = Invert3(m);
            int w = src.Width, h = src.Height;
            var p = src.Argb();
            var o = new int[w * h];
            int sm = Math.Min(2, THBAdvancedImgProc.Mode(mode));
            a_.Ie.Rows(h, y =>
            {
                for (int x = 0; x < w; x++)
                {
                    double u = x + 0.5, v = y + 0.5, d = u * inv[2] + v * inv[5] + inv[8];
                    double sx = (u * inv[0] + v * inv[3] + inv[6]) / d - 0.5, sy = (u * inv[1] + v * inv[4] + inv[7]) / d - 0.5;
                    o[y * w + x] = Px.Sample(p, w, h, sx, sy, sm, -1);
                }
            });
            a_.Ie.SetArgb(o, w, h, Math.Max(24, THBImageStandard.Bpp(src.Bmp)));
        }

        private static double[] Invert3(double[] m)
        {
            double a = m[0], b = m[1], c = m[2], d = m[3], e = m[4], f = m[5], g = m[6], h = m[7], i = m[8];
            double det = a * (e * i - f * h) - b * (d * i - f * g) + c * (d * h - e * g);
            if (Math.Abs(det) < 1e-12) throw new ArgumentException("The perspective matrix can't be inverted.");
            return new[] { (e * i - f * h) / det, (c * h - b * i) / det, (b * f - c * e) / det, (f * g - d * i) / det, (a * i - c * g) / det,
                (c * d - a * f) / det, (d * h - e * g) / det, (b * g - a * h) / det, (a * e - b * d) / det };
        }
    }

    public class THBAipColor : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipColor(THBAdvancedImgProc a) { a_ = a; }

        // This picture becomes src at 1 bit: brightness from threshold up is white; threshold 0 takes Otsu's threshold of src's histogram.
        public void ConvertTo1BitIE(THBImageEdit src, int threshold)
        {
            var p = src.Argb();
            if (threshold <= 0) threshold = Otsu(p);
            var idx = new byte[p.Length];
            for (int i = 0; i < p.Length; i++) idx[i] = (byte)(THBImageStandard.Lum(p[i]) >= threshold ? 1 : 0);
            var b = THBImageStandard.FromIndices(idx, src.Width, src.Height, 1, new[] { System.Drawing.Color.Black, System.Drawing.Color.White });
            b.SetResolution((float)THBImageEdit.Dpi(src.Bmp.HorizontalResolution), (float)THBImageEdit.Dpi(src.Bmp.VerticalResolution));
            a_.Ie.Bitmap = b;
        }

        private static int Otsu(int[] p)
        {
            var hist = new double[256];
            foreach (int c in p) hist[THBImageStandard.Lum(c)]++;
            double total = p.Length, sum = 0, sumB = 0, wB = 0, best = -1; int t = 128;
            for (int i = 0; i < 256; i++) sum += i * hist[i];
            for (int i = 0; i < 256; i++)
            {
                wB += hist[i]; if (wB == 0) continue;
                double wF = total - wB; if (wF == 0) break;
                sumB += i * hist[i];
                double mB = sumB / wB, mF = (sum - sumB) / wF, between = wB * wF * (mB - mF) * (mB - mF);
                if (between > best) { best = between; t = i + 1; }
            }
            return t;
        }

        public void Grayscale8BitIE(THBImageEdit src) { a_.Ie.SetArgb(src.Argb(), src.Width, src.Height, 8); }

        public void GrayscaleIE(THBImageEdit src)
        {
            var p = src.Argb();
            for (int i = 0; i < p.Length; i++) p[i] = Px.Grey(p[i]);
            a_.Ie.SetArgb(p, src.Width, src.Height, 24);
        }
    }

    public class THBAipFilter : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipFilter(THBAdvancedImgProc a) { a_ = a; }

        private static readonly Dictionary<string, double[]> Kernels = new Dictionary<string, double[]>
        {
            { "PrewittHorz", new double[] { 1, 1, 1, 0, 0, 0, -1, -1, -1 } }, { "PrewittVert", new double[] { -1, 0, 1, -1, 0, 1, -1, 0, 1 } },
            { "SobelHorz", new double[] { 1, 2, 1, 0, 0, 0, -1, -2, -1 } }, { "SobelVert", new double[] { -1, 0, 1, -2, 0, 2, -1, 0, 1 } },
            { "RobertsHorz", new double[] { 0, 0, 0, 0, 1, 0, 0, 0, -1 } }, { "RobertsVert", new double[] { 0, 0, 0, 0, 0, 1, 0, -1, 0 } },
            { "Laplace3x3", new double[] { 2, 0, 2, 0, -8, 0, 2, 0, 2 } },
            { "Laplace5x5", new double[] { -1, -3, -4, -3, -1, -3, 0, 6, 0, -3, -4, 6, 20, 6, -4, -3, 0, 6, 0, -3, -1, -3, -4, -3, -1 } },
            { "Gauss3x3", new double[] { 1, 2, 1, 2, 4, 2, 1, 2, 1 } },
            { "Gauss5x5", new double[] { 2, 7, 12, 7, 2, 7, 31, 52, 31, 7, 12, 52, 127, 52, 12, 7, 31, 52, 31, 7, 2, 7, 12, 7, 2 } },
        };

        // This picture becomes src run through the filter: the name gives the operation and the window (e.g. Median5x5, MedianHoriz3x1).
        public void FilterIE(thbFilterFunctions filter, THBImageEdit src)
        {
            var ie = a_.Ie;
            int w = src.Width, h = src.Height;
            var p = src.Argb();
            string name = filter.ToString().Substring(6);
            var size = System.Text.RegularExpressions.Regex.Match(name, @"(\d)x(\d)");
            int kw = size.Success ? size.Groups[1].Value[0] - '0' : 3, kh = size.Success ? size.Groups[2].Value[0] - '0' : 3, n = kw * kh;
            var k = new double[n];
            for (int i = 0; i < n; i++) k[i] = name.StartsWith("Sharpen") || name.StartsWith("Hipass") ? (i == n / 2 ? n - 1 : -1) : 1;
            double[] kk;
            int[] o;
            if (name.StartsWith("Minimum")) o = Px.Rank(ie, p, w, h, kw, kh, 0);
            else if (name.StartsWith("Maximum")) o = Px.Rank(ie, p, w, h, kw, kh, 2);
            else if (name.StartsWith("Median")) o = Px.Rank(ie, p, w, h, kw, kh, 1);
            else if (name.StartsWith("Blur") || name.StartsWith("Lowpass")) o = Px.Convolve(ie, p, w, h, k, kw, kh, n, false);
            else if (name == "Sharpen") { k[4] = 16; o = Px.Convolve(ie, p, w, h, k, 3, 3, 8, false); }
            else if (name.StartsWith("Hipass")) o = Px.Convolve(ie, p, w, h, k, kw, kh, 1, false);
            else if (Kernels.TryGetValue(name, out kk))
            {
                kw = kh = kk.Length == 25 ? 5 : 3;
                double sum = 0;
                foreach (double v in kk) sum += v;
                o = Px.Convolve(ie, p, w, h, kk, kw, kh, sum > 0 ? sum : 1, sum <= 0);
            }
            else throw Paths.Missing("THBAipFilter.FilterIE(" + filter + ")");
            ie.SetArgb(o, w, h, Math.Max(24, THBImageStandard.Bpp(src.Bmp)));
        }
    }

    public class THBAipThresholding : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipThresholding(THBAdvancedImgProc a) { a_ = a; }

        // Channel values below lessThan become lessValue, above greaterThan greaterValue.
        public void LessThanValGreaterThanVal(int lessThan, int lessValue, int greaterThan, int greaterValue)
        {
            a_.Ie.SetArgb(Px.Map(a_.Ie.Argb(), v => v < lessThan ? lessValue : v > greaterThan ? greaterValue : v), a_.Ie.Width, a_.Ie.Height);
        }
    }

    public class THBAipImageProcessing : THBObject
    {
        private readonly THBAdvancedImgProc a_;
        internal THBAipImageProcessing(THBAdvancedImgProc a) { a_ = a; }
        private THBImageEdit Ie { get { return a_.Ie; } }

        public void Dilate() { Ie.SetArgb(Px.Rank(Ie, Ie.Argb(), Ie.Width, Ie.Height, 3, 3, 2), Ie.Width, Ie.Height); }
        public void Erode() { Ie.SetArgb(Px.Rank(Ie, Ie.Argb(), Ie.Width, Ie.Height, 3, 3, 0), Ie.Width, Ie.Height); }

        public void Fill(int argb)
        {
            var p = new int[Ie.Width * Ie.Height];
            for (int i = 0; i < p.Length; i++) p[i] = argb;
            Ie.SetArgb(p, Ie.Width, Ie.Height);
        }

        public void CopyIE(THBImageEdit src) { Ie.SetFrom(src); }

        // Copies src's pixels where the mask picture (of the given AdvancedImgProc) is not black, over the common area.
        public void CopyWithMaskIE(THBImageEdit src, THBAdvancedImgProc mask)
        {
            var m = mask.Ie;
            int w = Ie.Width, h = Ie.Height, sw = src.Width, mw = m.Width;
            int[] d = Ie.Argb(), s = src.Argb(), mp = m.Argb();
            for (int y = 0; y < Math.Min(h, Math.Min(src.Height, m.Height)); y++)
                for (int x = 0; x < Math.Min(w, Math.Min(sw, mw)); x++)
                    if (THBImageStandard.Lum(mp[y * mw + x]) != 0) d[y * w + x] = s[y * sw + x];
            Ie.SetArgb(d, w, h, Math.Max(THBImageStandard.Bpp(Ie.Bmp), THBImageStandard.Bpp(src.Bmp)));
        }

        public void CropIE(THBImageEdit src, int x, int y, int width, int height)
        {
            var c = src.Copy();
            c.ImageProcessing.Crop(x, y, x + width, y + height);
            Ie.SetFrom(c);
        }

        // Fills the region of pixels connected to (x, y) whose brightness lies within low below to high above the seed with grey level value.
        public void FloodFill(int x, int y, int value, int low, int high, bool eightConnected)
        {
            int w = Ie.Width, h = Ie.Height;
            if (x < 0 || y < 0 || x >= w || y >= h) throw new ArgumentException("The seed point lies outside the picture.");
            var p = Ie.Argb();
            var l = new int[p.Length];
            for (int i = 0; i < p.Length; i++) l[i] = THBImageStandard.Lum(p[i]);
            int seed = l[y * w + x], fill = Px.Rgb(255, value, value, value);
            var done = new bool[p.Length];
            var stack = new Stack<int>();
            stack.Push(y * w + x); done[y * w + x] = true;
            while (stack.Count > 0)
            {
                int i = stack.Pop(), cx = i % w, cy = i / w;
                p[i] = fill;
                for (int dy = -1; dy <= 1; dy++)
                    for (int dx = -1; dx <= 1; dx++)
                    {
                        if ((dx == 0 && dy == 0) || (!eightConnected && dx != 0 && dy != 0)) continue;
                        int nx = cx + dx, ny = cy + dy, n = ny * w + nx;
                        if (nx < 0 || ny < 0 || nx >= w || ny >= h || done[n] || l[n] < seed - low || l[n] > seed + high) continue;
                        done[n] = true; stack.Push(n);
                    }
            }
            Ie.SetArgb(p, w, h);
        }

        // This picture becomes src with each channel mapped through its table: levels[i] goes to values[i], in between linearly (thbIntLinear) or to the lower entry.
        public void LookUpTableIE(THBImageEdit src, THBArrayLong levelsR, THBArrayLong valuesR, THBArrayLong levelsG, THBArrayLong valuesG,
            THBArrayLong levelsB, THBArrayLong valuesB, thbInterpolation mode)
        {
            int[] r = Table(levelsR, valuesR, mode), g = Table(levelsG, valuesG, mode), b = Table(levelsB, valuesB, mode);
            var p = src.Argb();
            for (int i = 0; i < p.Length; i++) { int c = p[i]; p[i] = Px.Rgb(Px.A(c), r[Px.R(c)], g[Px.G(c)], b[Px.B(c)]); }
            Ie.SetArgb(p, src.Width, src.Height, Math.Max(24, THBImageStandard.Bpp(src.Bmp)));
        }

        private static int[] Table(THBArrayLong levels, THBArrayLong values, thbInterpolation mode)
        {
            int n = Math.Min(levels.Size, values.Size);
            if (n < 2) throw new ArgumentException("A look-up table needs at least two entries.");
            var t = new int[256];
            for (int v = 0; v < 256; v++)
            {
                int k = 0;
                while (k < n - 2 && levels.GetAt(k + 1) <= v) k++;
                double l0 = levels.GetAt(k), l1 = levels.GetAt(k + 1), f = l1 == l0 ? 0 : (v - l0) / (l1 - l0);
                if (mode != thbInterpolation.thbIntLinear) f = f >= 1 ? 1 : 0;
                t[v] = Px.Clamp(values.GetAt(k) + (values.GetAt(k + 1) - values.GetAt(k)) * Math.Max(0, Math.Min(1, f)));
            }
            return t;
        }

        // This picture becomes src with right and bottom borders repeating its edge pixels.
        public void CopyWithReplicateBorderIE(THBImageEdit src, int addRight, int addBottom) { Border(src, addRight, addBottom, null); }

        // This picture becomes src with right and bottom borders of grey level value.
        public void CopyWithConstBorderIE(THBImageEdit src, int addRight, int addBottom, int value) { Border(src, addRight, addBottom, Px.Rgb(255, value, value, value)); }

        private void Border(THBImageEdit src, int addRight, int addBottom, int? value)
        {
            if (addRight < 0 || addBottom < 0) throw new ArgumentException("Borders can't be negative.");
            int sw = src.Width, sh = src.Height, w = sw + addRight, h = sh + addBottom;
            var s = src.Argb();
            var o = new int[w * h];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                    o[y * w + x] = x < sw && y < sh ? s[y * sw + x] : value ?? s[Math.Min(y, sh - 1) * sw + Math.Min(x, sw - 1)];
            Ie.SetArgb(o, w, h, Math.Max(24, THBImageStandard.Bpp(src.Bmp)));
        }
    }
}
