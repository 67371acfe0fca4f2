// Stand-in for the THB imaging component: the small shared types (sizes, rectangles,
// arrays, fonts, the object base, the path rule and the view layer contract).
using System;
using System.Collections.Generic;
using System.Drawing;

namespace THB
{
    /// <summary>Base of the component's objects; disposing a wrapper never destroys what is behind it.</summary>
    public class THBObject : IDisposable
    {
        public virtual THBObject InterfaceITHBObject { get { return this; } }
        public virtual void Dispose() { }
    }

    internal static class Paths
    {
        /// <summary>The files hand over Windows paths: '\' becomes '/'.</summary>
        internal static string Fix(string path)
        {
            return path == null ? null : path.Replace('\\', '/');
        }

        internal static NotSupportedException Missing(string member)
        {
            return new NotSupportedException(member + " is not supported by the THB stand-in.");
        }
    }

    public class THBSize : THBObject
    {
        public int CX { get; set; }
        public int CY { get; set; }
    }

    public class THBSized : THBObject
    {
        public double CX { get; set; }
        public double CY { get; set; }
    }

    public class THBRect : THBObject
    {
        public int Left { get; set; }
        public int Top { get; set; }
        public int Right { get; set; }
        public int Bottom { get; set; }
        public int Width { get { return Right - Left; } }
        public int Height { get { return Bottom - Top; } }
    }

    public class THBRectd : THBObject
    {
        public double Left { get; set; }
        public double Top { get; set; }
        public double Right { get; set; }
        public double Bottom { get; set; }
    }

    public class THBFont : THBObject
    {
        public string Name { get; set; }
        public double Size { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        internal Font ToFont()
        {
            var style = (Bold ? FontStyle.Bold : 0) | (Italic ? FontStyle.Italic : 0) | (Underline ? FontStyle.Underline : 0);
            return new Font(Name ?? "Arial", (float)(Size > 0 ? Size : 10), style, GraphicsUnit.Point);
        }
    }

    public enum thbArrayDataType
    {
        thbTwainArrayLong = 1,
        thbTwainArrayDouble = 2,
        thbTwainArrayString = 3,
        thbTwainArrayByte = 4,
    }

    /// <summary>A growable array with the component's SetAt/GetAt/Size shape.</summary>
    public class THBArray<T> : THBObject
    {
        internal readonly List<T> Items = new List<T>();
        public int Size
        {
            get { return Items.Count; }
            set { SetSize(value); }
        }
        public void SetSize(int size)
        {
            while (Items.Count > size) Items.RemoveAt(Items.Count - 1);
            while (Items.Count < size) Items.Add(default(T));
        }
        public T GetAt(int index) { return Items[index]; }
        public void SetAt(int index, T value) { Items[index] = value; }
        public int Add(T value) { Items.Add(value); return Items.Count - 1; }
    }

    public class THBArrayLong : THBArray<int> { }
    public class THBArrayDouble : THBArray<double> { }
    public class THBArrayString : THBArray<string> { }
    public class THBArrayByte : THBArray<byte> { }
    public class THBArrayObject : THBArray<THBObject> { }

    /// <summary>An array of one data type chosen by DataType; its values are read and written in any type.</summary>
    public class THBArrayAny : THBArray<object>
    {
        public thbArrayDataType DataType { get; set; }
        public int GetLongAt(int i) { return Convert.ToInt32(Items[i]); }
        public double GetDoubleAt(int i) { return Convert.ToDouble(Items[i]); }
        public string GetStringAt(int i) { return Convert.ToString(Items[i]); }
        public byte GetByteAt(int i) { return Convert.ToByte(Items[i]); }
        public void SetLongAt(int i, int v) { Items[i] = v; }
        public void SetDoubleAt(int i, double v) { Items[i] = v; }
        public void SetStringAt(int i, string v) { Items[i] = v; }
        public void SetByteAt(int i, byte v) { Items[i] = v; }
        public THBArrayLong ArrayLong { get { return Fill(new THBArrayLong(), GetLongAt); } }
        public THBArrayDouble ArrayDouble { get { return Fill(new THBArrayDouble(), GetDoubleAt); } }
        public THBArrayString ArrayString { get { return Fill(new THBArrayString(), GetStringAt); } }
        public THBArrayByte ArrayByte { get { return Fill(new THBArrayByte(), GetByteAt); } }
        private TA Fill<TA, TV>(TA target, Func<int, TV> get) where TA : THBArray<TV>
        {
            for (int i = 0; i < Items.Count; i++) target.Add(get(i));
            return target;
        }
    }

