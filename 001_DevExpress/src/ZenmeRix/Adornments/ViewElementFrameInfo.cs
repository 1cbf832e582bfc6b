/*
 * Snapshot of one view element frame that painters use to turn text positions into frame-local
 * points. The geometry is calculated once in the constructor, while TextView and Range are read
 * from the frame on each access. A frame whose geometry changes therefore needs a new instance.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;

namespace DevExpress.ZenmeRix.Adornments
{
    public class ViewElementFrameInfo
    {
        private IViewElementFrame _ViewElementFrame;
        private ElementFrameGeometry _ElementFrameGeometry;

        public TextView TextView { get { return _ViewElementFrame.TextView; } }
        public SourceRange Range { get { return _ViewElementFrame.Range; } }

        public IViewElementFrame ViewElementFrame { get { return _ViewElementFrame; } }
        public ElementFrameGeometry ElementFrameGeometry { get { return _ElementFrameGeometry; } }

        /// <summary>
        /// frame must not be null, because its geometry is computed here.
        /// </summary>
        public ViewElementFrameInfo(IViewElementFrame frame)
        {
            _ViewElementFrame = frame;
            _ElementFrameGeometry = frame.CalculateGeometry();
        }
        private Point GetPoint(TextView view, ElementFrameGeometry geometry, int line, int offset)
        {
            if (view == null || geometry == null)
                return Point.Zero;
            // The view position is moved by the geometry's Offset and then back by its Location.
            // For example, a view point of (50,20) with Offset (2,3) and Location (40,10) gives
            // (12,13). A null view or geometry yields Point.Zero.
            Point pt = Point.ConvertFrom(view.GetPoint(line, offset));
            Point ptLocation = geometry.Offset;
            pt = pt.Offset(ptLocation);
            Point ptGeometry = geometry.Location;
            pt = pt.Offset(-ptGeometry.X, -ptGeometry.Y);
            return pt;
        }
        public Point GetPoint(int line, int offset)
        {
            return GetPoint(TextView, this.ElementFrameGeometry, line, offset);
        }
        /// <summary>
        /// Every position gets a rectangle the size of the geometry's StartRect. Null geometry
        /// returns a default rectangle.
        /// </summary>
        public Rectangle GetCharBounds(int line, int offset)
        {
            Point start = GetPoint(TextView, this.ElementFrameGeometry, line, offset);
            if (this.ElementFrameGeometry == null)
                return default(Rectangle);
            return new Rectangle(start, this.ElementFrameGeometry.StartRect.Size);
        }
    }
}
