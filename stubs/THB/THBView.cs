// Stand-in for the THB imaging component: the viewer control THBView (layers, painting, mouse, events).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace THB
{
    public enum thbViewButton
    {
        THBBTN_ZOOMIN = 0,
        THBBTN_ZOOMOUT = 1,
        THBBTN_ZOOMFIT = 2,
        THBBTN_ZOOMACTUAL = 3,
        THBBTN_FULLSCREEN = 4,
        thbViewButtonExtentsAll = 5,
        THBBTN_DRAWPOINT = 6,
        THBBTN_DRAWRECT = 7,
        THBBTN_DRAWELLIPSE = 8,
        THB_BTN_EDIT_LINE = 9,
        THBBTN_DRAWPOLY = 10,
        THBBTN_DRAWPOLYLINE = 11,
        THBBTN_DRAWFREEHAND = 12,
        THB_BTN_EDIT_DELETE = 13,
        THB_BTN_EDIT_COPY = 14,
        THB_BTN_EDIT_VERTEX = 15,
        THB_BTN_EDIT_INSERT_PICTURE = 16,
        THB_BTN_DISTANCE_TOOL = 17,
        thbCapture = 18,
        thbSaveAs = 19,
        thbViewButtonProjects = 20,
        thbViewButtonNavigation = 21,
        thbViewButtonVectorInfo = 22,
        THBBTN_DRAWLINE = 23,
    }

    public enum thbViewMenuEntry
    {
        thbMenuNone = 0,
        thbViewMenuEntrySeparator = 1,
        thbViewMenuEntryLayers = 2,
        thbMenuCapture = 3,
        thbMenuWebCapture = 4,
        thbMenuEditGeometry = 5,
        THB_POPUP_DISTANCE_CLEAR = 6,
        THB_POPUP_DISTANCE_CLEAR_ALL = 7,
    }

    public enum thbHardwareProvider { thbGDI = 0, thbDirectX = 1 }

    public enum thbDrawingProvider { thbAPI = 0, thbGDIP = 1, thbDrawingProviderVectorEngine = 2 }

    /// <summary>The Windows MK_ flags of the mouse buttons and keys held: 1 left, 2 right, 4 Shift, 8 Ctrl, 16 middle.</summary>
    [Flags]
    public enum thbMouseKeys { }

    public enum thbCommand { None = 0, ZoomPlus = 1, ZoomMinus = 2, ZoomWindow = 3, Pan = 4 }

    public delegate void THBViewMouseMoveHandler(thbMouseKeys keys, int x, int y);
    public delegate void THBViewWorldChangedHandler();

    /// <summary>
    /// The viewer: paints its layers over the main panel's background in the client area left free by the
    /// button strips and the scroll bars (the main panel, MainRect); the progress bar lies over the panel's
    /// bottom. Mouse positions handed on are relative to the main panel.
    /// </summary>
    public partial class THBView : UserControl
    {
        internal readonly List<THBViewLayer> LayerList = new List<THBViewLayer>();
        /// <summary>Screen pixels per world unit (the zoom factor / 100), and the world point shown in the middle of the main panel.</summary>
        internal double PixelsPerUnit = 1, CenterX, CenterY;
        // The layers' world: x from minX_ to maxX_, y from minY_ to maxY_; yUp_ when its Top is above its Bottom.
        private bool hasWorld_, yUp_;
        private double minX_, maxX_, minY_, maxY_;
        private readonly HScrollBar hScroll_ = new HScrollBar();
        private readonly VScrollBar vScroll_ = new VScrollBar();
        private readonly Button previewButton_ = new Button { Text = "", Visible = false };
        private bool previewShown_ = true, layingOut_;
        private Point? dragStart_, mouse_;
        private Point dragNow_;
        private string failure_;
        private Form fullScreen_;
        private Control oldParent_;
        private Rectangle oldBounds_;
        private DockStyle oldDock_;
        private AnchorStyles oldAnchor_;
        private int oldIndex_;
        private readonly Thread creator_ = Thread.CurrentThread;

        public THBView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Layers = new THBViewLayers(this);
            Zoom = new THBViewZoom(this);
            Scroll = new THBViewScroll(this);
            Commands = new THBViewCommands();
            Cnv = new THBViewCnv(this);
            Options = new THBViewOptions();
            Style = new THBViewStyle(this);
            UserInterface = new THBViewUserInterface(this);
            PopupMenu = new THBViewPopupMenu(this);
            PreviewScrollWindow = new THBViewWindow(this);
            MagnificationWindow = new THBViewWindow(this);
            hScroll_.Visible = vScroll_.Visible = false;
            hScroll_.Scroll += (s, e) => ScrollBarMoved();
            vScroll_.Scroll += (s, e) => ScrollBarMoved();
            previewButton_.Click += (s, e) => { previewShown_ = !previewShown_; Invalidate(); };
            Controls.Add(hScroll_);
            Controls.Add(vScroll_);
            Controls.Add(previewButton_);
        }

        public event THBViewMouseMoveHandler EventMouseMove;
        public event THBViewWorldChangedHandler EventWorldChanged;

        public THBViewLayers Layers { get; private set; }
        public THBViewZoom Zoom { get; private set; }
        public new THBViewScroll Scroll { get; private set; }
        public THBViewCommands Commands { get; private set; }
        public THBViewCnv Cnv { get; private set; }
        public THBViewOptions Options { get; private set; }
        public THBViewStyle Style { get; private set; }
        public THBViewUserInterface UserInterface { get; private set; }
        public THBViewPopupMenu PopupMenu { get; private set; }
        public THBViewWindow PreviewScrollWindow { get; private set; }
        public THBViewWindow MagnificationWindow { get; private set; }
        /// <summary>Icons of the view's buttons: the icon of a button is the one at its thbViewButton value.</summary>
        public THBImageList ImageList { get; set; }
        /// <summary>File the view appends its failures to.</summary>
        public string LogFile { get; set; }

        /// <summary>The part of the layers' world shown now (Top above Bottom in a world whose y grows upwards).</summary>
        public THBRectd WorldDisplayedPart
        {
            get
            {
                if (!hasWorld_) throw new InvalidOperationException("The view holds no layers.");
                ViewTransform t = Transform;
                double l = Math.Max(minX_, t.WorldLeft), r = Math.Min(maxX_, t.WorldLeft + MainRect.Width / PixelsPerUnit);
                double top = t.WorldTop, bottom = yUp_ ? top - MainRect.Height / PixelsPerUnit : top + MainRect.Height / PixelsPerUnit;
                return yUp_ ? new THBRectd { Left = l, Right = r, Top = Math.Min(maxY_, top), Bottom = Math.Max(minY_, bottom) }
                            : new THBRectd { Left = l, Right = r, Top = Math.Max(minY_, top), Bottom = Math.Min(maxY_, bottom) };
            }
        }

        /// <summary>Repaints with what the layers hold now.</summary>
        public void Redraw()
        {
            UpdateWorld(false);
            Changed();
        }

        /// <summary>The current world-to-screen mapping of the main panel.</summary>
        internal ViewTransform Transform
        {
            get
            {
                Rectangle m = MainRect;
                return new ViewTransform
                {
                    Scale = PixelsPerUnit, YUp = yUp_, WorldLeft = CenterX - m.Width / 2.0 / PixelsPerUnit,
                    WorldTop = yUp_ ? CenterY + m.Height / 2.0 / PixelsPerUnit : CenterY - m.Height / 2.0 / PixelsPerUnit,
                };
            }
        }

        /// <summary>The main panel: the part of the client area the layers are painted in.</summary>
        internal Rectangle MainRect { get; private set; }

        internal bool HasWorld { get { return hasWorld_; } }
        internal double WorldWidth { get { return maxX_ - minX_; } }
        internal double WorldHeight { get { return maxY_ - minY_; } }
        internal double WorldCenterX { get { return (minX_ + maxX_) / 2; } }
        internal double WorldCenterY { get { return (minY_ + maxY_) / 2; } }
        /// <summary>The world's left and top edge as shown (top is maxY in a world whose y grows upwards).</summary>
        internal double WorldLeft { get { return minX_; } }
        internal double WorldTop { get { return yUp_ ? maxY_ : minY_; } }
        internal bool YUp { get { return yUp_; } }

        /// <summary>The client area less the button strips: the main panel with its scroll bars.</summary>
        internal Rectangle Frame
        {
            get
            {
                Rectangle r = ClientRectangle;
                if (UserInterface.Enabled && !UserInterface.OverlapImage)
                {
                    r = Rectangle.FromLTRB(r.Left, r.Top + UserInterface.Strip(thbControlAlign.thbAlignTop),
                        r.Right - UserInterface.Strip(thbControlAlign.thbAlignRight), r.Bottom - UserInterface.Strip(thbControlAlign.thbAlignBottom));
                }
                r.Width = Math.Max(1, r.Width);
                r.Height = Math.Max(1, r.Height);
                return r;
            }
        }

        /// <summary>Reads the layers' world again; when it changed, raises EventWorldChanged.</summary>
        internal void UpdateWorld(bool layersReplaced)
        {
            bool had = hasWorld_, up = false, first = true;
            double l = double.MaxValue, r = double.MinValue, lo = double.MaxValue, hi = double.MinValue;
            foreach (THBViewLayer layer in LayerList)
            {
                THBRectd w = layer.WorldCoordinates;
                if (w == null || (w.Left == w.Right && w.Top == w.Bottom)) continue;
                if (first) up = w.Top > w.Bottom;
                first = false;
                l = Math.Min(l, Math.Min(w.Left, w.Right));
                r = Math.Max(r, Math.Max(w.Left, w.Right));
                lo = Math.Min(lo, Math.Min(w.Top, w.Bottom));
                hi = Math.Max(hi, Math.Max(w.Top, w.Bottom));
            }
            bool changed = had == first || (!first && (l != minX_ || r != maxX_ || lo != minY_ || hi != maxY_ || up != yUp_));
            hasWorld_ = !first;
            if (hasWorld_) { minX_ = l; maxX_ = r; minY_ = lo; maxY_ = hi; yUp_ = up; }
            if (!changed && !layersReplaced) return;
            if (hasWorld_ && (layersReplaced || !had)) Place();
            Changed();
            if (changed && EventWorldChanged != null) EventWorldChanged();
        }

        /// <summary>Puts the displayed part where Scroll.ViewAreaPosition says (the whole world where it fits).</summary>
        internal void Place()
        {
            Relayout();
            int p = (int)Scroll.ViewAreaPosition;
            double ax = p % 3 / 2.0, ay = p / 3 / 2.0, vw = MainRect.Width / PixelsPerUnit, vh = MainRect.Height / PixelsPerUnit;
            CenterX = minX_ + ax * WorldWidth + (0.5 - ax) * vw;
            double top = minY_ + ay * WorldHeight + (0.5 - ay) * vh;
            CenterY = yUp_ ? maxY_ + minY_ - top : top;
        }

        /// <summary>Lays the view out for the current zoom and displayed part, and repaints it.</summary>
        internal void Changed()
        {
            Relayout();
            Invalidate();
        }

        /// <summary>Sets the main panel and the scroll bars; keeps the displayed part on the world.</summary>
        private void Relayout()
        {
            if (layingOut_) return;
            layingOut_ = true;
            try
            {
                UserInterface.Arrange();
                Rectangle f = Frame;
                int sw = SystemInformation.VerticalScrollBarWidth, sh = SystemInformation.HorizontalScrollBarHeight;
                bool h = false, v = false;
                if (hasWorld_ && Scroll.Enabled && UserInterface.ScrollBars)
                {
                    for (int pass = 0; pass < 2; pass++)
                    {
                        h = WorldWidth * PixelsPerUnit > f.Width - (v ? sw : 0) + 1;
                        v = WorldHeight * PixelsPerUnit > f.Height - (h ? sh : 0) + 1;
                    }
                }
                MainRect = new Rectangle(f.X, f.Y, Math.Max(1, f.Width - (v ? sw : 0)), Math.Max(1, f.Height - (h ? sh : 0)));
                Keep();
                Color back = Style.ScrollBar.Background.ColorOn ? THBImageStandard.FromTHBColor(Style.ScrollBar.Background.Color) : SystemColors.Control;
                hScroll_.BackColor = vScroll_.BackColor = back;
                hScroll_.Bounds = new Rectangle(f.X, MainRect.Bottom, MainRect.Width, sh);
                vScroll_.Bounds = new Rectangle(MainRect.Right, f.Y, sw, MainRect.Height);
                if (h) SetBar(hScroll_, WorldWidth * PixelsPerUnit, MainRect.Width, (Transform.WorldLeft - minX_) * PixelsPerUnit);
                if (v) SetBar(vScroll_, WorldHeight * PixelsPerUnit, MainRect.Height, (yUp_ ? maxY_ - Transform.WorldTop : Transform.WorldTop - minY_) * PixelsPerUnit);
                hScroll_.Visible = h;
                vScroll_.Visible = v;
                previewButton_.Bounds = new Rectangle(MainRect.Right, MainRect.Bottom, sw, sh);
                previewButton_.Visible = h && v && UserInterface.PreviewScrollButton && PreviewScrollWindow.Enabled;
            }
            finally { layingOut_ = false; }
        }

        private static void SetBar(ScrollBar bar, double content, int view, double offset)
        {
            bar.Minimum = 0;
            bar.Maximum = (int)Math.Ceiling(content);
            bar.LargeChange = Math.Max(1, view);
            bar.SmallChange = Math.Max(1, view / 10);
            bar.Value = Math.Max(0, Math.Min(bar.Maximum - bar.LargeChange + 1, (int)Math.Round(offset)));
        }

        /// <summary>Keeps the displayed part on the world: an axis that fits is placed by ViewAreaPosition.</summary>
        private void Keep()
        {
            if (!hasWorld_) return;
            int p = (int)Scroll.ViewAreaPosition;
            CenterX = KeepAxis(CenterX, minX_, maxX_, MainRect.Width / PixelsPerUnit, p % 3 / 2.0);
            double top = yUp_ ? maxY_ + minY_ - CenterY : CenterY;
            top = KeepAxis(top, minY_, maxY_, MainRect.Height / PixelsPerUnit, p / 3 / 2.0);
            CenterY = yUp_ ? maxY_ + minY_ - top : top;
        }

        private static double KeepAxis(double c, double min, double max, double view, double align)
        {
            if (max - min <= view) return min + align * (max - min) + (0.5 - align) * view;
            return Math.Max(min + view / 2, Math.Min(max - view / 2, c));
        }

        private void ScrollBarMoved()
        {
            if (layingOut_) return;
            if (hScroll_.Visible) CenterX = minX_ + (hScroll_.Value + MainRect.Width / 2.0) / PixelsPerUnit;
            if (vScroll_.Visible)
            {
                double d = (vScroll_.Value + MainRect.Height / 2.0) / PixelsPerUnit;
                CenterY = yUp_ ? maxY_ - d : minY_ + d;
            }
            Changed();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Changed();
        }

        /// <summary>
        /// Forms dispose the view from their finalizers too; Windows Forms under Mono fails when a control is disposed
        /// off the thread that made it, so such a call is left to the view's own thread.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (Thread.CurrentThread != creator_) return;
            base.Dispose(disposing);
        }

        /// <summary>The parent's client size when the view's bounds were last set.</summary>
        private Size placedIn_;

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            base.SetBoundsCore(x, y, width, height, specified);
            if (Parent != null) placedIn_ = Parent.ClientSize;
        }

        /// <summary>
        /// Under Mono a form's automatic scaling (AutoScaleBaseSize) resizes the form first, then scales its children. A view
        /// the form's own OnResize has already placed for the new size is left where it is; the view places its own
        /// children at every layout.
        /// </summary>
        protected override void ScaleCore(float dx, float dy)
        {
            if (Parent == null || Parent.ClientSize != placedIn_) base.ScaleCore(dx, dy);
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            Relayout();
        }

        /// <summary>Appends a failure of the view to LogFile; it is also shown in the main panel.</summary>
        internal void Log(string text)
        {
            failure_ = text;
            if (string.IsNullOrEmpty(LogFile)) return;
            try { File.AppendAllText(Paths.Fix(LogFile), DateTime.Now.ToString("s") + " " + text + Environment.NewLine); }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
        }

        // ---- painting ----

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            using (var b = new SolidBrush(SystemColors.Control)) g.FillRectangle(b, ClientRectangle);
            Rectangle m = MainRect;
            failure_ = null;
            using (Bitmap main = Render(m.Size, Transform))
            {
                using (Graphics mg = Graphics.FromImage(main)) Overlays(mg);
                g.DrawImageUnscaled(main, m.X, m.Y);
            }
            UserInterface.PaintProgress(g);
            base.OnPaint(e);
        }

        /// <summary>
        /// The main panel's background and layers for the mapping t, drawn at the origin of a picture of their own
        /// (drawing images with a transformed Graphics is not reliable under Mono).
        /// </summary>
        private Bitmap Render(Size size, ViewTransform t)
        {
            var b = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height));
            using (Graphics g = Graphics.FromImage(b))
            {
                try { Style.MainPanel.Background.Paint(g, new Rectangle(Point.Empty, size), SystemColors.Window); }
                catch (Exception ex) { Log("Background: " + ex.Message); }
                double factor = t.Scale * 100;
                foreach (THBViewLayer layer in LayerList.ToArray())
                {
                    if (!layer.Visible || factor < layer.MinZoomFactor || factor > layer.MaxZoomFactor) continue;
                    try { layer.Draw(g, t); }
                    catch (Exception ex) { Log("Layer '" + layer.Name + "': " + ex.Message); }
                }
            }
            return b;
        }

        /// <summary>What lies over the layers: the vector tools, the zoom rectangle, a failure, the preview and the magnifier.</summary>
        private void Overlays(Graphics g)
        {
            VectorPaintOverlay(g);
            if (dragStart_.HasValue && Commands.Active == thbCommand.ZoomWindow)
            {
                using (var pen = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                    g.DrawRectangle(pen, Rectangle.FromLTRB(Math.Min(dragStart_.Value.X, dragNow_.X), Math.Min(dragStart_.Value.Y, dragNow_.Y),
                        Math.Max(dragStart_.Value.X, dragNow_.X), Math.Max(dragStart_.Value.Y, dragNow_.Y)));
            }
            if (failure_ != null) g.DrawString(failure_, Font, Brushes.Red, new RectangleF(4, 4, MainRect.Width - 8, MainRect.Height - 8));
            ViewTransform t;
            Rectangle r = PreviewRect(out t);
            if (!r.IsEmpty)
            {
                using (Bitmap preview = Render(r.Size, t))
                using (Graphics pg = Graphics.FromImage(preview))
                {
                    ViewTransform v = Transform;
                    PointF a = t.ToScreen(v.WorldLeft, v.WorldTop);
                    // The displayed part's frame, kept inside the preview so that its edges at the world's edges show.
                    RectangleF frame = RectangleF.Intersect(new RectangleF(a.X, a.Y, (float)(MainRect.Width * t.Scale / PixelsPerUnit), (float)(MainRect.Height * t.Scale / PixelsPerUnit)),
                        new RectangleF(1, 1, r.Width - 2, r.Height - 2));
                    using (var pen = new Pen(Color.Red, 2)) pg.DrawRectangle(pen, frame.X, frame.Y, frame.Width, frame.Height);
                    g.DrawImageUnscaled(preview, r.X, r.Y);
                }
                g.DrawRectangle(Pens.Black, r);
            }
            if (MagnificationWindow.Enabled && mouse_.HasValue && hasWorld_)
            {
                const int size = 120;
                Point p = mouse_.Value;
                double wx, wy, s = PixelsPerUnit * 2;
                Transform.ToWorld(p.X, p.Y, out wx, out wy);
                var lens = new ViewTransform { Scale = s, YUp = yUp_, WorldLeft = wx - size / 2.0 / s, WorldTop = yUp_ ? wy + size / 2.0 / s : wy - size / 2.0 / s };
                var at = new Point(Math.Min(p.X + 16, MainRect.Width - size - 2), Math.Min(p.Y + 16, MainRect.Height - size - 2));
                using (Bitmap m = Render(new Size(size, size), lens)) g.DrawImageUnscaled(m, at);
                g.DrawRectangle(Pens.Black, at.X, at.Y, size, size);
            }
        }

        /// <summary>The preview window's place in the main panel, and its mapping; empty when it is not shown.</summary>
        private Rectangle PreviewRect(out ViewTransform t)
        {
            t = null;
            if (!PreviewScrollWindow.Enabled || !hasWorld_ || (UserInterface.PreviewScrollButton && !previewShown_)) return Rectangle.Empty;
            Rectangle m = MainRect;
            if (WorldWidth * PixelsPerUnit <= m.Width + 1 && WorldHeight * PixelsPerUnit <= m.Height + 1) return Rectangle.Empty;
            double s = Math.Min(Math.Min(120, m.Width / 3) / WorldWidth, Math.Min(90, m.Height / 3) / WorldHeight);
            int w = Math.Max(1, (int)(WorldWidth * s)), h = Math.Max(1, (int)(WorldHeight * s));
            t = new ViewTransform { Scale = s, YUp = yUp_, WorldLeft = minX_, WorldTop = WorldTop };
            return new Rectangle(m.Width - w - 6, m.Height - h - 6, w, h);
        }

        // ---- mouse ----

        private MouseEventArgs ToMain(MouseEventArgs e)
        {
            return new MouseEventArgs(e.Button, e.Clicks, e.X - MainRect.X, e.Y - MainRect.Y, e.Delta);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!MainRect.Contains(e.Location)) return;
            MouseEventArgs m = ToMain(e);
            bool handled = false;
            VectorMouseDown(m, ref handled);
            if (handled || e.Button != MouseButtons.Left) return;
            ViewTransform t;
            Rectangle pr = PreviewRect(out t);
            if (pr.Contains(m.Location))
            {
                double x, y;
                t.ToWorld(m.X - pr.X, m.Y - pr.Y, out x, out y);
                Scroll.ToWorldPos(x, y);
                return;
            }
            dragStart_ = m.Location;
            dragNow_ = m.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            MouseEventArgs m = ToMain(e);
            if (MainRect.Contains(e.Location) || dragStart_.HasValue)
            {
                bool handled = false;
                VectorMouseMove(m, ref handled);
                if (!handled && dragStart_.HasValue)
                {
                    if (Commands.Active == thbCommand.Pan)
                    {
                        CenterX -= (m.X - dragNow_.X) / PixelsPerUnit;
                        CenterY += (yUp_ ? 1 : -1) * (m.Y - dragNow_.Y) / PixelsPerUnit;
                        Relayout();
                    }
                    dragNow_ = m.Location;
                    Invalidate();
                }
                if (EventMouseMove != null) EventMouseMove(MouseKeys(e.Button), m.X, m.Y);
            }
            if (MagnificationWindow.Enabled)
            {
                mouse_ = MainRect.Contains(e.Location) ? m.Location : (Point?)null;
                Invalidate();
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            MouseEventArgs m = ToMain(e);
            bool handled = false;
            if (MainRect.Contains(e.Location) || dragStart_.HasValue) VectorMouseUp(m, ref handled);
            Point? start = dragStart_;
            dragStart_ = null;
            if (handled) { Invalidate(); return; }
            if (e.Button == MouseButtons.Right && PopupMenu.Enabled && MainRect.Contains(e.Location))
            {
                PopupMenu.Show(e.Location);
                return;
            }
            if (!start.HasValue) return;
            double x, y;
            Transform.ToWorld(m.X, m.Y, out x, out y);
            switch (Commands.Active)
            {
                case thbCommand.ZoomPlus: ZoomAt(x, y, 2); break;
                case thbCommand.ZoomMinus: ZoomAt(x, y, 0.5); break;
                case thbCommand.ZoomWindow:
                    Rectangle r = Rectangle.FromLTRB(Math.Min(start.Value.X, m.X), Math.Min(start.Value.Y, m.Y), Math.Max(start.Value.X, m.X), Math.Max(start.Value.Y, m.Y));
                    if (r.Width < 4 || r.Height < 4) { ZoomAt(x, y, 2); break; }
                    double l, t, rr, b;
                    Transform.ToWorld(r.Left, r.Top, out l, out t);
                    Transform.ToWorld(r.Right, r.Bottom, out rr, out b);
                    Zoom.ToWorldRectangle(new THBRectd { Left = l, Top = t, Right = rr, Bottom = b });
                    break;
                default: Invalidate(); break;
            }
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (!MainRect.Contains(e.Location)) return;
            bool handled = false;
            VectorDoubleClick(ToMain(e), ref handled);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (mouse_.HasValue) { mouse_ = null; Invalidate(); }
        }

        private void ZoomAt(double x, double y, double times)
        {
            CenterX = x;
            CenterY = y;
            Zoom.Factor = Zoom.Factor * times;
        }

        private static thbMouseKeys MouseKeys(MouseButtons b)
        {
            System.Windows.Forms.Keys m = ModifierKeys;
            return (thbMouseKeys)(((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((m & System.Windows.Forms.Keys.Shift) != 0 ? 4 : 0)
                | ((m & System.Windows.Forms.Keys.Control) != 0 ? 8 : 0) | ((b & MouseButtons.Middle) != 0 ? 16 : 0));
        }

        // ---- buttons and menu entries ----

        /// <summary>The zoom buttons act here; every other button goes to the vector tools.</summary>
        internal void ButtonPressed(thbViewButton button)
        {
            switch (button)
            {
                case thbViewButton.THBBTN_ZOOMIN: Zoom.ZoomPlus(25); return;
                case thbViewButton.THBBTN_ZOOMOUT: Zoom.ZoomMinus(25); return;
                case thbViewButton.THBBTN_ZOOMFIT:
                case thbViewButton.thbViewButtonExtentsAll: Zoom.Fit(); return;
                case thbViewButton.THBBTN_ZOOMACTUAL: Zoom.Factor = 100; return;
                case thbViewButton.THBBTN_FULLSCREEN: ToggleFullScreen(); return;
                case thbViewButton.thbCapture: CopyPicture(); return;
                case thbViewButton.thbSaveAs: SavePicture(); return;
            }
            bool handled = false;
            VectorButton(button, ref handled);
            if (!handled && button == thbViewButton.thbViewButtonProjects) PickProject();
        }

        internal void MenuEntryChosen(thbViewMenuEntry entry)
        {
            if (entry == thbViewMenuEntry.thbMenuCapture || entry == thbViewMenuEntry.thbMenuWebCapture) { CopyPicture(); return; }
            bool handled = false;
            VectorMenuEntry(entry, ref handled);
        }

        /// <summary>What the main panel shows: the layers and the vector tools' drawings over them.</summary>
        private Bitmap Picture()
        {
            Bitmap b = Render(MainRect.Size, Transform);
            using (Graphics g = Graphics.FromImage(b)) VectorPaintOverlay(g);
            return b;
        }

        /// <summary>Puts the view's picture on the clipboard as a bitmap and as PNG data (which Mono's X11 clipboard hands back).</summary>
        private void CopyPicture()
        {
            try
            {
                using (Bitmap b = Picture()) THBImageEditClipboard.Put(b);
            }
            catch (Exception ex) { MessageBox.Show(this, "Can't copy the picture: " + ex.Message); }
        }

        /// <summary>Writes the view's picture to a file picked in a dialog; its extension names the format (PNG where it names none known).</summary>
        private void SavePicture()
        {
            string file = AskFile(new SaveFileDialog { Filter = "PNG|*.png|JPEG|*.jpg;*.jpeg|BMP|*.bmp|GIF|*.gif|TIFF|*.tif;*.tiff", DefaultExt = "png" });
            if (file == null) return;
            string ext = Path.GetExtension(file).ToLowerInvariant();
            ImageFormat f = ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : ext == ".bmp" ? ImageFormat.Bmp : ext == ".gif" ? ImageFormat.Gif
                : ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : ImageFormat.Png;
            try
            {
                using (Bitmap b = Picture())
                using (var fs = new FileStream(Paths.Fix(file), FileMode.Create, FileAccess.Write)) b.Save(fs, f);
            }
            catch (Exception ex) { MessageBox.Show(this, "Can't save the picture: " + ex.Message); }
        }

        /// <summary>When set, answers the view's file dialogs instead of showing them (tests set the file name and return OK).</summary>
        internal static Func<FileDialog, DialogResult> AnswerFileDialog = null;

        /// <summary>The file picked in the dialog; null when it was cancelled.</summary>
        internal string AskFile(FileDialog dialog)
        {
            using (dialog)
                return (AnswerFileDialog != null ? AnswerFileDialog(dialog) : dialog.ShowDialog(this)) == DialogResult.OK ? dialog.FileName : null;
        }

        /// <summary>Shows the view alone on the whole screen, or puts it back where it was (Escape too).</summary>
        private void ToggleFullScreen()
        {
            if (fullScreen_ == null)
            {
                oldParent_ = Parent;
                oldBounds_ = Bounds;
                oldDock_ = Dock;
                oldAnchor_ = Anchor;
                oldIndex_ = Parent == null ? 0 : Parent.Controls.GetChildIndex(this);
                fullScreen_ = new Form { FormBorderStyle = FormBorderStyle.None, StartPosition = FormStartPosition.Manual, Bounds = Screen.PrimaryScreen.Bounds, KeyPreview = true, Text = Text };
                fullScreen_.KeyDown += (s, e) => { if (e.KeyCode == System.Windows.Forms.Keys.Escape) ToggleFullScreen(); };
                fullScreen_.FormClosing += (s, e) => { if (Parent == fullScreen_) ToggleFullScreen(); };
                Dock = DockStyle.None;
                Anchor = AnchorStyles.Top | AnchorStyles.Left;
                Parent = fullScreen_;
                Bounds = fullScreen_.ClientRectangle;
                fullScreen_.Show();
            }
            else
            {
                Form f = fullScreen_;
                fullScreen_ = null;
                Parent = oldParent_;
                Bounds = oldBounds_;
                Dock = oldDock_;
                Anchor = oldAnchor_;
                if (oldParent_ != null) oldParent_.Controls.SetChildIndex(this, oldIndex_);
                f.Close();
            }
            Changed();
        }

        partial void VectorMouseDown(MouseEventArgs e, ref bool handled);
        partial void VectorMouseMove(MouseEventArgs e, ref bool handled);
        partial void VectorMouseUp(MouseEventArgs e, ref bool handled);
        partial void VectorDoubleClick(MouseEventArgs e, ref bool handled);
        partial void VectorPaintOverlay(Graphics g);
        partial void VectorButton(thbViewButton button, ref bool handled);
        partial void VectorMenuEntry(thbViewMenuEntry entry, ref bool handled);
    }
}
