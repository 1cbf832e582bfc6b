/*
 * Keeps a collection of TextBuffer objects that mirrors the text documents loaded in the Visual
 * Studio running document table. On initialization it scans the documents already loaded, wraps
 * those whose document data exposes a text buffer, and attaches their open window frames. It then
 * subscribes to running document table events, so that later first locks, final unlocks, window
 * shows and hides, and renames keep the collection current. Additions, removals and renames are
 * announced through EventNexus. Lookups go by document cookie, full name or index.
 */
namespace DevExpress.ZenmeRix.TextBuffers {
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;

	using DevExpress.SolriNex.Core;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.ZenmeRix.Diagnostics;
	using DevExpress.ZenmeRix.Interop;
	using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
	using DevExpress.ZenmeRix.Win32;
	
	using Microsoft.VisualStudio;
	using Microsoft.VisualStudio.Shell.Interop;
	using Microsoft.VisualStudio.TextManager.Interop;
	using Microsoft.Win32.SafeHandles;

	/// <summary>
	/// The service is its own running document table event sink, so the handlers at the end of the
	/// class only start receiving calls after InitializeService has advised it.
	/// </summary>
	internal class TextBufferService : Service, ITextBufferService, IEnumerable, IVsRunningDocTableEvents3, IVsRunningDocTableEvents2, IVsRunningDocTableEvents {

		/// <summary>
		/// Created in InitializeService and set to null in FinalizeService, so every lookup and
		/// event handler depends on running between those two calls.
		/// </summary>
		private TextBufferCollection m_Collection;
		private IComConnectionPoint m_RunningDocumentTableConnectionPoint;

		/// <summary>
		/// The collection must exist before the existing documents are scanned into it. Advising
		/// comes last, so event handlers only ever see a collection that already holds the
		/// documents loaded before start-up.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause) {
			m_Collection = new TextBufferCollection();
			AddExistingTextBuffers();
			m_RunningDocumentTableConnectionPoint = new RunningDocumentTableConnectionPoint();
			m_RunningDocumentTableConnectionPoint.Advise(this);
		}

		/// <summary>
		/// Each buffer is disposed without any removing or removed events being raised. Unadvising
		/// before the collection is cleared stops further event calls from reaching a collection
		/// that is about to become null.
		/// </summary>
		protected internal override void FinalizeService(FinalizeCause cause) {
			foreach (TextBuffer textBuffer in m_Collection) {
				textBuffer.Dispose();
			}
			m_RunningDocumentTableConnectionPoint.Unadvise();
			m_RunningDocumentTableConnectionPoint = null;
			m_Collection.Clear();
			m_Collection = null;
		}

		protected internal override string Name {
			get { return "TextBuffers"; }
		}

		#region RunningDocumentTableConnectionPoint class

		/// <summary>
		/// Owns the single advise cookie. m_Hooked makes repeated Advise or Unadvise calls no-ops,
		/// and a failed COM call leaves m_Hooked unchanged.
		/// </summary>
		private class RunningDocumentTableConnectionPoint : IComConnectionPoint {
			#region Private Fields

			/// <summary>
			/// Returned by AdviseRunningDocTableEvents and only meaningful while m_Hooked is true.
			/// </summary>
			private uint m_Cookie;
			private bool m_Hooked;

			#endregion

			#region Public Methods

			/// <summary>
			/// The sink is type-checked before the lock is taken. When the advise call fails, the
			/// error is logged and m_Hooked stays false, so a later Advise tries again.
			/// </summary>
			public void Advise(object sink) {
				if (sink == null) {
					throw new ArgumentNullException("sink");
				}
				if (!(sink is IVsRunningDocTableEvents)) {
					throw new ArgumentException("sink does not implement IVsRunningDocTableEvents", "sink");
				}
				lock (this) {
					if (m_Hooked) {
						// already hooked
						return;
					}

					int hr = VisualStudioServices.VsRunningDocumentTable.AdviseRunningDocTableEvents(
						(IVsRunningDocTableEvents)sink, out m_Cookie);

					if (HResult.Failed(hr)) {
						TextBuffers.Log.SendErrorWithStackTrace(
							"Failed to advise IVsRunningDocTableEvents sink (0x{0:x8}).",
							hr
						);
						return;
					}
					m_Hooked = true;
				}
			}

