/*
 * Holds the whole state of a rich-text document: formatting caches, style collections, default
 * properties, the undo history, the piece table of paragraphs and sections, and the current
 * selection. Initialize builds these in a fixed order, and Clear tears down the disposable parts
 * and then rebuilds everything. Public insert methods find the target paragraph with a binary
 * search by log position, run the piece-table edit inside a history transaction, and then report
 * the change through NotifyDocumentChanged. Batch updates share one DocumentChangeInfo: the first
 * BeginUpdate opens it along with a history transaction and a selection update, and the last
 * EndUpdate or CancelUpdate closes all three. The On… hooks move paragraph and section indices,
 * positions and the selection after structural edits.
 */
#region Using Directives
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing.Printing;
using System.Globalization;

using DevExpress.ZenmeRix.Controls.Data;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
    /// <summary>
    /// The model is its own batch-update handler, so the helper built in the constructor is given
    /// this instance. It also serves as the character and paragraph properties container for its
    /// default properties.
    /// </summary>
    public class DocumentModel : IDisposable, IBatchUpdateable, IBatchUpdateHandler, ICharacterPropertiesContainer, IParagraphPropertiesContainer {
        #region Fields

        /// <summary>
        /// Set to true by Dispose(bool) whether or not managed cleanup ran; Clear and Initialize
        /// never reset it.
        /// </summary>
        bool isDisposed = false;

        /// <summary>
        /// Created in Initialize and disposed and set to null in ClearCore, so it is null after
        /// Dispose until Clear runs again.
        /// </summary>
        FontCache fontCache;

        /// <summary>
        /// Created once in the constructor and never recreated by Clear or Initialize, so it keeps
        /// its lock state across a Clear.
        /// </summary>
        BatchUpdateHelper batchUpdateHelper;
        /// <summary>
        /// Non-null only between the first BeginUpdate and the last EndUpdate or CancelUpdate;
        /// NotifyDocumentChangedCore writes into it, so it must only run while an update is open.
        /// </summary>
        DocumentChangeInfo documentChangeInfo;

        // caches
        CharacterFormattingInfoCache mergedCharacterFormattingInfoCache;
        /// <summary>
        /// Each cache below is replaced with a new, empty instance on every Initialize; ClearCore
        /// does not dispose any of them.
        /// </summary>
        CharacterFormattingOptionsCache characterFormattingOptionsCache;
        CharacterFormattingInfoCache characterFormattingInfoCache;
        CharacterFormattingCache characterFormattingCache;
        /// <summary>
        /// The five default property objects are built in Initialize with this model as owner and
        /// each gets index 1.
        /// </summary>
        ParagraphProperties defaultParagraphProperties;
        ParagraphFormattingInfoCache paragraphFormattingInfoCache;
        ParagraphFormattingOptionsCache paragraphFormattingOptionsCache;
        ParagraphFormattingCache paragraphFormattingCache;
        CharacterProperties defaultCharacterProperties;
        MarginsInfoCache marginsInfoCache;
        ColumnsInfoCache columnsInfoCache;
        PageInfoCache pageInfoCache;
        GeneralSectionInfoCache generalSectionInfoCache;
        PageNumberingInfoCache pageNumberingInfoCache;
        LineNumberingInfoCache lineNumberingInfoCache;
        BorderSideFormattingInfoCache borderSideFormattingInfoCache;
        BorderSideFormattingOptionsCache borderSideFormattingOptionsCache;
        TabFormattingInfoCache tabFormattingInfoCache;
        InlinePictureInfoCache inlinePictureInfoCache;
        TablePropertiesOptionsCache tablePropertiesOptionsCache;
        WidthUnitInfoCache unitInfoCache;
        BorderInfoCache borderInfoCache;
        ListLevelInfoCache listLevelInfoCache;
        TableGeneralSettingsInfoCache tableGeneralSettingsInfoCache;
        TableFloatingPositionInfoCache tableFloatingPositionInfoCache;
        TableCellGeneralSettingsInfoCache tableCellGeneralSettingsInfoCache;
        TableCellPropertiesOptionsCache tableCellPropertiesOptionsCache;
        HeightUnitInfoCache heightUnitInfoCache;
        TableRowGeneralSettingsInfoCache tableRowGeneralSettingsInfoCache;
        TableRowPropertiesOptionsCache tableRowPropertiesOptionsCache;

        /// <summary>
        /// Replaced on each Initialize together with the caches.
        /// </summary>
        UnderlineRepository underlineRepository;
        StrikeoutRepository strikeoutRepository;

        /// <summary>
        /// Each style collection is constructed with this model, after the caches and the history
        /// already exist.
        /// </summary>
        ParagraphStyleCollection paragraphStyles;
        CharacterStyleCollection characterStyles;
        TableStyleCollection tableStyles;
        NumberingListStyleCollection numberingListStyles;

        TableProperties defaultTableProperties;
        TableRowProperties defaultTableRowProperties;
        TableCellProperties defaultTableCellProperties;

        /// <summary>
        /// May hold a History or an EmptyHistory, depending on the last SwitchTo… call; ClearCore
        /// disposes it and sets it to null.
        /// </summary>
        History history;

        /// <summary>
        /// Taken from the current culture's number format on each Initialize, so a value set
        /// through the property is lost on Clear.
        /// </summary>
        string numberDecimalSeparator;

        /// <summary>
        /// Built through the virtual CreatePieceTable factory so a derived model can supply its own
        /// piece table.
        /// </summary>
        PieceTable pieceTable;
        bool hyphenateDocument = false;

        /// <summary>
        /// Holds a Selection or an EmptySelection; while set, its Changed event is forwarded as
        /// this model's SelectionChanged.
        /// </summary>
        Selection selection;

        EditingOptions editingOptions;
        #endregion

        #region Cosrtuctor()
        /// <summary>
        /// The batch-update helper must exist before Initialize because nothing in Initialize
        /// creates it; Initialize is virtual, so an override runs here before a derived constructor
        /// body.
        /// </summary>
        public DocumentModel() {
            this.batchUpdateHelper = new BatchUpdateHelper(this);
            Initialize();
        }
        #endregion

        #region Dispose and Clear

        /// <summary>
        /// Managed cleanup runs only on the Dispose() path; the finalizer path only marks the
        /// instance as disposed.
        /// </summary>
        protected virtual void Dispose(bool disposing) {
            if (disposing) {
                ClearCore();
            }
            this.isDisposed = true;
        }

        /// <summary>
        /// Suppressing finalization stops the finalizer from calling Dispose(false) on an already
        /// cleaned-up instance.
        /// </summary>
        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Calls Dispose(false), which skips ClearCore and only sets the disposed flag.
        /// </summary>
        ~DocumentModel() {
             Dispose(false);
        }

        /// <summary>
        /// Rebuilds the document in place: the disposable parts are released, then every cache,
        /// collection, default, piece table and selection is recreated, while event subscribers and
        /// the batch-update helper survive.
        /// </summary>
        public virtual void Clear() {
            ClearCore();
            Initialize();
        }

        /// <summary>
        /// Order matters: caches and repositories come first, then the history, style collections
        /// and piece table, then the defaults, and finally the first paragraph and section are
        /// inserted before a selection is created over them.
        /// </summary>
        protected internal virtual void Initialize() {
            // caches
            fontCache = new FontCache();
            // Uses the same type as characterFormattingInfoCache but is a separate instance, so
            // merged formatting entries never mix with direct ones.
            this.mergedCharacterFormattingInfoCache = new CharacterFormattingInfoCache();
            this.characterFormattingInfoCache = new CharacterFormattingInfoCache();
            this.characterFormattingOptionsCache = new CharacterFormattingOptionsCache();
            this.characterFormattingCache = new CharacterFormattingCache(this);
            this.marginsInfoCache = new MarginsInfoCache();
            this.columnsInfoCache = new ColumnsInfoCache();
            this.pageInfoCache = new PageInfoCache();
            this.generalSectionInfoCache = new GeneralSectionInfoCache();
            this.pageNumberingInfoCache = new PageNumberingInfoCache();
            this.lineNumberingInfoCache = new LineNumberingInfoCache();
            this.borderSideFormattingInfoCache = new BorderSideFormattingInfoCache();
            this.borderSideFormattingOptionsCache = new BorderSideFormattingOptionsCache();
            this.paragraphFormattingInfoCache = new ParagraphFormattingInfoCache();
            this.paragraphFormattingOptionsCache = new ParagraphFormattingOptionsCache();
            this.paragraphFormattingCache = new ParagraphFormattingCache(this);
            this.tabFormattingInfoCache = new TabFormattingInfoCache();
            this.inlinePictureInfoCache = new InlinePictureInfoCache();
            this.tablePropertiesOptionsCache = new TablePropertiesOptionsCache();
            this.unitInfoCache = new WidthUnitInfoCache();
            this.borderInfoCache = new BorderInfoCache();
            this.listLevelInfoCache = new ListLevelInfoCache();
            this.tableGeneralSettingsInfoCache = new TableGeneralSettingsInfoCache();
            this.tableFloatingPositionInfoCache = new TableFloatingPositionInfoCache();
            this.tableCellGeneralSettingsInfoCache = new TableCellGeneralSettingsInfoCache();
            this.tableCellPropertiesOptionsCache = new TableCellPropertiesOptionsCache();
            this.tableRowGeneralSettingsInfoCache = new TableRowGeneralSettingsInfoCache();
            this.tableRowPropertiesOptionsCache = new TableRowPropertiesOptionsCache();
            this.heightUnitInfoCache = new HeightUnitInfoCache();

            this.underlineRepository = new UnderlineRepository();
            this.strikeoutRepository = new StrikeoutRepository();
            this.numberDecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            // SwitchToNormalHistory disposes any current history first; after ClearCore the field
            // is already null, so nothing is disposed here.
            SwitchToNormalHistory();

            this.characterStyles = new CharacterStyleCollection(this);
            this.paragraphStyles = new ParagraphStyleCollection(this);
            this.tableStyles = new TableStyleCollection(this);
            this.numberingListStyles = new NumberingListStyleCollection(this);

            // The piece table is created after the style collections and history but before the
            // default properties.
            this.pieceTable = CreatePieceTable();

            // set default properties
            this.defaultParagraphProperties = new ParagraphProperties(this);
            // These defaults, with the index assignments below, are what the explicit container
            // members further down refer to when they create history items.
            this.defaultCharacterProperties = new CharacterProperties(this);
            this.defaultTableProperties = new TableProperties(this);
            this.defaultTableRowProperties = new TableRowProperties(this);
            this.defaultTableCellProperties = new TableCellProperties(this);

            ((IIndexBasedObject)defaultParagraphProperties).Index = 1;
            ((IIndexBasedObject)defaultCharacterProperties).Index = 1;
            ((IIndexBasedObject)defaultTableProperties).Index = 1;
            ((IIndexBasedObject)defaultTableRowProperties).Index = 1;
            ((IIndexBasedObject)defaultTableCellProperties).Index = 1;

            this.editingOptions = new EditingOptions();

            // The first paragraph is inserted before the first section, and both happen before
            // SwitchToNormalSelection.
            pieceTable.InsertFirstParagraph();
            pieceTable.InsertFirstSection();

            // Unsubscribes any previous selection (none after ClearCore) and subscribes the new
            // one.
            SwitchToNormalSelection();
        }

        /// <summary>
        /// Each step checks for null and nulls its field, so a second call (for example Dispose
        /// after Clear) finds nothing left to release.
        /// </summary>
        protected internal virtual void ClearCore() {
            if (fontCache != null) {
                fontCache.Dispose();
                this.fontCache = null;
            }
            if (history != null) {
                history.Dispose();
                this.history = null;
            }

            if (selection != null) {
                // Must run before the field is cleared, because UnsubscribeSelectionEvents reads
                // the Selection property to detach the handler.
                UnsubscribeSelectionEvents();
                this.selection = null;
            }
        }
        #endregion

        #region Properties

        /// <summary>
        /// Stays true once set, even after Clear.
        /// </summary>
        internal bool IsDisposed { get { return isDisposed; } }
       
        public CharacterFormattingOptionsCache CharacterFormattingOptionsCache { get { return characterFormattingOptionsCache; } }
        public CharacterFormattingInfoCache MergedCharacterFormattingInfoCache { get { return mergedCharacterFormattingInfoCache; } }
        public CharacterFormattingInfoCache CharacterFormattingInfoCache { get { return characterFormattingInfoCache; } }
        public CharacterFormattingCache CharacterFormattingCache { get { return characterFormattingCache; } }
        public MarginsInfoCache MarginsInfoCache { get { return marginsInfoCache; } }
        public ColumnsInfoCache ColumnsInfoCache { get { return columnsInfoCache; } }
        public PageInfoCache PageInfoCache { get { return pageInfoCache; } }
        public GeneralSectionInfoCache GeneralSectionInfoCache { get { return generalSectionInfoCache; } }
        public PageNumberingInfoCache PageNumberingInfoCache { get { return pageNumberingInfoCache; } }
        public LineNumberingInfoCache LineNumberingInfoCache { get { return lineNumberingInfoCache; } }
        public BorderSideFormattingOptionsCache BorderSideFormattingOptionsCache { get { return borderSideFormattingOptionsCache; } }
        public BorderSideFormattingInfoCache BorderSideFormattingInfoCache { get { return borderSideFormattingInfoCache; } }
        public CharacterStyleCollection CharacterStyles { get { return characterStyles; } }
        public ParagraphStyleCollection ParagraphStyles { get { return paragraphStyles; } }
        public TableStyleCollection TableStyles { get { return tableStyles; } }
        public NumberingListStyleCollection NumberingListStyles { get { return numberingListStyles; } }

        public ParagraphFormattingOptionsCache ParagraphFormattingOptionsCache { get { return paragraphFormattingOptionsCache; } }
        public ParagraphFormattingInfoCache ParagraphFormattingInfoCache { get { return paragraphFormattingInfoCache; } }
        public ParagraphFormattingCache ParagraphFormattingCache { get { return paragraphFormattingCache; } }
        public TabFormattingInfoCache TabFormattingInfoCache { get { return tabFormattingInfoCache; } }
        public WidthUnitInfoCache UnitInfoCache { get { return unitInfoCache; } }
        public BorderInfoCache BorderInfoCache { get { return borderInfoCache; } }
        public ListLevelInfoCache ListLevelInfoCache { get { return listLevelInfoCache; } }
        public TableFloatingPositionInfoCache TableFloatingPositionInfoCache { get { return tableFloatingPositionInfoCache; } }
        public TableCellGeneralSettingsInfoCache TableCellGeneralSettingsInfoCache { get { return tableCellGeneralSettingsInfoCache; } }
        public TableGeneralSettingsInfoCache TableGeneralSettingsInfoCache { get { return tableGeneralSettingsInfoCache; } }
        public InlinePictureInfoCache InlinePictureInfoCache { get { return inlinePictureInfoCache; } }
        public TablePropertiesOptionsCache TablePropertiesOptionsCache { get { return tablePropertiesOptionsCache; } }
        public HeightUnitInfoCache HeightUnitInfoCache { get { return heightUnitInfoCache; } }
        public TableRowPropertiesOptionsCache TableRowPropertiesOptionsCache { get { return tableRowPropertiesOptionsCache; } }
        public TableRowGeneralSettingsInfoCache TableRowGeneralSettingsInfoCache { get { return tableRowGeneralSettingsInfoCache; } }
        public TableCellPropertiesOptionsCache TableCellPropertiesOptionsCache { get { return tableCellPropertiesOptionsCache; } }

        public UnderlineRepository UnderlineRepository { get { return underlineRepository; } }
        public StrikeoutRepository StrikeoutRepository { get { return strikeoutRepository; } }


        /// <summary>
        /// Null after ClearCore until Initialize runs again; Undo, Redo and the batch-update
        /// handlers use it without a null check.
        /// </summary>
        public History History { get { return history; } }

        /// <summary>
        /// The same instance is used for the model's whole life until Clear replaces it.
        /// </summary>
        public PieceTable PieceTable { [DebuggerStepThrough]get { return pieceTable; } }

        public FontCache FontCache { get { return fontCache; } }

        public bool HyphenateDocument {
            get { return hyphenateDocument; }
            set {
                hyphenateDocument = value;
            }
        }

        /// <summary>
        /// Plain get and set; Initialize overwrites the value from the current culture.
        /// </summary>
        public string NumberDecimalSeparator { get {
            return numberDecimalSeparator;
        } 
            set {
            numberDecimalSeparator = value;
        } 
        }

        public ParagraphProperties DefaultParagraphProperties { get { return defaultParagraphProperties; } }
        public CharacterProperties DefaultCharacterProperties { get { return defaultCharacterProperties; } }
        public TableProperties DefaultTableProperties { get { return defaultTableProperties; } }
        public TableRowProperties DefaultTableRowProperties { get { return defaultTableRowProperties; } }
        public TableCellProperties DefaultTableCellProperties { get { return defaultTableCellProperties; } }

        /// <summary>
        /// Replaced, not mutated, by SwitchToNormalSelection and SwitchToEmptySelection, so callers
        /// should not hold on to an old instance.
        /// </summary>
        public Selection Selection { get { return selection; } }
        /// <summary>
        /// Null outside a batch update; set by CreateDocumentChangeInfo on the first BeginUpdate
        /// and cleared after EndDocumentUpdate is raised.
        /// </summary>
        public DocumentChangeInfo DocumentChangeInfo { get { return documentChangeInfo; } }
        public EditingOptions EditingOptions { get { return editingOptions; } }


        /// <summary>
        /// Raised from OnFirstBeginUpdate before the change info is created, so handlers see
        /// DocumentChangeInfo from the previous state, which is null.
        /// </summary>
        public event EventHandler BeginDocumentUpdate;
        protected internal virtual void RaiseBeginDocumentUpdate() {
            if (BeginDocumentUpdate != null)
                BeginDocumentUpdate(this, EventArgs.Empty);
        }
        /// <summary>
        /// The arguments wrap DocumentChangeInfo, which is still set at this point; it is cleared
        /// right after the event returns.
        /// </summary>
        public event DocumentUpdateCompleteEventHandler EndDocumentUpdate;
        protected internal virtual void RaiseEndDocumentUpdate() {
            if (EndDocumentUpdate != null) {
                DocumentUpdateCompleteEventArgs e = new DocumentUpdateCompleteEventArgs(this.DocumentChangeInfo);
                EndDocumentUpdate(this, e);
            }
        }
        /// <summary>
        /// Raised only through OnSelectionChanged, which is attached to the current selection's
        /// Changed event.
        /// </summary>
        public event EventHandler SelectionChanged;
        protected internal virtual void RaiseSelectionChanged() {
            if (SelectionChanged != null)
                SelectionChanged(this, EventArgs.Empty);
        }
        #endregion

        #region Factory methods (Protected)

        /// <summary>
        /// Called once per Initialize.
        /// </summary>
        protected internal virtual PieceTable CreatePieceTable() {
            return new PieceTable(this);
        }


        #endregion

        #region Undo/redo

        /// <summary>
        /// Both delegate to whichever history is current, so with an EmptyHistory their effect
        /// depends on that class.
        /// </summary>
        public virtual void Undo() {
            History.Undo();
        }
        public virtual void Redo() {
            History.Redo();
        }

        #endregion

        #region Switch selections
        /// <summary>
        /// Both check for a null selection, so they can be called before the first selection exists
        /// or after ClearCore.
        /// </summary>
        protected internal virtual void SubscribeSelectionEvents() {
            if (Selection != null) {
                Selection.Changed += OnSelectionChanged;
            }
        }
        protected internal virtual void UnsubscribeSelectionEvents() {
            if (Selection != null) {
                Selection.Changed -= OnSelectionChanged;
            }
        }

        /// <summary>
        /// Forwards the selection's own Changed event as the model's SelectionChanged.
        /// </summary>
        protected internal virtual void OnSelectionChanged(object sender, EventArgs e) {
            RaiseSelectionChanged();
        }

        /// <summary>
        /// The old history is disposed but not otherwise preserved, so its undo stack is discarded.
        /// </summary>
        protected internal virtual void SwitchToEmptyHistory() {
            DisposeHistory();
            history = new EmptyHistory(this);
        }

        /// <summary>
        /// Called from Initialize; any earlier undo stack is disposed.
        /// </summary>
        protected internal virtual void SwitchToNormalHistory() {
            DisposeHistory();
            history = new History(this);
        }

        /// <summary>
        /// The old selection is detached first, so it no longer raises SelectionChanged after it is
        /// replaced.
        /// </summary>
        protected internal virtual void SwitchToNormalSelection() {
            UnsubscribeSelectionEvents();
            this.selection = CreateNormalSelection();
            SubscribeSelectionEvents();
        }

        /// <summary>
        /// Virtual factory used by SwitchToNormalSelection, so a derived model can supply its own
        /// selection type.
        /// </summary>
        protected internal virtual Selection CreateNormalSelection() {
            return new Selection(this);
        }

        /// <summary>
        /// Follows the same detach, replace and reattach order as SwitchToNormalSelection.
        /// </summary>
        protected internal virtual void SwitchToEmptySelection() {
            UnsubscribeSelectionEvents();
            this.selection = new EmptySelection(this);
            SubscribeSelectionEvents();
        }

        #endregion

        /// <summary>
        /// Leaves the field pointing at the disposed history; the SwitchTo… callers overwrite it
        /// right away, and ClearCore sets it to null itself.
        /// </summary>
        protected internal virtual void DisposeHistory() {
            if (history != null)
                history.Dispose();
        }

        #region IBatchUpdateable Members

        /// <summary>
        /// Nested calls are counted by the helper; only the outermost begin and end reach the
        /// OnFirst… and OnLast… handlers.
        /// </summary>
        public void BeginUpdate() {
            batchUpdateHelper.BeginUpdate();
        }

        public void EndUpdate() {
            batchUpdateHelper.EndUpdate();
        }
        public void CancelUpdate() {
            batchUpdateHelper.CancelUpdate();
        }

        DevExpress.ZenmeRix.Controls.Utils.BatchUpdateHelper IBatchUpdateable.BatchUpdateHelper {
            get { return batchUpdateHelper; }
        }

        /// <summary>
        /// True while at least one BeginUpdate is still open, as reported by the helper.
        /// </summary>
        public bool IsUpdateLocked { get { return batchUpdateHelper.IsUpdateLocked; } }

        /// <summary>
        /// Runs once per outermost batch: raises BeginDocumentUpdate, opens the change info, starts
        /// a history transaction so the whole batch forms one undo step, and suspends selection
        /// updates.
        /// </summary>
        void IBatchUpdateHandler.OnFirstBeginUpdate() {
            RaiseBeginDocumentUpdate();
            CreateDocumentChangeInfo();
            this.History.BeginTransaction();
            this.Selection.BeginUpdate();
        }
        /// <summary>
        /// Nested begin, end and cancel calls need no extra work; all state is managed on the first
        /// begin and the last end.
        /// </summary>
        void IBatchUpdateHandler.OnBeginUpdate() {
        }
        void IBatchUpdateHandler.OnEndUpdate() {
        }
        /// <summary>
        /// The last EndUpdate and the last CancelUpdate share the same closing path.
        /// </summary>
        void IBatchUpdateHandler.OnLastEndUpdate() {
            OnLastEndUpdateCore();
        }
        void IBatchUpdateHandler.OnCancelUpdate() {
        }
        /// <summary>
        /// Cancelling still ends the history transaction, raises EndDocumentUpdate and resumes the
        /// selection, exactly like ending.
        /// </summary>
        void IBatchUpdateHandler.OnLastCancelUpdate() {
            OnLastEndUpdateCore();
        }

        /// <summary>
        /// A fresh change info is created for each outermost batch, so consequences never carry
        /// over between batches.
        /// </summary>
        protected internal virtual void CreateDocumentChangeInfo() {
            this.documentChangeInfo = new DocumentChangeInfo(this);
        }

        protected internal virtual void DeleteDocumentChangeInfo() {
            this.documentChangeInfo = null;
        }
        #endregion

        /// <summary>
        /// The history transaction ends first, then EndDocumentUpdate is raised while the change
        /// info still exists, then the info is cleared, and the selection resumes last.
        /// </summary>
        protected internal virtual void OnLastEndUpdateCore() {
            this.History.EndTransaction();
            RaiseEndDocumentUpdate();
            DeleteDocumentChangeInfo();
            this.Selection.EndUpdate();
        }

        /// <summary>
        /// If no batch is open, this opens one just long enough for the Core method to find a
        /// DocumentChangeInfo to write into; inside an open batch it writes into that batch's info
        /// directly.
        /// </summary>
        protected internal virtual void NotifyDocumentChanged(DocumentChangeConsequences consequences) {
            if (!IsUpdateLocked) {
                BeginUpdate();
                try {
                    NotifyDocumentChangedCore(consequences);
                } 
                finally {
                    EndUpdate();
                }
            }
            else {
                NotifyDocumentChangedCore(consequences);
            }
        }
        /// <summary>
        /// Overwrites any earlier consequences and always marks the whole document as changed, from
        /// paragraph 0 to the last one: with 3 paragraphs, Start becomes the start of paragraph 0
        /// and End the end of paragraph 2.
        /// </summary>
        protected internal virtual void NotifyDocumentChangedCore(DocumentChangeConsequences consequences) {
            this.documentChangeInfo.Consequences = consequences;
            DocumentPosition2.SetParagraphStart(this.documentChangeInfo.Start, this.PieceTable, new ParagraphIndex(0));
            DocumentPosition2.SetParagraphEnd(this.documentChangeInfo.End, this.PieceTable, new ParagraphIndex(this.PieceTable.Paragraphs.Count-1));
        }

        /// <summary>
        /// Section insertion and removal need no extra bookkeeping at model level.
        /// </summary>
        protected internal virtual void OnSectionInserted(SectionIndex sectionIndex) {
        }

        protected internal virtual void OnSectionRemoved(SectionIndex sectionIndex) {
        }

        /// <summary>
        /// Paragraphs after the new one have their indices shifted by +1, the selection is
        /// adjusted, and sections after sectionIndex are shifted by +1; for example, a paragraph
        /// inserted at index 4 shifts indices from paragraph 5 on.
        /// </summary>
        protected internal virtual void OnParagraphInserted(SectionIndex sectionIndex, ParagraphIndex paragraphIndex) {
            this.PieceTable.RecalcParagraphsIndices(paragraphIndex + 1, 1);
            this.Selection.OnParagraphInserted(paragraphIndex);
            this.PieceTable.RecalcSectionIndicesCore(sectionIndex + 1, 1);
        }

        /// <summary>
        /// The inverse of OnParagraphInserted: the same calls with a delta of -1 in place of +1.
        /// </summary>
        protected internal virtual void OnParagraphRemoved(SectionIndex sectionIndex, ParagraphIndex paragraphIndex) {
            this.PieceTable.RecalcParagraphsIndices(paragraphIndex + 1, -1);
            this.Selection.OnParagraphRemoved(paragraphIndex);
            this.PieceTable.RecalcSectionIndicesCore(sectionIndex + 1, -1);
        }

        /// <summary>
        /// Passes the inserted length and 1 to the position recalculation; OnRangeRemoved passes
        /// -length and -1, so an insert followed by a remove of the same range cancels out.
        /// </summary>
        protected internal virtual void OnRangeInserted(ParagraphIndex paragraphIndex, RangeIndex newRangeIndex, int length) {
            this.PieceTable.RecalcParagraphsPositions(paragraphIndex, length, 1);
            this.Selection.OnRangeInserted(newRangeIndex, length);
        }

        protected internal virtual void OnRangeRemoved(ParagraphIndex paragraphIndex, RangeIndex rangeIndex, int length) {
            this.PieceTable.RecalcParagraphsPositions(paragraphIndex, -length, -1);
            this.Selection.OnRangeRemoved(rangeIndex, length);
        }


        /// <summary>
        /// Unlike the other range hooks, the selection is updated before positions; a merge changes
        /// length by deltaRangeLength and passes 0 as the third argument.
        /// </summary>
        protected internal virtual void OnRangeMerged(ParagraphIndex paragraphIndex, RangeIndex rangeIndex, int deltaRangeLength) {
            this.Selection.OnRangeMerged(rangeIndex, deltaRangeLength);
            this.PieceTable.RecalcParagraphsPositions(paragraphIndex, deltaRangeLength, 0);
        }

        /// <summary>
        /// A split keeps the total length (0) and passes 1; OnRangeJoined below passes 0 and -1.
        /// </summary>
        protected internal virtual void OnRangeSplitted(ParagraphIndex paragraphIndex, RangeIndex rangeIndex, int splitOffset) {
            this.PieceTable.RecalcParagraphsPositions(paragraphIndex, 0, 1);
            this.Selection.OnRangeSplitted(rangeIndex, splitOffset);
        }

        protected internal virtual void OnRangeJoined(ParagraphIndex paragraphIndex, RangeIndex joinedRangeIndex, int splitOffset, int tailRangeLength) {
            this.PieceTable.RecalcParagraphsPositions(paragraphIndex, 0, -1);
            this.Selection.OnRangeJoined(joinedRangeIndex, splitOffset, tailRangeLength);
        }
        #region FindParagraphIndex
        /// <summary>
        /// Binary-searches the paragraph collection with a comparable built from the log position;
        /// a negative result means no paragraph contains that position, and an argument exception
        /// is raised.
        /// </summary>
        internal ParagraphIndex FindParagraphIndex(DocumentLogPosition logPosition) {
            ParagraphAndLogPositionComparable comparable = new ParagraphAndLogPositionComparable(logPosition);
            ParagraphIndex result = Algorithms.BinarySearch<Paragraph, ParagraphIndex>(pieceTable.Paragraphs, comparable);
            if (result < new ParagraphIndex(0)) {
                Exceptions.ThrowArgumentException("logPosition", logPosition);
                return new ParagraphIndex(-1);
            }
            return result;
        }
        #endregion

        /// <summary>
        /// Builds a new Hyphenizer from two string.Empty arguments on each call; HyphenateDocument
        /// is not consulted.
        /// </summary>
        public Hyphenizer GetHyphenizer() {
            return new Hyphenizer(string.Empty, string.Empty);
        }

        /// <summary>
        /// Rejects null or empty text. The paragraph lookup and the insert share one history
        /// transaction, and the change is reported only after that transaction is disposed.
        /// </summary>
        public void InsertText(DocumentLogPosition logPosition, string text) {
            if (text == null || text.Length == 0)
            {
                Exceptions.ThrowArgumentException("text", text);
 				return;
            }
            // Positions below DocumentLogPosition.MinValue are rejected before any history work
            // starts.
            if (logPosition < DocumentLogPosition.MinValue)
                Exceptions.ThrowArgumentException("logPosition", logPosition);
            // Disposing the transaction closes it even if the lookup or the insert throws.
            using (HistoryTransaction transaction = new HistoryTransaction(History)) {
                ParagraphIndex index = FindParagraphIndex(logPosition);
                pieceTable.InsertTextCore(index, logPosition, text);

            }
            // Marks the whole document for primary formatting recalculation, opening a batch of
            // its own if none is open.
            NotifyDocumentChanged(DocumentChangeConsequences.RecalcAllPrimaryFormatting);

        }

        #region InsertParagraph
        /// <summary>
        /// Same pattern as InsertText: validate, find the paragraph and insert inside one history
        /// transaction, then report the change.
        /// </summary>
        public void InsertParagraph(DocumentLogPosition logPosition) {
            if (logPosition < DocumentLogPosition.MinValue)
                Exceptions.ThrowArgumentException("logPosition", logPosition);
            using (HistoryTransaction transaction = new HistoryTransaction(History)) {
                ParagraphIndex index = FindParagraphIndex(logPosition);
                pieceTable.InsertParagraphCore(index, logPosition);
            }
            NotifyDocumentChanged(DocumentChangeConsequences.RecalcAllPrimaryFormatting);
        }
        #endregion



        public void InsertParagraphBeforeTable(int tableIndex) {
        }

        public void InsertParagraphAfterTable(int tableIndex) {
        }

        /// <summary>
        /// A null image or an out-of-range position is rejected before the history transaction
        /// opens.
        /// </summary>
        public void InsertInlinePicture(DocumentLogPosition logPosition, Image image) {
            if (logPosition < DocumentLogPosition.MinValue)
                Exceptions.ThrowArgumentException("logPosition", logPosition);
            if (image == null)
                Exceptions.ThrowArgumentException("image", image);
            using (HistoryTransaction transaction = new HistoryTransaction(History)) {
                ParagraphIndex index = FindParagraphIndex(logPosition);
                pieceTable.InsertInlineImageCore(index, logPosition, image);
            }
        }

        /// <summary>
        /// Finds the containing paragraph and lets the piece table split in a section there, inside
        /// one history transaction.
        /// </summary>
        public void InsertSection(DocumentLogPosition logPosition) {
            if (logPosition < DocumentLogPosition.MinValue)
                Exceptions.ThrowArgumentException("logPosition", logPosition);
            using (HistoryTransaction transaction = new HistoryTransaction(History)) {
                ParagraphIndex index = FindParagraphIndex(logPosition);
                pieceTable.InsertSectionCore(index, logPosition);
            }

        }

        /// <summary>
        /// Inserts a prebuilt table at the paragraph containing logPosition, inside one history
        /// transaction.
        /// </summary>
        public void InsertTable(DocumentLogPosition logPosition, Table_ table) {
            if (logPosition < DocumentLogPosition.MinValue)
                Exceptions.ThrowArgumentException("logPosition", logPosition);
            if (table == null)
                Exceptions.ThrowArgumentException("table", table);

            using (HistoryTransaction transaction = new HistoryTransaction(History)) {
                ParagraphIndex index = FindParagraphIndex(logPosition);
                pieceTable.InsertTableCore(index, logPosition, table);
            }
        }

        /// <summary>
        /// Builds a rowCount × cellCount table out of one paragraph per cell, all under one outer
        /// history transaction. Example: with 2 rows and 3 cells, if logPosition is inside a
        /// paragraph, that paragraph is split first and the table starts at the new one; then 6
        /// paragraphs are inserted (5 if the start paragraph ends its parent cell) and the block is
        /// converted.
        /// </summary>
        public void InsertTable(DocumentLogPosition logPosition, int rowCount, int cellCount) {
            Guard.ArgumentPositive(rowCount, "rowCount");
            Guard.ArgumentPositive(cellCount, "cellCount");

            History.BeginTransaction();
            try {
                ParagraphIndex firstParagraphIndex = FindParagraphIndex(logPosition);
                Paragraph firstParagraph = this.PieceTable.Paragraphs[firstParagraphIndex];
                // Splitting only when logPosition is not already at a paragraph start keeps the
                // text before the insertion point outside the table.
                if (firstParagraph.LogPosition != logPosition) {
                    InsertParagraph(logPosition);
                    // After the split, the position and index move to the newly created paragraph,
                    // which becomes the first cell.
                    logPosition++;
                    firstParagraphIndex++;
                }

                int newParagraphCount = GetNewParagraphCount(firstParagraphIndex, rowCount, cellCount);
                // Each InsertParagraph opens its own nested transaction and reports its own
                // change; all of them fall under the outer transaction.
                for (int i = 0; i < newParagraphCount; i++)
                    InsertParagraph(logPosition);

                ConvertParagraphsToTable(firstParagraphIndex, rowCount, cellCount);
            }
            finally {
                // Runs even if an insert or the conversion throws, so the outer transaction is
                // always closed.
                History.EndTransaction();
            }
        }
        /// <summary>
        /// Returns rowCount × cellCount, less one when the paragraph at index is the end paragraph
        /// of the cell that contains it; for example, 3 × 2 gives 6, or 5 in that case.
        /// </summary>
        private int GetNewParagraphCount(ParagraphIndex index, int rowCount, int cellCount) {
            Paragraph firstParagraph = this.PieceTable.Paragraphs[index];
            int paragraphNumberPerTable = rowCount * cellCount;

            TableCellNew parentCell = firstParagraph.GetCell();
            if (parentCell != null && parentCell.EndParagraphIndex == index)
                return paragraphNumberPerTable - 1;
            return paragraphNumberPerTable;
        }

        /// <summary>
        /// Records the conversion as a history item before executing it against this model, so it
        /// can be undone.
        /// </summary>
        public void ConvertParagraphsToTable(ParagraphIndex firstParagraphIndex, int rowCount, int cellCount) {
            ConvertParagraphsToTableHistoryItem item = new ConvertParagraphsToTableHistoryItem(firstParagraphIndex, rowCount, cellCount);
            History.Add(item);
            item.Execute(this);
        }

        /// <summary>
        /// Maps consecutive paragraphs to cells row by row, one paragraph per cell: with 2 rows and
        /// 3 cells starting at paragraph f, row 1 cell 0 gets paragraph f + 3. The new table takes
        /// the first paragraph's current cell as its parent, which is null outside any table.
        /// </summary>
        internal void ConvertParagraphsToTableCore(ParagraphIndex firstParagraphIndex, int rowCount, int cellCount) {
            ParagraphCollection paragraphs = this.PieceTable.Paragraphs;
            TableCellNew parentCell = paragraphs[firstParagraphIndex].GetCell();
            TableNew table = new TableNew(this, parentCell, rowCount, cellCount);

            ParagraphIndex index = firstParagraphIndex;
            TableRowCollection rows = table.Rows;
            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                TableCellCollection cells = rows[rowIndex].Cells;
                for (int cellIndex = 0; cellIndex < cellCount; cellIndex++) {
                    TableCellNew cell = cells[cellIndex];
                    paragraphs[index].SetCell(cell);
                    cell.StartParagraphIndex = index;
                    cell.EndParagraphIndex = index;
                    index++;
                }
            }
            // The table is registered only after every cell has its paragraph, and then the whole
            // document is marked for recalculation.
            PieceTable.Tables.Add(table);
            NotifyDocumentChanged(DocumentChangeConsequences.RecalcAllPrimaryFormatting);
        }

        /// <summary>
        /// Gives each cell's paragraph back to the table's parent cell and then unregisters the
        /// table; no change notification is sent from here.
        /// </summary>
        internal void UndoConvertParagraphsToTableCore(TableNew table) {
            TableCellNew cell = table.ParentCell;
            TableRowCollection rows = table.Rows;
            int rowCount = rows.Count;
            ParagraphCollection paragraphs = this.PieceTable.Paragraphs;
            for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                TableCellCollection cells = rows[rowIndex].Cells;
                int cellCount = cells.Count;
                for (int cellIndex = 0; cellIndex < cellCount; cellIndex++) {
                    TableCellNew c = cells[cellIndex];
                    ParagraphIndex paragraphIndex = c.StartParagraphIndex;
                    paragraphs[paragraphIndex].SetCell(cell);
                    c.StartParagraphIndex = paragraphIndex;
                    c.EndParagraphIndex = paragraphIndex;
                    ++paragraphIndex;
                }
            }
            this.PieceTable.Tables.Remove(table);
        }

        internal void InsertTableCore(DocumentLogPosition logPosition, int rowCount, int cellCount) { }

                #region ICharacterPropertiesContainer Members

        /// <summary>
        /// The model serves as the container for its own default character properties, so this
        /// returns itself.
        /// </summary>
        DocumentModel ICharacterPropertiesContainer.DocumentModel { get { return this; } }

        void ICharacterPropertiesContainer.OnCharacterPropertiesChanged() {
        }
        /// <summary>
        /// Undo records for changes to the default character properties are built against
        /// DefaultCharacterProperties.
        /// </summary>
        IndexChangedHistoryItemCore ICharacterPropertiesContainer.CreateCharacterPropertiesChangedHistoryItem() {
            return new IndexChangedHistoryItem(DefaultCharacterProperties);
        }
        #endregion

        #region IParagraphPropertiesContainer Members

        /// <summary>
        /// The same container role for the default paragraph properties.
        /// </summary>
        DocumentModel IParagraphPropertiesContainer.DocumentModel { get { return this; } }

        void IParagraphPropertiesContainer.OnParagraphPropertiesChanged() {
        }
        /// <summary>
        /// Undo records for changes to the default paragraph properties are built against
        /// DefaultParagraphProperties.
        /// </summary>
        IndexChangedHistoryItemCore IParagraphPropertiesContainer.CreateParagraphPropertiesChangedHistoryItem() {
            return new IndexChangedHistoryItem(DefaultParagraphProperties);
        }
        #endregion
        }

        /// <summary>
        /// A document model that also carries a collection of mail-merge field infos, created along
        /// with each instance and exposed read-only.
        /// </summary>
        public class MailMergeDocumentManager : DocumentModel {
             public DevExpress.ZenmeRix.Controls.Data.MailMergeFieldInfoCollection FieldInfoCollection { get { return fieldInfoCollection; } }
        /// <summary>
        /// A field initializer, so the collection exists before the base constructor runs
        /// Initialize; Clear does not replace it.
        /// </summary>
        DevExpress.ZenmeRix.Controls.Data.MailMergeFieldInfoCollection fieldInfoCollection = new DevExpress.ZenmeRix.Controls.Data.MailMergeFieldInfoCollection();
        }
}
