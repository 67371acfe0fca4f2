// Stand-in for the THB imaging component: the thumbnail grid of a folder's pictures.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace THB
{
    public delegate void THBThumbnailSelectionChangedHandler();
    public delegate void THBThumbnailMouseHandler(thbMouseKeys keys, int x, int y);

    /// <summary>How each thumb is drawn: its picture cell, the selection colour and the caption lines.</summary>
    public class THBThumbStyle : THBObject
    {
        public int Width { get; set; } = 120;
        public int Height { get; set; } = 90;
        public int SelectedColor { get; set; } = unchecked((int)0xFFD77800);
        public bool ShowCaption { get; set; }
        public bool ShowName { get; set; }
        public bool ShowSize { get; set; }
        public bool ShowToolTip { get; set; }
        public THBControl Panel { get; } = new THBControl(null);
        public THBControl Caption { get; } = new THBControl(null);
        public THBControl Name { get; } = new THBControl(null);
        public THBControl Size { get; } = new THBControl(null);
    }

    /// <summary>One picture of the grid.</summary>
    public class THBThumb : THBObject
    {
        internal string File;
        internal volatile Bitmap Picture;
        internal Size PictureSize;
        internal string Error;
        internal Rectangle Bounds;

        /// <summary>The picture's file name (without folder).</summary>
        public string Name { get { return System.IO.Path.GetFileName(File); } }
    }

    /// <summary>A scrolling grid of thumbnails of picture files with selection, status bar and tool tips.</summary>
    public class THBThumbnail : UserControl
    {
        private const int Margin_ = 8, Pad = 4;
        private readonly ThumbGrid grid_;
        private readonly Label status_;
        private readonly ToolTip tip_ = new ToolTip();
        private readonly List<THBThumb> thumbs_ = new List<THBThumb>();
        private readonly List<THBThumb> selected_ = new List<THBThumb>();
        private Thread worker_;
        private volatile bool cancel_;
        private THBThumb tipThumb_;
        private THBImageEdit imageEdit_;

        public event THBThumbnailSelectionChangedHandler EventSelectionChanged;
        public event THBThumbnailMouseHandler EventLButtonDblClk;

        public THBThumbnail()
        {
            grid_ = new ThumbGrid(this) { Dock = DockStyle.Fill, AutoScroll = true };
            Background = new THBBackground(grid_.Invalidate);
            status_ = new Label { Dock = DockStyle.Bottom, Height = 20, TextAlign = ContentAlignment.MiddleLeft, BorderStyle = BorderStyle.Fixed3D, Visible = false };
            Controls.Add(grid_);
            Controls.Add(status_);
            UpdateStatus();
        }

        public bool UseExifThumb { get; set; }
        public bool MultiSelect { get; set; }
        public bool ShowScrollbars { get { return grid_.AutoScroll; } set { grid_.AutoScroll = value; } }
        public bool ShowStatusbar { get { return status_.Visible; } set { status_.Visible = value; } }
        public THBBackground Background { get; private set; }
        public THBThumbStyle ThumbStyle { get; } = new THBThumbStyle();

        /// <summary>The image object of the control (its edition options are kept).</summary>
        public THBImageEdit THBImageEdit { get { return imageEdit_ ?? (imageEdit_ = new THBImageEdit()); } }

        /// <summary>Lays the thumbs out again and repaints them with the current ThumbStyle.</summary>
        public void ApplyStyle()
        {
            LayoutThumbs();
            grid_.Invalidate();
        }

        /// <summary>Shows a thumb of each picture file of the folder; with threads the pictures are made in the background.</summary>
        public void Fill(string folder, bool useThreads)
        {
            string dir = Paths.Fix(folder ?? "");
            if (!Directory.Exists(dir)) throw new DirectoryNotFoundException("The folder '" + folder + "' does not exist.");
            Start(Directory.GetFiles(dir).Where(BrowseUtil.IsPicture).OrderBy(f => f, StringComparer.OrdinalIgnoreCase), useThreads);
        }

        /// <summary>Shows a thumb of each file named in the array.</summary>
        public void FillFromStrings(THBArrayString files, bool useThreads)
        {
            Start(files.Items.Select(f => Paths.Fix(f)), useThreads);
        }

        /// <summary>Waits until the thumbs are made; cancel stops making the rest first.</summary>
        public void WaitForThreads(bool cancel)
        {
            Thread w = worker_;
            if (w == null) return;
            cancel_ = cancel;
            w.Join();
            worker_ = null;
            cancel_ = false;
            grid_.Invalidate();
        }

        public int SelectedThumbs { get { return selected_.Count; } }

        public THBThumb GetSelectedThumb(int index)
        {
            if (index < 0 || index >= selected_.Count) throw new ArgumentOutOfRangeException("index", "There are " + selected_.Count + " selected thumbs.");
            return selected_[index];
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                WaitForThreads(true);
                Clear();
                tip_.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Clear()
        {
            foreach (THBThumb t in thumbs_) t.Picture?.Dispose();
            thumbs_.Clear();
            selected_.Clear();
        }

        private void Start(IEnumerable<string> files, bool useThreads)
        {
            WaitForThreads(true);
            bool hadSelection = selected_.Count > 0;
            Clear();
            thumbs_.AddRange(files.Select(f => new THBThumb { File = f }));
            THBThumb[] work = thumbs_.ToArray();
            Size cell = new Size(Math.Max(1, ThumbStyle.Width), Math.Max(1, ThumbStyle.Height));
            bool exif = UseExifThumb;
            grid_.AutoScrollPosition = Point.Empty;
            LayoutThumbs();
            UpdateStatus();
            if (hadSelection) EventSelectionChanged?.Invoke();
            if (useThreads)
            {
                worker_ = new Thread(() => MakeAll(work, cell, exif)) { IsBackground = true, Name = "Thumbnails" };
                worker_.Start();
            }
            else MakeAll(work, cell, exif);
            grid_.Invalidate();
        }

        private void MakeAll(THBThumb[] work, Size cell, bool exif)
        {
            foreach (THBThumb t in work)
            {
                if (cancel_) return;
                MakeThumb(t, cell, exif);
                if (Thread.CurrentThread == worker_ && grid_.IsHandleCreated)
                {
                    try { grid_.BeginInvoke((Action)(() => grid_.Invalidate())); }
                    catch (InvalidOperationException) { }
                }
            }
        }

        /// <summary>Reads the picture (or its EXIF thumbnail) and scales it into the cell.</summary>
        private static void MakeThumb(THBThumb t, Size cell, bool exif)
        {
            Image src = null;
            try
            {
                byte[] data = File.ReadAllBytes(t.File);
                byte[] small = null;
                if (exif) try { small = ExifThumbnail(data, out t.PictureSize); } catch (IndexOutOfRangeException) { }
                if (small != null) src = Image.FromStream(new MemoryStream(small));
                else
                {
                    src = THBImageStandard.Decode(data, System.IO.Path.GetExtension(t.File), 0);
                    t.PictureSize = src.Size;
                }
                double f = Math.Min(1.0, Math.Min((double)cell.Width / src.Width, (double)cell.Height / src.Height));
                var bmp = new Bitmap(Math.Max(1, (int)(src.Width * f)), Math.Max(1, (int)(src.Height * f)));
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    g.DrawImage(src, new Rectangle(Point.Empty, bmp.Size));
                }
                t.Picture = bmp;
            }
            catch (Exception ex)
            {
                t.Error = ex.Message;
            }
            finally
            {
                src?.Dispose();
            }
        }

        /// <summary>The thumbnail JPEG of a JPEG file's EXIF block (IFD1), with the picture's size from its frame header; null when there is none.</summary>
        private static byte[] ExifThumbnail(byte[] d, out Size size)
        {
            size = Size.Empty;
            byte[] thumb = null;
            if (d.Length < 4 || d[0] != 0xFF || d[1] != 0xD8) return null;
            for (int p = 2; p + 4 <= d.Length && d[p] == 0xFF;)
            {
                int marker = d[p + 1], len = d[p + 2] << 8 | d[p + 3];
                if (marker == 0xDA || marker == 0xD9) break;
                if (marker >= 0xC0 && marker <= 0xC2 && p + 9 <= d.Length)
                    size = new Size(d[p + 7] << 8 | d[p + 8], d[p + 5] << 8 | d[p + 6]);
                if (marker == 0xE1 && len > 14 && p + 2 + len <= d.Length && Encoding.ASCII.GetString(d, p + 4, 6) == "Exif\0\0")
                {
                    int b = p + 10;
                    bool le = d[b] == 'I';
                    Func<int, int, int> rd = (o, n) =>
                    {
                        int v = 0;
                        for (int k = 0; k < n; k++) v |= d[b + o + (le ? k : n - 1 - k)] << (8 * k);
                        return v;
                    };
                    int ifd0 = rd(4, 4), ifd1 = rd(ifd0 + 2 + 12 * rd(ifd0, 2), 4), start = 0, count = 0;
                    if (ifd1 > 0)
                        for (int e = 0, n = rd(ifd1, 2); e < n; e++)
                        {
                            int tag = rd(ifd1 + 2 + 12 * e, 2), val = rd(ifd1 + 2 + 12 * e + 8, 4);
                            if (tag == 0x201) start = val;
                            if (tag == 0x202) count = val;
                        }
                    if (count > 0 && b + start + count <= p + 2 + len)
                    {
                        thumb = new byte[count];
                        Array.Copy(d, b + start, thumb, 0, count);
                    }
                }
                p += 2 + len;
            }
            return thumb != null && !size.IsEmpty ? thumb : null;
        }

        /// <summary>A caption line's font: its own, else the caption's, else the control's.</summary>
        private Font FontOf(THBControl c) { return (c.Font ?? ThumbStyle.Caption.Font)?.ToFont() ?? (Font)Font.Clone(); }

        private int CaptionHeight()
        {
            if (!ThumbStyle.ShowCaption) return 0;
            int h = 0;
            if (ThumbStyle.ShowName) using (Font f = FontOf(ThumbStyle.Name)) h += f.Height;
            if (ThumbStyle.ShowSize) using (Font f = FontOf(ThumbStyle.Size)) h += f.Height;
            return h;
        }

        private void LayoutThumbs()
        {
            Size cell = new Size(ThumbStyle.Width + 2 * Pad, ThumbStyle.Height + 2 * Pad + CaptionHeight());
            int cols = Math.Max(1, (grid_.ClientSize.Width - Margin_) / (cell.Width + Margin_));
            for (int i = 0; i < thumbs_.Count; i++)
                thumbs_[i].Bounds = new Rectangle(Margin_ + (i % cols) * (cell.Width + Margin_), Margin_ + (i / cols) * (cell.Height + Margin_), cell.Width, cell.Height);
            int rows = (thumbs_.Count + cols - 1) / cols;
            grid_.AutoScrollMinSize = new Size(cols * (cell.Width + Margin_) + Margin_, rows * (cell.Height + Margin_) + Margin_);
        }

        private void UpdateStatus()
        {
            status_.Text = thumbs_.Count + " pictures, " + selected_.Count + " selected";
        }

        private THBThumb HitTest(Point p)
        {
            p.Offset(-grid_.AutoScrollPosition.X, -grid_.AutoScrollPosition.Y);
            return thumbs_.FirstOrDefault(t => t.Bounds.Contains(p));
        }

        private void PaintGrid(Graphics g)
        {
            Background.Paint(g, grid_.ClientRectangle, BackColor);
            g.TranslateTransform(grid_.AutoScrollPosition.X, grid_.AutoScrollPosition.Y);
            THBThumbStyle st = ThumbStyle;
            int capH = CaptionHeight();
            using (Font nameFont = FontOf(st.Name))
            using (Font sizeFont = FontOf(st.Size))
            {
                foreach (THBThumb t in thumbs_)
                {
                    Rectangle r = t.Bounds;
                    st.Panel.Background.Paint(g, r, Color.White);
                    Rectangle pic = new Rectangle(r.X + Pad, r.Y + Pad, st.Width, st.Height);
                    Bitmap bmp = t.Picture;
                    if (bmp != null)
                        g.DrawImage(bmp, pic.X + (pic.Width - bmp.Width) / 2, pic.Y + (pic.Height - bmp.Height) / 2, bmp.Width, bmp.Height);
                    else
                        TextRenderer.DrawText(g, t.Error ?? "...", Font, pic, Color.Gray, TextFormatFlags.WordBreak | TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                    if (capH > 0)
                    {
                        Rectangle cap = new Rectangle(r.X, pic.Bottom + Pad, r.Width, capH);
                        if (st.Caption.Background.ColorOn || st.Caption.Background.Gradient)
                            st.Caption.Background.Paint(g, cap, Color.White);
                        if (st.ShowName)
                        {
                            TextRenderer.DrawText(g, t.Name, nameFont, new Rectangle(cap.X, cap.Y, cap.Width, nameFont.Height), THBImageStandard.FromTHBColor(st.Name.ForeColor), TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                            cap.Y += nameFont.Height;
                        }
                        if (st.ShowSize && t.PictureSize != System.Drawing.Size.Empty)
                            TextRenderer.DrawText(g, t.PictureSize.Width + " x " + t.PictureSize.Height, sizeFont, new Rectangle(cap.X, cap.Y, cap.Width, sizeFont.Height), THBImageStandard.FromTHBColor(st.Size.ForeColor), TextFormatFlags.HorizontalCenter | TextFormatFlags.NoPrefix);
                    }
                    if (selected_.Contains(t))
                        using (var pen = new Pen(THBImageStandard.FromTHBColor(st.SelectedColor), 3)) g.DrawRectangle(pen, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
                    else
                        g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width - 1, r.Height - 1);
                }
            }
        }

        private void OnGridMouseDown(MouseEventArgs e)
        {
            grid_.Focus();
            if (e.Button != MouseButtons.Left) return;
            THBThumb t = HitTest(e.Location);
            if (MultiSelect && (grid_.DownKeys & 8) != 0)
            {
                if (t == null) return;
                if (!selected_.Remove(t)) selected_.Add(t);
            }
            else
            {
                if (t == null ? selected_.Count == 0 : selected_.Count == 1 && selected_[0] == t) return;
                selected_.Clear();
                if (t != null) selected_.Add(t);
            }
            UpdateStatus();
            grid_.Invalidate();
            EventSelectionChanged?.Invoke();
        }

        private void OnGridDoubleClick(MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left || HitTest(e.Location) == null) return;
            EventLButtonDblClk?.Invoke((thbMouseKeys)grid_.DownKeys, e.X, e.Y);
        }

        private void OnGridMouseMove(MouseEventArgs e)
        {
            THBThumb t = ThumbStyle.ShowToolTip ? HitTest(e.Location) : null;
            if (t == tipThumb_) return;
            tipThumb_ = t;
            tip_.SetToolTip(grid_, t == null ? null : t.File + (t.PictureSize.IsEmpty ? "" : "\n" + t.PictureSize.Width + " x " + t.PictureSize.Height));
        }

        /// <summary>The scrolling area the thumbs are painted in.</summary>
        private sealed class ThumbGrid : Panel
        {
            private readonly THBThumbnail owner_;

            internal ThumbGrid(THBThumbnail owner)
            {
                owner_ = owner;
                DoubleBuffered = true;
                ResizeRedraw = true;
            }

            /// <summary>The MK_ key flags (the thbMouseKeys values) of the last left button press or double-click.</summary>
            internal int DownKeys;

            protected override void WndProc(ref Message m)
            {
                if (m.Msg == 0x201 || m.Msg == 0x203) DownKeys = (int)(long)m.WParam;
                base.WndProc(ref m);
            }

            protected override void OnPaint(PaintEventArgs e) { owner_.PaintGrid(e.Graphics); }
            protected override void OnPaintBackground(PaintEventArgs e) { }
            protected override void OnScroll(ScrollEventArgs se) { base.OnScroll(se); Invalidate(); }
            protected override void OnMouseWheel(MouseEventArgs e) { base.OnMouseWheel(e); Invalidate(); }
            protected override void OnResize(EventArgs e) { owner_.LayoutThumbs(); base.OnResize(e); }
            protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); owner_.OnGridMouseDown(e); }
            protected override void OnMouseDoubleClick(MouseEventArgs e) { base.OnMouseDoubleClick(e); owner_.OnGridDoubleClick(e); }
            protected override void OnMouseMove(MouseEventArgs e) { base.OnMouseMove(e); owner_.OnGridMouseMove(e); }
        }
    }
}
