// Stand-in for the THB imaging component: geometries, regions, coordinates, styles and their factory.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace THB
{
    public enum thbPenStyle
    {
        thbPenStyleSolid = 0,
        thbPenStyleDot = 1,
        thbPenStyleNull = 2,
    }

    public enum thbFillStyle
    {
        /// <summary>A fill: solid, hatched or a gradient as the style's gradient mode and background fill mode say.</summary>
        thbFillSolid = 0,
        thbFillStyleTransparent = 1,
    }

    /// <summary>How a fill runs from the brush colour to the style's BackgroundColor.</summary>
    public enum thbGradientMode
    {
        thbGradientModeNoGradient = 0,
        THB_GM_HORIZONTAL = 1,
        THB_GM_HORIZONTAL_TO_LEFT = 2,
        THB_GM_VERTICAL_TO_CENTER = 3,
        THB_GM_TRANSPARENT = 4,
    }

    public enum thbFillBkMode
    {
        THB_FILL_STANDARD = 0,
        THB_FILL_BACKWARD_DIAGONAL = 1,
        thbFillBkForeground = 2,
    }

    public enum thbGeometryType
    {
        THB_GEOMETRY_POINT = 1,
        THB_GEOMETRY_LINE = 2,
        THB_GEOMETRY_POLYGON = 3,
        THB_GEOMETRY_TEXT = 4,
        THB_GEOMETRY_REGION = 5,
    }

    /// <summary>A list of points in world coordinates (the view is flat: a z value is not kept).</summary>
    public class THBCoords3D : THBObject
    {
        internal readonly List<double[]> Points = new List<double[]>();
        internal int Count { get { return Points.Count; } }
        internal void Add(double x, double y) { Points.Add(new[] { x, y }); }
    }

    /// <summary>A point, line, polygon or text in world coordinates; a line or polygon may have several parts.</summary>
    public class THBGeometry : THBObject
    {
        internal readonly List<THBCoords3D> Parts = new List<THBCoords3D>();
        internal thbPosition Alignment = thbPosition.PICPOS_CC;
        internal double Angle;

        internal THBGeometry(thbGeometryType type) { GeometryType = type; }

        public thbGeometryType GeometryType { get; private set; }
        public int Id { get; internal set; }
        public string Text { get; internal set; }
        public THBGeometryStyle Style { get; set; }
        public THBGeometry InterfaceITHBGeometry { get { return this; } }

        internal THBRectd Bounds()
        {
            THBRectd r = null;
            foreach (var part in Parts)
                foreach (var p in part.Points)
                {
                    if (r == null) r = new THBRectd { Left = p[0], Right = p[0], Top = p[1], Bottom = p[1] };
                    r.Left = Math.Min(r.Left, p[0]); r.Right = Math.Max(r.Right, p[0]);
                    r.Bottom = Math.Min(r.Bottom, p[1]); r.Top = Math.Max(r.Top, p[1]);
                }
            return r;
        }

        internal static THBRectd Union(THBRectd a, THBRectd b)
        {
            if (a == null || b == null) return a ?? b;
            return new THBRectd { Left = Math.Min(a.Left, b.Left), Right = Math.Max(a.Right, b.Right), Top = Math.Max(a.Top, b.Top), Bottom = Math.Min(a.Bottom, b.Bottom) };
        }
    }

    /// <summary>A geometry that can be clicked and hovered: it wraps a geometry and its highlight style.</summary>
    public class THBRegion : THBGeometry
    {
        internal THBRegion(THBGeometry geometry) : base(thbGeometryType.THB_GEOMETRY_REGION) { Geometry = geometry; }

        public THBGeometry Geometry { get; private set; }
        public THBGeometryStyle StyleHighlight { get; set; }
        public string StringData { get; set; } = "";
        public string ToolTip { get; set; } = "";
        public string HyperlinkURL { get; set; } = "";
    }

    public class THBPenGeometryStyle : THBObject
    {
        internal thbPenStyle Style;
        /// <summary>Line width, and the size of a point; pixels, or world units in a scaled style.</summary>
        internal double Width;
        internal int Color;
        /// <summary>Offset of the dash pattern in pen widths.</summary>
        internal int Offset;
        /// <summary>A picture drawn for each point instead of the dot.</summary>
        public THBImageStandard Symbol { get; set; }
    }

    public class THBBrushGeometryStyle : THBObject
    {
        internal thbFillStyle Fill;
        internal int Color;
        internal thbGradientMode Gradient;
        /// <summary>Degrees added to the gradient's direction.</summary>
        internal int Angle;
    }

    public class THBFontGeometryStyle : THBObject
    {
        /// <summary>Pixels, or world units in a scaled style.</summary>
        internal double Size;
        internal string Name;
    }

    public class THBGeometryStyle : THBObject
    {
        private int? background_;
        internal THBBrushGeometryStyle Brush;
        internal THBFontGeometryStyle Font;

        public THBPenGeometryStyle Pen { get; internal set; }
        /// <summary>The second colour of gradients and hatches; the brush colour until set.</summary>
        public int BackgroundColor
        {
            get { return background_ ?? (Brush != null ? Brush.Color : Pen.Color); }
            set { background_ = value; }
        }
        public thbFillBkMode BackgroundFillMode { get; set; }
        /// <summary>Percent: 100 is opaque.</summary>
        public double Opacity { get; set; } = 100;
        /// <summary>True: pen width, point and font size are world units and grow with the zoom.</summary>
        public bool ScaledStyle { get; set; }
    }

    public partial class THBVectorFactory : THBObject
    {
        public THBGeometryStyle CreateTHBGeometryStyle(string name, THBPenGeometryStyle pen, THBBrushGeometryStyle brush, THBFontGeometryStyle font)
        {
            return new THBGeometryStyle { Pen = pen, Brush = brush, Font = font };
        }

        public THBGeometryStyle CreateTHBGeometryStyle1(string name, THBPenGeometryStyle pen, THBBrushGeometryStyle brush)
        {
            return CreateTHBGeometryStyle(name, pen, brush, null);
        }

        public THBGeometryStyle CreateTHBGeometryStyle2(string name, THBPenGeometryStyle pen)
        {
            return CreateTHBGeometryStyle(name, pen, null, null);
        }

        public THBPenGeometryStyle CreateTHBPenGeometryStyle(thbPenStyle style, double width, int color, int offset)
        {
            return new THBPenGeometryStyle { Style = style, Width = width, Color = color, Offset = offset };
        }

        public THBBrushGeometryStyle CreateTHBBrushGeometryStyle(int color)
        {
            return CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, color, thbGradientMode.thbGradientModeNoGradient, 0);
        }

        public THBBrushGeometryStyle CreateTHBBrushGeometryStyle1(thbFillStyle fill, int color, thbGradientMode gradient, int angle)
        {
            return new THBBrushGeometryStyle { Fill = fill, Color = color, Gradient = gradient, Angle = angle };
        }

        public THBFontGeometryStyle CreateTHBFontGeometryStyle1(double size, string name)
        {
            return new THBFontGeometryStyle { Size = size, Name = name };
        }

        public THBGeometry CreateTHBPolygonGeometry1(THBCoords3D coords, THBGeometryStyle style, int id, string name)
        {
            var g = new THBGeometry(thbGeometryType.THB_GEOMETRY_POLYGON) { Style = style, Id = id };
            g.Parts.Add(coords);
            return g;
        }

        /// <summary>Text at the first point; <paramref name="position"/> names the point of the text box that lies there.</summary>
        public THBGeometry CreateTHBTextGeometry3(THBCoords3D coords, string text, thbPosition position, double angle, THBGeometryStyle style, int id, string name)
        {
            var g = new THBGeometry(thbGeometryType.THB_GEOMETRY_TEXT) { Text = text, Alignment = position, Angle = angle, Style = style, Id = id };
            g.Parts.Add(coords);
            return g;
        }

        public THBRegion CreateTHBRegionGeometry1(THBGeometry geometry, THBGeometryStyle highlight)
        {
            return new THBRegion(geometry) { StyleHighlight = highlight, Id = geometry.Id };
        }
    }

    public partial class THBUtilsFactory
    {
        public THBCast CreateTHBCast() { return new THBCast(); }

        /// <summary>Reads "x;y|x;y|..." (a z after the y is dropped).</summary>
        public THBCoords3D CreateTHBCoords3D1(string coords)
        {
            var c = new THBCoords3D();
            foreach (string pt in coords.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] v = pt.Split(';');
                if (v.Length < 2) throw new FormatException("A coordinate needs x;y: '" + pt + "'.");
                c.Add(double.Parse(v[0], CultureInfo.InvariantCulture), double.Parse(v[1], CultureInfo.InvariantCulture));
            }
            return c;
        }
    }
}
