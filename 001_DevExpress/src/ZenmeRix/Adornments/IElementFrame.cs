using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments
{
    /// <summary>
    /// Where an adornment sits in a view: it computes the geometry of what it is bound to (a
    /// range, points, a block), possibly on top of a base frame.
    /// </summary>
    public interface IElementFrame
    {
        ElementFrameGeometry CalculateGeometry();
        IElementFrame GetBaseFrame();
        void CleanUp();
    }

    /// <summary>
    /// A frame bound to a source range; NeedChecksInView asks for the range to be checked against
    /// the view's visible text.
    /// </summary>
    public interface IElementFrameWithRange
    {
        SourceRange Range { get; }
        bool NeedChecksInView { get; set; }
    }

    /// <summary>
    /// A frame placed in one text view.
    /// </summary>
    public interface IViewElementFrame : IElementFrame, IElementFrameWithRange
    {
        TextView TextView { get; }
    }

    /// <summary>
    /// The geometry of a frame: the rectangles of its start and end (one character wide, one line
    /// high for a block), the point it is offset to, and the bounds around both rectangles.
    /// </summary>
    public class ElementFrameGeometry
    {
        public static readonly ElementFrameGeometry Zero = new ElementFrameGeometry(Point.Zero, Rect.Empty, Point.Zero, Rect.Empty);

        private readonly Point _Offset;
        private readonly Rect _StartRect;
        private readonly Point _End;
        private readonly Rect _EndRect;

        public ElementFrameGeometry(Point offset, Rect startRect, Point end, Rect endRect)
        {
            _Offset = offset;
            _StartRect = startRect;
            _End = end;
            _EndRect = endRect;
        }

        private static Rect Move(Rect rect, double x, double y)
        {
            return new Rect(rect.X + x, rect.Y + y, rect.Width, rect.Height);
        }

        private static Point Move(Point point, double x, double y)
        {
            return new Point(point.X + x, point.Y + y);
        }

        /// <summary>
        /// The same geometry moved by the given point (a tile's geometry onto its base frame's
        /// location).
        /// </summary>
        public ElementFrameGeometry Offest(Point delta)
        {
            return new ElementFrameGeometry(Move(_Offset, delta.X, delta.Y), Move(_StartRect, delta.X, delta.Y), Move(_End, delta.X, delta.Y), Move(_EndRect, delta.X, delta.Y));
        }

        /// <summary>
        /// The rectangles relative to the offset point, where the adornment's own surface starts.
        /// </summary>
        public ElementFrameGeometry ToLocation()
        {
            return new ElementFrameGeometry(_Offset, Move(_StartRect, -_Offset.X, -_Offset.Y), Move(_End, -_Offset.X, -_Offset.Y), Move(_EndRect, -_Offset.X, -_Offset.Y));
        }

        public bool Contains(Point point)
        {
            return Bounds.Contains(point);
        }

        public bool IntersectsWith(ElementFrameGeometry geometry)
        {
            return Bounds.IntersectsWith(geometry.Bounds);
        }

        /// <summary>Equal geometries, or both null (a frame with no geometry).</summary>
        public static bool operator ==(ElementFrameGeometry a, ElementFrameGeometry b)
        {
            return ReferenceEquals(a, b) || (!ReferenceEquals(a, null) && a.Equals(b));
        }

        public static bool operator !=(ElementFrameGeometry a, ElementFrameGeometry b)
        {
            return !(a == b);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is ElementFrameGeometry))
                return false;
            ElementFrameGeometry other = (ElementFrameGeometry)obj;
            return _Offset == other._Offset && _End == other._End
                && _StartRect.ToString() == other._StartRect.ToString() && _EndRect.ToString() == other._EndRect.ToString();
        }

        public override int GetHashCode()
        {
            return _Offset.GetHashCode() ^ _End.GetHashCode();
        }

        public Point Offset
        {
            get { return _Offset; }
        }

        public Rect StartRect
        {
            get { return _StartRect; }
        }

        /// <summary>Where the frame starts: the top left corner of its start rectangle.</summary>
        public Point StartPoint
        {
            get { return _StartRect.TopLeft; }
        }

        public Rect EndRect
        {
            get { return _EndRect; }
        }

        public Rect Bounds
        {
            get
            {
                double left = Math.Min(_StartRect.Left, _EndRect.Left);
                double top = Math.Min(_StartRect.Top, _EndRect.Top);
                double right = Math.Max(_StartRect.Right, _EndRect.Right);
                double bottom = Math.Max(_StartRect.Bottom, _EndRect.Bottom);
                return new Rect(left, top, right - left, bottom - top);
            }
        }

        public Point Location
        {
            get { return Bounds.Location; }
        }

        public Size Size
        {
            get { return Bounds.Size; }
        }

        public Coordinate Left
        {
            get { return Bounds.Left; }
        }

        public Coordinate Top
        {
            get { return Bounds.Top; }
        }
    }
}