			/// <summary>
			/// When unadvising fails, m_Hooked stays true, so the cookie is kept and a later
			/// Unadvise can retry it.
			/// </summary>
			public void Unadvise() {
				lock (this) {
					if (!m_Hooked) {
						// not hooked
						return;
					}

					int hr = VisualStudioServices.VsRunningDocumentTable.UnadviseRunningDocTableEvents(m_Cookie);

					if (HResult.Failed(hr)) {
						TextBuffers.Log.SendErrorWithStackTrace(
							"Failed to unadvise IVsRunningDocTableEvents sink (0x{0:x8}).",
							hr
						);
						return;
					}

					m_Hooked = false;
				}
			}

			#endregion
		}

		#endregion

		#region DocumentInfo struct

		/// <summary>
		/// A snapshot of one running document table entry: its cookie, its lock counts, its
		/// moniker, the managed document-data object, and a type derived from the interfaces that
		/// object exposes.
		/// </summary>
		private struct DocumentInfo {
			#region Public Static Fields

			public static readonly DocumentInfo Empty = new DocumentInfo(DocumentType.Unknown, 0, 0, 0, null, null);

			#endregion

			#region Private Fields

			private DocumentType m_Type;
			private int m_Cookie;
			private int m_ReadLocks;
			private int m_EditLocks;
			private string m_Moniker;
			private object m_Data;

			#endregion

			#region Private Constructors

			/// <summary>
			/// Used when the table lookup fails: the cookie is kept, but the type is Unknown, so
			/// callers skip the entry.
			/// </summary>
			private DocumentInfo(int cookie)
				: this(DocumentType.Unknown, cookie, 0, 0, null, null) { }

			private DocumentInfo(
				DocumentType type,
				int cookie,
				int readLocks,
				int editLocks,
				string moniker,
				object data
			) {
				m_Type = type;
				m_Cookie = cookie;
				m_ReadLocks = readLocks;
				m_EditLocks = editLocks;
				m_Moniker = moniker;
				m_Data = data;
			}

			#endregion

			#region Public Methods

			/// <summary>
			/// For example, a text buffer with cookie 26 formats as "TextBuffer (0000001a):
			/// '&lt;moniker&gt;'", and a null moniker is shown as NULL.
			/// </summary>
			public override string ToString() {
				return string.Format("{0} ({1:x8}): '{2}'",
					m_Type, m_Cookie, m_Moniker != null ? m_Moniker : "NULL");
			}

			#endregion

			#region Public Static Methods

			/// <summary>
			/// Cookie 0 returns Empty without querying the table. Otherwise the entry is classified
			/// in precedence order: a text buffer or text buffer provider, then a project, then a
			/// solution, else Unknown. When the table returns no document data, the type stays
			/// Unknown and Data stays null.
			/// </summary>
			public static DocumentInfo FromCookie(int cookie) {
				if (cookie == 0) {
					return Empty;
				}

				uint readLocks;
				uint editLocks;

				uint fullFlags;
				uint dwDocInCookie;
				
				string moniker;
				IVsHierarchy hierarchy;

				IntPtr docData;

				int hr = VisualStudioServices.VsRunningDocumentTable.GetDocumentInfo(
					(uint)cookie,
					out fullFlags, out readLocks, out editLocks,
					out moniker, out hierarchy,
					out dwDocInCookie, out docData
				);

				if (HResult.Failed(hr)) {
					TextBuffers.Log.SendErrorWithStackTrace("IVsRunningDocumentTable failed for 0x{0:x8} (0x{1:x8}).",
						cookie, hr);
					return new DocumentInfo(cookie);
				}

				DocumentType type = DocumentType.Unknown;
				object data = null;
				if (docData != IntPtr.Zero)
				{
					// The managed wrapper is created before the raw out pointer is released in the
					// finally block. Under COM out-parameter rules the caller owns that pointer's
					// reference, and the interface probes still need it.
					data = Marshal.GetObjectForIUnknown(docData);
					try {
						if (ComUtilities.HasInterface<IVsTextBuffer>(docData) || ComUtilities.HasInterface<IVsTextBufferProvider>(docData)) 
						{
							type = DocumentType.TextBuffer;
						} else if (ComUtilities.HasInterface<IVsProject>(docData)) {
							type = DocumentType.Project;
						}
						else if (ComUtilities.HasInterface<IVsSolution>(docData)) {
							type = DocumentType.Solution;
						}
						else {
							type = DocumentType.Unknown;
						}
					} finally {
						Marshal.Release(docData);
					}
				}
				return new DocumentInfo(type, cookie, (int)readLocks, (int)editLocks, moniker, data);
			}

