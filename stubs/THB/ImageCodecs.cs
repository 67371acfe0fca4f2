// Stand-in for the THB imaging component: writing pictures (BMP, JPEG, PNG, GIF through
// System.Drawing; PCX, TGA, PSD and PDF by small writers of its own) and reading PCX and TGA.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace THB
{
    internal static class ImageCodecs
    {
        internal static void Save(THBImageEdit[] pages, Stream s, thbImgFormat format, THBFileFormatSettings set)
        {
            var b = pages[0].Bmp;
            switch (format)
            {
                case thbImgFormat.BMP: if (set.BMPUseRLE && THBImageStandard.Bpp(b) == 8) WriteBmpRle8(b, s); else b.Save(s, ImageFormat.Bmp); break;
                case thbImgFormat.PNG: b.Save(s, ImageFormat.Png); break;
                case thbImgFormat.GIF: b.Save(s, ImageFormat.Gif); break;
                case thbImgFormat.JPG: SaveJpeg(b, s, set); break;
                case thbImgFormat.TIF: TiffWriter.Write(pages, s); break;
                case thbImgFormat.PCX: WritePcx(b, s); break;
                case thbImgFormat.TGA: WriteTga(b, s); break;
                case thbImgFormat.PSD: WritePsd(b, s); break;
                case thbImgFormat.PDF: WritePdf(pages, s, set); break;
                default: throw new NotSupportedException("No export filter for image format " + (int)format + ": its import/export DLL is not registered.");
            }
        }

        private static ImageCodecInfo Codec(ImageFormat f)
        {
            foreach (var c in ImageCodecInfo.GetImageEncoders()) if (c.FormatID == f.Guid) return c;
            throw new NotSupportedException("System.Drawing has no encoder for " + f + ".");
        }

        private static Bitmap Rgb24(Bitmap b, bool grey)
        {
            var p = THBImageStandard.Argb(b);
            if (grey) for (int i = 0; i < p.Length; i++) p[i] = Px.Grey(p[i]);
            return THBImageStandard.FromArgb(p, b.Width, b.Height, 24, null, b);
        }

        internal static byte[] JpegBytes(Bitmap b, THBFileFormatSettings set)
        {
            using (var rgb = Rgb24(b, set.JPGGrayscale))
            using (var ps = new EncoderParameters(1))
            using (var ms = new MemoryStream())
            {
                ps.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)Math.Max(1, Math.Min(100, set.JPGQuality)));
                rgb.Save(ms, Codec(ImageFormat.Jpeg), ps);
                return ms.ToArray();
            }
        }

        private static void SaveJpeg(Bitmap b, Stream s, THBFileFormatSettings set) { var d = JpegBytes(b, set); s.Write(d, 0, d.Length); }

        // An 8-bit BMP file with run-length encoded rows (BI_RLE8); RLE does not apply to other depths.
        private static void WriteBmpRle8(Bitmap b, Stream s)
        {
            int w = b.Width, h = b.Height, off = 14 + 40 + 1024;
            var idx = Indices(b);
            var d = new MemoryStream();
            for (int y = h - 1; y >= 0; y--)
            {
                for (int x = 0, n; x < w; x += n)
                {
                    for (n = 1; x + n < w && n < 255 && idx[y * w + x + n] == idx[y * w + x]; n++) { }
                    d.WriteByte((byte)n); d.WriteByte(idx[y * w + x]);
                }
                d.WriteByte(0); d.WriteByte(y == 0 ? (byte)1 : (byte)0);
            }
            var o = new BinaryWriter(s);
            o.Write((ushort)0x4D42); o.Write(off + (int)d.Length); o.Write(0); o.Write(off);
            o.Write(40); o.Write(w); o.Write(h); o.Write((short)1); o.Write((short)8); o.Write(1); o.Write((int)d.Length);
            o.Write((int)(THBImageEdit.Dpi(b.HorizontalResolution) / 0.0254)); o.Write((int)(THBImageEdit.Dpi(b.VerticalResolution) / 0.0254)); o.Write(256); o.Write(0);
            foreach (var c in b.Palette.Entries) { o.Write(c.B); o.Write(c.G); o.Write(c.R); o.Write((byte)0); }
            for (int i = b.Palette.Entries.Length; i < 256; i++) o.Write(0);
            o.Write(d.ToArray());
            o.Flush();
        }

        // ---- PCX (ZSoft, version 5, run-length encoded; palette pictures as 8 bits, others as 24 bits in 3 planes) ----

        private static void WritePcx(Bitmap b, Stream s)
        {
            int bpp = THBImageStandard.Bpp(b), w = b.Width, h = b.Height, planes = bpp <= 8 ? 1 : 3, bpl = (w + 1) & ~1;
            var hd = new byte[128];
            hd[0] = 10; hd[1] = 5; hd[2] = 1; hd[3] = 8; hd[65] = (byte)planes; hd[68] = 1;
            Put16(hd, 8, w - 1); Put16(hd, 10, h - 1); Put16(hd, 66, bpl);
            Put16(hd, 12, (int)THBImageEdit.Dpi(b.HorizontalResolution)); Put16(hd, 14, (int)THBImageEdit.Dpi(b.VerticalResolution));
            s.Write(hd, 0, 128);
            var idx = bpp <= 8 ? Indices(b) : null;
            var p = bpp > 8 ? THBImageStandard.Argb(b) : null;
            var line = new byte[bpl];
            for (int y = 0; y < h; y++)
                for (int pl = 0; pl < planes; pl++)
                {
                    for (int x = 0; x < w; x++) line[x] = idx != null ? idx[y * w + x] : (byte)(p[y * w + x] >> (16 - pl * 8));
                    for (int i = 0, n; i < bpl; i += n)
                    {
                        for (n = 1; i + n < bpl && n < 63 && line[i + n] == line[i]; n++) { }
                        if (n > 1 || line[i] >= 0xC0) s.WriteByte((byte)(0xC0 | n));
                        s.WriteByte(line[i]);
                    }
                }
            if (idx == null) return;
            s.WriteByte(12);
            var e = b.Palette.Entries;
            for (int i = 0; i < 256; i++) { var c = i < e.Length ? e[i] : Color.Black; s.WriteByte(c.R); s.WriteByte(c.G); s.WriteByte(c.B); }
        }

        internal static Bitmap ReadPcx(byte[] d)
        {
            int w = Get16(d, 8) - Get16(d, 4) + 1, h = Get16(d, 10) - Get16(d, 6) + 1, planes = d[65], bpl = Get16(d, 66);
            if (d[3] != 8 || (planes != 1 && planes != 3)) throw new InvalidDataException("PCX files of " + d[3] + " bits in " + planes + " planes are not read by the stand-in.");
            var data = new byte[bpl * planes * h];
            for (int i = 128, o = 0; o < data.Length && i < d.Length;)
            {
                int v = d[i++], n = 1;
                if (v >= 0xC0) { n = v & 0x3F; v = d[i++]; }
                while (n-- > 0 && o < data.Length) data[o++] = (byte)v;
            }
            if (planes == 1)
            {
                var idx = new byte[w * h];
                for (int y = 0; y < h; y++) Array.Copy(data, y * bpl, idx, y * w, w);
                var pal = new Color[256];
                for (int i = 0, at = d.Length - 768; i < 256; i++) pal[i] = Color.FromArgb(d[at + i * 3], d[at + i * 3 + 1], d[at + i * 3 + 2]);
                return THBImageStandard.FromIndices(idx, w, h, 8, pal);
            }
            var px = new int[w * h];
            for (int y = 0; y < h; y++)
                for (int x = 0, r = y * bpl * 3 + x; x < w; x++, r++) px[y * w + x] = unchecked((int)0xFF000000) | (data[r] << 16) | (data[r + bpl] << 8) | data[r + 2 * bpl];
            return THBImageStandard.FromArgb(px, w, h, 24, null, null);
        }

        // ---- TGA (Truevision, uncompressed, top-left origin) ----

        private static void WriteTga(Bitmap b, Stream s)
        {
            int bpp = THBImageStandard.Bpp(b), w = b.Width, h = b.Height;
            var hd = new byte[18];
            if (bpp <= 8) { hd[1] = 1; hd[2] = 1; Put16(hd, 5, 256); hd[7] = 24; hd[16] = 8; }
            else { hd[2] = 2; hd[16] = (byte)(bpp == 32 ? 32 : 24); }
            Put16(hd, 12, w); Put16(hd, 14, h);
            hd[17] = (byte)(0x20 | (bpp == 32 ? 8 : 0));
            s.Write(hd, 0, 18);
            if (bpp <= 8)
            {
                var e = b.Palette.Entries;
                for (int i = 0; i < 256; i++) { var c = i < e.Length ? e[i] : Color.Black; s.WriteByte(c.B); s.WriteByte(c.G); s.WriteByte(c.R); }
                var idx = Indices(b);
                s.Write(idx, 0, idx.Length);
                return;
            }
            var p = THBImageStandard.Argb(b);
            int n = bpp == 32 ? 4 : 3;
            var o = new byte[w * h * n];
            for (int i = 0; i < p.Length; i++) for (int k = 0; k < n; k++) o[i * n + k] = (byte)(p[i] >> (k * 8));
            s.Write(o, 0, o.Length);
        }

        internal static Bitmap ReadTga(byte[] d)
        {
            int idLen = d[0], type = d[2], mapLen = Get16(d, 5), mapBits = d[7], w = Get16(d, 12), h = Get16(d, 14), bits = d[16];
            bool top = (d[17] & 0x20) != 0;
            if (!(type == 1 && bits == 8 && mapBits == 24) && !(type == 2 && (bits == 24 || bits == 32)))
                throw new InvalidDataException("TGA files of type " + type + " with " + bits + " bits are not read by the stand-in.");
            int at = 18 + idLen, mapAt = at;
            if (type == 1) at += mapLen * 3;
            if (type != 2)
            {
                var idx = new byte[w * h];
                for (int y = 0; y < h; y++) Array.Copy(d, at + y * w, idx, (top ? y : h - 1 - y) * w, w);
                var pal = new Color[mapLen];
                for (int i = 0; i < mapLen; i++) pal[i] = Color.FromArgb(d[mapAt + i * 3 + 2], d[mapAt + i * 3 + 1], d[mapAt + i * 3]);
                return THBImageStandard.FromIndices(idx, w, h, 8, pal);
            }
            var px = new int[w * h];
            int n = bits / 8;
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    int i = at + (y * w + x) * n;
                    px[(top ? y : h - 1 - y) * w + x] = (n == 4 ? d[i + 3] << 24 : unchecked((int)0xFF000000)) | (d[i + 2] << 16) | (d[i + 1] << 8) | d[i];
                }
            return THBImageStandard.FromArgb(px, w, h, bits, null, null);
        }

        // ---- PSD (Photoshop, one merged RGB image, raw) ----

        private static void WritePsd(Bitmap b, Stream s)
        {
            bool alpha = THBImageStandard.Bpp(b) == 32;
            int w = b.Width, h = b.Height, ch = alpha ? 4 : 3;
            var o = new BinaryWriter(s);
            o.Write(Encoding.ASCII.GetBytes("8BPS")); Be(o, 1, 2); o.Write(new byte[6]);
            Be(o, ch, 2); Be(o, h, 4); Be(o, w, 4); Be(o, 8, 2); Be(o, 3, 2);
            Be(o, 0, 4); Be(o, 0, 4); Be(o, 0, 4); Be(o, 0, 2);
            var p = THBImageStandard.Argb(b);
            var plane = new byte[w * h];
            int[] shift = { 16, 8, 0, 24 };
            for (int c = 0; c < ch; c++)
            {
                for (int i = 0; i < p.Length; i++) plane[i] = (byte)(p[i] >> shift[c]);
                o.Write(plane);
            }
            o.Flush();
        }

        // ---- PDF (one page per picture, image as JPEG or Flate data) ----

        private static void WritePdf(THBImageEdit[] pages, Stream s, THBFileFormatSettings set)
        {
            if (set.PDFSubformat != thbImgFormat.JPG && set.PDFSubformat != thbImgFormat.TIF)
                throw new NotSupportedException("PDF subformat " + (int)set.PDFSubformat + " needs its import/export DLL, which is not registered.");
            var pdf = new PdfOut(s);
            int n = pages.Length, kids = 3;
            pdf.Obj(1, "<< /Type /Catalog /Pages 2 0 R >>");
            var refs = new StringBuilder();
            for (int i = 0; i < n; i++) refs.Append(kids + i * 3).Append(" 0 R ");
            pdf.Obj(2, "<< /Type /Pages /Count " + n + " /Kids [" + refs + "] >>");
            for (int i = 0; i < n; i++)
            {
                var b = pages[i].Bmp;
                int pg = kids + i * 3, w = b.Width, h = b.Height, bpp = THBImageStandard.Bpp(b);
                string pw = F(w * 72.0 / THBImageEdit.Dpi(b.HorizontalResolution)), ph = F(h * 72.0 / THBImageEdit.Dpi(b.VerticalResolution));
                pdf.Obj(pg, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + pw + " " + ph + "] /Resources << /XObject << /Im0 " + (pg + 1) + " 0 R >> >> /Contents " + (pg + 2) + " 0 R >>");
                byte[] data; string dict;
                if (bpp >= 24 && set.PDFSubformat == thbImgFormat.JPG)
                {
                    data = JpegBytes(b, set);
                    dict = "/ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode";
                }
                else if (bpp == 1)
                {
                    var e = b.Palette.Entries;
                    data = Flate(Rows(b, 1));
                    dict = "/ColorSpace [/Indexed /DeviceRGB 1 <" + Hex(e, 2) + ">] /BitsPerComponent 1 /Filter /FlateDecode";
                }
                else if (bpp == 8)
                {
                    data = Flate(Indices(b));
                    dict = "/ColorSpace [/Indexed /DeviceRGB 255 <" + Hex(b.Palette.Entries, 256) + ">] /BitsPerComponent 8 /Filter /FlateDecode";
                }
                else
                {
                    var p = THBImageStandard.Argb(b);
                    var raw = new byte[p.Length * 3];
                    for (int k = 0; k < p.Length; k++) { raw[k * 3] = (byte)(p[k] >> 16); raw[k * 3 + 1] = (byte)(p[k] >> 8); raw[k * 3 + 2] = (byte)p[k]; }
                    data = Flate(raw);
                    dict = "/ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /FlateDecode";
                }
                pdf.Stream(pg + 1, "<< /Type /XObject /Subtype /Image /Width " + w + " /Height " + h + " " + dict, data);
                pdf.Stream(pg + 2, "<<", Encoding.ASCII.GetBytes("q " + pw + " 0 0 " + ph + " 0 0 cm /Im0 Do Q"));
            }
            string[] keys = { "Title", "CreationDate", "Author", "Creator", "Subject", "Producer", "Keywords" };
            var info = new StringBuilder("<<");
            for (int k = 0; k < keys.Length; k++)
                if (!string.IsNullOrEmpty(set.PdfInfo[k])) info.Append(" /").Append(keys[k]).Append(" (").Append(set.PdfInfo[k].Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)")).Append(")");
            int infoId = kids + n * 3;
            pdf.Obj(infoId, info + " >>");
            pdf.End(infoId);
        }

        private sealed class PdfOut
        {
            private readonly Stream s_;
            private readonly long start_;
            private readonly System.Collections.Generic.SortedDictionary<int, long> at_ = new System.Collections.Generic.SortedDictionary<int, long>();
            internal PdfOut(Stream s) { s_ = s; start_ = s.Position; W("%PDF-1.4\n%\u00e2\u00e3\u00cf\u00d3\n"); }
            private void W(string t) { var d = Encoding.GetEncoding(28591).GetBytes(t); s_.Write(d, 0, d.Length); }
            internal void Obj(int id, string body) { at_[id] = s_.Position - start_; W(id + " 0 obj\n" + body + "\nendobj\n"); }
            internal void Stream(int id, string dict, byte[] data)
            {
                at_[id] = s_.Position - start_;
                W(id + " 0 obj\n" + dict + " /Length " + data.Length + " >>\nstream\n");
                s_.Write(data, 0, data.Length);
                W("\nendstream\nendobj\n");
            }
            internal void End(int info)
            {
                long xref = s_.Position - start_;
                var t = new StringBuilder("xref\n0 " + (at_.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var kv in at_) t.Append(kv.Value.ToString("D10")).Append(" 00000 n \n");
                t.Append("trailer\n<< /Size " + (at_.Count + 1) + " /Root 1 0 R /Info " + info + " 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                W(t.ToString());
            }
        }

        private static string F(double v) { return v.ToString("0.##", CultureInfo.InvariantCulture); }

        private static string Hex(Color[] e, int n)
        {
            var t = new StringBuilder();
            for (int i = 0; i < n; i++) { var c = i < e.Length ? e[i] : Color.Black; t.Append(c.R.ToString("X2")).Append(c.G.ToString("X2")).Append(c.B.ToString("X2")); }
            return t.ToString();
        }

        private static byte[] Flate(byte[] raw)
        {
            using (var ms = new MemoryStream())
            {
                ms.WriteByte(0x78); ms.WriteByte(0x9C);
                using (var z = new DeflateStream(ms, CompressionMode.Compress, true)) z.Write(raw, 0, raw.Length);
                uint a = 1, b2 = 0;
                foreach (byte v in raw) { a = (a + v) % 65521; b2 = (b2 + a) % 65521; }
                uint ad = (b2 << 16) | a;
                ms.WriteByte((byte)(ad >> 24)); ms.WriteByte((byte)(ad >> 16)); ms.WriteByte((byte)(ad >> 8)); ms.WriteByte((byte)ad);
                return ms.ToArray();
            }
        }

        internal static byte[] Indices(Bitmap b)
        {
            int w = b.Width, h = b.Height, bpp = THBImageStandard.Bpp(b);
            var rows = Rows(b, bpp);
            int stride = (w * bpp + 7) / 8;
            var idx = new byte[w * h];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                    idx[y * w + x] = bpp == 8 ? rows[y * stride + x] : (byte)((rows[y * stride + (x >> 3)] >> (7 - (x & 7))) & 1);
            return idx;
        }

        private static byte[] Rows(Bitmap b, int bpp)
        {
            int w = b.Width, h = b.Height, stride = (w * bpp + 7) / 8;
            var pf = THBImageStandard.Pf(bpp);
            var o = new byte[stride * h];
            var d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, pf);
            for (int y = 0; y < h; y++) System.Runtime.InteropServices.Marshal.Copy(d.Scan0 + y * d.Stride, o, y * stride, stride);
            b.UnlockBits(d);
            return o;
        }

        private static void Put16(byte[] d, int at, int v) { d[at] = (byte)v; d[at + 1] = (byte)(v >> 8); }
        private static int Get16(byte[] d, int at) { return d[at] | (d[at + 1] << 8); }
        private static void Be(BinaryWriter o, int v, int n) { for (int i = n - 1; i >= 0; i--) o.Write((byte)(v >> (i * 8))); }
    }
}
