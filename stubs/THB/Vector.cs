// Stand-in for the THB imaging component: vector drawings, their layers and ESRI shapefiles.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri;

namespace THB
{
    public enum thbVectorFormat
    {
        thbVectorFormatAutoDetect = 0,
    }

    public enum thbDirectXRenderType
    {
        thbStateBlocks = 0,
    }

    /// <summary>A named list of geometries within a vector.</summary>
    public class THBLayer : THBObject
    {
        internal readonly List<THBGeometry> Geometries = new List<THBGeometry>();
        private readonly THBLayers owner_;

        internal THBLayer(THBLayers owner, string name) { owner_ = owner; Name = name; }

        public string Name { get; private set; }
        public int Count { get { return Geometries.Count; } }
        public bool Visible { get; set; } = true;
        /// <summary>A layer's geometries can always be reached by the mouse; the view layer's Locateable decides for the whole vector.</summary>
        public bool Locateable { get { return true; } }

        /// <summary>The world rectangle around the geometries (Top is the largest y); null while empty.</summary>
        public THBRectd Boundary
        {
            get { return Geometries.Aggregate((THBRectd)null, (r, g) => THBGeometry.Union(r, GeometryBounds(g))); }
        }

        public void AddGeometry(THBGeometry geometry)
        {
            if (owner_.Sealed) throw new InvalidOperationException("The vector's layers are sealed: no geometry can be added.");
            Geometries.Add(geometry);
        }

        internal static THBRectd GeometryBounds(THBGeometry g)
        {
            var region = g as THBRegion;
            return region != null ? region.Geometry.Bounds() : g.Bounds();
        }
    }

    /// <summary>The layers of a vector.</summary>
    public class THBLayers : THBObject
    {
        internal readonly List<THBLayer> Items = new List<THBLayer>();

        public int Size { get { return Items.Count; } }
        public THBLayer GetAtIndex(int index) { return Items[index]; }
        /// <summary>Sealed layers take no more geometries.</summary>
        public bool Sealed { get; set; }
        /// <summary>Kept for DirectX; the stand-in always draws with GDI+.</summary>
        public thbDirectXRenderType DirectXRenderType { get; set; }
    }

    /// <summary>Styles for geometries that have none of their own.</summary>
    public class THBVectorDefaultStyles : THBObject
    {
        public THBGeometryStyle LineStyle { get; set; }
        public THBGeometryStyle PointStyle { get; set; }
        public THBGeometryStyle TextStyle { get; set; }
    }

    public class THBVectorFileFormatSettings : THBObject
    {
        /// <summary>When set, each point of a shapefile becomes the text of this attribute column.</summary>
        public string SHPTextColumn { get; set; } = "";
        public thbPosition SHPTextAlignment { get; set; } = thbPosition.PICPOS_CC;
    }

    /// <summary>A vector drawing: layers of geometries in world coordinates.</summary>
    public partial class THBVector : THBObject
    {
        private THBViewLayer viewLayer_;
        private int updates_;

        public THBLayers Layers { get; } = new THBLayers();
        public THBVectorDefaultStyles DefaultStyles { get; } = new THBVectorDefaultStyles();
        public THBVectorFileFormatSettings FileFormatSettings { get; } = new THBVectorFileFormatSettings();

        /// <summary>The vector as a layer of a view (the same layer each time).</summary>
        public THBViewLayer InterfaceITHBViewLayer
        {
            get { return viewLayer_ ?? (viewLayer_ = new THBViewLayer(new VectorLayerContent(this), "Vector")); }
        }

        /// <summary>The layer of that name, made on first use.</summary>
        public THBLayer GetLayer(string name)
        {
            THBLayer layer = Layers.Items.FirstOrDefault(l => l.Name == name);
            if (layer != null) return layer;
            if (Layers.Sealed) throw new InvalidOperationException("The vector's layers are sealed: layer '" + name + "' can't be made.");
            layer = new THBLayer(Layers, name);
            Layers.Items.Add(layer);
            return layer;
        }

        /// <summary>Changes between BeginUpdate and EndUpdate reach the view once, at EndUpdate.</summary>
        public void BeginUpdate() { updates_++; }

        public void EndUpdate()
        {
            if (updates_ > 0 && --updates_ == 0 && viewLayer_ != null) viewLayer_.SetIsDirty(true);
        }

