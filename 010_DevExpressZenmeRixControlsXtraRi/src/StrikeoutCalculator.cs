/*
 * Turns each run found by the base scan into a strike-out box added to the row's strike-out
 * collection. A run restarts whenever the strike-out type or the range changes, so every run lies
 * within one range and uses that range's font metrics. StartCharacterLine records the run's first
 * box index, and EndCharacterLine builds the box from that index to the exclusive end and sets its
 * geometry.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
    #region Using Directives
    using System.Drawing;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
    #endregion
    public class StrikeoutCalculator : CharacterLineCalculator {
        #region Fields
        int startAnchorIndex;
        #endregion
        public StrikeoutCalculator(DocumentModel documentModel) : base(documentModel) { }
        protected internal override int CharacterLineTypeNone { get { return 0; } }
        /// <summary>
        /// A break happens when the type changes or when a new range starts.
        /// </summary>
        protected internal override bool IsCharacterLineBreak(bool characterLineTypeChanged, bool rangeChanged) {
            if (!characterLineTypeChanged)
                return rangeChanged;
            else
                return true;
        }
        protected internal override void StartCharacterLine(int startAnchorIndex) {
            base.StartCharacterLine(startAnchorIndex);
            this.startAnchorIndex = startAnchorIndex;
        }
        protected internal override void EndCharacterLine(int endAnchorIndex) {
            // The length is a box count: a run from box 2 to exclusive end 5 covers 3 boxes.
            UnderlineBox box = new UnderlineBox(startAnchorIndex, endAnchorIndex - startAnchorIndex);
            Row.Strikekouts.Add(box);
            int underlinePosition = CurrentFontInfo.StrikeoutPosition;
            int underlineThickness = CurrentFontInfo.StrikeoutThickness;
            // The position is measured upward from the baseline. For example, a row top of 100, a
            // baseline offset of 15 and a strike-out position of 5 give a top of 110.
            int underlineTop = Row.Bounds.Top + Row.BaseLineOffset - underlinePosition;
            Rectangle underlineBounds = Row.Bounds;
            underlineBounds.Y = underlineTop;
            underlineBounds.Height = 0;
            int underlineRight;
            // When the run reaches the row's last box, its right edge ends the line. Otherwise the
            // line stops at the left edge of the first box after the run, which may be a trailing
            // space box.
            if (endAnchorIndex >= this.BoxCount)
                underlineRight = Boxes[this.BoxCount - 1].Bounds.Right;
            else
                underlineRight = Boxes[endAnchorIndex].Bounds.Left;
            // The line bounds span the whole row width, while the clip rectangle limits drawing to
            // the run's horizontal extent at zero height.
            Rectangle clipBounds = Rectangle.FromLTRB(Boxes[startAnchorIndex].Bounds.Left, underlineTop, underlineRight, underlineTop);
            box.UnderlineBounds = underlineBounds;
            box.ClipBounds = clipBounds;
            box.UnderlinePosition = underlinePosition;
            box.UnderlineThickness = underlineThickness;
        }
        protected internal override int GetRangeCharacterLineType(TextRange range) {
            return range.FontStrikeoutType;
        }
        protected internal override bool GetRangeCharacterLineUseForWordsOnly(TextRange range) {
            return range.StrikeoutWordsOnly;
        }
    }
}
