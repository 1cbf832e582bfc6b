/*
 * Moves a target-picker location through a parsed code tree one step at a time, using either the
 * base class's movement or, in ByRequest iteration mode, its own tree walk. In ByRequest mode,
 * MoveUp and MoveDown start from the inherited top, bottom and active elements and the
 * before/after mode. They compute candidate values on local copies and turn the new active element
 * into start and end points. They commit through SetPositions only when those points fit the
 * constraint range. A block or member may be entered only if its kind qualifies, it has code
 * children, and an IterateElement subscriber sets CanIterate.
 */
namespace DevExpress.SolriNex.PlugInCore {
    using System;
    using DevExpress.SolriNex.StructuralParser;
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.Common;

    #region BlockTargetPickerLocation
    public class BlockTargetPickerLocation : TargetPickerLocation {
        /// <summary>
        /// Says whether the insertion point sits before or after the active element; it starts as
        /// Define, which the point getters treat as spanning the element's whole range.
        /// </summary>
        LocationMode _LocationMode;
        IterationMode _IterationMode;
        /// <summary>
        /// Empty means unconstrained; otherwise a ByRequest move is discarded unless the new active
        /// range lies inside this range.
        /// </summary>
        SourceRange _ConstraintRange;

        /// <summary>
        /// Chains with SourceRange.Empty, so moves made through an instance built this way are
        /// never limited by a constraint range.
        /// </summary>
        public BlockTargetPickerLocation(LanguageElement startElement, TargetPickerOptions options, IterationMode iterMode)
            : this(startElement, options, iterMode, SourceRange.Empty) {
        }
        public BlockTargetPickerLocation(LanguageElement startElement, TargetPickerOptions options, IterationMode iterMode, SourceRange constraintRange)
            : base(options) {
            _LocationMode = LocationMode.Define;
            _IterationMode = iterMode;
            _ConstraintRange = CorrectConstraintRange(startElement, constraintRange);
            Initialize(startElement);
        }

