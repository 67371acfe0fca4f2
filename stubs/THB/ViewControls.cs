// Stand-in for the THB imaging component: the view's styled controls (main panel, scroll bar, progress bar),
// their backgrounds, the user interface (button strips, progress bar) and the icon lists.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace THB
{
    /// <summary>The background of a control: a colour, a four-colour gradient and a picture over them.</summary>
    public class THBBackground : THBObject
    {
        private readonly int[] corners_ = new int[4];
        private readonly Action changed_;
        private int color_;
        private bool colorOn_, gradient_, keepAspect_;
        private THBImageStandard pic_;
        private thbPosition position_;
        private thbStretch stretch_;

        /// <summary>changed runs after every change (the owner repaints).</summary>
        internal THBBackground(Action changed = null) { changed_ = changed ?? (() => { }); }

        public int Color { get { return color_; } set { color_ = value; changed_(); } }
        public bool ColorOn { get { return colorOn_; } set { colorOn_ = value; changed_(); } }
        public bool Gradient { get { return gradient_; } set { gradient_ = value; changed_(); } }
        /// <summary>The picture drawn over the colour or gradient; its DrawMode applies.</summary>
        public THBImageStandard RefPic { get { return pic_; } set { pic_ = value; changed_(); } }
        public thbPosition PicPosition { get { return position_; } set { position_ = value; changed_(); } }
        public thbStretch PicStretch { get { return stretch_; } set { stretch_ = value; changed_(); } }
        public bool PicKeepAspect { get { return keepAspect_; } set { keepAspect_ = value; changed_(); } }

        /// <summary>Sets the gradient's corner colours (left top, right top, left bottom, right bottom) and turns it on.</summary>
        public void GradientColorsSet(int leftTop, int rightTop, int leftBottom, int rightBottom)
        {
            corners_[0] = leftTop;
            corners_[1] = rightTop;
            corners_[2] = leftBottom;
            corners_[3] = rightBottom;
            Gradient = true;
        }

        /// <summary>Paints the background into r: gradient, else colour, else fallback; then the picture.</summary>
        internal void Paint(Graphics g, Rectangle r, System.Drawing.Color fallback)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            if (Gradient)
            {
                Color[] c = Array.ConvertAll(corners_, THBImageStandard.FromTHBColor);
                for (int y = 0; y < r.Height; y++)
                {
                    float t = r.Height == 1 ? 0 : y / (float)(r.Height - 1);
                    Color left = Mix(c[0], c[2], t), right = Mix(c[1], c[3], t);
                    using (var b = new LinearGradientBrush(new Rectangle(r.X - 1, r.Y + y, r.Width + 2, 1), left, right, 0f))
                        g.FillRectangle(b, r.X, r.Y + y, r.Width, 1);
                }
            }
            else
            {
                using (var b = new SolidBrush(ColorOn ? THBImageStandard.FromTHBColor(Color) : fallback)) g.FillRectangle(b, r);
            }
            THBImageStandard pic = RefPic;
            if (pic == null || pic.Bitmap == null) return;
            GraphicsState state = g.Save();
            g.SetClip(r, CombineMode.Intersect);
            pic.Render(g, THBImageStandard.Place(r, pic.Bitmap.Size, PicKeepAspect, PicPosition, PicStretch), new RectangleF(0, 0, pic.Bitmap.Width, pic.Bitmap.Height));
            g.Restore(state);
        }

        private static Color Mix(Color a, Color b, float t)
        {
            return System.Drawing.Color.FromArgb((int)(a.R + (b.R - a.R) * t), (int)(a.G + (b.G - a.G) * t), (int)(a.B + (b.B - a.B) * t));
        }
    }

    /// <summary>A styled part of a control: background, width, visibility, text colour and font.</summary>
    public class THBControl : THBObject
    {
        private readonly Action changed_;
        private int width_;
        private bool visible_;

        internal THBControl(Action changed, bool visible = true)
        {
            visible_ = visible;
            changed_ = changed ?? (() => { });
            Background = new THBBackground(changed_);
        }

        public THBControl InterfaceITHBControl { get { return this; } }
        public THBBackground Background { get; private set; }
        public int Width { get { return width_; } set { width_ = value; changed_(); } }
        public bool Visible { get { return visible_; } set { visible_ = value; changed_(); } }
        public int ForeColor { get; set; }
        public THBFont Font { get; set; }
    }

    /// <summary>The view's progress bar: shown over the bottom of the main panel while its control is visible.</summary>
    public class THBProgressBar : THBObject
    {
        private readonly THBView view_;
        private int position_;
        internal THBProgressBar(THBView view, THBControl control) { view_ = view; InterfaceITHBControl = control; Max = 100; }

        public THBControl InterfaceITHBControl { get; private set; }
        public int Min { get; set; }
        public int Max { get; set; }

        /// <summary>Setting it repaints the bar at once, so that it moves while a long operation runs.</summary>
        public int Position
        {
            get { return position_; }
            set
            {
                position_ = value;
                view_.Invalidate(view_.UserInterface.ProgressRect);
                view_.Update();
            }
        }
    }

    /// <summary>The looks of the view's parts.</summary>
    public class THBViewStyle : THBObject
    {
        internal THBViewStyle(THBView view)
        {
            MainPanel = new THBControl(view.Invalidate);
            ScrollBar = new THBControl(view.Changed);
            ProgressBar = new THBControl(view.Changed, false);
            MainPanel.Background.ColorOn = true;
            MainPanel.Background.Color = 0xFFFFFF;
            ButtonWidth = ButtonHeight = 22;
        }

        public THBControl MainPanel { get; private set; }
        public THBControl ScrollBar { get; private set; }
        public THBControl ProgressBar { get; private set; }
        public int ButtonWidth { get; set; }
        public int ButtonHeight { get; set; }
    }

    /// <summary>The view's buttons (in strips at the bottom, right or top), scroll bars and progress bar.</summary>
    public class THBViewUserInterface : THBObject
    {
        private const int ProgressBarHeight = 18;
        private readonly THBView view_;
        private readonly List<KeyValuePair<thbViewButton, thbControlAlign>> buttons_ = new List<KeyValuePair<thbViewButton, thbControlAlign>>();
        private readonly List<Button> controls_ = new List<Button>();
        private readonly ToolTip tip_ = new ToolTip();
        private readonly Dictionary<thbControlAlign, int> strips_ = new Dictionary<thbControlAlign, int>();
        private bool enabled_ = true, overlap_, scrollBars_ = true, previewButton_, progress_;
        private string built_;

        internal THBViewUserInterface(THBView view)
        {
            view_ = view;
            ProgressBarControl = new THBProgressBar(view, view.Style.ProgressBar);
        }

        /// <summary>Shows the button strips.</summary>
        public bool Enabled { get { return enabled_; } set { enabled_ = value; view_.Changed(); } }
        /// <summary>The strips lie over the main panel instead of taking room from it.</summary>
        public bool OverlapImage { get { return overlap_; } set { overlap_ = value; view_.Changed(); } }
        public bool ScrollBars { get { return scrollBars_; } set { scrollBars_ = value; view_.Changed(); } }
        /// <summary>A button in the corner between the scroll bars shows and hides the preview window.</summary>
        public bool PreviewScrollButton { get { return previewButton_; } set { previewButton_ = value; view_.Changed(); } }
        /// <summary>Lets the progress bar show while ProgressBarControl is visible.</summary>
        public bool ProgressBar { get { return progress_; } set { progress_ = value; view_.Changed(); } }
        public THBProgressBar ProgressBarControl { get; private set; }
        /// <summary>Art of the view's frame: its first image is the face of the buttons.</summary>
        public THBImageList SkinImageList { get; set; }

        public void Clear()
        {
            buttons_.Clear();
            Recreate();
        }

        /// <summary>Adds a button at the given side: bottom, right, top, or right from the top.</summary>
        public void AddButton(thbViewButton button, thbControlAlign align)
        {
            buttons_.Add(new KeyValuePair<thbViewButton, thbControlAlign>(button, align));
            Recreate();
        }

        /// <summary>Builds the buttons again where the list, the icons or the button size changed, and lays the view out.</summary>
        public void Recreate() { view_.Changed(); }
        public void RecreateIfRequired() { view_.Changed(); }

        /// <summary>Room the strip of one side takes (right-top buttons share the right side).</summary>
        internal int Strip(thbControlAlign side)
        {
            int size;
            return strips_.TryGetValue(side, out size) ? size : 0;
        }

        private static thbControlAlign Side(thbControlAlign a) { return a == thbControlAlign.thbAlignRightTop ? thbControlAlign.thbAlignRight : a; }

        internal int ProgressHeight { get { return progress_ && ProgressBarControl.InterfaceITHBControl.Visible ? ProgressBarHeight : 0; } }

        internal Rectangle ProgressRect
        {
            get
            {
                Rectangle m = view_.MainRect;
                int w = ProgressBarControl.InterfaceITHBControl.Width;
                return new Rectangle(m.X, m.Bottom - ProgressHeight, w > 0 ? Math.Min(w, m.Width) : m.Width, ProgressHeight);
            }
        }

        /// <summary>Makes the button controls when what they show changed, and puts them on their sides.</summary>
        internal void Arrange()
        {
            string key = string.Join(",", buttons_.Select(p => p.Key + ":" + p.Value)) + "|" + view_.Style.ButtonWidth + "x" + view_.Style.ButtonHeight
                + "|" + RuntimeHelpers.GetHashCode(view_.ImageList) + "|" + RuntimeHelpers.GetHashCode(SkinImageList);
            if (key != built_)
            {
                foreach (Button b in controls_) { view_.Controls.Remove(b); b.Dispose(); }
                controls_.Clear();
                foreach (var pair in buttons_) controls_.Add(Make(pair.Key));
                built_ = key;
            }
            Rectangle c = view_.ClientRectangle;
            Func<thbControlAlign, List<Button>> on = side => controls_.Where((b, i) => Side(buttons_[i].Value) == side).ToList();
            List<Button> top = on(thbControlAlign.thbAlignTop), bottom = on(thbControlAlign.thbAlignBottom), right = on(thbControlAlign.thbAlignRight);
            int t = Flow(top, c.Width, true, Point.Empty), bo = Flow(bottom, c.Width, true, Point.Empty);
            Flow(bottom, c.Width, true, new Point(0, c.Bottom - bo));
            int r = Flow(right, c.Height - t - bo, false, Point.Empty);
            Flow(right, c.Height - t - bo, false, new Point(c.Right - r, t));
            strips_[thbControlAlign.thbAlignTop] = t;
            strips_[thbControlAlign.thbAlignBottom] = bo;
            strips_[thbControlAlign.thbAlignRight] = r;
            foreach (Button b in controls_) b.Visible = enabled_;
        }

        /// <summary>Puts buttons in rows (or columns) from origin, a new one where limit is reached; returns the strip's thickness.</summary>
        private static int Flow(List<Button> buttons, int limit, bool rows, Point origin)
        {
            int along = 2, across = 2, line = 0;
            foreach (Button b in buttons)
            {
                int length = rows ? b.Width : b.Height;
                if (along > 2 && along + length > limit) { across += line + 2; along = 2; line = 0; }
                b.Location = rows ? new Point(origin.X + along, origin.Y + across) : new Point(origin.X + across, origin.Y + along);
                along += length + 2;
                line = Math.Max(line, rows ? b.Height : b.Width);
            }
            return buttons.Count == 0 ? 0 : across + line + 2;
        }

        private Button Make(thbViewButton button)
        {
            var b = new Button { Tag = button, TabStop = false, Margin = Padding.Empty, Padding = Padding.Empty };
            int w = view_.Style.ButtonWidth, h = view_.Style.ButtonHeight;
            Bitmap icon = view_.ImageList == null ? null : view_.ImageList.Cell((int)button);
            if (icon != null)
            {
                b.Image = icon;
                b.Size = new Size(w + 6, h + 6);
            }
            else
            {
                b.Text = Caption(button);
                Size t = TextRenderer.MeasureText(b.Text, b.Font);
                b.Size = new Size(Math.Max(w + 6, t.Width + 12), Math.Max(h + 6, t.Height + 8));
                Bitmap face = SkinImageList == null ? null : SkinImageList.Cell(0);
                if (face != null) { b.BackgroundImage = face; b.BackgroundImageLayout = ImageLayout.Stretch; }
            }
            tip_.SetToolTip(b, Caption(button));
            b.Click += (s, e) => view_.ButtonPressed(button);
            view_.Controls.Add(b);
            b.BringToFront();
            return b;
        }

        internal static string Caption(thbViewButton button)
        {
            switch (button)
            {
                case thbViewButton.THBBTN_ZOOMIN: return "Zoom in";
                case thbViewButton.THBBTN_ZOOMOUT: return "Zoom out";
                case thbViewButton.THBBTN_ZOOMFIT: return "Fit";
                case thbViewButton.THBBTN_ZOOMACTUAL: return "100%";
                case thbViewButton.THBBTN_FULLSCREEN: return "Full screen";
                case thbViewButton.thbViewButtonExtentsAll: return "Extents";
                case thbViewButton.THBBTN_DRAWPOINT: return "Point";
                case thbViewButton.THBBTN_DRAWRECT: return "Rectangle";
                case thbViewButton.THBBTN_DRAWELLIPSE: return "Ellipse";
                case thbViewButton.THBBTN_DRAWLINE: case thbViewButton.THB_BTN_EDIT_LINE: return "Line";
                case thbViewButton.THBBTN_DRAWPOLY: return "Region";
                case thbViewButton.THBBTN_DRAWPOLYLINE: return "Polyline";
                case thbViewButton.THBBTN_DRAWFREEHAND: return "Freehand";
                case thbViewButton.THB_BTN_EDIT_DELETE: return "Delete";
                case thbViewButton.THB_BTN_EDIT_COPY: return "Copy";
                case thbViewButton.THB_BTN_EDIT_VERTEX: return "Vertex";
                case thbViewButton.THB_BTN_EDIT_INSERT_PICTURE: return "Picture";
                case thbViewButton.THB_BTN_DISTANCE_TOOL: return "Distance";
                case thbViewButton.thbCapture: return "Capture";
                case thbViewButton.thbSaveAs: return "Save as";
                case thbViewButton.thbViewButtonProjects: return "Projects";
                case thbViewButton.thbViewButtonNavigation: return "Pan";
                default: return "Info";
            }
        }

        /// <summary>Paints the progress bar: the control's background, the done part and the percentage in its colour and font.</summary>
        internal void PaintProgress(Graphics g)
        {
            Rectangle r = ProgressRect;
            if (r.Height == 0) return;
            THBProgressBar p = ProgressBarControl;
            p.InterfaceITHBControl.Background.Paint(g, r, SystemColors.Control);
            double part = p.Max > p.Min ? Math.Max(0, Math.Min(1, (p.Position - p.Min) / (double)(p.Max - p.Min))) : 0;
            using (var b = new SolidBrush(System.Drawing.Color.FromArgb(160, SystemColors.Highlight)))
                g.FillRectangle(b, r.X + 1, r.Y + 1, (int)((r.Width - 2) * part), r.Height - 2);
            g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width - 1, r.Height - 1);
            THBControl c = p.InterfaceITHBControl;
            using (Font font = c.Font == null ? (Font)view_.Font.Clone() : c.Font.ToFont())
                TextRenderer.DrawText(g, (int)Math.Round(part * 100) + "%", font, r, THBImageStandard.FromTHBColor(c.ForeColor));
        }
    }

    /// <summary>
    /// A strip of icons: equal cells of Width x Height, or side by side in the sizes a custom size map gives.
    /// An icon left with no visible pixel by TransparentColor counts as missing (its button shows its name).
    /// </summary>
    public class THBImageList : THBObject
    {
        private Bitmap strip_;
        private List<Size> sizes_;

        public int Width { get; set; }
        public int Height { get; set; }
        /// <summary>Leaves TransparentColor out of the icons.</summary>
        public bool TransparentImages { get; set; }
        public int TransparentColor { get; set; }

        /// <summary>Reads the strip from a picture file (its format is read from the file).</summary>
        public void LoadFromFile(string path, thbImgFormat format)
        {
            using (var fs = new FileStream(Paths.Fix(path), FileMode.Open, FileAccess.Read))
            using (Image img = Image.FromStream(fs))
                strip_ = new Bitmap(img);
        }

        public void LoadFromImage(THBImageStandard image)
        {
            if (image == null || image.Bitmap == null) throw new InvalidOperationException("THBImageList.LoadFromImage: the picture is empty.");
            strip_ = new Bitmap(image.Bitmap);
        }

        /// <summary>A size map is plain text: one line "width height" per icon, in the strip's order; '#' starts a comment.</summary>
        public void LoadCustomSizeMapFromFile(string path)
        {
            LoadCustomSizeMapFromMem(File.ReadAllBytes(Paths.Fix(path)));
        }

        public void LoadCustomSizeMapFromMem(byte[] data)
        {
            if (data == null) throw new ArgumentNullException("data");
            var sizes = new List<Size>();
            foreach (string raw in System.Text.Encoding.UTF8.GetString(data).Split('\n'))
            {
                string line = raw.Split('#')[0].Trim();
                if (line.Length == 0) continue;
                string[] f = line.Split(new[] { ' ', '\t', ',', ';' }, StringSplitOptions.RemoveEmptyEntries);
                int w, h;
                if (f.Length != 2 || !int.TryParse(f[0], out w) || !int.TryParse(f[1], out h) || w <= 0 || h <= 0)
                    throw new FormatException("Size map line " + (sizes.Count + 1) + " is not \"width height\": " + raw.Trim());
                sizes.Add(new Size(w, h));
            }
            sizes_ = sizes;
        }

        /// <summary>The icon at index, or null where the strip holds none.</summary>
        internal Bitmap Cell(int index)
        {
            if (strip_ == null || index < 0) return null;
            Rectangle r;
            if (sizes_ != null)
            {
                if (index >= sizes_.Count) return null;
                int x = 0;
                for (int i = 0; i < index; i++) x += sizes_[i].Width;
                r = new Rectangle(new Point(x, 0), sizes_[index]);
            }
            else
            {
                if (Width <= 0 || Height <= 0) return null;
                int perRow = strip_.Width / Width;
                if (perRow == 0) return null;
                r = new Rectangle(index % perRow * Width, index / perRow * Height, Width, Height);
            }
            if (r.Right > strip_.Width || r.Bottom > strip_.Height) return null;
            Bitmap icon = strip_.Clone(r, PixelFormat.Format32bppArgb);
            if (!TransparentImages) return icon;
            icon.MakeTransparent(THBImageStandard.FromTHBColor(TransparentColor));
            for (int y = 0; y < icon.Height; y++)
                for (int x = 0; x < icon.Width; x++)
                    if (icon.GetPixel(x, y).A != 0) return icon;
            icon.Dispose();
            return null;
        }
    }

    public partial class THBImageStandardFactory
    {
        public THBImageList CreateTHBImageList(int width, int height) { return new THBImageList { Width = width, Height = height }; }
    }
}