        /// <summary>Reads an ESRI shapefile (.shp with its .shx and .dbf) into a layer named after the file.</summary>
        public void LoadFromFile(string file, thbVectorFormat format)
        {
            string path = Paths.Fix(file);
            if (!string.Equals(Path.GetExtension(path), ".shp", StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("'" + file + "': only ESRI shapefiles (.shp) can be read.");
            if (!File.Exists(path)) throw new FileNotFoundException("Can't find the shapefile '" + file + "'.", path);
            THBLayer layer = GetLayer(Path.GetFileNameWithoutExtension(path));
            string column = FileFormatSettings.SHPTextColumn;
            int record = 0;
            foreach (var feature in Shapefile.ReadAllFeatures(path))
            {
                record++;
                string text = null;
                if (!string.IsNullOrEmpty(column))
                {
                    if (!feature.Attributes.Exists(column)) throw new InvalidDataException("'" + file + "' has no column '" + column + "'.");
                    text = Convert.ToString(feature.Attributes[column]).Trim();
                }
                AddShape(layer, feature.Geometry, text, record);
            }
        }

        /// <summary>Adds a shapefile record; its geometries take the record number as Id.</summary>
        private void AddShape(THBLayer layer, Geometry shape, string text, int id)
        {
            if (shape == null || shape.IsEmpty) return;
            if (shape is NetTopologySuite.Geometries.Point || shape is MultiPoint)
            {
                foreach (Coordinate c in shape.Coordinates)
                {
                    var g = new THBGeometry(text != null ? thbGeometryType.THB_GEOMETRY_TEXT : thbGeometryType.THB_GEOMETRY_POINT)
                    { Text = text, Alignment = FileFormatSettings.SHPTextAlignment, Id = id };
                    g.Parts.Add(Coords(new[] { c }));
                    layer.AddGeometry(g);
                }
                return;
            }
            bool polygon = shape is Polygon || shape is MultiPolygon;
            if (!polygon && !(shape is LineString || shape is MultiLineString))
                throw new NotSupportedException("Shapes of type " + shape.GeometryType + " are not supported.");
            var geo = new THBGeometry(polygon ? thbGeometryType.THB_GEOMETRY_POLYGON : thbGeometryType.THB_GEOMETRY_LINE) { Id = id };
            for (int i = 0; i < shape.NumGeometries; i++)
            {
                Geometry part = shape.GetGeometryN(i);
                var poly = part as Polygon;
                if (poly == null) { geo.Parts.Add(Coords(part.Coordinates)); continue; }
                geo.Parts.Add(Coords(poly.ExteriorRing.Coordinates));
                foreach (var hole in poly.InteriorRings) geo.Parts.Add(Coords(hole.Coordinates));
            }
            layer.AddGeometry(geo);
        }

        private static THBCoords3D Coords(IEnumerable<Coordinate> points)
        {
            var c = new THBCoords3D();
            foreach (var p in points) c.Add(p.X, p.Y);
            return c;
        }

        /// <summary>The style a geometry is drawn in: its own, or the vector's default for its type.</summary>
        internal THBGeometryStyle StyleOf(THBGeometry g)
        {
            if (g.Style != null) return g.Style;
            switch (g.GeometryType)
            {
                case thbGeometryType.THB_GEOMETRY_POINT: return DefaultStyles.PointStyle ?? VectorPaint.Plain;
                case thbGeometryType.THB_GEOMETRY_TEXT: return DefaultStyles.TextStyle ?? VectorPaint.Plain;
                default: return DefaultStyles.LineStyle ?? VectorPaint.Plain;
            }
        }

        internal THBRectd Bounds()
        {
            return Layers.Items.Aggregate((THBRectd)null, (r, l) => THBGeometry.Union(r, l.Boundary));
        }
    }

    public class THBCast : THBObject
    {
        public bool CanCastToTHBVector(THBObject obj) { return obj is THBVector; }

        public THBVector CastToTHBVector(THBObject obj)
        {
            var v = obj as THBVector;
            if (v == null) throw new InvalidCastException("The object is not a THBVector.");
            return v;
        }
    }

    /// <summary>A vector as a view layer: drawn in world coordinates (Y grows upwards).</summary>
    internal sealed class VectorLayerContent : ViewLayerContent
    {
        internal readonly THBVector Vector;

        internal VectorLayerContent(THBVector vector) { Vector = vector; }

        internal override THBObject Owner { get { return Vector; } }

        internal override THBRectd NaturalWorld { get { return Vector.Bounds(); } }

        internal override void Draw(Graphics g, ViewTransform t, THBRectd world)
        {
            foreach (THBLayer layer in Vector.Layers.Items)
            {
                if (!layer.Visible) continue;
                foreach (THBGeometry geo in layer.Geometries)
                {
                    THBGeometry shown = geo is THBRegion ? ((THBRegion)geo).Geometry : geo;
                    VectorPaint.Draw(g, t, shown, Vector.StyleOf(shown));
                }
            }
        }
    }
}
