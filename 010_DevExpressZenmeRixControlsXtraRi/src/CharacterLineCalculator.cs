/*
 * Finds the runs of boxes in a row that should carry a line decoration and hands each run to a
 * subclass through start and end hooks. Calculate first stores the row's boxes in BeforeCalculate,
 * then stops early if the row has no boxes or no non-space box, and otherwise scans up to the last
 * non-space box and calls AfterCalculate. During the scan, a box's range is looked up only when
 * its range index differs from the previous box's, and that range's line type and words-only flag
 * are cached. Subclasses supply the "none" value, the break rule, how a range's type and flag are
 * read, and what a finished run produces.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
    public delegate int GetRangeUnderlineTypeDelegate(TextRange range);
    public delegate bool UnderlineBreakChecker(bool underlineTypeChanged, bool rangeChanged);
    public delegate void BoxAdderDelegate(Box box);
    public abstract class CharacterLineCalculator {
        #region Fields
        BoxCollection boxes;
        Row row;
        DocumentModel documentModel;
        PieceTable pieceTable;
        /// <summary>
        /// Index of the range whose type and flag are cached. It is reset to -1 before each scan so
        /// values cached from an earlier row are not reused.
        /// </summary>
        RangeIndex currentRangeIndex;
        /// <summary>
        /// Line type of the cached range, or CharacterLineTypeNone when that range is not a
        /// TextRange.
        /// </summary>
        int currentRangeCharacterLineType;
        int boxCount;
        TextRange currentTextRange;
        FontInfo currentFontInfo;
        /// <summary>
        /// When true, space boxes in the current range get no line, so a words-only range produces
        /// one run per word.
        /// </summary>
        bool useForWordsOnly;
        #endregion
        public CharacterLineCalculator(DocumentModel documentModel) {
            if (documentModel == null)
                Exceptions.ThrowArgumentException("documentModel", documentModel);
            this.documentModel = documentModel;
            this.pieceTable = documentModel.PieceTable;
        }
        #region Properties
        protected internal BoxCollection Boxes { get { return boxes; } }
        protected internal Row Row { get { return row; } }
        protected internal PieceTable PieceTable { get { return pieceTable; } }
        protected internal FontInfo CurrentFontInfo { get { return currentFontInfo; } }
        protected internal int BoxCount { get { return boxCount; } }
        protected internal RangeIndex CurrentRangeIndex { get { return currentRangeIndex; } set { currentRangeIndex = value; } }
        #endregion
        /// <summary>
        /// In the base scan this is called only when the actual type is not None, which requires
        /// the cached range to be a TextRange. The font therefore comes from the range the run's
        /// first box starts in.
        /// </summary>
        protected internal virtual void StartCharacterLine(int startAnchorIndex) {
            this.currentFontInfo = documentModel.FontCache[currentTextRange.FontCacheIndex];
        }
        public virtual void Calculate(Row row) {
            if (row == null)
                Exceptions.ThrowArgumentException("row", row);
            // This must run before the checks below because it sets boxes and boxCount.
            this.BeforeCalculate(row);
            if (boxCount == 0)
                return;
            // Trailing space boxes after this index never get a line. A negative result means the
            // row has no non-space box.
            int lastNonSpaceBoxIndex = row.FindLastNonSpaceBoxIndex();
            if (lastNonSpaceBoxIndex < 0)
                return;
            CalculateCharacterLineBoxesByType(lastNonSpaceBoxIndex);
            AfterCalculate();
        }
        protected internal virtual void AfterCalculate() {
        }
        protected internal virtual void BeforeCalculate(Row row) {
            this.boxes = row.Boxes;
            this.boxCount = boxes.Count;
            this.row = row;
        }
        protected internal virtual void AddBoxToCharacterLine(Box box) {
        }
        #region CalculateCharacterLineBoxesByType
        /// <summary>
        /// Example with a break rule that also fires on a range change: box 0 is in range 1 with
        /// type 1, box 1 is a space in range 1, and box 2 is in range 2 with type 1. Box 0 opens a
        /// run at 0. Box 1 joins it. Box 2 closes the run with EndCharacterLine(2) and opens one at
        /// 2. After the loop, EndCharacterLine(3) closes the last run.
        /// </summary>
        protected internal virtual void CalculateCharacterLineBoxesByType(int lastNonSpaceBoxIndex) {
            currentTextRange = null;
            currentFontInfo = null;
            currentRangeIndex = new RangeIndex(-1);
            currentRangeCharacterLineType = this.CharacterLineTypeNone;
            int currentCharacterLineType = this.CharacterLineTypeNone;
            for (int i = 0; i <= lastNonSpaceBoxIndex; i++) {
                Box box = boxes[i];
                // True only when this box starts in a different range than the previous box.
                bool firstLetterStarted = SetCurrentRangeCharacterLineTypeFromBox(box);
                int actualCharacterLineType = CalculateActualCharacterLineType(box);
                bool characterLineTypeChanged = currentCharacterLineType != actualCharacterLineType;
                if (IsCharacterLineBreak(characterLineTypeChanged, firstLetterStarted)) {
                    // EndCharacterLine receives the index of the first box not in the run, which
                    // makes it an exclusive end.
                    if (currentCharacterLineType != CharacterLineTypeNone)
                        EndCharacterLine(i);
                    currentCharacterLineType = actualCharacterLineType;
                    if (actualCharacterLineType != CharacterLineTypeNone)
                        StartCharacterLine(i);
                }
                if (currentCharacterLineType != CharacterLineTypeNone)
                    AddBoxToCharacterLine(box);
            }
            // Closes the last open run at lastNonSpaceBoxIndex + 1 so that trailing spaces stay
            // outside it.
            if (currentCharacterLineType != CharacterLineTypeNone)
                EndCharacterLine(lastNonSpaceBoxIndex + 1);
        }
        protected internal virtual bool SetCurrentRangeCharacterLineTypeFromBox(Box box) {
            if (box.StartPos.RangeIndex != currentRangeIndex) {
                currentRangeIndex = box.StartPos.RangeIndex;
                // The `as` cast yields null for ranges that are not text ranges, and those ranges
                // then carry no line.
                this.currentTextRange = pieceTable.Ranges[currentRangeIndex] as TextRange;
                if (currentTextRange != null) {
                    currentRangeCharacterLineType = GetRangeCharacterLineType(currentTextRange);
                    this.useForWordsOnly = GetRangeCharacterLineUseForWordsOnly(currentTextRange);
                }
                else {
                    currentRangeCharacterLineType = CharacterLineTypeNone;
                    this.useForWordsOnly = false;
                }
                return true;
            }
            return false;
        }
        protected internal virtual int CalculateActualCharacterLineType(Box box) {
            if (this.useForWordsOnly) {
                if (box is SpaceBox)
                    return CharacterLineTypeNone;
                else
                    return this.currentRangeCharacterLineType;
            }
            return currentRangeCharacterLineType;
        }
        #endregion
        protected internal abstract int CharacterLineTypeNone { get; }
        protected internal abstract void EndCharacterLine(int endAnchorIndex);
        protected internal abstract bool IsCharacterLineBreak(bool characterLineTypeChanged, bool rangeChanged);
        protected internal abstract int GetRangeCharacterLineType(TextRange range);
        protected internal abstract bool GetRangeCharacterLineUseForWordsOnly(TextRange range);
    } 
}
