/*
 * Describes a curved arrow drawn over a source range, with a direction and a mirror flag, starting
 * as forward, unmirrored and filled opaque light blue. When a text view needs drawing, it hands
 * the current range, direction and mirror flag to a CurvedCodeArrowDocAdornment and returns the
 * view adornment that creates. The Direction and Mirror setters call Invalidate so a change is
 * redrawn.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class CurvedCodeArrow : SimpleViewAdornment
    {
        CurvedCodeArrowDirection _Direction;
        bool _Mirror;
        public CurvedCodeArrow()
        {
            _Direction = CurvedCodeArrowDirection.Forward;
            _Mirror = false;
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(255, 1, 192, 255);
        }

        /// <summary>
        /// The `as` cast gives null, not an exception, when the created object is not a
        /// CodeViewAdornment.
        /// </summary>
        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
            CurvedCodeArrowDocAdornment adornment =
                new CurvedCodeArrowDocAdornment(Range, Direction, _Mirror);
            return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }

        public CurvedCodeArrowDirection Direction
        {
            get { return _Direction; }
            set
            {
                _Direction = value;
                Invalidate();
            }
        }
        public bool Mirror
        {
            get { return _Mirror; }
            set
            {
                _Mirror = value;
                Invalidate();
            }
        }
    }
}
