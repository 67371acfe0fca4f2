// Stand-in for the THB imaging component: a TIFF writer of its own (libgdiplus writes neither
// palette pictures, several pages nor the compressions asked): 1, 8, 24 and 32 bits per pixel,
// uncompressed, PackBits, LZW or JPEG as each page's settings ask, one strip per page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

namespace THB
{
    internal static class TiffWriter
    {
        internal static void Write(THBImageEdit[] pages, Stream s)
        {
            var o = new BinaryWriter(s);
            long start = s.Position;
            o.Write(new byte[] { (byte)'I', (byte)'I', 42, 0 });
            long link = s.Position;
            o.Write(0);
            foreach (var page in pages)
            {
                var b = page.Bmp;
                var set = page.FileFormatSettings;
                int bpp = THBImageStandard.Bpp(b), w = b.Width, h = b.Height, comp;
                byte[] data;
                var tags = new SortedDictionary<int, object>();
                if (set.TIFFCompression == thbTIFFCompression.JPEG)
                {
                    data = ImageCodecs.JpegBytes(b, set);
                    bpp = 24; comp = 7;
                    tags[262] = 6;
                    tags[530] = Subsampling(data);
                }
                else
                {
                    data = Raw(b, bpp);
                    switch (set.TIFFCompression)
                    {
                        case thbTIFFCompression.NONE: comp = 1; break;
                        case thbTIFFCompression.LZW: comp = 5; data = Lzw(data); break;
                        case thbTIFFCompression.thbTIFF_CT_PACKBITS: comp = 32773; data = PackBits(data, (w * bpp + 7) / 8); break;
                        default: throw new NotSupportedException("TIFF compression " + set.TIFFCompression + " is not written by the THB stand-in.");
                    }
                    if (bpp <= 8)
                    {
                        var e = b.Palette.Entries;
                        var map = new ushort[3 << bpp];
                        for (int i = 0; i < (1 << bpp); i++)
                        {
                            var c = i < e.Length ? e[i] : Color.Black;
                            map[i] = (ushort)(c.R * 257); map[i + (1 << bpp)] = (ushort)(c.G * 257); map[i + (2 << bpp)] = (ushort)(c.B * 257);
                        }
                        tags[262] = 3; tags[320] = map;
                    }
                    else tags[262] = 2;
                    if (bpp == 32) tags[338] = 2;
                }
                int spp = bpp <= 8 ? 1 : bpp / 8;
                long dataAt = s.Position - start;
                o.Write(data);
                if ((s.Position & 1) != 0) o.Write((byte)0);
                tags[256] = w; tags[257] = h; tags[259] = comp; tags[273] = (int)dataAt; tags[277] = spp; tags[278] = h; tags[279] = data.Length;
                var bits = new ushort[spp];
                for (int i = 0; i < spp; i++) bits[i] = (ushort)(bpp <= 8 ? bpp : 8);
                tags[258] = bits;
                tags[282] = new[] { (int)Math.Round(THBImageEdit.Dpi(b.HorizontalResolution)), 1 };
                tags[283] = new[] { (int)Math.Round(THBImageEdit.Dpi(b.VerticalResolution)), 1 };
                tags[296] = 2;
                link = WriteIfd(o, s, start, link, tags);
            }
            o.Flush();
        }

        // Writes one IFD, points the previous link at it and returns the position of its own next link.
        private static long WriteIfd(BinaryWriter o, Stream s, long start, long link, SortedDictionary<int, object> tags)
        {
            var extra = new MemoryStream();
            long ifdAt = s.Position - start, extraAt = ifdAt + 2 + tags.Count * 12 + 4;
            var entries = new MemoryStream();
            var e = new BinaryWriter(entries);
            var x = new BinaryWriter(extra);
            foreach (var kv in tags)
            {
                e.Write((ushort)kv.Key);
                if (kv.Value is int && kv.Key != 273 && kv.Key != 279 && kv.Key != 256 && kv.Key != 257 && kv.Key != 278)
                { e.Write((ushort)3); e.Write(1); e.Write((ushort)(int)kv.Value); e.Write((ushort)0); }
                else if (kv.Value is int) { e.Write((ushort)4); e.Write(1); e.Write((int)kv.Value); }
                else if (kv.Value is int[])
                {
                    var r = (int[])kv.Value;
                    e.Write((ushort)5); e.Write(1); e.Write((int)(extraAt + extra.Length));
                    x.Write(r[0]); x.Write(r[1]);
                }
                else
                {
                    var v = (ushort[])kv.Value;
                    e.Write((ushort)3); e.Write(v.Length);
                    if (v.Length <= 2) { e.Write(v[0]); e.Write(v.Length > 1 ? v[1] : (ushort)0); }
                    else { e.Write((int)(extraAt + extra.Length)); foreach (var u in v) x.Write(u); }
                }
            }
            o.Write((ushort)tags.Count);
            o.Write(entries.ToArray());
            long next = s.Position;
            o.Write(0);
            o.Write(extra.ToArray());
            if ((s.Position & 1) != 0) o.Write((byte)0);
            o.Flush();
            long end = s.Position;
            s.Position = link; o.Write((int)ifdAt); o.Flush();
            s.Position = end;
            return next;
        }

