/*
 * Pairs a text view with an element frame and exposes the frame's geometry and range through
 * IViewElementFrame. Range is read from the frame on each access and is empty when the frame
 * carries no range.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Rectangle = DevExpress.ZenmeRix.Platform.Drawing.Rect;

namespace DevExpress.ZenmeRix.Adornments
{
    public class ViewElementFrame : IViewElementFrame
    {
        private TextView _TextView;
        private IElementFrame _Frame;

        public TextView TextView { get { return _TextView; } }
        public SourceRange Range { get { return GetRange(); } }

        public ViewElementFrame(TextView textView, IElementFrame frame)
        {
            _TextView = textView;
            _Frame = frame;
        }
        private SourceRange GetRange()
        {
            IElementFrameWithRange wordFrame = _Frame as IElementFrameWithRange;
            if (wordFrame == null)
                return SourceRange.Empty;
            return wordFrame.Range;
        }
        /// <summary>
        /// Only drops the references. Unlike TileElementFrame, it does not call CleanUp on the
        /// frame it holds.
        /// </summary>
        public virtual void CleanUp()
        {
            _TextView = null;
            _Frame = null;
        }

        /// <summary>
        /// Returns null, not ElementFrameGeometry.Zero, after cleanup or when built with a null
        /// frame, so callers must check for null.
        /// </summary>
        public ElementFrameGeometry CalculateGeometry()
        {
            if (_Frame == null)
                return null;
            return _Frame.CalculateGeometry();
        }
        public IElementFrame GetBaseFrame()
        {
            return _Frame;
        }
        public bool NeedChecksInView
        {
            get { return true; }
            set { }     // Set is ignored!  Allow this property to be set by reusable code, but ignore it since this class doesn't use it.
        }
    }
}
