/*
 * Keeps the state for one reorder frame and turns it into a document adornment or a GDI+ drawing.
 * UpdateAdornment removes the adornment from the previously stored document and stores the new
 * document, range and position. It then adds a fresh adornment only when a document, a non-empty
 * range and an adornments host all exist. CalculateBounds separately converts a range into pixel
 * bounds and a repaint rectangle from a TextView, adding padding for arrows according to the arrow
 * type. The static Draw overloads fill in defaults step by step, ending in one method that draws
 * the box and arrows with colors from the appearance shared by all instances.
 */
using System;
using System.ComponentModel;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.SolriNex.Core;
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.PlugInCore
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class ReorderSelectorSign
    {
        #region Static
        /// <summary>
        /// Shared by every sign and every ReorderSelector through their static Appearance
        /// properties; the static constructor creates it once.
        /// </summary>
        static ReorderSelectorAppearance _Appearance;
        static ReorderSelectorSign()
        {
            _Appearance = new ReorderSelectorAppearance();
        }
        #endregion
        #region Instance
        #region Private fields
        bool _IsChecked;
        bool _ShowArrows;
        SelectorArrowType _SelectorArrowType;
        SelectorPosition _SelectorPosition;
        bool _DrawSelectedFrame;
        TextDocumentAdornment _Adornment;
        TextDocument _TextDocument;
        SourceRange _SelectedRange;
        Rectangle _RepaintRect;
        Point _BoundsStart;
        Point _BoundsEnd;
        Point _SelectionBoundsStart;
        Point _SelectionBoundsEnd;
        int _ViewLineHeight;
        #endregion
        #region Private routines
        /// <summary>
        /// Adds the adornment under the CR_Editor key and remembers the instance so RemoveAdornment
        /// can take it off later. With no document, an empty range or no host, nothing is added and
        /// _Adornment keeps its value.
        /// </summary>
        void AddAdornment()
        {
            if (_TextDocument == null || _SelectedRange.IsEmpty)
                return;
            DocumentAdornmentsHost adornmentsHost = _TextDocument.GetAdornmentsHost();
            if (adornmentsHost == null)
                return;
            TextDocumentAdornment adornment = GetReorderSelectorAdornment();
            adornmentsHost.AddAdornment("CR_Editor", adornment);
            _Adornment = adornment;
        }
        /// <summary>
        /// Works on the stored document, so it must run before _TextDocument is replaced; without a
        /// document or host, the reference is kept.
        /// </summary>
        public void RemoveAdornment()
        {
            if (_TextDocument == null || _Adornment == null)
                return;
            DocumentAdornmentsHost adornmentsHost = _TextDocument.GetAdornmentsHost();
            if (adornmentsHost == null)
                return;
            adornmentsHost.RemoveAdornment(_Adornment);
            _Adornment = null;
        }
        /// <summary>
        /// Copies the range's start and end lines and offsets into DocPoints and gives the new
        /// adornment the sign's current position, arrow type and arrow visibility. Later property
        /// changes therefore show only after another UpdateAdornment.
        /// </summary>
        DevExpress.ZenmeRix.Adornments.TextDocumentAdornment GetReorderSelectorAdornment()
        {
            DocPoint docLeft = new DocPoint(_SelectedRange.Start.Line, 0f, _SelectedRange.Start.Offset, 0f);
            DocPoint docRight = new DocPoint(_SelectedRange.End.Line, 0f, _SelectedRange.End.Offset, 0f);
            DocumentReorderSelectorAdornment adornment = new DocumentReorderSelectorAdornment("ReorderSelector", docLeft, docRight);
            adornment.SelectorPosistion = _SelectorPosition;
            adornment.SelectorArrowType = _SelectorArrowType;
            adornment.ShowArrows = _ShowArrows;
            return adornment;
        }
        #endregion
        #region ctors, dtor

        public ReorderSelectorSign()
        {
            Initialize();
        }
        #endregion
        #region Public interface
        /// <summary>
        /// Defaults are unchecked, frame drawing on, arrows shown and Bezier arrows; the
        /// constructor calls this, and calling it again resets those values.
        /// </summary>
        public void Initialize()
        {
            _IsChecked = false;
            _DrawSelectedFrame = true;
            _ShowArrows = true;
            _SelectorArrowType = SelectorArrowType.Bezier;
        }
        /// <summary>
        /// Removal runs against the old document, which is why the fields are assigned only
        /// afterwards. Passing an empty range just clears the frame.
        /// </summary>
        public void UpdateAdornment(TextDocument document, SourceRange range, SelectorPosition position)
        {
            RemoveAdornment();
            _TextDocument = document;
            _SelectedRange = range;
            _SelectorPosition = position;
            AddAdornment();
        }
        #endregion
        #region Public properties
        public bool IsChecked
        {
            get { return _IsChecked; }
            set { _IsChecked = value; }
        }
        public bool DrawSelectedFrame
        {
            get { return _DrawSelectedFrame; }
            set { _DrawSelectedFrame = value; }
        }
        public static ReorderSelectorAppearance Appearance
        {
            get { return _Appearance; }
            set { _Appearance = value; }
        }
        public bool ShowArrows
        {
            get { return _ShowArrows; }
            set { _ShowArrows = value; }
        }
        public SelectorArrowType SelectorArrowType
        {
            get { return _SelectorArrowType; }
            set { _SelectorArrowType = value; }
        }
        #region Metrics
        public int ArrowLength { get { return TextHighlighter.ArrowLength; } }
        public static int GradientBorder
        {
            get { return 5; }
        }
        #endregion
        #endregion
        #region Implementation

        /// <summary>
        /// A null view leaves the previous bounds unchanged. Selection bounds run from the start
        /// point to the end point pushed down one line height, which is the bottom of the last
        /// line. Direct arrows pad only vertically; other types also pad sideways and get more
        /// room. For example, with ArrowHStep 2 and ArrowHeight 4, verticalArrowOffset is 6 and
        /// arrowsOffset is 2 + 6 + 4 = 12, so a Bezier frame starts 12 pixels above the selection
        /// and ends 2 + 12 = 14 below it.
        /// </summary>
        public void CalculateBounds(TextView view, SourceRange range)
        {
            if (view == null)
                return;
            SourcePoint start = range.Start;
            _SelectionBoundsStart = view.GetPoint(start.Line, start.Offset);
            SourcePoint end = range.End;
            _SelectionBoundsEnd = view.GetPoint(end.Line, end.Offset);
            // Point is a struct, so Offset changes the stored field in place.
            _SelectionBoundsEnd.Offset(0, view.LineHeight);
            const int captionOffset = 6;
            int verticalArrowOffset = TextHighlighter.ArrowHStep + TextHighlighter.ArrowHeight;
            int halfArrowLength = TextHighlighter.ArrowLineLength / 2;
            int arrowsOffset = TextHighlighter.ArrowHStep + captionOffset + TextHighlighter.ArrowHeight;
            int horizontalOffset = halfArrowLength + TextHighlighter.ArrowLength;

            if (_SelectorArrowType == SelectorArrowType.Direct)
            {
                _BoundsStart = new Point(_SelectionBoundsStart.X, _SelectionBoundsStart.Y - verticalArrowOffset);
                _BoundsEnd = new Point(_SelectionBoundsEnd.X, _SelectionBoundsEnd.Y + verticalArrowOffset);
            }
            else
            {
                _BoundsStart = new Point(_SelectionBoundsStart.X - horizontalOffset,
                                      _SelectionBoundsStart.Y - arrowsOffset);
                _BoundsEnd = new Point(_SelectionBoundsEnd.X + horizontalOffset, 
                                      _SelectionBoundsEnd.Y + TextHighlighter.ArrowHStep + arrowsOffset);
            }

            _ViewLineHeight = view.LineHeight;
            // A single-line range repaints exactly the padded bounds.
            if (start.Line == end.Line)
            {
                _RepaintRect = new Rectangle(_BoundsStart.X, _BoundsStart.Y,
                    _BoundsEnd.X - _BoundsStart.X, _BoundsEnd.Y - _BoundsStart.Y);
            }
            else
            {
                // Multi-line ranges repaint from offset 1 of the first line to a point on the line
                // after the last, at the longer of the two lines' lengths, so the rectangle
                // reaches past the last line without adding LineHeight.
                SourcePoint start1 = new SourcePoint(start.Line, 1);
                SourcePoint end1 = new SourcePoint(end.Line + 1, Math.Max(view.LengthOfLine(start.Line), view.LengthOfLine(end.Line)));
                Point p1 = view.GetPoint(start1);
                Point p2 = view.GetPoint(end1);

                if (_SelectorArrowType == SelectorArrowType.Direct)
                {
                    p1.Offset(0, -verticalArrowOffset);
                    p2.Offset(0, +verticalArrowOffset);
                }
                else
                {
                    p1.Offset(-horizontalOffset, -arrowsOffset);
                    // Unlike the single-line Bezier case, the bottom gets no extra ArrowHStep
                    // here.
                    p2.Offset(+horizontalOffset, +arrowsOffset);
                }
                _RepaintRect = new Rectangle(p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y);
            }
        }
        public Rectangle RepaintRect { get { return _RepaintRect; } }
        #region Public static interface
        /// <summary>
        /// Each overload fills in one more default and forwards; this one assumes isCorrectRect is
        /// true.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, Point left, Point right)
        {
            Draw(gr, pos, true, left, right);
        }
        /// <summary>
        /// Defaults to Bezier arrows, shown and unchecked.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, bool isCorrectRect, Point left, Point right)
        {
            Draw(gr, pos, SelectorArrowType.Bezier, true, false, isCorrectRect, left, right);
        }
        /// <summary>
        /// Defaults useGradient to true.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, SelectorArrowType arrowType, bool showArrows, bool isChecked, bool isCorrectRect, Point left, Point right)
        {
            Draw(gr, pos, arrowType, true, showArrows, isChecked, isCorrectRect, left, right);
        }
        /// <summary>
        /// isChecked switches the border from the shared appearance's SelectorColor to its
        /// CheckedSelectorColor.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, SelectorArrowType arrowType, bool useGradient, bool showArrows, bool isChecked, bool isCorrectRect, Point left, Point right)
        {
            Color borderColor = _Appearance.SelectorColor;
            if (isChecked)
                borderColor = _Appearance.CheckedSelectorColor;
            Draw(gr, pos, arrowType, useGradient, showArrows, borderColor, isCorrectRect, left, right);
        }
        /// <summary>
        /// The fill defaults to transparent.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, SelectorArrowType arrowType, bool useGradient, bool showArrows, Color borderColor, bool isCorrectRect, Point left, Point right)
        {
            Draw(gr, pos, arrowType, useGradient, showArrows, borderColor, Color.Transparent, isCorrectRect, left, right);
        }
        /// <summary>
        /// SmoothingMode is saved and restored in finally, so the caller's Graphics keeps its mode
        /// even if drawing throws; arrows are drawn after the box so they sit on top.
        /// </summary>
        public static void Draw(Graphics gr, SelectorPosition pos, SelectorArrowType arrowType, bool useGradient, bool showArrows, Color borderColor, Color fillColor, bool isCorrectRect, Point left, Point right)
        {
            SmoothingMode oldSmoothing = gr.SmoothingMode;
            try
            {
                GdiTextHighlighter.DrawSelectionBox(gr, borderColor, fillColor, isCorrectRect, useGradient, left, right);
                if (showArrows)
                    GdiTextHighlighter.DrawArrows(gr, pos, arrowType, borderColor, isCorrectRect, left, right);
            }
            finally
            {
                gr.SmoothingMode = oldSmoothing;
            }
        }
        #endregion
        #endregion Implementation
        #endregion Instance
    } // class ReorderSelectorSign
}
