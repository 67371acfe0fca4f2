// Stand-in for the THB imaging component: the parts of the view (layers, zoom, scroll, commands, conversions,
// options, popup menu, preview and magnification windows).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace THB
{
    /// <summary>The view's layers, painted in order.</summary>
    public class THBViewLayers : THBObject
    {
        private readonly THBView view_;
        internal THBViewLayers(THBView view) { view_ = view; }

        public int Size { get { return view_.LayerList.Count; } }
        public THBViewLayer GetByIndex(int index) { return view_.LayerList[index]; }

        public void Add(THBViewLayer layer)
        {
            if (layer == null) throw new ArgumentNullException("layer");
            view_.LayerList.Add(layer);
            view_.UpdateWorld(view_.LayerList.Count == 1);
        }

        public void ClearAndAdd(THBViewLayer layer)
        {
            if (layer == null) throw new ArgumentNullException("layer");
            view_.LayerList.Clear();
            view_.LayerList.Add(layer);
            view_.UpdateWorld(true);
        }
    }

    /// <summary>The zoom factor in percent: screen pixels per 100 world units.</summary>
    public class THBViewZoom : THBObject
    {
        private readonly THBView view_;
        internal THBViewZoom(THBView view) { view_ = view; }

        /// <summary>Zooming keeps the middle of the displayed part.</summary>
        public double Factor
        {
            get { return view_.PixelsPerUnit * 100; }
            set
            {
                if (!(value > 0) || double.IsInfinity(value)) throw new ArgumentOutOfRangeException("Factor", value, "The zoom factor must be a positive number of percent.");
                view_.PixelsPerUnit = value / 100;
                view_.Changed();
            }
        }

        /// <summary>Zooms in by percent of the current factor.</summary>
        public void ZoomPlus(double percent) { Factor = Factor * (1 + percent / 100); }
        /// <summary>Undoes a ZoomPlus of the same percent.</summary>
        public void ZoomMinus(double percent) { Factor = Factor / (1 + percent / 100); }

        /// <summary>Shows the whole world as large as the view allows; nothing to do without layers.</summary>
        public void Fit()
        {
            if (!view_.HasWorld) return;
            ToRect(view_.WorldCenterX, view_.WorldCenterY, view_.WorldWidth, view_.WorldHeight);
        }

        /// <summary>Shows the world rectangle rect as large as the view allows.</summary>
        public void ToWorldRectangle(THBRectd rect)
        {
            if (rect == null) throw new ArgumentNullException("rect");
            ToRect((rect.Left + rect.Right) / 2, (rect.Top + rect.Bottom) / 2, Math.Abs(rect.Right - rect.Left), Math.Abs(rect.Bottom - rect.Top));
        }

        private static bool Scroll(THBView v, double s, Size f)
        {
            return v.Scroll.Enabled && v.UserInterface.ScrollBars && (v.WorldWidth * s > f.Width + 1 || v.WorldHeight * s > f.Height + 1);
        }

        private void ToRect(double cx, double cy, double w, double h)
        {
            if (!(w > 0) && !(h > 0)) return;
            Size f = view_.Frame.Size;
            double s = Math.Min(w > 0 ? f.Width / w : double.MaxValue, h > 0 ? f.Height / h : double.MaxValue);
            if (Scroll(view_, s, f))
            {
                // The world will not fit: the rectangle is fitted into the panel left beside the scroll bars.
                f = new Size(f.Width - SystemInformation.VerticalScrollBarWidth, f.Height - SystemInformation.HorizontalScrollBarHeight);
                s = Math.Min(w > 0 ? f.Width / w : double.MaxValue, h > 0 ? f.Height / h : double.MaxValue);
            }
            view_.CenterX = cx;
            view_.CenterY = cy;
            Factor = s * 100;
        }
    }

    /// <summary>Moves the displayed part over the world.</summary>
    public class THBViewScroll : THBObject
    {
        private readonly THBView view_;
        private bool enabled_;
        private thbPosition position_ = thbPosition.PICPOS_CC;
        internal THBViewScroll(THBView view) { view_ = view; }

        /// <summary>Shows the scroll bars where the world does not fit the view.</summary>
        public bool Enabled
        {
            get { return enabled_; }
            set { enabled_ = value; view_.Changed(); }
        }

        /// <summary>Where a world smaller than the view sits in it.</summary>
        public thbPosition ViewAreaPosition
        {
            get { return position_; }
            set { position_ = value; if (view_.HasWorld) view_.Place(); view_.Changed(); }
        }

        /// <summary>Each step moves the displayed part by a quarter of the view, as far as the world goes.</summary>
        public void Left() { Step(-1, 0); }
        public void Right() { Step(1, 0); }
        public void Up() { Step(0, -1); }
        public void Down() { Step(0, 1); }

        /// <summary>Shows the middle of the world.</summary>
        public void Center()
        {
            if (view_.HasWorld) ToWorldPos(view_.WorldCenterX, view_.WorldCenterY);
        }

        /// <summary>Shows the world's left top corner.</summary>
        public void LeftTop()
        {
            if (!view_.HasWorld) return;
            Rectangle m = view_.MainRect;
            ToWorldPos(view_.WorldLeft + m.Width / 2.0 / view_.PixelsPerUnit, view_.WorldTop + (view_.YUp ? -1 : 1) * m.Height / 2.0 / view_.PixelsPerUnit);
        }

        /// <summary>Puts the world point (x, y) in the middle of the view, as far as the world goes.</summary>
        public void ToWorldPos(double x, double y)
        {
            view_.CenterX = x;
            view_.CenterY = y;
            view_.Changed();
        }

        private void Step(int dx, int down)
        {
            Rectangle m = view_.MainRect;
            view_.CenterX += dx * m.Width / 4.0 / view_.PixelsPerUnit;
            view_.CenterY += (view_.YUp ? -down : down) * m.Height / 4.0 / view_.PixelsPerUnit;
            view_.Changed();
        }
    }

    /// <summary>The mouse mode of the main panel.</summary>
    public class THBViewCommands : THBObject
    {
        internal thbCommand Active { get; set; }

        public void Start(thbCommand command) { Active = command; }
    }

    /// <summary>Conversions between main panel pixels and world coordinates.</summary>
    public class THBViewCnv : THBObject
    {
        private readonly THBView view_;
        internal THBViewCnv(THBView view) { view_ = view; }

        /// <summary>The world point under a main panel position.</summary>
        public THBSized ScreenPosToWorldPosSi(THBSize screen)
        {
            double x, y;
            view_.Transform.ToWorld(screen.CX, screen.CY, out x, out y);
            return new THBSized { CX = x, CY = y };
        }
    }

    /// <summary>Provider choices; every provider draws through System.Drawing here.</summary>
    public class THBViewOptions : THBObject
    {
        public thbHardwareProvider HardwareProvider { get; set; }
        public thbDrawingProvider DrawingProvider { get; set; }
        public bool UseEnterpriseEdition { get; set; }
    }

    /// <summary>The context menu of the main panel: the zoom entries and the entries added.</summary>
    public class THBViewPopupMenu : THBObject
    {
        private readonly THBView view_;
        internal THBViewPopupMenu(THBView view) { view_ = view; }

        private readonly List<KeyValuePair<string, thbViewMenuEntry>> entries_ = new List<KeyValuePair<string, thbViewMenuEntry>>();
        private ContextMenuStrip menu_;
        private ToolStripMenuItem layers_;

        /// <summary>On unless turned off: the viewer adds its entries without turning the menu on.</summary>
        public bool Enabled { get; set; } = true;
        public bool NewStyle { get; set; }
        /// <summary>Set when the menu must be built again before it shows next.</summary>
        public bool Dirty { get; set; }

        /// <summary>Adds an entry; an empty text shows the entry's own name.</summary>
        public void AddMenu(string text, thbViewMenuEntry entry)
        {
            entries_.Add(new KeyValuePair<string, thbViewMenuEntry>(text, entry));
            Dirty = true;
        }

        /// <summary>The menu; a layers entry lists the view's layers as they are now.</summary>
        internal ContextMenuStrip Menu
        {
            get
            {
                if (menu_ == null || Dirty) Build();
                if (layers_ != null) ListLayers(layers_);
                return menu_;
            }
        }

        private void Build()
        {
            if (menu_ != null) menu_.Dispose();
            menu_ = new ContextMenuStrip();
            layers_ = null;
            menu_.Items.Add("Zoom in", null, (s, e) => view_.ButtonPressed(thbViewButton.THBBTN_ZOOMIN));
            menu_.Items.Add("Zoom out", null, (s, e) => view_.ButtonPressed(thbViewButton.THBBTN_ZOOMOUT));
            menu_.Items.Add("Fit", null, (s, e) => view_.ButtonPressed(thbViewButton.THBBTN_ZOOMFIT));
            menu_.Items.Add("100%", null, (s, e) => view_.ButtonPressed(thbViewButton.THBBTN_ZOOMACTUAL));
            foreach (var pair in entries_)
            {
                thbViewMenuEntry entry = pair.Value;
                string text = string.IsNullOrEmpty(pair.Key) ? Caption(entry) : pair.Key;
                if (entry == thbViewMenuEntry.thbMenuNone) continue;
                if (entry == thbViewMenuEntry.thbViewMenuEntrySeparator) menu_.Items.Add(new ToolStripSeparator());
                else if (entry == thbViewMenuEntry.thbViewMenuEntryLayers) menu_.Items.Add(layers_ = new ToolStripMenuItem(text));
                else menu_.Items.Add(text, null, (s, e) => view_.MenuEntryChosen(entry));
            }
            Dirty = false;
        }

        /// <summary>One entry a layer, checked while the layer is visible; a click shows or hides it.</summary>
        private void ListLayers(ToolStripMenuItem menu)
        {
            menu.DropDownItems.Clear();
            foreach (THBViewLayer layer in view_.LayerList)
            {
                THBViewLayer l = layer;
                menu.DropDownItems.Add(new ToolStripMenuItem(l.Name, null, (s, e) => { l.Visible = !l.Visible; view_.Invalidate(); }) { Checked = l.Visible });
            }
            menu.Enabled = menu.DropDownItems.Count > 0;
        }

        internal void Show(Point at) { Menu.Show(view_, at); }

        private static string Caption(thbViewMenuEntry entry)
        {
            switch (entry)
            {
                case thbViewMenuEntry.thbViewMenuEntryLayers: return "Layers";
                case thbViewMenuEntry.thbMenuCapture: return "Copy picture";
                case thbViewMenuEntry.thbMenuWebCapture: return "Copy web picture";
                case thbViewMenuEntry.thbMenuEditGeometry: return "Edit geometry";
                case thbViewMenuEntry.THB_POPUP_DISTANCE_CLEAR: return "Clear distance";
                default: return "Clear all distances";
            }
        }
    }

    /// <summary>The preview (overview) window or the magnifier of the view.</summary>
    public class THBViewWindow : THBObject
    {
        private readonly THBView view_;
        private bool enabled_;
        internal THBViewWindow(THBView view) { view_ = view; }

        public bool Enabled
        {
            get { return enabled_; }
            set { enabled_ = value; view_.Invalidate(); }
        }
    }
}
