/*
 * Raises a language-element-activated event whenever the element at the caret changes, reporting
 * both the new and the previous element. Initialization listens only for the load event and for
 * document closing. Once loading completes, it unhooks that one-shot handler and starts watching
 * caret moves and finished parses, both of which run the same check. The last reported element is
 * remembered and is dropped when its document closes.
 */
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using System.Diagnostics.CodeAnalysis;

namespace DevExpress.SolriNex.Core
{
    [SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")]
    internal sealed class SourceModelMonitor : Monitor
    {
        /// <summary>
        /// The element most recently reported as active; null before the first report and after its
        /// document closes.
        /// </summary>
        private LanguageElement _Element;

        protected internal override string Name
        {
            get
            {
                return "SourceModelMonitor";
            }
        }

        protected internal override void FinalizeMonitor(FinalizeCause cause)
        {
            EventNexus.CaretMoved -= new CaretMovedEventHandler(ehCaretMoved);
            EventNexus.AfterParse -= new AfterParseEventHandler(ehAfterParse);
            EventNexus.DocumentClosing -= new DocumentEventHandler(ehDocumentClosing);
            _Element = null;
            DevExpress.SolriNex.Diagnostics.Events.Log.SendMsg("Source model monitor finalized.");
        }

        protected internal override void InitializeMonitor(InitializeCause cause)
        {
            _Element = null;
            EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
            EventNexus.DocumentClosing += new DocumentEventHandler(ehDocumentClosing);
            DevExpress.SolriNex.Diagnostics.Events.Log.SendMsg("Source model monitor initialized.");
        }

        private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
        {
            // Caret and parse handlers are attached only after loading, so no activation checks
            // run before then.
            EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
            EventNexus.CaretMoved += new CaretMovedEventHandler(ehCaretMoved);
            EventNexus.AfterParse += new AfterParseEventHandler(ehAfterParse);
        }

        private void ehAfterParse(AfterParseEventArgs ea)
        {
            CheckActiveElement();
        }

        private void ehCaretMoved(CaretMovedEventArgs ea)
        {
            CheckActiveElement();
        }

        private void ehDocumentClosing(DocumentEventArgs ea)
        {
            // Only closing the element's own document clears it, so the next activation reports no
            // previous element.
            if (_Element == null || ea.Document != _Element.Document)
                return;
            _Element = null;
        }

        private void CheckActiveElement()
        {
            if (SolriNex.IDE.ShuttingDown)
                return;
            LanguageElement activeElement = SolriNex.Source.Active;
            if (activeElement == null || activeElement == _Element)
                return;
            Document activeDocument = SolriNex.Documents.Active;
            // Without an active document nothing is raised and _Element is left unchanged, so the
            // same element is tried again on the next caret move or parse.
            if (activeDocument == null)
                return;
            // The event is raised before _Element is updated, so handlers receive the old element
            // as the previous one.
            EventNexus.OnLanguageElementActivated(new LanguageElementActivatedEventArgs(activeDocument, activeElement, _Element));
            _Element = activeElement;
        }
    }
}
