using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.TextViews;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using HResult = DevExpress.ZenmeRix.Win32.HResult;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// An infrastructure class that provides control over text editor instances.
	/// TextViewServices acts as a container for the individual document editors
	/// on the screen.  
	/// </summary>
	public sealed class TextViewServices : Service, ICollection,
	  IEnumerable {
		private TextManagerEventSink m_TextManagerEvents;
		private List<IVsTextView> m_VsTextViews;
		private Dictionary<IVsTextView, TextView> m_Views;
		private List<TextView> m_ViewsByIndex;
		private bool m_EditorFontChanging;
		private bool m_ExecutingEditLineDown;

		#region Service Overrides

		internal TextViewServices() { }

		protected internal override void InitializeService(InitializeCause cause) {
			DevExpress.SolriNex.Core.EventNexus.ZenmeRixLoaded += new DevExpress.SolriNex.Core.ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
		}

		protected internal override void FinalizeService(FinalizeCause cause) {
			// Stops listening to the text manager before the views are cleared, so no register or
			// unregister callback arrives halfway through the teardown.
			StopTextManagerEvents();
			DevExpress.SolriNex.Core.EventNexus.InternalEditorFontChanged -= new DevExpress.SolriNex.Core.SimpleEventHandler(ehInternalEditorFontChanged);
			DevExpress.SolriNex.Core.EventNexus.CommandExecuting -= new DevExpress.SolriNex.Core.CommandExecutingEventHandler(ehCommandExecuting);
			DevExpress.SolriNex.Core.EventNexus.CommandExecuted -= new DevExpress.SolriNex.Core.CommandExecutedEventHandler(ehCommandExecuted);
			VSCore.Manager.TextViewManager.Stop();
			// Runs last so that every TextView is disposed once the text view manager has stopped.
			ClearTextViews();
		}

		protected internal override void LoaderEngineRegistered() {
			AddExistingVsTextViews();
		}

		protected internal override string Name {
			get { return "TextViews"; }
		}

		#endregion

		private TextView FindTextViewByHandle(HWND handle) {
			if (m_ViewsByIndex == null)
				return null;
			foreach (TextView textView in m_ViewsByIndex) {
				IntPtr textViewHandle = textView.VsTextView.GetWindowHandle();
				if (textViewHandle == handle.Handle)
					return textView;
			}
			return null;
		}

		#region Event Handlers

		private void ehCommandExecuting(DevExpress.SolriNex.Core.CommandExecutingEventArgs ea) {
			// Reset on every command so the flag is true only while Edit.LineDown itself is
			// executing; ehCommandExecuted clears it again.
			m_ExecutingEditLineDown = false;
			if (ea.CommandName == "Edit.LineDown")
				m_ExecutingEditLineDown = true;
		}

		private void ehCommandExecuted(DevExpress.SolriNex.Core.CommandExecutedEventArgs ea) {
			m_ExecutingEditLineDown = false;
		}

		private void ehInternalEditorFontChanged(EventArgs e) {
			if (m_ViewsByIndex == null)
				return;
			foreach (TextView textView in m_ViewsByIndex)
				textView.FontChanged();
			// The flag is set only after every view has been told of the font change; the shown
			// code raises the public EditorFontChanged event through EditorFontUpdated, and when
			// no views exist it is called at once so the event still fires.
			m_EditorFontChanging = true;
			// With one or more views open, EditorFontUpdated is called from elsewhere, so the
			// public event waits until a view reports the new font.
			if (m_ViewsByIndex.Count == 0)
				EditorFontUpdated();
		}

		private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea) {
			// Unsubscribes first so the start-up work below runs once even if ZenmeRixLoaded is
			// raised again.
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			StartTextManagerEvents();
			EventNexus.InternalEditorFontChanged += new SimpleEventHandler(ehInternalEditorFontChanged);
			EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.CommandExecuted += new CommandExecutedEventHandler(ehCommandExecuted);
			VSCore.Manager.TextViewManager.Start();
			// Refresh comes last, after the event sinks and the view manager have started.
			Refresh();
		}

		#endregion

		private void StartTextManagerEvents() {
			if (m_TextManagerEvents != null)
				return;
			m_TextManagerEvents = new TextManagerEventSink(this);
		}

		private void StopTextManagerEvents() {
			if (m_TextManagerEvents == null)
				return;
			m_TextManagerEvents.Dispose();
			m_TextManagerEvents = null;
		}

		private void AddVsTextView(IVsTextView view) {
			if (view == null)
				throw new ArgumentNullException("view");

			if (m_VsTextViews == null)
				m_VsTextViews = new List<IVsTextView>();
			else if (m_VsTextViews.Contains(view)) {
				Log.SendErrorWithStackTrace("Attempted to add a registered IVsTextView but it has already been added.");
				return;
			}

			m_VsTextViews.Add(view);
			Log.SendMsg("IVsTextView registered by Visual Studio.");
		}

		private void RemoveVsTextView(IVsTextView view) {
			if (view == null)
				throw new ArgumentNullException("view");

			if (m_VsTextViews == null || !m_VsTextViews.Contains(view)) {
				Log.SendErrorWithStackTrace("Attempted to remove a registered IVsTextView but it was not found.");
				return;
			}

			m_VsTextViews.Remove(view);
			// The list is set back to null when it empties, so null and empty both mean that no
			// views are registered and every reader checks for null.
			if (m_VsTextViews.Count == 0)
				m_VsTextViews = null;
			Log.SendMsg("IVsTextView unregistered by Visual Studio.");

			// The TextView wrapper is disposed only after the raw view is unregistered; views
			// Visual Studio registered without ever being wrapped have no TextView and are
			// skipped.
			TextView textView = FindTextView(view);
			if (textView != null)
				DisposeTextView(textView);
		}

		private void AddExistingVsTextViews() {
			int total = 0;
			Log.Enter("Adding existing IVsTextViews...");
			try {
				// Starts from an empty registry, since every open view is registered again below.
				ClearVsTextViews();

				// Get the list of documents currently open...
				IEnumRunningDocuments enumDocuments;
				int hr = VisualStudioServices.VsRunningDocumentTable.GetRunningDocumentsEnum(out enumDocuments);
				if (HResult.Failed(hr)) {
					Log.SendErrorWithStackTrace("Bad HRESULT ({0:hr}) returned from IVsRunningDocumentTable.GetRunningDocumentsEnum().", hr);
					return;
				}

				// Loop through each open document...
				uint celt = (uint)10;
				uint[] rg = new uint[celt];
				uint celtFetched;
				do {
					// Grab a batch of open document handles...
					hr = enumDocuments.Next(celt, rg, out celtFetched);
					if (HResult.Failed(hr)) {
						Log.SendErrorWithStackTrace("Bad HRESULT ({0:hr}) returned from IEnumRunningDocuments.Next().", hr);
						return;
					}

					// For each of the documents in the batch...
					for (int i = 0; i < celtFetched; i++) {
						// Retrieve the IDocData for the document...
						uint pgrfRDTFlags;
						uint dwReadLocks;
						uint dwEditLocks;
						string pbstrMkDocument;
						IVsHierarchy pHier;
						uint pitemid;
						IntPtr ptrDocData;
						hr = VisualStudioServices.VsRunningDocumentTable.GetDocumentInfo(rg[i], out pgrfRDTFlags, out dwReadLocks, out dwEditLocks, out pbstrMkDocument, out pHier, out pitemid, out ptrDocData);
						if (HResult.Failed(hr)) {
							Log.SendErrorWithStackTrace("Bad HRESULT ({1:hr}) returned from IVsRunningDocumentTable.GetDocumentInfo({0:x8}).", rg[i], hr);
							// A document whose info cannot be read is skipped so the rest of the
							// batch is still handled.
							continue;
						}

						// See if we can get an IVsTextBuffer from the IDocData...
						object ptrVsTextBuffer = MarshalEx.GetObjectForIUnknownAndRelease(ptrDocData);
						IVsTextBuffer textBuffer = GetBufferFromDocData(ptrVsTextBuffer);
						if (textBuffer != null) {
							// See if the text buffer for the document has any text views...
							IVsTextView[] textViews = GetViewsForBuffer(textBuffer);
							foreach (IVsTextView textView in textViews) {
								// Found some...
								AddVsTextView(textView);
								// Views found here are wrapped straight away and raise
								// TextViewCreated, because Visual Studio registered them before
								// this service was listening.
								CreateNewTextView(textView);
								++total;
							}
							Log.SendMsg("Added {0} view{1} for '{2}'", textViews.Length, (textViews.Length != 1) ? "s" : string.Empty, pbstrMkDocument);
						}
					}
				} while (celtFetched == celt);
			} finally {
				Log.Exit("Adding existing IVsTextViews: {0} total.", total);
			}
		}

		private void ClearVsTextViews() {
			if (m_VsTextViews == null)
				return;
			m_VsTextViews.Clear();
			m_VsTextViews = null;
		}

		private void ClearTextViews() {
			Log.Enter("Clearing TextViews...");
			try {
				if (m_ViewsByIndex == null)
					return;
				// Walks backwards because DisposeTextView removes each entry from m_ViewsByIndex;
				// a forward loop would skip every other view.
				for (int i = m_ViewsByIndex.Count - 1; i >= 0; i--)
					DisposeTextView(m_ViewsByIndex[i]);
			} finally {
				Log.Exit();
			}
		}

		private void DisposeTextView(TextView view) {
			if (view == null)
				throw new ArgumentNullException("view");
			bool profileNeeded = SolriNex.Profiling.NeedProfileDocumentClosing;
			IProfilingTask task = null;
			if (profileNeeded)
				task = SolriNex.Profiling.Task("Document  closing - getting VsTextView");
			IVsTextView vsTextView = view.VsTextView;
			if (task != null)
				task.End();
			task = null;
			if (profileNeeded)
				task = SolriNex.Profiling.Task("Document  closing - removing view");
			// Both indexes are updated together so the list and the dictionary always hold the
			// same views; drop either removal and enumeration or lookup keeps returning a disposed
			// view.
			m_ViewsByIndex.Remove(view);
			// The key is the IVsTextView read from the view before its removal, so the dictionary
			// entry goes even when the caller found the view through a different reference by
			// window handle.
			m_Views.Remove(vsTextView);
			if (task != null)
				task.End();
			task = null;
			Log.SendMsg("TextView for IVsTextView ({0:x8}) disposed.", vsTextView.GetHashCode());

			if (profileNeeded)
				task = SolriNex.Profiling.Task("Document  closing - disposing view");
			// A view already disposing or disposed is removed from the indexes but not disposed
			// again, so a dispose that reaches back here through the unregister path runs only
			// once.
			if (!view.IsDisposing && !view.IsDisposed)
				view.Dispose();
			if (task != null)
				task.End();
			task = null;
		}

		private IVsTextBuffer GetBufferFromDocData(object docData) {
			if (docData == null)
				return null;

			// See if we can get an IVsTextBuffer from the IDocData...
			IVsTextBuffer textBuffer = docData as IVsTextBuffer;
			// Some document data is not a text buffer itself but provides one, so both routes are
			// tried; null means the document has no text buffer to view.
			if (textBuffer == null) {
				// The current doc data does not support the IVsTextBuffer interface.
				// See if it supports the IVsTextBufferProvider interface instead...
				IVsTextBufferProvider provider = docData as IVsTextBufferProvider;
				IVsTextLines textLines;
				if (provider != null && HResult.Succeeded(provider.GetTextBuffer(out textLines)))
					textBuffer = textLines;
			}
			return textBuffer;
		}

		private IVsTextView[] GetViewsForBuffer(IVsTextBuffer buffer) {
			if (buffer == null)
				throw new ArgumentNullException("buffer");

			// Get the IVsView enumerator for the document...
			IVsEnumTextViews viewEnum;
			int hr = VisualStudioServices.VsTextManager.EnumViews(buffer, out viewEnum);
			if (HResult.Failed(hr)) {
				Log.SendErrorWithStackTrace("Error returned while requesting a text view enumerator for a text buffer: 0x{0:x8}", hr);
				// On any COM failure an empty array is returned instead of null, so callers can
				// iterate without checking.
				return new IVsTextView[] { };
			}

			// Get the number of text views...
			uint celtFetched = (uint)0;
			// The count sizes the array below so that a single Next call fetches every view.
			hr = viewEnum.GetCount(ref celtFetched);
			if (HResult.Failed(hr)) {
				Log.SendErrorWithStackTrace("Error returned while requesting the number of text views for a text buffer: 0x{0:x8}", hr);
				return new IVsTextView[] { };
			}

			IVsTextView[] textViews = new IVsTextView[celtFetched];
			// Get the text views...
			uint pceltFetched = (uint)0;
			hr = viewEnum.Next(celtFetched, textViews, ref pceltFetched);
			if (HResult.Failed(hr)) {
				Log.SendErrorWithStackTrace("Error returned while enumerating text views for a text buffer: 0x{0:x8}", hr);
				return new IVsTextView[] { };
			}
			return textViews;
		}

		internal void EditorFontUpdated() {
			// Returns early unless a font change is pending, so repeated calls raise
			// EditorFontChanged at most once per change.
			if (!m_EditorFontChanging)
				return;
			DevExpress.SolriNex.Core.EventNexus.OnEditorFontChanged(EventArgs.Empty);
			m_EditorFontChanging = false;
		}

		internal TextView[] GetTextViewsForBuffer(IVsTextLines buffer) {
			if (buffer == null)
				throw new ArgumentNullException("buffer");
			List<TextView> textViews = new List<TextView>();
			foreach (TextView view in this) {
				if (view.Buffer == buffer)
					textViews.Add(view);
			}
			return textViews.ToArray();
		}

		internal TextView FindTextView(IVsTextView view) {
			if (view == null)
				return null;
			if (m_Views == null)
				return null;
			TextView result;
			// An exact reference match is tried first; a window handle comparison is slower and
			// makes a COM call for every known view.
			if (m_Views.TryGetValue(view, out result))
				return result;
			// Visual Studio sometimes holds two references to the same view,
			// and these references are not EQ. So, if we get here, it means
			// that it's probably one of those "shadow references," so try to
			// find it based on its window handle...
			IntPtr handle = view.GetWindowHandle();
			result = FindTextViewByHandle((HWND)handle);
			if (result!=null)
				return result;

			return null;
		}

		internal bool ExecutingEditLineDown {
			get { return m_ExecutingEditLineDown; }
			set { m_ExecutingEditLineDown = value; }
		}

		#region Public Members

		/// <summary>
		/// An obsolete method, left in the XML and ZenmeRix for backwards compatibility.
		/// </summary>
		/// <param name="handle">The native Win32 view handle.</param>
		/// <returns>The text view associated with the view handle..</returns>
		[Obsolete("TextViewServices.FromHandle is not supported!")]
		public TextView FromHandle(HWND handle) {
			return FindTextViewByHandle(handle);
		}

		/// <summary>
		/// Use TextDocument.FindView to obtain the DevExpress.SolriNex.Core.TextView object associated with an IVsTextView text view object.
		/// </summary>
		/// <param name="handle">The native Win32 view handle</param>
		/// <returns>The text view associated with the already registered view handle.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IVsTextView FindByHandle(HWND handle) {
			// Searches the raw views Visual Studio registered, including those with no TextView
			// wrapper yet.
			if (m_VsTextViews == null)
				return null;
			foreach (IVsTextView vsView in m_VsTextViews){
				if ((IntPtr)vsView.GetWindowHandle() == handle.Handle)
					return vsView;
			}
			return null;
		}

		/// <summary>
		/// Retrieves the open Visual Studio text editor for the currently active file, or null if all Visual Studio text editors are closed.
		/// </summary>
		/// <param name="throwOnError">Whether to throw an exception on COM error.</param>
		/// <returns>A text view object with which you can manipulate a given text document in the editor.</returns>
		public TextView[] Get(bool throwOnError) {
			return Get(SolriNex.Documents.ActiveTextDocument, throwOnError);
		}
		/// <summary>
		/// Retrieves the open Visual Studio text editor for the specified document, or null if all Visual Studio text editors are closed.
		/// </summary>
		/// <param name="document">The text document to retrieve the active view from.</param>
		/// <param name="throwOnError">Whether to throw an exception on COM error.</param>
		/// <returns>A text view object with which you can manipulate a given text document in the editor.</returns>
		public TextView[] Get(TextDocument document, bool throwOnError) {
			if (document == null)
				return null;
			return document.GetTextViews(throwOnError); 
		}
		/// <summary>Retrieves the open Visual Studio text editor for the specified document, or null if all Visual Studio text editors or the text document is closed.</summary>
		/// <returns>A text view object with which you can manipulate a given text document in the editor.</returns>
		public TextView[] Get() { return Get(SolriNex.Documents.ActiveTextDocument, false); }
		/// <summary>Retrieves the open Visual Studio text editor for the currently active file, or null if all Visual Studio text editors are closed.</summary>
		/// <param name="document">The text document to retrieve the active view from.</param>
		/// <returns>A text view object with which you can manipulate a given text document in the editor.</returns>
		public TextView[] Get(TextDocument document) { return Get(document, false); }

		/// <summary>
		/// Restores the position of a ViewPosition class.
		/// </summary>
		/// <param name="viewPosition">The DevExpress.SolriNex.Core.ViewPosition class to restore.</param>
		/// <returns>The view with the restored selection,or null if a text editor was not opened.</returns>
		public TextView RestorePosition(ViewPosition viewPosition) {
			if (viewPosition != null)
				return viewPosition.Restore();
			return null;
		}
		/// <summary>
		/// Saves the current position of the cursor into iSolriNex.Core.ViewPosition.
		/// </summary>
		/// <param name="textView">The view whose position will be stored in ViewPosition. null is the active view.</param>
		/// <returns>A structure that stores the position of an edit point in a view.</returns>
		public ViewPosition SavePosition(TextView textView) {
			if (textView == null)
				textView = Active;
			if (textView == null)
				return null;
			return textView.GetPosition();
		}
		/// <summary>
		/// Saves the current position of the cursor into iSolriNex.Core.ViewPosition.
		/// </summary>
		/// <returns>A structure that stores the position of an edit point in a view.</returns>
		public ViewPosition SavePosition() { return SavePosition(null); }


		/// <summary>
		/// Makes the view a candidate for receiving the keyboard focus.
		/// </summary>
		/// <param name="textView">The view to set focus.</param>
		public void Focus(TextView textView) {
			if (textView != null)
				textView.SetFocus();
		}

		/// <summary>
		/// Places a handler on a close for every TextView's OnPaint event.
		/// </summary>
		public void GdiPaint(EditorPaintEventHandler editorPaintEventHandler) {
			SolriNex.Documents.GdiPaintOnTextViews(editorPaintEventHandler);
		}

		/// <summary>
		/// Refreshes the text editor in Visual Studio so that new code can be displayed correctly.
		/// </summary>
		public void Refresh() {
			SolriNex.Documents.RefreshTextViews();
		}

		#endregion

		private void SetTextViewAdornments(TextView view) {
			if (view == null)
				return;
			SolriNex.Adornments.SetAdornmentsHost(view);
		}

		/// <summary>
		/// Create a new IDevExpressScintillaTextView for an existing Visual Studio IVsTextView
		/// </summary>
		/// <param name="view">The IVsTextView in which the view will be located.</param>
		/// <returns>The text editor obtained from a text editor handle.</returns>
		public TextView RequestTextView(IVsTextView view) {
			// Returns the cached wrapper when one exists, shadow references included, so an active
			// view is never wrapped twice.
			TextView result = FindTextView(view);
			if (result != null)
				return result;
			return CreateNewTextView(view);
		}

		public TextView CreateNewTextView(IVsTextView view) {
			return CreateNewTextView(view, true);
		}
		/// <summary>
		/// Create a new IDevExpressScintillaTextView for an existing Visual Studio IVsTextView
		/// </summary>
		/// <param name="view">The IVsTextView in which the view will be located.</param>
		/// <returns>The text editor obtained from a text editor handle.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextView CreateNewTextView(IVsTextView view, bool generateEvent) {
			// The dictionary and the list are created together, so when m_Views is not null
			// m_ViewsByIndex is not null either.
			if (m_Views == null) {
				m_Views = new Dictionary<IVsTextView, TextView>();
				m_ViewsByIndex = new List<TextView>();
			} else if (m_Views.ContainsKey(view)) {
				Log.SendErrorWithStackTrace("Attempt made to create a TextView that already exists.");
				// A duplicate create returns the existing wrapper, so callers always receive the
				// single TextView held for that IVsTextView.
				return m_Views[view];
			}

			TextView result = VSCore.Manager.TextViewManager.CreateTextView(view) as TextView;
			// A view the manager does not turn into a TextView is returned as null and never
			// indexed.
			if (result == null) return result;
			m_ViewsByIndex.Add(result);
			m_Views.Add(view, result);
			SetTextViewAdornments(result);
			// AddExistingVsTextViews uses the one-argument overload, so views found at start-up
			// raise the event too.
			if (generateEvent)
				EventNexus.OnTextViewCreated(result);
			Log.SendMsg("TextView for IVsTextView ({0:x8}) created.", view.GetHashCode());
			return result;
		}

		/// <summary>
		/// Enables subclassing for GDI TextViews.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void EnableSubClasses() {
			if (m_ViewsByIndex == null) return;
			foreach (TextView view in m_ViewsByIndex) {
				IGdiTextView gdiView = view as IGdiTextView;
				if (gdiView != null && !view.IsDisposed && !view.IsDisposing)
					gdiView.EnableSubClass();
			}
		}

		/// <summary>
		/// Disables subclassing for GDI TextViews.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DisableSubClasses() {
			if (m_ViewsByIndex == null) return;
			foreach (TextView view in m_ViewsByIndex) {
				IGdiTextView gdiView = view as IGdiTextView;
				if (gdiView != null && !view.IsDisposed && !view.IsDisposing)
					gdiView.DisableSubClass();
			}
		}

		#region Properties

		/// <summary>
		/// Returns the text editor of the given text document that has the currently focused file, or null if all Visual Studio text editors are closed.
		/// </summary>
		public TextView Active {
			get {
				TextDocument document = SolriNex.Documents.ActiveTextDocument;
				if (document == null)
					return null;
				IVsTextView textView;
				// Returns null on any COM failure instead of throwing, so Active is null both when
				// no editor is open and when the lookup fails.
				int hr = VisualStudioServices.VsTextManager.GetActiveView(0 /* Must be zero */, document.VsTextBuffer, out textView);
				if (HResult.Failed(hr))
					return null;
				if (textView == null)
					return null;
				return RequestTextView(textView);
			}
		}

		/// <summary>
		/// Used for localization. If true, the IME composition window is visible.
		/// </summary>
		public bool ImeCompositionActive {
			get { return VSCore.Manager.TextViewManager.ImeCompositionActive; }
		}

		/// <summary>
		/// Returns the height of one line of text in the current editor window. 
		/// If there are no editor windows open, zero is returned.
		/// To properly position a popup control over a line of text, first use the TextView.TopLine property 
		/// to determine the top line of the editor window, then use the ViewToWindow method to translate a 
		/// View point to an on-screen co-ordinate.
		/// </summary>
		public int LineHeight {
			get {
				TextView view = Active;
				if (view == null)
					return 0;
				return view.LineHeight;
			}
		}

		#endregion

		#region Indexer
		/// <summary>
		/// Indexer - gets a specific TextView from the list.
		/// </summary>
		public TextView this[int index] {
			get {
				// Throws the same exception a populated list would throw for a bad index, so
				// callers see one failure mode whether or not any view was ever created.
				if (m_ViewsByIndex == null) throw new ArgumentOutOfRangeException("index", index, "Argument out of range.");
				return m_ViewsByIndex[index];
			}
		}

		/// <summary>
		/// An obsolete method, left in the XML and ZenmeRix for backwards compatibility.
		/// </summary>
		/// <param name="handle">The native Win32 view handle.</param>
		/// <returns>The text view associated with the view handle..</returns>
		[Obsolete("this[HWND handle] is not supported!")]
		public TextView this[HWND handle] {
			get { return FromHandle(handle); }
		}
		#endregion

		#region Class TextManagerEventSink -- receives events from the Visual Studio text manager
		private class TextManagerEventSink : DisposableObject, IVsTextManagerEvents {
			private TextViewServices m_Services;
			private DevExpress.ZenmeRix.Win32.IComConnectionPoint m_TextManagerConnectionPoint;

			public TextManagerEventSink(TextViewServices services) {
				m_Services = services;
				// When the text manager offers no connection point, the sink stays unadvised and
				// register and unregister events never arrive.
				m_TextManagerConnectionPoint = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsTextManagerEvents>(VisualStudioServices.VsTextManager);
				if (m_TextManagerConnectionPoint != null)
					m_TextManagerConnectionPoint.Advise(this);
			}

			/// <summary>
			/// Unadvises only on explicit disposal; the finalizer path leaves the connection point
			/// alone.
			/// </summary>
			protected override void Dispose(bool disposing) {
				if (!disposing)
					return;
				if (m_TextManagerConnectionPoint != null) {
					m_TextManagerConnectionPoint.Unadvise();
					m_TextManagerConnectionPoint = null;
				}
			}

			#region IVsTextManagerEvents Members
			void IVsTextManagerEvents.OnRegisterView(IVsTextView pView) {
				// Null views are logged and dropped, since AddVsTextView and RemoveVsTextView
				// throw on null.
				if (pView == null) {
					Log.SendWarning("Visual Studio is attempting to register a null text view.");
					return;
				}
				m_Services.AddVsTextView(pView);
			}

			void IVsTextManagerEvents.OnUnregisterView(IVsTextView pView) {
				if (pView == null) {
					Log.SendWarning("Visual Studio is attempting to unregister a null text view.");
					return;
				}
				m_Services.RemoveVsTextView(pView);
			}

			void IVsTextManagerEvents.OnRegisterMarkerType(int iMarkerType) {
				// Empty
			}

			void IVsTextManagerEvents.OnUserPreferencesChanged(VIEWPREFERENCES[] pViewPrefs, FRAMEPREFERENCES[] pFramePrefs, LANGPREFERENCES[] pLangPrefs, FONTCOLORPREFERENCES[] pColorPrefs) {
				// Empty
			}
			#endregion
		}
		#endregion

		#region Count and Enumeration
		/// <summary>
		/// The number of TextViews currently known
		/// </summary>
		public int Count {
			get { return m_ViewsByIndex == null ? 0 : m_ViewsByIndex.Count; }
		}
		bool System.Collections.ICollection.IsSynchronized {
			get { return m_ViewsByIndex == null ? false : ((ICollection)m_ViewsByIndex).IsSynchronized; }
		}
		void System.Collections.ICollection.CopyTo(Array array, int index) {
			if (m_ViewsByIndex == null) return;
			((ICollection)m_ViewsByIndex).CopyTo(array, index);
		}

		object System.Collections.ICollection.SyncRoot {
			get { return m_ViewsByIndex == null ? null : ((ICollection)m_ViewsByIndex).SyncRoot; }
		}
		/// <summary>
		/// Returns an enumerator for the collection of TextViews
		/// </summary>
		/// <returns>enumerator</returns>
		public IEnumerator GetEnumerator() {
			// Falls back to an empty array enumerator so that foreach over this service works
			// before any view exists.
			return m_ViewsByIndex == null ? new TextView[0].GetEnumerator() : (IEnumerator)m_ViewsByIndex.GetEnumerator();
		}
		#endregion
	}
}
