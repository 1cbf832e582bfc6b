/*
 * Keeps a table of wrapper documents for the files open in the IDE, keyed case-insensitively by
 * full path, and answers lookups by path, by IDE document, by text buffer or for the active window
 * frame. Handlers for open, close, save and rename events keep that table in step and pass each
 * change on through EventNexus. A second table holds wrappers built for documents the IDE still
 * has open when a solution is opened again, so that AddDocument can reuse them. The class also
 * runs the IDE's format commands through its own formatter, reads file text from the editor or
 * from disk, and tracks the last active document, language and extension.
 */
using System;
using System.Collections;
using System.IO;
using System.Security;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Runtime.InteropServices;
using System.Security.Permissions;

using DevExpress.Utils;
using DevExpress.XtraEditors;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix;
using DevExpress.ZenmeRix.Threading;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.Xml;

using EnvDTE;
using TextPoint = EnvDTE.TextPoint;

using DevExpress.ZenmeRix.Interop;
using DevExpress.ApplicationManagementObjects;
using Microsoft.VisualStudio.TextManager.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.ZenmeRix.Controls;
using System.ComponentModel.Design;


namespace DevExpress.SolriNex.Core
{
    public sealed class DocumentServices : Service, IDocumentServices, IEnumerable
    {
        /// <summary>
        /// Wrappers for tracked documents, keyed by full path; created lazily by the Documents
        /// property, which compares keys with the current culture while ignoring case.
        /// </summary>
        Hashtable _Documents = null;
        /// <summary>
        /// Document that SetLastActive last recorded; it may differ from Active, which is read from
        /// the current window frame on each call.
        /// </summary>
        Document _LastActive = null;
        /// <summary>
        /// Full name of _LastActive, or empty when there is none; ActiveFileName returns this
        /// value.
        /// </summary>
        string _LastActiveFileName = "";
        string _ActiveLanguage;
        string _ActiveFileExt;
        /// <summary>
        /// Nesting depth of BeginFormat and EndFormat; Formatting is true while it is above zero.
        /// </summary>
        int _FormatCount = 0;
        /// <summary>
        /// Wrappers for IDE documents that were already open when a solution opened but were not
        /// found in _Documents; AddDocument takes entries out of here instead of building new ones.
        /// </summary>
        Hashtable _VSOpenedDocuments = null;
        ICollapsibleRegionsProvider _CollapsibleRegionsProvider;

        internal DocumentServices() { }

        /// <summary>
        /// Registers with ParserServices and subscribes to the document and solution events, then
        /// fills the table from the documents the IDE already has open and records the current
        /// active one. Subscriptions come before RefreshDocuments, so documents opened after this
        /// point reach the table through ehInternalDocumentOpened.
        /// </summary>
        protected internal override void InitializeService(InitializeCause cause)
        {
            DevExpress.SolriNex.Diagnostics.Documents.Log.Enter("Document services");
            try
            {
                ParserServices.RegisterDocumentServices(this);
                EventNexus.InternalDocumentClosing += new DocumentHandler(ehInternalDocumentClosing);
                EventNexus.InternalDocumentOpened += new DocumentHandler(ehInternalDocumentOpened);
                EventNexus.InternalDocumentOpening += new DocumentOpeningHandler(ehInternalDocumentOpening);
                EventNexus.InternalDocumentSaved += new DocumentHandler(ehInternalDocumentSaved);
                EventNexus.DocumentRenamed += new DocumentRenamedEventHandler(ehDocumentRenamed);
                EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
                EventNexus.SolutionOpened += new DefaultHandler(ehSolutionOpened);
                EventNexus.BeforeSolutionClosing += new DefaultHandler(ehBeforeSolutionClosing);

                // Clears any existing entries first, so calling this again does not leave
                // duplicates that Documents.Add would reject.
                RefreshDocuments();
                SetLastActive(Active);
            }
            finally
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.Exit();
            }
        }
        /// <summary>
        /// Undoes InitializeService. Removing a freshly built delegate works because delegate
        /// equality compares target and method. The wrappers in both tables are disposed before the
        /// tables are dropped.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            EventNexus.InternalDocumentClosing -= new DocumentHandler(ehInternalDocumentClosing);
            EventNexus.InternalDocumentOpened -= new DocumentHandler(ehInternalDocumentOpened);
            EventNexus.InternalDocumentOpening -= new DocumentOpeningHandler(ehInternalDocumentOpening);
            EventNexus.InternalDocumentSaved -= new DocumentHandler(ehInternalDocumentSaved);
            EventNexus.DocumentRenamed -= new DocumentRenamedEventHandler(ehDocumentRenamed);
            EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
            EventNexus.SolutionOpened -= new DefaultHandler(ehSolutionOpened);
            EventNexus.BeforeSolutionClosing -= new DefaultHandler(ehBeforeSolutionClosing);

