/*
 * Owner-draws one tree node row. It fills the background, draws an optional focus band and up to
 * two icons, then draws the node text: a gray qualifier, the signature and a gray bracketed node
 * info. The bounds rectangle is passed by reference through the drawing helpers, and each piece
 * moves the left edge right by the width it used, so the pieces line up left to right. When
 * filtering is active, the signature is highlighted either from regex matches or, in camel-case
 * mode, from the positions of its upper-case letters. Both kinds of position are taken as offsets
 * from NameIndex within Signature. Draw retries without highlighting if the highlighted pass
 * throws.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls {
    public class TreeListNodePainter {
        string _Name;
        string _Qualifier;
        string _NodeInfo;
        string _Signature;
        /// <summary>
        /// Position where Name starts inside Signature; match positions and upper-case positions
        /// are added to it, and a negative value turns highlighting off.
        /// </summary>
        int _NameIndex;
        string _UpperCaseLetters;
        /// <summary>
        /// Positions of the upper-case letters of Name, filled from the cache; they drive
        /// camel-case highlighting.
        /// </summary>
        int[] _UpperCaseCharIndexes;
        int _IconIndex;
        ImageList _Icons;
        int _AdditionalIconIndex;
        ImageList _AdditionalIcons;
        MatchCollection _MatchColl;
        /// <summary>
        /// Selects camel-case highlighting instead of the regex matches in _MatchColl.
        /// </summary>
        bool _HasUpperCaseMatch;
        bool _DrawSelector;
        StringFormat _StringFormat;
        Color _FocusedNodeColor;
        Color _NodeColor;
        Color _FilterTextColor;
        Color _NodeTextColor;
        Color _NotExistsNodeTextColor;
        Color _NotMatchedUpperCharColor;

        /// <summary>
        /// Text is drawn on one line, left aligned and vertically centered, without clipping to the
        /// bounds.
        /// </summary>
        public TreeListNodePainter() {
            _FocusedNodeColor = Color.Lavender;
            _NodeColor = Color.White;
            _FilterTextColor = Color.Red;
            _NodeTextColor = Color.Black;
            _NotExistsNodeTextColor = Color.Gray;
            _NotMatchedUpperCharColor = Color.FromArgb(0, 100, 242);

            _DrawSelector = true;
            _StringFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            _StringFormat.Alignment = StringAlignment.Near;
            _StringFormat.LineAlignment = StringAlignment.Center;
        }
        public TreeListNodePainter(string name) : this(null, name) { }
        /// <summary>
        /// Signature starts out equal to Name with NameIndex 0, and IconIndex -1 means that no main
        /// icon is drawn.
        /// </summary>
        public TreeListNodePainter(UpperCaseLettersCache cache, string name) : this() {
            _Name = name;
            _Signature = name;
            _NameIndex = 0;
            _Qualifier = "";
            _NodeInfo = "";
            _Icons = null;
            _IconIndex = -1;

            LoadUpperCaseLetters(cache);
        }
        #region Helpers
        /// <summary>
        /// Draws one icon at the left edge, vertically centered, and does nothing when the list is
        /// null or the index is negative. Example: a bounds height of 20 and 16-pixel icons give
        /// (20 - 16 - 2) / 2 = 1 in integer arithmetic, so the icon sits 1 pixel below the top.
        /// </summary>
        private void DrawIconInternal(Graphics gr, bool isFocused, ImageList icons, int iconIndex, ref Rectangle bounds) {
            if(icons == null || iconIndex < 0)
                return;
            // Increase bounds, making current icons draw nice
            Size imageSize = icons.ImageSize;
            float height = (bounds.Height - imageSize.Height - 2) / 2;
            icons.Draw(gr, bounds.Left, bounds.Top + (int)height, imageSize.Width, imageSize.Height, iconIndex);
            // Draw disabled icons surface
            Rectangle pointRectangle = new Rectangle(bounds.Left, bounds.Top + (int)height, imageSize.Width, imageSize.Height);
            // When the row is not focused, a half-transparent layer of the node background color
            // is painted over the icon to dim it.
            if(!isFocused) {
                using(Brush pointBrush = new SolidBrush(Color.FromArgb(128, _NodeColor))) {
                    gr.FillRectangle(pointBrush, pointRectangle);
                }
            }
            // Offset icon bounds for text drawing        
            bounds.Offset(imageSize.Width, 0);
        }
        private void DrawIcon(Graphics gr, bool isFocused, ref Rectangle bounds) {
            DrawIconInternal(gr, isFocused, _Icons, _IconIndex, ref bounds);
        }
        private void DrawAdditionalIcon(Graphics gr, bool isFocused, ref Rectangle bounds) {
            DrawIconInternal(gr, isFocused, _AdditionalIcons, _AdditionalIconIndex, ref bounds);
        }
        /// <summary>
        /// Returns the bounds of the text as measured through character ranges, or a zero-size
        /// rectangle at the origin of aRectangle for an empty string.
        /// </summary>
        private RectangleF StringRectF(Graphics aGraphics, string aStr, Font aFont, Rectangle aRectangle, StringFormat aStringFormat) {
            RectangleF pointRectF = new RectangleF(aRectangle.X, aRectangle.Y, aRectangle.Width, aRectangle.Height);
            if(aStr == "") {
                pointRectF.Width = 0;
                pointRectF.Height = 0;
                return pointRectF;
            }
            // To measure size of string cs.MeasureString(...) function can be used, 
            // but ths function gives incorrect result if string ends by spase symbol (-->)
            // Because of this function 'DrawSubText' draws space symbols incorrectly
            // Correct result can be received in accounting Character Ranges.
            // (Use cs.MeasureString(...) to see bugs in 'DrawSubText' function)
            CharacterRange[] points = new CharacterRange[] { new CharacterRange(0, aStr.Length) };
            // The measuring is done on a copy of the format, so the shared _StringFormat keeps no
            // character ranges; the returned regions are disposed after their bounds are read.
            using(StringFormat pointStringFormat = new StringFormat(aStringFormat)) {
                pointStringFormat.SetMeasurableCharacterRanges(points);
                Region[] pointRegions = new Region[1];
                pointRegions = aGraphics.MeasureCharacterRanges(aStr, aFont, pointRectF, pointStringFormat);
                try {
                    return pointRegions[0].GetBounds(aGraphics);
                } finally {
                    foreach(Region pointRegion in pointRegions)
                        pointRegion.Dispose();
                }
            }
        }
        /// <summary>
        /// Aux function which draws text on surface 
        /// </summary> 
        private void DrawSubText(Graphics gr, string text, Font font, Brush brush, ref Rectangle rectangle) {
            if(string.IsNullOrEmpty(text))
                return;


            // Draws the text, then moves the rectangle's left edge by the measured width,
            // truncated to whole pixels, and shrinks its width by the same amount. Null or empty
            // text draws nothing and leaves the rectangle unchanged.
            gr.DrawString(text, font, brush, rectangle, _StringFormat);
            RectangleF rect = StringRectF(gr, text, font, rectangle, _StringFormat);
            int offset = (int)rect.Width;
            rectangle.X += offset;
            rectangle.Width -= offset;
        }
        /// <summary>
        /// Draws the qualifier followed by a dot in gray, and only when CanDrawQualifier allows it.
        /// </summary>
        private void DrawQualifier(Graphics gr, Font font, ref Rectangle bounds) {
            if(!CanDrawQualifier())
                return;
            string str = _Qualifier + ".";
            using(Brush brush = new SolidBrush(Color.Gray)) {
                DrawSubText(gr, str, font, brush, ref bounds);
            }
        }
        /// <summary>
        /// Draws the node info as a space and the text in square brackets, in gray after the
        /// signature, and only when CanDrawNodeInfo allows it.
        /// </summary>
        private void DrawNodeInfo(Graphics gr, Font font, ref Rectangle bounds) {
            if(!CanDrawNodeInfo())
                return;
            string str = " [" + NodeInfo + "]";
            using(Brush brush = new SolidBrush(Color.Gray)) {
                DrawSubText(gr, str, font, brush, ref bounds);
            }
        }
        /// <summary>
        /// Draws the signature with the regex matches in the filter color and the gaps between them
        /// in the node text color; can_start_from tracks where the next undrawn segment begins.
        /// Example: Signature Foo.BarBaz, NameIndex 4 and one match ar at index 1 give matchIndex
        /// 5, so Foo.B is drawn plain, ar is highlighted, and the remaining Baz is drawn plain.
        /// </summary>
        private void DrawFilteredText(Graphics gr, Font font, MatchCollection matches, bool drawQualifier, ref Rectangle bounds) {
            if(drawQualifier)
                DrawQualifier(gr, font, ref bounds);
            string sig = _Signature;
            int nameIndex = _NameIndex;
            int can_start_from = 0;
            string notMatchStr = "";
            using(Brush NoEqualLettersBrush = new SolidBrush(_NodeTextColor))
            using(Brush EqualLettersBrush = new SolidBrush(_FilterTextColor)) {
                // Draw string with equal filter char
                if(matches == null || matches.Count == 0 || matches[matches.Count - 1].Index > sig.Length) {
                    // With no matches, or when the last match starts past the end of the
                    // signature, the whole signature is drawn plain.
                    DrawSubText(gr, sig, font, NoEqualLettersBrush, ref bounds);
                    if(drawQualifier)
                        DrawNodeInfo(gr, font, ref bounds);
                    return;
                }
                for(int i = 0; i < matches.Count; i++) {
                    Match match = matches[i];
                    string equalStr = match.Value;
                    int matchIndex = match.Index + nameIndex;
                    // An overlapping match pulls the start back to its own index, so the gap
                    // length passed to Substring is never negative.
                    if(matchIndex < can_start_from)
                        can_start_from = matchIndex;
                    notMatchStr = sig.Substring(can_start_from, matchIndex - can_start_from);
                    if(notMatchStr.Length > 0)
                        DrawSubText(gr, notMatchStr, font, NoEqualLettersBrush, ref bounds);
                    if(equalStr.Length > 0)
                        DrawSubText(gr, equalStr, font, EqualLettersBrush, ref bounds);
                    can_start_from = matchIndex + equalStr.Length;
                }
                // Whatever follows the last match is drawn plain.
                notMatchStr = sig.Substring(can_start_from, sig.Length - can_start_from);
                if(notMatchStr.Length > 0)
                    DrawSubText(gr, notMatchStr, font, NoEqualLettersBrush, ref bounds);
            }

            // Node info is drawn only when the qualifier option is on, on every path through this
            // method.
            if(drawQualifier)
                DrawNodeInfo(gr, font, ref bounds);
        }
        /// <summary>
        /// Walks the upper-case positions in order. Each upper-case letter is compared, ignoring
        /// case, with the first mask character not yet consumed. On a match it is drawn in the
        /// filter color and that mask character is consumed; otherwise it is drawn in
        /// _NotMatchedUpperCharColor. A mismatch leaves the mask as it is, so the next letter is
        /// compared with the same character. The lower-case run after each letter is drawn plain.
        /// </summary>
        private void DrawCamelCaseFilteredText(Graphics gr, Font font, string mask, bool drawQualifier, ref Rectangle bounds) {
            if(drawQualifier)
                DrawQualifier(gr, font, ref bounds);
            string sig = _Signature;
            int nameIndex = _NameIndex;
            int[] upperCaseCharIndexes = _UpperCaseCharIndexes;
            string mask_ = mask;//mask_ contains only not drwan symbols
            using(Brush NoEqualLettersBrush = new SolidBrush(_NodeTextColor))
            using(Brush EqualLettersBrush = new SolidBrush(_FilterTextColor))
            using(Brush NotMatchedUpperCharColor = new SolidBrush(_NotMatchedUpperCharColor))
            {
                // Draw string with equal filter char
                if(upperCaseCharIndexes == null || upperCaseCharIndexes.Length == 0 || upperCaseCharIndexes[upperCaseCharIndexes.Length - 1] > _Signature.Length - 1) {
                    // Draws plain text when there are no positions, or when the last stored
                    // position, before _NameIndex is added, lies past the signature's last
                    // character.
                    DrawSubText(gr, sig, font, NoEqualLettersBrush, ref bounds);
                    if(drawQualifier)
                        DrawNodeInfo(gr, font, ref bounds);
                    return;
                }
                #region draw camel case
                for(int i = 0, n = upperCaseCharIndexes.Length; i < n; i++) {
                    //Reset start index to NameIndex
                    int upperCaseCharIndex = upperCaseCharIndexes[i] + nameIndex;
                    // Text before the first upper-case letter is drawn plain, once.
                    if(i == 0 && upperCaseCharIndex > 0) {
                        string firstNotMatchString = sig.Substring(0, upperCaseCharIndex);
                        DrawSubText(gr, firstNotMatchString, font, NoEqualLettersBrush, ref bounds);
                    }
                    char currentUpperCaseLetter = sig[upperCaseCharIndex];
                    // Holds the inclusive end index of the run after the current letter: the
                    // character before the next upper-case letter, or the signature's last
                    // character. Example: GetValue with positions 0 and 3 and mask gv draws G
                    // highlighted, et (end index 2), V highlighted, then alue (end index 7).
                    int notUpperCaseCharsBeforeNextUpperCaseCount = sig.Length - 1;
                    if(i < n - 1) {
                        notUpperCaseCharsBeforeNextUpperCaseCount = upperCaseCharIndexes[i + 1] + nameIndex - 1;
                    }
                    string notUpperCaseCharsNextAfterUpperCase =
                        notUpperCaseCharsBeforeNextUpperCaseCount > upperCaseCharIndex ?
                        sig.Substring(upperCaseCharIndex + 1, notUpperCaseCharsBeforeNextUpperCaseCount - upperCaseCharIndex) :
                        string.Empty;
                    //take first char from mask to compare with _Signature
                    if(!string.IsNullOrEmpty(mask_) && CharsAreEqual(mask_[0], currentUpperCaseLetter, true)) {
                        DrawSubText(gr, currentUpperCaseLetter.ToString(), font, EqualLettersBrush, ref bounds);
                        mask_ = mask_.Remove(0, 1);
                    } else {
                        DrawSubText(gr, currentUpperCaseLetter.ToString(), font, NotMatchedUpperCharColor, ref bounds);
                    }
                    //draw not upper case simbols
                    if(!string.IsNullOrEmpty(notUpperCaseCharsNextAfterUpperCase))
                        DrawSubText(gr, notUpperCaseCharsNextAfterUpperCase, font, NoEqualLettersBrush, ref bounds);
                }
            }
            #endregion
            if(drawQualifier)
                DrawNodeInfo(gr, font, ref bounds);
        }

        /// <summary>
        /// With ignoreCase, both characters are compared after culture-invariant upper-casing.
        /// </summary>
        private bool CharsAreEqual(char first, char second, bool ignoreCase) {
            if(!ignoreCase)
                return first == second;
            return char.ToUpperInvariant(first) == char.ToUpperInvariant(second);
        }

        /// <summary>
        /// True when there is data to highlight from: either regex matches or camel-case mode.
        /// </summary>
        private bool HasMatchCollection() { return _MatchColl != null || _HasUpperCaseMatch; }
        /// <summary>
        /// Camel-case mode takes precedence over the regex matches, and a null Signature is treated
        /// as empty.
        /// </summary>
        private void DrawHighlightedSignature(Graphics gr, Rectangle bounds, Font font, string filterMask, bool drawQualifier) {
            if(gr == null || bounds.IsEmpty)
                return;
            if(_Signature == null)
                _Signature = string.Empty;
            if(_HasUpperCaseMatch) {
                DrawCamelCaseFilteredText(gr, font, filterMask, drawQualifier, ref bounds);
                return;
            }
            DrawFilteredText(gr, font, _MatchColl, drawQualifier, ref bounds);
        }
        private void DrawSimpleSignature(Graphics gr, ref Rectangle bounds, bool drawQualifier, Font font, Brush textBrush) {
            if(drawQualifier)
                DrawQualifier(gr, font, ref bounds);
            DrawSubText(gr, _Signature, font, textBrush, ref bounds);
            if(drawQualifier)
                DrawNodeInfo(gr, font, ref bounds);
        }
        /// <summary>
        /// Shrinks the bounds by one pixel at the top and bottom and draws nothing for an empty
        /// signature. Highlighting needs all four conditions: paintFilter, isFiltered, a
        /// non-negative NameIndex and match data; otherwise the text is drawn in the node text
        /// color. A new 8.25-point Arial font is created and disposed on each call.
        /// </summary>
        private void DrawSignature(Graphics gr, Rectangle bounds, string filterMask, bool drawQualifier, bool isFiltered, bool paintFilter) {
            bounds.Inflate(0, -1);
            if(string.IsNullOrEmpty(_Signature))
                return;
            using(Font font = new Font("Arial", 8.25f))
            using(Brush brush = new SolidBrush(_NodeTextColor)) {
                if(paintFilter && isFiltered && _NameIndex >= 0 && HasMatchCollection())
                    DrawHighlightedSignature(gr, bounds, font, filterMask, drawQualifier);
                else
                    DrawSimpleSignature(gr, ref bounds, drawQualifier, font, brush);
            }
        }
        /// <summary>
        /// Height is reduced by one so the bottom line stays inside the row; the band is a fill
        /// with a line along its top and bottom edges.
        /// </summary>
        private void PaintSelector(Graphics gr, Rectangle bounds) {
            bounds.Height -= 1;
            using(Brush selectBrush = new SolidBrush(_FocusedNodeColor))
            using(Pen linePen = new Pen(Color.LightSteelBlue, 1)) {
                gr.FillRectangle(selectBrush, bounds);
                gr.DrawLine(linePen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
                gr.DrawLine(linePen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
            }
        }
        /// <summary>
        /// Order matters: background first, then the focus band, then the icons, each of which
        /// moves bounds right, and the signature last, in the space that is left.
        /// </summary>
        private void DrawInternal(Graphics gr, Rectangle bounds, string filterMask, bool drawQualifier, bool isFocused, bool isFiltered, bool paintFilter) {
            using(Brush brush = new SolidBrush(_NodeColor))
                gr.FillRectangle(brush, bounds);
            if(isFocused && _DrawSelector)
                PaintSelector(gr, bounds);
            DrawIcon(gr, isFocused, ref bounds);
            DrawAdditionalIcon(gr, isFocused, ref bounds);
            DrawSignature(gr, bounds, filterMask, drawQualifier, isFiltered, paintFilter);
        }
        protected virtual bool CanDrawQualifier() { return !string.IsNullOrEmpty(_Qualifier); }
        protected virtual bool CanDrawNodeInfo() { return !string.IsNullOrEmpty(_NodeInfo); }
        /// <summary>
        /// Called from the constructor, so an override runs before the body of any derived
        /// constructor. Without a cache the letters stay null and the positions keep their current
        /// value (null for a new painter), so camel-case mode draws plain text.
        /// </summary>
        protected virtual void LoadUpperCaseLetters(UpperCaseLettersCache cache) {
            _UpperCaseLetters = null;
            if(cache != null) {
                _UpperCaseLetters = cache.GetUpperCaseLetters(_Name, out _UpperCaseCharIndexes);
            }
        }
        #endregion
        #region IOwnerDrawNode Members

        /// <summary>
        /// Draws with no filter mask and without the qualifier or node info.
        /// </summary>
        public void Draw(Graphics gr, Rectangle bounds, bool isFocused) { Draw(gr, bounds, isFocused, false); }
        public void Draw(Graphics gr, Rectangle bounds, bool isFocused, bool isFiltered) {
            Draw(gr, bounds, "", false, isFocused, isFiltered);
        }

        /// <summary>
        /// If the highlighted pass throws, the row is painted again with filter painting off. The
        /// background fill at the start of DrawInternal covers whatever the failed pass drew.
        /// </summary>
        public void Draw(Graphics gr, Rectangle bounds, string filterMask, bool drawQualifier, bool isFocused, bool isFiltered) {
            try {
                DrawInternal(gr, bounds, filterMask, drawQualifier, isFocused, isFiltered, true); ;   
            } catch {
                DrawInternal(gr, bounds, filterMask, drawQualifier, isFocused, isFiltered, false);
            }
        }
        #endregion
        #region Properties
        /// <summary>
        /// Setting Name later does not reload UpperCaseLetters or the upper-case positions, and it
        /// does not change Signature.
        /// </summary>
        public string Name { get { return _Name; } set { _Name = value; } }
        
        public string Qualifier { get { return _Qualifier; } set { _Qualifier = value; } }
        
        public string NodeInfo { get { return _NodeInfo; } set { _NodeInfo = value; } }
        public ImageList Icons { get { return _Icons; } set { _Icons = value; } }
        public ImageList AdditionalIcons { get { return _AdditionalIcons; } set { _AdditionalIcons = value; } }
        public int IconIndex { get { return _IconIndex; } set { _IconIndex = value; } }

        public int AdditionalIconIndex { get { return _AdditionalIconIndex; } set { _AdditionalIconIndex = value; } }
        public Color NodeBackgroundColor { get { return _NodeColor; } set { _NodeColor = value; } }
        
        public bool DrawSelector { get { return _DrawSelector; } set { _DrawSelector = value; } }
        public MatchCollection MatchColl { get { return _MatchColl; } set { _MatchColl = value; } }
        public bool HasUpperCaseMatch { get { return _HasUpperCaseMatch; } set { _HasUpperCaseMatch = value; } }
        public string UpperCaseLetters { get { return _UpperCaseLetters; } }
        public string Signature { get { return _Signature; } set { _Signature = value; } }
        /// <summary>
        /// NameIndex must give where Name's characters start within Signature, the drawn text, for
        /// the highlights to land on the right characters.
        /// </summary>
        public int NameIndex { get { return _NameIndex; } set { _NameIndex = value; } }
        #endregion
    }
}
