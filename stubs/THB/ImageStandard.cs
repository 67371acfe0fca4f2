// Stand-in for the THB imaging component: the picture (THBImageStandard) with loading, saving,
// pixel access, drawing onto device contexts and its view layer.
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace THB
{
    public partial class THBImageStandard : THBObject
    {
        private int frameIndex_;

        internal Bitmap Bitmap { get; set; }
        public thbDrawMode DrawMode { get; set; }
        public thbPosition PositionPic { get; set; }
        public thbStretch StretchPic { get; set; }
        public bool KeepAspect { get; set; }
        // When on, drawing fills the target rectangle with BackColor first and overlays leave BackColor out.
        public bool BackColorOn { get; set; } = true;
        internal Color BackColor = Color.White;
        internal int TimeToLoad;

        // Size and depth of the pixels last handed out by ImageMemoryDetach.
        internal Size DetachedSize;
        internal int DetachedBpp;

        public int Width { get { return Bitmap != null ? Bitmap.Width : DetachedSize.Width; } }
        public int Height { get { return Bitmap != null ? Bitmap.Height : DetachedSize.Height; } }

        internal Bitmap Bmp
        {
            get
            {
                if (Bitmap == null) throw new InvalidOperationException("The picture is empty: load or create one first.");
                return Bitmap;
            }
        }

        public THBViewLayer InterfaceITHBViewLayer { get { return new THBViewLayer(new ImageLayerContent(this), "Image"); } }

        internal static PixelFormat Pf(int bpp)
        {
            return bpp == 1 ? PixelFormat.Format1bppIndexed : bpp == 8 ? PixelFormat.Format8bppIndexed : bpp == 24 ? PixelFormat.Format24bppRgb : PixelFormat.Format32bppArgb;
        }

        internal static int Bpp(Bitmap b)
        {
            switch (b.PixelFormat)
            {
                case PixelFormat.Format1bppIndexed: return 1;
                case PixelFormat.Format4bppIndexed:
                case PixelFormat.Format8bppIndexed: return 8;
                case PixelFormat.Format24bppRgb: return 24;
                default: return Image.GetPixelFormatSize(b.PixelFormat) <= 24 && !Image.IsAlphaPixelFormat(b.PixelFormat) ? 24 : 32;
            }
        }

        // ---- loading ----

        public void LoadPictureFromFile(string file, thbImgFormat format = thbImgFormat.Automatic, int flags = 0)
        {
            LoadFromBytes(File.ReadAllBytes(Paths.Fix(file)), Path.GetExtension(Paths.Fix(file)));
        }

        // Sets the picture from an encoded file in memory (ext helps to tell TGA and PCX).
        internal void LoadFromBytes(byte[] data, string ext)
        {
            var sw = Stopwatch.StartNew();
            try { Bitmap = Decode(data, ext, frameIndex_); }
            finally { frameIndex_ = 0; }
            if (this is THBImageEdit ie) ie.Mask.Mask1 = null;
            TimeToLoad = (int)sw.ElapsedMilliseconds;
        }

        internal static Bitmap Decode(byte[] data, string ext, int frame)
        {
            ext = (ext ?? "").ToLowerInvariant();
            if (data.Length >= 4 && data[0] == '8' && data[1] == 'B' && data[2] == 'P' && data[3] == 'S')
                return PsdReader.ReadMerged(new MemoryStream(data));
            if (data.Length > 128 && data[0] == 10 && data[2] == 1 && ext == ".pcx")
                return ImageCodecs.ReadPcx(data);
            if (ext == ".tga")
                return ImageCodecs.ReadTga(data);
            Image img;
            try { img = Image.FromStream(new MemoryStream(data)); }
            catch (ArgumentException) { throw new InvalidDataException("The file is not a picture in a format the stand-in reads (BMP, GIF, JPEG, PNG, TIFF, ICO, PCX, TGA, PSD)."); }
            var dim = new FrameDimension(img.FrameDimensionsList[0]);
            int count = img.GetFrameCount(dim);
            if (frame < 0 || frame >= count) throw new ArgumentOutOfRangeException("frame", "Frame " + frame + " does not exist; the file has " + count + ".");
            if (frame > 0) img.SelectActiveFrame(dim, frame);
            var b = img as Bitmap ?? new Bitmap(img);
            if (frame > 0 || count > 1) b = Copy(b);
            return Bpp(b) == Image.GetPixelFormatSize(b.PixelFormat) ? b : FromArgb(Argb(b), b.Width, b.Height, Image.IsAlphaPixelFormat(b.PixelFormat) ? 32 : 24, null, b);
        }

        // A copy of the bitmap in its own pixel format, detached from any stream.
        internal static Bitmap Copy(Bitmap b)
        {
            int bpp = Bpp(b);
            return FromArgb(Argb(b), b.Width, b.Height, bpp, bpp <= 8 ? b.Palette : null, b);
        }

        public int GetFrameCount(string file)
        {
            using (var s = new FileStream(Paths.Fix(file), FileMode.Open, FileAccess.Read))
            using (var img = Image.FromStream(s))
                return img.GetFrameCount(new FrameDimension(img.FrameDimensionsList[0]));
        }

        // The frame (page of a TIFF, picture of an animated GIF) the next load reads; later loads read the first again.
        public void SetFrameIndex(int index)
        {
            if (index < 0) throw new ArgumentOutOfRangeException("index", "The frame index can't be negative.");
            frameIndex_ = index;
        }

        // ---- pixels ----

        internal static int[] Argb(Bitmap b)
        {
            int w = b.Width, h = b.Height;
            var px = new int[w * h];
            var d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < h; y++) Marshal.Copy(d.Scan0 + y * d.Stride, px, y * w, w);
            b.UnlockBits(d);
            return px;
        }

        internal int[] Argb() { return Argb(Bmp); }

        // Makes a bitmap of the given depth from ARGB pixels: 8 bits map onto palette (grey when null), 1 bit onto black/white.
        internal static Bitmap FromArgb(int[] px, int w, int h, int bpp, ColorPalette palette, Bitmap dpiFrom)
        {
            Bitmap b;
            if (bpp >= 24)
            {
                var pf = Pf(bpp);
                b = new Bitmap(w, h, pf);
                var d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, pf);
                if (bpp == 24)
                {
                    var row = new byte[d.Stride];
                    for (int y = 0; y < h; y++)
                    {
                        for (int x = 0; x < w; x++) { int c = px[y * w + x]; row[x * 3] = (byte)c; row[x * 3 + 1] = (byte)(c >> 8); row[x * 3 + 2] = (byte)(c >> 16); }
                        Marshal.Copy(row, 0, d.Scan0 + y * d.Stride, d.Stride);
                    }
                }
                else for (int y = 0; y < h; y++) Marshal.Copy(px, y * w, d.Scan0 + y * d.Stride, w);
                b.UnlockBits(d);
            }
            else
            {
                var idx = new byte[w * h];
                Color[] pal;
                if (bpp == 1)
                {
                    pal = palette != null && palette.Entries.Length >= 2 ? new[] { palette.Entries[0], palette.Entries[1] } : new[] { Color.Black, Color.White };
                    bool darkFirst = Lum(pal[0].ToArgb()) <= Lum(pal[1].ToArgb());
                    for (int i = 0; i < idx.Length; i++) idx[i] = (byte)((Lum(px[i]) >= 128) == darkFirst ? 1 : 0);
                }
                else if (palette == null || IsGreyPalette(palette))
                {
                    pal = GreyPalette();
                    for (int i = 0; i < idx.Length; i++) idx[i] = (byte)Lum(px[i]);
                }
                else
                {
                    pal = palette.Entries;
                    var map = new System.Collections.Generic.Dictionary<int, byte>();
                    for (int i = 0; i < idx.Length; i++)
                    {
                        byte v;
                        if (!map.TryGetValue(px[i], out v)) map[px[i]] = v = Nearest(pal, px[i]);
                        idx[i] = v;
                    }
                }
                b = FromIndices(idx, w, h, bpp, pal);
            }
            if (dpiFrom != null) b.SetResolution((float)THBImageEdit.Dpi(dpiFrom.HorizontalResolution), (float)THBImageEdit.Dpi(dpiFrom.VerticalResolution));
            return b;
        }

        internal static Bitmap FromIndices(byte[] idx, int w, int h, int bpp, Color[] pal)
        {
            var pf = Pf(bpp);
            var b = new Bitmap(w, h, pf);
            var p = b.Palette;
            for (int i = 0; i < p.Entries.Length; i++) p.Entries[i] = i < pal.Length ? pal[i] : Color.Black;
            b.Palette = p;
            var d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, pf);
            var row = new byte[d.Stride];
            for (int y = 0; y < h; y++)
            {
                Array.Clear(row, 0, row.Length);
                for (int x = 0; x < w; x++)
                    if (bpp == 8) row[x] = idx[y * w + x];
                    else if (idx[y * w + x] != 0) row[x >> 3] |= (byte)(0x80 >> (x & 7));
                Marshal.Copy(row, 0, d.Scan0 + y * d.Stride, d.Stride);
            }
            b.UnlockBits(d);
            return b;
        }

        // Replaces the pixels, keeping the depth (and palette) the picture had.
        internal void SetArgb(int[] px, int w, int h) { SetArgb(px, w, h, Bpp(Bmp)); }

        internal void SetArgb(int[] px, int w, int h, int bpp)
        {
            var old = Bitmap;
            Bitmap = FromArgb(px, w, h, bpp, old != null && bpp <= 8 && Bpp(old) == bpp ? old.Palette : null, old);
        }

        internal static int Lum(int c) { return (((c >> 16) & 255) * 299 + ((c >> 8) & 255) * 587 + (c & 255) * 114 + 500) / 1000; }

        internal static Color[] GreyPalette()
        {
            var p = new Color[256];
            for (int i = 0; i < 256; i++) p[i] = Color.FromArgb(i, i, i);
            return p;
        }

        internal static bool IsGreyPalette(ColorPalette p)
        {
            if (p.Entries.Length != 256) return false;
            for (int i = 0; i < 256; i++) { var c = p.Entries[i]; if (c.R != i || c.G != i || c.B != i) return false; }
            return true;
        }

        internal static byte Nearest(Color[] pal, int c)
        {
            int r = (c >> 16) & 255, g = (c >> 8) & 255, bl = c & 255, best = 0, bestD = int.MaxValue;
            for (int i = 0; i < pal.Length; i++)
            {
                int dr = pal[i].R - r, dg = pal[i].G - g, db = pal[i].B - bl, dd = dr * dr + dg * dg + db * db;
                if (dd < bestD) { bestD = dd; best = i; }
            }
            return (byte)best;
        }

        internal static Color FromTHBColor(int c) { return Color.FromArgb(255, c & 255, (c >> 8) & 255, (c >> 16) & 255); }

        // ---- drawing ----

        // Where the picture lands in target for the given keep-aspect, position and stretch; size is the picture's size in target units.
        internal static RectangleF Place(RectangleF target, SizeF size, bool keep, thbPosition pos, thbStretch stretch)
        {
            float w = size.Width, h = size.Height, tw = target.Width, th = target.Height;
            float fit = Math.Min(tw / w, th / h);
            switch (stretch)
            {
                case thbStretch.STRETCH_HORIZ: h = keep ? h * tw / w : h; w = tw; break;
                case thbStretch.STRETCH_VERT: w = keep ? w * th / h : w; h = th; break;
                case thbStretch.STRETCH_BOTH: if (keep) { w *= fit; h *= fit; } else { w = tw; h = th; } break;
                case thbStretch.thbBestFit: w *= fit; h *= fit; break;
                case thbStretch.THBSTRETCH_IF_TOO_SMALL: if (w < tw && h < th) { if (keep) { w *= fit; h *= fit; } else { w = tw; h = th; } } break;
                case thbStretch.THB_STRETCH_CENTER_FIT: if (fit < 1) { w *= fit; h *= fit; } break;
            }
            int p = (int)pos, col = p % 3, row = p / 3;
            float x = target.Left + (tw - w) * col / 2f, y = target.Top + (th - h) * row / 2f;
            return new RectangleF(x, y, w, h);
        }

        // Draws the part src of the picture into dest honouring DrawMode. libgdiplus honours the interpolation mode,
        // and places a picture right on a printer page, only in DrawImage(image, RectangleF) (the other overloads
        // draw bilinearly and take their numbers as points on a page), so the whole picture is scaled and placed
        // by that one, clipped to dest.
        internal void Render(Graphics g, RectangleF dest, RectangleF src)
        {
            var b = Bmp;
            g.InterpolationMode = DrawMode == thbDrawMode.DEFAULT ? InterpolationMode.NearestNeighbor
                : DrawMode == thbDrawMode.SMOOTH_SIMPLE ? InterpolationMode.Bilinear : InterpolationMode.HighQualityBicubic;
            g.PixelOffsetMode = PixelOffsetMode.Half;
            // That overload takes no colour key: a keyed picture is drawn from a 32-bit copy made transparent.
            Bitmap copy = DrawMode == thbDrawMode.THBDRAW_TRANSPARENT_BACKCOLOR ? new Bitmap(b) : null;
            copy?.MakeTransparent(BackColor);
            float sx = dest.Width / src.Width, sy = dest.Height / src.Height;
            var state = g.Save();
            g.IntersectClip(dest);
            g.DrawImage(copy ?? b, new RectangleF(dest.X - src.X * sx, dest.Y - src.Y * sy, b.Width * sx, b.Height * sy));
            g.Restore(state);
            copy?.Dispose();
        }

        // Draws into target on g: the back colour first (BackColorOn), then the picture placed as asked.
        internal void DrawAligned(Graphics g, RectangleF target, bool keep, thbPosition pos, thbStretch stretch, double unitsPerPixelX, double unitsPerPixelY)
        {
            var b = Bmp;
            if (BackColorOn) using (var br = new SolidBrush(BackColor)) g.FillRectangle(br, target);
            var size = new SizeF((float)(b.Width * unitsPerPixelX), (float)(b.Height * unitsPerPixelY));
            var state = g.Save();
            g.SetClip(target);
            Render(g, Place(target, size, keep, pos, stretch), new RectangleF(0, 0, b.Width, b.Height));
            g.Restore(state);
        }

        // A Graphics on the device context the caller hands over (the value of Graphics.GetHdc).
        internal static Graphics FromHdc(long hdc)
        {
            if (hdc == 0) throw new ArgumentException("No device context given.");
            return Graphics.FromHdc(new IntPtr(hdc));
        }

        public void DrawPic(long hdc, thbGraphicsUnit unit, int left, int top, int right, int bottom)
        {
            DrawPicAligned(hdc, unit, left, top, right, bottom, KeepAspect, PositionPic, StretchPic);
        }

        public void DrawPicAligned(long hdc, thbGraphicsUnit unit, int left, int top, int right, int bottom, bool keepAspect, thbPosition position, thbStretch stretch)
        {
            using (var g = FromHdc(hdc))
                DrawAligned(g, RectangleF.FromLTRB(left, top, right, bottom), keepAspect, position, stretch, 1, 1);
        }
    }

    // The view layer of a picture: its world is the pixel rectangle.
    internal sealed class ImageLayerContent : ViewLayerContent
    {
        private readonly THBImageStandard image_;
        internal ImageLayerContent(THBImageStandard image) { image_ = image; }
        internal override THBObject Owner { get { return image_; } }

        internal override THBRectd NaturalWorld
        {
            get { return image_.Bitmap == null ? new THBRectd() : new THBRectd { Right = image_.Bitmap.Width, Bottom = image_.Bitmap.Height }; }
        }

        internal override void Draw(Graphics g, ViewTransform t, THBRectd world)
        {
            var b = image_.Bitmap;
            if (b == null) return;
            var state = g.Save();
            image_.Render(g, t.ToScreen(world), new RectangleF(0, 0, b.Width, b.Height));
            g.Restore(state);
        }
    }
}
