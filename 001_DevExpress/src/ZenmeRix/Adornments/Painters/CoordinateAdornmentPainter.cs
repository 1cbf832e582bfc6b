/*
 * Builds Bezier outlines for editor adornments by scaling fixed coordinate lists to the current
 * text metrics. CoordinateAdornmentPainter holds the denominators that turn view measurements into
 * scale factors. PointAdornmentPainter anchors one shape at a source point;
 * BaseArrowAdornmentPainter adds flips and offsets, and three arrow classes supply its point
 * lists. RangeAdornmentPainter draws one shape per line of a range, stretched to that line's span,
 * and BrushStrokeAdornmentPainter supplies its point list. In both cases the path code finds the
 * anchor, calls CalculateScale and translates the anchor, and only then calls GetPoints, so
 * SetScaleValues has already run.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments.Painters
{
    public abstract class CoordinateAdornmentPainter : PathAdornmentPainter
    {
        public CoordinateAdornmentPainter(ViewElementFrameInfo viewInfo) : base(viewInfo) { }

        /// <summary>
        /// Four-value form used for range shapes. wordWidthExtraChars is a number of space widths
        /// subtracted from the measured span before it is divided by wordWidth (see
        /// RangeAdornmentPainter.CalculateScale).
        /// </summary>
        protected void SetScalingDenominators(double wordWidth, double wordWidthExtraChars,
                                  double charWidth, double lineHeight)
        {
            _WordWidthDenominator = wordWidth;
            _WordWidthExtraChars = wordWidthExtraChars;
            _CharWidthDenominator = charWidth;
            _LineHeightDenominator = lineHeight;
        }
        /// <summary>
        /// Two-value form: the word denominator is set equal to charWidth, and WordWidthExtraChars
        /// keeps its current value, which defaults to 0. PointAdornmentPainter.CalculateScale
        /// divides the space width by the word denominator, so on that path charWidth sets the
        /// horizontal scale.
        /// </summary>
        protected void SetScalingDenominators(double charWidth, double lineHeight)
        {
            _CharWidthDenominator = charWidth;
            _LineHeightDenominator = lineHeight;
            _WordWidthDenominator = charWidth;
        }

        /// <summary>
        /// Receives the anchor after TranslateToLocation, and is called only after the scale values
        /// for that anchor have been set.
        /// </summary>
        protected abstract Point[] GetPoints(Point startPt);

        /// <summary>
        /// These defaults apply until a subclass calls SetScalingDenominators. A zero denominator
        /// makes the double divisions produce infinity or NaN.
        /// </summary>
        private double _WordWidthExtraChars = 0;
        private double _WordWidthDenominator = 250.0;
        private double _CharWidthDenominator = 50.0;
        private double _LineHeightDenominator = 100.0;

        public double WordWidthExtraChars
        {
            get { return _WordWidthExtraChars; }
            set { _WordWidthExtraChars = value; }
        }
        public double WordWidthDenominator
        {
            get { return _WordWidthDenominator; }
            set { _WordWidthDenominator = value; }
        }
        public double CharWidthDenominator
        {
            get { return _CharWidthDenominator; }
            set { _CharWidthDenominator = value; }
        }
        public double LineHeightDenominator
        {
            get { return _LineHeightDenominator; }
            set { _LineHeightDenominator = value; }
        }
    }
    public abstract class PointAdornmentPainter : CoordinateAdornmentPainter
    {
        private SourcePoint _Point;
        public PointAdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint point)
            : base(viewInfo)
        {
            _Point = point;
        }
        /// <summary>
        /// Returns null, so nothing is added, when there is no view or the point is empty.
        /// Otherwise it converts the source point to a view point, computes the scale from this
        /// view's space width and start rectangle, translates the point and calls GetPoints.
        /// </summary>
        private Point[] GetPathPointArray(SourcePoint sourcePoint, TextView textView)
        {
            if (textView == null)
                return null;
            if (sourcePoint == SourcePoint.Empty)
                return null;
            Point point = GetPoint(sourcePoint);
            CalculateScale(textView);
            Point viewPoint = TranslateToLocation(point);
            return GetPoints(viewPoint);
        }
        private void AddPointsToPath(AdornmentGraphicsPath graphicsPath, SourcePoint sourcePoint,
                                     TextView textView)
        {
            Point[] pointArray = GetPathPointArray(sourcePoint, textView);
            if (pointArray == null) return;
            graphicsPath.AddBeziers(pointArray);
        }
        /// <summary>
        /// Example with the arrow denominators 88.4 and 170: a space width of 8 gives a horizontal
        /// scale of 8 / 88.4 ≈ 0.0905, and a start rectangle 17 high gives a vertical scale of 17 /
        /// 170 = 0.1. On this path the character scale equals the horizontal scale.
        /// </summary>
        protected virtual void CalculateScale(TextView textView)
        {
            Rect rect = GetStartRect();
            double horizontalScale = textView.SpaceWidth / WordWidthDenominator;
            double horizontalCharScale = horizontalScale;
            double verticalScale = rect.Height / LineHeightDenominator;
            SetScaleValues(horizontalScale, verticalScale, horizontalCharScale);
        }
        protected override void BuildPath(AdornmentGraphicsPath graphicPath)
        {
            AddPointsToPath(graphicPath, Point, TextView);
        }
        public SourcePoint Point { get { return _Point; } }
    }
    public abstract class BaseArrowAdornmentPainter : PointAdornmentPainter
    {
        public BaseArrowAdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint point)
            : base(viewInfo, point)
        {
            // The two-value form sets both the character and word denominators to 88.4 and the
            // line-height denominator to 170.
            SetScalingDenominators(88.4f, 170);
        }
        public bool Inverted { get { return _Inverted; } set { _Inverted = value; } }
        public bool Mirror { get { return _Mirror; } set { _Mirror = value; } }
        /// <summary>
        /// Moves the anchor by one NewPoint step, then adds the two offsets directly instead of
        /// passing them through NewPoint. The result is also written back into startPt, so the
        /// startPt that closes each arrow list is this shifted start, not the anchor passed in.
        /// </summary>
        protected Point GetStartPoint(ref Point startPt)
        {
            NewPoint(ref startPt, 0, 107);
            startPt = startPt.Offset(_HorizontalOffset, _VerticalOffset);
            return startPt;
        }
        /// <summary>
        /// Negates the base scales: Inverted flips the vertical scale and Mirror flips both
        /// horizontal scales. A vertical scale of 0.1 becomes -0.1, and GetPoints then works with
        /// the negated factors.
        /// </summary>
        protected override void CalculateScale(TextView textView)
        {
            base.CalculateScale(textView);
            double verticalScale = VerticalScale;
            double horizontalScale = HorizontalScale;
            double horizontalCharScale = HorizontalCharScale;
            if (_Inverted)
                verticalScale = -verticalScale;
            if (_Mirror)
            {
                horizontalScale = -horizontalScale;
                horizontalCharScale = -horizontalCharScale;
            }
            SetScaleValues(horizontalScale, verticalScale, horizontalCharScale);
        }
        private bool _Inverted = false;
        private bool _Mirror = false;
        private int _HorizontalOffset = 0;
        private int _VerticalOffset = 0;

        public int HorizontalOffset { get { return _HorizontalOffset; } set { _HorizontalOffset = value; } }
        public int VerticalOffset { get { return _VerticalOffset; } set { _VerticalOffset = value; } }
    }


    public class Arrow135AdornmentPainter : BaseArrowAdornmentPainter
    {
        public Arrow135AdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint point)
            : base(viewInfo, point)
        { }
        /// <summary>
        /// Array elements are evaluated left to right, so each plain pt entry holds pt's value at
        /// that position, after any earlier NewPoint call that received pt by ref. The list has 19
        /// entries, one start plus six groups of three, which is the layout of a cubic Bezier point
        /// sequence.
        /// </summary>
        protected override Point[] GetPoints(Point startPt)
        {
            Point pt = GetStartPoint(ref startPt);
            Point[] bezPoints = new Point[]
			{
				pt,
				NewPoint(ref pt, 93, 4  ), NewPoint(ref pt, 51, 69 ), NewPoint(ref pt, 60, 75  ),
				pt,
				NewPoint(ref pt, 35, 29 ),
				pt,
				pt,
				NewPoint(ref pt, -86, 0 ),
				pt,
				pt,
				NewPoint(ref pt, -15, -85 ),
				pt,
				pt,
				NewPoint(ref pt, 33, 29 ),
				pt,
				NewPoint(ref pt, 51, -60), NewPoint(ref pt, -34, -50), startPt
			};
            return bezPoints;
        }
    }

    public class Arrow180AdornmentPainter : BaseArrowAdornmentPainter
    {
        public Arrow180AdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint point)
            : base(viewInfo, point)
        { }
        /// <summary>
        /// Same 19-entry layout as the 135 arrow, with its own coordinates.
        /// </summary>
        protected override Point[] GetPoints(Point startPt)
        {
            Point pt = GetStartPoint(ref startPt);
            Point[] bezPoints = new Point[]
			{
				pt,
				NewPoint(ref pt, 133, 23 ), NewPoint(ref pt, -60, 164 ), NewPoint(ref pt, -116, -9  ),
				pt,
				NewPoint(ref pt, 0, 50 ),
				pt,
				pt,
				NewPoint(ref pt, -59, -72 ),
				pt,
				pt,
				NewPoint(ref pt, 59, -72 ),
				pt,
				pt,
				NewPoint(ref pt, 0, 50 ),
				pt,
				NewPoint(ref pt, 98, 17), NewPoint(ref pt, 41, -112), startPt
			};
            return bezPoints;
        }
    }

    public class Arrow90AdornmentPainter : BaseArrowAdornmentPainter
    {
        public Arrow90AdornmentPainter(ViewElementFrameInfo viewInfo, SourcePoint point)
            : base(viewInfo, point)
        { }
        /// <summary>
        /// Same 19-entry layout as the other arrows, with its own coordinates.
        /// </summary>
        protected override Point[] GetPoints(Point startPt)
        {
            Point pt = GetStartPoint(ref startPt);
            Point[] bezPoints = new Point[]
			{
				pt,
				NewPoint(ref pt, 81, 3  ), NewPoint(ref pt, 39, 17 ), NewPoint(ref pt, 7, 66  ),
				pt,
				NewPoint(ref pt, 44, 0 ),
				pt,
				pt,
				NewPoint(ref pt, -66, 55 ),
				pt,
				pt,
				NewPoint(ref pt, -66, -55 ),
				pt,
				pt,
				NewPoint(ref pt, 44, 0 ),
				pt,
				NewPoint(ref pt, 0, -47), NewPoint(ref pt, -13, -31), startPt
			};
            return bezPoints;
        }
    }

    public abstract class RangeAdornmentPainter : CoordinateAdornmentPainter
    {
        public RangeAdornmentPainter(ViewElementFrameInfo viewInfo, SourceRange range)
            : base(viewInfo)
        {
            _Range = range;
        }
        /// <summary>
        /// Stretches the shape to this line's measured span. Example with the brush denominators:
        /// an 80-pixel span and a space width of 8 give (80 - 0.39655 × 8) / 348 ≈ 0.2208. A span
        /// narrower than the extra-character allowance would give a negative value, which is
        /// clamped to 0. The character scale is 8 / 52.5 ≈ 0.152, and a rectangle 16 high gives a
        /// vertical scale of 0.16.
        /// </summary>
        private void CalculateScale(TextView textView, double wordWidthInPixels)
        {
            Rect rect = GetStartRect();
            double horizontalScale = (wordWidthInPixels - (WordWidthExtraChars * textView.SpaceWidth)) / WordWidthDenominator;
            if (horizontalScale < 0.0)
                horizontalScale = 0.0;
            double horizontalCharScale = textView.SpaceWidth / CharWidthDenominator;
            double verticalScale = rect.Height / LineHeightDenominator;
            SetScaleValues(horizontalScale, verticalScale, horizontalCharScale);
        }

        /// <summary>
        /// Index of the first non-whitespace character, or -1 for an empty or whitespace-only line;
        /// for "    int x;" it returns 4.
        /// </summary>
        private int GetFirstCharIndex(TextDocument document, int line)
        {
            string lineText = document.GetLine(line);
            if (string.IsNullOrEmpty(lineText))
                return -1;
            string lineTextTrimmed = lineText.Trim();
            if (string.IsNullOrEmpty(lineTextTrimmed))
                return -1;
            int index = 0;
            for (int length = lineText.Length; index < length; index++)
                if (!char.IsWhiteSpace(lineText[index]))
                    break;
            return index;
        }

        /// <summary>
        /// Index of the last non-whitespace character, or -1 for an empty or blank line; for "  ab
        /// " it returns 3.
        /// </summary>
        private int GetLastCharIndex(TextDocument document, int line)
        {
            string lineText = document.GetLine(line);
            if (string.IsNullOrEmpty(lineText))
                return -1;
            string lineTextTrimmed = lineText.Trim();
            if (string.IsNullOrEmpty(lineTextTrimmed))
                return -1;
            int index;
            for (index = lineText.Length - 1; index > 0; index--)
                if (!char.IsWhiteSpace(lineText[index]))
                    break;
            return index;
        }
        /// <summary>
        /// Left end of the stroke on the line at startLineOffset. The first line uses range.Top
        /// unchanged; other lines start at their first non-whitespace character, converted with
        /// charIndex + 1. A blank line gives SourcePoint.Empty, and so does a start that is not
        /// before range.Bottom, such as a last line whose text begins at or after the range end.
        /// </summary>
        private SourcePoint GetUpperLeftSourcePoint(TextDocument document, SourceRange range, int startLineOffset)
        {
            SourcePoint top = range.Top;
            SourcePoint bottom = range.Bottom;
            int line = top.Line + startLineOffset;
            if (line == top.Line)
                return top;
            int charIndex = GetFirstCharIndex(document, line);
            if (charIndex < 0)
                return SourcePoint.Empty;
            SourcePoint result = new SourcePoint(line, charIndex + 1);
            if (result >= bottom)
                return SourcePoint.Empty;
            return result;
        }
        /// <summary>
        /// An empty source point becomes Point.Zero, which GetPathPointArray treats as no stroke
        /// for that line.
        /// </summary>
        private Point GetUpperLeft(TextView textView, SourceRange range, int lineOffset)
        {
            SourcePoint point = GetUpperLeftSourcePoint(textView.TextDocument, range, lineOffset);
            if (point.IsEmpty) return Point.Zero;
            return GetPoint(point);
        }
        /// <summary>
        /// Right end of the stroke. The last line uses range.Bottom; other lines end at the last
        /// non-whitespace index + 2, one column further than the left-edge conversion would give
        /// for the same index. For "  ab  " that is column 5. A blank line, or an end that is not
        /// after range.Top, gives SourcePoint.Empty.
        /// </summary>
        private SourcePoint GetUpperRightSourcePoint(TextDocument document, SourceRange range, int startLineOffset)
        {
            SourcePoint top = range.Top;
            SourcePoint bottom = range.Bottom;
            int line = top.Line + startLineOffset;
            if (line == bottom.Line)
                return bottom;
            int charIndex = GetLastCharIndex(document, line);
            if (charIndex < 0)
                return SourcePoint.Empty;
            SourcePoint result = new SourcePoint(line, charIndex + 2);
            if (result <= top)
                return SourcePoint.Empty;
            return result;
        }
        private Point GetUpperRight(TextView textView, SourceRange range, int lineOffset)
        {
            SourcePoint point = GetUpperRightSourcePoint(textView.TextDocument, range, lineOffset);
            return GetPoint(point);
        }
        private Point[] GetPathPointArray(SourceRange range, TextView textView)
        {
            return GetPathPointArray(range, textView, 0);
        }
        /// <summary>
        /// Builds the points for one line of the range. It returns null for point ranges, for
        /// offsets outside the range and for lines where either end is missing. The pixel distance
        /// between the left and right ends sets the horizontal scale before the left end is
        /// translated and passed to GetPoints.
        /// </summary>
        private Point[] GetPathPointArray(SourceRange range, TextView textView, int lineOffset)
        {
            if (textView == null)
                return null;
            if (range.IsPoint)
                return null;
            SourcePoint top = range.Top;
            SourcePoint bottom = range.Bottom;
            int line = top.Line + lineOffset;
            if (line > bottom.Line || line < top.Line)
                return null;
            Point p1 = GetUpperLeft(textView, range, lineOffset);
            Point p2 = GetUpperRight(textView, range, lineOffset);
            if (p1.IsZero || p2.IsZero)
                return null;
            double wordWidthInPixels = p2.X - p1.X;
            CalculateScale(textView, wordWidthInPixels);
            Point viewPoint = TranslateToLocation(p1);
            return GetPoints(viewPoint);
        }
        /// <summary>
        /// Adds one Bezier group per line offset from 0 to LineCount - 1. Lines that return null
        /// add nothing, so blank middle lines leave gaps in the stroke.
        /// </summary>
        private void AddPointsToPath(AdornmentGraphicsPath graphicsPath, SourceRange range, TextView textView)
        {
            int lines = range.LineCount;
            for (int i = 0; i < lines; i++)
            {
                Point[] pathPointArray = GetPathPointArray(range, textView, i);
                if (pathPointArray != null)
                    graphicsPath.AddBeziers(pathPointArray);
            }
        }
        private AdornmentGraphicsPath GetPath(SourceRange range, TextView textView)
        {
            if (textView == null)
                return null;
            if (range.IsPoint)
                return null;
            AdornmentGraphicsPath result = new AdornmentGraphicsPath();
            AddPointsToPath(result, range, textView);
            return result;
        }
        protected override void BuildPath(AdornmentGraphicsPath graphicPath)
        {
            AddPointsToPath(graphicPath, this.Range, base.TextView);
        }

        private SourceRange _Range;

        public SourceRange Range { get { return _Range; } }


    }
    public class BrushStrokeAdornmentPainter : RangeAdornmentPainter
    {
        public BrushStrokeAdornmentPainter(ViewElementFrameInfo viewInfo, SourceRange range)
            : base(viewInfo, range)
        {
            // Denominators: 348 for the span width after 0.39655 space widths are removed, 52.5
            // for character steps and 100 for the line height.
            SetScalingDenominators(348.0, 0.39654999971389771, 52.5, 100.0);
        }
        /// <summary>
        /// The list mixes NewPoint and NewCharPoint steps and has 13 entries, one start plus four
        /// groups of three. It ends at startPt, which is read after the first NewCharPoint call has
        /// received it by ref.
        /// </summary>
        protected override Point[] GetPoints(Point startPt)
        {
            Point pt = NewCharPoint(ref startPt, 7, 22);
            Point[] bezPoints = new Point[]
			{
				pt,
				NewPoint(ref pt, 121, -18  ), NewPoint(ref pt, 123, 0 ), NewPoint(ref pt, 104, 18  ),
				NewCharPoint(ref pt, 31, 5 ),
				NewCharPoint(ref pt, -6, 64 ),
				NewCharPoint(ref pt, -24, -4 ),
				NewPoint(ref pt, -105, -15 ), NewPoint(ref pt, -110, 0), NewPoint(ref pt, -133, 14), 
				NewCharPoint(ref pt, -24, 3 ),
				NewCharPoint(ref pt, 0, -63 ), startPt
			};
            return bezPoints;
        }
    }
}