            ClearDocuments();
            ClearVSOpenedDocuments();
            // Both tables are set to null; if used after this, the lazy properties build new,
            // empty ones.
            _Documents = null;
            _VSOpenedDocuments = null;
            ParserServices.UnregisterDocumentServices();
            DevExpress.SolriNex.Diagnostics.Documents.Log.SendMsg("Documents service finalized.");
        }
        protected internal override string Name { get { return "Documents"; } }

        /// <summary>
        /// Only Edit.FormatSelection and Edit.FormatDocument are handled; all other commands pass
        /// through untouched.
        /// </summary>
        void ehCommandExecuting(CommandExecutingEventArgs ea)
        {
            switch (ea.CommandName)
            {
                case "Edit.FormatSelection":
                case "Edit.FormatDocument":
                    break;
                default:
                    return;
            }

            TextDocument textDocument = SolriNex.Documents.ActiveTextDocument;
            if (textDocument == null)
                return;

            ITextBuffer textBuffer = textDocument as ITextBuffer;
            if (textBuffer == null)
                return;

            bool success = false;
            ICompoundAction action = null;
            // Each format pass runs inside a compound action. It is committed only when the
            // formatter reports a non-empty range; otherwise it is aborted. If the formatter
            // throws, success stays false, the action is aborted in the finally block and the
            // exception propagates.
            try
            {
                if (ea.CommandName == "Edit.FormatSelection")
                {
                    action = textBuffer.NewCompoundAction("AutoIndent");
                    success = textDocument.FormatSelection() != SourceRange.Empty;
                }
                else if (ea.CommandName == "Edit.FormatDocument")
                {
                    action = textBuffer.NewCompoundAction("Formatting the document");
                    success = textDocument.Format() != SourceRange.Empty;
                }
            }
            finally
            {
                if (action != null)
                {
                    if (success)
                        action.Close();
                    else
                        action.Abort();
                }
            }

            // Cancels the IDE's own command only when the local formatter changed something; when
            // it returns SourceRange.Empty, the default formatting still runs.
            ea.CancelDefault = success;
        }
        /// <summary>
        /// Tears down one tracked document in a fixed order: lock its views, raise DocumentClosing
        /// while the wrapper is still in the table so handlers can still find it, remove it, then
        /// dispose it. A document that is not in the table is ignored. When profiling is on, each
        /// step is timed as its own task.
        /// </summary>
        void ehInternalDocumentClosing(EnvDTE.Document document)
        {
            if (document == null)
                throw new ArgumentNullException("document");

            bool needProfiling = SolriNex.Profiling.NeedProfileDocumentClosing;

            IProfilingTask pt = null;
            if (needProfiling)
                pt = SolriNex.Profiling.Task("Document  closing - getting Document");
            var path = document.FullName;
            // The closing document's path is the key; a document that was never added, for example
            // one the IDE opened before tracking began and that was never refreshed, returns here
            // without raising any event.
            if (!Documents.ContainsKey(path))
                return;
            Document doc = (Document)Documents[path];
            if (pt != null)
                pt.End();
            pt = null;

            if (needProfiling)
                pt = SolriNex.Profiling.Task("Document  closing - locking views");
            // Views are locked before handlers run and before disposal; the meaning of the false
            // argument lies in TextDocument.
            if (doc is TextDocument)
                ((TextDocument)doc).LockViews(false);
            if (pt != null)
                pt.End();
            pt = null;

            if (needProfiling)
                pt = SolriNex.Profiling.Task("Document  closing - OnDocumentClosing");
            EventNexus.OnDocumentClosing(doc);
            if (pt != null)
                pt.End();
            pt = null;

            // Removal comes after the closing event and before Dispose, so no lookup can return a
            // disposed wrapper.
            Documents.Remove(path);
            DevExpress.SolriNex.Diagnostics.Documents.Log.SendMsg("Document removed: {0}", path);

            if (needProfiling)
                pt = SolriNex.Profiling.Task("Document  closing - disposing document");
            doc.Dispose();
            if (pt != null)
                pt.End();
            pt = null;
        }
        /// <summary>
        /// Reuses a wrapper that is already tracked, so an open event for a known path raises
        /// DocumentOpened without a second Add, which would throw for a key already in the table.
        /// </summary>
        void ehInternalDocumentOpened(EnvDTE.Document document)
        {
            Document doc = Find(document);
            if (doc == null)
                doc = AddDocument(document);
            EventNexus.OnDocumentOpened(doc);
        }
        void ehInternalDocumentOpening(string documentPath, bool readOnly)
        {
            EventNexus.OnDocumentOpening(documentPath, readOnly);
        }
        /// <summary>
        /// Save events for untracked documents are dropped silently.
        /// </summary>
        void ehInternalDocumentSaved(EnvDTE.Document document)
        {
            Document doc = Find(document);
            if (doc == null)
                return;
            EventNexus.OnDocumentSaved(doc);
        }
        /// <summary>
        /// Moves the existing wrapper from the old path key to the new one, so the same object and
        /// everything attached to it survive the rename.
        /// </summary>
        void ehDocumentRenamed(DocumentRenamedEventArgs e)
        {
            if (!Documents.ContainsKey(e.OldName))
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendWarning("A file was renamed that SolriNex does not know about: {0} to {1}.", e.OldName, e.NewName);
                return;
            }
            Document doc = (Document)Documents[e.OldName];
            Documents.Remove(e.OldName);
            // Hashtable.Add throws if NewName is already a key; with case-insensitive keys this
            // also covers a rename that only changes letter case, because the old key is removed
            // first.
            Documents.Add(e.NewName, doc);
            // Reloads _LastActiveFileName from _LastActive, so the cached name follows the rename
            // when the renamed file is the last active one.
            SetActiveFileName();
        }
        /// <summary>
        /// Defers HashOpenedDocuments through the current SynchronizationContext when there is one,
        /// so it runs after the solution-opened handlers return; with no context it runs right away
        /// on this thread.
        /// </summary>
        void ehSolutionOpened()
        {
            SendOrPostCallback method = delegate(object state)
            {
                HashOpenedDocuments();
            };
            SynchronizationContext syncContext = SynchronizationContext.Current;
            if (syncContext != null)
                syncContext.Post(method, null);
            else
                method.Invoke(null);
        }

        private void ehBeforeSolutionClosing()
        {
            ClearVSOpenedDocuments();
        }

        /// <summary>
        /// Builds a wrapper for each IDE document that is open but not tracked, and stores it by
        /// full name so that a later AddDocument for that path reuses it. Any exception stops the
        /// loop and is only logged, leaving the entries added so far in place.
        /// </summary>
        private void HashOpenedDocuments()
        {
            try
            {
                // Starts from an empty table. Earlier entries are not disposed here;
                // ehBeforeSolutionClosing disposes them through ClearVSOpenedDocuments.
                VSOpenedDocuments.Clear();
                foreach (EnvDTE.Document document in SolriNex.ApplicationObject.Documents)
                {
                    Document doc = Find(document);
                    if (doc == null)
                    {
                        doc = Document.NewDocument(document);
                        VSOpenedDocuments.Add(document.FullName, doc);
                    }
                }
            }
            catch(Exception ex)
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendException(ex);
            }
        }
        /// <summary>
        /// Wraps an IDE document and adds it under its full path. A null argument throws
        /// ArgumentNullException, and a path already in the table makes Hashtable.Add throw, so
        /// callers check with Find or clear the table first.
        /// </summary>
        internal Document AddDocument(EnvDTE.Document document)
        {
            if (document == null)
                throw new ArgumentNullException("document");
            string path = document.FullName;
            Document doc;
            // VS keeps already opened documents when the solution is closed.
            // When the solution is opened again, Find(EnvDTE.Document) does not find these documents - 
            // we take them from VSOpenedDocuments and dispose to prevent possible resourse leaks.
            if (VSOpenedDocuments.ContainsKey(document.FullName))
            {
                doc = (Document)VSOpenedDocuments[path];
                VSOpenedDocuments.Remove(path);
            }
            else
            {
                doc = Document.NewDocument(document);
            }

            Documents.Add(path, doc);

            // Set adroments host directly, since the Document construction is not complete.
            SolriNex.Adornments.SetAdornmentsHost(doc as TextDocument);

            DevExpress.SolriNex.Diagnostics.Documents.Log.SendMsg("Document added: {0}", path);
            return doc;
        }
        /// <summary>
        /// Disposes every tracked wrapper before emptying the table; entries that are not a
        /// Document are skipped.
        /// </summary>
        void ClearDocuments()
        {
            foreach (DictionaryEntry pair in Documents)
            {
                Document doc = pair.Value as Document;
                if (doc != null)
                    doc.Dispose();
            }
            Documents.Clear();
        }
        /// <summary>
        /// Same as ClearDocuments, but for the table of reused IDE-opened documents.
        /// </summary>
        void ClearVSOpenedDocuments()
        {
            foreach (DictionaryEntry pair in VSOpenedDocuments)
            {
                Document doc = pair.Value as Document;
                if (doc != null)
                    doc.Dispose();
            }
            VSOpenedDocuments.Clear();
        }
        /// <summary>
        /// Rebuilds the table from the IDE's current Documents collection.
        /// </summary>
        void RefreshDocuments()
        {
            if (Documents.Count > 0)
                ClearDocuments();
            foreach (EnvDTE.Document document in SolriNex.ApplicationObject.Documents)
                AddDocument(document);
        }

        /// <summary>
        /// Lazily created, so lookups still work after FinalizeService has set the field to null.
        /// With case-insensitive keys, "C:\Src\A.cs" and "c:\src\a.cs" name the same entry.
        /// </summary>
        Hashtable Documents
        {
            get
            {
                if (_Documents == null)
                    _Documents = new Hashtable(StringComparer.CurrentCultureIgnoreCase);
                return _Documents;
            }
        }
        Hashtable VSOpenedDocuments
        {
            get
            {
                if (_VSOpenedDocuments == null)
                    _VSOpenedDocuments = new Hashtable(StringComparer.CurrentCultureIgnoreCase);
                return _VSOpenedDocuments;
            }
        }

        /// <summary>
        /// Formatting calls can nest: Begin, Begin, End leaves the count at 1, so Formatting stays
        /// true until the matching last EndFormat.
        /// </summary>
        internal void BeginFormat()
        {
            _FormatCount++;
        }
        internal void EndFormat()
        {
            // An EndFormat without a matching BeginFormat is logged and ignored, so the count
            // never goes below zero.
            if (_FormatCount == 0)
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendError("Unbalanced calls to DocumentServices.BeginFormat() and DocumentServices.EndFormat()");
                return;
            }
            _FormatCount--;
        }
        internal Document Find(EnvDTE.Document document) { return Find(document.FullName); }
        /// <summary>
        /// Case-insensitive lookup by full path; returns null for an unknown path. A null path
        /// makes Hashtable.ContainsKey throw ArgumentNullException.
        /// </summary>
        public Document Find(string documentPath)        
        {
            if (Documents.ContainsKey(documentPath))
                return (Document)Documents[documentPath];
            return null;
        }
        /// <summary>
        /// Looks up the parent document's full name and returns it only when its wrapper is a
        /// TextDocument, so a path that maps to a non-text wrapper yields null.
        /// </summary>
        public TextDocument Find(EnvDTE.TextDocument textDoc)
        {
            Document doc = Find(textDoc.Parent.FullName);
            if (doc is TextDocument)
                return (TextDocument)doc;
            return null;
        }
        internal Document Find(IVsTextBuffer buffer)
        {
            return FindTextDocument(buffer);
        }
        /// <summary>
        /// Linear scan of all tracked documents, comparing each wrapper's text buffer by reference
        /// with the one given. HasBuffer is checked first, so VsTextBuffer is only read on
        /// documents that report a buffer. Returns null for a null buffer or when no wrapper holds
        /// it.
        /// </summary>
        internal TextDocument FindTextDocument(IVsTextBuffer buffer)
        {
            if (buffer == null)
                return null;
            foreach (DictionaryEntry pair in Documents)
            {
                TextDocument doc = pair.Value as TextDocument;
                if (doc != null && doc.HasBuffer)
                {
                    if (doc.VsTextBuffer == buffer)
                    {
                        return doc;
                    }
                }
            }
            return null;
        }
        internal TextDocument FindTextDocument(EnvDTE.TextDocument textDocument)
        {
            return Find(textDocument);
        }

        void ClearActiveFileName()
        {
            _LastActiveFileName = string.Empty;
        }
        void SetActiveFileName() { SetActiveFileName(_LastActive); }
        /// <summary>
        /// A null document clears the cached name instead of throwing.
        /// </summary>
        void SetActiveFileName(Document doc)
        {
            if (doc == null)
            {
                ClearActiveFileName();
                return;
            }
            _LastActiveFileName = doc.FullName;
        }
        internal void ClearLastActive()
        {
            _LastActive = null;
            ClearActiveFileName();
        }
        /// <summary>
        /// Records the document and refreshes the cached file name from it; the EnvDTE overload
        /// stores null when the document is not tracked.
        /// </summary>
        internal void SetLastActive(Document document)
        {
            _LastActive = document;
            SetActiveFileName();
        }
        internal void SetLastActive(EnvDTE.Document document)
        {
            _LastActive = Find(document);
            SetActiveFileName();
        }
        internal void SetActiveLanguage(string aActiveLanguage)
        {
            _ActiveLanguage = aActiveLanguage;
        }
        internal void SetActiveFileExt(string aActiveFileExt)
        {
            _ActiveFileExt = aActiveFileExt;
        }

        /// <summary>
        /// Reads the document moniker of the active window frame and looks that path up in the
        /// table. Returns null when nothing is tracked, when no frame is active, when the frame has
        /// no path, or when the path is not tracked. The empty-table check skips the window query
        /// entirely.
        /// </summary>
        public Document Active
        {
            get
            {
                if (Documents.Count == 0)
                    return null;
                var frame = SolriNex.Windows.ActiveDocumentFrame;
                if(frame == null)
                    return null;
                var path = WindowFrameUtils.GetProperty<string>(frame, __VSFPROPID.VSFPROPID_pszMkDocument);
                return string.IsNullOrEmpty(path) ? null : Find(path);
            }
        }
        public TextDocument ActiveTextDocument
        {
            get
            {
                Document doc = Active;
                if (doc == null)
                    return null;
                if (doc is TextDocument)
                    return (TextDocument)doc;
                return null;
            }
        }
        public TextView ActiveTextView
        {
            get
            {
                TextDocument doc = ActiveTextDocument;
                if (doc == null)
                    return null;
                return doc.LastActiveView;
            }
        }
        public string ActiveLanguage { get { return _ActiveLanguage; } }
        public string ActiveFileExt { get { return _ActiveFileExt; } }
        public string ActiveFileName { get { return _LastActiveFileName; } }
        /// <summary>
        /// The caret line is 1-based; a value outside 1 to Lines.Count yields an empty string
        /// rather than an exception, as does the lack of an active text view.
        /// </summary>
        public string ActiveLine
        {
            get
            {
                TextView textView = SolriNex.TextViews.Active;
                if (textView == null)
                    return string.Empty;
                int lineNumber = textView.Caret.Line;
                if (lineNumber < 1 || lineNumber > textView.Lines.Count)
                    return string.Empty;
                return textView.Lines.GetText(lineNumber);
            }
        }
        public ReadOnlyDocumentCollection AllDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.AllDocuments);
            }
        }
        public ReadOnlyDocumentCollection AllProjectDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.CurrentProjectFiles);
            }
        }
        public ReadOnlyDocumentCollection AllProjectTextDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.CurrentProjectFiles | GetDocumentFlags.OnlyTextDocuments);
            }
        }
        public ReadOnlyDocumentCollection AllSolutionDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.SolutionFiles);
            }
        }
        public ReadOnlyDocumentCollection AllSolutionTextDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.SolutionFiles | GetDocumentFlags.OnlyTextDocuments);
            }
        }
        public ReadOnlyDocumentCollection AllTextDocuments
        {
            get
            {
                return GetDocuments(GetDocumentFlags.AllTextDocuments);
            }
        }
        public int Count { get { return Documents.Count; } }
        public bool Formatting { get { return _FormatCount > 0; } }
        public Document LastActive { get { return _LastActive; } }

        public bool Activate(Document doc, DocumentView view) { return Activate(doc, view, true); }
        /// <summary>
        /// Sends the document to the editor for Code or to the designer for Design; any other
        /// DocumentView value returns false without activating anything.
        /// </summary>
        public bool Activate(Document doc, DocumentView view, bool forceOpen)
        {
            switch (view)
            {
                case DocumentView.Code:
                    return SolriNex.Editor.Activate(doc, forceOpen);
                case DocumentView.Design:
                    return SolriNex.Designer.Activate(doc, forceOpen);
            }
            return false;
        }
        /// <summary>
        /// Tries the preferred host first and falls back to the document's own Activate only when
        /// that host returns false.
        /// </summary>
        public void Activate(Document document, bool preferDesigner)
        {
            if (preferDesigner)
            {
                if (!SolriNex.Designer.Activate(document.DocumentObject))
                    document.Activate();
            }
            else if (!SolriNex.Editor.Activate(document.DocumentObject))
                document.Activate();
        }
        public void Activate(Document document)
        {
            Activate(document, false);
        }
        /// <summary>
        /// Both overloads store the object in the document's Storage under the given name; a null
        /// attachment is rejected before the document is looked at. This one throws
        /// InvalidOperationException when no document is active.
        /// </summary>
        public void AttachObject(string name, object attachment)
        {
            if (attachment == null)
                throw new ArgumentNullException("attachment");
            Document doc = Active;
            if (doc == null)
                throw new InvalidOperationException("There currently is not an active document.");
            doc.Storage.AttachObject(name, attachment);
        }
        public void AttachObject(Document document, string name, object attachment)
        {
            if (document == null)
                throw new ArgumentNullException("document");
            if (attachment == null)
                throw new ArgumentNullException("attachment");
            document.Storage.AttachObject(name, attachment);
        }
        public bool BelongsToValidProject(Document aDoc)
        {
            return aDoc.BelongsToValidProject();
        }
        /// <summary>
        /// Runs the IDE command, which ehCommandExecuting intercepts so that the local formatter
        /// gets the first attempt.
        /// </summary>
        public void Format()
        {
            SolriNex.Command.Execute("Edit.FormatDocument");
        }
        public void Format(int startLine, int startOffset, int endLine, int endOffset)
        {
            Format(new SourceRange(startLine, startOffset, endLine, endOffset));
        }
        /// <summary>
        /// Formats the given range in the active text document only; without one the call does
        /// nothing.
        /// </summary>
        public void Format(SourceRange sourceRange)
        {
            TextDocument doc = ActiveTextDocument;
            if (doc == null)
                return;
            doc.Format(sourceRange);
        }
        /// <summary>
        /// An empty name selects the window-based Active document; any other name is a path lookup,
        /// where null makes the table lookup throw.
        /// </summary>
        public Document Get(string fileName)
        {
            if (fileName == "")
                return Active;
            return Find(fileName);
        }
        /// <summary>
        /// Null or empty falls back to ActiveFileName, the cached name of the last active document,
        /// rather than the current window frame.
        /// </summary>
        public Document GetDesigner(string fileName)
        {
            if(fileName == null || fileName == string.Empty)
                fileName = ActiveFileName;
            Document doc = Find(fileName);
            return doc;
        }
        public Document GetDesigner()
        {
            return GetDesigner(ActiveFileName);
        }

        /// <summary>
        /// The project count is read once, when the loop starts.
        /// </summary>
        bool ContainsProject(ArrayList projects, Project proj)
        {
            if (projects == null)
                return false;
            // Projects are compared by reference after mapping each IDE project to its SolriNex
            // Project. Entries that are not EnvDTE.Project are skipped.
            for (int i = projects.Count, iterator = 0; iterator < i; iterator++)
            {
                EnvDTE.Project uiProject = projects[iterator] as EnvDTE.Project;
                if (uiProject != null)
                {
                    Project queryProject = SolriNex.Project.GetProject(uiProject);
                    if (queryProject != null && ReferenceEquals(queryProject, proj))
                        return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Filters the tracked documents by the flags. Wrappers with no Project are never included.
        /// SolutionFiles takes precedence over CurrentProjectFiles, and OnlyTextDocuments matches
        /// the exact TextDocument type, so subclasses are excluded. A wrapper whose ProjectFileName
        /// is empty is included only when MiscellaneousFiles is set. For example, with
        /// SolutionFiles and OnlyTextDocuments, a TextDocument whose project is in the solution and
        /// whose ProjectFileName is "App.csproj" is included, but the same document with an empty
        /// ProjectFileName is not. No solution means an empty collection.
        /// </summary>
        public ReadOnlyDocumentCollection GetDocuments(GetDocumentFlags flags)
        {
            ArrayList documents = new ArrayList();
            bool addSolutionFiles = (flags & GetDocumentFlags.SolutionFiles) == GetDocumentFlags.SolutionFiles;
            bool addProjectFiles = (flags & GetDocumentFlags.CurrentProjectFiles) == GetDocumentFlags.CurrentProjectFiles;
            bool addMiscFiles = (flags & GetDocumentFlags.MiscellaneousFiles) == GetDocumentFlags.MiscellaneousFiles;
            bool onlyTextDocuments = (flags & GetDocumentFlags.OnlyTextDocuments) == GetDocumentFlags.OnlyTextDocuments;
            Solution solution = SolriNex.ApplicationObject.Solution;
            if (solution == null)
                return new ReadOnlyDocumentCollection(documents);
              
                ArrayList solutionProjects = EnvDTEUtils.GetProjects(solution);
            foreach (Document doc in Documents.Values)
            {
                if (doc != null)
                {
                    if (!onlyTextDocuments || doc.GetType() == typeof(TextDocument))
                    {
                        Project proj = doc.Project;
                        if (proj != null)
                        {
                            string projFilename = doc.ProjectFileName;
                            Project currentProj = SolriNex.Project.Active;
                            if (addSolutionFiles)
                            {
                                // In solution mode, a document is kept only if its project matches
                                // one of the solution's projects by reference.
                                if (!ContainsProject(solutionProjects, proj))
                                    continue;
                            }
                            else
                            {
                                // Without SolutionFiles, a project filter keeps only documents
                                // whose project is the same object as the active project; with
                                // neither flag, no project filtering is done.
                                if (addProjectFiles && !ReferenceEquals(proj, currentProj))
                                    continue;
                            }
                            if (addMiscFiles || projFilename != "")
                                documents.Add(doc);
                        }
                    }
                }
            }
            return new ReadOnlyDocumentCollection(documents);
        }
        /// <summary>
        /// Reads an object from the active document's Storage; the overload with a document works
        /// without an active one and rejects only a null document.
        /// </summary>
        public object GetObject(string name)
        {
            Document doc = Active;
            if (doc == null)
                throw new InvalidOperationException("There currently is not an active document.");
            return doc.Storage.GetObject(name);
        }
        public object GetObject(Document document, string name)
        {
            if (document == null)
                throw new ArgumentNullException("document");
            return document.Storage.GetObject(name);
        }
        /// <summary>
        /// Only an empty string falls back to ActiveFileName; a tracked path whose wrapper is not a
        /// TextDocument yields null.
        /// </summary>
        public TextDocument GetTextDocument(string fileName)
        {
            if(fileName == "")
                fileName = ActiveFileName;
            return Find(fileName) as TextDocument;
        }
        public TextDocument GetTextDocument()
        {
            return GetTextDocument(ActiveFileName);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IDocument GetIDocumentImplementor(string fileName)
        {
            return GetTextDocument(fileName) as IDocument;
        }
        public void GdiPaintOnTextViews(EditorPaintEventHandler editorPaintEventHandler)
        {
            TextDocument doc = ActiveTextDocument;
            if (doc == null)
                return;
            doc.GdiPaintOnViews(editorPaintEventHandler);
        }
        public LanguageElement Parse(TextDocument textDocument)
        {
            return SolriNex.Language.Parse(textDocument);
        }        
        /// <summary>
        /// Parses the last recorded active document, not the one in the current window frame, and
        /// returns null when it is not a TextDocument.
        /// </summary>
        public LanguageElement ParseActive()
        {
            if (_LastActive is TextDocument)
                return SolriNex.Language.Parse((TextDocument)_LastActive);
            return null;
        }
        public string GetProjectName(Document document)
        {
            return document != null ? document.ProjectName : string.Empty;
        }
        public void RefreshTextViews()
        {
            TextDocument doc = ActiveTextDocument;
            if (doc == null)
                return;
            doc.RefreshViews();
        }
        /// <summary>
        /// Removes the named object from the active document's Storage and returns what
        /// Storage.RemoveObject returns; the second overload works on a given document and rejects
        /// only null.
        /// </summary>
        public object RemoveObject(string name)
        {
            Document doc = Active;
            if (doc == null)
                throw new InvalidOperationException("There currently is not an active document.");
            return doc.Storage.RemoveObject(name);
        }
        public object RemoveObject(Document document, string name)
        {
            if (document == null)
                throw new ArgumentNullException("document");
            return document.Storage.RemoveObject(name);
        }
        /// <summary>
        /// Inserts at the caret of the active text view; without an active view it does nothing.
        /// </summary>
        public void InsertText(string text)
        {
            TextView textView = SolriNex.TextViews.Active;
            if (textView == null)
                return;
            textView.Caret.Insert(text);
        }
        /// <summary>
        /// Leading whitespace is trimmed before the comparison, so a line "    // x" starts with
        /// "//". Lines below 1 return false at once.
        /// </summary>
        public bool LineStartsWith(int line, string prefix)
        {
            if (line < 1)
                return false;
            string lineText = GetLineAt(line).TrimStart();
            return lineText.StartsWith(prefix);
        }
        /// <summary>
        /// Returns an empty string when there is no document, so callers such as LineStartsWith can
        /// trim the result without a null check.
        /// </summary>
        public string GetLineAt(TextDocument document, int line)
        {
            if (document == null)
                return string.Empty;
            return document.GetLine(line);
        }
        public string GetLineAt(int line)
        {
            return GetLineAt(ActiveTextDocument, line);
        }
        /// <summary>
        /// Falls back to an indent size of 4 when the name does not resolve to a tracked text
        /// document.
        /// </summary>
        public int GetIndentSize(string fileName)
        {
            TextDocument document = GetTextDocument(fileName);
            return document != null ? document.IndentSize : 4;
        }
        public string GetLeadingWhiteSpace(int line)
        {            
            return SolriNex.StrUtil.GetLeadingWhiteSpace(GetLineAt(line));
        }
        public void DeleteCharsRight(EnvDTE.EditPoint aCursor, int aNumChars)
        {
            aCursor.Delete(aNumChars);
        }
        /// <summary>
        /// EditPoint.Delete with a negative count deletes to the left of the point, so this deletes
        /// aNumChars characters before the cursor.
        /// </summary>
        public void DeleteCharsLeft(EnvDTE.EditPoint aCursor, int aNumChars)
        {
            aCursor.Delete(-aNumChars);
        }
        public void DeleteCharsLeft(EditPoint aCursor, int aNumChars)
        {
            aCursor.DeleteLeft(aNumChars);
        }
        public string GetText(string filePath){return GetText(filePath, false);}
        /// <summary>
        /// Reads a file's text from its open editor buffer when possible, through DTE or through
        /// the running document table, and from disk otherwise. A null or empty path, a missing
        /// file or a failed read permission check returns an empty string after logging. Text from
        /// an open buffer is used whenever a closure reports HasText, even if that text is empty.
        /// </summary>
        public string GetText(string filePath, bool useDTE)
        {
            if (SolriNex.StrUtil.IsNullOrEmpty(filePath))
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendErrorWithStackTrace("DocumentServices.GetText(): 'filePath' parameter is null or empty.");
                return string.Empty;
            }
            string finalText = null;
            if (useDTE)
            {
                GetTextClosureDTE dteClosure = new GetTextClosureDTE(SolriNex.ApplicationObject, filePath);

                dteClosure.GetText();

                if (dteClosure.HasText)
                    finalText = dteClosure.Text;
            }
            else
            {
                GetTextClosureVSIP vsipClosure = new GetTextClosureVSIP(filePath);
                // The VSIP lookup goes through SolriNex.Synchronization.Invoke, while the DTE
                // lookup is called directly.
                SolriNex.Synchronization.Invoke(new SynchronizedInvoker(vsipClosure.GetText));

                if (vsipClosure.HasText)
                    finalText = vsipClosure.Text;
            }
            if (finalText != null)
                return finalText;
                
            
            // From here on the disk copy is used, so unsaved editor changes are not seen on this
            // path.
            if (!File.Exists(filePath))
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendErrorWithStackTrace("DocumentServices.GetText(): '{0}' does not exist.", filePath);
                return string.Empty;
            }
            try
            {
                new FileIOPermission(FileIOPermissionAccess.Read, filePath).Demand();
            }
            catch (SecurityException)
            {
                DevExpress.SolriNex.Diagnostics.Documents.Log.SendErrorWithStackTrace("DocumentServices.GetText(): Insufficient permissions to access '{0}'.", filePath);
                return string.Empty;
            }
            // This StreamReader constructor detects a byte order mark and otherwise decodes with
            // the system's default encoding.
            using (StreamReader reader = new StreamReader(filePath, Encoding.Default))
            {
                return reader.ReadToEnd();
            }
        }
        /// <summary>
        /// Holds a path and the text found for it. HasText separates "found nothing" from "found an
        /// empty string", and it is set only through SetText.
        /// </summary>
        private abstract class BaseGetTextClosure
        {
            private string _FilePath;
            private string _Text;
            private bool _HasText;

            public abstract void GetText();

            public BaseGetTextClosure(string filePath)
            {
                _FilePath = filePath;
            }

            protected void SetText(string text)
            {
                _Text = text;
                _HasText = true;
            }

            public string FilePath
            {
                get { return _FilePath; }
            }
            public string Text
            {
                get { return _Text; }
            }
            public bool HasText
            {
                get { return _HasText; }
            }
        }
        /// <summary>
        /// Gets a file's text through the DTE automation model, from the start of the document to
        /// its end point. Any failure along the way leaves HasText false.
        /// </summary>
        private class GetTextClosureDTE : BaseGetTextClosure
        {
            private const string StrTextDocument = "TextDocument";
            private DTE _dte;

            public GetTextClosureDTE(DTE dte, string filePath)
                : base(filePath)
            {
                _dte = dte;
            }

            public override void GetText()
            {
                try
                {
                    DTE dteObj = _dte;

                    if (dteObj == null)
                        return;

                    if (dteObj.Documents.Count == 0)
                        return;

                    EnvDTE.Document docObj = dteObj.Documents.Item(FilePath);

                    if (docObj == null)
                        return;

                    EnvDTE.TextDocument textDoc = docObj.Object(StrTextDocument) as EnvDTE.TextDocument;
                    if (textDoc == null)
                        return;

                    TextPoint topPoint = textDoc.StartPoint;
                    TextPoint botPoint = textDoc.EndPoint;

                    if (topPoint == null || botPoint == null)
                        return;

                    EnvDTE.EditPoint ep1 = topPoint.CreateEditPoint();
                    if (ep1 == null)
                        return;
                    // Moves the edit point to the start before reading, so the text covers the
                    // whole document up to botPoint.
                    ep1.StartOfDocument();
                    string finalText = ep1.GetText(botPoint);
                    SetText(finalText);
                }
                catch
                {}
            }
        }
        /// <summary>
        /// Gets a file's text from the IDE's running document table through its text buffer,
        /// reading the raw UTF-16 stream into unmanaged memory.
        /// </summary>
        private class GetTextClosureVSIP : BaseGetTextClosure
        {
            public GetTextClosureVSIP(string filePath)
                : base(filePath)
            {
            }

            public override void GetText()
            {
                IVsHierarchy hier = null;
                uint itemid = 0;
                IntPtr docData = IntPtr.Zero;
                uint cookie = 0;
                IVsRunningDocumentTable vsDocTable = VisualStudioServices.VsRunningDocumentTable;

                // The path is looked up in the running document table; a file that is not open
                // there returns without text.
                if (vsDocTable.FindAndLockDocument(0, FilePath, out hier, out itemid, out docData, out cookie) != Microsoft.VisualStudio.VSConstants.S_OK)
                    return;

                if (docData == IntPtr.Zero)
                    return;

                object dataObject = Marshal.GetObjectForIUnknown(docData);
                // The runtime wrapper made by GetObjectForIUnknown holds its own reference, so the
                // reference returned through docData is released at once.
                Marshal.Release(docData);
                IVsTextBuffer buffer = dataObject as IVsTextBuffer;
                // Document data that is not a text buffer itself may provide one, as some
                // designer-backed documents do; this asks the provider for its lines buffer.
                if (buffer == null)
                {
                    IVsTextBufferProvider bufProvider = dataObject as IVsTextBufferProvider;
                    IVsTextLines docLines;
                    if (bufProvider != null && bufProvider.GetTextBuffer(out docLines) == Microsoft.VisualStudio.VSConstants.S_OK)
                        buffer = docLines;
                }
                IVsTextStream textStream = buffer as IVsTextStream;
                if (textStream == null)
                    return;
                int bufferSize;
                // A failed size query counts as zero, and a zero-length buffer returns without
                // text, so an empty open document makes GetText read the file from disk.
                if(textStream.GetSize(out bufferSize) != Microsoft.VisualStudio.VSConstants.S_OK)
                    bufferSize = 0;
                if(bufferSize <= 0)
                    return;
                string text;
                // Sizes the memory in characters plus one. For a 10-character buffer this is 11 *
                // 2 = 22 bytes. The block is freed in the finally whether or not GetStream
                // succeeds.
                IntPtr returnedBufferPointer = Marshal.AllocCoTaskMem((bufferSize + 1) * sizeof(char));
                try
                {
                    if (textStream.GetStream(0, bufferSize, returnedBufferPointer) == Microsoft.VisualStudio.VSConstants.S_OK)
                    {
                        text = Marshal.PtrToStringUni(returnedBufferPointer);
                        SetText(text);
                    }
                }
                finally
                {
                    Marshal.FreeCoTaskMem(returnedBufferPointer);
                }
            }
        }
        /// <summary>
        /// Yields the tracked documents first, then the reused IDE-opened wrappers whose full name
        /// is not already tracked, so a path is not reported twice. The sequence is lazy, so both
        /// tables are read only while the caller iterates.
        /// </summary>
        public IEnumerable<Document> GetAllOpenedDocuments()
        {
            foreach (Document document in this)
            {
                yield return document;
            }
            foreach (Document doc in VSOpenedDocuments.Values)
            {
                if (!(Documents.Contains(doc.FullName)))
                    yield return doc;
            }
        }
        public ICollapsibleRegionsProvider CollapsibleRegionsProvider
        {
            get { return _CollapsibleRegionsProvider; }
            set { _CollapsibleRegionsProvider = value; }
        }
        public Document this[string path]
        {
            get { return Find(path); }
        }
        /// <summary>
        /// Wraps the enumerator of the Documents table; GetAllOpenedDocuments iterates through this
        /// and casts each item to Document.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return new DictionaryValueEnumerator(Documents.GetEnumerator());
        }
        [Obsolete("Use GetTextDocument."), EditorBrowsable(EditorBrowsableState.Never)]
        public Document GetCodeDoc(string fileName) { return GetTextDocument(fileName); }
        [Obsolete("Use GetTextDocument."), EditorBrowsable(EditorBrowsableState.Never)]
        public Document GetCodeDoc() { return GetTextDocument(ActiveFileName); }
        [Obsolete("Use SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount"), EditorBrowsable(EditorBrowsableState.Never)]
        public int GetLeadingWhiteSpaceCharCount(string codeLine) { return SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(codeLine); }
        [Obsolete("Use SolriNex.StrUtil.GetLeadingWhiteSpace"), EditorBrowsable(EditorBrowsableState.Never)]
        public string GetLeadingWhiteSpace(string codeLine) { return SolriNex.StrUtil.GetLeadingWhiteSpace(codeLine); }
        [Obsolete("Use GetProjectName instead."), EditorBrowsable(EditorBrowsableState.Never)]
        public string ProjectName(Document document) { return GetProjectName(document); }
    }
}
