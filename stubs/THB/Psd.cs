// Stand-in for the THB imaging component: Photoshop (PSD) files, their merged picture and their layers.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace THB
{
    /// <summary>Reads 8-bit RGB(A) PSD files (raw or RLE channels): the merged picture and the layers.</summary>
    internal static class PsdReader
    {
        internal sealed class Layer
        {
            internal string Name;
            internal Rectangle Bounds;
            internal byte Opacity;
            internal bool Hidden;
            internal Bitmap Bitmap;
        }

        internal sealed class Document
        {
            internal int Width, Height;
            internal Bitmap Merged;
            internal readonly List<Layer> Layers = new List<Layer>();
        }

        /// <summary>The file's merged (flat) picture.</summary>
        internal static Bitmap ReadMerged(Stream s)
        {
            return Read(s, false).Merged;
        }

        internal static Document Read(Stream s, bool withLayers)
        {
            var r = new BigEndianReader(s);
            if (Encoding.ASCII.GetString(r.Bytes(4)) != "8BPS") throw new InvalidDataException("Not a PSD file (no 8BPS signature).");
            if (r.U16() != 1) throw new NotSupportedException("Only PSD version 1 files are supported (not PSB).");
            r.Bytes(6);
            int channels = r.U16();
            var doc = new Document { Height = (int)r.U32(), Width = (int)r.U32() };
            int depth = r.U16(), mode = r.U16();
            if (depth != 8 || mode != 3) throw new NotSupportedException("Only 8-bit RGB PSD files are supported (this one has " + depth + " bits, colour mode " + mode + ").");
            r.Skip(r.U32());                       // colour mode data
            r.Skip(r.U32());                       // image resources
            long maskEnd = r.U32();
            maskEnd += s.Position;
            bool mergedAlpha = false;
            if (maskEnd > s.Position)
            {
                long layerEnd = r.U32();
                layerEnd += s.Position;
                if (layerEnd > s.Position)
                {
                    int count = r.I16();
                    mergedAlpha = count < 0;
                    if (withLayers) ReadLayers(r, doc, Math.Abs(count));
                }
            }
            s.Position = maskEnd;
            int compression = r.U16();
            int[] ids = channels >= 4 && mergedAlpha ? new[] { 0, 1, 2, -1 } : new[] { 0, 1, 2 };
            var planes = new byte[channels][];
            if (compression == 1)
            {
                var counts = new int[channels * doc.Height];
                for (int i = 0; i < counts.Length; i++) counts[i] = r.U16();
                for (int c = 0; c < channels; c++) planes[c] = ReadRle(r, doc.Width, doc.Height, counts, c * doc.Height);
            }
            else if (compression == 0)
                for (int c = 0; c < channels; c++) planes[c] = r.Bytes(doc.Width * doc.Height);
            else throw new NotSupportedException("PSD compression " + compression + " is not supported.");
            var map = new Dictionary<int, byte[]>();
            for (int c = 0; c < ids.Length && c < channels; c++) map[ids[c]] = planes[c];
            doc.Merged = ToBitmap(doc.Width, doc.Height, map);
            return doc;
        }

        private static void ReadLayers(BigEndianReader r, Document doc, int count)
        {
            var chans = new List<KeyValuePair<int, long>[]>();
            for (int i = 0; i < count; i++)
            {
                int top = r.I32(), left = r.I32(), bottom = r.I32(), right = r.I32();
                var layer = new Layer { Bounds = Rectangle.FromLTRB(left, top, right, bottom) };
                var ch = new KeyValuePair<int, long>[r.U16()];
                for (int c = 0; c < ch.Length; c++) ch[c] = new KeyValuePair<int, long>(r.I16(), r.U32());
                r.Bytes(8);                        // "8BIM" and blend mode
                layer.Opacity = r.Bytes(1)[0];
                r.Bytes(1);                        // clipping
                layer.Hidden = (r.Bytes(1)[0] & 2) != 0;
                r.Bytes(1);
                long extraEnd = r.U32();
                extraEnd += r.Stream.Position;
                r.Skip(r.U32());                   // layer mask
                r.Skip(r.U32());                   // blending ranges
                int len = r.Bytes(1)[0];
                layer.Name = Encoding.Default.GetString(r.Bytes(len));
                r.Stream.Position = extraEnd;
                doc.Layers.Add(layer);
                chans.Add(ch);
            }
            for (int i = 0; i < count; i++)
            {
                Layer layer = doc.Layers[i];
                int w = layer.Bounds.Width, h = layer.Bounds.Height;
                var map = new Dictionary<int, byte[]>();
                foreach (var ch in chans[i])
                {
                    long end = r.Stream.Position + ch.Value;
                    if (ch.Key >= -1 && w > 0 && h > 0)
                    {
                        int compression = r.U16();
                        if (compression == 0) map[ch.Key] = r.Bytes(w * h);
                        else if (compression == 1)
                        {
                            var counts = new int[h];
                            for (int y = 0; y < h; y++) counts[y] = r.U16();
                            map[ch.Key] = ReadRle(r, w, h, counts, 0);
                        }
                        else throw new NotSupportedException("PSD compression " + compression + " in layer '" + layer.Name + "' is not supported.");
                    }
                    r.Stream.Position = end;
                }
                if (w > 0 && h > 0) layer.Bitmap = ToBitmap(w, h, map);
            }
        }

        /// <summary>Unpacks PackBits rows of one channel.</summary>
        private static byte[] ReadRle(BigEndianReader r, int w, int h, int[] counts, int first)
        {
            var plane = new byte[w * h];
            for (int y = 0; y < h; y++)
            {
                byte[] src = r.Bytes(counts[first + y]);
                int o = y * w, end = o + w;
                for (int i = 0; i < src.Length && o < end;)
                {
                    int n = (sbyte)src[i++];
                    if (n >= 0) for (int k = 0; k <= n && i < src.Length && o < end; k++) plane[o++] = src[i++];
                    else if (n != -128) { byte b = src[i++]; for (int k = 0; k <= -n && o < end; k++) plane[o++] = b; }
                }
            }
            return plane;
        }

        private static Bitmap ToBitmap(int w, int h, Dictionary<int, byte[]> map)
        {
            byte[] red, green, blue, alpha;
            map.TryGetValue(0, out red);
            map.TryGetValue(1, out green);
            map.TryGetValue(2, out blue);
            map.TryGetValue(-1, out alpha);
            var px = new byte[w * h * 4];
            for (int i = 0; i < w * h; i++)
            {
                px[i * 4] = blue == null ? (byte)0 : blue[i];
                px[i * 4 + 1] = green == null ? (byte)0 : green[i];
                px[i * 4 + 2] = red == null ? (byte)0 : red[i];
                px[i * 4 + 3] = alpha == null ? (byte)255 : alpha[i];
            }
            var bmp = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            BitmapData data = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < h; y++) Marshal.Copy(px, y * w * 4, data.Scan0 + y * data.Stride, w * 4);
            bmp.UnlockBits(data);
            return bmp;
        }

        private sealed class BigEndianReader
        {
            internal readonly Stream Stream;
            internal BigEndianReader(Stream s) { Stream = s; }

            internal byte[] Bytes(int n)
            {
                var b = new byte[n];
                int read = 0;
                while (read < n)
                {
                    int k = Stream.Read(b, read, n - read);
                    if (k <= 0) throw new EndOfStreamException("The PSD file ends too early.");
                    read += k;
                }
                return b;
            }

            internal int U16() { byte[] b = Bytes(2); return b[0] << 8 | b[1]; }
            internal short I16() { return (short)U16(); }
            internal int I32() { byte[] b = Bytes(4); return b[0] << 24 | b[1] << 16 | b[2] << 8 | b[3]; }
            internal uint U32() { return (uint)I32(); }
            internal void Skip(long n) { Stream.Position += n; }
        }
    }

    /// <summary>One layer of a PSD file.</summary>
    public class THBPSDLayer : THBObject
    {
        internal PsdReader.Layer Data;
        public string LayerName { get { return Data.Name; } }
        public bool Visible { get; set; }
        /// <summary>A selected layer is drawn framed.</summary>
        public bool Selected { get; set; }
    }

    /// <summary>The layers of a PSD file; layer 0 is the merged picture ("Summary Layer [Flat]").</summary>
    public class THBPSDLayers : THBObject
    {
        internal const string FlatName = "Summary Layer [Flat]";
        internal readonly List<THBPSDLayer> Layers = new List<THBPSDLayer>();
        internal int Width, Height;

        /// <summary>Reads the layers of the file, bottom to top, after the merged picture when withFlatLayer is set.</summary>
        public void LoadFromFile(string file, bool withFlatLayer)
        {
            PsdReader.Document doc;
            using (var fs = new FileStream(Paths.Fix(file), FileMode.Open, FileAccess.Read))
                doc = PsdReader.Read(fs, true);
            foreach (THBPSDLayer l in Layers) l.Data.Bitmap?.Dispose();
            Layers.Clear();
            Width = doc.Width;
            Height = doc.Height;
            if (withFlatLayer)
                Layers.Add(new THBPSDLayer { Visible = true, Data = new PsdReader.Layer { Name = FlatName, Bounds = new Rectangle(0, 0, doc.Width, doc.Height), Opacity = 255, Bitmap = doc.Merged } });
            else doc.Merged.Dispose();
            foreach (PsdReader.Layer l in doc.Layers) Layers.Add(new THBPSDLayer { Data = l, Visible = !l.Hidden });
        }

        public int LayerCount { get { return Layers.Count; } }

        public THBPSDLayer GetLayerAt(int index)
        {
            if (index < 0 || index >= Layers.Count) throw new ArgumentOutOfRangeException("index", "The PSD file has " + Layers.Count + " layers.");
            return Layers[index];
        }

        public THBPSDLayer GetLayerByName(string name)
        {
            foreach (THBPSDLayer l in Layers) if (l.LayerName == name) return l;
            throw new ArgumentException("The PSD file has no layer named '" + name + "'.");
        }

        /// <summary>A view layer drawing the visible layers, each at its offset, bottom to top.</summary>
        public THBViewLayer InterfaceITHBViewLayer { get { return new THBViewLayer(new PsdLayerContent(this), "PSDLayers"); } }
    }

    internal sealed class PsdLayerContent : ViewLayerContent
    {
        private readonly THBPSDLayers layers_;
        internal PsdLayerContent(THBPSDLayers layers) { layers_ = layers; }

        internal override THBObject Owner { get { return layers_; } }
        internal override THBRectd NaturalWorld { get { return new THBRectd { Left = 0, Top = 0, Right = layers_.Width, Bottom = layers_.Height }; } }

        internal override void Draw(Graphics g, ViewTransform t, THBRectd world)
        {
            if (layers_.Width == 0 || layers_.Height == 0) return;
            double kx = (world.Right - world.Left) / layers_.Width, ky = (world.Bottom - world.Top) / layers_.Height;
            foreach (THBPSDLayer l in layers_.Layers)
            {
                if (!l.Visible || l.Data.Bitmap == null) continue;
                Rectangle b = l.Data.Bounds;
                RectangleF r = t.ToScreen(new THBRectd { Left = world.Left + b.Left * kx, Top = world.Top + b.Top * ky, Right = world.Left + b.Right * kx, Bottom = world.Top + b.Bottom * ky });
                if (l.Data.Opacity == 255) g.DrawImage(l.Data.Bitmap, r);
                else
                    using (var ia = new ImageAttributes())
                    {
                        ia.SetColorMatrix(new ColorMatrix { Matrix33 = l.Data.Opacity / 255f });
                        g.DrawImage(l.Data.Bitmap, new[] { r.Location, new PointF(r.Right, r.Top), new PointF(r.Left, r.Bottom) },
                            new RectangleF(0, 0, b.Width, b.Height), GraphicsUnit.Pixel, ia);
                    }
                if (l.Selected)
                    using (var pen = new Pen(Color.Red, 1) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dash })
                        g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
            }
        }
    }

    public partial class THBPSDLayersFactory : THBObject
    {
        public THBPSDLayers CreateTHBPSDLayers() { return new THBPSDLayers(); }
    }
}
