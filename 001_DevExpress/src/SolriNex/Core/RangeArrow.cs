/*
 * Draws an arrow between two source ranges. Each time a text view needs drawing, it builds a
 * RangeArrowDocAdornment from the start range, end range and color, and every setter calls
 * Invalidate. The two-range constructor sets the color to red but not FillColor. The parameterless
 * one sets FillColor but leaves both ranges and the color at their default values.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class RangeArrow : SimpleViewAdornment
    {
        SourceRange _StartRange;
		SourceRange _EndRange;
		Color _Color;

        public RangeArrow(SourceRange startRange, SourceRange endRange)
        {
			_StartRange = startRange;
			_EndRange = endRange;
            _Color = Colors.Red;
        }

        public RangeArrow()
        {
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(186, 255, 19, 19);
        }

        /// <summary>
        /// The arrow is given _Color, not FillColor, so changing FillColor does not reach this
        /// adornment.
        /// </summary>
        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
			RangeArrowDocAdornment adornment = new RangeArrowDocAdornment(_StartRange, _EndRange, _Color);
			return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }

		public Color Color
        {
            get { return _Color; }
            set
            {
                _Color = value;
                Invalidate();
            }
        }

		public SourceRange StartRange
		{
			get
			{
				return _StartRange;
			}
			set
			{
				_StartRange = value;
				Invalidate();
			}
		}
		public SourceRange EndRange
		{
			get
			{
				return _EndRange;
			}
			set
			{
				_EndRange = value;
				Invalidate();
			}
		}
	}
}
