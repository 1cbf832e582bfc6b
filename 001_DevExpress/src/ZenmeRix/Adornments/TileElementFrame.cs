/*
 * Wraps another element frame and places a tile rectangle inside its bounds, using X and Y offsets
 * plus an optional size, centred vertically in the wrapped frame. The wrapped frame is either
 * passed in or created as a range binding through the global BindingManager. When that yields
 * null, geometry comes back as ElementFrameGeometry.Zero and Range as empty. CalculateGeometry
 * moves the tile to the wrapped frame's location, and ShiftToTheRight raises XOffset until the
 * view reports no overlap.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using Math = System.Math;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;

namespace DevExpress.ZenmeRix.Adornments
{
    public class TileElementFrame: IElementFrame, IElementFrameWithRange
    {
        private IElementFrame _BaseBinding;
        private double _XOffset;
        private double _YOffset;
        private double _TileWidth;
        private double _TileHeight;
        /// <summary>
        /// Cached cast of the wrapped frame. It is null when that frame carries no range, and then
        /// Range and NeedChecksInView fall back to defaults.
        /// </summary>
        private IElementFrameWithRange _BindingWithRange;

        public double XOffset 
        { 
            get { return _XOffset; }
            set { _XOffset = value; }
        }
        public double YOffset 
        {
            get { return _YOffset; }
            set { _YOffset = value; }
        }
        public double TileWidth 
        {
            get { return _TileWidth; }
            set { _TileWidth = value; }
        }
        public double TileHeight 
        {
            get { return _TileHeight; }
            set { _TileHeight = value; } 
        }

        public TileElementFrame(IElementFrame baseBinding)
        {
            _BaseBinding = baseBinding;
            _BindingWithRange = baseBinding as IElementFrameWithRange;
        }
        public TileElementFrame(TextView view, SourceRange range)
        {
            _BaseBinding = CreateRangeBinding(view, range);
            _BindingWithRange = _BaseBinding as IElementFrameWithRange;
        }
        /// <summary>
        /// Returns null when the global adornment service or its binding manager is missing.
        /// </summary>
        private IElementFrame CreateRangeBinding(TextView view, SourceRange range)
        {
            if (DevExpress.SolriNex.Core.SolriNex.Adornments == null)
                return null;
            BindingManager manager = DevExpress.SolriNex.Core.SolriNex.Adornments.BindingManager;
            if (manager == null)
                return null;
            return manager.CreateRangeBinding(view, range);
        }
        /// <summary>
        /// Cleans up the wrapped frame before dropping both references, so this object is in charge
        /// of that frame's cleanup. Afterwards every geometry call returns Zero.
        /// </summary>
        public virtual void CleanUp()
        {
            if (_BaseBinding != null) _BaseBinding.CleanUp();
            _BaseBinding = null;
            _BindingWithRange = null;
        }

        public virtual ElementFrameGeometry CalculateTileGeometry()
        {
            if (_BaseBinding == null)
                return ElementFrameGeometry.Zero;
            ElementFrameGeometry bindingGeometry = _BaseBinding.CalculateGeometry();
            return CalculateTileGeometry(bindingGeometry);
        }
        /// <summary>
        /// Works in the wrapped frame's local coordinates. A zero tile size takes the binding's
        /// size. The top centres the tile and then adds YOffset, so a binding height of 20 with a
        /// tile height of 12 gives a top of 4. The left edge is XOffset alone.
        /// </summary>
        public virtual ElementFrameGeometry CalculateTileGeometry(ElementFrameGeometry bindingGeometry)
        {
            Rectangle bindingRect = bindingGeometry.Bounds;
            double tileHeight = TileHeight;
            double tileWidth = TileWidth;
            if (tileHeight == 0.0f) tileHeight = bindingRect.Height;
            if (tileWidth == 0.0f) tileWidth = bindingRect.Width;
            double bindingRectCenterTop = (bindingRect.Height - tileHeight) / 2;

            Point Offset = new Point(XOffset, bindingRectCenterTop + YOffset);
            Rectangle dragRect = new Rectangle(Offset, new Size(tileWidth, tileHeight));
            // The tile rectangle is passed for both rectangle arguments, along with its
            // bottom-right corner.
            return new ElementFrameGeometry(Offset, dragRect, dragRect.BottomRight, dragRect);
        }

        public IElementFrame GetBaseFrame()
        {
            return _BaseBinding;
        }

        public virtual ElementFrameGeometry CalculateGeometry()
        {
            if (_BaseBinding == null)
                return ElementFrameGeometry.Zero;
            ElementFrameGeometry baseGeometry = _BaseBinding.CalculateGeometry();
            ElementFrameGeometry tilingGeometry = CalculateTileGeometry(baseGeometry);
            // Only a Zero tile result falls back to the untiled base geometry. Any other result is
            // the local tile moved by the base location.
            if (tilingGeometry != ElementFrameGeometry.Zero)
                return tilingGeometry.Offest(baseGeometry.Location);
            return baseGeometry;
        }

        /// <summary>
        /// A null view returns an empty rectangle and leaves XOffset unchanged.
        /// </summary>
        public Rectangle ShiftToTheRight(TextView view)
        {
            if (view == null)
                return Rectangle.Empty;
            // Shift tags that overlap with others until they don't anymore
            Rectangle geometry = CalculateGeometry().Bounds;
            Rectangle intersection = view.GetIntersectedBounds(geometry);
            while (!intersection.IsEmpty)
            {
                // Each pass jumps past the overlap plus one unit. For example, a left edge of 100
                // and an intersection right of 130.4 add ceil(30.4)+1 = 32 to XOffset. The new
                // offset stays on this frame after the call.
                XOffset += Math.Ceiling(intersection.Right - geometry.Left) + 1;
                geometry = CalculateGeometry().Bounds;
                intersection = view.GetIntersectedBounds(geometry);
            }
            return geometry;
        }
        #region IElementFrameWithRange Members

        public SourceRange Range
        {
            get 
            {
                if (_BindingWithRange == null)
                    return SourceRange.Empty;
                return _BindingWithRange.Range;
            }
        }

        /// <summary>
        /// Reads false and ignores writes when the wrapped frame has no range.
        /// </summary>
        public bool NeedChecksInView
        {
            get 
            {
                if (_BindingWithRange == null)
                    return false;
                return _BindingWithRange.NeedChecksInView;
            }
            set 
            {
                if (_BindingWithRange == null)
                    return;
                _BindingWithRange.NeedChecksInView = value;
            }
        }
        #endregion
    }
}
