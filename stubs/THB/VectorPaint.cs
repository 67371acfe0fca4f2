// Stand-in for the THB imaging component: how geometries are drawn and hit, in screen pixels.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace THB
{
    internal static class VectorPaint
    {
        /// <summary>A black line, no fill: for geometries without any style.</summary>
        internal static readonly THBGeometryStyle Plain = new THBGeometryStyle
        {
            Pen = new THBPenGeometryStyle { Style = thbPenStyle.thbPenStyleSolid, Width = 1, Color = unchecked((int)0xFF000000) },
        };

        private static readonly Graphics measure_ = Graphics.FromImage(new Bitmap(1, 1));

        /// <summary>A THB colour: red in the low byte, then green, blue, alpha.</summary>
        internal static Color ToColor(int c, double opacity)
        {
            int a = (int)(((c >> 24) & 255) * Math.Max(0, Math.Min(100, opacity)) / 100);
            return Color.FromArgb(a, THBImageStandard.FromTHBColor(c));
        }

        private static float Size(double v, THBGeometryStyle s, ViewTransform t)
        {
            return (float)(s.ScaledStyle ? v * t.Scale : v);
        }

        private static Pen MakePen(THBGeometryStyle s, ViewTransform t)
        {
            var p = s.Pen;
            if (p == null || p.Style == thbPenStyle.thbPenStyleNull) return null;
            var pen = new Pen(ToColor(p.Color, s.Opacity), Math.Max(1f, Size(p.Width, s, t))) { LineJoin = LineJoin.Round };
            if (p.Style == thbPenStyle.thbPenStyleDot) { pen.DashStyle = DashStyle.Dot; pen.DashOffset = p.Offset; }
            return pen;
        }

        private static Brush MakeFill(THBGeometryStyle s, RectangleF bounds)
        {
            var b = s.Brush;
            if (b == null || b.Fill == thbFillStyle.thbFillStyleTransparent || b.Gradient == thbGradientMode.THB_GM_TRANSPARENT) return null;
            Color fore = ToColor(b.Color, s.Opacity), back = ToColor(s.BackgroundColor, s.Opacity);
            if (s.BackgroundFillMode == thbFillBkMode.THB_FILL_BACKWARD_DIAGONAL) return new HatchBrush(HatchStyle.BackwardDiagonal, back, fore);
            if (s.BackgroundFillMode == thbFillBkMode.thbFillBkForeground || b.Gradient == thbGradientMode.thbGradientModeNoGradient) return new SolidBrush(fore);
            bounds.Inflate(1, 1);
            switch (b.Gradient)
            {
                case thbGradientMode.THB_GM_HORIZONTAL: return new LinearGradientBrush(bounds, fore, back, b.Angle);
                case thbGradientMode.THB_GM_HORIZONTAL_TO_LEFT: return new LinearGradientBrush(bounds, back, fore, b.Angle);
                default:
                    var lg = new LinearGradientBrush(bounds, back, fore, 90 + b.Angle);
                    lg.SetBlendTriangularShape(0.5f);
                    return lg;
            }
        }

        /// <summary>Draws a geometry (not a region) in the style.</summary>
        internal static void Draw(Graphics g, ViewTransform t, THBGeometry geo, THBGeometryStyle s)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_TEXT) { DrawText(g, t, geo, s); return; }
            if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_POINT) { DrawPoints(g, t, geo, s); return; }
            using (GraphicsPath path = Path(geo, t))
            using (Pen pen = MakePen(s, t))
            {
                if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_POLYGON)
                    using (Brush fill = MakeFill(s, path.GetBounds()))
                        if (fill != null) g.FillPath(fill, path);
                if (geo is PictureGeometry) ((PictureGeometry)geo).Paint(g, t);
                if (pen != null) g.DrawPath(pen, path);
            }
        }

        private static void DrawPoints(Graphics g, ViewTransform t, THBGeometry geo, THBGeometryStyle s)
        {
            float d = Math.Max(2f, Size(s.Pen != null ? s.Pen.Width : 1, s, t));
            var symbol = s.Pen != null && s.Pen.Symbol != null ? s.Pen.Symbol.Bitmap : null;
            foreach (var part in geo.Parts)
                foreach (var p in part.Points)
                {
                    PointF c = t.ToScreen(p[0], p[1]);
                    var box = new RectangleF(c.X - d / 2, c.Y - d / 2, d, d);
                    if (symbol != null) { DrawSymbol(g, symbol, box, s.Pen.Symbol.KeepAspect); continue; }
                    using (Brush fill = MakeFill(s, box) ?? new SolidBrush(ToColor(s.Pen.Color, s.Opacity)))
                        g.FillEllipse(fill, box);
                    if (s.Brush != null && s.Pen.Style != thbPenStyle.thbPenStyleNull)
                        using (var pen = new Pen(ToColor(s.Pen.Color, s.Opacity))) g.DrawEllipse(pen, box);
                }
        }

        private static void DrawSymbol(Graphics g, Bitmap symbol, RectangleF box, bool keepAspect)
        {
            if (keepAspect)
            {
                float f = Math.Min(box.Width / symbol.Width, box.Height / symbol.Height);
                box = new RectangleF(box.X + (box.Width - symbol.Width * f) / 2, box.Y + (box.Height - symbol.Height * f) / 2, symbol.Width * f, symbol.Height * f);
            }
            g.DrawImage(symbol, box);
        }

        private static Font MakeFont(THBGeometryStyle s, ViewTransform t)
        {
            float size = s.Font != null ? Size(s.Font.Size, s, t) : 12;
            return size < 1 ? null : new Font(s.Font != null && s.Font.Name != null ? s.Font.Name : "Arial", size, GraphicsUnit.Pixel);
        }

        /// <summary>The text's box: its point named by the geometry's alignment lies at the first coordinate.</summary>
        private static RectangleF TextBox(ViewTransform t, THBGeometry geo, Font font, out PointF anchor)
        {
            var p = geo.Parts[0].Points[0];
            anchor = t.ToScreen(p[0], p[1]);
            SizeF sz = measure_.MeasureString(geo.Text ?? "", font);
            int a = (int)geo.Alignment;
            float x = anchor.X - sz.Width * (a % 3) / 2, y = anchor.Y - sz.Height * (a / 3) / 2;
            return new RectangleF(x, y, sz.Width, sz.Height);
        }

        /// <summary>Text in black on a box filled with the brush and framed with the pen.</summary>
        private static void DrawText(Graphics g, ViewTransform t, THBGeometry geo, THBGeometryStyle s)
        {
            using (Font font = MakeFont(s, t))
            {
                if (font == null || geo.Parts.Count == 0 || geo.Parts[0].Count == 0) return;
                PointF anchor;
                RectangleF box = TextBox(t, geo, font, out anchor);
                GraphicsState state = g.Save();
                g.TranslateTransform(anchor.X, anchor.Y);
                g.RotateTransform((float)-geo.Angle);
                g.TranslateTransform(-anchor.X, -anchor.Y);
                using (Pen pen = MakePen(s, t))
                {
                    RectangleF frame = box;
                    if (pen != null) frame.Inflate(pen.Width / 2, pen.Width / 2);
                    using (Brush fill = MakeFill(s, frame)) if (fill != null) g.FillRectangle(fill, frame);
                    if (pen != null) g.DrawRectangle(pen, frame.X, frame.Y, frame.Width, frame.Height);
                }
                using (var ink = new SolidBrush(ToColor(unchecked((int)0xFF000000), s.Opacity))) g.DrawString(geo.Text ?? "", font, ink, box.Location);
                g.Restore(state);
            }
        }

        private static GraphicsPath Path(THBGeometry geo, ViewTransform t)
        {
            var path = new GraphicsPath(FillMode.Alternate);
            foreach (var part in geo.Parts)
            {
                if (part.Count == 0) continue;
                var pts = new PointF[part.Count];
                for (int i = 0; i < pts.Length; i++) pts[i] = t.ToScreen(part.Points[i][0], part.Points[i][1]);
                path.StartFigure();
                if (pts.Length == 1) path.AddLine(pts[0], pts[0]); else path.AddLines(pts);
                if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_POLYGON) path.CloseFigure();
            }
            return path;
        }

        /// <summary>True when the screen point lies on the geometry, or within the tolerance of it.</summary>
        internal static bool Hit(THBGeometry geo, THBGeometryStyle s, ViewTransform t, PointF p, float tolerance)
        {
            if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_TEXT)
            {
                using (Font font = MakeFont(s, t))
                {
                    if (font == null || geo.Parts.Count == 0 || geo.Parts[0].Count == 0) return false;
                    PointF a;
                    RectangleF box = TextBox(t, geo, font, out a);
                    double r = geo.Angle * Math.PI / 180, dx = p.X - a.X, dy = p.Y - a.Y;
                    var q = new PointF((float)(a.X + dx * Math.Cos(r) - dy * Math.Sin(r)), (float)(a.Y + dx * Math.Sin(r) + dy * Math.Cos(r)));
                    box.Inflate(tolerance, tolerance);
                    return box.Contains(q);
                }
            }
            if (geo.GeometryType == thbGeometryType.THB_GEOMETRY_POINT)
            {
                float d = Size(s.Pen != null ? s.Pen.Width : 1, s, t) / 2 + tolerance;
                foreach (var part in geo.Parts)
                    foreach (var c in part.Points)
                    {
                        PointF q = t.ToScreen(c[0], c[1]);
                        if ((q.X - p.X) * (q.X - p.X) + (q.Y - p.Y) * (q.Y - p.Y) <= d * d) return true;
                    }
                return false;
            }
            using (GraphicsPath path = Path(geo, t))
            using (var pen = new Pen(Color.Black, 2 * tolerance + (s.Pen != null ? Size(s.Pen.Width, s, t) : 1)))
                return (geo.GeometryType == thbGeometryType.THB_GEOMETRY_POLYGON && path.IsVisible(p)) || path.IsOutlineVisible(p, pen);
        }
    }
}
