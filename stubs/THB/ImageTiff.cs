// Stand-in for the THB imaging component: a TIFF writer of its own (libgdiplus writes neither
// palette pictures, several pages nor the compressions asked): 1, 8, 24 and 32 bits per pixel,
// uncompressed, PackBits, LZW, JPEG or CCITT G4 (1 bit) as each page's settings ask, one strip per page.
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
                else if (set.TIFFCompression == thbTIFFCompression.CCITT_G4_FAX_2D)
                {
                    if (bpp != 1) throw new NotSupportedException("CCITT G4 compression codes 1-bit pictures only; this one has " + bpp + " bits per pixel.");
                    var e = b.Palette.Entries;
                    var idx = ImageCodecs.Indices(b);
                    var black = new bool[idx.Length];
                    for (int i = 0; i < idx.Length; i++) black[i] = THBImageStandard.Lum(e[idx[i]].ToArgb()) < 128;
                    data = G4(black, w, h);
                    comp = 4; tags[262] = 0;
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

        // The codes of CCITT T.4/T.6: white and black run lengths 0..63, then make-up codes for 64..1728 and the
        // shared ones for 1792..2560 (entry 63 + n / 64 for a run n of 64 and more).
        private const string WhiteTerm = "00110101 000111 0111 1000 1011 1100 1110 1111 10011 10100 00111 01000 001000 000011 110100 110101 101010 101011 0100111 0001100 0001000 0010111 0000011 0000100 0101000 0101011 0010011 0100100 0011000 00000010 00000011 00011010 00011011 00010010 00010011 00010100 00010101 00010110 00010111 00101000 00101001 00101010 00101011 00101100 00101101 00000100 00000101 00001010 00001011 01010010 01010011 01010100 01010101 00100100 00100101 01011000 01011001 01011010 01011011 01001010 01001011 00110010 00110011 00110100";
        private const string WhiteMakeUp = " 11011 10010 010111 0110111 00110110 00110111 01100100 01100101 01101000 01100111 011001100 011001101 011010010 011010011 011010100 011010101 011010110 011010111 011011000 011011001 011011010 011011011 010011000 010011001 010011010 011000 010011011";
        private const string BlackTerm = "0000110111 010 11 10 011 0011 0010 00011 000101 000100 0000100 0000101 0000111 00000100 00000111 000011000 0000010111 0000011000 0000001000 00001100111 00001101000 00001101100 00000110111 00000101000 00000010111 00000011000 000011001010 000011001011 000011001100 000011001101 000001101000 000001101001 000001101010 000001101011 000011010010 000011010011 000011010100 000011010101 000011010110 000011010111 000001101100 000001101101 000011011010 000011011011 000001010100 000001010101 000001010110 000001010111 000001100100 000001100101 000001010010 000001010011 000000100100 000000110111 000000111000 000000100111 000000101000 000001011000 000001011001 000000101011 000000101100 000001011010 000001100110 000001100111";
        private const string BlackMakeUp = " 0000001111 000011001000 000011001001 000001011011 000000110011 000000110100 000000110101 0000001101100 0000001101101 0000001001010 0000001001011 0000001001100 0000001001101 0000001110010 0000001110011 0000001110100 0000001110101 0000001110110 0000001110111 0000001010010 0000001010011 0000001010100 0000001010101 0000001011010 0000001011011 0000001100100 0000001100101";
        private const string MakeUpLong = " 00000001000 00000001100 00000001101 000000010010 000000010011 000000010100 000000010101 000000010110 000000010111 000000011100 000000011101 000000011110 000000011111";
        private static readonly string[] WhiteCodes = (WhiteTerm + WhiteMakeUp + MakeUpLong).Split(' '), BlackCodes = (BlackTerm + BlackMakeUp + MakeUpLong).Split(' ');
        // Vertical mode codes for b1 - a1 = -3..3.
        private static readonly string[] Vertical = { "0000011", "000011", "011", "1", "010", "000010", "0000010" };

        // CCITT Group 4 (T.6): each row coded against the row above (an all white row above the first).
        private static byte[] G4(bool[] black, int w, int h)
        {
            var o = new MemoryStream();
            int acc = 0, nb = 0;
            Action<string> put = bits => { foreach (char c in bits) { acc = (acc << 1) | (c - '0'); if (++nb == 8) { o.WriteByte((byte)acc); acc = nb = 0; } } };
            Action<int, bool> span = (n, blk) =>
            {
                var t = blk ? BlackCodes : WhiteCodes;
                for (; n >= 2624; n -= 2560) put(t[103]);
                if (n >= 64) { put(t[63 + n / 64]); n %= 64; }
                put(t[n]);
            };
            bool[] up = new bool[w], cur = new bool[w];
            // The first position from 'from' on whose colour is not c (w past the row's end).
            Func<bool[], int, bool, int> next = (row, from, c) => { while (from < w && row[from] == c) from++; return from; };
            for (int y = 0; y < h; y++)
            {
                Array.Copy(black, y * w, cur, 0, w);
                int a0 = 0, a1 = next(cur, 0, false), b1 = next(up, 0, false);
                while (true)
                {
                    int b2 = b1 < w ? next(up, b1, up[b1]) : w;
                    if (b2 < a1) { put("0001"); a0 = b2; }
                    else if (Math.Abs(b1 - a1) <= 3) { put(Vertical[b1 - a1 + 3]); a0 = a1; }
                    else
                    {
                        int a2 = a1 < w ? next(cur, a1, cur[a1]) : w;
                        bool c0 = a0 + a1 != 0 && cur[a0];
                        put("001"); span(a1 - a0, c0); span(a2 - a1, !c0);
                        a0 = a2;
                    }
                    if (a0 >= w) break;
                    bool c = cur[a0];
                    a1 = next(cur, a0, c);
                    b1 = next(up, next(up, a0, !c), c);
                }
                var t2 = up; up = cur; cur = t2;
            }
            put("000000000001000000000001");
            if (nb > 0) o.WriteByte((byte)(acc << (8 - nb)));
            return o.ToArray();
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
