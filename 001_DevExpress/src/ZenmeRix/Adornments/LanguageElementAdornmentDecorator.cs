/*
 * Tracks adornments per language element for one host document and adds adornments only for
 * elements newly scrolled into view. A view pass walks each in-sync, decoratable text view from
 * its top to its bottom line and gathers every appropriate element into a shared visibility table.
 * It decorates only elements not yet in _DecoratedElements, then drops adornments of tracked
 * elements seen in no view. Parse and region expand or collapse events trigger a full update, and
 * a range update rebuilds only tracked elements overlapping the range. Subclasses choose the root
 * node, element filter, iteration method and decoration.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.ZenmeRix.Adornments
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    public class LanguageElementAdornmentDecorator : AdornmentDecorator
    {
        /// <summary>
        /// Maps each element decorated so far to the adornment set it produced, which may be null.
        /// An element is a key exactly while it counts as decorated.
        /// </summary>
        private Dictionary<LanguageElement, AdornmentSet> _DecoratedElements;

        public LanguageElementAdornmentDecorator(DocumentAdornmentsHost host) :
            base(host)
        {
            _DecoratedElements = new Dictionary<LanguageElement, AdornmentSet>();
        }

        SourceFile GetFileNode()
        {
            if (Host == null)
                return null;
            if (Host.Document == null)
                return null;
            return Host.Document.FileNode as SourceFile;
        }

        /// <summary>
        /// Returns only adornments created in this pass, combined from all views, and prunes
        /// tracking for elements no longer visible. With no document or no views it returns an
        /// empty set and leaves existing decorations untouched.
        /// </summary>
        AdornmentSet GetVisibleAdornmentsInDocument(TextDocument document)
        {
            AdornmentSet result = new AdornmentSet();
            if (document == null) return result;
            TextView[] views = null;
            // If fetching the views throws, the document is treated as having no views, so the
            // pass yields an empty set.
            try
            {
                views = document.GetTextViews(false);
            }
            catch (Exception)
            {
                views = new TextView[0];
            }

            if (views == null || views.Length == 0) return result;

            // Shared across all views so that an element visible in any one view keeps its
            // adornments. For example, an element shown only in the second of two split views
            // still counts as visible.
            VisibleElementsTable visibleElements = new VisibleElementsTable();

            foreach (TextView view in views)
            {
                if (!view.IsLayoutInSync) continue;
                if (!view.CanBeDecorated) continue;
                DecorateNodesInView(view, result, visibleElements);
            }
            // Runs after every view has been walked, because an element is hidden only if no view
            // reported it.
            RemoveAdornmentsForHiddenElements(visibleElements);
            return result;
        }

        void RemoveAdornmentsForHiddenElements(VisibleElementsTable visibleElements)
        {
            // Keys are copied to a list first because removing dictionary entries while
            // enumerating Keys would invalidate the enumerator.
            List<LanguageElement> toRemove = new List<LanguageElement>();
            Dictionary<LanguageElement, AdornmentSet>.KeyCollection decoratedElements = _DecoratedElements.Keys;
            foreach (LanguageElement element in decoratedElements)
            {
                if (!visibleElements.ContainsKey(element))
                    toRemove.Add(element);
            }
            RemoveAdornments(toRemove);
        }
        void RemoveAdornments(IEnumerable<LanguageElement> elements)
        {
            if (elements == null) return;
            foreach (LanguageElement element in elements)
                RemoveAdornments(element);
        }
        /// <summary>
        /// Expects a tracked key, since the indexer throws for an element that is not in
        /// _DecoratedElements; callers pass keys taken from the dictionary. A null set is only
        /// untracked, with nothing to remove from the host.
        /// </summary>
        void RemoveAdornments(LanguageElement element)
        {
            if (element == null) return;
            AdornmentSet adornments = _DecoratedElements[element];
            if (adornments != null)
                Host.RemoveAdornments(adornments);
            _DecoratedElements.Remove(element);
        }

        bool IsDecorated(LanguageElement element)
        {
            return _DecoratedElements.ContainsKey(element);
        }

        void DecorateNodesInView(TextView view, AdornmentSet adornments, VisibleElementsTable visibleElements)
        {
            TextDocument document = Host.Document;
            NodeIterationEventHandler nodeIterator = delegate(NodeIterationEventArgs ea)
            {
                LanguageElement element = ea.LanguageElement;
                if (!IsAppropriate(element)) return;
                // Checked before Add because the same element can be reached again when several
                // views show it, and Add throws on a duplicate key.
                if (!visibleElements.ContainsKey(element))
                    visibleElements.Add(element, element);
                // Tracked elements are still marked visible above but are not decorated again, so
                // the result holds only new adornments.
                if (IsDecorated(element)) return;
                AdornmentSet elementAdornments = DecorateLanguageElement(document, element);
                if (elementAdornments != null)
                    adornments.CombineWith(elementAdornments);
            };
            LanguageElement rootNode = GetRootNodeForDecoration(document);
            if (rootNode != null)
                IterateNodesInRange(document, rootNode, view.TopLine, 1, view.BottomLine + 1, 0, nodeIterator, null);
        }

        /// <summary>
        /// Records the element even when decoration yields null. Such an element counts as
        /// decorated and is not retried on later view passes until it is removed or tracking is
        /// cleared.
        /// </summary>
        AdornmentSet DecorateLanguageElement(TextDocument document, LanguageElement element)
        {
            AdornmentSet adornments = DecorateElement(document, element);
            // Add throws if the element is already tracked, so re-decoration must remove the entry
            // first, as UpdateAdornments(LanguageElement) does.
            _DecoratedElements.Add(element, adornments);
            if (adornments != null)
                SetOwner(adornments);
            return adornments;
        }

        /// <summary>
        /// Collects tracked elements whose range intersects the given range into a separate list,
        /// so the caller may then remove and re-add entries without disturbing this enumeration.
        /// </summary>
        IEnumerable<LanguageElement> GetLanguageElements(SourceRange range)
        {
            List<LanguageElement> result = new List<LanguageElement>();
            Dictionary<LanguageElement, AdornmentSet>.KeyCollection decoratedElements = _DecoratedElements.Keys;
            foreach (LanguageElement element in decoratedElements)
            {
                SourceRange elementRange = element.Range;
                if (range.IntersectsWith(elementRange))
                    result.Add(element);
            }
            return result;
        }

        void UpdateAdornments(IEnumerable<LanguageElement> elements)
        {
            if (elements == null) return;
            foreach (LanguageElement element in elements)
                UpdateAdornments(element);
        }

        /// <summary>
        /// Removal must come first, both to take the old set off the host and to free the
        /// dictionary key for the Add in DecorateLanguageElement. The new set is pushed to the host
        /// here, not returned for the caller to add.
        /// </summary>
        void UpdateAdornments(LanguageElement element)
        {
            RemoveAdornments(element);
            AdornmentSet elementAdornments = DecorateLanguageElement(Host.Document, element);
            if (elementAdornments != null)
                Host.AddAdornments(elementAdornments);
        }

        protected virtual LanguageElement GetRootNodeForDecoration(TextDocument document)
        {
            return document.FileNodeWithoutParse;
        }
        protected virtual AdornmentSet DecorateElement(TextDocument document, LanguageElement element)
        {
            return SolriNex.Adornments.DecorateLanguageElement(document, element);
        }
        protected virtual bool IsAppropriate(LanguageElement element)
        {
            return element != null;
        }
        /// <summary>
        /// The base version walks visible nodes through SolriNex.Source.IterateVisibleNodesInRange.
        /// </summary>
        protected virtual void IterateNodesInRange(TextDocument textDocument, LanguageElement startNode, int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea)
        {
            SolriNex.Source.IterateVisibleNodesInRange(textDocument, startNode, startLine, 1, stopLine, 0, nodeIterator, ea);
        }

        protected override void SetUp()
        {
            EventNexus.AfterParse += new AfterParseEventHandler(ehAfterParse);
            EventNexus.RegionsCollapsed += new RegionsCollapsedEventHandler(ehRegionsCollapsed);
            EventNexus.RegionsExpanded += new RegionsExpandedEventHandler(ehRegionsExpanded);
        }
        protected override void TearDown()
        {
            EventNexus.AfterParse -= new AfterParseEventHandler(ehAfterParse);
            EventNexus.RegionsCollapsed -= new RegionsCollapsedEventHandler(ehRegionsCollapsed);
            EventNexus.RegionsExpanded -= new RegionsExpandedEventHandler(ehRegionsExpanded);
        }

        protected override AdornmentSet CalculateAdornments()
        {
            TextDocument textDocument = Host.Document;
            return GetVisibleAdornmentsInDocument(textDocument);
        }
        public override void UpdateAdornments()
        {
            // The IsUpdating guard stops a nested call, for example one raised by an event during
            // an update, from starting a second update. EndUpdate sits in finally so it always
            // pairs with BeginUpdate, even if Update throws.
            if (IsUpdating) return;
            BeginUpdate();
            try
            {
                Update();
            }
            finally
            {
                EndUpdate();
            }
        }

        public override void UpdateAdornments(SourceRange range)
        {
            if (IsUpdating) return;
            BeginUpdate();
            try
            {
                IEnumerable<LanguageElement> elements = GetLanguageElements(range);
                UpdateAdornments(elements);
            }
            finally
            {
                EndUpdate();
            }
        }

        protected Dictionary<LanguageElement, AdornmentSet> DecoratedElements { get { return _DecoratedElements; } }

        #region AdornmentDecorator overrides
        public override void RemoveDecoratorAdornments()
        {
            // Tracking is cleared along with the host's adornments for this decorator, so the next
            // view pass decorates every visible element afresh.
            _DecoratedElements.Clear();
            Host.RemoveAdornments(this);
        }
        public override void DecorateView(TextView view)
        {
            if (IsUpdating) return;
            BeginUpdate();
            try
            {
                if (Host == null) return;
                TextDocument document = Host.Document;
                if (document == null) return;
                // Views of other documents are ignored. The early returns inside try still run the
                // finally block, so EndUpdate is always called.
                if (view.TextDocument != document) return;
                AdornmentSet newAdornments = GetVisibleAdornmentsInDocument(document);
                if (newAdornments != null)
                    Host.AddAdornments(newAdornments);
            }
            finally
            {
                EndUpdate();
            }
        }
        public override void Invalidate()
        {
            if (IsUpdating) return;
            BeginUpdate();
            try
            {
                base.Invalidate();
                // Clearing tracking makes every element eligible for decoration again on the next
                // pass.
                _DecoratedElements.Clear();
            }
            finally
            {
                EndUpdate();
            }
        }
        #endregion
        #region Event handlers
        void ehAfterParse(AfterParseEventArgs ea)
        {
            if (!SolriNex.IsLoaded) return;
            if (Host == null) return;
            if (Host.Document == null) return;
            SourceFile sourceFile = Host.Document.FileNodeWithoutParse as SourceFile;
            if (sourceFile == null) return;
            // The file names are compared case-insensitively, so a parse of any other file is
            // ignored.
            if (string.Compare(ea.FileName, sourceFile.FilePath, true) != 0) return;
            UpdateAdornments();
        }
        void ehRegionsExpanded(RegionsExpandedEventArgs ea)
        {
            // Only a change in the active document that is this host's document causes an update.
            TextDocument activeDocument = SolriNex.Documents.ActiveTextDocument;
            if (activeDocument == null) return;
            if (activeDocument != Host.Document) return;
            UpdateAdornments();
        }
        void ehRegionsCollapsed(RegionsCollapsedEventArgs ea)
        {
            TextDocument activeDocument = SolriNex.Documents.ActiveTextDocument;
            if (activeDocument == null) return;
            if (activeDocument != Host.Document) return;
            UpdateAdornments();
        }
        #endregion
        /// <summary>
        /// Used as a set. Each key maps to itself and only ContainsKey is queried.
        /// </summary>
        class VisibleElementsTable : Dictionary<LanguageElement, LanguageElement>
        {
        }
    }
}