    /// <summary>Creates the small shared objects; other parts of the stand-in add their own members.</summary>
    public partial class THBUtilsFactory : THBObject
    {
        public THBSize CreateTHBSize(int cx, int cy) { return new THBSize { CX = cx, CY = cy }; }
        public THBRectd CreateTHBRectd(double left, double top, double right, double bottom) { return new THBRectd { Left = left, Top = top, Right = right, Bottom = bottom }; }
        public THBFont CreateTHBFont(string name, double size) { return new THBFont { Name = name, Size = size }; }
        public THBArrayLong CreateTHBArrayLong() { return new THBArrayLong(); }
        public THBArrayString CreateTHBArrayString() { return new THBArrayString(); }
    }

    public enum thbPosition
    {
        PICPOS_LU = 0,
        PICPOS_CU = 1,
        PICPOS_RU = 2,
        PICPOS_LC = 3,
        PICPOS_CC = 4,
        PICPOS_RC = 5,
        PICPOS_LD = 6,
        PICPOS_CD = 7,
        PICPOS_RD = 8,
    }

    public enum thbStretch
    {
        STRETCH_NONE = 0,
        STRETCH_HORIZ = 1,
        STRETCH_VERT = 2,
        STRETCH_BOTH = 3,
        thbBestFit = 4,
        THBSTRETCH_IF_TOO_SMALL = 5,
        THB_STRETCH_CENTER_FIT = 6,
    }

    public enum thbDrawMode
    {
        DEFAULT = 0,
        SMOOTH = 1,
        SMOOTH_ACCURATE = 2,
        TRANSPARENT_MASK = 3,
        SMOOTH_SIMPLE = 4,
        THBDRAW_TRANSPARENT_BACKCOLOR = 5,
    }

    public enum thbControlAlign
    {
        thbAlignBottom = 0,
        thbAlignRight = 1,
        thbAlignTop = 2, thbAlignRightTop = 3,
    }

    public enum thbGraphicsUnit
    {
        thbUnitPixel = 0,
    }

    /// <summary>Maps world coordinates of the view to screen pixels and back.</summary>
    public sealed class ViewTransform
    {
        /// <summary>Screen pixels per world unit.</summary>
        public double Scale = 1;
        /// <summary>World point shown at the screen's origin (left, top).</summary>
        public double WorldLeft, WorldTop;
        /// <summary>True where world Y grows upwards (a world whose Top is above its Bottom).</summary>
        public bool YUp;

        public PointF ToScreen(double x, double y)
        {
            return new PointF((float)((x - WorldLeft) * Scale), (float)((YUp ? WorldTop - y : y - WorldTop) * Scale));
        }

        public RectangleF ToScreen(THBRectd r)
        {
            PointF a = ToScreen(r.Left, r.Top), b = ToScreen(r.Right, r.Bottom);
            return RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
        }

        public void ToWorld(double sx, double sy, out double x, out double y)
        {
            x = WorldLeft + sx / Scale;
            y = YUp ? WorldTop - sy / Scale : WorldTop + sy / Scale;
        }
    }

    /// <summary>What a view layer shows: an image, a vector or PSD layers each give their own.</summary>
    public abstract class ViewLayerContent
    {
        /// <summary>The world the content covers when the layer's WorldCoordinates are not set.</summary>
        internal abstract THBRectd NaturalWorld { get; }
        /// <summary>Draws the content so that its natural world lands on <paramref name="world"/>.</summary>
        internal abstract void Draw(Graphics g, ViewTransform t, THBRectd world);
        /// <summary>The object behind the layer (InterfaceITHBObject).</summary>
        internal abstract THBObject Owner { get; }
    }

    /// <summary>A layer of the view: one image, vector or set of PSD layers.</summary>
    public class THBViewLayer : THBObject
    {
        internal readonly ViewLayerContent Content;
        private THBRectd world_;

        internal THBViewLayer(ViewLayerContent content, string name)
        {
            Content = content;
            Name = name;
            Visible = true;
            Locateable = true;
            MinZoomFactor = 0;
            MaxZoomFactor = double.MaxValue;
        }

        public string Name { get; set; }
        public bool Visible { get; set; }
        public bool Locateable { get; set; }
        public double MinZoomFactor { get; set; }
        public double MaxZoomFactor { get; set; }
        /// <summary>The view paints every layer afresh on each repaint, so there is no cached picture to mark.</summary>
        public void SetIsDirty(bool dirty) { }

        /// <summary>The layer's world; the content's own unless set.</summary>
        public THBRectd WorldCoordinates
        {
            get { return world_ ?? Content.NaturalWorld; }
            set { world_ = value; }
        }

        public override THBObject InterfaceITHBObject { get { return Content.Owner; } }

        internal void Draw(Graphics g, ViewTransform t) { Content.Draw(g, t, WorldCoordinates); }
    }
}
