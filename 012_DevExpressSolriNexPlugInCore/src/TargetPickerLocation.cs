namespace DevExpress.SolriNex.PlugInCore {
    using System;
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.StructuralParser;

    /// <summary>
    /// Where a target picker stands: the slot between a top and a bottom code element (siblings;
    /// either may be missing at the ends of their parent), marked against the active element, before
    /// it or, when IsUnderActive, after it. Moves step the slot over sibling code elements; a move
    /// that would leave the options' bounds is not made.
    /// </summary>
    public class TargetPickerLocation {
        const int INT_PageSize = 10;
        readonly TargetPickerOptions _Options;
        protected LanguageElement _TopElement;
        protected LanguageElement _BottomElement;
        protected LanguageElement _ActiveElement;
        protected SourcePoint _ActiveStartPoint = SourcePoint.Empty;
        protected SourcePoint _ActiveEndPoint = SourcePoint.Empty;
        bool _IsUnderActive;

        protected TargetPickerLocation(TargetPickerOptions options) {
            _Options = options ?? new TargetPickerOptions();
        }
        /// <summary>
        /// The slot starts before the start element, or after it with the options' StartAfterMember.
        /// </summary>
        public TargetPickerLocation(LanguageElement start, TargetPickerOptions options)
            : this(options) {
            Initialize(start);
        }

        protected virtual void Initialize(LanguageElement start) {
            if (start == null)
                return;
            if (Options.StartAfterMember)
                SetElements(start, NextCodeSibling(start));
            else
                SetElements(PreviousCodeSibling(start), start);
        }

        static LanguageElement PreviousCodeSibling(LanguageElement element) {
            LanguageElement result = element.PreviousCodeSibling;
            while (result is SupportElement)
                result = result.PreviousCodeSibling;
            return result;
        }
        static LanguageElement NextCodeSibling(LanguageElement element) {
            LanguageElement result = element.NextCodeSibling;
            while (result is SupportElement)
                result = result.NextCodeSibling;
            return result;
        }

        /// <summary>The active element is the bottom one, marked before; at the end, the top one, marked after.</summary>
        void SetElements(LanguageElement topElement, LanguageElement bottomElement) {
            _TopElement = topElement;
            _BottomElement = bottomElement;
            _ActiveElement = bottomElement ?? topElement;
            _IsUnderActive = bottomElement == null;
            SetPositions();
        }

        protected void SetPositions() {
            SetActiveStartPoint();
            SetActiveEndPoint();
        }

        SourcePoint GetActivePoint() {
            if (_ActiveElement == null)
                return SourcePoint.Empty;
            SourceRange range = Options.UseFullBlock ? _ActiveElement.GetFullBlockRange() : _ActiveElement.Range;
            return IsUnderActive ? range.End : range.Start;
        }
        protected virtual void SetActiveStartPoint() {
            _ActiveStartPoint = GetActivePoint();
        }
        protected virtual void SetActiveEndPoint() {
            _ActiveEndPoint = GetActivePoint();
        }

        /// <summary>
        /// Makes the move unless the new position falls outside non-empty bounds; then the slot
        /// stays. True when the slot changed.
        /// </summary>
        bool Move(LanguageElement topElement, LanguageElement bottomElement) {
            if (topElement == null && bottomElement == null)
                return false;
            LanguageElement oldTop = _TopElement, oldBottom = _BottomElement;
            bool oldUnderActive = _IsUnderActive;
            SetElements(topElement, bottomElement);
            if (Options.Bounds.IsEmpty || Options.Bounds.Contains(Position))
                return true;
            SetElements(oldTop, oldBottom);
            IsUnderActive = oldUnderActive;
            return false;
        }

        public virtual void MoveUp() {
            if (_TopElement != null)
                Move(PreviousCodeSibling(_TopElement), _TopElement);
        }
        public virtual void MoveDown() {
            if (_BottomElement != null)
                Move(_BottomElement, NextCodeSibling(_BottomElement));
        }
        public void MoveUp(int steps) {
            for (int i = 0; i < steps; i++)
                MoveUp();
        }
        public void MoveDown(int steps) {
            for (int i = 0; i < steps; i++)
                MoveDown();
        }
        public void MovePageUp() {
            MoveUp(INT_PageSize);
        }
        public void MovePageDown() {
            MoveDown(INT_PageSize);
        }
        /// <summary>Moves up until a move changes nothing.</summary>
        public void MoveHome() {
            SourcePoint last;
            do {
                last = Position;
                MoveUp();
            } while (Position != last);
        }
        public void MoveEnd() {
            SourcePoint last;
            do {
                last = Position;
                MoveDown();
            } while (Position != last);
        }

        /// <summary>An edit point of the document where code dropped at this location goes.</summary>
        public EnvDTE.EditPoint DropTargetEditPoint(TextDocument document) {
            if (document == null)
                throw new ArgumentNullException("document");
            return document.CreateEditPoint(Position);
        }

        public TargetPickerOptions Options { get { return _Options; } }
        public LanguageElement TopElement { get { return _TopElement; } }
        public LanguageElement BottomElement { get { return _BottomElement; } }
        public LanguageElement ActiveElement { get { return _ActiveElement; } }
        public bool HasActiveElement { get { return _ActiveElement != null; } }
        public SourcePoint ActiveStartPoint { get { return _ActiveStartPoint; } }
        public SourcePoint ActiveEndPoint { get { return _ActiveEndPoint; } }
        /// <summary>Whether the target is after the active element rather than before it.</summary>
        public bool IsUnderActive {
            get { return _IsUnderActive; }
            set {
                _IsUnderActive = value;
                SetPositions();
            }
        }
        /// <summary>The point the picker marks: after the active element's end when under it, else at its start.</summary>
        public SourcePoint Position { get { return IsUnderActive ? _ActiveEndPoint : _ActiveStartPoint; } }
        public int Line { get { return Position.Line; } }
        public int Offset { get { return Position.Offset; } }
    }
}
