/*
 * Tracks why a document's source model may be stale and whether it should be reparsed, and holds
 * the parsed file node and the current node. Editor events set the public change flags, and
 * NeedToParse weighs them against the configured parse triggers. OnAboutToParse or
 * OnAboutToIncrementalParse resets the flags before a parse begins. The last checked position is
 * kept so PositionMatches can recognise a repeated check at the same spot.
 */
using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class SourceModelCache
    {
        /// <summary>
        /// Reentrancy guard for NeedToParse.
        /// </summary>
        private bool _CheckingNeedToParse;
        /// <summary>
        /// Set only by the constructor, so a new cache asks for a parse until ClearFields runs.
        /// </summary>
        protected bool JustCreated;
        public bool LineChangesCommitted;
        public bool TextChanged;
        public bool TextExpanded;
        public bool Undo;
        public bool Redo;
        public bool TextReloaded;
        public bool MultiLineTextChange;
        public bool DocumentRenamed;
        public bool MacrosRedefined;
        public LanguageElement FileNode;
        private LanguageElement _CurrentNode;
        public int LastColumnChecked;
        public int LastLineChecked;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool UsePostponedParsing
        {
            get
            {
                return SolriNex.Source.UsePostponedParsing;
            }
        }

        public bool NeedToParse
        {
            get
            {
                // A nested call made while a check is already running, for instance from work the
                // check triggers, answers false instead of recursing.
                if (_CheckingNeedToParse)
                    return false;
                _CheckingNeedToParse = true;
                SolutionElement activeSolution = SolriNex.Source.ActiveSolution;
                // Project symbol sync stays off during the check and is turned back on in the
                // finally block, together with the guard, even if the check throws.
                if (activeSolution != null)
                    activeSolution.DisableProjectSymbolsSync();
                try
                {
                    if (CheckNeedToParse())
                        return !SolriNex.Templates.SuppressParsingForTemplateExpansion;
                    return false;
                }
                finally
                {
                    if (activeSolution != null)
                        activeSolution.EnableProjectSymbolsSync();
                    _CheckingNeedToParse = false;
                }
            }
        }

        public LanguageElement CurrentNode
        {
            get
            {
                return _CurrentNode;
            }
            set
            {
                _CurrentNode = value;
            }
        }

        public SourceModelCache()
        {
            JustCreated = true;
        }

        private bool CheckNeedToParse()
        {
            // MacrosRedefined is tested before the suspension check, so it forces a parse even
            // while parsing is suspended or the source is updating.
            if (MacrosRedefined)
                return true;
            if (SolriNex.Source.ParsingSuspended || SolriNex.Source.IsUpdating)
                return false;
            if (JustCreated)
                return true;
            ParseTriggers parseTrigger = SourceModelServices.ParseTrigger;
            // Each change flag counts only if its matching bit is set in the global trigger mask;
            // for example, TextChanged with a mask of only LineChangesCommitted does not trigger a
            // parse.
            if (LineChangesCommitted && (parseTrigger & ParseTriggers.LineChangesCommitted) == ParseTriggers.LineChangesCommitted || TextChanged && (parseTrigger & ParseTriggers.TextChanged) == ParseTriggers.TextChanged || (TextExpanded && (parseTrigger & ParseTriggers.TextExpanded) == ParseTriggers.TextExpanded || Undo && (parseTrigger & ParseTriggers.Undo) == ParseTriggers.Undo) || (Redo && (parseTrigger & ParseTriggers.Redo) == ParseTriggers.Redo || TextReloaded && (parseTrigger & ParseTriggers.TextReloaded) == ParseTriggers.TextReloaded || MultiLineTextChange && (parseTrigger & ParseTriggers.MultiLineTextChange) == ParseTriggers.MultiLineTextChange))
                return true;
            if (DocumentRenamed)
                return (parseTrigger & ParseTriggers.DocumentRenamed) == ParseTriggers.DocumentRenamed;
            return false;
        }

        public void ClearFields()
        {
            JustCreated = false;
            MacrosRedefined = false;
            LineChangesCommitted = false;
            TextChanged = false;
            TextExpanded = false;
            Undo = false;
            Redo = false;
            TextReloaded = false;
            MultiLineTextChange = false;
            DocumentRenamed = false;
            // -1 marks the position as unchecked, which PositionMatches treats as no match.
            LastColumnChecked = -1;
            LastLineChecked = -1;
        }

        public void OnAboutToParse()
        {
            ClearFields();
            DiposeCache();
        }

        public void OnAboutToIncrementalParse()
        {
            ClearFields();
            // Incremental parsing keeps FileNode and drops the current node reference without
            // cleaning it up, unlike DiposeCache.
            CurrentNode = null;
        }

        internal bool PositionMatches(int line, int column)
        {
            if (LastColumnChecked == -1 || LastLineChecked == -1)
                return false;
            if (line == LastLineChecked)
                return column == LastColumnChecked;
            return false;
        }

        public void DiposeCache()
        {
            // Each node releases its owned references before it is dropped.
            if (FileNode != null)
            {
                ((BaseElement)FileNode).CleanUpOwnedReferences();
                FileNode = null;
            }
            if (CurrentNode == null)
                return;
            ((BaseElement)CurrentNode).CleanUpOwnedReferences();
            CurrentNode = null;
        }
    }
}
