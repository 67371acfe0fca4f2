// Stand-in for the THB imaging component: the editable picture (THBImageEdit) with saving,
// overlays, memory hand-over, printing, progress events and its small parts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace THB
{
    public delegate bool THBProgressHandler(double part);
    public delegate void THBProgressOpenHandler();
    public delegate void THBProgressCloseHandler();

    public partial class THBImageEdit : THBImageStandard
    {
        private THBImageEditFilter filter_;
        private THBImageEditColor color_;
        private THBImageEditImageProcessing proc_;
        private THBAdvancedImgProc advanced_;
        private THBImageEditPalette palette_;
        private THBImageEditMask mask_;
        private THBImageEditShadow shadow_;
        private THBImageEditClipboard clipboard_;
        private THBImageEditCnv cnv_;

        public THBImageEditFilter Filter { get { return filter_ ?? (filter_ = new THBImageEditFilter(this)); } }
        public THBImageEditColor Color { get { return color_ ?? (color_ = new THBImageEditColor(this)); } }
        public THBImageEditImageProcessing ImageProcessing { get { return proc_ ?? (proc_ = new THBImageEditImageProcessing(this)); } }
        public THBAdvancedImgProc AdvancedImgProc { get { return advanced_ ?? (advanced_ = new THBAdvancedImgProc(this)); } }
        public THBImageEditPalette Palette { get { return palette_ ?? (palette_ = new THBImageEditPalette(this)); } }
        public THBImageEditMask Mask { get { return mask_ ?? (mask_ = new THBImageEditMask(this)); } }
        public THBImageEditShadow Shadow { get { return shadow_ ?? (shadow_ = new THBImageEditShadow(this)); } }
        public THBImageEditClipboard Clipboard { get { return clipboard_ ?? (clipboard_ = new THBImageEditClipboard(this)); } }
        public THBImageEditCnv Cnv { get { return cnv_ ?? (cnv_ = new THBImageEditCnv(this)); } }
        public THBFileFormatSettings FileFormatSettings { get; } = new THBFileFormatSettings();
        public THBImageProperties ImageProperties { get { return new THBImageProperties(this); } }

        public bool DrawQualityHigh { get; set; }
        public bool CacheOn { get; set; }
        public bool UseEnterpriseEdition { get; set; }
        public void SetDrawQualityHigh(bool on) { DrawQualityHigh = on; }
        public void SetCacheOn(bool on) { CacheOn = on; }
        public void SetDrawMode(thbDrawMode mode) { DrawMode = mode; }

        public thbBitsPerPixel BitsPerPixel { get { return (thbBitsPerPixel)(Bitmap == null && DetachedBpp > 0 ? DetachedBpp : Bpp(Bmp)); } }
        public thbBitsPerPixel GetBitsPerPixel() { return BitsPerPixel; }
        public int GetDPI_X() { return (int)Math.Round(Dpi(Bmp.HorizontalResolution)); }
        public int GetDPI_Y() { return (int)Math.Round(Dpi(Bmp.VerticalResolution)); }
        internal static double Dpi(float v) { return v > 1 ? v : 96; }
        public int GetTimeToLoad() { return TimeToLoad; }

        // ---- progress ----

        public event THBProgressHandler Progress;
        public event THBProgressOpenHandler ProgressOpen;
        public event THBProgressCloseHandler ProgressClose;
        /// <summary>Set to stop the running operation; the operation resets it.</summary>
        public bool ProgressCancel { get; set; }

        /// <summary>Runs a row loop of an operation, raising the progress events and honouring ProgressCancel.</summary>
        internal void Rows(int h, Action<int> row)
        {
            ProgressCancel = false;
            ProgressOpen?.Invoke();
            try
            {
                int step = Math.Max(1, h / 20);
                for (int y = 0; y < h; y++)
                {
                    if (y % step == 0)
                    {
                        Progress?.Invoke(100.0 * y / h);
                        if (ProgressCancel) { ProgressCancel = false; throw new OperationCanceledException("The operation was cancelled."); }
                    }
                    row(y);
                }
                Progress?.Invoke(100);
            }
            finally { ProgressClose?.Invoke(); }
        }

        public int ImportExportDllAdd(string path, string name)
        {
            throw new NotSupportedException("The import/export DLL '" + path + "' can't be loaded: the THB stand-in has no external format filters.");
        }

        // ---- copies, memory ----

        public THBImageEdit Copy()
        {
            var c = new THBImageEdit { DrawMode = DrawMode, PositionPic = PositionPic, StretchPic = StretchPic, KeepAspect = KeepAspect, BackColorOn = BackColorOn, BackColor = BackColor };
            c.Bitmap = Copy(Bmp);
            return c;
        }

        internal void SetFrom(THBImageEdit src) { Bitmap = Copy(src.Bmp); BitmapChanged(); }

        private static int Stride(int w, int bpp) { return ((w * bpp + 31) / 32) * 4; }

        /// <summary>Bytes of the pixel block ImageMemoryDetach hands out: rows top-down, each padded to 4 bytes.</summary>
        public int ImageSizeInBytes { get { int bpp = Bpp(Bmp); return Stride(Width, bpp) * Height; } }

        /// <summary>Hands the pixels out as an unmanaged block (see ImageSizeInBytes) and leaves the picture empty.</summary>
        public IntPtr ImageMemoryDetach()
        {
            var b = Bmp;
            int bpp = Bpp(b), stride = Stride(b.Width, bpp);
            var pf = bpp == 1 ? PixelFormat.Format1bppIndexed : bpp == 8 ? PixelFormat.Format8bppIndexed : bpp == 24 ? PixelFormat.Format24bppRgb : PixelFormat.Format32bppArgb;
            IntPtr mem = Marshal.AllocHGlobal(stride * b.Height);
            var d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, pf);
            var row = new byte[stride];
            for (int y = 0; y < b.Height; y++) { Marshal.Copy(d.Scan0 + y * d.Stride, row, 0, stride); Marshal.Copy(row, 0, mem + y * stride, stride); }
            b.UnlockBits(d);
            Bitmap = null;
            DetachedSize = new Size(b.Width, b.Height);
            DetachedBpp = bpp;
            return mem;
        }

        /// <summary>Takes over a block made by ImageMemoryDetach and frees it.</summary>
        public void CreateFromMemory(IntPtr mem, int size, int width, int height, thbBitsPerPixel bitsPerPixel)
        {
            int bpp = (int)bitsPerPixel, stride = Stride(width, bpp);
            if (mem == IntPtr.Zero || size < stride * height) throw new ArgumentException("The memory block is smaller than " + width + "x" + height + " pixels at " + bpp + " bits per pixel.");
            var pf = bpp == 1 ? PixelFormat.Format1bppIndexed : bpp == 8 ? PixelFormat.Format8bppIndexed : bpp == 24 ? PixelFormat.Format24bppRgb : PixelFormat.Format32bppArgb;
            var b = new Bitmap(width, height, pf);
            if (bpp <= 8)
            {
                var p = b.Palette;
                var pal = bpp == 1 ? new[] { System.Drawing.Color.Black, System.Drawing.Color.White } : GreyPalette();
                for (int i = 0; i < p.Entries.Length && i < pal.Length; i++) p.Entries[i] = pal[i];
                b.Palette = p;
            }
            var d = b.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, pf);
            var row = new byte[stride];
            for (int y = 0; y < height; y++) { Marshal.Copy(mem + y * stride, row, 0, stride); Marshal.Copy(row, 0, d.Scan0 + y * d.Stride, stride); }
            b.UnlockBits(d);
            Marshal.FreeHGlobal(mem);
            Bitmap = b;
            BitmapChanged();
        }

        // ---- overlays ----

        /// <summary>Draws src over this picture at (x, y) with opacity percent; with BackColorOn, src pixels of the back colour stay out.</summary>
        public void Overlay(THBImageEdit src, int x, int y, int opacity, bool percent)
        {
            double a = Math.Max(0, Math.Min(1, percent ? opacity / 100.0 : opacity / 255.0));
            int w = Width, h = Height, sw = src.Width, sh = src.Height, key = BackColor.ToArgb() & 0xFFFFFF;
            int[] d = Argb(), s = src.Argb();
            for (int yy = Math.Max(0, y); yy < Math.Min(h, y + sh); yy++)
                for (int xx = Math.Max(0, x); xx < Math.Min(w, x + sw); xx++)
                {
                    int c = s[(yy - y) * sw + xx - x];
                    if (BackColorOn && (c & 0xFFFFFF) == key) continue;
                    d[yy * w + xx] = Mix(d[yy * w + xx], c, a * ((c >> 24) & 255) / 255.0);
                }
            SetArgb(d, w, h);
        }

        /// <summary>Draws overlay over this picture at (x, y), each pixel weighted by the grey value of the 8-bit mask.</summary>
        public void OverlayWith8BitMask(THBImageEdit overlay, THBImageEdit mask, int x, int y)
        {
            if (Bpp(mask.Bmp) != 8) throw new ArgumentException("The mask must be an 8-bit picture.");
            if (mask.Width != overlay.Width || mask.Height != overlay.Height) throw new ArgumentException("The mask and the overlay must have the same size.");
            int w = Width, h = Height, sw = overlay.Width, sh = overlay.Height;
            int[] d = Argb(), s = overlay.Argb(), m = mask.Argb();
            for (int yy = Math.Max(0, y); yy < Math.Min(h, y + sh); yy++)
                for (int xx = Math.Max(0, x); xx < Math.Min(w, x + sw); xx++)
                {
                    int i = (yy - y) * sw + xx - x;
                    d[yy * w + xx] = Mix(d[yy * w + xx], s[i], (m[i] & 255) / 255.0);
                }
            SetArgb(d, w, h);
        }

        internal static int Mix(int a, int b, double t)
        {
            int r = (int)Math.Round(((a >> 16) & 255) * (1 - t) + ((b >> 16) & 255) * t);
            int g = (int)Math.Round(((a >> 8) & 255) * (1 - t) + ((b >> 8) & 255) * t);
            int bl = (int)Math.Round((a & 255) * (1 - t) + (b & 255) * t);
            return (int)(a & 0xFF000000) | (r << 16) | (g << 8) | bl;
        }

        // ---- saving ----

        public void SavePictureToFile(string file, thbImgFormat format)
        {
            file = Paths.Fix(file);
            if (format == thbImgFormat.Auto) format = FormatFromExtension(file);
            using (var s = new FileStream(file, FileMode.Create, FileAccess.Write))
                ImageCodecs.Save(new[] { this }, s, format, FileFormatSettings);
        }

        /// <summary>Writes the pictures of images (THBImageEdit objects) as the pages of one TIFF or PDF file.</summary>
        public void SavePictureMultiToFile(THBArrayObject images, string file, thbImgFormat format, bool append)
        {
            file = Paths.Fix(file);
            var pages = new List<THBImageEdit>();
            if (append && File.Exists(file))
            {
                if (format != thbImgFormat.TIF) throw new NotSupportedException("Pages can only be appended to a TIFF file.");
                var probe = new THBImageEdit();
                int n = probe.GetFrameCount(file);
                for (int i = 0; i < n; i++) { var p = new THBImageEdit(); p.SetFrameIndex(i); p.LoadPictureFromFile(file); pages.Add(p); }
            }
            for (int i = 0; i < images.Size; i++)
            {
                var ie = images.GetAt(i) as THBImageEdit;
                if (ie == null) throw new ArgumentException("Entry " + i + " of the array is not a THBImageEdit picture.");
                pages.Add(ie);
            }
            if (pages.Count == 0) throw new ArgumentException("There are no pictures to save.");
            if (format != thbImgFormat.TIF && format != thbImgFormat.PDF) throw new NotSupportedException("Only TIFF and PDF files hold several pages.");
            using (var s = new FileStream(file, FileMode.Create, FileAccess.Write))
                ImageCodecs.Save(pages.ToArray(), s, format, FileFormatSettings);
        }

        internal static thbImgFormat FormatFromExtension(string file)
        {
            switch (Path.GetExtension(file).ToLowerInvariant())
            {
                case ".bmp": return thbImgFormat.BMP;
                case ".gif": return thbImgFormat.GIF;
                case ".pcx": return thbImgFormat.PCX;
                case ".jpg": case ".jpeg": return thbImgFormat.JPG;
                case ".tif": case ".tiff": return thbImgFormat.TIF;
                case ".png": return thbImgFormat.PNG;
                case ".tga": return thbImgFormat.TGA;
                case ".psd": return thbImgFormat.PSD;
                case ".pdf": return thbImgFormat.PDF;
                default: throw new NotSupportedException("The format of '" + file + "' can't be told from its extension.");
            }
        }

        // ---- printing ----

        /// <summary>Prints the whole picture into rect (in the units of unit) placed as asked.</summary>
        public void PrintPicAligned(Graphics g, Rectangle rect, THBGraphicsUnitType unit, bool keepAspect, thbPosition position, thbStretch stretch)
        {
            var b = Bmp;
            DrawAligned(g, rect, keepAspect, position, stretch, unit.PerInch / Dpi(b.HorizontalResolution), unit.PerInch / Dpi(b.VerticalResolution));
        }

        /// <summary>Prints the part (in pixels) of the picture into rect, as large as fits with its aspect kept.</summary>
        public void PrintPart(Graphics g, Rectangle rect, THBGraphicsUnitType unit, Rectangle part)
        {
            var b = Bmp;
            part.Intersect(new Rectangle(0, 0, b.Width, b.Height));
            if (part.Width <= 0 || part.Height <= 0) throw new ArgumentException("The part to print lies outside the picture.");
            var dest = Place(rect, new SizeF(part.Width, part.Height), true, PositionPic, thbStretch.thbBestFit);
            if (BackColorOn) using (var br = new SolidBrush(BackColor)) g.FillRectangle(br, rect);
            Render(g, dest, part);
        }
    }

    public class THBFileFormatSettings : THBObject
    {
        public thbTIFFCompression TIFFCompression { get; set; }
        public thbTIFFFaxMode TIFFFaxMode { get; set; }
        public thbTIFFGroup4 TIFFGroup4Options { get; set; }
        public thbImgFormat PDFSubformat { get; set; } = thbImgFormat.JPG;
        public bool JPGGrayscale { get; set; }
        public int JPGQuality { get; set; } = 75;
        public bool BMPUseRLE { get; set; }
        internal string[] PdfInfo = new string[7];

        /// <summary>The document information of PDF files: title, creation date, author, creator, subject, producer, keywords.</summary>
        public void PDFSettings(string title, string creationDate, string author, string creator, string subject, string producer, string keywords)
        {
            PdfInfo = new[] { title, creationDate, author, creator, subject, producer, keywords };
        }

        /// <summary>Settings of the JPEG2000 filter DLL; they take effect only through that DLL.</summary>
        public void JPEG2000Settings(thbJpeg2000FileFormat fileFormat, int layers, thbJpeg2000WaveletFilter wavelet, thbJpeg2000Progression progression,
            thbJpeg2000QualityStyle qualityStyle, int a, int b, int c, int d, int rate, int e, int f) { }

        /// <summary>Settings of the JBIG2 filter DLL; they take effect only through that DLL.</summary>
        public void JBIG2Settings(bool lossy, thbJbig2ExportFormat exportFormat, thbJbig2BitmapCoder coder, thbJbig2GenericTemplate genericTemplate,
            thbJbig2SymbolTemplate symbolTemplate, bool refine, thbJbig2SymbolMatch match, int threshold) { }
    }

    public class THBImageProperties : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageProperties(THBImageEdit ie) { ie_ = ie; }

        /// <summary>Whether the picture has the property: TRANSPARENTCOLOR (a transparent palette entry or pixel).</summary>
        public bool GetHas(string name)
        {
            if (!string.Equals(name, "TRANSPARENTCOLOR", StringComparison.OrdinalIgnoreCase)) throw Paths.Missing("THBImageProperties.GetHas(\"" + name + "\")");
            var b = ie_.Bmp;
            if ((b.PixelFormat & PixelFormat.Indexed) != 0)
            {
                foreach (var c in b.Palette.Entries) if (c.A < 255) return true;
                return false;
            }
            if (!Image.IsAlphaPixelFormat(b.PixelFormat)) return false;
            foreach (int c in ie_.Argb()) if ((c >> 24 & 255) < 255) return true;
            return false;
        }
    }

    public class THBImageEditCnv : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditCnv(THBImageEdit ie) { ie_ = ie; }

        public THBSize PixelToTwipsImg(THBSize px) { return Scale(px, 1440); }
        public THBSize PixelToHiMetricImg(THBSize px) { return Scale(px, 2540); }

        /// <summary>At the picture's DPI (96 while it is empty, as on the screen).</summary>
        private THBSize Scale(THBSize px, double perInch)
        {
            var b = ie_.Bitmap;
            return new THBSize { CX = (int)Math.Round(px.CX * perInch / THBImageEdit.Dpi(b == null ? 0 : b.HorizontalResolution)), CY = (int)Math.Round(px.CY * perInch / THBImageEdit.Dpi(b == null ? 0 : b.VerticalResolution)) };
        }

        /// <summary>The pixels of the picture under a rectangle of its layer's natural world (the pixel grid), clipped to the picture.</summary>
        public THBRect WorldToPixelRc(THBRectd world)
        {
            var b = ie_.Bmp;
            int l = (int)Math.Floor(Math.Min(world.Left, world.Right)), r = (int)Math.Ceiling(Math.Max(world.Left, world.Right));
            int t = (int)Math.Floor(Math.Min(world.Top, world.Bottom)), bt = (int)Math.Ceiling(Math.Max(world.Top, world.Bottom));
            return new THBRect { Left = Math.Max(0, l), Top = Math.Max(0, t), Right = Math.Min(b.Width, r), Bottom = Math.Min(b.Height, bt) };
        }
    }

    public class THBImageEditClipboard : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditClipboard(THBImageEdit ie) { ie_ = ie; }

        /// <summary>Puts the picture on the clipboard as a bitmap and as PNG data (which Mono's X11 clipboard hands back).</summary>
        public void CopyTo()
        {
            var d = new System.Windows.Forms.DataObject();
            var png = new MemoryStream();
            ie_.Bmp.Save(png, ImageFormat.Png);
            d.SetData(System.Windows.Forms.DataFormats.Bitmap, true, THBImageStandard.Copy(ie_.Bmp));
            d.SetData("PNG", false, png);
            System.Windows.Forms.Clipboard.SetDataObject(d, true);
        }

        public void PasteFrom()
        {
            var img = System.Windows.Forms.Clipboard.GetImage();
            var png = System.Windows.Forms.Clipboard.GetData("PNG") as Stream;
            if (img == null && png != null) img = Image.FromStream(png);
            if (img == null) throw new InvalidOperationException("The clipboard holds no picture.");
            var b = new Bitmap(img);
            ie_.SetArgb(THBImageStandard.Argb(b), b.Width, b.Height, Image.IsAlphaPixelFormat(img.PixelFormat) ? 32 : 24);
        }
    }
}