			#endregion

			#region Public Properties

			public DocumentType Type {
				get { return m_Type; }
			}
			public int Cookie {
				get { return m_Cookie; }
			}
			public int ReadLocks {
				get { return m_ReadLocks; }
			}
			public int EditLocks {
				get { return m_EditLocks; }
			}
			public string Moniker {
				get { return m_Moniker; }
			}
			public object Data {
				get { return m_Data; }
			}

			#endregion
		};

        private enum DocumentType {
            Unknown = 0,
            TextBuffer,
            Project,
            Solution
        }
		#endregion

		#region Private Methods

		/// <summary>
		/// Reads cookies in batches of 10 until Next fails or returns none. For example, 23
		/// documents arrive as batches of 10, 10 and 3, then a call that fetches 0. count includes
		/// only buffers actually created, and the finally block logs the exit even after an early
		/// return.
		/// </summary>
		private void AddExistingTextBuffers() {
			int count = 0;
			TextBuffers.Log.Enter("ITextBufferService: Adding existing TextBuffers.");
			try {
				IEnumRunningDocuments enumDocuments;
				int hr = VisualStudioServices.VsRunningDocumentTable.GetRunningDocumentsEnum(out enumDocuments);
				if (HResult.Failed(hr)) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"Bad HRESULT (0x{0:x8}) returned from IVsRunningDocumentTable.GetRunningDocumentsEnum().",
						hr
					);
					return;
				}

				// Get all the cookies
				const int ArraySize = 10;
				uint[] cookies = new uint[ArraySize];
				uint fetched;
				while (HResult.Succeeded(enumDocuments.Next(ArraySize, cookies, out fetched)) && fetched > 0) {
					// Only the first 'fetched' entries of the array belong to this batch; entries
					// left over from the previous batch are never read.
					for (int i = 0; i < fetched; i++) {
						DocumentInfo info = DocumentInfo.FromCookie((int)cookies[i]);

						if (info.Type != DocumentType.TextBuffer) {
							continue;
						}

						if (AddNewTextBuffer(info) != null) {
							count++;
						}
					}
				}
				
