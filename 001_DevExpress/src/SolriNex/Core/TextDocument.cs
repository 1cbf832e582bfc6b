/*
 * Wraps one open editor document as a text document. It finds the native text buffer behind the
 * document and subscribes COM event sinks that forward line edits, load completion and commit
 * notifications back into this object. Over that buffer it offers reading, editing, formatting,
 * selection, folding and parsing services in one-based line and offset coordinates. Edits go
 * through SetText or a queued-edit list into the wrapped TextBuffer, while weakly held EditPoints,
 * registered by cookie, are anchored or protected around formatting so they keep their positions.
 * Parse results live in a lazily created SourceModelCache that FileNode refreshes on demand, and
 * the list of views is cached until any view is created, activated or deactivated, or a window
 * closes.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text;
using System.Threading;

using EnvDTE;
using VSLangProj;

using Microsoft.VisualStudio.TextManager.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio;
using Constants = Microsoft.VisualStudio.Shell.Interop.Constants;
using DevExpress.SolriNex.Diagnostics.Documents;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Win32;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.SolriNex.Core.Replacement;
using IServiceProvider = System.IServiceProvider;

namespace DevExpress.SolriNex.Core
{
	public class TextDocument : Document, DevExpress.SolriNex.StructuralParser.IDocument,
																 DevExpress.SolriNex.StructuralParser.IDisposableEditPointFactory,
																 DevExpress.ZenmeRix.TextBuffers.ITextBuffer
	{
		/// <summary>
		/// Names of text commands. They are looked up in TextCommands and searched for inside
		/// expansion text by ExpansionsContainsCommand; the Cursor command is also formatted into
		/// inserted text by EmbedLineFragmentSelection to place the caret.
		/// </summary>
		private const string STR_CaretCommand = "Caret";
		private const string STR_CursorCommand = "Cursor";
		private const string STR_BlockAnchorCommand = "BlockAnchor";

		/// <summary>
		/// Last cookie handed out by AddEditPoint. It is incremented before each use, so the first
		/// cookie is int.MinValue + 1; on reaching int.MaxValue it wraps back to int.MinValue, so
		/// int.MaxValue itself is never issued.
		/// </summary>
		int _LastEditPointCookie = int.MinValue;

		/// <summary>
		/// Set by HandleTextChange on every buffer edit and cleared by FinalChangesCommitted, so it
		/// is true between an edit and the next final commit notification.
		/// </summary>
		private bool _HasUncommittedTextChanges = false;
		/// <summary>
		/// True only while ApplyQueuedEdits or MoveWithBinding is running. FullParse returns at
		/// once while it is set, so no parse runs against a half-applied batch of edits.
		/// </summary>
		private bool _ApplyingQueuedEdits = false;
		private bool _ClearFieldsOnExpanding = true;

		/// <summary>
		/// Event argument objects reused for every notification: each raise calls SetValues, fires
		/// the event, then ClearValues. Handlers must not keep a reference to them after the call
		/// returns, because the values are wiped right afterwards.
		/// </summary>
		TextChangedEventArgs _TextChangedEventArgs = new TextChangedEventArgs();
		TextChangeCommitEventArgs _PreliminaryTextChangeCommitArgs = new TextChangeCommitEventArgs();
		TextChangeCommitEventArgs _FinalTextChangeCommitArgs = new TextChangeCommitEventArgs();
		/// <summary>
		/// Namespaces registered through AddNamespace; CleanUpNamespaces disposes each of them, and
		/// Dispose drops the collection.
		/// </summary>
		MixedNamespaceCollection _Namespaces = new MixedNamespaceCollection();

		/// <summary>
		/// Wrapper found by document cookie in the constructor. Most reads, writes, formatting and
		/// compound actions are delegated to it.
		/// </summary>
		DevExpress.ZenmeRix.TextBuffers.TextBuffer _TextBuffer;
		/// <summary>
		/// Native buffer behind the document. A null value means the document has been disposed, or
		/// that no buffer could be found; the Vs* accessors throw ObjectDisposedException in that
		/// state.
		/// </summary>
		IVsTextBuffer _TextBufferObject;
		DocumentParseState _ParseState = DocumentParseState.OutOfSyncDueToCommittedChanges;
		/// <summary>
		/// Pending queued edits, created lazily by QueuedEdits and discarded (cleared and set to
		/// null) at the end of ApplyQueuedEdits.
		/// </summary>
		DevExpress.SolriNex.StructuralParser.LanguageElementCollection _QueuedEdits;
		TextFields _TextFields;
		TextFieldTarget _TextFieldTarget;
		TextFieldTarget _FinalTextFieldTarget;
		TextField _LastActiveField;
		DevExpress.SolriNex.StructuralParser.ParserBase _Parser;
		/// <summary>
		/// Maps each edit point cookie to a WeakReference of the EditPoint, so registration does
		/// not keep the edit point alive; the getters skip dead entries.
		/// </summary>
		Hashtable _EditPoints;
		EnvDTE.TextDocument _TextDocumentObject;
		SourceModelCache _SourceModelCache;
		/// <summary>
		/// Named insertion points (name to EditPoint). Created on the first StoreInsertionPoint
		/// call; each EditPoint is disposed when it is removed or cleared.
		/// </summary>
		Hashtable _InsertionPoints;

        #region Sinks
        /// <summary>
        /// Forwards buffer load completion to LoadCompleted; created in the constructor only when a
        /// native buffer was found.
        /// </summary>
        TextBufferDataEventsSink _TextBufferDataEventSink;
        /// <summary>
        /// Advises itself on the buffer's IVsTextBufferDataEvents connection point. If
        /// GetConnectionPoint returns null, nothing is advised and Dispose has nothing to undo.
        /// </summary>
        class TextBufferDataEventsSink : DisposableObject, IVsTextBufferDataEvents
        {
            TextDocument m_TextDoument;
            DevExpress.ZenmeRix.Win32.IComConnectionPoint m_TextBufferDataEventsPoint;
            public TextBufferDataEventsSink(TextDocument textDoument)
            {
                this.m_TextDoument = textDoument;
                // VsTextBuffer throws on a null buffer, which is why the constructor creates this
                // sink only after confirming the buffer exists.
                this.m_TextBufferDataEventsPoint = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsTextBufferDataEvents>(this.m_TextDoument.VsTextBuffer);
                if (m_TextBufferDataEventsPoint != null)
                    m_TextBufferDataEventsPoint.Advise(this);
            }
            protected override void Dispose(bool disposing)
            {
                // Unadvises only on an explicit dispose. Nulling the point afterwards makes a
                // second Dispose call a no-op.
                if ((disposing) && (m_TextBufferDataEventsPoint != null))
                {
                    m_TextBufferDataEventsPoint.Unadvise();
                    m_TextBufferDataEventsPoint = null;
                }
            }
            #region IVsTextBufferDataEvents Members
            /// <summary>
            /// File change notifications are ignored; only load completion is forwarded.
            /// </summary>
            void IVsTextBufferDataEvents.OnFileChanged(uint grfChange, uint dwFileAttrs)
            {
            }
            /// <summary>
            /// Only an fReload value of exactly 1 counts as a reload. For example, 1 leads
            /// LoadCompleted to clear the text fields and raise the reloaded event, while 0 does
            /// nothing.
            /// </summary>
            int IVsTextBufferDataEvents.OnLoadCompleted(int fReload)
            {
                m_TextDoument.LoadCompleted(fReload == (int)1);
                // Returns 0, the COM success code, to the caller.
                return 0;
            }
            #endregion
        }

        TextLinesEventsSink _TextLinesEventSink;
        /// <summary>
        /// Forwards buffer line-text changes to ChangeLineText, which turns them into TextChanged
        /// events and history entries.
        /// </summary>
        class TextLinesEventsSink : DisposableObject, IVsTextLinesEvents
        {
            TextDocument m_TextDoument;
            DevExpress.ZenmeRix.Win32.IComConnectionPoint m_TextLinesEventsPoint;
            public TextLinesEventsSink(TextDocument textDoument)
            {
                this.m_TextDoument = textDoument;
                this.m_TextLinesEventsPoint = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsTextLinesEvents>(this.m_TextDoument.VsTextBuffer);
                if (m_TextLinesEventsPoint != null)
                    m_TextLinesEventsPoint.Advise(this);
            }
            protected override void Dispose(bool disposing)
            {
                if ((disposing) && (m_TextLinesEventsPoint != null))
                {
                    m_TextLinesEventsPoint.Unadvise();
                    m_TextLinesEventsPoint = null;
                }
            }
            /// <summary>
            /// Attribute-only line changes are ignored.
            /// </summary>
            void IVsTextLinesEvents.OnChangeLineAttributes(int iFirstLine, int iLastLine)
            {
            }
            /// <summary>
            /// Only the first TextLineChange in the array is forwarded; fLast is true only when it
            /// equals 1.
            /// </summary>
            void IVsTextLinesEvents.OnChangeLineText(TextLineChange[] pTextLineChange, int fLast)
            {
                m_TextDoument.ChangeLineText(pTextLineChange[0], fLast == (int)1);
            }
        }

        PreliminaryTextChangeCommitEventsSink _PreliminaryTextChangeCommitEventSink;
        /// <summary>
        /// Forwards preliminary commit notifications to PreliminaryChangesCommitted. The connection
        /// point is requested only when VersionAtMost(VisualStudioVersion.VS2008) is true;
        /// otherwise the field stays null and nothing is advised.
        /// </summary>
        class PreliminaryTextChangeCommitEventsSink : DisposableObject, IVsPreliminaryTextChangeCommitEvents, IVsFinalTextChangeCommitEvents
        {
            TextDocument m_TextDoument;
            DevExpress.ZenmeRix.Win32.IComConnectionPoint m_PrelminaryTextChangeCommitEventsPoint;
            public PreliminaryTextChangeCommitEventsSink(TextDocument textDoument)
            {
                this.m_TextDoument = textDoument;
                if (SolriNex.VSSettings.VersionAtMost(VisualStudioVersion.VS2008))
                  this.m_PrelminaryTextChangeCommitEventsPoint = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsPreliminaryTextChangeCommitEvents>(this.m_TextDoument.VsTextBuffer);
                if (m_PrelminaryTextChangeCommitEventsPoint != null)
                    m_PrelminaryTextChangeCommitEventsPoint.Advise(this);
            }
            protected override void Dispose(bool disposing)
            {
                if ((disposing) && (m_PrelminaryTextChangeCommitEventsPoint != null))
                {
                    m_PrelminaryTextChangeCommitEventsPoint.Unadvise();
                    m_PrelminaryTextChangeCommitEventsPoint = null;
                }
            }
            #region IVsPreliminaryTextChangeCommitEvents Members
            /// <summary>
            /// Only the first changed span is passed on, and the raw gesture flags are cast to
            /// ChangeCommitGestureFlags.
            /// </summary>
            public void OnChangesCommitted(uint dwGestureFlags, TextSpan[] ptsChanged)
            {
                m_TextDoument.PreliminaryChangesCommitted((ChangeCommitGestureFlags)dwGestureFlags,
                                              ptsChanged[0]);
            }
            #endregion
        }

        FinalTextChangeCommitEventsSink _FinalTextChangeCommitEventSink;
        /// <summary>
        /// Forwards final commit notifications to FinalChangesCommitted, which clears the
        /// uncommitted-changes flag. It is advised under the same host version check as the
        /// preliminary sink.
        /// </summary>
        class FinalTextChangeCommitEventsSink : DisposableObject, IVsFinalTextChangeCommitEvents
        {
            TextDocument m_TextDoument;
            DevExpress.ZenmeRix.Win32.IComConnectionPoint m_FinalTextChangeCommitEventsPoint;
            public FinalTextChangeCommitEventsSink(TextDocument textDoument)
            {
                this.m_TextDoument = textDoument;
                if (SolriNex.VSSettings.VersionAtMost(VisualStudioVersion.VS2008))
                  this.m_FinalTextChangeCommitEventsPoint = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsFinalTextChangeCommitEvents>(this.m_TextDoument.VsTextBuffer);
                if (m_FinalTextChangeCommitEventsPoint != null)
                    m_FinalTextChangeCommitEventsPoint.Advise(this);
            }
            protected override void Dispose(bool disposing)
            {
                if ((disposing) && (m_FinalTextChangeCommitEventsPoint != null))
                {
                    m_FinalTextChangeCommitEventsPoint.Unadvise();
                    m_FinalTextChangeCommitEventsPoint = null;
                }
            }
            /// <summary>
            /// As with the preliminary sink, only the first span is used.
            /// </summary>
            public void OnChangesCommitted(uint dwGestureFlags, TextSpan[] ptsChanged)
            {
                m_TextDoument.FinalChangesCommitted((ChangeCommitGestureFlags)dwGestureFlags,
                                            ptsChanged[0]);
            }
        }
        #endregion

        /// <summary>
        /// Edit history, created lazily by History. HandleTextChange records every insertion and
        /// deletion in it.
        /// </summary>
        DevExpress.SolriNex.StructuralParser.DocumentHistory _History;
		/// <summary>
		/// Keeps FullParse from logging the empty-FileNode error more than once. Activated resets
		/// it, so the error can be logged again after the document is next activated.
		/// </summary>
		bool _UnableToParseMessageLogged = false;
		/// <summary>
		/// Cached result of GetTextViews. It is cleared by the view and window event handlers below
		/// and by StoredViewsAreValid when an entry has died.
		/// </summary>
		TextView[] _StoredViews = null;
		/// <summary>
		/// Nesting count of BeginAnalysis and EndAnalysis calls; ParseIfNeeded does nothing while
		/// it is above zero. Every access goes through _AnalysisSync.
		/// </summary>
		int _AnalysisCounter = 0;
		object _AnalysisSync = new object();

		/// <summary>
		/// Order matters here: the DTE TextDocument must exist (otherwise ArgumentException), then
		/// the TextBuffer wrapper for the doc cookie (otherwise InvalidOperationException), then
		/// the native buffer, which may stay null. Global view and window events are hooked last so
		/// the view cache can be invalidated.
		/// </summary>
		internal TextDocument(EnvDTE.Document document)
			: base(document)
		{
			_TextDocumentObject = document.Object("TextDocument") as EnvDTE.TextDocument;
			if (_TextDocumentObject == null)
				throw (new System.ArgumentException("'document' parameter is not an EnvDTE.TextDocument."));

			_TextBuffer = ((DevExpress.ZenmeRix.TextBuffers.TextBufferService)SolriNex.TextBuffers).FromDocCookie(DocCookie);
			if (_TextBuffer == null)
				throw new InvalidOperationException(string.Format("Could not find TextBuffer for DOCCOOKIE: 0x{0:x8}.", DocCookie));
			_TextBufferObject = DocData as IVsTextBuffer;
			if (_TextBufferObject == null)
			{
				// Fallback: some doc data objects are not buffers themselves but provide one. A
				// failed HRESULT leaves the buffer null.
				Microsoft.VisualStudio.Shell.Interop.IVsTextBufferProvider tp = DocData as Microsoft.VisualStudio.Shell.Interop.IVsTextBufferProvider;
				if (tp != null)
				{
					IVsTextLines lines;
					int errCode = tp.GetTextBuffer(out lines);
					if (HResult.Succeeded(errCode))
					{
						_TextBufferObject = lines;
					}
				}
			}
			// The sinks are created only when a buffer is known, because each sink constructor
			// reads VsTextBuffer, which would throw on null. Without a buffer, HasBuffer is false
			// and no buffer events arrive.
			if (_TextBufferObject != null)
			{
				_TextLinesEventSink = new TextLinesEventsSink(this);
                this._TextBufferDataEventSink = new TextBufferDataEventsSink(this);
                _PreliminaryTextChangeCommitEventSink = new PreliminaryTextChangeCommitEventsSink(this);
				_FinalTextChangeCommitEventSink = new FinalTextChangeCommitEventsSink(this);
			}

			// Must exist before any EditPoint registers through AddEditPoint, which calls
			// ContainsKey and Add on it without a null check.
			_EditPoints = new Hashtable();

		  // Each handler drops the view cache, so the next GetTextViews call enumerates views
		  // again. Dispose removes the same handlers.
		  EventNexus.TextViewCreated += new TextViewHandler(ehTextViewCreated);
		  EventNexus.TextViewActivated += new TextViewHandler(ehTextViewActivated);
		  EventNexus.TextViewDeactivated += new TextViewHandler(ehTextViewDeactivated);
		  EventNexus.WindowClosing += new WindowHandler(ehWindowClosing);
		}

		/// <summary>
		/// A closing window may take views with it, so the cached view array is discarded.
		/// </summary>
		void ehWindowClosing(EnvDTE.Window window)
		{
		  _StoredViews = null;
		}

		void ehTextViewDeactivated(TextViewEventArgs ea)
		{
		  _StoredViews = null;
		}

		void ehTextViewActivated(TextViewEventArgs ea)
		{
		  _StoredViews = null;
		}

		void ehTextViewCreated(TextViewEventArgs ea)
		{
		  _StoredViews = null;
		}

		#region IDisposable Members
		/// <summary>
		/// Tears down in a fixed order: unhook global events, close and detach the adornment host,
		/// dispose namespaces, the cache and the COM sinks, then drop edit points, insertion
		/// points, queued edits and text fields. After this, buffer accessors throw
		/// ObjectDisposedException and HasBuffer is false.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// Removal with a new delegate instance works because delegates compare equal by
				// target and method.
				EventNexus.TextViewCreated -= new TextViewHandler(ehTextViewCreated);
				EventNexus.TextViewActivated -= new TextViewHandler(ehTextViewActivated);
				EventNexus.TextViewDeactivated -= new TextViewHandler(ehTextViewDeactivated);
				EventNexus.WindowClosing -= new WindowHandler(ehWindowClosing);
                // The host is closed before it is removed from Storage, so GetAdornmentsHost
                // returns null afterwards and every adornment method becomes a no-op.
                DocumentAdornmentsHost host = GetAdornmentsHost();
                if (host != null)
                    host.Close();
                Storage.RemoveObject("DocumentAdornments");
                _StoredViews = null;
				if (_Namespaces != null)
				{
					CleanUpNamespaces();
					_Namespaces = null;
				}
				if (_TextLinesEventSink != null)
				{
					_TextLinesEventSink.Dispose();
					_TextLinesEventSink = null;
				}
				if (_SourceModelCache != null)
				{
					_SourceModelCache.DiposeCache();
					_SourceModelCache = null;
				}
                if (_TextBufferDataEventSink != null)
                {
                    _TextBufferDataEventSink.Dispose();
                    _TextBufferDataEventSink = null;
                }
                if (_PreliminaryTextChangeCommitEventSink != null)
				{
					_PreliminaryTextChangeCommitEventSink.Dispose();
					_PreliminaryTextChangeCommitEventSink = null;
				}
				if (_FinalTextChangeCommitEventSink != null)
				{
					_FinalTextChangeCommitEventSink.Dispose();
					_FinalTextChangeCommitEventSink = null;
				}
				_TextChangedEventArgs = null;
				// Disposes every stored insertion point before the table is dropped, so their
				// EditPoints no longer track the buffer.
				ClearInsertionPoints();
				_InsertionPoints = null;
				if (_EditPoints != null)
				{
					_EditPoints.Clear();
					_EditPoints = null;
				}
				// From here on, VsTextBuffer, VsTextLines, TextDocumentObject and the other
				// guarded accessors throw ObjectDisposedException.
				_TextBufferObject = null;
				_TextDocumentObject = null;
				if (_QueuedEdits != null)
				{
					_QueuedEdits.Clear();
					_QueuedEdits = null;
				}
				if (_TextFields != null)
				{
					_TextFields.Clear();
					_TextFields = null;
				}
			}
			base.Dispose(disposing);
		}
		#endregion

        /// <summary>
        /// The adornment host is kept in the document's Storage under the key "DocumentAdornments";
        /// SetAdornmentsHost writes the same key.
        /// </summary>
        public DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost GetAdornmentsHost()
        {
            return Storage.GetObject("DocumentAdornments") as DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost;
        }

        public void SetAdornmentsHost(DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host)
        {
            Storage.AttachObject("DocumentAdornments", host);
        }

        /// <summary>
        /// Lets every decorator of the attached host decorate the given view. It returns quietly
        /// when the view, the host or the decorator list is null.
        /// </summary>
        public void ProcessDecoratorsForView(TextView view)
        {
            if (view == null)
                return;
            DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host = GetAdornmentsHost();
            if (host == null)
                return;
            IEnumerable<DevExpress.ZenmeRix.Adornments.AdornmentDecorator> decorators = host.Decorators;
            if (decorators == null)
                return;
            // Iterates over a snapshot, so a decorator that changes the host's decorator
            // collection while decorating cannot disturb the loop.
            List<DevExpress.ZenmeRix.Adornments.AdornmentDecorator> copies = new List<DevExpress.ZenmeRix.Adornments.AdornmentDecorator>(decorators);
            foreach (DevExpress.ZenmeRix.Adornments.AdornmentDecorator decorator in copies)
            {
                if (decorator != null)
                    decorator.DecorateView(view);
            }
        }

        /// <summary>
        /// The three public overloads choose the holder name passed to the host ("CR_Editor",
        /// "CR_EditorForeground" or "CR_EditorBackground"); a null adornment or a missing host
        /// makes the call a no-op.
        /// </summary>
        public void AddAdornment(DevExpress.ZenmeRix.Adornments.TextDocumentAdornment adornment)
        {
            AddAdornment("CR_Editor", adornment);
        }

        public void AddForegroundAdornment(DevExpress.ZenmeRix.Adornments.TextDocumentAdornment adornment)
        {
            AddAdornment("CR_EditorForeground", adornment);
        }

        public void AddBackgroundAdornment(DevExpress.ZenmeRix.Adornments.TextDocumentAdornment adornment)
        {
            AddAdornment("CR_EditorBackground", adornment);
        }

        public void AddAdornment(string holder, DevExpress.ZenmeRix.Adornments.TextDocumentAdornment adornment)
        {
            if (adornment == null)
                return;
            DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host = GetAdornmentsHost();
            if (host == null)
                return;
            host.AddAdornment(holder, adornment);
        }

        public void RemoveAdornment(DevExpress.ZenmeRix.Adornments.TextDocumentAdornment adornment)
        {
            if (adornment == null)
                return;
            DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host = GetAdornmentsHost();
            if (host == null)
                return;
            host.RemoveAdornment(adornment);
        }

        /// <summary>
        /// Asks every decorator of the attached host to refresh all of its adornments; the overload
        /// below passes a range so only that part is refreshed.
        /// </summary>
        public void UpdateAdornments()
        {
            DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host = GetAdornmentsHost();
            if (host == null)
                return;
            IEnumerable<DevExpress.ZenmeRix.Adornments.AdornmentDecorator> decorators = host.Decorators;
            foreach (DevExpress.ZenmeRix.Adornments.AdornmentDecorator decorator in decorators)
                decorator.UpdateAdornments();
        }

        public void UpdateAdornments(DevExpress.SolriNex.StructuralParser.SourceRange range)
        {
            DevExpress.ZenmeRix.Adornments.DocumentAdornmentsHost host = GetAdornmentsHost();
            if (host == null)
                return;
            IEnumerable<DevExpress.ZenmeRix.Adornments.AdornmentDecorator> decorators = host.Decorators;
            foreach (DevExpress.ZenmeRix.Adornments.AdornmentDecorator decorator in decorators)
                decorator.UpdateAdornments(range);
        }

        #region MacrosRedefined
        /// <summary>
        /// Sets the parse state to WaitingForFullParse, so FullParse will only clear the cache
        /// fields until the state changes, and flags the cache so it knows the macros changed.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void MacrosRedefined()
        {
            ParseState = DocumentParseState.WaitingForFullParse;
            SourceModelCache.MacrosRedefined = true;
        }
        #endregion

        /// <summary>
        /// Does nothing when extended text-change events are enabled. Otherwise it fills the shared
        /// args, records the change and raises TextChanged, then clears the args for the next
        /// change.
        /// </summary>
        void ChangeLineText(TextLineChange textLineChange, bool last)
		{
			if (DevExpress.SolriNex.VSCore.Manager.VSExtensionsManager.TextChangedEventIsExtended)
				return;

			_TextChangedEventArgs.SetValues(this, textLineChange);
			HandleTextChange(_TextChangedEventArgs);
			_TextChangedEventArgs.ClearValues();
		}

		/// <summary>
		/// Clears the uncommitted flag before raising the event, so handlers already see
		/// HasUncommittedTextChanges as false.
		/// </summary>
		void FinalChangesCommitted(ChangeCommitGestureFlags flags, TextSpan changedSpan)
		{
			_HasUncommittedTextChanges = false;
			_FinalTextChangeCommitArgs.SetValues(this, flags, changedSpan);
			EventNexus.OnFinalTextChangeCommit(_FinalTextChangeCommitArgs);
			_FinalTextChangeCommitArgs.ClearValues();
		}

		/// <summary>
		/// Only a reload matters: text fields refer to positions in the old text, so they are
		/// cleared before the reloaded event is raised.
		/// </summary>
		void LoadCompleted(bool reload)
		{
			if (reload == true)
			{
				if (_TextFields != null)
					_TextFields.Clear();
				EventNexus.OnTextDocumentReloaded(this);
			}
		}

		void PreliminaryChangesCommitted(ChangeCommitGestureFlags flags, TextSpan changedSpan)
		{
			_PreliminaryTextChangeCommitArgs.SetValues(this, flags, changedSpan);
			EventNexus.OnPreliminaryTextChangeCommit(_PreliminaryTextChangeCommitArgs);
			_PreliminaryTextChangeCommitArgs.ClearValues();
		}

		/// <summary>
		/// string.Format is called only when arguments are present, so a message containing braces
		/// but no arguments is logged as is instead of raising FormatException. The executing
		/// plug-in's name is prefixed when one is known.
		/// </summary>
		private void ReportBufferCoordinateWarning(string methodName, string message, params object[] args)
		{
			string msg;
			if (args != null && args.Length > 0)
				msg = string.Format(message, args);
			else
				msg = message;

			string plugin = Log.GetExecutingPlugIn();
			if (plugin == null || plugin.Length == 0)
				Log.SendWarningWithStackTrace(String.Concat(methodName, " called ", msg));
			else
				Log.SendWarningWithStackTrace(string.Concat(plugin, " called ", methodName, msg));
		}

		private void AdjustBufferCoordinates(ref int line, ref int offset, string methodName, string coordinateName)
		{
			if (line < 1)
			{
				ReportBufferCoordinateWarning(methodName, "with a bad {0}line coordinate: {1}.", coordinateName, line);
				line = 1;
				offset = 1;
			}
			else if (line > LineCount)
			{
				ReportBufferCoordinateWarning(methodName, "with a bad {0}line coordinate: {1} (Line count = {2}).", coordinateName, line, LineCount);
				line = LineCount;
				offset = GetLineLength(line) + 1;
			}
			if (offset < 1)
			{
				ReportBufferCoordinateWarning(methodName, "with a bad {0}offset coordinate: {1}.", coordinateName, offset);
				offset = 1;
				// Offset 1 is valid on every line, so the length check is skipped.
				return;
			}
			int lineLength = GetLineLength(line) + 1; // Add one to convert to file offset
			if (offset > lineLength)
			{
				ReportBufferCoordinateWarning(methodName, "with a bad {0}offset coordinate: {1} (Length of line = {2}).", coordinateName, offset, lineLength);
				offset = lineLength;
			}
		}

		private void AdjustBufferCoordinates(ref int line, ref int offset, string methodName)
		{
			AdjustBufferCoordinates(ref line, ref offset, methodName, String.Empty);
		}

		/// <summary>
		/// Clamps both ends and then swaps them if the start lies after the end, so callers always
		/// get start &lt;= end. For example, (5,3)-(2,1) becomes (2,1)-(5,3), with a warning
		/// logged.
		/// </summary>
		private void AdjustBufferCoordinates(ref int startLine, ref int startOffset, ref int endLine, ref int endOffset, string methodName)
		{
			int count = LineCount;
			AdjustBufferCoordinates(ref startLine, ref startOffset, methodName, "starting ");
			AdjustBufferCoordinates(ref endLine, ref endOffset, methodName, "ending ");
			bool reverse = startLine > endLine || (startLine == endLine && startOffset > endOffset);
			if (reverse)
			{
				int tempLine = startLine;
				int tempOffset = startOffset;
				startLine = endLine;
				startOffset = endOffset;
				endLine = tempLine;
				endOffset = tempOffset;
				ReportBufferCoordinateWarning(methodName, "with bad coordinates -- they had to be swapped.");
			}
		}

		/// <summary>
		/// Both helpers shift line numbers by numLines and leave offsets unchanged.
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.SourcePoint AdjustPoint(DevExpress.SolriNex.StructuralParser.SourcePoint point, int numLines)
		{
			return new DevExpress.SolriNex.StructuralParser.SourcePoint(point.Line + numLines, point.Offset);
		}

		private DevExpress.SolriNex.StructuralParser.SourceRange AdjustRange(DevExpress.SolriNex.StructuralParser.SourceRange range, int numLines)
		{
			return new DevExpress.SolriNex.StructuralParser.SourceRange(range.Start.Line + numLines, range.Start.Offset, range.End.Line + numLines, range.End.Offset);
		}

		/// <summary>
		/// Prefixes every line with the whitespace and ends every line, including the last, with
		/// CRLF. For example, ["a","b"] with "  " gives "  a\r\n  b\r\n". A null whitespace counts
		/// as empty; a null array throws.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string GetExpansion(string[] lines, string whitespace)
		{
			if (lines == null)
				throw new ArgumentNullException("lines");
			if (whitespace == null)
				whitespace = string.Empty;
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < lines.Length; i++)
			{
				sb.Append(whitespace + lines[i] + "\r\n");
			}
			return sb.ToString();
		}

		/// <summary>
		/// Chooses how the selection looks after an embedding; values outside the three cases leave
		/// the selection untouched.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void PostEmbedSelectionAdjustment(PostEmbeddingCaretPosition caret, PostEmbeddingSelectionAdjustment adjustment, TextViewSelection selection, DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			switch (adjustment)
			{
				case PostEmbeddingSelectionAdjustment.Extend:
					ExtendSelection(caret, selection, range);
					break;
				case PostEmbeddingSelectionAdjustment.Clear:
					ClearSelection(caret, selection);
					break;
				case PostEmbeddingSelectionAdjustment.Leave:
					LeaveSelection(caret, selection);
					break;
			}
		}

		/// <summary>
		/// Start passes AnchorIsAtStart to Clear and End passes its negation, so the side chosen
		/// depends on where the anchor currently sits.
		/// </summary>
		private void ClearSelection(PostEmbeddingCaretPosition caret, TextViewSelection selection)
		{
			switch (caret)
			{
				case PostEmbeddingCaretPosition.Default:
					selection.Clear();
					break;
				case PostEmbeddingCaretPosition.Start:
					if (selection.AnchorIsAtStart)
						selection.Clear(true);
					else
						selection.Clear(false);
					break;
				case PostEmbeddingCaretPosition.End:
					if (selection.AnchorIsAtStart)
						selection.Clear(false);
					else
						selection.Clear(true);
					break;
			}
		}

		/// <summary>
		/// Set takes the anchor first and the active point second (see SelectText), so End leaves
		/// the caret at range.End and Start leaves it at range.Start. Default keeps the anchor on
		/// the same side it was on before.
		/// </summary>
		private void ExtendSelection(PostEmbeddingCaretPosition caret, TextViewSelection selection, DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			switch (caret)
			{
				case PostEmbeddingCaretPosition.Default:
					if (selection.AnchorIsAtStart)
						selection.Set(range.Start, range.End);
					else
						selection.Set(range.End, range.Start);
					break;
				case PostEmbeddingCaretPosition.End:
					selection.Set(range.Start, range.End);
					break;
				case PostEmbeddingCaretPosition.Start:
					selection.Set(range.End, range.Start);
					break;
			}
		}

		/// <summary>
		/// Swaps anchor and active point only when the caret is on the wrong side for the requested
		/// position; Default leaves the selection as it is.
		/// </summary>
		private void LeaveSelection(PostEmbeddingCaretPosition caret, TextViewSelection selection)
		{
			switch (caret)
			{
				case PostEmbeddingCaretPosition.Start:
					if (selection.AnchorIsAtStart)
						selection.SwapPoints();
					break;
				case PostEmbeddingCaretPosition.End:
					if (selection.AnchorIsAtEnd)
						selection.SwapPoints();
					break;
			}
		}

		/// <summary>
		/// Direction for the blank-line search: Start walks upward, End walks downward.
		/// </summary>
		private enum EmptyLine
		{
			Start = 0,
			End = 1,
		}

		private int GetNextLineNumber(int line, EmptyLine option)
		{
			switch (option)
			{
				case EmptyLine.Start:
					line -= 1;
					break;
				default:
					line += 1;
					break;
			}
			return line;
		}

		private int GetEmptyLinePoint(int line, EmptyLine option)
		{
			line = GetNextLineNumber(line, option);
			if (line <= 0 || line > LineCount)
				return -1;
			int lastEmpty = -1;
			string text = GetText(line).Trim();
			while (String.IsNullOrEmpty(text))
			{
				lastEmpty = line;
				line = GetNextLineNumber(line, option);
				if (line <= 0 || line > LineCount)
					break;
				text = GetText(line).Trim();
			}
			return lastEmpty;
		}

		/// <summary>
		/// If the text on the searched side of the point (left for Start, right for End) is not
		/// blank, the point is returned unchanged. Otherwise it moves to column 1 of the farthest
		/// adjacent blank line, or stays put if there is none.
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.SourcePoint GetEmptyLinePoint(DevExpress.SolriNex.StructuralParser.SourcePoint point, EmptyLine option)
		{
			if (point.IsEmpty)
				return point;

			string leftText;
			string rightText;
			GetSurroundingText(point, out leftText, out rightText);
			if (leftText != null)
				leftText = leftText.Trim();
			if (rightText != null)
				rightText = rightText.Trim();
			switch (option)
			{
				case EmptyLine.Start:
					if (leftText != null && leftText.Length > 0)
						return point;
					break;
				default:
					if (rightText != null && rightText.Length > 0)
						return point;
					break;
			}
			int line = GetEmptyLinePoint(point.Line, option);
			if (line <= 0)
				return point;
			return new DevExpress.SolriNex.StructuralParser.SourcePoint(line, 1);
		}

		/// <summary>
		/// Any queued insert whose start falls inside a queued delete is moved to that delete's
		/// start, so it does not target text that is about to vanish. For example, an insert at
		/// (11,5) with a delete of (10,1)-(12,1) moves to (10,1). This must run before the edits
		/// are sorted and applied.
		/// </summary>
		private void AdjustInsertPoints(DevExpress.SolriNex.StructuralParser.LanguageElementCollection edits)
		{
			if (edits == null)
				return;
			int count = edits.Count;
			for (int i = 0; i < count; i++)
			{
				DevExpress.SolriNex.StructuralParser.QueuedInsert insert = edits[i] as DevExpress.SolriNex.StructuralParser.QueuedInsert;
				if (insert != null)
				{
					DevExpress.SolriNex.StructuralParser.QueuedDelete queuedDelete = FindDelete(edits, insert.Range.Start);
					if (queuedDelete != null)
						insert.SetStart(queuedDelete.Range.Start);
				}
			}
		}

		/// <summary>
		/// Returns the first delete in list order whose range contains the point, or null.
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.QueuedDelete FindDelete(DevExpress.SolriNex.StructuralParser.LanguageElementCollection edits, DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			if (edits == null)
				return null;
			int count = edits.Count;
			for (int i = 0; i < count; i++)
			{
				DevExpress.SolriNex.StructuralParser.QueuedDelete queuedDelete = edits[i] as DevExpress.SolriNex.StructuralParser.QueuedDelete;
				if (queuedDelete != null)
				{
					if (queuedDelete.Range.Contains(point))
						return queuedDelete;
				}
			}
			return null;
		}
		private void ClearProtection(EditPoint[] points)
		{
			if (points == null || points.Length == 0)
				return;
			int count = points.Length;
			for (int i = 0; i < count; i++)
				points[i].UseStoring = false;
		}

		/// <summary>
		/// Turns on UseStoring only for points in the range that were not already storing, and
		/// returns just those. ClearProtection later resets exactly this set and leaves protection
		/// set by others in place.
		/// </summary>
		private EditPoint[] ProtectEditPointsInRange(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			ArrayList points = new ArrayList();
			EditPoint[] in_points = GetCurrentEditPoints(range);
			foreach (EditPoint point in in_points)
			{
				if (!point.UseStoring)
				{
					points.Add(point);
					point.UseStoring = true;
				}
			}
			return (EditPoint[])points.ToArray(typeof(EditPoint));
		}

		/// <summary>
		/// Picks the next cookie not in use, skipping any still present after a wrap-around. Since
		/// the point is held weakly, a collected EditPoint leaves a dead entry that the getters
		/// skip; only RemoveEditPoint removes the entry.
		/// </summary>
		internal int AddEditPoint(EditPoint point)
		{
			do
			{
				_LastEditPointCookie++;
				if (_LastEditPointCookie == int.MaxValue)
					_LastEditPointCookie = int.MinValue;
			} while (_EditPoints.ContainsKey(_LastEditPointCookie));
			_EditPoints.Add(_LastEditPointCookie, new System.WeakReference(point));
			return _LastEditPointCookie;
		}

		/// <summary>
		/// Each namespace is disposed and has its owned references cleaned up before the collection
		/// is emptied.
		/// </summary>
		internal void CleanUpNamespaces()
		{
			if (_Namespaces == null)
				return;
			foreach (DevExpress.SolriNex.StructuralParser.Namespace ns in _Namespaces)
			{
				ns.Dispose();
				ns.CleanUpOwnedReferences();
			}
			_Namespaces.Clear();
		}

		internal void LockViews()
		{
			LockViews(true);
		}

		/// <summary>
		/// With throwOnError false, view enumeration failures give an empty list and any exception
		/// from LockView is swallowed. UnlockViews below mirrors this and should be paired with it.
		/// </summary>
		internal void LockViews(bool throwOnError)
		{
			try
			{
				TextView[] views = GetTextViews(throwOnError);
				if (views != null)
				{
					for (int i = 0; i < views.Length; i++)
					{
						TextView view = views[i];
						if (view != null)
							view.LockView();
					}
				}
			}
			catch (Exception ex)
			{
				if (throwOnError)
					throw ex;
			}
		}

		/// <summary>
		/// Safe to call after disposal, when the table is already gone.
		/// </summary>
		internal void RemoveEditPoint(int cookie)
		{
			if (_EditPoints == null)
				return;
			_EditPoints.Remove(cookie);
		}

		internal void UnlockViews()
		{
			UnlockViews(true);
		}

		internal void UnlockViews(bool throwOnError)
		{
			try
			{
				TextView[] views = GetTextViews(throwOnError);
				if (views != null)
				{
					for (int i = 0; i < views.Length; i++)
					{
						TextView view = views[i];
						if (view != null)
							view.UnlockView();
					}
				}
			}
			catch (Exception ex)
			{
				if (throwOnError)
					throw ex;
			}
		}

		internal CollapsibleRegion[] GetCollapsibleRegionsVSIP(GetCollapsibleRegionFlags flags, DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			bool Collapsed = false;
			if ((flags & GetCollapsibleRegionFlags.CollapsedRegionsOnly) == GetCollapsibleRegionFlags.CollapsedRegionsOnly)
			{
				flags &= ~GetCollapsibleRegionFlags.CollapsedRegionsOnly;
				Collapsed = true;
			}
			IVsHiddenTextSession session;
			int hr = DevExpress.ZenmeRix.Interop.VisualStudioServices.VsHiddenTextManager.GetHiddenTextSession(this.VsTextBuffer, out session);
			if (HResult.Failed(hr))
				return new CollapsibleRegion[0];
			TextSpan[] spans = new TextSpan[1];
			spans[0].iStartLine = range.Start.Line - 1;
			spans[0].iStartIndex = range.Start.Offset - 1;
			spans[0].iEndLine = range.End.Line - 1;
			spans[0].iEndIndex = range.End.Offset - 1;
			IVsEnumHiddenRegions enumHiddenRegions;
			hr = session.EnumHiddenRegions((uint)flags, System.IntPtr.Zero, spans, out enumHiddenRegions);
			if (HResult.Failed(hr))
				return new CollapsibleRegion[0];

			uint count;
			hr = enumHiddenRegions.GetCount(out count);
			if (HResult.Failed(hr))
				return new CollapsibleRegion[0];

			int iCount = (int)count;
			IVsHiddenRegion[] regions = new IVsHiddenRegion[iCount];
			uint fetched;
			// Next may fetch fewer regions than counted; only the fetched entries are wrapped.
			hr = enumHiddenRegions.Next(count, regions, out fetched);
			if (HResult.Failed(hr))
				return new CollapsibleRegion[0];

			int Fetched = (int)fetched;
			List<CollapsibleRegion> CollapsibleRegions = new List<CollapsibleRegion>(Fetched);
			for (int i = 0; i < Fetched; i++)
				CollapsibleRegions.Add(new VSIPCollapsibleRegion(regions[i]));

			if (Collapsed)
				CollapsibleRegions = CollapsibleRegions.FindAll(region => region.Collapsed);

			return CollapsibleRegions.ToArray();
		}

		/// <summary>
		/// The guarded accessors here throw ObjectDisposedException once Dispose has nulled the
		/// underlying object. The casting ones return null when the buffer does not implement that
		/// interface.
		/// </summary>
		internal EnvDTE.TextDocument TextDocumentObject
		{
			get
			{
				if (_TextDocumentObject == null)
					throw (new ObjectDisposedException("TextDocumentObject"));
				return _TextDocumentObject;
			}
		}
		/// <summary>
		/// Unlike the accessors around it, this one does not throw after disposal; it just yields
		/// null.
		/// </summary>
		internal IVsCompoundViewChange VsCompoundViewChange
		{
			get { return _TextBufferObject as IVsCompoundViewChange; }
		}
		internal IVsTextBuffer VsTextBuffer
		{
			get
			{
				if (_TextBufferObject == null)
					throw (new ObjectDisposedException("VsTextBuffer"));
				return _TextBufferObject;
			}
		}
		internal IVsTextFind VsTextFind
		{
			get
			{
				if (_TextBufferObject == null)
					throw (new ObjectDisposedException("TextBufferObject"));
				return _TextBufferObject as IVsTextFind;
			}
		}
		internal IVsTextLines VsTextLines
		{
			get
			{
				if (_TextBufferObject == null)
					throw (new ObjectDisposedException("TextBufferObject"));
				return _TextBufferObject as IVsTextLines;
			}
		}
		internal IVsTextStream VsTextStream
		{
			get
			{
				if (_TextBufferObject == null)
					throw (new ObjectDisposedException("TextBufferObject"));
				return _TextBufferObject as IVsTextStream;
			}
		}
		/// <summary>
		/// Returns null rather than throwing when the buffer reports no undo manager.
		/// </summary>
		internal IOleUndoManager UndoManager
		{
			get
			{
				IOleUndoManager undo;
				int hr = VsTextBuffer.GetUndoManager(out undo);
				if (HResult.Failed(hr))
					return null;
				else
					return undo;
			}
		}
		/// <summary>
		/// Null when the ID lookup fails or the buffer has no language service (an empty GUID).
		/// </summary>
		internal IVsLanguageInfo LanguageService
		{
			get
			{
				Guid language;
				int hr = VsTextBuffer.GetLanguageServiceID(out language);
				if (HResult.Succeeded(hr))
				{
					if (language != Guid.Empty)
					{
						IVsLanguageInfo vsLanguageInfo = DevExpress.ZenmeRix.Interop.VisualStudioServices.QueryLanguageService(language);
						return vsLanguageInfo;
					}
				}
				return null;
			}
		}
		/// <summary>
		/// Guid.Empty on failure. HasLanguageService treats that value as having no language
		/// service.
		/// </summary>
		internal Guid LanguageServiceId
		{
			get
			{
				Guid result;
				int err = VsTextBuffer.GetLanguageServiceID(out result);
				if (HResult.Failed(err))
					return Guid.Empty;
				return result;
			}
		}
		internal bool HasLanguageService
		{
			get { return LanguageServiceId != Guid.Empty; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddNamespace(DevExpress.SolriNex.StructuralParser.Namespace aNamespace)
		{
			if (aNamespace == null)
				return;
			_Namespaces.Add(aNamespace);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ClearNamespaces()
		{
			_Namespaces.Clear();
		}

		/// <summary>
		/// A TextBuffer is equal to this document only if it is the very instance this document
		/// wraps; any other object uses the base comparison.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is DevExpress.ZenmeRix.TextBuffers.TextBuffer)
				return obj == _TextBuffer;
			else
				return base.Equals(obj);
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}

		/// <summary>
		/// The tab/column conversions use this document's TabSize; the line-number overloads read
		/// the line text first.
		/// </summary>
		public int TabColumnToOffset(int lineNumber, int column)
		{
			return SolriNex.StrUtil.TabColumnToOffset(GetLine(lineNumber), TabSize, column);
		}

		public int TabColumnToOffset(string lineText, int column)
		{
			return SolriNex.StrUtil.TabColumnToOffset(lineText, TabSize, column);
		}

		public int OffsetToTabColumn(int lineNumber, int offset)
		{
			return SolriNex.StrUtil.OffsetToTabColumn(GetLine(lineNumber), TabSize, offset);
		}

		public int OffsetToTabColumn(string lineText, int offset)
		{
			return SolriNex.StrUtil.OffsetToTabColumn(lineText, TabSize, offset);
		}

		/// <summary>
		/// Treats the converted column as one-based, turns it into a zero-based column, and returns
		/// the spaces needed to reach the next tab stop. For example, with TabSize 4 and the offset
		/// at column 6: 5 % 4 = 1, so 3 spaces, reaching column 9.
		/// </summary>
		private int GetNumSpacesForTabAt(int lineNumber, int offset)
		{
			int lastColumn = OffsetToTabColumn(lineNumber, offset) - 1;
			int adjust = (lastColumn % TabSize);
			int numSpaces = TabSize - adjust;
			return numSpaces;
		}

		public string GetSpacesForTabAt(int lineNumber, int offset)
		{
			int numSpaces = GetNumSpacesForTabAt(lineNumber, offset);
			return new string(' ', numSpaces);
		}

		/// <summary>
		/// Only the offset decides: offset 1 is the start of any line.
		/// </summary>
		public bool AtStartOfLine(int line, int offset)
		{
			return (offset == 1);
		}

		public bool AtStartOfLine(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return AtStartOfLine(point.Line, point.Offset);
		}

		public bool AtEndOfLine(int line, int offset)
		{
			// This compares the one-based offset with the line length, so only the
			// caret-after-last-character position or beyond counts as end of line.
			return offset > GetLine(line).Length;
		}

		public bool AtEndOfLine(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return AtEndOfLine(point.Line, point.Offset);
		}

		/// <summary>
		/// Inserts indented header lines above the element and footer lines at its block end, then
		/// restores or replaces the selection. The footer position is held in an EditPoint so it
		/// follows the lines added by the header. The method returns without editing when there is
		/// no active view.
		/// </summary>
		public void AddHeaderFooter(DevExpress.SolriNex.StructuralParser.LanguageElement element, string[] header, string[] footer, bool selectText)
		{
			if (element == null)
				return;

			int elementStop, elementBody, elementStart, elementEnd;
			element.GetFullBlockCoordinates(out elementStop, out elementBody, out elementEnd, out elementStart, DevExpress.SolriNex.StructuralParser.BlockElements.Default);
			int footerLine = elementStart;
			// The end coordinate pair comes from the element's block coordinates; a zero offset is
			// turned into column 1 for the tracking point.
			EditPoint end = SolriNex.EditPoints.New(this, elementEnd, elementStart == 0 ? 1 : elementStart, true);
			// Header and footer lines take the leading whitespace of the element's first line.
			string indent = SolriNex.Documents.GetLeadingWhiteSpace(elementStop);
			TextView view = SolriNex.TextViews.Active;
			if (view == null)
				return;
			// Anchor and active points are tracked through both insertions so the original
			// selection can be put back when selectText is false.
			EditPoint anchor = SolriNex.EditPoints.New(this, view.Selection.AnchorSourcePoint, true);
			EditPoint active = SolriNex.EditPoints.New(this, view.Selection.ActiveSourcePoint, true);
			// Header
			using (SharedStringBuilder sb = SolriNex.StrUtil.GetSharedStringBuilder())
			{
				for (int i = 0; i < header.Length; i++)
					sb.Append(indent + header[i] + "\r\n");
				// The header goes in at column 1 of the element's first line, so the element
				// shifts down by one line per header line.
				SetText(elementStop, 1, elementStop, 1, sb.ToString());
			}
			// Footer
			elementEnd = end.Line;
			elementStart = end.Offset;
			using (SharedStringBuilder sb = SolriNex.StrUtil.GetSharedStringBuilder())
			{
				// With a zero end offset, the footer is inserted at a line start, so each line
				// ends with CRLF. Otherwise it follows existing text, so each line starts with
				// CRLF.
				if (footerLine == 0)
				{
					for (int i = 0; i < footer.Length; i++)
						sb.Append(indent + footer[i] + "\r\n");
				}
				else
				{
					for (int i = 0; i < footer.Length; i++)
						sb.Append("\r\n" + indent + footer[i]);
				}
				SetText(elementEnd, elementStart, elementEnd, elementStart, sb.ToString());
			}
			// Select if requested
			if (selectText)
				view.Selection.Set(elementStop, elementBody, end.Line, end.Offset);
			else
				view.Selection.Set(anchor.ToSourcePoint(), active.ToSourcePoint());
		}

		public void ClearBookmarks()
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			_TextDocumentObject.ClearBookmarks();
		}

		public void CollectNamespaces(string namespaceName, DevExpress.SolriNex.StructuralParser.NamespaceCollection namespaceCollection)
		{
			_Namespaces.CollectNamespaces(namespaceName, namespaceCollection);
		}

		/// <summary>
		/// These overloads return DTE edit points. The line/offset one converts to zero-based
		/// coordinates and returns null on a failed HRESULT instead of throwing.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.EditPoint CreateEditPoint()
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.CreateEditPoint(null);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.EditPoint CreateEditPoint(int lineNumber, int offset)
		{
			int line = (lineNumber - 1);
			int col = (offset - 1);
			object ep;
			int err = VsTextLines.CreateEditPoint(line, col, out ep);
			if (HResult.Failed(err))
				return null;
			else
				return ep as EnvDTE.EditPoint;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.EditPoint CreateEditPoint(EnvDTE.TextPoint aTextPoint)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.CreateEditPoint(aTextPoint);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.EditPoint CreateEditPoint(DevExpress.SolriNex.StructuralParser.SourcePoint aSourcePoint)
		{
			return CreateEditPoint(aSourcePoint.Line, aSourcePoint.Offset);
		}
		/// <summary>
		/// Maps a visual column to an offset plus virtual spaces through GetOffsetAndVirtualSpace,
		/// and returns a tracked EditPoint at that offset; the virtual part is reported separately.
		/// </summary>
		public EditPoint CreateEditPoint(int line, int column, out int virtualSpaces)
		{
			return CreateEditPoint(line, column, "TextDocument", out virtualSpaces);
		}
		public EditPoint CreateEditPoint(int line, int column, string name, out int virtualSpaces)
		{
			int offset;
			GetOffsetAndVirtualSpace(line, column, out offset, out virtualSpaces);
			return SolriNex.EditPoints.New(this, line, offset, true, name);
		}
        public DevExpress.SolriNex.StructuralParser.IDisposableEditPoint CreateDisposableEditPoint(int lineNumber, int columnOffset)
        {
            return SolriNex.EditPoints.New(this, lineNumber, columnOffset);
        }
        public DevExpress.SolriNex.StructuralParser.IDisposableEditPoint CreateDisposableEditPoint(int lineNumber, int columnOffset, string name)
        {
            return SolriNex.EditPoints.New(this, lineNumber, columnOffset, name);
        }
		/// <summary>
		/// Reset on activation so FullParse may log an empty-FileNode error again.
		/// </summary>
		internal override void Activated()
		{
			_UnableToParseMessageLogged = false;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DoParse()
		{
			SolriNex.Language.ParseDocument(this);
		}
		/// <summary>
		/// Skips parsing while queued edits are being applied. In the WaitingForFullParse state, or
		/// when no parser exists for the document, it only clears the cache fields.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FullParse()
		{
			if (_ApplyingQueuedEdits)
				return;

			if(ParseState == DocumentParseState.WaitingForFullParse || Parser == null)
			{
				SourceModelCache.ClearFields();
				return;
			}

			SourceModelCache.OnAboutToParse();
			DevExpress.SolriNex.StructuralParser.LanguageElement parsedNode = SolriNex.Language.Parse(this, SourceModelCache.UsePostponedParsing);
			// A null parse result clears the cached FileNode; otherwise the cache's FileNode is
			// checked as it stands after the call.
			if (parsedNode == null)
				_SourceModelCache.FileNode = null;
			
			if (_UnableToParseMessageLogged)
				return;

			// Report errors
			if (_SourceModelCache.FileNode == null || _SourceModelCache.FileNode.NodeCount == 0)
			{
				Log.SendErrorWithStackTrace("Unable to parse document '{0}'. FileNode is empty.", Name);
				_UnableToParseMessageLogged = true;
			}
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange Format()
		{
			return Format(false);
		}
		/// <summary>
		/// Builds a whole-document range from the zero-based last line and character index; for
		/// example, (41,7) gives (1,1)-(42,8).
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange Format(bool keepSelection)
		{
			int lastLine;
			int lastCharIndex;
			_TextBufferObject.GetLastLineIndex(out lastLine, out lastCharIndex);
			return Format(new DevExpress.SolriNex.StructuralParser.SourceRange(1, 1, lastLine + 1, lastCharIndex + 1), keepSelection);
		}

        public DevExpress.SolriNex.StructuralParser.SourceRange Format(DevExpress.SolriNex.StructuralParser.SourceRange range)
        {
            return Format(range, false);
        }
        public DevExpress.SolriNex.StructuralParser.SourceRange Format(DevExpress.SolriNex.StructuralParser.SourceRange range, bool keepSelection)
		{
			return Format(range, keepSelection, false);
		}
        /// <summary>
        /// Hides the FormatResult: any result other than Success gives SourceRange.Empty.
        /// </summary>
        public DevExpress.SolriNex.StructuralParser.SourceRange Format(DevExpress.SolriNex.StructuralParser.SourceRange range, bool keepSelection, bool storeEditPoints)
		{
			DevExpress.SolriNex.StructuralParser.SourceRange rangeAfterFormat;
			FormatResult result = Format(range, keepSelection, storeEditPoints, out rangeAfterFormat);
			if(result == FormatResult.Success)
				return rangeAfterFormat;
			else
				return DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
		}

		/// <summary>
		/// This overload protects edit points by default (storeEditPoints true), unlike the range
		/// overloads above, which pass false.
		/// </summary>
		public FormatResult Format(DevExpress.SolriNex.StructuralParser.SourceRange range, bool keepSelection, out DevExpress.SolriNex.StructuralParser.SourceRange rangeAfterFormat)
		{
			return Format(range, keepSelection, true, out rangeAfterFormat);
		}
		/// <summary>
		/// The whole operation sits between Documents.BeginFormat and EndFormat, with EndFormat in
		/// finally. The formatter rewrites text, so start and end EditPoints track where the range
		/// ends up, and the selection is tracked the same way when it must be kept.
		/// </summary>
		public FormatResult Format(DevExpress.SolriNex.StructuralParser.SourceRange range, bool keepSelection, bool storeEditPoints, out DevExpress.SolriNex.StructuralParser.SourceRange rangeAfterFormat)
		{
			SolriNex.Documents.BeginFormat();
			try
			{
				rangeAfterFormat = range;
				DevExpress.SolriNex.StructuralParser.SourceRange logicalRange = range.LogicalRange;
				EditPoint startEdit = SolriNex.EditPoints.New(this, logicalRange.Start, "Format range start");
				EditPoint endEdit = SolriNex.EditPoints.New(this, logicalRange.End, "Format range end");
				EditPoint active = null;
				EditPoint anchor = null;
				if (keepSelection)
				{
					DevExpress.SolriNex.StructuralParser.SourcePoint point1;
					DevExpress.SolriNex.StructuralParser.SourcePoint point2;
					// GetSelection yields the active point first and the anchor second; SelectText
					// later gets them back in anchor-then-active order.
					GetSelection(out point1, out point2);
					active = SolriNex.EditPoints.New(this, point1, "Selection active point");
					anchor = SolriNex.EditPoints.New(this, point2, "Selection anchor point");
				}
				// Edit points inside the range are anchored during formatting so they keep their
				// logical positions; the same array is passed to RemoveAnchors afterwards.
				EditPoint[] anchoredPoints = AnchorPoints(logicalRange);
				EditPoint[] guardedPoints = null;
				// Protection applies only when requested and when CanRestoreEditPoints holds
				// (HTML/XML or breaking formatting). ClearProtection runs in finally, so points
				// are released even if formatting throws.
				if (storeEditPoints && CanRestoreEditPoints)
					guardedPoints = ProtectEditPointsInRange(new DevExpress.SolriNex.StructuralParser.SourceRange(startEdit.ToSourcePoint(), endEdit.ToSourcePoint()));
				FormatResult result;
				try
				{
					result = _TextBuffer.Format(logicalRange);
				}
				finally
				{
					ClearProtection(guardedPoints);
				}
				RemoveAnchors(anchoredPoints);
				// The result range is read from the tracking points, so it covers the text as it
				// stands after formatting.
				rangeAfterFormat = new DevExpress.SolriNex.StructuralParser.SourceRange(startEdit.ToSourcePoint(), endEdit.ToSourcePoint());
				if (keepSelection)
				{
					if (active != null && anchor != null)
						SelectText(anchor.ToSourcePoint(), active.ToSourcePoint());
					if (active != null)
						active.Dispose();
					if (anchor != null)
						anchor.Dispose();
				}
				if (startEdit != null)
					startEdit.Dispose();
				if (endEdit != null)
					endEdit.Dispose();
				return result;
			}
			finally
			{
				SolriNex.Documents.EndFormat();
			}
		}
		public void FormatLine(int line)
		{
			FormatLine(line, false);
		}
		public void FormatLine(int line, bool keepSelection)
		{
			Format(GetLineRange(line), keepSelection);
		}
		/// <summary>
		/// Formats the selection's logical range, or the caret's whole line when nothing is
		/// selected, keeping the selection. Returns Empty without an active view.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange FormatSelection()
		{
			TextView view = ActiveView;
			if (view == null)
				return DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			DevExpress.SolriNex.StructuralParser.SourceRange range;
			if(view.Selection.Exists)
				range = view.Selection.LogicalRange;
			else
			{
				int line = view.Caret.Line;
				range = new DevExpress.SolriNex.StructuralParser.SourceRange(line, 1, line, GetLineLength(line) + 1);
			}
			return Format(range, true);
		}

		internal EditPoint[] GetAllEditPoints()
		{
			return GetAllEditPoints(false);
		}
		/// <summary>
		/// Copies the weak references into an array first, then keeps only live targets. With
		/// sorted true, the result is ordered by EditPoint's own comparison.
		/// </summary>
		internal EditPoint[] GetAllEditPoints(bool sorted)
		{
			if (_EditPoints == null)
				return new EditPoint[0];
			int count = _EditPoints.Count;
			if (count == 0)
				return new EditPoint[0];
			WeakReference[] all_refs = new WeakReference[count];
			_EditPoints.Values.CopyTo(all_refs, 0);
			ArrayList all = new ArrayList(count);
			for (int i = 0; i < count; i++)
			{
				WeakReference reference = all_refs[i];
				if (reference.IsAlive && reference.Target != null)
					all.Add(all_refs[i].Target);
			}
			if (sorted)
				all.Sort();
			return (EditPoint[])all.ToArray(typeof(EditPoint));
		}

		internal EditPoint[] GetCurrentEditPoints(int line)
		{
			return GetCurrentEditPoints(line, false);
		}
		/// <summary>
		/// Matches on each point's current Line.
		/// </summary>
		internal EditPoint[] GetCurrentEditPoints(int line, bool sorted)
		{
			if (_EditPoints == null)
				return new EditPoint[0];
			int count = _EditPoints.Count;
			if (count == 0)
				return new EditPoint[0];
			ArrayList points = new ArrayList();
			foreach (WeakReference reference in _EditPoints.Values)
			{
				if (reference.IsAlive && reference.Target != null)
				{
					EditPoint point = (EditPoint)reference.Target;
					if (point.Line == line)
						points.Add(point);
				}
			}
			if (sorted)
				points.Sort();
			return (EditPoint[])points.ToArray(typeof(EditPoint));
		}
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetCurrentEditPoints(range, false);
		}
		/// <summary>
		/// Membership is tested on each point's ToRecentSourcePoint(), the same test
		/// GetRecentEditPoints uses for ranges.
		/// </summary>
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourceRange range, bool sorted)
		{
			if (_EditPoints == null)
				return new EditPoint[0];
			int count = _EditPoints.Count;
			if (count == 0)
				return new EditPoint[0];
			ArrayList matches = new ArrayList();
			foreach (WeakReference reference in _EditPoints.Values)
			{
				if (reference.IsAlive && reference.Target != null)
				{
					EditPoint point = (EditPoint)reference.Target;
					if (range.Contains(point.ToRecentSourcePoint()))
						matches.Add(point);
				}
			}
			if (sorted)
				matches.Sort();
			return (EditPoint[])matches.ToArray(typeof(EditPoint));
		}
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(start, end));
		}
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end, bool sorted)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(start, end), sorted);
		}
		internal EditPoint[] GetCurrentEditPoints(int startLine, int startOffset, int endLine, int endOffset)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset));
		}
		internal EditPoint[] GetCurrentEditPoints(int startLine, int startOffset, int endLine, int endOffset, bool sorted)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset), sorted);
		}
		/// <summary>
		/// A single point becomes a zero-width range, so only edit points exactly at it match.
		/// </summary>
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(point, point));
		}
		internal EditPoint[] GetCurrentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint point, bool sorted)
		{
			return GetCurrentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(point, point), sorted);
		}

		internal EditPoint[] GetRecentEditPoints(int line)
		{
			return GetRecentEditPoints(line, false);
		}
		/// <summary>
		/// Matches on RecentLine instead of Line.
		/// </summary>
		internal EditPoint[] GetRecentEditPoints(int line, bool sorted)
		{
			if (_EditPoints == null)
				return new EditPoint[0];
			int count = _EditPoints.Count;
			if (count == 0)
				return new EditPoint[0];
			ArrayList points = new ArrayList();
			foreach (WeakReference reference in _EditPoints.Values)
			{
				if (reference.IsAlive && reference.Target != null)
				{
					EditPoint point = (EditPoint)reference.Target;
					if (point.RecentLine == line)
						points.Add(point);
				}
			}
			if (sorted)
				points.Sort();
			return (EditPoint[])points.ToArray(typeof(EditPoint));
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetRecentEditPoints(range, false);
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourceRange range, bool sorted)
		{
			if (_EditPoints == null)
				return new EditPoint[0];
			int count = _EditPoints.Count;
			if (count == 0)
				return new EditPoint[0];
			ArrayList matches = new ArrayList();
			foreach (WeakReference reference in _EditPoints.Values)
			{
				if (reference.IsAlive && reference.Target != null)
				{
					EditPoint point = (EditPoint)reference.Target;
					if (range.Contains(point.ToRecentSourcePoint()))
						matches.Add(point);
				}
			}
			if (sorted)
				matches.Sort();
			return (EditPoint[])matches.ToArray(typeof(EditPoint));
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(start, end));
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end, bool sorted)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(start, end), sorted);
		}
		internal EditPoint[] GetRecentEditPoints(int startLine, int startOffset, int endLine, int endOffset)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset));
		}
		internal EditPoint[] GetRecentEditPoints(int startLine, int startOffset, int endLine, int endOffset, bool sorted)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset), sorted);
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(point, point));
		}
		internal EditPoint[] GetRecentEditPoints(DevExpress.SolriNex.StructuralParser.SourcePoint point, bool sorted)
		{
			return GetRecentEditPoints(new DevExpress.SolriNex.StructuralParser.SourceRange(point, point), sorted);
		}

		/// <summary>
		/// Returns exactly the points it anchored, sorted, so the caller can release the same set
		/// with RemoveAnchors.
		/// </summary>
		internal EditPoint[] AnchorPoints(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			EditPoint[] points = GetCurrentEditPoints(range, true);
			foreach (EditPoint point in points)
				point.AnchorPosition();
			return points;
		}
		internal void RemoveAnchors(EditPoint[] points)
		{
			if (points == null)
				return;
			foreach (EditPoint point in points)
				point.RemoveAnchor();
		}
		/// <summary>
		/// These two overloads anchor or release every live edit point in the document.
		/// </summary>
		internal void AnchorPoints()
		{
			EditPoint[] points = GetAllEditPoints(true);
			foreach (EditPoint point in points)
				point.AnchorPosition();
		}
		internal void RemoveAnchors()
		{
			EditPoint[] points = GetAllEditPoints(true);
			foreach (EditPoint point in points)
				point.RemoveAnchor();
		}

		/// <summary>
		/// The one-based line is passed zero-based; the line data is always released in finally. A
		/// failed call gives EolType.Unknown.
		/// </summary>
		public EolType GetEolType(int line)
		{
			IVsTextLines lines = VsTextLines;
			LINEDATA[] allData = new LINEDATA[1];
			int hr = lines.GetLineData(line - 1, allData, null);
			if (HResult.Failed(hr))
				return EolType.Unknown;
			try
			{
				return (EolType)allData[0].iEolType;
			}
			finally
			{
				lines.ReleaseLineData(allData);
			}
		}
		/// <summary>
		/// Any exception from GetLine is swallowed and treated as an empty line, so blank lines,
		/// whitespace-only lines and unreadable lines all give "". GetOffsetAndVirtualSpace relies
		/// on that.
		/// </summary>
		public string GetCodeOnLine(int line)
		{
			string lineText;
			try
			{
				lineText = GetLine(line);
				if (lineText == null)
					lineText = "";
			}
			catch
			{
				lineText = "";
			}
			return lineText.Trim();
		}
		public CollapsibleRegion[] GetCollapsibleRegions(GetCollapsibleRegionFlags flags, DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetCollapsibleRegions(flags, range, null);
		}
		/// <summary>
		/// A registered CollapsibleRegionsProvider takes precedence; without one, the hidden-text
		/// session is queried directly.
		/// </summary>
		public CollapsibleRegion[] GetCollapsibleRegions(GetCollapsibleRegionFlags flags, DevExpress.SolriNex.StructuralParser.SourceRange range, TextView textView)
		{
			ICollapsibleRegionsProvider iProvider = SolriNex.Documents.CollapsibleRegionsProvider;
			if (iProvider == null)
				return GetCollapsibleRegionsVSIP(flags, range);
			else
				return iProvider.GetCollapsibleRegions(this, textView, flags, range);
		}
		public CollapsibleRegion GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.RegionDirective region)
		{
			if (region == null)
				throw new ArgumentNullException("region");
			return GetCollapsibleRegion(region.Range);
		}
		public CollapsibleRegion GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetCollapsibleRegion(range, null);
		}
		public CollapsibleRegion GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.RegionDirective region, TextView textView)
		{
			if (region == null)
				throw new ArgumentNullException("region");
			return GetCollapsibleRegion(region.Range, textView);
		}
		/// <summary>
		/// Returns the first region matching the range exactly, or null.
		/// </summary>
		public CollapsibleRegion GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.SourceRange range, TextView textView)
		{
			CollapsibleRegion[] regions = GetCollapsibleRegions(GetCollapsibleRegionFlags.MatchesRange, range, textView);
			if (regions.Length == 0)
				return null;
			return regions[0];
		}
		/// <summary>
		/// Treats a missing element or a non-TextView view as hidden (true). Otherwise it is true
		/// only when some visible collapsed region intersecting the element fully contains the
		/// element's range.
		/// </summary>
		public bool InCollapsedRange(DevExpress.SolriNex.StructuralParser.LanguageElement languageElement, DevExpress.SolriNex.StructuralParser.IDXCoreTextView textView)
		{
			TextView tv = textView as TextView;
			if (languageElement == null || tv == null)
				return true;
			DevExpress.SolriNex.StructuralParser.SourceRange elementRange = languageElement.Range;
			CollapsibleRegion[] collapsibleRegions = GetCollapsibleRegions(GetCollapsibleRegionFlags.IntersectsRange | GetCollapsibleRegionFlags.VisibleOnly | GetCollapsibleRegionFlags.CollapsedRegionsOnly, elementRange, tv);
			if (collapsibleRegions == null || collapsibleRegions.Length == 0)
				return false;
			foreach (CollapsibleRegion region in collapsibleRegions)
			{
				if (region != null)
				{
					if (region.Range.Contains(elementRange))
						return true;
				}
			}
			return false;
		}
		/// <summary>
		/// The offset just past the last character; for example, "abc" gives 4.
		/// </summary>
		public int GetLastCharacterOffset(int line)
		{
			return GetLineLength(line) + 1;
		}
		[Obsolete("Use GetLastCharacterOffset instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int GetLastColumnOfLine(int lineNumber)
		{
			return GetLastCharacterOffset(lineNumber);
		}
		public string GetLine(int line)
		{
			return _TextBuffer.GetLine(line);
		}
		public int GetLineLength(int line)
		{
			return _TextBuffer.GetLineLength(line);
		}
		/// <summary>
		/// Empty for lines outside 1..LineCount; otherwise the full line, excluding the line break.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange GetLineRange(int line)
		{
			if (line < 1 || line > LineCount)
				return DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			return new DevExpress.SolriNex.StructuralParser.SourceRange(line, 1, line, GetLastCharacterOffset(line));
		}
		public DevExpress.SolriNex.StructuralParser.NamespaceCollection GetNamespaces(string namespaceName)
		{
			return _Namespaces.GetNamespaces(namespaceName);
		}
		/// <summary>
		/// Reading FileNode may start a parse. The deepest child at the position is returned, or
		/// the file node itself when the position is inside the file but in no child.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeAt(int line, int column)
		{
			DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
			if(fileNode == null)
				return null;
			DevExpress.SolriNex.StructuralParser.LanguageElement result = fileNode.GetChildAt(line, column);
			if(result == null && fileNode.Contains(line, column))
				result = fileNode;
			return result;
		}
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeAt(EditPoint editPoint)
		{
			if(editPoint == null)
				return null;
			return GetNodeAt(editPoint.Line, editPoint.Offset);
		}
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeAt(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint)
		{
			if(sourcePoint == DevExpress.SolriNex.StructuralParser.SourcePoint.Empty)
				return null;
			return GetNodeAt(sourcePoint.Line, sourcePoint.Offset);
		}
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeAt(EnvDTE.TextPoint textPoint)
		{
			if (textPoint == null)
				return null;
			return GetNodeAt(textPoint.Line, textPoint.LineCharOffset);
		}
		/// <summary>
		/// Looks for the child before the point inside topNode; failing that, topNode's previous
		/// sibling; failing that, walks up the parents asking each for its child before the point.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeBefore(DevExpress.SolriNex.StructuralParser.SourcePoint point, DevExpress.SolriNex.StructuralParser.LanguageElement topNode)
		{
			if(topNode == null)
			{
				topNode = GetNodeAt(point);
				if(topNode == null)
					return null;
			}
			DevExpress.SolriNex.StructuralParser.LanguageElement nodeBefore = topNode.GetChildBefore(point.Line, point.Offset);
			if(nodeBefore == null)
			{
				nodeBefore = topNode.PreviousSibling;
				DevExpress.SolriNex.StructuralParser.LanguageElement parent = topNode.Parent;
				while(nodeBefore == null && parent != null)
				{
					nodeBefore = parent.GetChildBefore(point.Line, point.Offset);
					parent = parent.Parent;
				}
			}
			return nodeBefore;
		}
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNodeBefore(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return GetNodeBefore(point, null);
		}
		/// <summary>
		/// Walks up until a node starts strictly before range.Top and ends strictly after
		/// range.Bottom. For example, a range exactly covering a method rejects the method, since
		/// its start equals the top, and returns the enclosing node.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.LanguageElement GetNonBorderingParent(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			DevExpress.SolriNex.StructuralParser.LanguageElement tn = GetNodeAt(range.Top);
			while (tn != null && (tn.Range.Start >= range.Top || tn.Range.End <= range.Bottom))
				tn = tn.Parent;
			return tn;
		}
		[Obsolete("Use GetOffset instead if you do not need virtual space added to the end of this result.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int GetOffsetFromColumn(int line, int column)
		{
			return GetOffset(line, column, true);
		}
		public int GetOffset(int line, int column)
		{
			return GetOffset(line, column, false);
		}
		/// <summary>
		/// Walks the characters, expanding tabs, until the visual column is reached, and returns
		/// the offset of the character at that column. With TabSize 4, line "\tx" and column 5, the
		/// tab covers 4 columns and 'x' the fifth, giving 2. An empty line gives 1. On "ab", column
		/// 6 gives 2, or 6 when virtual spaces are counted.
		/// </summary>
		int GetOffset(int line, int column, bool includeVirtualSpaces)
		{
			int lineLength;
			VsTextBuffer.GetLengthOfLine(line - 1, out lineLength);
			int virtualSpaces = 0;
			string tempLine = GetLine(line);
			int charCount = 0;
			int virtualCount = 0;
			while ((virtualCount < column) && (charCount < lineLength))
			{
				if (tempLine[charCount] == '\t')
					virtualCount += GetNumSpacesForTabAt(line, charCount + 1);
				else
					virtualCount++;
				charCount++;
			}
			if (charCount == 0)
			{
				charCount = 1;
				virtualCount = 1;
			}
			if (includeVirtualSpaces && column > virtualCount)
				virtualSpaces = column - virtualCount;
			return charCount + virtualSpaces;
		}
		/// <summary>
		/// On a blank or whitespace-only line (outside a text expansion), offset is 1 and all of
		/// column - 1 is virtual. Otherwise the column is used as the offset, clamped to line
		/// length + 1, and the rest becomes virtual; for example, "abc" with column 7 gives offset
		/// 4 and 3 virtual spaces. Tabs are not expanded here.
		/// </summary>
		public void GetOffsetAndVirtualSpace(int line, int column, out int offset, out int virtualSpaces)
		{
			virtualSpaces = 0;
			string text = GetCodeOnLine(line);
			int length = GetLineLength(line) + 1;
			if (!SolriNex.TextExpansions.IsExpanding && text.Length == 0)
			{
				virtualSpaces = column - 1;
				offset = 1;
			}
			else
			{
				if (length < column)
					virtualSpaces = column - length;
				offset = Math.Min(column, length);
			}
		}

		/// <summary>
		/// Converts to a one-based stream position.
		/// </summary>
		public int GetPositionOfLineOffset(int line, int offset)
		{
			int position;
			VsTextBuffer.GetPositionOfLineIndex(line - 1, offset - 1, out position);
			return position + 1;
		}

		public int GetPositionOfLineOffset(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return GetPositionOfLineOffset(point.Line, point.Offset);
		}

		/// <summary>
		/// Uses the DTE project's FullName, falls back to ProjectFileName, and looks that name up
		/// in the active solution.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.ProjectElement GetProjectElement()
		{
			string projectName = null;
			Project fileProject = Project;
			if (fileProject != null)
				projectName = fileProject.FullName;
			if (projectName == null)
				projectName = ProjectFileName;
			return SolriNex.Source.ActiveSolution.GetProjectByFullName(projectName);
		}

		public EnvDTE.Project GetProject()
		{
			EnvDTE.ProjectItem projItem = DocumentObject.ProjectItem;
			if (projItem == null)
				return null;
			return projItem.ContainingProject;
		}

		public EnvDTE.ProjectItem GetProjectItem()
		{
			return DocumentObject.ProjectItem;
		}

		/// <summary>
		/// Only a SourceFile root carries a region tree; any other root, or a missing tree, gives
		/// null.
		/// </summary>
		internal DevExpress.SolriNex.StructuralParser.LanguageElement GetRegionChildNodeAt(int line, int column)
		{
			DevExpress.SolriNex.StructuralParser.LanguageElement documentRootNode = FileNode;
			if (!(documentRootNode is DevExpress.SolriNex.StructuralParser.SourceFile))
				return null;
			DevExpress.SolriNex.StructuralParser.SourceFile sourceFile = (DevExpress.SolriNex.StructuralParser.SourceFile)documentRootNode;
			if (sourceFile.RegionRootNode == null)
				return null;
			return sourceFile.RegionRootNode.GetChildAt(line, column);
		}

		public DevExpress.SolriNex.StructuralParser.RegionDirective GetRegionAt(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint)
		{
			return GetRegionAt(sourcePoint.Line, sourcePoint.Offset);
		}

		/// <summary>
		/// Climbs out of comments. A region is returned only if it has a parent, so the parentless
		/// region root node is never returned.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.RegionDirective GetRegionAt(int line, int column)
		{
			DevExpress.SolriNex.StructuralParser.LanguageElement regionChildNodeAt = GetRegionChildNodeAt(line, column);
			while (regionChildNodeAt != null && regionChildNodeAt is DevExpress.SolriNex.StructuralParser.Comment)
				regionChildNodeAt = regionChildNodeAt.Parent;
			if (regionChildNodeAt is DevExpress.SolriNex.StructuralParser.RegionDirective && regionChildNodeAt.Parent != null)
				return (DevExpress.SolriNex.StructuralParser.RegionDirective)regionChildNodeAt;
			return null;
		}

		/// <summary>
		/// Reads the globally active view, not necessarily one of this document's views. With no
		/// view, all four values are zero and the result is false. The coordinates are filled from
		/// the logical range even when no selection exists.
		/// </summary>
		public bool GetSelectionBounds(out int startLine, out int startOffset, out int endLine, out int endOffset)
		{
			TextView view = SolriNex.TextViews.Active;
			if (view == null)
			{
				startLine = 0;
				startOffset = 0;
				endLine = 0;
				endOffset = 0;
				return false;
			}
			DevExpress.SolriNex.StructuralParser.SourceRange range = view.Selection.LogicalRange;
			startLine = range.Start.Line;
			startOffset = range.Start.Offset;
			endLine = range.End.Line;
			endOffset = range.End.Offset;
			return view.Selection.Exists;
		}

		public bool GetSelectionBounds(out DevExpress.SolriNex.StructuralParser.SourcePoint startPoint, out DevExpress.SolriNex.StructuralParser.SourcePoint endPoint)
		{
			int startLine, startOffset, endLine, endOffset;
			bool exists = GetSelectionBounds(out startLine, out startOffset, out endLine, out endOffset);
			startPoint = new DevExpress.SolriNex.StructuralParser.SourcePoint(startLine, startOffset);
			endPoint = new DevExpress.SolriNex.StructuralParser.SourcePoint(endLine, endOffset);
			return exists;
		}

		public bool GetSelectionBounds(out DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			int startLine, startOffset, endLine, endOffset;
			bool exists = GetSelectionBounds(out startLine, out startOffset, out endLine, out endOffset);
			range = new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset);
			return exists;
		}

		/// <summary>
		/// The out parameters come in active-then-anchor order, while Selection.Get fills the
		/// anchor first; the mapping here keeps them straight.
		/// </summary>
		public bool GetSelection(out int activeLine, out int activeColumn, out int anchorLine, out int anchorColumn)
		{
			TextView view = SolriNex.TextViews.Active;
			if (view == null)
			{
				activeLine = 0;
				activeColumn = 0;
				anchorLine = 0;
				anchorColumn = 0;
				return false;
			}
			view.Selection.Get(out anchorLine, out anchorColumn, out activeLine, out activeColumn);
			return view.Selection.Exists;
		}

		public bool GetSelection(out DevExpress.SolriNex.StructuralParser.SourcePoint activePoint, out DevExpress.SolriNex.StructuralParser.SourcePoint anchorPoint)
		{
			TextView view = SolriNex.TextViews.Active;
			if (view == null)
			{
				activePoint = DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
				anchorPoint = DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
				return false;
			}
			view.Selection.Get(out anchorPoint, out activePoint);
			return view.Selection.Exists;
		}

		/// <summary>
		/// Despite its name, this overload returns the logical (start &lt;= end) bounds, like
		/// GetSelectionBounds, not the active and anchor points.
		/// </summary>
		public bool GetSelection(out DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			int startLine, startOffset, endLine, endOffset;
			bool exists = GetSelectionBounds(out startLine, out startOffset, out endLine, out endOffset);
			range = new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset);
			return exists;
		}

		/// <summary>
		/// Reads the text by file name through the parser's document services, not from this
		/// buffer. Returns null when no such services are registered.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.ISourceReader GetSourceReader()
		{
			if (!DevExpress.SolriNex.StructuralParser.ParserServices.HasDocumentServices)
				return null;
			DevExpress.SolriNex.StructuralParser.IDocumentServices documentServices = DevExpress.SolriNex.StructuralParser.ParserServices.DocumentServices;
			string text = documentServices.GetText(this.FullName, true); // The document may not be open!
			return new DevExpress.SolriNex.StructuralParser.SourceStringReader(text);
		}

		/// <summary>
		/// The reader starts at range.Top, so the positions it reports stay in document
		/// coordinates.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.ISourceReader GetSourceReader(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			if (_TextBufferObject == null)
				throw (new ObjectDisposedException("TextBufferObject"));
			DevExpress.SolriNex.StructuralParser.SourcePoint start = range.Top;
			return new DevExpress.SolriNex.StructuralParser.SourceStringReader(GetText(range), start.Line, start.Offset);
		}

		/// <summary>
		/// Splits the line at the offset and takes the last character on the left and the first on
		/// the right; an empty side yields '\0'.
		/// </summary>
		public void GetSurroundingCharacters(int line, int offset, out char leftChar, out char rightChar)
		{
			string leftText;
			string rightText;
			GetSurroundingText(line, offset, out leftText, out rightText);
			if (leftText != String.Empty)
				leftChar = leftText[leftText.Length - 1];
			else
				leftChar = '\0';
			if (rightText != String.Empty)
				rightChar = rightText[0];
			else
				rightChar = '\0';
		}

		public void GetSurroundingCharacters(DevExpress.SolriNex.StructuralParser.SourcePoint point, out char leftChar, out char rightChar)
		{
			GetSurroundingCharacters(point.Line, point.Offset, out leftChar, out rightChar);
		}

		public void GetSurroundingText(int line, int offset, out string leftText, out string rightText)
		{
			string text = GetLine(line);
			SolriNex.StrUtil.SplitCodeLine(text, offset, out leftText, out rightText);
		}

		public void GetSurroundingText(DevExpress.SolriNex.StructuralParser.SourcePoint point, out string leftText, out string rightText)
		{
			GetSurroundingText(point.Line, point.Offset, out leftText, out rightText);
		}

		/// <summary>
		/// Strings comes from FileNode, so this may parse. Returns the first TextString containing
		/// the position, or null.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.TextString GetStringAt(int line, int offset)
		{
			if ((Strings == null) || (Strings.Count == 0))
				return null;
			foreach (DevExpress.SolriNex.StructuralParser.LanguageElement obj in Strings)
			{
				if (obj != null && obj.Contains(line, offset) && obj is DevExpress.SolriNex.StructuralParser.TextString)
					return (DevExpress.SolriNex.StructuralParser.TextString)obj;
			}
			return null;
		}

		public TextView[] GetTextViews()
		{
			return GetTextViews(true);
		}

		#region GetTextViews Helper Methods
		/// <summary>
		/// Returns true when the caller should give up and return an empty result. With
		/// throwOnError, a failure code makes Marshal.ThrowExceptionForHR throw instead.
		/// </summary>
		private bool OperationFailed(int hRetVal, bool throwOnError)
		{
			if (HResult.Succeeded(hRetVal))
				return false;

			if (throwOnError)
			{
				Marshal.ThrowExceptionForHR(hRetVal);
				return false;
			}

			return true;
		}

		/// <summary>
		/// Besides checking for null, this drops the whole cache as soon as any cached view is
		/// null, disposed or being disposed.
		/// </summary>
		private bool StoredViewsAreValid()
		{
			if (_StoredViews == null) return false;
			for (int i = 0, count = _StoredViews.Length; i < count; ++i)
			{
				var view = _StoredViews[i];
				if (view == null || view.IsDisposed || view.IsDisposing)
				{
					_StoredViews = null;
					return false;
				}
			}
			return true;
		}
		#endregion // GetTextViews Helper Methods

		/// <summary>
		/// Every caller gets the same cached array instance until it is invalidated. Entries can be
		/// null when FindTextView has no wrapper for a native view.
		/// </summary>
		public TextView[] GetTextViews(bool throwOnError)
		{
			if (_TextBufferObject == null)
			{
				if (throwOnError)
					throw new ObjectDisposedException("TextBufferObject");
				else
					return new TextView[0];
			}

			// As long as views don't get created or destroyed, our private cache remains valid.
			if (StoredViewsAreValid())
				return _StoredViews;

			IVsEnumTextViews views;
			int hr = DevExpress.ZenmeRix.Interop.VisualStudioServices.VsTextManager.EnumViews(_TextBufferObject, out views);
			if (OperationFailed(hr, throwOnError))
				return new TextView[0];

			uint count = 0;
			hr = views.GetCount(ref count);
			if (OperationFailed(hr, throwOnError))
				return new TextView[0];

			IVsTextView[] allViews = new IVsTextView[count];
			uint fetched = 0;
			hr = views.Next(count, allViews, ref fetched);
			if (OperationFailed(hr, throwOnError))
				return new TextView[0];

			// Next may return fewer views than counted; only the fetched ones are mapped.
			TextView[] result = new TextView[fetched];
			for (int i = 0; i < fetched; i++)
				result[i] = SolriNex.TextViews.FindTextView(allViews[i]);

			// Stash it away for reuse until a view is created or destroyed.
			_StoredViews = result;

			return result;
		}

        /// <summary>
        /// Only views implementing IGdiTextView are invalidated; enumeration failures are silent
        /// because throwOnError is false.
        /// </summary>
        public void GdiInvalidateViews(EnvDTE.TextPoint textPoint, int width, int height)
        {
            TextView[] views = GetTextViews(false);
            if (views != null)
            {
                for (int i = 0; i < views.Length; i++)
                {
                    IGdiTextView textView = views[i] as IGdiTextView;
                    if (textView != null)
                        textView.Invalidate(textPoint, width, height);
                }
            }
        }

        public void GdiInvalidateViews(int line, int columnOffset, int width, int height)
		{
			TextView[] views = GetTextViews(false);
			if (views != null)
			{
				for (int i = 0; i < views.Length; i++)
				{
                    IGdiTextView textView = views[i] as IGdiTextView;
					if (textView != null)
                        textView.Invalidate(line, columnOffset, width, height);
				}
			}
		}

		public bool InsideVirtualSpace(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return InsideVirtualSpace(point.Line, point.Offset);
		}
		/// <summary>
		/// Virtual space begins strictly after the end-of-line position; for example, on "abc",
		/// offset 4 is the line end and 5 is virtual. Out-of-range lines and offsets below 1 throw
		/// ArgumentOutOfRangeException.
		/// </summary>
		public bool InsideVirtualSpace(int line, int offset)
		{
			if (line < 1 || line > LineCount)
				throw new ArgumentOutOfRangeException("line", line, String.Format("Argument cannot be less than one or greater than TextDocument.LineCount ({0}).", LineCount));
			if (offset < 1)
				throw new ArgumentOutOfRangeException("offset", offset, "Argument cannot be less than 1.");
			return offset > (GetLineLength(line) + 1);
		}

		/// <summary>
		/// Locks the native buffer; each call should be paired with Unlock.
		/// </summary>
		public void Lock()
		{
			VsTextBuffer.LockBuffer();
		}

		public bool MarkText(string aPattern)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.MarkText(aPattern, 0);
		}

		public bool MarkText(string aPattern, vsFindOptions aFlags)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.MarkText(aPattern, (int)aFlags);
		}

        /// <summary>
        /// The caret is hidden during painting and shown again in finally, even if a handler
        /// throws. Null views are skipped with a warning, and the clip region is widened before
        /// each handler runs. GetTextViews() throws after disposal.
        /// </summary>
        public void GdiPaintOnViews(EditorPaintEventHandler handler)
        {
            if (handler == null)
                throw (new System.ArgumentNullException("handler"));
            TextView[] views = this.GetTextViews();
            DevExpress.SolriNex.Win32.NativeMethods.HideCaret();
            try
            {
                for (int i = 0; i < views.Length; i++)
                {
                    TextView view = views[i];
                    if (view == null)
                    {
                        Log.SendWarning("TextDocument.PaintOnViews: could not paint on a view because it is still initializing.");
                        continue;
                    }
                    EditorPaintEventArgs ea = new EditorPaintEventArgs(view);
                    IGdiTextView gdiTextView = view as IGdiTextView;
                    if (gdiTextView != null)
                    {
                        gdiTextView.SetFullClipRegion();
                        handler(ea);
                    }
                }
            }
            finally
            {
                DevExpress.SolriNex.Win32.NativeMethods.ShowCaret();
            }
        }

		/// <summary>
		/// Does nothing while an analysis is in progress; the lock covers only the counter check.
		/// Parses fully when the cache needs it or has no file node; otherwise only ASPX files and
		/// XAML re-parse, and only when the text changed.
		/// </summary>
		public void ParseIfNeeded()
		{
			lock (_AnalysisSync)
			{
				if (_AnalysisCounter > 0)
					return;
			}

			if ((SourceModelCache.NeedToParse)
				|| (SourceModelCache.FileNode == null))
				FullParse();
			else
			{
				DevExpress.SolriNex.StructuralParser.SourceFile sourceFile = FileNodeWithoutParse as DevExpress.SolriNex.StructuralParser.SourceFile;
				if ((sourceFile != null && DevExpress.SolriNex.StructuralParser.SourceModelUtils.IsAspxFile(sourceFile)) || SolriNex.Language.IsXAML)
					ParseIfTextChanged();
			}
		}
		public void ParseIfTextChanged()
		{
  if (SourceModelCache.TextChanged)
				DoParse();
		}

		/// <summary>
		/// NamespaceReferences may parse; the result is false when the file node keeps no using
		/// list.
		/// </summary>
		public bool ReferenceDeclared(string reference)
		{
			SortedList namespaceReferences = NamespaceReferences;
			if (namespaceReferences == null)
				return false;
			else
				return namespaceReferences.Contains(reference);
		}

		/// <summary>
		/// Uses the throwing GetTextViews(), so it fails after disposal.
		/// </summary>
		public void RefreshViews()
		{
			Log.SendMsg("Refreshing views for {0}", System.IO.Path.GetFileName(FullName));
			var textViews = GetTextViews();
			foreach (var v in textViews)
				if (v != null)
					v.Invalidate();
		}

		/// <summary>
		/// The Replace* and MarkText overloads pass their flags to the DTE document as an int; 0
		/// means no options.
		/// </summary>
		public bool ReplacePattern(string pattern, string replaceText)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			EnvDTE.TextRanges tags = null;
			return _TextDocumentObject.ReplacePattern(pattern, replaceText, 0, ref tags);
		}

		public bool ReplacePattern(string pattern, string replaceText, vsFindOptions flags)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			EnvDTE.TextRanges tags = null;
			return _TextDocumentObject.ReplacePattern(pattern, replaceText, (int)flags, ref tags);
		}

		public bool ReplacePattern(string pattern, string replaceText, vsFindOptions flags, ref EnvDTE.TextRanges tags)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));

			return _TextDocumentObject.ReplacePattern(pattern, replaceText, (int)flags, ref tags);
		}

		public bool ReplaceText(string findText, string replaceText)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.ReplaceText(findText, replaceText, 0);
		}

		public bool ReplaceText(string findText, string replaceText, vsFindOptions flags)
		{
			if (_TextDocumentObject == null)
				throw (new ObjectDisposedException("TextDocumentObject"));
			return _TextDocumentObject.ReplaceText(findText, replaceText, (int)flags);
		}

		/// <summary>
		/// Deletes the logical selection range, then inserts at its start. keepSelection then
		/// selects the inserted range. Nothing happens without an active view.
		/// </summary>
		public void ReplaceSelection(string text, bool keepSelection)
		{
			TextViewSelection selection = ActiveViewSelection;
			if (selection == null)
				return;
			DevExpress.SolriNex.StructuralParser.SourceRange range = selection.Range.LogicalRange;
			DeleteText(range);
			DevExpress.SolriNex.StructuralParser.SourceRange newRange = InsertText(range.Start, text);
			if (keepSelection)
				selection.Set(newRange);
		}

		/// <summary>
		/// The anchor comes first and the active point second; the other overloads follow this
		/// order.
		/// </summary>
		public void SelectText(int startLine, int startOffset, int endLine, int endOffset)
		{
			TextViewSelection selection = ActiveViewSelection;
			if (selection == null)
				return;
			selection.Set(startLine, startOffset, endLine, endOffset);
		}

		public void SelectText(DevExpress.SolriNex.StructuralParser.SourcePoint anchor, DevExpress.SolriNex.StructuralParser.SourcePoint active)
		{
			SelectText(anchor.Line, anchor.Offset, active.Line, active.Offset);
		}

		public void SelectText(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			SelectText(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset);
		}

		public void Unlock()
		{
			VsTextBuffer.UnlockBuffer();
		}

		/// <summary>
		/// After the base update, the project is synchronised with the parsed SourceFile, but only
		/// when the cache already holds a file node.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void SetProjectElement(DevExpress.SolriNex.StructuralParser.ProjectElement project)
		{
			base.SetProjectElement(project);
			if (_SourceModelCache == null || _SourceModelCache.FileNode == null)
				return;
			if (project != null)
				project.SynchronizeDiskFile(FullName, _SourceModelCache.FileNode as DevExpress.SolriNex.StructuralParser.SourceFile);
		}

		/// <summary>
		/// If everything left of the start is whitespace, the start moves to column 1. Otherwise it
		/// moves back over the whitespace just before it; for example, with "x = 1;   " before the
		/// start at offset 10, it moves to 7.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange IncludeLeadingWhiteSpace(DevExpress.SolriNex.StructuralParser.SourceRange sourceRange)
		{
			DevExpress.SolriNex.StructuralParser.SourcePoint sourceStart = sourceRange.Start;
			DevExpress.SolriNex.StructuralParser.SourcePoint sourceEnd = sourceRange.End;
			string leftText;
			string rightText;
			GetSurroundingText(sourceStart, out leftText, out rightText);
			if (leftText.Trim() == String.Empty)
				sourceStart = new DevExpress.SolriNex.StructuralParser.SourcePoint(sourceStart.Line, 1);
			else
			{
				int wsCount = SolriNex.StrUtil.GetClosingWhiteSpaceCharCount(leftText);
				sourceStart = new DevExpress.SolriNex.StructuralParser.SourcePoint(sourceStart.Line, sourceStart.Offset - wsCount);
			}
			return new DevExpress.SolriNex.StructuralParser.SourceRange(sourceStart, sourceEnd);
		}

		/// <summary>
		/// If the rest of the line after the end is blank, the end moves to the start of the next
		/// line, taking the line break, or to the end of the last line. Otherwise it moves forward
		/// over leading whitespace only.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange IncludeTrailingWhiteSpace(DevExpress.SolriNex.StructuralParser.SourceRange sourceRange)
		{
			DevExpress.SolriNex.StructuralParser.SourcePoint sourceStart = sourceRange.Start;
			DevExpress.SolriNex.StructuralParser.SourcePoint sourceEnd = sourceRange.End;
			string leftText;
			string rightText;
			GetSurroundingText(sourceEnd, out leftText, out rightText);
			if (rightText.Trim() == string.Empty)
			{
				int line = sourceEnd.Line + 1;
				int offset = 1;
				if (line > LineCount)
				{
					line = LineCount;
					offset = GetLineLength(line) + 1;
				}
				sourceEnd = new DevExpress.SolriNex.StructuralParser.SourcePoint(line, offset);
			}
			else
			{
				int wsCount = SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(rightText);
				sourceEnd = new DevExpress.SolriNex.StructuralParser.SourcePoint(sourceEnd.Line, sourceEnd.Offset + wsCount);
			}
			return new DevExpress.SolriNex.StructuralParser.SourceRange(sourceStart, sourceEnd);
		}

		/// <summary>
		/// Extends the leading side first, then the trailing side of the widened range.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange IncludeWhitespace(DevExpress.SolriNex.StructuralParser.SourceRange sourceRange)
		{
			DevExpress.SolriNex.StructuralParser.SourceRange tempRange = IncludeLeadingWhiteSpace(sourceRange);
			return IncludeTrailingWhiteSpace(tempRange);
		}

		/// <summary>
		/// Both helpers reach blank lines only through GetEmptyLinePoint, so a range is widened
		/// only when the text beside its edge is blank.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange IncludePrecedingEmptyLines(DevExpress.SolriNex.StructuralParser.SourceRange sourceRange)
		{
			DevExpress.SolriNex.StructuralParser.SourcePoint start = GetStartEmptyLinePoint(sourceRange.Start);
			return new DevExpress.SolriNex.StructuralParser.SourceRange(start, sourceRange.End);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange IncludeTrailingEmptyLines(DevExpress.SolriNex.StructuralParser.SourceRange sourceRange)
		{
			DevExpress.SolriNex.StructuralParser.SourcePoint end = GetEndEmptyLinePoint(sourceRange.End);
			return new DevExpress.SolriNex.StructuralParser.SourceRange(sourceRange.Start, end);
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint GetStartEmptyLinePoint(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint)
		{
			return GetEmptyLinePoint(sourcePoint, EmptyLine.Start);
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint GetEndEmptyLinePoint(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint)
		{
			return GetEmptyLinePoint(sourcePoint, EmptyLine.End);
		}

		public void EmbedLineFragmentSelection(string left, string right, string description, bool format)
		{
			EmbedLineFragmentSelection(left, right, description, format, true);
		}
		/// <summary>
		/// Wraps the selected text in left and right and hands the result to the overload below;
		/// nothing happens without an active view or a selection.
		/// </summary>
		public void EmbedLineFragmentSelection(string left, string right, string description, bool format, bool setCursorAfter)
		{
			TextView view = ActiveView;
			if (view == null)
				return;
			if (!view.Selection.Exists)
				return;
			EmbedLineFragmentSelection(left + view.Selection.Text + right, description, format, setCursorAfter);
		}

		public void EmbedLineFragmentSelection(string text, string description, bool format)
		{
			EmbedLineFragmentSelection(text, description, format, true);
		}
		/// <summary>
		/// Replaces the selection inside one compound action, saving the selection. The formatted
		/// Cursor command is put after or before the text, and text expansion then places the caret
		/// where that command sits.
		/// </summary>
		public void EmbedLineFragmentSelection(string text, string description, bool format, bool setCursorAfter)
		{
			TextView view = ActiveView;
			if (view == null)
				return;
			if (!view.Selection.Exists)
				return;
			DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer = this as DevExpress.ZenmeRix.TextBuffers.ITextBuffer;
			if (buffer == null)
				return;
			using (buffer.NewCompoundAction(description, true))
			{
				string cursor = SolriNex.TextCommands.Format(STR_CursorCommand);
				string replace;
				if (setCursorAfter)
					replace = text + cursor;
				else
					replace = cursor + text;
				view.Selection.Delete();
				SolriNex.TextExpansions.Insert(replace, format);
			}
		}

		/// <summary>
		/// Embeds with no left/right text, extending the selection to whole lines and changing
		/// empty lines too.
		/// </summary>
		public void EmbedWholeLineSelection(string[] top, string[] bottom, string description, bool format, bool indent, PostEmbeddingCaretPosition caret, PostEmbeddingSelectionAdjustment adjustment)
		{
			string left = string.Empty;
			string right = string.Empty;
			int leadingColumn = 0;
			int trailingColumn = 0;
			bool modifyEmptyLines = true;
			EmbedWholeLineSelection(top, bottom, left, right, leadingColumn, trailingColumn, modifyEmptyLines, description, format, indent, caret, adjustment);
		}

		public void EmbedWholeLineSelection(string[] top, string[] bottom, string left, string right, int leadingColumn, int trailingColumn, bool modifyEmptyLines, string description, bool format, bool indent, PostEmbeddingCaretPosition caret, PostEmbeddingSelectionAdjustment adjustment)
		{
			bool extendToWholeLines = true;
			bool skipFirstLast = false;
			EmbedWholeLineSelection(top, bottom, left, right, leadingColumn, trailingColumn, modifyEmptyLines, skipFirstLast, description, format, indent, extendToWholeLines, caret, adjustment);
		}

		/// <summary>
		/// Wraps the selection with top and bottom lines and optional left/right text, as one undo
		/// unit. Tracking points keep the selection's ends through the inserts, and expansion text
		/// commands can choose the final caret or selection. Otherwise the caret and adjustment
		/// options decide. Indenting and formatting run last.
		/// </summary>
		public void EmbedWholeLineSelection(string[] top, string[] bottom, string left, string right, int leadingColumn, int trailingColumn, bool modifyEmptyLines, bool skipFirstLast, string description, bool format, bool indent, bool extendToWholeLines, PostEmbeddingCaretPosition caret, PostEmbeddingSelectionAdjustment adjustment)
		{
			TextView view = ActiveView;
			if (view == null)
				return;
			TextViewSelection selection = view.Selection;
			if (!selection.Exists)
				return;
			DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer = this as DevExpress.ZenmeRix.TextBuffers.ITextBuffer;
			if (buffer == null)
				return;
			#region Set up the variables
			bool embedHasCaret = false;
			bool embedHasSelect = false;
			DevExpress.SolriNex.StructuralParser.SourcePoint caretPoint = DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
			DevExpress.SolriNex.StructuralParser.SourceRange selectRange = DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			#endregion
			// VB pretty listing is suppressed for the whole operation and restored in finally, so
			// it cannot reformat text in the middle of the inserts.
			SolriNex.VSSettings.SuppressVBPrettyListing();
			try
			{

				using (buffer.NewCompoundAction(description, true))
				{
					#region If there's no line after the selection, fool the code into thinking that a new blank line will be added to the end and add it.
                    // False when the selection ends on the last line, where bottom text would have
                    // no following line to go on.
                    bool lastLineHasBottom = selection.EndLine < LineCount;
					if (extendToWholeLines && !lastLineHasBottom && bottom != null && bottom.Length > 0)
					{
                        bool isWordWrapOn = (view != null && SolriNex.VSSettings.GetWordWrap(LanguageServiceId));
                        // Tracks the selection start through the CRLF insert. With word wrap on,
                        // the selection is set again from this point inside a view change.
                        EditPoint trackStartPoint = SolriNex.EditPoints.New(this, selection.LogicalRange.Start, true);

						int lastSelectionLine = selection.EndLine;
						int lastSelectionLineLength = GetLineLength(lastSelectionLine) + 1;
						// Appends a line break after the last selected line so the bottom lines
						// land on a line of their own.
						InsertText(new DevExpress.SolriNex.StructuralParser.SourcePoint(lastSelectionLine, lastSelectionLineLength), "\r\n");
                        if (isWordWrapOn)
                        {
                            view.BeginViewChange(description);
                            try
                            {
                                selection.Set(trackStartPoint.ToSourcePoint(), selection.LogicalRange.End);
                            }
                            finally
                            {
                                view.EndViewChange();
                            }
                        }
                    }
					#endregion

					if (extendToWholeLines)
						selection.ExtendToWholeLines();
					// Whichever tracker sits at the selection start is pushable, so text inserted
					// there pushes it forward, while the tracker at the end stays before the
					// bottom text.
					EditPoint trackEndPoint = SolriNex.EditPoints.New(this, selection.ActiveSourcePoint, "Selection active point");
					trackEndPoint.IsPushable = selection.AnchorIsAtEnd;
					EditPoint trackStartPoint1 = SolriNex.EditPoints.New(this, selection.AnchorSourcePoint, true, "Selection anchor point");
					trackStartPoint1.IsPushable = selection.AnchorIsAtStart;
					try
					{
						// Top and bottom lines take the first selected line's indent; with
						// skipFirstLast they get none.
						string leadingIndent;
						if (skipFirstLast)
							leadingIndent = string.Empty;
						else
							leadingIndent = SolriNex.Documents.GetLeadingWhiteSpace(selection.StartLine);
                        DevExpress.SolriNex.StructuralParser.SourcePoint[] points = new DevExpress.SolriNex.StructuralParser.SourcePoint[2];
                        points[0] = selection.StartSourcePoint;
                        points[1] = selection.EndSourcePoint;
						DevExpress.SolriNex.StructuralParser.SourceRange insertedRange;
						string[] expansions;
						DevExpress.SolriNex.StructuralParser.SourceRange[] inserts = null;
						if (top != null && bottom != null)
						{
							string topText = GetExpansion(top, leadingIndent);
							string bottomText = GetExpansion(bottom, leadingIndent);
							// With skipFirstLast, the final CRLF is removed so the top and bottom
							// text join the first and last lines instead of adding lines.
							if (skipFirstLast)
							{
								TrimLastCarriageReturn(ref topText);
								TrimLastCarriageReturn(ref bottomText);
							}
							expansions = new string[] { topText, bottomText };
							// When the expansions contain a caret or cursor command, the caret
							// position set by the expansion is recorded, along with the selection
							// when a block anchor is present, so they can be restored after the
							// selection is readjusted.
							if (ExpansionsContainsCommand(expansions, STR_CaretCommand) || ExpansionsContainsCommand(expansions, STR_CursorCommand))
							{
								embedHasCaret = true;
								if (ExpansionsContainsCommand(expansions, STR_BlockAnchorCommand))
									embedHasSelect = true;
                                DevExpress.SolriNex.StructuralParser.SourceRange newSelectionRange = new DevExpress.SolriNex.StructuralParser.SourceRange(selection.Range);
								inserts = SolriNex.TextExpansions.Insert(this, points, expansions, false, false); // don't format this insertion!
								caretPoint = view.Caret.SourcePoint;
                                if (embedHasSelect)
                                    selectRange = view.Selection.Range;
                                // The copied selection range gets new lines: from the end of the
                                // top insert to the start of the bottom insert.
                                newSelectionRange.Start.Line = inserts[0].End.Line;
                                newSelectionRange.End.Line = inserts[1].Start.Line;
                                selection.Set(newSelectionRange);
							}
							else
								inserts = SolriNex.TextExpansions.Insert(this, points, expansions, false, false); // don't format this insertion!
							// The inserted range spans from the start of the top insert to the end
							// of the bottom insert, and becomes the range that is formatted and
							// adjusted later.
							insertedRange = new DevExpress.SolriNex.StructuralParser.SourceRange(inserts[0].Start, inserts[1].End);
						}
						else
						{
							insertedRange = selection.Range;
							expansions = null;
						}
						#region Adjust the selection to exclude the embeddings
						// Narrows the selection to the original lines between the inserts, so
						// AddLeftRight and Indent act on those lines only.
						if (inserts != null && inserts.Length == 2)
						{
							selection.SetStart(inserts[0].End);
							selection.SetEnd(inserts[1].Start);
						}
						#endregion
						if ((left != null && left.Length > 0) || (right != null && right.Length > 0))
							selection.AddLeftRight(left, right, leadingColumn, trailingColumn, modifyEmptyLines, skipFirstLast);
						DevExpress.SolriNex.StructuralParser.SourcePoint newStartPoint = trackStartPoint1.ToSourcePoint();
						DevExpress.SolriNex.StructuralParser.SourcePoint newEndPoint = trackEndPoint.ToSourcePoint();
						// When no whole-line extension is made and left text was added without a
						// bottom (or with skipFirstLast), the inserted range grows by the left
						// text's length at its later end.
						if (!extendToWholeLines)
						{
							if ((bottom == null || skipFirstLast) && left != null && left.Length > 0)
							{
								if (insertedRange.End > insertedRange.Start)
									insertedRange.End.Offset += left.Length;
								else
									insertedRange.Start.Offset += left.Length;
							}
						}
                        // Priority for the final state: the selection from the expansion's block
                        // anchor, then the caret from the expansion, otherwise the requested
                        // post-embedding adjustment.
                        selection.Set(newStartPoint, newEndPoint);
                        if(embedHasSelect && !selectRange.IsEmpty)
                        {
                            view.Selection.Set(selectRange);
                        }
						else if (embedHasCaret && !caretPoint.IsEmpty)
						{
                            view.Caret.MoveTo(caretPoint);
						}
						else
						{
							#region Perform post embedding selection adjustment
							PostEmbedSelectionAdjustment(caret, adjustment, selection, insertedRange);
							#endregion
						}
						if (indent)
							selection.Indent();
						if (format)
						{
							Format(insertedRange, true);
							// Format the line the selection was moved to (needed for refactorings that embed).
							int insertedRangeStartLine = insertedRange.Start.Line - 1;
							DevExpress.SolriNex.StructuralParser.SourceRange lineRange = GetLineRange(insertedRangeStartLine);
							if (!lineRange.IsEmpty)
								Format(lineRange, true);
						}
					}
					finally
					{
						// Trackers are disposed even if an insert or format fails, so they stop
						// following buffer edits.
						if (trackEndPoint != null)
							trackEndPoint.Dispose();
						if (trackStartPoint1 != null)
							trackStartPoint1.Dispose();
					}
				}
			}
			finally
			{
				SolriNex.VSSettings.RestoreVBPrettyListing();
			}
		}

		/// <summary>
		/// False for an empty command name, no expansions, or a command not registered in
		/// TextCommands; otherwise the command decides.
		/// </summary>
		private bool ExpansionsContainsCommand(string[] expansions, string textCommand)
		{
			if (String.IsNullOrEmpty(textCommand))
				return false;
			if (expansions == null || expansions.Length == 0)
				return false;
			TextCommand tc = SolriNex.TextCommands[textCommand];
			if (tc == null)
				return false;
			return tc.ParticipatesInExpansion(expansions);
		}

		/// <summary>
		/// FormatStyle.None never formats, Format always does, and anything else follows the
		/// code-style setting for multi-line embeddings. Left/right text is used only when
		/// supported, whole lines are used for top/bottom or LeftRight styles, and start/end
		/// support means skipFirstLast.
		/// </summary>
		public void EmbedSelection(Embedding embedding)
		{
			string description = string.Format("Embed: {0}", embedding.Name);
			bool format;
			if (embedding.FormatStyle == FormatStyle.None)
				format = false;
			else if (embedding.FormatStyle == FormatStyle.Format)
				format = true;
			else
				format = SolriNex.CodeStyle.FormatMultiLineEmbedding;
			string left, right;
			int rightColumn, leftColumn;
			bool modifyEmptyLines;
			if (embedding.HasLeftRightSupport)
			{
				left = embedding.Left;
				right = embedding.Right;
				leftColumn = embedding.LeftColumn;
				rightColumn = embedding.RightColumn;
				modifyEmptyLines = embedding.ModifyEmptyLines;
			}
			else
			{
				left = string.Empty;
				right = string.Empty;
				leftColumn = 0;
				rightColumn = 0;
				modifyEmptyLines = false;
			}
			string[] top, bottom;
            bool extendToWholeLines = (embedding.HasTopBottomSupport || (embedding.Style == EmbeddingStyle.LeftRight));
			if (embedding.HasTopBottomOrStartEndSupport)
			{
				top = embedding.Top;
				bottom = embedding.Bottom;
			}
			else
			{
				top = null;
				bottom = null;
			}
			bool skipFirstLast = embedding.HasStartEndSupport;
			EmbedWholeLineSelection(top, bottom, left, right, leftColumn, rightColumn, modifyEmptyLines, skipFirstLast, description, format, embedding.IndentSelection, extendToWholeLines, embedding.CaretPosition, embedding.AdjustSelection);
		}

		/// <summary>
		/// Removes one trailing CRLF only; for example, "a\r\n\r\n" becomes "a\r\n".
		/// </summary>
		private void TrimLastCarriageReturn(ref string text)
		{
			if (text.EndsWith("\r\n"))
				text = text.Remove(text.Length - 2, 2);
		}

		/// <summary>
		/// Clamps and orders the range, converts it to zero-based coordinates for IVsTextFind, and
		/// converts the hit back; for example, a hit at (4,0) returns (5,1). A failed HRESULT gives
		/// SourcePoint.Empty.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourcePoint FindText(string searchText, DevExpress.SolriNex.StructuralParser.SourceRange rangeToSearch, FindTextFlags flags)
		{
			int startLine = rangeToSearch.Start.Line;
			int startOffset = rangeToSearch.Start.Offset;
			int endLine = rangeToSearch.End.Line;
			int endOffset = rangeToSearch.End.Offset;
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.FindText");
			int sLine = startLine - 1;
			int sOffet = startOffset - 1;
			int eLine = endLine - 1;
			int eOffset = endOffset - 1;
			int resultLine;
			int resultOffset;
			int hr = VsTextFind.Find(searchText, sLine, sOffet, eLine, eOffset, (int)flags, out resultLine, out resultOffset);
			if (HResult.Failed(hr))
				return DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
			resultLine++;
			resultOffset++;
			return new DevExpress.SolriNex.StructuralParser.SourcePoint(resultLine, resultOffset);
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint FindText(string searchText, DevExpress.SolriNex.StructuralParser.SourceRange rangeToSearch)
		{
			return FindText(searchText, rangeToSearch, FindTextFlags.Nothing);
		}

		/// <summary>
		/// Overloads without a range search the whole document Range.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourcePoint FindText(string searchText, FindTextFlags flags)
		{
			return FindText(searchText, Range, flags);
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint FindText(string searchText)
		{
			return FindText(searchText, Range, FindTextFlags.Nothing);
		}

		/// <summary>
		/// The Queue* methods only add an edit to QueuedEdits, creating it if needed; the buffer
		/// does not change until ApplyQueuedEdits runs.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.QueuedDelete QueueDelete(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			DevExpress.SolriNex.StructuralParser.QueuedDelete queuedDelete = new DevExpress.SolriNex.StructuralParser.QueuedDelete(range);
			QueuedEdits.Add(queuedDelete);
			return queuedDelete;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedDelete QueueDelete(DevExpress.SolriNex.StructuralParser.LanguageElement element)
		{
			DevExpress.SolriNex.StructuralParser.QueuedDelete queuedDelete = new DevExpress.SolriNex.StructuralParser.QueuedDelete(element);
			QueuedEdits.Add(queuedDelete);
			return queuedDelete;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedDelete QueueDelete(DevExpress.SolriNex.StructuralParser.LanguageElement firstSibling, DevExpress.SolriNex.StructuralParser.LanguageElement lastSibling)
		{
			DevExpress.SolriNex.StructuralParser.QueuedDelete queuedDelete = new DevExpress.SolriNex.StructuralParser.QueuedDelete(firstSibling, lastSibling);
			QueuedEdits.Add(queuedDelete);
			return queuedDelete;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedInsert QueueInsert(DevExpress.SolriNex.StructuralParser.SourcePoint insertionPoint, string newCode)
		{
			DevExpress.SolriNex.StructuralParser.QueuedInsert queuedInsert = new DevExpress.SolriNex.StructuralParser.QueuedInsert(insertionPoint, newCode);
			QueuedEdits.Add(queuedInsert);
			return queuedInsert;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedReplace QueueReplace(DevExpress.SolriNex.StructuralParser.SourceRange range, string newCode)
		{
			DevExpress.SolriNex.StructuralParser.QueuedReplace queuedReplace = new DevExpress.SolriNex.StructuralParser.QueuedReplace(range, newCode);
			QueuedEdits.Add(queuedReplace);
			return queuedReplace;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedReplace QueueReplace(DevExpress.SolriNex.StructuralParser.LanguageElement element, string newCode)
		{
			DevExpress.SolriNex.StructuralParser.QueuedReplace queuedReplace = new DevExpress.SolriNex.StructuralParser.QueuedReplace(element, newCode);
			QueuedEdits.Add(queuedReplace);
			return queuedReplace;
		}

		public DevExpress.SolriNex.StructuralParser.QueuedReplace QueueReplace(DevExpress.SolriNex.StructuralParser.LanguageElement firstSibling, DevExpress.SolriNex.StructuralParser.LanguageElement lastSibling, string newCode)
		{
			DevExpress.SolriNex.StructuralParser.QueuedReplace queuedReplace = new DevExpress.SolriNex.StructuralParser.QueuedReplace(firstSibling, lastSibling, newCode);
			QueuedEdits.Add(queuedReplace);
			return queuedReplace;
		}

		/// <summary>
		/// The text to move is read when the move is queued, not when it is applied.
		/// </summary>
		public void QueueMove(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.SourcePoint insertionPoint)
		{
			QueueDelete(range);
			QueueInsert(insertionPoint, GetText(range));
		}

		public void ApplyQueuedEdits(string operation)
		{
			ApplyQueuedEdits(operation, false);
		}

		/// <summary>
		/// Redirects inserts out of deleted ranges, sorts the edits with SortReverse, and applies
		/// them, inside a compound action only when an operation name is given. In finally the
		/// action is closed, the flag reset and the queue discarded, so a batch that throws is not
		/// kept for another attempt.
		/// </summary>
		public void ApplyQueuedEdits(string operation, bool format)
		{
			if (_QueuedEdits == null)
				return;
			AdjustInsertPoints(_QueuedEdits);
			_QueuedEdits.SortReverse();
			_ApplyingQueuedEdits = true;
			DevExpress.ZenmeRix.TextBuffers.ICompoundAction compoundAction = null;
			if(!string.IsNullOrEmpty(operation))
				compoundAction = ((DevExpress.ZenmeRix.TextBuffers.ITextBuffer)this).NewCompoundAction(operation);
			try
			{
				foreach (DevExpress.SolriNex.StructuralParser.QueuedEdit queuedEdit in _QueuedEdits)
					queuedEdit.Apply(this, format);
			}
			finally
			{
				if (compoundAction != null)
					compoundAction.Close();
				_ApplyingQueuedEdits = false;
				_QueuedEdits.Clear();
				_QueuedEdits = null;
			}
		}

		public void ApplyQueuedEdits()
		{
			ApplyQueuedEdits(null);
		}

		/// <summary>
		/// An empty operation name becomes "Move Text"; the move runs as one queued batch.
		/// </summary>
		public void Move(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.SourcePoint insertionPoint, string operation)
		{
			if (operation == null || operation == string.Empty)
				operation = "Move Text";
			QueueMove(range, insertionPoint);
			ApplyQueuedEdits(operation);
		}

		/// <summary>
		/// Applies the delete and the insert together through one DocChangeElement inside a
		/// compound action that is always created. The moved text gets a line terminator if it
		/// lacks one.
		/// </summary>
		public void MoveWithBinding(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.SourcePoint insertionPoint, string operation)
		{
			if (operation == null || operation == string.Empty)
				operation = "Move Text";
			DevExpress.ZenmeRix.TextBuffers.ICompoundAction compoundAction = ((DevExpress.ZenmeRix.TextBuffers.ITextBuffer)this).NewCompoundAction(operation);
			_ApplyingQueuedEdits = true;
			try
			{
                DocChangeElement changeElement = new DocChangeElement(this);
                SetTextChange setText = new SetTextChange(changeElement, range, string.Empty);
				string moveText = SolriNex.StrUtil.AddLineTerminatorIfNecessery(GetText(range));
                InsertTextChange insertText = new InsertTextChange(changeElement, insertionPoint, moveText);
                changeElement.AddChange(setText);
                changeElement.AddChange(insertText);
                changeElement.ApplyChanges();
			}
			finally
			{
				if (compoundAction != null)
					compoundAction.Close();
				_ApplyingQueuedEdits = false;
			}
		}

		public void Replace(DevExpress.SolriNex.StructuralParser.SourceRange range, string newCode, string operation)
		{
			Replace(range, newCode, operation, false);
		}

		/// <summary>
		/// An empty operation name becomes "Replace Text"; format is passed to each queued edit as
		/// it is applied.
		/// </summary>
		public void Replace(DevExpress.SolriNex.StructuralParser.SourceRange range, string newCode, string operation, bool format)
		{
			if (operation == null || operation == string.Empty)
				operation = "Replace Text";
			QueueReplace(range, newCode);
			ApplyQueuedEdits(operation, format);
		}

		#region Begin text methods
		/// <summary>
		/// Makes a virtual-space offset real by inserting spaces after the line's text. Edit points
		/// in that area are then repositioned: pushable ones before the new end move to it, and the
		/// others return to their recorded offsets. FastInsertText is used so this does not come
		/// back through SetText.
		/// </summary>
		private void PadWhitespace(int line, int offset)
		{
			#region Error checking
			if (line < 1 || line > LineCount)
				throw new ArgumentOutOfRangeException("line", line, String.Format("Argument cannot be less than one or greater than LineCount ({0}).", LineCount));
			if (offset < 1)
				throw new ArgumentOutOfRangeException("offset", offset, "Argument cannot be less than 1.");
			#endregion
			if (!InsideVirtualSpace(line, offset))
				return;

			// Get length of current line
			int length = GetLineLength(line);

			// Get edit points on requested line that are beyond the text length, pad text using them
			EditPoint[] allValidPointsAfterLineLength = GetCurrentEditPoints(line);
			ArrayList pointsAfterLineLength = new ArrayList();
			foreach (EditPoint point in allValidPointsAfterLineLength)
			{
				int pointOffset = point.Offset;
				if (pointOffset >= (length + 1)) // Add one to convert to file offset
				{
					pointsAfterLineLength.Add(point);
				}
			}
			EditPoint[] editPointsAfterTextEnd = (EditPoint[])pointsAfterLineLength.ToArray(typeof(EditPoint));

			int pointCount = editPointsAfterTextEnd.Length;
			int[] offsets = new int[pointCount];
			for (int i = 0; i < pointCount; i++)
			{
				offsets[i] = editPointsAfterTextEnd[i].Offset;
			}

			// Fills the gap between the line end and the target; for example, a 2-character line
			// with offset 6 needs 6 - 2 - 1 = 3 spaces, inserted at offset 3, ending at 6.
			string padding = new String(' ', offset - length - 1);
			DevExpress.SolriNex.StructuralParser.SourceRange range = FastInsertText(line, length + 1, padding);
			int end = range.End.Offset;

			for (int i = 0; i < pointCount; i++)
			{
				int offsetBefore = offsets[i];
				if (offsetBefore < end && editPointsAfterTextEnd[i].IsPushable)
					editPointsAfterTextEnd[i].Move(line, end, true);
				else
					editPointsAfterTextEnd[i].Move(line, offsetBefore, true);
				editPointsAfterTextEnd[i].UpdateCoordinates();
			}
		}

		/// <summary>
		/// A document counts as split whenever it has more than one view.
		/// </summary>
		bool GetHasSplitView(TextView[] views)
		{
			if (views != null && views.Length > 1)
				return true;
			return false;
		}

		TextView GetPrimaryView(TextView[] views)
		{
			if (views == null || views.Length == 0)
				return null;
			for (int i = 0; i < views.Length; i++)
			{
				TextView view = views[i];
				if (view != null && view.IsPrimaryView)
					return view;
			}
			return null;
		}

		#region Insert/Replace text methods

		/// <summary>
		/// Asks the buffer first. If it refuses while the debugger is running, at a break or in
		/// edit-and-continue, AllowEditsWhileDebugging decides. Otherwise the strict source-control
		/// tools option decides, and false is the last resort.
		/// </summary>
		private bool CanReplaceText(int startLine, int startOffset, int endLine, int endOffset, int textLength)
		{
			int hr = VsTextLines.CanReplaceLines(startLine - 1, startOffset - 1, endLine - 1, endOffset - 1, textLength);
			if (HResult.Succeeded(hr))
				return true;
			#region If the debugger is running or in break/edit-and-continue mode, editing depends on the buffer setting
			Microsoft.VisualStudio.Shell.Interop.IVsDebugger debugger = DevExpress.ZenmeRix.Interop.VisualStudioServices.VsShellDebugger;
			if (debugger != null)
			{
				Microsoft.VisualStudio.Shell.Interop.DBGMODE[] debugState = new Microsoft.VisualStudio.Shell.Interop.DBGMODE[1];
				if (HResult.Succeeded(debugger.GetMode(debugState)))
					if (debugState[0] == Microsoft.VisualStudio.Shell.Interop.DBGMODE.DBGMODE_Run ||
						debugState[0] == Microsoft.VisualStudio.Shell.Interop.DBGMODE.DBGMODE_Break ||
						((debugState[0] & Microsoft.VisualStudio.Shell.Interop.DBGMODE.DBGMODE_EncMask) == Microsoft.VisualStudio.Shell.Interop.DBGMODE.DBGMODE_Enc))
						return AllowEditsWhileDebugging;
			}
			#endregion
			#region Otherwise the source control tools option decides
			object options;
			if (HResult.Succeeded(DevExpress.ZenmeRix.Interop.VisualStudioServices.VsSccToolsOptions.GetSccToolsOption(DevExpress.ZenmeRix.HostNames.SccToolsOptionsEnum.SCC_StrictSCC, out options)))
				if (options is bool)
					return (bool)options;
			#endregion
			return false;
		}

		/// <summary>
		/// The Can* methods clamp and order their coordinates (logging any correction) before
		/// asking CanReplaceText; a deletion checks a replacement of length 0.
		/// </summary>
		public bool CanDeleteText(int startLine, int startOffset, int endLine, int endOffset)
		{
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.CanDeleteText");
			return CanReplaceText(startLine, startOffset, endLine, endOffset, 0);
		}

		public bool CanDeleteText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			return CanDeleteText(start.Line, start.Offset, end.Line, end.Offset);
		}

		public bool CanDeleteText(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return CanDeleteText(range.Start, range.End);
		}

		/// <summary>
		/// An insertion checks a zero-width replacement at the clamped point; null text counts as
		/// length 0.
		/// </summary>
		public bool CanInsertText(int line, int offset, string text)
		{
			AdjustBufferCoordinates(ref line, ref offset, ref line, ref offset, "TextDocument.CanInsertText");
			return CanReplaceText(line, offset, line, offset, text != null ? text.Length : 0);
		}

		public bool CanInsertText(DevExpress.SolriNex.StructuralParser.SourcePoint point, string text)
		{
			return CanInsertText(point.Line, point.Offset, text);
		}

		public bool CanSetText(int startLine, int startOffset, int endLine, int endOffset, string text)
		{
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.CanSetText");
			return CanReplaceText(startLine, startOffset, endLine, endOffset, text != null ? text.Length : 0);
		}

		public bool CanSetText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end, string text)
		{
			return CanSetText(start.Line, start.Offset, end.Line, end.Offset, text);
		}

		public bool CanSetText(DevExpress.SolriNex.StructuralParser.SourceRange range, string text)
		{
			return CanSetText(range.Start, range.End, text);
		}

		/// <summary>
		/// An end past the last line is moved to the end of the last line before the text is
		/// replaced with an empty string.
		/// </summary>
		public void DeleteText(int startLine, int startOffset, int endLine, int endOffset)
		{
			if (endLine > LineCount)
			{
				endLine = LineCount;
				endOffset = GetLineLength(endLine) + 1;
			}
			SetText(startLine, startOffset, endLine, endOffset, string.Empty);
		}

		public void DeleteText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			DeleteText(start.Line, start.Offset, end.Line, end.Offset);
		}

		public void DeleteText(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			DeleteText(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange ExpandText(int line, int offset, string text)
		{
			return ExpandText(new DevExpress.SolriNex.StructuralParser.SourcePoint(line, offset), text);
		}

		/// <summary>
		/// Unlike InsertText, the text goes through text expansion, so any text commands in it are
		/// processed.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange ExpandText(DevExpress.SolriNex.StructuralParser.SourcePoint point, string text)
		{
			return SolriNex.TextExpansions.Insert(this, point, text);
		}

		public string GetText(int startLine, int startOffset, int endLine, int endOffset)
		{
			return _TextBuffer.GetText(startLine, startOffset, endLine, endOffset);
		}

		/// <summary>
		/// Whole lines from startLine to endLine, without the line break after endLine.
		/// </summary>
		public string GetText(int startLine, int endLine)
		{
			int endLineLength = GetLineLength(endLine);
			return GetText(startLine, 1, endLine, endLineLength + 1);
		}

		public string GetText(DevExpress.SolriNex.StructuralParser.SourcePoint startPoint, DevExpress.SolriNex.StructuralParser.SourcePoint endPoint)
		{
			return GetText(startPoint.Line, startPoint.Offset, endPoint.Line, endPoint.Offset);
		}

		public string GetText(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetText(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset);
		}

		public string GetText(int lineNumber)
		{
			return GetLine(lineNumber);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange InsertText(int line, int offset, string text)
		{
			return SetText(line, offset, line, offset, text);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange InsertText(DevExpress.SolriNex.StructuralParser.SourcePoint point, string text)
		{
			return InsertText(point.Line, point.Offset, text);
		}

		/// <summary>
		/// Null text becomes empty. Virtual space at the start is padded first and the end offset
		/// is clamped to its line. Failures are logged, not thrown, and give SourceRange.Empty;
		/// statistics are recorded either way.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange SetText(int startLine, int startOffset, int endLine, int endOffset, string text)
		{
			if (text == null)
				text = string.Empty;

			DevExpress.SolriNex.StructuralParser.SourceRange result = DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			try
			{
				PadWhitespace(startLine, startOffset);
				int lineEndOffset = GetLineLength(endLine) + 1;
				if (lineEndOffset < endOffset)
					endOffset = lineEndOffset;
                TextView view = ActiveView;
                bool trackForWordWrap = false;
                EditPoint wordWrapRestoreEditPoint = null;
                DevExpress.SolriNex.StructuralParser.SourcePoint selectionAnchor = DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
				if (view != null)
				{
					int caretLine = view.Caret.Line;
					int caretOffset = view.Caret.Offset;
                    // The caret is affected when it lies on the start line at or after the start,
                    // or on any line in the edited span; only then, and only with word wrap on, is
                    // it tracked and restored inside a view change.
                    if ((startLine == caretLine && startOffset <= caretOffset) || (startLine <= caretLine && caretLine <= endLine))
                    {
                        if (SolriNex.VSSettings.GetWordWrap(LanguageServiceId))
                        {
                            wordWrapRestoreEditPoint = SolriNex.EditPoints.New(this, caretLine, caretOffset, true);
                            trackForWordWrap = true;
                        }
                    }
                    TextViewSelection selection = view.Selection;
                    // When the anchor is the selection's end and the edit starts exactly there,
                    // the anchor is remembered so it can be put back if the edit pushed it,
                    // keeping the active point.
                    if (selection != null && selection.Exists && selection.EndSourcePoint == selection.AnchorSourcePoint)
                        if ((startLine == selection.AnchorLine) && (startOffset == selection.AnchorOffset))
                            selectionAnchor = new DevExpress.SolriNex.StructuralParser.SourcePoint(startLine, startOffset);
				}
				if (trackForWordWrap)
					view.BeginViewChange("Insert text");
				try
				{
					result = _TextBuffer.SetText(startLine, startOffset, endLine, endOffset, text);
					if (trackForWordWrap)
						view.Caret.MoveTo(wordWrapRestoreEditPoint.ToSourcePoint());
				}
				finally
				{
					if (trackForWordWrap)
						view.EndViewChange();
				}
                if (!selectionAnchor.IsEmpty)
                {
                    TextViewSelection selection = view.Selection;
                    if (selection != null && selection.Exists)
                        if (selection.AnchorSourcePoint != selectionAnchor)
                            view.Selection.Set(selectionAnchor, selection.ActiveSourcePoint);
                }
			}
			catch (Exception ex)
			{
				Log.SendException(ex);
			}
			// Counts lines and characters of the new text only; a deletion records zeros.
			int lineCount = 0;
			int sizeCount = 0;
			if (text != string.Empty)
			{
				lineCount += DocumentStatistics.LineCount(text);
				sizeCount += text.Length;
			}
			DocumentStatistics.TextSet(this, lineCount, sizeCount, startLine, startOffset, endLine, endOffset, result);
			return result;
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange SetText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end, string text)
		{
			return SetText(start.Line, start.Offset, end.Line, end.Offset, text);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange SetText(DevExpress.SolriNex.StructuralParser.SourceRange range, string text)
		{
			return SetText(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, text);
		}

		public void SetText(DevExpress.SolriNex.StructuralParser.SourceRangeCollection ranges, string text)
		{
			if (ranges == null || text == null)
				return;
			SetText(ranges.ToArray(), text);
		}

		public void SetText(DevExpress.SolriNex.StructuralParser.SourceRange[] ranges, string text)
		{
			if (ranges == null || text == null)
				return;
			// Sort the ranges in reverse, start at end and work backwards. Otherwise, each time we
			// perform an edit, the column for all subsequent edits is wrong because our edit displaces following code.
			DevExpress.SolriNex.StructuralParser.SourceRange[] sortedRanges;
			// Works on a copy, so the caller's array is not reordered; each range is deleted and
			// the text inserted at its start.
			sortedRanges = (DevExpress.SolriNex.StructuralParser.SourceRange[])ranges.Clone();
			Array.Sort(sortedRanges, new ReverseSourceRangeSorter());
			int count = sortedRanges.Length;
			for (int i = 0; i < count; i++)
			{
				DevExpress.SolriNex.StructuralParser.SourceRange range = sortedRanges[i];
				DeleteText(range);
				InsertText(range.Start, text);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.SourceRange FastInsertText(int line, int offset, string text)
		{
			return FastSetText(line, offset, line, offset, text);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.SourceRange FastDeleteText(int startLine, int startOffset, int endLine, int endOffset)
		{
			return FastSetText(startLine, startOffset, endLine, endOffset, string.Empty);
		}

		/// <summary>
		/// Writes straight to the native buffer, skipping padding, caret and selection tracking,
		/// and statistics. The unmanaged copy of the text is freed in finally, and a failure is
		/// logged and gives Empty. The zero-based result span is converted back; for example,
		/// (0,4)-(0,7) becomes (1,5)-(1,8).
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.SourceRange FastSetText(int startLine, int startOffset, int endLine, int endOffset, string text)
		{
			int sLine = startLine - 1;
			int sOffset = startOffset - 1;
			int eLine = endLine - 1;
			int eOffset = endOffset - 1;
			TextSpan[] resultSpan = new TextSpan[1];
			IntPtr txtHandle = Marshal.StringToCoTaskMemUni(text);
			int hr;
			try
			{
				hr = VsTextLines.ReplaceLines(sLine, sOffset, eLine, eOffset, txtHandle, text.Length, resultSpan);
				if (HResult.Failed(hr))
				{
					Log.SendWarningWithStackTrace("{0}: Problem calling TextDocument.FastSetText - could not set text at coordinates: {1}:{2} to {3}:{4}", Log.GetExecutingPlugIn(), startLine, startOffset, endLine, endOffset);
					return DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
				}
			}
			finally
			{
				Marshal.FreeCoTaskMem(txtHandle);
			}
			TextSpan span = resultSpan[0];
			return new DevExpress.SolriNex.StructuralParser.SourceRange(span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1);
		}
		#endregion

		#region Line manipulation
		public void DeleteLine(int lineNumber)
		{
			DeleteLines(lineNumber, 1);
		}
		public void DeleteLines(int startLine, int count)
		{
			if (count < 1)
			{
				Log.SendWarningWithStackTrace("TextDocument.DeleteLines(): 'count' is less than zero (count={0}).", count);
				return;
			}
			if (startLine > LineCount)
			{
				Log.SendWarningWithStackTrace("TextDocument.DeleteLines(): 'startLine' is greater than LineCount (startLine={0}, LineCount={1}).", startLine, LineCount);
				return;
			}
			int beginLine;
			int beginOffset;
			int endLine;
			int endOffset;
			if (startLine == 1)
			{
				beginLine = startLine;
				beginOffset = 1;
				endLine = beginLine + count;
				if (endLine <= LineCount)
					endOffset = 1;
				else
				{
					endLine = LineCount;
					endOffset = GetLineLength(endLine) + 1;
				}
			}
			else
			{
				beginLine = startLine - 1;
				beginOffset = GetLineLength(beginLine) + 1;
				endLine = beginLine + count;
				if (endLine > LineCount)
					endLine = LineCount;
				endOffset = GetLineLength(endLine) + 1;
			}
			DeleteText(beginLine, beginOffset, endLine, endOffset);
		}
		/// <summary>
		/// No range checking; each line is read from the wrapped buffer in turn.
		/// </summary>
		public string[] GetLines(int startLine, int count)
		{
			List<string> result = new List<string>(count);
			for (int i = 0; i < count; i++)
				result.Add(_TextBuffer.GetLine(startLine + i));
			return result.ToArray();
		}
		/// <summary>
		/// Lines are joined with CRLF and inserted at column 1 of lineNumber.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange InsertLines(int lineNumber, string[] lines)
		{
			string text = SolriNex.StrUtil.JoinLines(lines, DevExpress.SolriNex.StructuralParser.LineTerminator.CarriageReturnPlusNewLine, true);
			return InsertText(lineNumber, 1, text);
		}
		#endregion

		#region Line/Offset coordinates
		/// <summary>
		/// Takes a one-based stream position and returns a one-based line and offset.
		/// </summary>
		public void GetLineCoordinate(int position, out int line, out int offset)
		{
			VsTextBuffer.GetLineIndexOfPosition(position - 1, out line, out offset);
			line = line + 1;  // convert line from 0-based to 1-based by adding 1
			offset = offset + 1;  // convert offset from 0-based to 1-based by adding 1
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint GetLineCoordinate(int position)
		{
			int line, offset;
			GetLineCoordinate(position, out line, out offset);
			return new DevExpress.SolriNex.StructuralParser.SourcePoint(line, offset);
		}

		/// <summary>
		/// The end coordinate is the position length characters after the start.
		/// </summary>
		public void GetLineCoordinates(int position, int length, out int startLine, out int startOffset, out int endLine, out int endOffset)
		{
			GetLineCoordinate(position, out startLine, out startOffset);
			GetLineCoordinate(position + length, out endLine, out endOffset);
		}

		public void GetLineCoordinates(int position, int length, out DevExpress.SolriNex.StructuralParser.SourcePoint startPoint, out DevExpress.SolriNex.StructuralParser.SourcePoint endPoint)
		{
			startPoint = GetLineCoordinate(position);
			endPoint = GetLineCoordinate(position + length);
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange GetLineCoordinates(int position, int length)
		{
			int startLine, startOffset, endLine, endOffset;
			GetLineCoordinates(position, length, out startLine, out startOffset, out endLine, out endOffset);
			return new DevExpress.SolriNex.StructuralParser.SourceRange(startLine, startOffset, endLine, endOffset);
		}

		/// <summary>
		/// Clamps the point first, then converts it; for example, (1,1) gives position 1.
		/// </summary>
		public int GetStreamCoordinate(int line, int offset)
		{
			AdjustBufferCoordinates(ref line, ref offset, "TextDocument.GetStreamCoordinate");
			int position;
			VsTextBuffer.GetPositionOfLineIndex(line - 1, offset - 1, out position);
			position++;
			return position;
		}

		public int GetStreamCoordinate(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			return GetStreamCoordinate(point.Line, point.Offset);
		}

		/// <summary>
		/// Returns the span length and sets position to the one-based start; for example, positions
		/// 10 and 25 give length 15. Both values are -1 if either conversion fails.
		/// </summary>
		public int GetStreamCoordinates(int startLine, int startOffset, int endLine, int endOffset, out int position)
		{
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.GetStreamCoordinates");
			if (HResult.Failed(VsTextBuffer.GetPositionOfLineIndex(startLine - 1, startOffset - 1, out position)))
			{
				position = -1;
				return -1;
			}
			int sectionEnd;
			if (HResult.Failed(VsTextBuffer.GetPositionOfLineIndex(endLine - 1, endOffset - 1, out sectionEnd)))
			{
				position = -1;
				return -1;
			}
			position++;
			sectionEnd++;
			return sectionEnd - position;
		}

		public int GetStreamCoordinates(DevExpress.SolriNex.StructuralParser.SourcePoint startPoint, DevExpress.SolriNex.StructuralParser.SourcePoint endPoint, out int position)
		{
			return GetStreamCoordinates(startPoint.Line, startPoint.Offset, endPoint.Line, endPoint.Offset, out position);
		}

		public int GetStreamCoordinates(DevExpress.SolriNex.StructuralParser.SourceRange range, out int position)
		{
			return GetStreamCoordinates(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, out position);
		}
		#endregion

		#region Tabify/Untabify
		/// <summary>
		/// Converts runs of spaces in the range to tabs and rewrites the whole affected lines. The
		/// active selection is bound to the code, with a non-pushable start, so it survives the
		/// rewrite; the bindings are removed in finally.
		/// </summary>
		public void Tabify(int startLine, int startOffset, int endLine, int endOffset)
		{
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.Tabify");
			string[] lines = GetLines(startLine, endLine - startLine + 1);
			int lineCount = lines.Length;
			if (lineCount == 0)
				return;
			SolriNex.StrUtil.TabifyLines(lines, TabSize, startOffset - 1, endOffset - 1);
			DevExpress.SolriNex.StructuralParser.SourceRange selectionRange = ActiveViewSelection.Range;
			selectionRange.BindToCode(this);
			selectionRange.Start.IsAnchorPushable = false;
			try
			{
				SetText(startLine, 1, endLine, GetLineLength(endLine) + 1, SolriNex.StrUtil.JoinLines(lines));
				ActiveViewSelection.Set(selectionRange);
			}
			finally
			{
				selectionRange.RemoveAllBindings();
			}
		}

		public void Tabify(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			Tabify(start.Line, start.Offset, end.Line, end.Offset);
		}

		public void Tabify(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			Tabify(range.Start, range.End);
		}

		/// <summary>
		/// Covers the line's characters from offset 1 to its length.
		/// </summary>
		public void TabifyLine(int line)
		{
			TabifyLine(line, 1, GetLineLength(line));
		}

		/// <summary>
		/// Covers the rest of the line; for example, with length 10 and startOffset 4, that is 7
		/// characters, ending at offset 11.
		/// </summary>
		public void TabifyLine(int line, int startOffset)
		{
			TabifyLine(line, startOffset, GetLineLength(line) - startOffset + 1);
		}

		public void TabifyLine(int line, int startOffset, int length)
		{
			Tabify(line, startOffset, line, startOffset + length);
		}

		/// <summary>
		/// Same flow as Tabify but converts tabs to spaces and does not restore the selection.
		/// </summary>
		public void Untabify(int startLine, int startOffset, int endLine, int endOffset)
		{
			AdjustBufferCoordinates(ref startLine, ref startOffset, ref endLine, ref endOffset, "TextDocument.Untabify");
			string[] lines = GetLines(startLine, endLine - startLine + 1);
			int lineCount = lines.Length;
			if (lineCount == 0)
				return;
			SolriNex.StrUtil.UntabifyLines(lines, TabSize, startOffset - 1, endOffset - 1);
			SetText(startLine, 1, endLine, GetLineLength(endLine) + 1, SolriNex.StrUtil.JoinLines(lines));
		}

		public void Untabify(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			Untabify(start.Line, start.Offset, end.Line, end.Offset);
		}

		public void Untabify(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			Untabify(range.Start, range.End);
		}

		public void UntabifyLine(int line)
		{
			UntabifyLine(line, 1, GetLineLength(line));
		}

		public void UntabifyLine(int line, int startOffset)
		{
			UntabifyLine(line, startOffset, GetLineLength(line) - startOffset + 1);
		}

		public void UntabifyLine(int line, int startOffset, int length)
		{
			Untabify(line, startOffset, line, startOffset + length);
		}
		#endregion
		#endregion

		#region Insertion points
		/// <summary>
		/// The default name replaces any existing point silently. The EditPoint's pushable and
		/// anchorable flags come from the options.
		/// </summary>
		public void StoreInsertionPoint(string name, int line, int offset, InsertionPointOptions options)
		{
			if (_InsertionPoints == null) _InsertionPoints = new Hashtable();
			// "$ZenmeRix$" is the default insertion point and is replaced silently. Any other name
			// that already exists is refused with a warning.
			if (name == "$ZenmeRix$")
			{
				// A name of $ZenmeRix$ is the default Insertion Point
				if (_InsertionPoints.ContainsKey(name))
				{
					((EditPoint)_InsertionPoints[name]).Dispose();
					_InsertionPoints.Remove(name);
				}
			}
			else
			{
				// It is illegal to add insertion points with duplicate names.
				if (_InsertionPoints.ContainsKey(name))
				{
					Log.SendWarning("Could not add insertion point with name, \"{0}\", because one already exists.", name);
					return;
				}
			}
			// Create an insertion point using an EditPoint on the document
			EditPoint point = SolriNex.EditPoints.New(this, line, offset, true, name);
			point.IsPushable = ((options & InsertionPointOptions.Pushable) == InsertionPointOptions.Pushable);
			point.IsAnchorable = ((options & InsertionPointOptions.Anchorable) == InsertionPointOptions.Anchorable);
			_InsertionPoints.Add(name, point);
		}

		public void StoreInsertionPoint(string name, int line, int offset)
		{
			StoreInsertionPoint(name, line, offset, InsertionPointOptions.None);
		}

		/// <summary>
		/// Moves the global caret to the point's current position and can drop the point
		/// afterwards; an unknown name only logs a warning.
		/// </summary>
		public void GotoInsertionPoint(string name, bool removePoint)
		{
			if (_InsertionPoints == null || !_InsertionPoints.ContainsKey(name))
			{
				Log.SendWarning("Could not find insertion point with name, \"{0}\". Unable to go to this position.", name);
				return;
			}
			EditPoint point = (EditPoint)_InsertionPoints[name];
			SolriNex.Caret.MoveTo(point.ToSourcePoint());
			if (removePoint)
				RemoveInsertionPoint(name);
		}

		public void GotoInsertionPoint(string name)
		{
			GotoInsertionPoint(name, false);
		}

		public void GotoInsertionPoint()
		{
			GotoInsertionPoint("$ZenmeRix$", false);
		}

		public void StoreInsertionPoint(string name, DevExpress.SolriNex.StructuralParser.SourcePoint point, InsertionPointOptions options)
		{
			StoreInsertionPoint(name, point.Line, point.Offset, options);
		}

		public void StoreInsertionPoint(string name, DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			StoreInsertionPoint(name, point.Line, point.Offset);
		}

		public void StoreInsertionPoint(DevExpress.SolriNex.StructuralParser.SourcePoint point)
		{
			StoreInsertionPoint("$ZenmeRix$", point.Line, point.Offset);
		}

		/// <summary>
		/// Disposes the EditPoint so it stops tracking the buffer before it is removed.
		/// </summary>
		public void RemoveInsertionPoint(string name)
		{
			if (_InsertionPoints == null || !_InsertionPoints.ContainsKey(name))
			{
				Log.SendWarning("Could not find insertion point with the name, \"{0}\"", name);
				return;
			}
			EditPoint point = (EditPoint)_InsertionPoints[name];
			point.Dispose();
			_InsertionPoints.Remove(name);
		}

		public bool ContainsInsertionPoint(string name)
		{
			return (_InsertionPoints != null && _InsertionPoints.ContainsKey(name));
		}

		/// <summary>
		/// A missing name logs a warning and gives SourcePoint.Empty; ContainsInsertionPoint checks
		/// without logging.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourcePoint GetInsertionPoint(string name)
		{
			if (_InsertionPoints == null || !_InsertionPoints.ContainsKey(name))
			{
				Log.SendWarning("Could not find insertion point with the name, \"{0}\"", name);
				return DevExpress.SolriNex.StructuralParser.SourcePoint.Empty;
			}
			EditPoint point = (EditPoint)_InsertionPoints[name];
			return point.ToSourcePoint();
		}

		public DevExpress.SolriNex.StructuralParser.SourcePoint GetInsertionPoint()
		{
			return GetInsertionPoint("$ZenmeRix$");
		}

		/// <summary>
		/// Disposes every point but keeps the table for later use.
		/// </summary>
		public void ClearInsertionPoints()
		{
			if (_InsertionPoints == null)
				return;
			foreach (EditPoint point in _InsertionPoints.Values)
				point.Dispose();
			_InsertionPoints.Clear();
		}
		#endregion

		#region Project Items for ASPX sources
		/// <summary>
		/// ProjectItems is indexed from 1. A child with no files gets an empty string; otherwise
		/// its first file name.
		/// </summary>
		public string[] GetChildFilePaths()
		{
			EnvDTE.ProjectItem proj = ProjectItem;
			if (proj == null)
				return new string[0];
			ProjectItems children = proj.ProjectItems;
			if (children == null)
				return new string[0];

			int count = children.Count;
			string[] result = new String[count];
			for (int i = 0; i < count; i++)
			{
				EnvDTE.ProjectItem child = children.Item(i + 1);
				short numFiles = child.FileCount;
				if (numFiles <= 0)
					result[i] = string.Empty;
				else
					result[i] = child.get_FileNames(1);
			}

			return result;
		}
		#endregion

		/// <summary>
		/// Records the change in History, a replacement as a deletion followed by an insertion,
		/// before raising TextChanged, so handlers see history already updated.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void HandleTextChange(TextChangedEventArgs ea)
		{
			_HasUncommittedTextChanges = true;
			switch (ea.ChangeType)
			{
				case TextChangeType.Insertion:
					History.Insert(ea.Insertion);
					break;
				case TextChangeType.Deletion:
					History.Delete(ea.Deletion);
					break;
				case TextChangeType.Replacement:
					History.Delete(ea.Deletion);
					History.Insert(ea.Insertion);
					break;
				default:
					break;
			}
			EventNexus.OnTextChanged(ea);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool CanRestoreEditPoints
		{
			// Edit points are protected during formatting only for HTML/XML documents or when
			// formatting can break lines.
			get { return SolriNex.Language.IsHtmlOrXmlLanguage(Language) || SolriNex.VSSettings.HasBreakingFormatting; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ClearHistory()
		{
			History.Clear();
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.DocumentHistory History
		{
			get
			{
				if (_History == null)
					_History = new DevExpress.SolriNex.StructuralParser.DocumentHistory();
				return _History;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.DocumentHistorySlice CurrentHistorySlice
		{
			get { return History.Current; }
		}

		/// <summary>
		/// EndsWith is case-sensitive here, so a name ending in ".XAML" does not match.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsXamlDocument
		{
			get
			{
				if (String.IsNullOrEmpty(FullName))
					return false;
				return FullName.EndsWith(".xaml");
			}
		}

		/// <summary>
		/// The first of this document's views that reports IsActive. It never throws after
		/// disposal, since enumeration uses throwOnError false.
		/// </summary>
		public TextView ActiveView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				if (views.Length == 0)
					return null;
				for (int i = 0; i < views.Length; i++)
				{
					TextView view = views[i];
					if (view != null && view.IsActive)
						return view;
				}
				return null;
			}
		}

		public TextViewSelection ActiveViewSelection
		{
			get
			{
				TextView view = ActiveView;
				if (view == null)
					return null;
				return view.Selection;
			}
		}

		public TextView InactiveView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				if (views.Length == 0)
					return null;
				for (int i = 0; i < views.Length; i++)
				{
					TextView view = views[i];
					if (view != null && !view.IsActive)
						return view;
				}
				return null;
			}
		}

		/// <summary>
		/// This and the similar properties below read FileNode, which may parse; they give null
		/// when the node lacks the needed interface.
		/// </summary>
		public NameValueCollection Aliases
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.IAliasList))
					return null;
				DevExpress.SolriNex.StructuralParser.IAliasList aliasList = (DevExpress.SolriNex.StructuralParser.IAliasList)fileNode;
				return aliasList.AliasList;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ClearFieldsOnExpanding
		{
			get { return _ClearFieldsOnExpanding; }
			set { _ClearFieldsOnExpanding = value; }
		}

		public DevExpress.SolriNex.StructuralParser.CompilerDirectiveCollection CompilerDirectives
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.ICompilerDirectives))
					return null;
				DevExpress.SolriNex.StructuralParser.ICompilerDirectives compilerDirectives = (DevExpress.SolriNex.StructuralParser.ICompilerDirectives)fileNode;
				return compilerDirectives.CompilerDirectives;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public DevExpress.SolriNex.StructuralParser.CompilerDirective CompilerDirectiveRootNode
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.ICompilerDirectives))
					return null;
				DevExpress.SolriNex.StructuralParser.ICompilerDirectives compilerDirectives = (DevExpress.SolriNex.StructuralParser.ICompilerDirectives)fileNode;
				return compilerDirectives.CompilerDirectiveRootNode;
			}
		}

		public EnvDTE.TextPoint EndPoint
		{
			get
			{
				if (_TextDocumentObject == null)
					throw (new ObjectDisposedException("TextDocumentObject"));
				return _TextDocumentObject.EndPoint;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool FieldIsActive
		{
			get
			{
				return _LastActiveField != null;
			}
		}

		/// <summary>
		/// Brings the parse up to date before returning; FileNodeWithoutParse returns whatever the
		/// cache holds.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.LanguageElement FileNode
		{
			get
			{
				ParseIfNeeded();
				return SourceModelCache.FileNode;
			}
		}

		public DevExpress.SolriNex.StructuralParser.LanguageElement FileNodeWithoutParse
		{
			get
			{
				if (this.SourceModelCache == null)
					return null;
				return SourceModelCache.FileNode;
			}
		}

		/// <summary>
		/// FirstView and LastView use the throwing GetTextViews(), unlike ActiveView and
		/// InactiveView.
		/// </summary>
		public TextView FirstView
		{
			get
			{
				TextView[] views = GetTextViews();
				if ((views != null) && (views.Length > 0))
					return views[0];
				else
					return null;
			}
		}

		public bool HasBuffer
		{
			get { return (_TextBufferObject != null); }
		}

		[Obsolete("Don't use")]
		public bool HasUncommittedTextChanges
		{
			get
			{
				return _HasUncommittedTextChanges;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextField LastActiveField
		{
			get
			{
				return _LastActiveField;
			}
			set
			{
				_LastActiveField = value;
			}
		}

		public TextView LastView
		{
			get
			{
				TextView[] views = this.GetTextViews();
				if ((views != null) && (views.Length > 0))
					return views[views.Length - 1];
				else
					return null;
			}
		}

		public int LineCount
		{
			get { return _TextBuffer.LineCount; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public MixedNamespaceCollection Namespaces
		{
			get
			{
				return _Namespaces;
			}
		}

		/// <summary>
		/// Looks for a parser by file extension first, then by language ID; a result is cached, but
		/// a null result is retried on the next access.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.ParserBase Parser
		{
			get
			{
				if (_Parser == null)
				{
					string fileType = System.IO.Path.GetExtension(FullName);
					_Parser = SolriNex.Language.GetParserFromFileExt(fileType);
				}
				if (_Parser == null)
					_Parser = SolriNex.Language.GetParserFromLanguageID(Language);
				return _Parser;
			}
		}

		/// <summary>
		/// Setting the current value again does nothing.
		/// </summary>
		public DocumentParseState ParseState
		{
			get { return _ParseState; }
			set
			{
				if (_ParseState == value)
					return;
				_ParseState = value;
			}
		}

		public SortedList NamespaceReferences
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.IUsingList))
					return null;
				DevExpress.SolriNex.StructuralParser.IUsingList usingList = (DevExpress.SolriNex.StructuralParser.IUsingList)fileNode;
				return usingList.UsingList;
			}
		}

		public SortedList IncludeDirectives
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.IIncludeDirectiveList))
					return null;
				DevExpress.SolriNex.StructuralParser.IIncludeDirectiveList includeList = (DevExpress.SolriNex.StructuralParser.IIncludeDirectiveList)fileNode;
				return includeList.IncludeDirectiveList;
			}
		}

		public DevExpress.SolriNex.StructuralParser.LanguageElementCollection QueuedEdits
		{
			get
			{
				if (_QueuedEdits == null)
					_QueuedEdits = new DevExpress.SolriNex.StructuralParser.LanguageElementCollection();
				return _QueuedEdits;
			}
		}

		public DevExpress.SolriNex.StructuralParser.SourceRange Range
		{
			get
			{
				return _TextBuffer.Range;
			}
		}

		public DevExpress.SolriNex.StructuralParser.RegionDirectiveCollection Regions
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.IRegions))
					return null;
				DevExpress.SolriNex.StructuralParser.IRegions regionList = (DevExpress.SolriNex.StructuralParser.IRegions)fileNode;
				return regionList.Regions;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		public DevExpress.SolriNex.StructuralParser.RegionDirective RegionRootNode
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.IRegions))
					return null;
				DevExpress.SolriNex.StructuralParser.IRegions regionList = (DevExpress.SolriNex.StructuralParser.IRegions)fileNode;
				return regionList.RegionRootNode;
			}
		}

		[Obsolete("Do not use -- deprecated")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextSelection Selection
		{
			get
			{
				if (_TextDocumentObject == null)
					throw (new ObjectDisposedException("TextDocumentObject"));
				return new TextSelection(_TextDocumentObject.Selection);
			}
		}

		public int Size
		{
			get { return _TextBuffer.Size; }
		}

		/// <summary>
		/// Created on first use; after Dispose disposes and drops it, the next access creates a
		/// new, empty cache.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SourceModelCache SourceModelCache
		{
			get
			{
				if (_SourceModelCache == null)
					_SourceModelCache = new SourceModelCache();
				return _SourceModelCache;
			}
		}

		public EnvDTE.TextPoint StartPoint
		{
			get
			{
				if (_TextDocumentObject == null)
					throw (new ObjectDisposedException("TextDocumentObject"));
				return _TextDocumentObject.StartPoint;
			}
		}

		public DevExpress.SolriNex.StructuralParser.TextStringCollection Strings
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.LanguageElement fileNode = FileNode;
				if (fileNode == null)
					return null;
				if (!(fileNode is DevExpress.SolriNex.StructuralParser.ITextStrings))
					return null;
				DevExpress.SolriNex.StructuralParser.ITextStrings textStrings = (DevExpress.SolriNex.StructuralParser.ITextStrings)fileNode;
				return textStrings.TextStrings;
			}
		}

		public string Text
		{
			get { return _TextBuffer.Text; }
		}

		public bool AllowEditsWhileDebugging
		{
			get
			{
				return _TextBuffer.AllowEditsWhileDebugging;
			}
		}

		/// <summary>
		/// Reports 0 without creating the collection.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int TextFieldCount
		{
			get
			{
				if (_TextFields == null) return 0;
				return _TextFields.Count;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextFields TextFields
		{
			get
			{
				if (_TextFields == null)
					_TextFields = new TextFields();
				return _TextFields;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextFieldTarget TextFieldTarget
		{
			get
			{
				return _TextFieldTarget;
			}
			set
			{
				_TextFieldTarget = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextFieldTarget FinalTextFieldTarget
		{
			get
			{
				return _FinalTextFieldTarget;
			}
			set
			{
				_FinalTextFieldTarget = value;
			}
		}

		public bool HasSplitView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				return GetHasSplitView(views);
			}
		}

		public TextView PrimaryView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				return GetPrimaryView(views);
			}
		}

		public TextView SecondaryView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				if (views.Length == 0)
					return null;
				for (int i = 0; i < views.Length; i++)
				{
					TextView view = views[i];
					if (view != null && view.IsSecondaryView)
						return view;
				}
				return null;
			}
		}
		/// <summary>
		/// Without a split, this is the primary view. With a split, the code window is asked for
		/// its last active view, falling back to the primary view when the window is missing, the
		/// call fails or no view comes back.
		/// </summary>
		public TextView LastActiveView
		{
			get
			{
				TextView[] views = GetTextViews(false);
				if (GetHasSplitView(views) == false)
					return GetPrimaryView(views);
				TextView primaryView = GetPrimaryView(views);
				if (primaryView == null)
				{
					Log.SendErrorWithStackTrace("TextDocument.PrimaryView returned null even though TextDocument.HasSplitView returned true.");
					return null;
				}
				IVsCodeWindow window = primaryView.VsCodeWindow;
				if (window == null)
					return primaryView;
				IVsTextView vsLastActiveView;
				int hr = window.GetLastActiveView(out vsLastActiveView);
				if (HResult.Failed(hr))
				{
					Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned while calling IVsCodeWindow.GetLastActiveView.", hr);
					return primaryView;
				}
				if (vsLastActiveView == null)
					return primaryView;
				return SolriNex.TextViews.FindTextView(vsLastActiveView);
			}
		}

		/// <summary>
		/// Analyses may nest; ParseIfNeeded does nothing until every BeginAnalysis has been
		/// matched. EndAnalysis clamps at zero, so extra calls cannot push the count negative.
		/// </summary>
		public void BeginAnalysis()
		{
			lock (_AnalysisSync)
				_AnalysisCounter++;
		}

		public void EndAnalysis()
		{
			lock (_AnalysisSync)
			{
				_AnalysisCounter--;
				if (_AnalysisCounter < 0)
					_AnalysisCounter = 0;
			}
		}

		public DevExpress.ZenmeRix.TextBuffers.ICompoundAction NewCompoundAction(string description)
		{
			return _TextBuffer.NewCompoundAction(description);
		}

		public DevExpress.ZenmeRix.TextBuffers.ICompoundAction NewCompoundAction(string description, bool saveSelection)
		{
			return _TextBuffer.NewCompoundAction(description, saveSelection);
		}

		/// <summary>
		/// Returns the negation of Saved while the object is not disposed, and false once it is.
		/// </summary>
		public bool HasChangesInMemory()
		{
			if (ParseState != DocumentParseState.WaitingForFullParse || ParseState != DocumentParseState.InSyncFromIncrementalParse)
			{
				if (!base.IsDisposed)
					return !Saved;
			}
			return false;
		}

		/// <summary>
		/// A missing file gives -1, which the buffer size is compared against directly.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool BufferAndFileSizesAreSame()
		{
			int bufferSize = _TextBuffer.Size;
			int fileSize = GetFileSize();
			return bufferSize == fileSize;
		}

		private int GetFileSize()
		{
			FileInfo fileInfo = new FileInfo(FullName);
			if (!fileInfo.Exists)
				return -1;
			return (int)fileInfo.Length;
		}

		public static TextDocument Active
		{
			get { return SolriNex.Documents.ActiveTextDocument; }
		}

		/// <summary>
		/// These explicit members forward to the wrapped buffer. SetText through this interface
		/// skips the padding, caret tracking and statistics of the public SetText.
		/// </summary>
		DevExpress.ZenmeRix.TextBuffers.ITextBufferLock DevExpress.ZenmeRix.TextBuffers.ITextBuffer.AddLock()
		{
			return _TextBuffer.AddLock();
		}

		int DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetLineLength(int line)
		{
			return _TextBuffer.GetLineLength(line);
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetLine(int line)
		{
			return _TextBuffer.GetLine(line);
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetText(int startLine, int startOffset, int endLine, int endOffset)
		{
			return _TextBuffer.GetText(startLine, startOffset, endLine, endOffset);
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end)
		{
			return _TextBuffer.GetText(start, end);
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetText(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return _TextBuffer.GetText(range);
		}

		DevExpress.SolriNex.StructuralParser.SourceRange DevExpress.ZenmeRix.TextBuffers.ITextBuffer.SetText(int startLine, int startOffset, int endLine, int endOffset, string text)
		{
			return _TextBuffer.SetText(startLine, startOffset, endLine, endOffset, text);
		}

		DevExpress.SolriNex.StructuralParser.SourceRange DevExpress.ZenmeRix.TextBuffers.ITextBuffer.SetText(DevExpress.SolriNex.StructuralParser.SourcePoint start, DevExpress.SolriNex.StructuralParser.SourcePoint end, string text)
		{
			return _TextBuffer.SetText(start, end, text);
		}

		DevExpress.SolriNex.StructuralParser.SourceRange DevExpress.ZenmeRix.TextBuffers.ITextBuffer.SetText(DevExpress.SolriNex.StructuralParser.SourceRange range, string text)
		{
			return _TextBuffer.SetText(range, text);
		}

		DevExpress.SolriNex.StructuralParser.SourceRange DevExpress.ZenmeRix.TextBuffers.ITextBuffer.SetText(string text)
		{
			return _TextBuffer.SetText(text);
		}

		FormatResult DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Format(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return _TextBuffer.Format(range);
		}

		DevExpress.ZenmeRix.TextBuffers.ICompoundAction DevExpress.ZenmeRix.TextBuffers.ITextBuffer.NewCompoundAction(string description)
		{
			return _TextBuffer.NewCompoundAction(description);
		}

		DevExpress.ZenmeRix.TextBuffers.ICompoundAction DevExpress.ZenmeRix.TextBuffers.ITextBuffer.NewCompoundAction(string description, bool saveSelection)
		{
			return _TextBuffer.NewCompoundAction(description, saveSelection);
		}

		DevExpress.ZenmeRix.TextBuffers.ITextEditPoint DevExpress.ZenmeRix.TextBuffers.ITextBuffer.NewEditPoint(int line, int offset)
		{
			return _TextBuffer.NewEditPoint(line, offset);
		}

		int DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Index
		{
			get { return _TextBuffer.Index; }
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.FullName
		{
			get { return _TextBuffer.FullName; }
		}

		bool DevExpress.ZenmeRix.TextBuffers.ITextBuffer.HasLanguageService
		{
			get { return _TextBuffer.HasLanguageService; }
		}

		Guid DevExpress.ZenmeRix.TextBuffers.ITextBuffer.LanguageServiceId
		{
			get { return _TextBuffer.LanguageServiceId; }
		}

		bool DevExpress.ZenmeRix.TextBuffers.ITextBuffer.IsChanging
		{
			get { return _TextBuffer.IsChanging; }
		}

		bool DevExpress.ZenmeRix.TextBuffers.ITextBuffer.IsModified
		{
			get { return _TextBuffer.IsModified; }
		}

		bool DevExpress.ZenmeRix.TextBuffers.ITextBuffer.IsReadOnly
		{
			get { return _TextBuffer.IsReadOnly; }
		}

		bool DevExpress.ZenmeRix.TextBuffers.ITextBuffer.IsUserReadOnly
		{
			get { return _TextBuffer.IsUserReadOnly; }
		}

		int DevExpress.ZenmeRix.TextBuffers.ITextBuffer.LineCount
		{
			get { return _TextBuffer.LineCount; }
		}

		DevExpress.SolriNex.StructuralParser.SourceRange DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Range
		{
			get { return _TextBuffer.Range; }
		}

		int DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Size
		{
			get { return _TextBuffer.Size; }
		}

		DevExpress.ZenmeRix.TextBuffers.IDocumentInfo DevExpress.ZenmeRix.TextBuffers.ITextBuffer.GetDocumentInfo()
		{
			return _TextBuffer.GetDocumentInfo();
		}

		string DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Text
		{
			get { return _TextBuffer.Text; }
		}

		DevExpress.ZenmeRix.Undo.ITextBufferUndoManager DevExpress.ZenmeRix.TextBuffers.ITextBuffer.UndoManager
		{
			get { return _TextBuffer.UndoManager; }
		}

		int DevExpress.ZenmeRix.TextBuffers.ITextBuffer.WindowCount
		{
			get { return _TextBuffer.WindowCount; }
		}

		/// <summary>
		/// Subscriptions go straight to the wrapped buffer's event, so handlers fire when that
		/// buffer is disposed.
		/// </summary>
		event DevExpress.ZenmeRix.TextBuffers.TextBufferDisposingEventHandler DevExpress.ZenmeRix.TextBuffers.ITextBuffer.Disposing
		{
			add
			{
				_TextBuffer.Disposing += value;
			}
			remove
			{
				_TextBuffer.Disposing -= value;
			}
		}

		#region IDocument Members

		/// <summary>
		/// Views that are not TextView instances become null before the public overloads run.
		/// </summary>
		DevExpress.SolriNex.StructuralParser.ICollapsibleRegion DevExpress.SolriNex.StructuralParser.IDocument.GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.RegionDirective region)
		{
			return GetCollapsibleRegion(region);
		}

		DevExpress.SolriNex.StructuralParser.ICollapsibleRegion DevExpress.SolriNex.StructuralParser.IDocument.GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			return GetCollapsibleRegion(range);
		}

		DevExpress.SolriNex.StructuralParser.ICollapsibleRegion DevExpress.SolriNex.StructuralParser.IDocument.GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.RegionDirective region, DevExpress.SolriNex.StructuralParser.IDXCoreTextView textView)
		{
			return GetCollapsibleRegion(region, textView as TextView);
		}

		DevExpress.SolriNex.StructuralParser.ICollapsibleRegion DevExpress.SolriNex.StructuralParser.IDocument.GetCollapsibleRegion(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.IDXCoreTextView textView)
		{
			return GetCollapsibleRegion(range, textView as TextView);
		}

		/// <summary>
		/// Both hooks raise the global parse events tagged with this document's full name.
		/// </summary>
		void DevExpress.SolriNex.StructuralParser.IDocument.OnBeforeParse(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.LanguageElement parent, DevExpress.SolriNex.StructuralParser.LanguageElement nodeBefore, DevExpress.SolriNex.StructuralParser.LanguageElement nodeAfter, DevExpress.SolriNex.StructuralParser.LanguageElementCollection invalidatedNodes)
		{
			EventNexus.OnBeforeParse(FullName, this, range, parent, nodeBefore, nodeAfter, invalidatedNodes);
		}

		void DevExpress.SolriNex.StructuralParser.IDocument.OnAfterParse(DevExpress.SolriNex.StructuralParser.SourceRange range, DevExpress.SolriNex.StructuralParser.LanguageElement parent, DevExpress.SolriNex.StructuralParser.LanguageElement nodeBefore, DevExpress.SolriNex.StructuralParser.LanguageElement nodeAfter, DevExpress.SolriNex.StructuralParser.LanguageElementCollection invalidatedNodes, DevExpress.SolriNex.StructuralParser.LanguageElement result)
		{
			EventNexus.OnAfterParse(FullName, this, range, parent, nodeBefore, nodeAfter, invalidatedNodes, result);
		}

		/// <summary>
		/// Parses the given context, passing false as the second argument, whereas FullParse passes
		/// the cache's UsePostponedParsing.
		/// </summary>
		DevExpress.SolriNex.StructuralParser.LanguageElement DevExpress.SolriNex.StructuralParser.IDocument.Parse(DevExpress.SolriNex.StructuralParser.ParserContext context)
		{
			return SolriNex.Language.Parse(context, false);
		}

		DevExpress.SolriNex.StructuralParser.IProjectElement DevExpress.SolriNex.StructuralParser.IDocument.GetProjectElement()
		{
			return GetProjectElement();
		}

		DevExpress.SolriNex.StructuralParser.IDXCoreTextView DevExpress.SolriNex.StructuralParser.IDocument.ActiveView
		{
			get { return ActiveView; }
		}

		DevExpress.SolriNex.StructuralParser.IDXCoreTextView DevExpress.SolriNex.StructuralParser.IDocument.InactiveView
		{
			get { return InactiveView; }
		}

		DevExpress.SolriNex.StructuralParser.IProjectElement DevExpress.SolriNex.StructuralParser.IDocument.ProjectElement
		{
			get { return this.ProjectElement; }
		}

		#endregion

		#region Continue SyncVSIPForBackwardCompatibility
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use TextDocument.VsTextBuffer")]
		internal IVsTextBuffer BufferObject
		{
			get
			{
				return VsTextBuffer;
			}
		}

		[Obsolete("Use TextDocument.GetLineLength()")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int LengthOfLine(int line)
		{
			return GetLineLength(line);
		}

		[Obsolete("Use TextDocument.SetText")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.SourceRange ReplaceLines(int startLine, int startOffset, int endLine, int endOffset, string text)
		{
			return SetText(startLine, startOffset, endLine, endOffset, text);
		}

		/// <summary>
		/// A zero-width range, so this is an insertion at the point.
		/// </summary>
		[Obsolete("Use TextDocument.InsertText")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.StructuralParser.SourceRange SetText(DevExpress.SolriNex.StructuralParser.SourcePoint point, string text)
		{
			return SetText(new DevExpress.SolriNex.StructuralParser.SourceRange(point, point), text);
		}
		#endregion

		bool DevExpress.SolriNex.StructuralParser.IDocument.IsDisposed
		{
			get { return base.IsDisposed; }
		}

		bool DevExpress.SolriNex.StructuralParser.IDocument.IsDisposing
		{
			get { return base.IsDisposing; }
		}
	}
}