        // The rows packed without padding: palette indices, or RGB(A).
        private static byte[] Raw(Bitmap b, int bpp)
        {
            if (bpp <= 8)
            {
                var idx = ImageCodecs.Indices(b);
                if (bpp == 8) return idx;
                int w = b.Width, stride = (w + 7) / 8;
                var o = new byte[stride * b.Height];
                for (int y = 0; y < b.Height; y++) for (int x = 0; x < w; x++) if (idx[y * w + x] != 0) o[y * stride + (x >> 3)] |= (byte)(0x80 >> (x & 7));
                return o;
            }
            var p = THBImageStandard.Argb(b);
            int n = bpp / 8;
            var d = new byte[p.Length * n];
            for (int i = 0; i < p.Length; i++)
            {
                d[i * n] = (byte)(p[i] >> 16); d[i * n + 1] = (byte)(p[i] >> 8); d[i * n + 2] = (byte)p[i];
                if (n == 4) d[i * n + 3] = (byte)(p[i] >> 24);
            }
            return d;
        }

        // The sampling factors of the luminance in a JPEG stream (SOF marker).
        private static ushort[] Subsampling(byte[] j)
        {
            for (int i = 2; i + 4 < j.Length;)
            {
                int m = j[i + 1], len = (j[i + 2] << 8) | j[i + 3];
                if (m == 0xC0 || m == 0xC1 || m == 0xC2) { int f = j[i + 11]; return new[] { (ushort)(f >> 4), (ushort)(f & 15) }; }
                i += 2 + len;
            }
            return new ushort[] { 2, 2 };
        }

        private static byte[] PackBits(byte[] d, int stride)
        {
            var o = new MemoryStream();
            for (int row = 0; row < d.Length; row += stride)
            {
                int end = row + stride, i = row;
                while (i < end)
                {
                    int run = 1;
                    while (i + run < end && run < 128 && d[i + run] == d[i]) run++;
                    if (run > 1) { o.WriteByte((byte)(257 - run)); o.WriteByte(d[i]); i += run; continue; }
                    int lit = 1;
                    while (i + lit < end && lit < 128 && !(i + lit + 1 < end && d[i + lit] == d[i + lit + 1])) lit++;
                    o.WriteByte((byte)(lit - 1)); o.Write(d, i, lit); i += lit;
                }
            }
            return o.ToArray();
        }

        private static byte[] Lzw(byte[] d)
        {
            var o = new MemoryStream();
            int acc = 0, nb = 0, width = 9, next = 258, w = -1;
            Action<int> put = code =>
            {
                acc = (acc << width) | code; nb += width;
                while (nb >= 8) { o.WriteByte((byte)(acc >> (nb - 8))); nb -= 8; }
                acc &= (1 << nb) - 1;
            };
            Action grow = () =>
            {
                next++;
                if (next == 4094) { put(256); next = 258; width = 9; return; }
                if (next > (1 << width) - 1) width++;
            };
            var dict = new Dictionary<int, int>();
            put(256);
            foreach (byte c in d)
            {
                if (w < 0) { w = c; continue; }
                int key = (w << 8) | c, code;
                if (dict.TryGetValue(key, out code)) { w = code; continue; }
                put(w);
                dict[key] = next;
                bool reset = next + 1 == 4094;
                grow();
                if (reset) dict.Clear();
                w = c;
            }
            if (w >= 0) { put(w); grow(); }
            put(257);
            if (nb > 0) o.WriteByte((byte)(acc << (8 - nb)));
            return o.ToArray();
        }
    }
}