				// Runs after every buffer has been added, because frames are matched to buffers by
				// cookie. It is skipped when the enumerator cannot be obtained.
				AddExistingDocumentWindows();
			} finally {
				TextBuffers.Log.Exit("ITextBufferService: Added {0} existing TextBuffers.", count);
			}
		}

		/// <summary>
		/// Attaches each open document window frame to the buffer with the same document cookie. A
		/// frame is skipped when its property read fails, when its cookie is not a boxed int, or
		/// when no tracked buffer has that cookie.
		/// </summary>
		private void AddExistingDocumentWindows() {
			IEnumWindowFrames enumDocFrames;
			int hr = VisualStudioServices.VsUIShell.GetDocumentWindowEnum(out enumDocFrames);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"Bad HRESULT (0x{0:x8}) returned from IVsUIShell.GetDocumentWindowEnum().",
					hr
				);
				return;
			}

			const int ArraySize = 10;
			IVsWindowFrame[] frameArray = new IVsWindowFrame[ArraySize];
			uint fetched;
			while (HResult.Succeeded(enumDocFrames.Next(ArraySize, frameArray, out fetched)) && fetched > 0) {
				for (int i = 0; i < fetched; i++) {
					IVsWindowFrame frame = frameArray[i];
					
					object docCookieValue;
					hr = frame.GetProperty((int)__VSFPROPID.VSFPROPID_DocCookie, out docCookieValue);

					if (HResult.Failed(hr)) {
						TextBuffers.Log.SendErrorWithStackTrace(
							"Bad HRESULT (0x{0:x8}) returned from IVsWindowFrame.GetProperty().",
							hr
						);
						continue;
					}

					if (docCookieValue == null || docCookieValue.GetType() != typeof(int)) {
						continue;
					}

					int docCookie = (int)docCookieValue;
					TextBuffer textBuffer = m_Collection.FromDocCookie(docCookie);
					if (textBuffer == null) {
						continue;
					}
					
					textBuffer.AddWindow(frame);
				}
			}
		}

		/// <summary>
		/// Resolves IVsTextLines either directly from the document data or through a text buffer
		/// provider. It returns null, creating nothing, when neither works or when the moniker is
		/// excluded below. A buffer is added to the collection before the added event is raised, so
		/// event handlers can already find it by cookie or name.
		/// </summary>
		private TextBuffer AddNewTextBuffer(DocumentInfo info) {
			if (info.Type != DocumentType.TextBuffer) {
				// This shouldn't happen, but if it does it should have been caught by the caller.
				TextBuffers.Log.SendWarningWithStackTrace(
					"Tried to create TextBuffer for '{0}' but it is not a text buffer.", info.Moniker);
				return null;
			}

			IVsTextLines textLines = info.Data as IVsTextLines;
			if (textLines == null) {
				IVsTextBufferProvider textBufferProvider = info.Data as IVsTextBufferProvider;
				if (textBufferProvider != null) {
					int hr = textBufferProvider.GetTextBuffer(out textLines);
					if (HResult.Failed(hr)) {
						textLines = null;
					}
				}
			}

			if (textLines == null) {
				TextBuffers.Log.SendWarningWithStackTrace(
					"Could not retrieve IVsTextLines for '{0}'", info.Moniker
				);
				return null;
			}

			// These monikers are skipped silently, with no log entry. Because the method returns
			// null, they are neither counted during the start-up scan nor tracked when they are
			// later locked.
			if((info.Moniker.EndsWith(".g.i.vb") ||
                info.Moniker.EndsWith(".g.i.cs") ||
            info.Moniker.EndsWith(".i.cache") ) ) //Intermediate temporary files used by the system
			{
				return null;
			}
			TextBuffer buffer = new TextBuffer(info.Cookie, info.Moniker, textLines);
			m_Collection.Add(buffer);
			EventNexus.OnTextBufferAdded(new TextBufferAddedEventArgs(buffer));
			return buffer;
		}

		/// <summary>
		/// An unknown cookie is a no-op. The removing event fires while the buffer is still in the
		/// collection, and the removed event fires after it has been taken out.
		/// </summary>
		private void RemoveTextBuffer(int docCookie) {
			TextBuffer buffer = m_Collection.FromDocCookie(docCookie);
			if (buffer == null) {
				return;
			}
			EventNexus.OnTextBufferRemoving(new TextBufferRemovingEventArgs(buffer));
			m_Collection.Remove(buffer);
			EventNexus.OnTextBufferRemoved(new TextBufferRemovedEventArgs(buffer));
		}

		/// <summary>
		/// The collection renames by moniker and returns null when no buffer had the old name, in
		/// which case no event is raised.
		/// </summary>
		private void RenameTextBuffer(string oldName, string newName) {
			TextBuffer buffer = m_Collection.Rename(oldName, newName);
			if (buffer == null) {
				return;
			}
			EventNexus.OnTextBufferRenamed(new TextBufferRenamedEventArgs(buffer, oldName, newName));
		}

		#endregion

		#region ITextBufferService Methods

		/// <summary>
		/// Returns null for cookies that are not tracked.
		/// </summary>
		public TextBuffer FromDocCookie(int docCookie) {
			if (!m_Collection.Contains(docCookie)) {
				return null;
			}
			return m_Collection.FromDocCookie(docCookie);
		}

		/// <summary>
		/// The document's FullName is used as the moniker key.
		/// </summary>
		public ITextBuffer FromTextDocument(TextDocument document) {
			if (document == null) {
				return null;
			}
			return this[document.FullName];
		}

		/// <summary>
		/// The path is expanded with GetLongPathName so that a short-form name matches the monikers
		/// stored in the collection. An untracked file is loaded into a cached invisible editor.
		/// Its document data is requested only to force the load and is released at once. The
		/// result is the collection entry for that name afterwards, which is null unless a buffer
		/// was added while the file loaded, for example by OnAfterFirstDocumentLock. A GetDocData
		/// failure is logged but still falls through to that lookup.
		/// </summary>
		public ITextBuffer Open(string fileName) {
			fileName = DevExpress.SolriNex.Win32.NativeMethods.GetLongPathName(fileName);
			if (m_Collection.Contains(fileName)) {
				return m_Collection[fileName];
			}

			IVsInvisibleEditorManager invisibleEditorManager = VisualStudioServices.Query<SVsInvisibleEditorManager, IVsInvisibleEditorManager>();
			if (invisibleEditorManager == null) {
				TextBuffers.Log.SendErrorWithStackTrace("Could not retrieve IVsInvisibleEditorManager service.");
				return null;
			}
			IVsInvisibleEditor invisibleEditor;
			int hr = invisibleEditorManager.RegisterInvisibleEditor(
				fileName,
				null, (int)_EDITORREGFLAGS.RIEF_ENABLECACHING, null, out invisibleEditor
			);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"Bad HRESULT ({0:x8}) returned from IVsInvisibleEditorManager.RegisterInvisibleEditor().",
					hr
				);
				return null;
			}
			IntPtr docData = IntPtr.Zero;
			Guid riid = typeof(IVsTextLines).GUID;
			hr = invisibleEditor.GetDocData(0, ref riid, out docData);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"Bad HRESULT ({0:x8}) returned from IVsInvisibleEditor.GetDocData().",
					hr
				);
			}
			if (docData != IntPtr.Zero) {
				Marshal.Release(docData);
			}
			return m_Collection[fileName];
		}

		/// <summary>
		/// Each overload forwards to the matching MultiFileCompoundAction constructor; this one
		/// passes saveSelection as false.
		/// </summary>
		public ICompoundAction NewMultiFileCompoundAction(string description) {
			return NewMultiFileCompoundAction(description, false);
		}
		public ICompoundAction NewMultiFileCompoundAction(string description, bool saveSelection) {
			return new MultiFileCompoundAction(description, saveSelection);
		}
		public ICompoundAction NewMultiFileCompoundAction(string description, int topLine, SourceRange selection) {
			return new MultiFileCompoundAction(description, topLine, selection);
		}
		public ICompoundAction NewMultiFileCompoundAction(
			string description,
			int topLine,
			SourceRange selection,
			string fileName
		) {
			return new MultiFileCompoundAction(description, topLine, selection, fileName);
		}

		#endregion

		#region ITextBufferService Properties

		/// <summary>
		/// Asks the selection monitor for the current document frame, reads that frame's moniker,
		/// and looks the moniker up in the collection. Each failed step logs an error and returns
		/// null. A frame whose document is not tracked also yields whatever the name indexer
		/// returns.
		/// </summary>
		public ITextBuffer Active {
			get {
				object currentElementValue;
				int hr = VisualStudioServices.VsShellMonitorSelection.GetCurrentElementValue(
					(uint)VSConstants.VSSELELEMID.SEID_DocumentFrame,
					out currentElementValue
				);
				if (HResult.Failed(hr)) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"Bad HRESULT (0x{0:x8}) returned from IVsMonitorSelection.GetCurrentElementValue(SEID_DocumentFrame).",
						hr
					);
					return null;
				}

				IVsWindowFrame activeFrame = currentElementValue as IVsWindowFrame;
				if (activeFrame == null) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"Document frame returned from IVsMonitorSelection.GetCurrentElementValue(SEID_DocumentFrame) does not implement IVsWindowFrame.");
					return null;
				}

				object mkDocument;
				hr = activeFrame.GetProperty((int)__VSFPROPID.VSFPROPID_pszMkDocument, out mkDocument);
				if (HResult.Failed(hr)) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"Bad HRESULT (0x{0:x8}) returned from IVsWindowFrame.GetProperty(VSFPROPID_pszMkDocument).",
						hr
					);
					return null;
				}

				if (mkDocument == null) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"mkDocument returned from IVsWindowFrame.GetProperty(VSFPROPID_pszMkDocument) is null.");
					return null;
				}

				if (mkDocument.GetType() != typeof(string)) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"mkDocument returned from IVsWindowFrame.GetProperty(VSFPROPID_pszMkDocument) is not of type string.");
					return null;
				}

				string moniker = (string)mkDocument;
				return m_Collection[moniker];
			}
		}

		public int Count {
			get { return m_Collection.Count; }
		}

		public ITextBuffer this[int index] {
			get { return m_Collection[index]; }
		}

		public ITextBuffer this[string fullName] {
			get { return m_Collection[fullName]; }
		}

		#endregion

		#region IEnumerable Members

		public IEnumerator GetEnumerator() {
			return m_Collection.GetEnumerator();
		}

		#endregion

		#region IVsRunningDocTableEvents Members

		#region IVsRunningDocTableEvents3 Members

		/// <summary>
		/// Save and plain attribute-change notifications are acknowledged with OK and otherwise
		/// ignored.
		/// </summary>
		public int OnAfterSave(uint docCookie) {
			return HResult.OK;
		}

		#endregion

		#region IVsRunningDocTableEvents2 Members

		/// <summary>
		/// Only untracked cookies are looked up, so a document that is locked again is not wrapped
		/// twice. Non-text entries are ignored, and the handler returns OK whatever happens.
		/// </summary>
		public int OnAfterFirstDocumentLock(
			uint docCookie,
			uint dwRDTLockType,
			uint dwReadLocksRemaining,
			uint dwEditLocksRemaining) {

			if (!m_Collection.Contains((int)docCookie)) {
				DocumentInfo info = DocumentInfo.FromCookie((int)docCookie);
				if (info.Type == DocumentType.TextBuffer) {
					AddNewTextBuffer(info);
				}
			}

			return HResult.OK;
		}

		public int OnBeforeSave(uint docCookie) {
			return HResult.OK;
		}

		public int OnAfterAttributeChange(uint docCookie, uint grfAttribs) {
			return HResult.OK;
		}

		public int OnBeforeLastDocumentUnlock(
			uint docCookie, 
			uint dwRDTLockType, 
			uint dwReadLocksRemaining, 
			uint dwEditLocksRemaining ) {
			
			// For example, releasing a read lock while one edit lock remains keeps the buffer; it
			// is removed only when both remaining counts reach 0.
			if (dwReadLocksRemaining == 0	// We don't care if we lock vs unlock.
				&& dwEditLocksRemaining == 0	// If the buffer contains this docCookie, remove it from the collection.
				&& m_Collection.Contains((int)docCookie)) {
				RemoveTextBuffer((int)docCookie);
			}
			return HResult.OK;
		}

		#endregion

		#region IVsRunningDocTableEvents Members

		/// <summary>
		/// Only the first show of a frame attaches it, so showing an already displayed frame again
		/// does not add it a second time.
		/// </summary>
		public int OnBeforeDocumentWindowShow(uint docCookie, int fFirstShow, IVsWindowFrame pFrame) {
			if (fFirstShow == 1) {
				TextBuffer buffer = m_Collection.FromDocCookie((int)docCookie);
				if (buffer != null) {
					buffer.AddWindow(pFrame);
				}
			}
			return HResult.OK;
		}

		/// <summary>
		/// Acts only when the cookie is 0 and a frame is given, finding the buffer through the
		/// frame's moniker instead. Hides that report a non-zero cookie leave the buffer's windows
		/// unchanged.
		/// </summary>
		public int OnAfterDocumentWindowHide(uint docCookie, IVsWindowFrame pFrame) {
			if (docCookie == 0 && pFrame != null) {
				object mkDocument;
				int hr = pFrame.GetProperty((int)__VSFPROPID.VSFPROPID_pszMkDocument, out mkDocument);
				if (HResult.Failed(hr)) {
					TextBuffers.Log.SendErrorWithStackTrace(
						"Bad HRESULT (0x{0:x8}) returned from IVsWindowFrame.GetProperty().",
						hr
					);
				} else if (mkDocument != null && mkDocument.GetType() == typeof(string)) {
					TextBuffer buffer = m_Collection[(string)mkDocument];
					if (buffer != null) {
						buffer.RemoveWindow(pFrame);
					}
				}
			}
			return HResult.OK;
		}

		public int OnAfterAttributeChangeEx(
			uint docCookie,
			uint grfAttribs,
			IVsHierarchy pHierOld, uint itemidOld, string pszMkDocumentOld,
			IVsHierarchy pHierNew, uint itemidNew, string pszMkDocumentNew) {

			// Acts only when the RDTA_MkDocument bit is set; for example, a change that carries
			// only other attribute bits renames nothing. The rename itself is keyed by the old and
			// new monikers, not by the cookie.
			if ((grfAttribs & (uint)(__VSRDTATTRIB.RDTA_MkDocument)) == (uint)__VSRDTATTRIB.RDTA_MkDocument
				&& m_Collection.Contains((int)docCookie)) {
					RenameTextBuffer(pszMkDocumentOld, pszMkDocumentNew);
			}
			return HResult.OK;
		}

		#endregion

		#endregion
	}
}
