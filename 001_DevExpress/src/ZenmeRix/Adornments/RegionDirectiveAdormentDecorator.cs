/*
 * Specializes element decoration to region directives, walking from the file's region root node
 * and visiting all nodes in the range rather than only the visible ones. It listens for caret
 * moves and rebuilds the adornments of the region the caret left and the region it entered. A
 * position counts as being in a region only when it lies on the region's start line after its
 * start offset, or on its end line inside the end token. SetUp and TearDown do not call the base
 * versions, so this decorator subscribes only to caret moves, not to parse or region events.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.ZenmeRix.Adornments
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    public class RegionDirectiveAdormentDecorator : LanguageElementAdornmentDecorator
    {
        public RegionDirectiveAdormentDecorator(DocumentAdornmentsHost host) : base(host) { }

        bool IsInRegionEnd(RegionDirective region, CaretPosition pos)
        {
            if (region == null) return false;
            return region.EndLine == pos.Line && pos.Offset > (region.EndOffset - region.EndTokenLength);
        }

        /// <summary>
        /// Takes the region at the caret and keeps it only when the caret is on its start or end
        /// line past the given offset. For example, with EndOffset 20 and EndTokenLength 10,
        /// offsets 11 and above on the end line qualify. A caret in the region body yields null.
        /// </summary>
        RegionDirective GetRegion(CaretPosition caret)
        {
            RegionDirective region = SolriNex.Source.GetRegionAt(caret.SourcePoint);
            if (region == null) return null;
            if ((region.StartLine == caret.Line && caret.Offset > region.StartOffset) || (region.EndLine == caret.Line && caret.Offset > (region.EndOffset - region.EndTokenLength)))
                return region;
            return null;
        }

        /// <summary>
        /// Only a region that is already tracked with a non-null set is rebuilt. Untracked regions
        /// are left for the next view pass. If re-decoration returns null, the region stays
        /// untracked, so a later view pass can decorate it again.
        /// </summary>
        void UpdateRegionAdornment(TextDocument document, RegionDirective region)
        {
            if (document == null) return;
            if (region == null) return;
            Dictionary<LanguageElement, AdornmentSet> decoratedElements = DecoratedElements;
            if (decoratedElements == null) return;
            if (!decoratedElements.ContainsKey(region)) return;
            AdornmentSet elementAdornments = decoratedElements[region];
            if (elementAdornments != null)
            {
                Host.RemoveAdornments(elementAdornments);
                decoratedElements.Remove(region);
                elementAdornments = DecorateElement(document, region);
                if (elementAdornments != null)
                {
                    SetOwner(elementAdornments);
                    decoratedElements.Add(region, elementAdornments);
                    Host.AddAdornments(elementAdornments);
                }
            }
        }

        protected override void SetUp()
        {
            EventNexus.CaretMoved += new CaretMovedEventHandler(ehCaretMoved);
        }
        protected override void TearDown()
        {
            EventNexus.CaretMoved -= new CaretMovedEventHandler(ehCaretMoved);
        }
        protected override LanguageElement GetRootNodeForDecoration(TextDocument document)
        {
            if (document == null) return null;
            SourceFile fileNode = document.FileNodeWithoutParse as SourceFile;
            if (fileNode == null) return null;
            return fileNode.RegionRootNode;
        }
        protected override bool IsAppropriate(LanguageElement element)
        {
            return base.IsAppropriate(element) && element is RegionDirective;
        }
        protected override void IterateNodesInRange(TextDocument textDocument, LanguageElement startNode, int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea)
        {
            SolriNex.Source.IterateNodesInRange(startNode, startLine, startColumn, stopLine, stopColumn, nodeIterator, ea);
        }

        #region Event Handlers
        void ehCaretMoved(CaretMovedEventArgs ea)
        {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if (document == null) return;
            if (document != Host.Document) return;
            CaretPosition newPosition = ea.NewPosition;
            CaretPosition oldPosition = ea.OldPosition;
            if (newPosition == null || oldPosition == null) return;
            RegionDirective currentRegion = GetRegion(newPosition);
            RegionDirective prevRegion = GetRegion(oldPosition);
            // Nothing changes when neither position lies on a region's start or end line.
            if (currentRegion == null && prevRegion == null) return;
            // Moving along the same line within one region leaves its state unchanged. A move
            // between the start and end lines of the same region still rebuilds it once.
            if (currentRegion == prevRegion && newPosition.Line == oldPosition.Line) return;

            // The region left is rebuilt first. The entered region is rebuilt only when it
            // differs, so one region is never rebuilt twice. UpdateRegionAdornment ignores a null
            // region.
            UpdateRegionAdornment(document, prevRegion);
            if (currentRegion != prevRegion)
                UpdateRegionAdornment(document, currentRegion);
        }
        #endregion
    }
}
