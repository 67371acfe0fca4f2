// Stand-in for the THB imaging component: the editable picture (THBImageEdit) with saving,
// overlays, memory hand-over, printing, progress events and its small parts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace THB
{
    public delegate bool THBProgressHandler(double part);
    public delegate void THBProgressOpenHandler();
    public delegate void THBProgressCloseHandler();

    public partial class THBImageEdit : THBImageStandard
    {
        public THBImageEdit()
        {
            Filter = new THBImageEditFilter(this); Color = new THBImageEditColor(this); ImageProcessing = new THBImageEditImageProcessing(this);
            AdvancedImgProc = new THBAdvancedImgProc(this); Palette = new THBImageEditPalette(this); Mask = new THBImageEditMask(this);
            Shadow = new THBImageEditShadow(this); Clipboard = new THBImageEditClipboard(this); Cnv = new THBImageEditCnv(this);
        }

        public THBImageEditFilter Filter { get; }
        public THBImageEditColor Color { get; }
        public THBImageEditImageProcessing ImageProcessing { get; }
        public THBAdvancedImgProc AdvancedImgProc { get; }
        public THBImageEditPalette Palette { get; }
        public THBImageEditMask Mask { get; }
        public THBImageEditShadow Shadow { get; }
        public THBImageEditClipboard Clipboard { get; }
        public THBImageEditCnv Cnv { get; }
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
        // Set to stop the running operation; the operation resets it.
        public bool ProgressCancel { get; set; }

        // Runs a row loop of an operation, raising the progress events and honouring ProgressCancel.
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
                        Progress?.Invoke((double)y / h);
                        if (ProgressCancel) { ProgressCancel = false; throw new OperationCanceledException("The operation was cancelled."); }
                    }
                    row(y);
                }
                Progress?.Invoke(1.0);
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

        internal void SetFrom(THBImageEdit src) { Bitmap = Copy(src.Bmp); }

        private static int Stride(int w, int bpp) { return ((w * bpp + 31) / 32) * 4; }

        // Bytes of the pixel block ImageMemoryDetach hands out: rows top-down, each padded to 4 bytes.
        public int ImageSizeInBytes { get { int bpp = Bpp(Bmp); return Stride(Width, bpp) * Height; } }

        // Hands the pixels out as an unmanaged block (see ImageSizeInBytes) and leaves the picture empty.
        public IntPtr ImageMemoryDetach()
        {
            var b = Bmp;
            int bpp = Bpp(b), stride = Stride(b.Width, bpp);
            IntPtr mem = Marshal.AllocHGlobal(stride * b.Height);
            var d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, Pf(bpp));
            CopyRows(d.Scan0, d.Stride, mem, stride, b.Height, stride);
            b.UnlockBits(d);
            Bitmap = null;
            DetachedSize = new Size(b.Width, b.Height);
            DetachedBpp = bpp;
            return mem;
        }

        internal static void CopyRows(IntPtr from, int fromStride, IntPtr to, int toStride, int rows, int bytes)
        {
            var row = new byte[bytes];
            for (int y = 0; y < rows; y++) { Marshal.Copy(from + y * fromStride, row, 0, bytes); Marshal.Copy(row, 0, to + y * toStride, bytes); }
        }

        public void CreateFromMemory(IntPtr mem, int size, int width, int height, thbBitsPerPixel bitsPerPixel)
        {
            int bpp = (int)bitsPerPixel, stride = Stride(width, bpp);
            if (mem == IntPtr.Zero || size < stride * height) throw new ArgumentException("The memory block is smaller than " + width + "x" + height + " pixels at " + bpp + " bits per pixel.");
            var b = bpp <= 8 ? FromIndices(new byte[width * height], width, height, bpp, bpp == 1 ? new[] { System.Drawing.Color.Black, System.Drawing.Color.White } : GreyPalette())
                : new Bitmap(width, height, Pf(bpp));
            var d = b.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, Pf(bpp));
            CopyRows(mem, stride, d.Scan0, d.Stride, height, stride);
            b.UnlockBits(d);
            Marshal.FreeHGlobal(mem);
            Bitmap = b;
            Mask.Mask1 = null;
        }

        // ---- overlays ----

        // Draws src over this picture at (x, y) with opacity percent; with BackColorOn, src pixels of the back colour stay out.
        public void Overlay(THBImageEdit src, int x, int y, int opacity, bool percent)
        {
            double a = Math.Max(0, Math.Min(1, percent ? opacity / 100.0 : opacity / 255.0));
            int key = BackColor.ToArgb() & 0xFFFFFF;
            Blend(src, x, y, (c, i) => BackColorOn && (c & 0xFFFFFF) == key ? 0 : a * Px.A(c) / 255.0);
        }

        // Draws overlay over this picture at (x, y), each pixel weighted by the grey value of the 8-bit mask.
        public void OverlayWith8BitMask(THBImageEdit overlay, THBImageEdit mask, int x, int y)
        {
            if (Bpp(mask.Bmp) != 8) throw new ArgumentException("The mask must be an 8-bit picture.");
            if (mask.Width != overlay.Width || mask.Height != overlay.Height) throw new ArgumentException("The mask and the overlay must have the same size.");
            var m = mask.Argb();
            Blend(overlay, x, y, (c, i) => (m[i] & 255) / 255.0);
        }

        private void Blend(THBImageEdit src, int x, int y, Func<int, int, double> weight)
        {
            int w = Width, h = Height, sw = src.Width, sh = src.Height;
            int[] d = Argb(), s = src.Argb();
            for (int yy = Math.Max(0, y); yy < Math.Min(h, y + sh); yy++)
                for (int xx = Math.Max(0, x); xx < Math.Min(w, x + sw); xx++)
                {
                    int i = (yy - y) * sw + xx - x;
                    d[yy * w + xx] = Px.Mix(d[yy * w + xx], s[i], weight(s[i], i));
                }
            SetArgb(d, w, h);
        }

        // ---- saving ----

        public void SavePictureToFile(string file, thbImgFormat format)
        {
            file = Paths.Fix(file);
            Write(file, new[] { this }, format);
        }

        // Writes the pictures of images (THBImageEdit objects) as the pages of one TIFF or PDF file.
        public void SavePictureMultiToFile(THBArrayObject images, string file, thbImgFormat format, bool append)
        {
            file = Paths.Fix(file);
            var pages = new List<THBImageEdit>();
            if (append && File.Exists(file))
            {
                if (format != thbImgFormat.TIF) throw new NotSupportedException("Pages can only be appended to a TIFF file.");
                for (int i = 0, n = GetFrameCount(file); i < n; i++) { var p = new THBImageEdit(); p.SetFrameIndex(i); p.LoadPictureFromFile(file); pages.Add(p); }
            }
            for (int i = 0; i < images.Size; i++)
            {
                var ie = images.GetAt(i) as THBImageEdit;
                if (ie == null) throw new ArgumentException("Entry " + i + " of the array is not a THBImageEdit picture.");
                pages.Add(ie);
            }
            if (pages.Count == 0) throw new ArgumentException("There are no pictures to save.");
            if (format != thbImgFormat.TIF && format != thbImgFormat.PDF) throw new NotSupportedException("Only TIFF and PDF files hold several pages.");
            Write(file, pages.ToArray(), format);
        }

        // Encodes in memory first, so that a failure leaves an existing file as it was.
        private void Write(string file, THBImageEdit[] pages, thbImgFormat format)
        {
            var ms = new MemoryStream();
            ImageCodecs.Save(pages, ms, format, FileFormatSettings);
            File.WriteAllBytes(file, ms.ToArray());
        }

        // ---- printing ----

        // Prints the whole picture into rect (in the units of unit) placed as asked.
        public void PrintPicAligned(Graphics g, Rectangle rect, THBGraphicsUnitType unit, bool keepAspect, thbPosition position, thbStretch stretch)
        {
            var b = Bmp;
            DrawAligned(g, rect, keepAspect, position, stretch, unit.PerInch / Dpi(b.HorizontalResolution), unit.PerInch / Dpi(b.VerticalResolution));
        }

        // Prints the part (in pixels) of the picture into rect, as large as fits with its aspect kept.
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

        // The document information of PDF files: title, creation date, author, creator, subject, producer, keywords.
        public void PDFSettings(string title, string creationDate, string author, string creator, string subject, string producer, string keywords)
        {
            PdfInfo = new[] { title, creationDate, author, creator, subject, producer, keywords };
        }

        // Settings of the JPEG2000 filter DLL; they take effect only through that DLL.
        public void JPEG2000Settings(thbJpeg2000FileFormat fileFormat, int layers, thbJpeg2000WaveletFilter wavelet, thbJpeg2000Progression progression,
            thbJpeg2000QualityStyle qualityStyle, int a, int b, int c, int d, int rate, int e, int f) { }

        // Settings of the JBIG2 filter DLL; they take effect only through that DLL.
        public void JBIG2Settings(bool lossy, thbJbig2ExportFormat exportFormat, thbJbig2BitmapCoder coder, thbJbig2GenericTemplate genericTemplate,
            thbJbig2SymbolTemplate symbolTemplate, bool refine, thbJbig2SymbolMatch match, int threshold) { }
    }

    public class THBImageProperties : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageProperties(THBImageEdit ie) { ie_ = ie; }

        // Whether the picture has the property: TRANSPARENTCOLOR (a transparent palette entry or pixel).
        public bool GetHas(string name)
        {
            if (!string.Equals(name, "TRANSPARENTCOLOR", StringComparison.OrdinalIgnoreCase)) throw Paths.Missing("THBImageProperties.GetHas(\"" + name + "\")");
            var b = ie_.Bmp;
            return (b.PixelFormat & PixelFormat.Indexed) != 0 ? b.Palette.Entries.Any(c => c.A < 255) : Image.IsAlphaPixelFormat(b.PixelFormat) && ie_.Argb().Any(c => Px.A(c) < 255);
        }
    }

    public class THBImageEditCnv : THBObject
    {
        private readonly THBImageEdit ie_;
        internal THBImageEditCnv(THBImageEdit ie) { ie_ = ie; }

        public THBSize PixelToTwipsImg(THBSize px) { return Scale(px, 1440); }
        public THBSize PixelToHiMetricImg(THBSize px) { return Scale(px, 2540); }

        // At the picture's DPI (96 while it is empty, as on the screen).
        private THBSize Scale(THBSize px, double perInch)
        {
            var b = ie_.Bitmap ?? new Bitmap(1, 1);
            return new THBSize { CX = (int)Math.Round(px.CX * perInch / THBImageEdit.Dpi(b.HorizontalResolution)), CY = (int)Math.Round(px.CY * perInch / THBImageEdit.Dpi(b.VerticalResolution)) };
        }

        // The pixels of the picture under a rectangle of its layer's natural world (the pixel grid), clipped to the picture.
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

        // Puts the picture on the clipboard as a bitmap and as PNG data (which Mono's X11 clipboard hands back).
        public void CopyTo()
        {
            Put(ie_.Bmp);
        }

        internal static void Put(Bitmap b)
        {
            var d = new System.Windows.Forms.DataObject();
            var png = new MemoryStream();
            b.Save(png, ImageFormat.Png);
            d.SetData(System.Windows.Forms.DataFormats.Bitmap, true, THBImageStandard.Copy(b));
            d.SetData("PNG", false, png);
            System.Windows.Forms.Clipboard.SetDataObject(d, true);
        }

        public void PasteFrom()
        {
            var img = System.Windows.Forms.Clipboard.GetImage();
            var png = System.Windows.Forms.Clipboard.GetData("PNG") as Stream;
            if (img == null && png != null) img = Image.FromStream(png);
            if (img == null) throw new InvalidOperationException("The clipboard holds no picture.");
            ie_.SetArgb(THBImageStandard.Argb(new Bitmap(img)), img.Width, img.Height, Image.IsAlphaPixelFormat(img.PixelFormat) ? 32 : 24);
        }
    }
}