        #region Support
        SourceRange CorrectConstraintRange(LanguageElement start, SourceRange range) {
            if (start == null || range.IsEmpty)
                return range;
            return range;
        }
        /// <summary>
        /// Returns true as soon as one child is a CodeElement; null, childless or support-only
        /// elements give false, which keeps ElementCanBeIterated from stepping into a block with
        /// nothing to stop at.
        /// </summary>
        bool HasCodeNodes(LanguageElement element) {
            if (element == null || element.NodeCount == 0)
                return false;
            for (int i = 0; i < element.NodeCount; i++) {
                LanguageElement node = element.Nodes[i] as LanguageElement;
                if (node == null)
                    continue;
                if (node is CodeElement)
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Skips children that are not LanguageElements and returns the first CodeElement, or null;
        /// moving down uses it to enter a block at its top.
        /// </summary>
        LanguageElement GetFirstCodeNode(LanguageElement element) {
            if (element == null)
                return null;
            for (int i = 0; i < element.NodeCount; i++) {
                LanguageElement node = element.Nodes[i] as LanguageElement;
                if (node == null)
                    continue;
                if (node is CodeElement)
                    return node;
            }
            return null;
        }
        /// <summary>
        /// Scans every child and keeps the last CodeElement seen, so the result is the bottom-most
        /// code child or null; moving up uses it to enter a block from below.
        /// </summary>
        LanguageElement GetLastCodeNode(LanguageElement element) {
            if (element == null)
                return null;
            LanguageElement result = null;
            for (int i = 0; i < element.NodeCount; i++) {
                LanguageElement node = element.Nodes[i] as LanguageElement;
                if (node == null)
                    continue;
                if (node is CodeElement)
                    result = node;
            }
            return result;
        }
        /// <summary>
        /// Members qualify, except variables that are not fields, so a local declaration is treated
        /// as an ordinary statement rather than a member boundary.
        /// </summary>
        bool ElementIsMember(LanguageElement element) {
            if (element == null || !(element is Member))
                return false;
            if ((element is BaseVariable) && !(element as BaseVariable).IsField)
                return false;
            return true;
        }
        /// <summary>
        /// Only parenting statements (blocks) and members are candidates for stepping into.
        /// </summary>
        bool ElementTypeIsValidForIteration(LanguageElement element) {
            return (element is ParentingStatement) || ElementIsMember(element);
        }
        /// <summary>
        /// All three checks must pass: a valid element kind, at least one code child, and a handler
        /// answer of CanIterate true; with no IterateElement subscriber nothing is ever entered.
        /// </summary>
        bool ElementCanBeIterated(LanguageElement element) {
            if (element == null || !ElementTypeIsValidForIteration(element))
                return false;
            if (!HasCodeNodes(element))
                return false;
            return OnIterateElement(element);
        }
        /// <summary>
        /// Steps one position upward: into the element's last code child if it may be entered,
        /// otherwise to the previous code sibling, skipping support elements, and when none remains
        /// it climbs to the parent and looks at the parent's previous sibling. The climb stops at a
        /// member, giving null. For the first statement in an if block, the loop finds no sibling,
        /// moves to the if statement and returns the if's previous sibling; if the enclosing
        /// element is a member instead, it returns null.
        /// </summary>
        LanguageElement GetPreviousElementByRequest(LanguageElement element) {
            if (ElementCanBeIterated(element))
                return GetLastCodeNode(element);
            LanguageElement node = null;
            LanguageElement curr = element;
            while (true) {
                node = curr;
                curr = curr.PreviousCodeSibling;
                if (curr is SupportElement)
                    continue;
                if (curr != null || ElementIsMember(node))
                    break;
                LanguageElement parent = node.Parent;
                if (parent == null)
                    break;
                curr = parent;
            }
            return curr;
        }
        /// <summary>
        /// Mirror of GetPreviousElementByRequest: a null element gives null, an enterable element
        /// yields its first code child, and otherwise the next code sibling is returned, climbing
        /// out of blocks that have none but never past a member.
        /// </summary>
        LanguageElement GetNextElementByRequest(LanguageElement element) {
            if (element == null)
                return null;
            if (ElementCanBeIterated(element))
                return GetFirstCodeNode(element);

            LanguageElement node = null;
            LanguageElement curr = element;
            while (true) {
                node = curr;
                curr = curr.NextCodeSibling;
                if (curr is SupportElement)
                    continue;
                if (curr != null || ElementIsMember(node))
                    break;
                LanguageElement parent = node.Parent;
                if (parent == null)
                    break;
                curr = parent;
            }
            return curr;
        }
        /// <summary>
        /// Chooses the element the insertion point is drawn against from the gap between top and
        /// bottom. With only one present, or both the same, that one is used: after a top, before a
        /// bottom. Otherwise the deeper one wins, with ties going to bottom. Top at depth 3 and
        /// bottom at depth 4 puts the point before bottom, and depths 4 and 3 put it after top.
        /// </summary>
        void RefreshActiveElement(LanguageElement topElement, LanguageElement bottomElement, ref LanguageElement activeElement, ref LocationMode locationMode) {
            if (topElement == null) {
                activeElement = bottomElement;
                locationMode = LocationMode.BeforeActiveElement;
                return;
            }
            if (bottomElement == null || topElement == bottomElement) {
                activeElement = topElement;
                locationMode = LocationMode.AfterActiveElement;
                return;
            }
            if (topElement.LevelsDeep <= bottomElement.LevelsDeep) {
                activeElement = bottomElement;
                locationMode = LocationMode.BeforeActiveElement;
            } else {
                activeElement = topElement;
                locationMode = LocationMode.AfterActiveElement;
            }
        }
        /// <summary>
        /// True when bottom is not inside top but bottom's parent is under top's parent, meaning
        /// the two sit at different nesting levels of the same branch; the move methods then
        /// realign them.
        /// </summary>
        bool InFarCommonParent(LanguageElement topElement, LanguageElement bottomElement) {
            if (topElement == null || bottomElement == null)
                return false;
            if (topElement.Parent == null || bottomElement.Parent == null)
                return false;
            return !bottomElement.IsParentedBy(topElement) && bottomElement.Parent.IsParentedBy(topElement.Parent);
        }
        /// <summary>
        /// Computes the next upward position from the inherited fields without changing them;
        /// MoveUpByRequest decides whether to commit the result.
        /// </summary>
        void MoveUpInternal(out LanguageElement topElement, out LanguageElement bottomElement, out LanguageElement activeElement, out LocationMode locationMode) {
            topElement = _TopElement;
            bottomElement = _BottomElement;
            activeElement = _ActiveElement;
            locationMode = _LocationMode;
            // Only a bottom element: the point moves to just before the enclosing block when that
            // block may be entered, otherwise it stays put.
            if (topElement == null) {
                if (bottomElement == null)
                    return;
                LanguageElement parent = bottomElement.Parent;
                if (parent != null && ElementCanBeIterated(parent))
                    bottomElement = parent;
            } else if (InFarCommonParent(topElement, bottomElement))
                bottomElement = bottomElement.Parent;
            else if (activeElement == null && bottomElement == null || bottomElement != null && topElement.Parent == bottomElement.Parent) {
                // Siblings, or nothing but a top element: the gap shifts one step up and the old
                // top becomes the bottom.
                bottomElement = topElement;
                topElement = GetPreviousElementByRequest(topElement);
            } else if (bottomElement != null && bottomElement.IsParentedBy(topElement)) {
                // Bottom is inside top, so moving up leaves top. Top becomes the bottom, and the
                // new top is its previous code sibling or else its enterable parent. If neither
                // exists, top equals bottom and the point lands after top.
                bottomElement = topElement;
                LanguageElement prevSibling = topElement.GetPreviousCodeElementSibling();
                if (prevSibling != null)
                    topElement = prevSibling;
                else {
                    LanguageElement parent = topElement.Parent;
                    if (parent != null && ElementCanBeIterated(parent))
                        topElement = parent;
                }
            } else {
                // Otherwise enter top from below at its last code child; if it cannot be entered,
                // shift one step up as in the sibling case.
                LanguageElement lastChild = null;
                if (ElementCanBeIterated(topElement))
                    lastChild = GetLastCodeNode(topElement);
                if (lastChild != null)
                    topElement = lastChild;
                else {
                    bottomElement = topElement;
                    topElement = GetPreviousElementByRequest(topElement);
                }
            }
            RefreshActiveElement(topElement, bottomElement, ref activeElement, ref locationMode);
        }
        /// <summary>
        /// Downward counterpart of MoveUpInternal, again working only on copies of the fields.
        /// </summary>
        void MoveDownInternal(out LanguageElement topElement, out LanguageElement bottomElement, out LanguageElement activeElement, out LocationMode locationMode) {
            topElement = _TopElement;
            bottomElement = _BottomElement;
            activeElement = _ActiveElement;
            locationMode = _LocationMode;
            // With neither neighbour there is nothing to move, and the copies are returned
            // unchanged without refreshing the active element.
            if (bottomElement == null && topElement == null)
                return;
            // A bottom with no top and no active element: the missing top is filled in from the
            // element above bottom instead of moving.
            if (activeElement == null && topElement == null)
                topElement = GetPreviousElementByRequest(bottomElement);
            else if (topElement == null || InFarCommonParent(topElement, bottomElement) || bottomElement != null && (topElement.Parent == bottomElement.Parent || bottomElement.IsParentedBy(topElement))) {
                // Top missing, siblings, a far common parent, or bottom inside top: the gap shifts
                // one step down and the old bottom becomes the top.
                topElement = bottomElement;
                bottomElement = GetNextElementByRequest(bottomElement);
            } else if (topElement.IsParentedBy(bottomElement)) {
                LanguageElement lastChild = topElement;
                topElement = bottomElement;
                bottomElement = GetNextElementByRequest(lastChild);
            } else {
                // Otherwise step out to top's parent when it may be entered, keeping bottom.
                LanguageElement parent = topElement.Parent;
                if (parent != null && ElementCanBeIterated(parent))
                    topElement = parent;
            }
            RefreshActiveElement(topElement, bottomElement, ref activeElement, ref locationMode);
        }
        SourcePoint GetActiveStartPoint() {
            return GetActiveStartPoint(_LocationMode, _ActiveElement);
        }
        /// <summary>
        /// Requests the range widened by braces, begin/end block markers and a trailing semicolon,
        /// so the point falls outside them rather than at the element's bare range.
        /// </summary>
        SourceRange GetFullBlockRange(LanguageElement element) {
            if (element == null)
                return SourceRange.Empty;
            BlockElements blocks = BlockElements.Braces | BlockElements.BeginBlock | BlockElements.EndBlock | BlockElements.SemiColon;
            return element.GetFullBlockRange(blocks);
        }
        /// <summary>
        /// Define and BeforeActiveElement start at the element's start, AfterActiveElement at its
        /// end, and any other mode or a null element yields SourcePoint.Empty; UseFullBlock swaps
        /// in the widened block range.
        /// </summary>
        SourcePoint GetActiveStartPoint(LocationMode locationMode, LanguageElement element) {
            SourcePoint result = SourcePoint.Empty;
            if (element == null)
                return result;
            if (locationMode == LocationMode.Define || locationMode == LocationMode.BeforeActiveElement) {
                result = element.Range.Start;
                if (Options.UseFullBlock)
                    result = GetFullBlockRange(element).Start;
            } else if (locationMode == LocationMode.AfterActiveElement) {
                result = element.Range.End;
                if (Options.UseFullBlock)
                    result = GetFullBlockRange(element).End;
            }
            return result;
        }
        SourcePoint GetActiveEndPoint() {
            return GetActiveEndPoint(_LocationMode, _ActiveElement);
        }
        /// <summary>
        /// Paired with GetActiveStartPoint: Define spans the element from start to end, while
        /// BeforeActiveElement collapses both points to its start and AfterActiveElement both to
        /// its end.
        /// </summary>
        SourcePoint GetActiveEndPoint(LocationMode locationMode, LanguageElement element) {
            SourcePoint result = SourcePoint.Empty;
            if (element == null)
                return result;
            if (locationMode == LocationMode.Define || locationMode == LocationMode.AfterActiveElement) {
                result = element.Range.End;
                if (Options.UseFullBlock)
                    result = GetFullBlockRange(element).End;
            } else if (locationMode == LocationMode.BeforeActiveElement) {
                result = element.Range.Start;
                if (Options.UseFullBlock)
                    result = GetFullBlockRange(element).Start;
            }
            return result;
        }
        /// <summary>
        /// Writes all four values back together, then applies them through the parameterless
        /// SetPositions, so the fields are never left half-updated by a move.
        /// </summary>
        void SetPositions(LanguageElement topElement, LanguageElement bottomElement, LanguageElement activeElement, LocationMode locationMode) {
            _TopElement = topElement;
            _BottomElement = bottomElement;
            _ActiveElement = activeElement;
            _LocationMode = locationMode;
            SetPositions();
        }
        /// <summary>
        /// An empty constraint accepts everything; otherwise an empty start or end point is
        /// rejected, and the active range must be contained in the constraint.
        /// </summary>
        bool PointsInConstraintRange(SourcePoint start, SourcePoint end) {
            if (_ConstraintRange.IsEmpty)
                return true;
            if (start.IsEmpty || end.IsEmpty)
                return false;
            return _ConstraintRange.Contains(new SourceRange(start, end));
        }
        /// <summary>
        /// Because the move is computed on locals first, a move that would leave the constraint
        /// range is dropped and the location stays exactly where it was.
        /// </summary>
        void MoveUpByRequest() {
            LanguageElement topElement, bottomElement, activeElement;
            LocationMode locationMode;
            MoveUpInternal(out topElement, out bottomElement, out activeElement, out locationMode);
            SourcePoint aStart = GetActiveStartPoint(locationMode, activeElement);
            SourcePoint aEnd = GetActiveEndPoint(locationMode, activeElement);
            if (!PointsInConstraintRange(aStart, aEnd))
                return;
            SetPositions(topElement, bottomElement, activeElement, locationMode);
        }
        /// <summary>
        /// Same commit-or-discard rule as MoveUpByRequest, applied to the downward move.
        /// </summary>
        void MoveDownByRequest() {
            LanguageElement topElement, bottomElement, activeElement;
            LocationMode locationMode;
            MoveDownInternal(out topElement, out bottomElement, out activeElement, out locationMode);
            SourcePoint aStart = GetActiveStartPoint(locationMode, activeElement);
            SourcePoint aEnd = GetActiveEndPoint(locationMode, activeElement);
            if (!PointsInConstraintRange(aStart, aEnd))
                return;
            SetPositions(topElement, bottomElement, activeElement, locationMode);
        }
        #endregion Support

        /// <summary>
        /// Without an active element the inherited start point is left as it was; the end point
        /// below follows the same rule.
        /// </summary>
        protected override void SetActiveStartPoint() {
            if (!HasActiveElement)
                return;
            _ActiveStartPoint = GetActiveStartPoint();
        }
        protected override void SetActiveEndPoint() {
            if (!HasActiveElement)
                return;
            _ActiveEndPoint = GetActiveEndPoint();
        }

        /// <summary>
        /// Default uses the base movement and ByRequest this class's tree walk; any other iteration
        /// mode makes MoveUp, and likewise MoveDown, do nothing.
        /// </summary>
        public override void MoveUp() {
            switch (_IterationMode) {
                default:
                    break;
                case IterationMode.Default:
                    base.MoveUp();
                    break;
                case IterationMode.ByRequest:
                    MoveUpByRequest();
                    break;
            }
        }
        public override void MoveDown() {
            switch (_IterationMode) {
                default:
                    break;
                case IterationMode.Default:
                    base.MoveDown();
                    break;
                case IterationMode.ByRequest:
                    MoveDownByRequest();
                    break;
            }
        }

        /// <summary>
        /// Backing delegate for IterateElement; while it is null, OnIterateElement answers false
        /// for every element.
        /// </summary>
        IterateElementEventHandler _IterateElement;
        /// <summary>
        /// Each call builds fresh args with CanIterate false. With several subscribers the answer
        /// is whatever CanIterate holds after all of them have run, so a later handler can overrule
        /// an earlier one.
        /// </summary>
        protected virtual bool OnIterateElement(LanguageElement element) {
            if (element == null || _IterateElement == null)
                return false;
            IterateElementEventArgs args = new IterateElementEventArgs(element);
            _IterateElement(this, args);
            return args != null && args.CanIterate;
        }
        public event IterateElementEventHandler IterateElement
        {
            add { _IterateElement = (IterateElementEventHandler)System.Delegate.Combine(_IterateElement, value); }
            remove { _IterateElement = (IterateElementEventHandler)System.Delegate.Remove(_IterateElement, value); }
        }
    }
    #endregion BlockTargetPickerLocation

    #region IterateElementEventArgs
    /// <summary>
    /// Carries the element under consideration to IterateElement handlers, which set CanIterate to
    /// true to let the picker step into it.
    /// </summary>
    public class IterateElementEventArgs {
        LanguageElement _Element;
        bool _CanIterate;

        public IterateElementEventArgs(LanguageElement element, bool canIterate) {
            _Element = element;
            _CanIterate = canIterate;
        }
        /// <summary>
        /// Starts with CanIterate false, so handlers must opt in explicitly.
        /// </summary>
        public IterateElementEventArgs(LanguageElement element)
            : this(element, false) {
        }

        public LanguageElement Element { get { return _Element; } }
        public bool CanIterate {
            get { return _CanIterate; }
            set { _CanIterate = value; }
        }
    }
    #endregion IterateElementEventArgs
}
