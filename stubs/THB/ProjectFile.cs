// Stand-in for the THB imaging component: the factories that make the layers of a view project.
using System;

namespace THB
{
    /// <summary>Makes the picture layers of a view project.</summary>
    public partial class THBGeoImageFactory : THBObject
    {
        /// <summary>A layer of the picture at source (a file, or with wr a URL) spread over world.</summary>
        internal THBViewLayer CreateLayer(string name, string source, THBWebRequest wr, THBRectd world)
        {
            var image = new THBImageEdit();
            if (wr != null) image.LoadPictureFromUrl(wr, source, thbImgFormat.Automatic, 0);
            else image.LoadPictureFromFile(source, thbImgFormat.Automatic, 0);
            THBViewLayer layer = image.InterfaceITHBViewLayer;
            layer.Name = name;
            layer.WorldCoordinates = world;
            return layer;
        }
    }

    /// <summary>Makes the shapefile layers of a view project.</summary>
    public partial class THBGeoVectorFactory : THBObject
    {
        /// <summary>A layer of the shapefile at file, drawn with a pen of width and colour over fill.</summary>
        internal THBViewLayer CreateLayer(string name, string file, double width, int pen, int fill)
        {
            var vf = new THBVectorFactory();
            THBGeometryStyle style = vf.CreateTHBGeometryStyle(name, vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, width, pen, 0),
                vf.CreateTHBBrushGeometryStyle(fill), vf.CreateTHBFontGeometryStyle1(10, "Arial"));
            var vector = new THBVector();
            vector.DefaultStyles.LineStyle = style;
            vector.DefaultStyles.PointStyle = style;
            vector.LoadFromFile(file, thbVectorFormat.thbVectorFormatAutoDetect);
            THBViewLayer layer = vector.InterfaceITHBViewLayer;
            layer.Name = name;
            return layer;
        }
    }
}
