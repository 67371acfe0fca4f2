// Stand-in for the THB imaging component: the scanner behind its TWAIN part. There is no TWAIN
// here, so the one source is a flatbed whose pages are the picture files of a folder.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace THB
{
    /// <summary>
    /// The scanner stand-in. Its pages are the pictures (png, jpg, bmp, gif, tif) of the folder named by
    /// the environment variable THB_TWAIN_PAGES, by default Pics/Twain/ two folders above the program, in
    /// name order. A picture's pixels lie on the platen at the picture's own resolution (96 dpi when it
    /// stores none); a scan cuts the acquire area from it at the current resolution.
    /// </summary>
    internal sealed class TwainScanner
    {
        internal const string SourceName = "THB Folder Scanner";
        internal const string FolderSetting = "THB_TWAIN_PAGES";
        private static readonly string[] Extensions = { ".png", ".jpg", ".jpeg", ".bmp", ".gif", ".tif", ".tiff" };

        internal static string PageFolder
        {
            get
            {
                string folder = Environment.GetEnvironmentVariable(FolderSetting);
                return string.IsNullOrEmpty(folder)
                    ? Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../Pics/Twain/"))
                    : Paths.Fix(folder);
            }
        }

        /// <summary>One capability: an enumeration (Values), a range (Min..Max by Step) or one read-only value.</summary>
        internal sealed class Cap
        {
            internal thbArrayDataType Type;
            internal thbDTWAIN_ContainerType Container;
            internal double[] Values;
            internal double Min, Max, Step, Default, Current;
            internal bool ReadOnly;

            internal double Nearest(double v)
            {
                if (Container == thbDTWAIN_ContainerType.thbDTWAIN_CONTRANGE)
                {
                    if (v < Min || v > Max) throw new ArgumentOutOfRangeException(null, v + " is outside the range " + Min + ".." + Max + ".");
                    return TwainRange.Nearest(new[] { Min, Max, Step }, v);
                }
                if (!Values.Contains(v)) throw new ArgumentException(v + " is not one of the values " + string.Join(", ", Values) + ".");
                return v;
            }
        }

        internal readonly Dictionary<thbDTWAIN_Capabilities, Cap> Caps = new Dictionary<thbDTWAIN_Capabilities, Cap>();
        /// <summary>The acquire area in inches (left, top, right, bottom); null for the whole page.</summary>
        internal RectangleF? Area;

        internal TwainScanner() { Reset(); }

        /// <summary>Back to the source's defaults, as on every open.</summary>
        internal void Reset()
        {
            Area = null;
            Caps.Clear();
            // Every open gets these eight capabilities with fixed containers, ranges and defaults,
            // and no others exist. A TWAIN source reports the values of its own device, so limits
            // such as 50..600 dpi in steps of 25, or rotation in quarter turns, say nothing about
            // a real scanner.
            Enumeration(thbDTWAIN_Capabilities.ICAP_PIXELTYPE, thbArrayDataType.thbTwainArrayLong, 2, 0, 1, 2);
            Enumeration(thbDTWAIN_Capabilities.ICAP_PIXELFLAVOR, thbArrayDataType.thbTwainArrayLong, 0, 0, 1);
            Enumeration(thbDTWAIN_Capabilities.ICAP_ROTATION, thbArrayDataType.thbTwainArrayDouble, 0, 0, 90, 180, 270);
            Range(thbDTWAIN_Capabilities.ICAP_XRESOLUTION, thbArrayDataType.thbTwainArrayDouble, 50, 600, 25, 100);
            Range(thbDTWAIN_Capabilities.ICAP_YRESOLUTION, thbArrayDataType.thbTwainArrayDouble, 50, 600, 25, 100);
            Range(thbDTWAIN_Capabilities.ICAP_BRIGHTNESS, thbArrayDataType.thbTwainArrayLong, -1000, 1000, 10, 0);
            Range(thbDTWAIN_Capabilities.ICAP_CONTRAST, thbArrayDataType.thbTwainArrayLong, -1000, 1000, 10, 0);
            Caps[thbDTWAIN_Capabilities.CAP_UICONTROLLABLE] = new Cap { Type = thbArrayDataType.thbTwainArrayLong, Container = thbDTWAIN_ContainerType.thbDTWAIN_CONTONEVALUE, Values = new double[] { 1 }, Default = 1, Current = 1, ReadOnly = true };
        }

        private void Enumeration(thbDTWAIN_Capabilities id, thbArrayDataType type, double current, params double[] values)
        {
            Caps[id] = new Cap { Type = type, Container = thbDTWAIN_ContainerType.thbDTWAIN_CONTENUMERATION, Values = values, Default = current, Current = current };
        }

        private void Range(thbDTWAIN_Capabilities id, thbArrayDataType type, double min, double max, double step, double current)
        {
            Caps[id] = new Cap { Type = type, Container = thbDTWAIN_ContainerType.thbDTWAIN_CONTRANGE, Min = min, Max = max, Step = step, Default = current, Current = current };
        }

        internal double this[thbDTWAIN_Capabilities id] { get { return Caps[id].Current; } }

        /// <summary>The picture files waiting on the platen, at most maxPages of them (-1: all).</summary>
        internal static List<string> PageFiles(int maxPages)
        {
            string folder = PageFolder;
            if (!Directory.Exists(folder))
                throw new DirectoryNotFoundException("The page folder '" + folder + "' of the scanner stand-in does not exist (set " + FolderSetting + ").");
            var files = Directory.GetFiles(folder).Where(f => Extensions.Contains(Path.GetExtension(f).ToLowerInvariant()))
                .OrderBy(f => f, StringComparer.Ordinal).ToList();
            if (files.Count == 0) throw new InvalidOperationException("There is no page in the folder '" + folder + "' of the scanner stand-in.");
            return maxPages > 0 ? files.Take(maxPages).ToList() : files;
        }

        /// <summary>Scans one page: the acquire area at the current resolution, rotated, with the current
        /// brightness, contrast, pixel flavor and pixel type. Null when the area misses the page.</summary>
        internal Bitmap Scan(string file)
        {
            Bitmap page;
            using (var fs = new FileStream(file, FileMode.Open, FileAccess.Read))
            using (var img = Image.FromStream(fs))
                page = new Bitmap(img);
            using (page)
            {
                double dpiX = page.HorizontalResolution > 1 ? page.HorizontalResolution : 96, dpiY = page.VerticalResolution > 1 ? page.VerticalResolution : 96;
                RectangleF whole = new RectangleF(0, 0, (float)(page.Width / dpiX), (float)(page.Height / dpiY));
                RectangleF cut = Area.HasValue ? RectangleF.Intersect(whole, Area.Value) : whole;
                if (cut.Width <= 0 || cut.Height <= 0) return null;
                double xres = this[thbDTWAIN_Capabilities.ICAP_XRESOLUTION], yres = this[thbDTWAIN_Capabilities.ICAP_YRESOLUTION];
                int w = Math.Max(1, (int)Math.Round(cut.Width * xres)), h = Math.Max(1, (int)Math.Round(cut.Height * yres));
                int rotation = (int)this[thbDTWAIN_Capabilities.ICAP_ROTATION];
                bool turned = rotation == 90 || rotation == 270;
                var rgb = new Bitmap(turned ? h : w, turned ? w : h, PixelFormat.Format24bppRgb);
                using (var g = Graphics.FromImage(rgb))
                {
                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half;
                    g.TranslateTransform(rgb.Width / 2f, rgb.Height / 2f);
                    g.RotateTransform(rotation);
                    g.TranslateTransform(-w / 2f, -h / 2f);
                    var src = new RectangleF((float)(cut.X * dpiX), (float)(cut.Y * dpiY), (float)(cut.Width * dpiX), (float)(cut.Height * dpiY));
                    g.DrawImage(page, new Rectangle(0, 0, w, h), src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel);
                }
                using (rgb)
                {
                    Bitmap result = Convert(rgb, (thbDTWAIN_PixelType)(int)this[thbDTWAIN_Capabilities.ICAP_PIXELTYPE]);
                    result.SetResolution((float)(turned ? yres : xres), (float)(turned ? xres : yres));
                    return result;
                }
            }
        }

        /// <summary>Applies brightness, contrast and pixel flavor and gives RGB 24 bpp, gray 8 bpp or black/white 1 bpp.</summary>
        private Bitmap Convert(Bitmap rgb, thbDTWAIN_PixelType type)
        {
            double brightness = this[thbDTWAIN_Capabilities.ICAP_BRIGHTNESS], contrast = this[thbDTWAIN_Capabilities.ICAP_CONTRAST];
            bool vanilla = this[thbDTWAIN_Capabilities.ICAP_PIXELFLAVOR] == 1;
            var lut = new byte[256];
            for (int i = 0; i < 256; i++)
            {
                double v = (i - 128) * (1000 + contrast) / 1000 + 128 + brightness * 255 / 1000;
                v = Math.Max(0, Math.Min(255, Math.Round(v)));
                lut[i] = (byte)(vanilla ? 255 - v : v);
            }
            int w = rgb.Width, h = rgb.Height;
            byte[] src = Bits(rgb, PixelFormat.Format24bppRgb, out int sstride);
            PixelFormat format = type == thbDTWAIN_PixelType.thbPT_RGB ? PixelFormat.Format24bppRgb
                : type == thbDTWAIN_PixelType.thbPT_GRAY ? PixelFormat.Format8bppIndexed
                : type == thbDTWAIN_PixelType.thbPT_BW ? PixelFormat.Format1bppIndexed
                : throw new ArgumentException("The scanner stand-in has no pixel type " + (int)type + ".");
            var result = new Bitmap(w, h, format);
            if (format != PixelFormat.Format24bppRgb)
            {
                ColorPalette pal = result.Palette;
                for (int i = 0; i < pal.Entries.Length; i++)
                {
                    int v = format == PixelFormat.Format1bppIndexed ? i * 255 : i;
                    pal.Entries[i] = Color.FromArgb(v, v, v);
                }
                result.Palette = pal;
            }
            var data = result.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, format);
            var dst = new byte[data.Stride * h];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    int s = y * sstride + x * 3;
                    byte b = lut[src[s]], g = lut[src[s + 1]], r = lut[src[s + 2]];
                    int d = y * data.Stride;
                    if (format == PixelFormat.Format24bppRgb) { dst[d + x * 3] = b; dst[d + x * 3 + 1] = g; dst[d + x * 3 + 2] = r; }
                    else
                    {
                        int gray = (int)Math.Round(0.299 * r + 0.587 * g + 0.114 * b);
                        if (format == PixelFormat.Format8bppIndexed) dst[d + x] = (byte)gray;
                        else if (gray >= 128) dst[d + x / 8] |= (byte)(0x80 >> (x % 8));
                    }
                }
            Marshal.Copy(dst, 0, data.Scan0, dst.Length);
            result.UnlockBits(data);
            return result;
        }

        /// <summary>The rows of a bitmap in its own format.</summary>
        internal static byte[] Bits(Bitmap bmp, PixelFormat format, out int stride)
        {
            var data = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, format);
            stride = data.Stride;
            var bytes = new byte[stride * bmp.Height];
            Marshal.Copy(data.Scan0, bytes, 0, bytes.Length);
            bmp.UnlockBits(data);
            return bytes;
        }

        internal static int BitsPerPixel(Bitmap bmp) { return Image.GetPixelFormatSize(bmp.PixelFormat); }

        /// <summary>Writes a page as an uncompressed TARGA file: 24-bit colour, or 8-bit gray for gray and black/white pages.</summary>
        internal static void SaveTarga(Bitmap page, string file)
        {
            if (page.Width > ushort.MaxValue || page.Height > ushort.MaxValue) throw new InvalidOperationException("The page is too large for a TARGA file.");
            bool color = page.PixelFormat == PixelFormat.Format24bppRgb;
            byte[] bits = Bits(page, page.PixelFormat, out int stride);
            using (var fs = new FileStream(file, FileMode.Create, FileAccess.Write))
            using (var bw = new BinaryWriter(fs))
            {
                bw.Write(new byte[] { 0, 0, (byte)(color ? 2 : 3), 0, 0, 0, 0, 0, 0, 0, 0, 0 });
                bw.Write((ushort)page.Width);
                bw.Write((ushort)page.Height);
                bw.Write((byte)(color ? 24 : 8));
                bw.Write((byte)0x20);   // rows run from the top
                bool oneBit = page.PixelFormat == PixelFormat.Format1bppIndexed;
                var row = new byte[page.Width * (color ? 3 : 1)];
                for (int y = 0; y < page.Height; y++)
                {
                    if (oneBit)
                        for (int x = 0; x < page.Width; x++) row[x] = (byte)((bits[y * stride + x / 8] & (0x80 >> (x % 8))) != 0 ? 255 : 0);
                    else
                        Buffer.BlockCopy(bits, y * stride, row, 0, row.Length);
                    bw.Write(row);
                }
            }
        }

        /// <summary>The source's own dialog: the page folder and a Scan (or OK) and a Cancel button.</summary>
        internal static Form Dialog(string okText)
        {
            // A TWAIN source shows its driver's own interface. This stub's dialog only names the
            // page folder and offers a confirm and a Cancel button, so no setting can be changed
            // in it.
            var f = new Form { Text = SourceName, FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ClientSize = new Size(360, 110), StartPosition = FormStartPosition.CenterScreen, ShowInTaskbar = false };
            var label = new Label { Text = "Pages: " + PageFolder, Location = new Point(12, 12), Size = new Size(336, 50) };
            var ok = new Button { Text = okText, DialogResult = DialogResult.OK, Location = new Point(184, 72) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(268, 72) };
            f.Controls.AddRange(new Control[] { label, ok, cancel });
            EventHandler close = (s, e) => { if (!f.Modal) f.Close(); };   // a shown (modeless) dialog closes itself
            ok.Click += close;
            cancel.Click += close;
            f.AcceptButton = ok;
            f.CancelButton = cancel;
            return f;
        }
    }
}
