// Stand-in for the THB imaging component: the view's part for vectors — selecting and hovering regions,
// the drawing tools and the styles they show in.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace THB
{
    public class THBViewMultiSelection : THBObject
    {
        /// <summary>When enabled, a click with Ctrl adds a region to the selection or takes it out.</summary>
        public bool Enabled { get; set; }
    }

    public class THBViewSelected : THBObject
    {
        internal readonly List<THBRegion> Regions = new List<THBRegion>();
        /// <summary>How far from a shape (in screen pixels) a click still hits it.</summary>
        public int HitToleranceInScreenPixels { get; set; } = 3;
        public THBViewMultiSelection MultiSelection { get; } = new THBViewMultiSelection();
    }

    public class THBViewStyles : THBObject
    {
        /// <summary>Selected regions are drawn over in this style.</summary>
        public THBGeometryStyle SelectionStyle { get; set; }
        /// <summary>The region under the mouse, where the region has no highlight style of its own.</summary>
        public THBGeometryStyle HighlightStyle { get; set; }
        /// <summary>The shape a drawing tool is making.</summary>
        public THBGeometryStyle CommandsStyle { get; set; }
        /// <summary>The point a drawing tool snaps to.</summary>
        public THBGeometryStyle SnapStyle { get; set; }
    }

    /// <summary>A rectangle drawn with a picture (the picture tool makes it): the picture fills the rectangle's bounds, under its outline.</summary>
    internal sealed class PictureGeometry : THBGeometry
    {
        internal readonly Bitmap Picture;

        internal PictureGeometry(Bitmap picture) : base(thbGeometryType.THB_GEOMETRY_POLYGON) { Picture = picture; }

        internal void Paint(Graphics g, ViewTransform t) { g.DrawImage(Picture, t.ToScreen(Bounds())); }
    }

    public partial class THBView
    {
        public delegate void RegionClickHandler(THBRegion region);
        public delegate void NewGeometryHandler(THBGeometry geometry);

        /// <summary>A region was clicked.</summary>
        public event RegionClickHandler EventRegionClick;
        /// <summary>A drawing tool made a geometry (world coordinates); the handler styles and keeps it.</summary>
        public event NewGeometryHandler EventNewGeometry;

        public THBViewSelected Selected { get; } = new THBViewSelected();
        public THBViewStyles Styles { get; } = new THBViewStyles();

        private thbViewButton? tool_;
        private Bitmap picture_;
        private readonly List<double[]> drawing_ = new List<double[]>();
        private double[] cursor_, snap_, dragVertex_;
        private readonly List<List<double[]>> distances_ = new List<List<double[]>>();
        private Point? clickStart_;
        private THBRegion hover_;
        private ToolTip tip_;
        private int nextGeometryId_ = 1;

        private enum ToolKind { Point, Line, Polygon, Rectangle, Ellipse, Freehand, Distance, Vertex, Info, Picture }

        private static ToolKind? KindOf(thbViewButton b)
        {
            if (b == thbViewButton.THBBTN_DRAWPOINT) return ToolKind.Point;
            if (b == thbViewButton.THB_BTN_EDIT_LINE || b == thbViewButton.THBBTN_DRAWLINE || b == thbViewButton.THBBTN_DRAWPOLYLINE) return ToolKind.Line;
            if (b == thbViewButton.THBBTN_DRAWPOLY) return ToolKind.Polygon;
            if (b == thbViewButton.THBBTN_DRAWRECT) return ToolKind.Rectangle;
            if (b == thbViewButton.THBBTN_DRAWELLIPSE) return ToolKind.Ellipse;
            if (b == thbViewButton.THBBTN_DRAWFREEHAND) return ToolKind.Freehand;
            if (b == thbViewButton.THB_BTN_DISTANCE_TOOL) return ToolKind.Distance;
            if (b == thbViewButton.THB_BTN_EDIT_VERTEX) return ToolKind.Vertex;
            if (b == thbViewButton.thbViewButtonVectorInfo) return ToolKind.Info;
            if (b == thbViewButton.THB_BTN_EDIT_INSERT_PICTURE) return ToolKind.Picture;
            return null;
        }

        private ToolKind? Tool { get { return tool_.HasValue ? KindOf(tool_.Value) : null; } }
        private bool Dragging { get { return (Tool == ToolKind.Rectangle || Tool == ToolKind.Ellipse || Tool == ToolKind.Freehand) && drawing_.Count > 0; } }

        /// <summary>
        /// A tool's button starts the tool; pressed again, it stops it. The picture tool first asks for its picture.
        /// Delete and Copy act on the selected regions; Navigation stops the tool and turns panning on or off.
        /// </summary>
        partial void VectorButton(thbViewButton button, ref bool handled)
        {
            if (button == thbViewButton.THB_BTN_EDIT_DELETE) { DeleteSelected(); handled = true; return; }
            if (button == thbViewButton.THB_BTN_EDIT_COPY) { CopySelected(); handled = true; return; }
            if (button == thbViewButton.thbViewButtonNavigation)
            {
                tool_ = null;
                drawing_.Clear();
                Commands.Active = Commands.Active == thbCommand.Pan ? thbCommand.None : thbCommand.Pan;
                handled = true;
                return;
            }
            if (KindOf(button) == null) return;
            if (button == thbViewButton.THB_BTN_EDIT_INSERT_PICTURE && tool_ != button && (picture_ = PickPicture()) == null) { handled = true; return; }
            tool_ = tool_ == button ? (thbViewButton?)null : button;
            drawing_.Clear();
            snap_ = null;
            hover_ = null;
            handled = true;
            Invalidate();
        }

        private double[] WorldAt(MouseEventArgs e)
        {
            double x, y;
            Transform.ToWorld(e.X, e.Y, out x, out y);
            return new[] { x, y };
        }

        partial void VectorMouseDown(MouseEventArgs e, ref bool handled)
        {
            if (Tool == null)
            {
                if (e.Button == MouseButtons.Left) clickStart_ = e.Location;
                return;
            }
            if (e.Button == MouseButtons.Right && drawing_.Count == 0) return;
            handled = true;
            double[] w = snap_ ?? WorldAt(e);
            if (e.Button == MouseButtons.Right || e.Clicks >= 2) { Finish(); return; }
            if (e.Button != MouseButtons.Left) return;
            switch (Tool.Value)
            {
                case ToolKind.Point: case ToolKind.Picture: drawing_.Add(w); Finish(); break;
                case ToolKind.Vertex: dragVertex_ = NearestVertex(e.Location, Selected.Regions.Contains) ?? NearestVertex(e.Location); break;
                case ToolKind.Info: ShowInfo(e.Location); break;
                case ToolKind.Line: case ToolKind.Polygon: case ToolKind.Distance:
                    drawing_.Add(w);
                    if (tool_ == thbViewButton.THBBTN_DRAWLINE && drawing_.Count == 2) Finish();  // a line is one segment
                    break;
                default: drawing_.Clear(); drawing_.Add(w); break;
            }
            Invalidate();
        }

        partial void VectorMouseMove(MouseEventArgs e, ref bool handled)
        {
            cursor_ = WorldAt(e);
            if (Tool != null)
            {
                handled = true;
                if (dragVertex_ != null) { dragVertex_[0] = cursor_[0]; dragVertex_[1] = cursor_[1]; Invalidate(); return; }
                double[] near = NearestVertex(e.Location);
                snap_ = near == null ? null : new[] { near[0], near[1] };
                if (Tool == ToolKind.Freehand && Dragging) drawing_.Add(cursor_);
                Invalidate();
                return;
            }
            THBRegion hit = HitRegion(e.Location);
            if (hit == hover_) return;
            hover_ = hit;
            if (tip_ == null)
            {
                tip_ = new ToolTip();
                MouseLeave += delegate { hover_ = null; tip_.Hide(this); Invalidate(); };
            }
            if (hit != null && hit.ToolTip != "") tip_.Show(hit.ToolTip, this, e.X + MainRect.X + 12, e.Y + MainRect.Y + 20, tip_.AutoPopDelay);
            else tip_.Hide(this);
            Invalidate();
        }

        partial void VectorMouseUp(MouseEventArgs e, ref bool handled)
        {
            if (Tool != null)
            {
                if (e.Button == MouseButtons.Right && drawing_.Count == 0) return;
                handled = true;
                dragVertex_ = null;
                if (Dragging && e.Button == MouseButtons.Left)
                {
                    drawing_.Add(snap_ ?? WorldAt(e));
                    Finish();
                }
                return;
            }
            Point? start = clickStart_;
            clickStart_ = null;
            if (start == null || e.Button != MouseButtons.Left || Math.Abs(start.Value.X - e.X) > 3 || Math.Abs(start.Value.Y - e.Y) > 3) return;
            THBRegion hit = HitRegion(e.Location);
            bool add = Selected.MultiSelection.Enabled && (ModifierKeys & Keys.Control) != 0;
            if (!add) Selected.Regions.Clear();
            if (hit != null && !Selected.Regions.Remove(hit)) Selected.Regions.Add(hit);
            Invalidate();
            if (hit != null && EventRegionClick != null) EventRegionClick(hit);
        }

        partial void VectorDoubleClick(MouseEventArgs e, ref bool handled)
        {
            if (Tool == null) return;
            handled = true;
            Finish();
        }

        /// <summary>Ends the shape in progress: a whole shape goes to EventNewGeometry, a partial one is dropped.</summary>
        private void Finish()
        {
            ToolKind kind = Tool.Value;
            var pts = new List<double[]>(drawing_);
            drawing_.Clear();
            Invalidate();
            if (kind == ToolKind.Distance) { if (pts.Count > 1) distances_.Add(pts); return; }
            if (kind == ToolKind.Picture) tool_ = null;
            THBGeometry geo = kind != ToolKind.Picture ? Shape(kind, pts) : pts.Count > 0 ? PictureAt(pts[0]) : null;
            if (geo == null) return;
            geo.Id = nextGeometryId_++;
            if (EventNewGeometry != null) EventNewGeometry(geo);
            Invalidate();
        }

        /// <summary>The geometry a tool makes from its points, or null while too few.</summary>
        private static THBGeometry Shape(ToolKind kind, List<double[]> pts)
        {
            int need = kind == ToolKind.Point ? 1 : kind == ToolKind.Polygon ? 3 : 2;
            for (int i = pts.Count - 1; i > 0; i--) if (pts[i][0] == pts[i - 1][0] && pts[i][1] == pts[i - 1][1]) pts.RemoveAt(i);
            if (pts.Count < need) return null;
            if (kind == ToolKind.Rectangle || kind == ToolKind.Ellipse)
            {
                double[] a = pts[0], b = pts[pts.Count - 1];
                double cx = (a[0] + b[0]) / 2, cy = (a[1] + b[1]) / 2, rx = Math.Abs(b[0] - a[0]) / 2, ry = Math.Abs(b[1] - a[1]) / 2;
                pts = kind == ToolKind.Rectangle
                    ? new List<double[]> { new[] { a[0], a[1] }, new[] { b[0], a[1] }, new[] { b[0], b[1] }, new[] { a[0], b[1] } }
                    : Enumerable.Range(0, 72).Select(i => new[] { cx + rx * Math.Cos(i * Math.PI / 36), cy + ry * Math.Sin(i * Math.PI / 36) }).ToList();
            }
            var type = kind == ToolKind.Point ? thbGeometryType.THB_GEOMETRY_POINT
                : kind == ToolKind.Polygon || kind == ToolKind.Rectangle || kind == ToolKind.Ellipse ? thbGeometryType.THB_GEOMETRY_POLYGON
                : thbGeometryType.THB_GEOMETRY_LINE;
            var geo = new THBGeometry(type);
            var coords = new THBCoords3D();
            foreach (var p in pts) coords.Add(p[0], p[1]);
            geo.Parts.Add(coords);
            return geo;
        }

        /// <summary>The vector layers the mouse can reach, topmost first.</summary>
        private IEnumerable<THBVector> LocateableVectors()
        {
            double factor = Transform.Scale * 100;
            for (int i = Layers.Size - 1; i >= 0; i--)
            {
                THBViewLayer layer = Layers.GetByIndex(i);
                var content = layer.Content as VectorLayerContent;
                if (content != null && layer.Visible && layer.Locateable && factor >= layer.MinZoomFactor && factor <= layer.MaxZoomFactor)
                    yield return content.Vector;
            }
        }

        /// <summary>True while the region's layer is shown and can be reached.</summary>
        private bool Shown(THBRegion region)
        {
            return LocateableVectors().Any(v => v.Layers.Items.Any(l => l.Visible && l.Geometries.Contains(region)));
        }

        /// <summary>
        /// The topmost shape (a region, where only regions count) at a screen point, and its layer; only where none lies
        /// there, the topmost within the hit tolerance.
        /// </summary>
        private THBGeometry ShapeAt(Point p, bool regionsOnly, out THBLayer found)
        {
            foreach (float tolerance in new[] { 0f, Selected.HitToleranceInScreenPixels })
                foreach (THBVector vec in LocateableVectors())
                    foreach (THBLayer layer in Enumerable.Reverse(vec.Layers.Items).Where(l => l.Visible))
                        for (int i = layer.Geometries.Count - 1; i >= 0; i--)
                        {
                            THBGeometry g = layer.Geometries[i], geo = g is THBRegion ? ((THBRegion)g).Geometry : g;
                            if ((g is THBRegion || !regionsOnly) && VectorPaint.Hit(geo, vec.StyleOf(geo), Transform, p, tolerance)) { found = layer; return g; }
                        }
            found = null;
            return null;
        }

        private THBRegion HitRegion(Point p) { THBLayer layer; return (THBRegion)ShapeAt(p, true, out layer); }

        /// <summary>
        /// The nearest corner of a shape (of those only takes, where given) within the hit tolerance (the stored coordinate
        /// itself): tools snap to it, Vertex moves it (a corner of a selected region before any other).
        /// </summary>
        private double[] NearestVertex(Point p, Func<THBGeometry, bool> only = null)
        {
            double best = Selected.HitToleranceInScreenPixels;
            double[] found = null;
            foreach (THBVector vec in LocateableVectors())
                foreach (THBLayer layer in vec.Layers.Items.Where(l => l.Visible))
                    foreach (THBGeometry g in layer.Geometries.Where(g => only == null || only(g)))
                        foreach (var part in (g is THBRegion ? ((THBRegion)g).Geometry : g).Parts)
                            foreach (var c in part.Points)
                            {
                                PointF q = Transform.ToScreen(c[0], c[1]);
                                double d = Math.Sqrt((q.X - p.X) * (q.X - p.X) + (q.Y - p.Y) * (q.Y - p.Y));
                                if (d <= best) { best = d; found = c; }
                            }
            return found;
        }

        /// <summary>Names the topmost shape at a screen point: its layer, kind, id and text.</summary>
        private void ShowInfo(Point p)
        {
            THBLayer layer;
            THBGeometry g = ShapeAt(p, false, out layer);
            if (g == null) { MessageBox.Show("No shape here."); return; }
            var region = g as THBRegion;
            THBGeometry geo = region != null ? region.Geometry : g;
            string text = region != null && region.StringData != "" ? region.StringData : geo.Text;
            MessageBox.Show("Layer '" + layer.Name + "': " + new[] { "", "point", "line", "polygon", "text" }[(int)geo.GeometryType] +
                " " + geo.Id + (string.IsNullOrEmpty(text) ? "" : " '" + text + "'"));
        }

        /// <summary>Takes the selected regions out of their layers (sealed layers keep theirs).</summary>
        private void DeleteSelected()
        {
            foreach (THBViewLayer layer in LayerList)
            {
                var content = layer.Content as VectorLayerContent;
                if (content == null || content.Vector.Layers.Sealed) continue;
                foreach (THBLayer l in content.Vector.Layers.Items) l.Geometries.RemoveAll(g => Selected.Regions.Contains(g));
            }
            Selected.Regions.Clear();
            hover_ = null;
            Invalidate();
        }

        /// <summary>Puts copies of the selected regions, 10 pixels right and down, into their layers; the copies become the selection.</summary>
        private void CopySelected()
        {
            double dx = 10 / PixelsPerUnit, dy = (YUp ? -10 : 10) / PixelsPerUnit;
            var copies = new List<THBRegion>();
            foreach (THBVector vec in LayerList.Select(l => l.Content).OfType<VectorLayerContent>().Select(c => c.Vector).Distinct())
            {
                if (vec.Layers.Sealed) continue;
                foreach (THBLayer l in vec.Layers.Items)
                    foreach (THBRegion r in l.Geometries.OfType<THBRegion>().Where(Selected.Regions.Contains).ToList())
                    {
                        THBGeometry g = r.Geometry, moved = g is PictureGeometry ? new PictureGeometry(((PictureGeometry)g).Picture) : new THBGeometry(g.GeometryType);
                        moved.Id = nextGeometryId_++;
                        moved.Text = g.Text; moved.Style = g.Style; moved.Alignment = g.Alignment; moved.Angle = g.Angle;
                        foreach (var part in g.Parts)
                        {
                            var c = new THBCoords3D();
                            foreach (var p in part.Points) c.Add(p[0] + dx, p[1] + dy);
                            moved.Parts.Add(c);
                        }
                        var copy = new THBRegion(moved) { Id = moved.Id, StyleHighlight = r.StyleHighlight, StringData = r.StringData, ToolTip = r.ToolTip, HyperlinkURL = r.HyperlinkURL };
                        l.Geometries.Add(copy);
                        copies.Add(copy);
                    }
            }
            Selected.Regions.Clear();
            Selected.Regions.AddRange(copies);
            Invalidate();
        }

        /// <summary>The picture chosen in an open dialog; null when none was (a file that can't be read is reported).</summary>
        private Bitmap PickPicture()
        {
            string file = AskFile(new OpenFileDialog { Filter = "Pictures|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.tif;*.tiff;*.pcx;*.tga;*.psd|All files|*.*" });
            if (file == null) return null;
            var image = new THBImageStandard();
            try { image.LoadPictureFromFile(file); }
            catch (Exception ex) { MessageBox.Show(this, "Can't load '" + file + "': " + ex.Message); return null; }
            return image.Bitmap;
        }

        /// <summary>The picture tool's geometry: the picture in its size at the current zoom, centred on c.</summary>
        private THBGeometry PictureAt(double[] c)
        {
            double w = picture_.Width / PixelsPerUnit / 2, h = picture_.Height / PixelsPerUnit / 2;
            var geo = new PictureGeometry(picture_);
            var ring = new THBCoords3D();
            ring.Add(c[0] - w, c[1] - h);
            ring.Add(c[0] + w, c[1] - h);
            ring.Add(c[0] + w, c[1] + h);
            ring.Add(c[0] - w, c[1] + h);
            geo.Parts.Add(ring);
            return geo;
        }

        /// <summary>The popup's distance entries clear the last or all measurements; Edit geometry starts or stops the Vertex tool.</summary>
        partial void VectorMenuEntry(thbViewMenuEntry entry, ref bool handled)
        {
            if (entry == thbViewMenuEntry.THB_POPUP_DISTANCE_CLEAR && distances_.Count > 0) distances_.RemoveAt(distances_.Count - 1);
            else if (entry == thbViewMenuEntry.THB_POPUP_DISTANCE_CLEAR_ALL) distances_.Clear();
            else if (entry == thbViewMenuEntry.thbMenuEditGeometry) tool_ = tool_ == thbViewButton.THB_BTN_EDIT_VERTEX ? (thbViewButton?)null : thbViewButton.THB_BTN_EDIT_VERTEX;
            else return;
            handled = true;
            Invalidate();
        }

        /// <summary>A measured line and its length (world units) at its end.</summary>
        private void DrawDistance(Graphics g, ViewTransform t, List<double[]> pts)
        {
            THBGeometry line = Shape(ToolKind.Line, new List<double[]>(pts));
            if (line == null) return;
            THBGeometryStyle style = Styles.CommandsStyle ?? VectorPaint.Plain;
            VectorPaint.Draw(g, t, line, style);
            double length = 0;
            for (int i = 1; i < pts.Count; i++) length += Math.Sqrt(Math.Pow(pts[i][0] - pts[i - 1][0], 2) + Math.Pow(pts[i][1] - pts[i - 1][1], 2));
            var label = new THBGeometry(thbGeometryType.THB_GEOMETRY_TEXT) { Text = length.ToString("0.##"), Alignment = thbPosition.PICPOS_LD };
            label.Parts.Add(new THBCoords3D());
            label.Parts[0].Add(pts[pts.Count - 1][0], pts[pts.Count - 1][1]);
            VectorPaint.Draw(g, t, label, style);
        }

        /// <summary>Selection, highlight, the shape being drawn and the snap point, over the layers.</summary>
        partial void VectorPaintOverlay(Graphics g)
        {
            ViewTransform t = Transform;
            foreach (var d in distances_) DrawDistance(g, t, d);
            if (Styles.SelectionStyle != null)
                foreach (THBRegion r in Selected.Regions.Where(Shown)) VectorPaint.Draw(g, t, r.Geometry, Styles.SelectionStyle);
            THBGeometryStyle high = hover_ != null && Shown(hover_) ? hover_.StyleHighlight ?? Styles.HighlightStyle : null;
            if (high != null) VectorPaint.Draw(g, t, hover_.Geometry, high);
            if (Tool != null && drawing_.Count > 0)
            {
                var pts = new List<double[]>(drawing_);
                if (cursor_ != null && Tool != ToolKind.Freehand) pts.Add(snap_ ?? cursor_);
                if (Tool == ToolKind.Distance) DrawDistance(g, t, pts);
                else
                {
                    ToolKind kind = Tool == ToolKind.Polygon && pts.Count >= 3 ? ToolKind.Polygon : Tool == ToolKind.Polygon ? ToolKind.Line : Tool.Value;
                    THBGeometry shape = Shape(kind, pts);
                    if (shape != null) VectorPaint.Draw(g, t, shape, Styles.CommandsStyle ?? VectorPaint.Plain);
                }
            }
            if (Tool != null && snap_ != null)
            {
                float r = Math.Max(4, Selected.HitToleranceInScreenPixels / 2f);
                PointF c = t.ToScreen(snap_[0], snap_[1]);
                var mark = new THBGeometry(thbGeometryType.THB_GEOMETRY_POLYGON);
                var ring = new THBCoords3D();
                for (int i = 0; i < 24; i++)
                {
                    double x, y;
                    t.ToWorld(c.X + r * Math.Cos(i * Math.PI / 12), c.Y + r * Math.Sin(i * Math.PI / 12), out x, out y);
                    ring.Add(x, y);
                }
                mark.Parts.Add(ring);
                VectorPaint.Draw(g, t, mark, Styles.SnapStyle ?? VectorPaint.Plain);
            }
        }
    }
}
