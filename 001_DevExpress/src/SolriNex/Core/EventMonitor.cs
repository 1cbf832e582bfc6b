/*
 * Turns IDE command, window and running-document-table notifications into document and designer
 * events raised through EventNexus. InitializeMonitor subscribes the handlers and advises the
 * running document table. FinalizeMonitor unadvises the table, removes the command and window
 * handlers and drops the cached event-args objects. A window switch runs ehWindowActivated, then
 * WindowDeactivated, then WindowActivated. These record the last window and its kind in shared
 * fields and pass documents to DocumentActivated, which raises language and extension change
 * events before the activation event.
 */
using DevExpress.SolriNex.Diagnostics.Events;
using DevExpress.SolriNex.StructuralParser;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.SolriNex.Core
{
	internal sealed class EventMonitor : Monitor, IVsRunningDocTableEvents2
	{
		private const int S_OK = VSConstants.S_OK;
		/// <summary>
		/// Cookie returned when advising the running document table; it is the only handle for
		/// unadvising later.
		/// </summary>
		private uint _Cookie;
		/// <summary>
		/// True only when advising returned a success HRESULT, so unhooking is skipped when hooking
		/// failed.
		/// </summary>
		private bool _DocEventsHooked;
		/// <summary>
		/// Set by WindowActivated; WindowDeactivated reads it to decide whether to raise designer
		/// deactivation for the window losing focus.
		/// </summary>
		private bool _LastWindowIsDesigner;
		private bool _LastWindowIsEditor;
		/// <summary>
		/// Created lazily by the properties below, reused for every raise, and released by
		/// CleanUpEventArgs.
		/// </summary>
		private DocumentEventArgs _DocumentActivatedArgs;
		private DocumentEventArgs _DocumentDeactivatedArgs;
		private DocumentLanguageChangedEventArgs _DocumentLanguageChangedArgs;
		private DocumentExtensionChangedEventArgs _DocumentExtensionChangedArgs;

		protected internal override void InitializeMonitor(InitializeCause cause)
		{
			EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.WindowActivated += new WindowActivatedHandler(ehWindowActivated);
			EventNexus.WindowClosing += new WindowHandler(ehWindowClosing);
			EventNexus.WindowCreated += new WindowHandler(ehWindowCreated);
			EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			// Hooking the table is what lets OnAfterAttributeChangeEx report document renames.
			HookRunningDocTableEvents();

			Log.SendMsg("Event monitor initialized.");
		}

		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
			// Unadvise first, while the stored cookie is still valid.
			UnhookRunningDocTableEvents();

			EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.WindowActivated -= new WindowActivatedHandler(ehWindowActivated);
			EventNexus.WindowClosing -= new WindowHandler(ehWindowClosing);
			EventNexus.WindowCreated -= new WindowHandler(ehWindowCreated);
			CleanUpEventArgs();

			Log.SendMsg("Event monitor finalized.");
		}

		internal protected override string Name
		{
			get { return "EventMonitor"; }
		}

		private void LogDesignerHostError()
		{
			Log.SendErrorWithStackTrace("IDesignerHost interface can't be obtained!");
		}

		private void ehCommandExecuting(CommandExecutingEventArgs ea)
		{
			if (!IsEditorWidgetClick(ea))
				return;
			if (ea.HasCustomIn == false)
				return;
			System.Array param = ea.CustomIn as System.Array;
			if (param == null)
				return;

			// Arrays of two or fewer elements skip the toggle, but the command is still cancelled
			// below.
			if (param.Length > 2)
			{
				int nLine = (int)param.GetValue(1) + 1;
				// BreakpointService expects 1-based line number
				SolriNex.Breakpoint.Toggle(nLine);
			}
			// Cancel click
			ea.CancelDefault = true;
		}

		/// <summary>
		/// Runs once: it unsubscribes itself, then replays activation for whatever window and
		/// document are already active at load.
		/// </summary>
		private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
		{
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			WindowActivated(SolriNex.Windows.Active);

			Document doc = SolriNex.Documents.Active;
			if (doc == null)
				return;
			// Resetting to empty makes DocumentActivated see a change, so a document with a
			// non-empty language raises the language-changed event.
			SolriNex.Documents.SetActiveLanguage(string.Empty);
			DocumentActivated(SolriNex.Documents.Active);
		}

		private void ehWindowActivated(EnvDTE.Window gotFocus, EnvDTE.Window lostFocus)
		{
			EnvDTE.Document doc = SolriNex.Windows.GetDocumentFromWindow(gotFocus);
			if (doc != null)
				SolriNex.Documents.SetLastActive(doc);

			// Deactivation must come first, because it reads _LastWindowIsDesigner from the
			// previous activation before WindowActivated overwrites it.
			WindowDeactivated(lostFocus);
			WindowActivated(gotFocus);
		}

		private void ehWindowClosing(EnvDTE.Window window)
		{
			if (window != null)
			{
				if (SolriNex.Windows.IsDesigner(window))
				{
					object objDesigner = SolriNex.Windows.GetObjectFromWindow(window);
					System.ComponentModel.Design.IDesignerHost designer =
						objDesigner as System.ComponentModel.Design.IDesignerHost;
					if (designer != null)
						EventNexus.OnDesignerClosing(window, designer);
					else LogDesignerHostError();
				}
				// Runs after the designer-closing event, so handlers still see the last active
				// document.
				ClearLastActiveDocument(window);
			}

			// A null window matches a null LastActive and also resets the window state.
			if (SolriNex.Windows.LastActive == window)
				ClearLastWindow();
		}

		private void ehWindowCreated(EnvDTE.Window window)
		{
			if (SolriNex.Windows.IsDesigner(window))
			{
				object objDesigner = window.Object;
				System.ComponentModel.Design.IDesignerHost designer =
					objDesigner as System.ComponentModel.Design.IDesignerHost;
				if (designer != null)
					EventNexus.OnDesignerCreated(window, designer);
				else LogDesignerHostError();
			}
		}

		private bool IsEditorWidgetClick(CommandEventArgs ea)
		{
			// Matches on command set and numeric ID only; the caller checks the arguments.
			return ea.CommandGroup == DevExpress.ZenmeRix.Interop.VisualStudioCommands.CMDSETID_StandardCommandSet97
				&& ea.CommandID == 769;
		}

		private void HookRunningDocTableEvents()
		{
			_DocEventsHooked = DevExpress.ZenmeRix.Win32.HResult.Succeeded(DevExpress.ZenmeRix.Interop.VisualStudioServices.VsRunningDocumentTable.AdviseRunningDocTableEvents(this, out _Cookie));
		}
		private void UnhookRunningDocTableEvents()
		{
			if (!_DocEventsHooked)
				return;
			DevExpress.ZenmeRix.Interop.VisualStudioServices.VsRunningDocumentTable.UnadviseRunningDocTableEvents(_Cookie);
			_DocEventsHooked = false;
		}
		/// <summary>
		/// Clears the last active document when it is disposed or when it wraps the closing
		/// window's document; other windows leave it set.
		/// </summary>
		private void ClearLastActiveDocument(EnvDTE.Window window)
		{
			Document lastActiveDocument = SolriNex.Documents.LastActive;

			if (lastActiveDocument == null)
				return;

			if (lastActiveDocument.IsDisposed)
			{
				SolriNex.Documents.ClearLastActive();
				return;
			}

			if (lastActiveDocument.DocumentObject == SolriNex.Windows.GetDocumentFromWindow(window))
				SolriNex.Documents.ClearLastActive();
		}

		private void ClearLastWindow()
		{
			// The type is always reset, but the window object is nulled only when the settings
			// report VS2010.
			SolriNex.Windows.SetLastActiveType(WindowType.Unknown);
			if ((SolriNex.VSSettings != null) && (SolriNex.VSSettings.VersionIs(VisualStudioVersion.VS2010)))
			{
				SolriNex.Windows.SetLastActive(null);
			}

			_LastWindowIsDesigner = false;
			_LastWindowIsEditor = false;
		}

		private void WindowActivated(EnvDTE.Window window)
		{
			SolriNex.Windows.SetLastActive(window);
			// A null window still records null as last active and then clears the type and flags.
			if (window != null)
			{
				SolriNex.Windows.SetLastActiveType(SolriNex.Windows.ConvertWindowType(window.Type));

				_LastWindowIsDesigner = SolriNex.Windows.IsDesigner(window);
				// Because && binds tighter than ||, this reads as (not designer and Document) or
				// CodeWindow.
				_LastWindowIsEditor = !_LastWindowIsDesigner && SolriNex.Windows.LastActiveType == WindowType.Document || SolriNex.Windows.LastActiveType == WindowType.CodeWindow;

				if (_LastWindowIsDesigner)
				{
					object objDesigner = SolriNex.Windows.GetObjectFromWindow(window);
					System.ComponentModel.Design.IDesignerHost designer = objDesigner as System.ComponentModel.Design.IDesignerHost;
					if (designer != null)
						EventNexus.OnDesignerActivated(window, designer);
					else LogDesignerHostError();
				}

				EnvDTE.Document doc = SolriNex.Windows.GetDocumentFromWindow(window);
				if (doc != null)
				{
					Document document = SolriNex.Documents.Find(doc);
					// Windows whose documents are not tracked yet are registered here before
					// activation.
					if (document == null)
						document = SolriNex.Documents.AddDocument(doc);
					DocumentActivated(document);
				}
			}
			else
				ClearLastWindow();
		}

		private void WindowDeactivated(EnvDTE.Window window)
		{
			if (window == null)
				return;

			EnvDTE.Document doc = SolriNex.Windows.GetDocumentFromWindow(window);
			if (doc != null)
				DocumentDeactivated(SolriNex.Documents.Find(doc));

			// Uses the flag from the previous activation, which is why ehWindowActivated calls
			// this before WindowActivated.
			if (_LastWindowIsDesigner)
			{
				object objDesigner = SolriNex.Windows.GetObjectFromWindow(window);
				System.ComponentModel.Design.IDesignerHost designer =
					objDesigner as System.ComponentModel.Design.IDesignerHost;
				if (designer != null)
					EventNexus.OnDesignerDeactivated(window, designer);
				else LogDesignerHostError();
			}

			if (SolriNex.Windows.LastActive == window)
				ClearLastWindow();
		}

		/// <summary>
		/// A null language counts as empty. Each change is raised with the old and new values, for
		/// example ActiveFileExt ".cs" and a file "Form1.vb" give (".cs", ".vb"). A name without an
		/// extension gives "". Activation handlers run last, so they see the updated language and
		/// extension.
		/// </summary>
		public void DocumentActivated(Document doc)
		{
			if (doc == null)
				return;

			string language = doc.Language ?? string.Empty;
			if (language != SolriNex.Documents.ActiveLanguage)
			{
				string oldLanguage = SolriNex.Documents.ActiveLanguage;
				SolriNex.Documents.SetActiveLanguage(language);
				DocumentLanguageChangedArgs.SetValues(oldLanguage, language);
				EventNexus.OnDocumentLanguageChanged(DocumentLanguageChangedArgs);
				// The shared args object is emptied right after raising, so handlers must copy
				// what they need rather than keep the object.
				DocumentLanguageChangedArgs.ClearValues();
			}

			string fileExt = System.IO.Path.GetExtension(doc.FullName) ?? string.Empty;
			if (fileExt != SolriNex.Documents.ActiveFileExt)
			{
				string oldFileExt = SolriNex.Documents.ActiveFileExt;
				SolriNex.Documents.SetActiveFileExt(fileExt);
				DocumentExtensionChangedArgs.SetValues(oldFileExt, fileExt);
				EventNexus.OnDocumentExtensionChanged(DocumentExtensionChangedArgs);
				DocumentExtensionChangedArgs.ClearValues();
			}

			doc.Activated();
			EventNexus.OnDocumentActivated(doc);
		}

		public void DocumentDeactivated(Document doc)
		{
			EventNexus.OnDocumentDeactivated(doc);
		}

		/// <summary>
		/// The lazy properties create new instances on their next access.
		/// </summary>
		private void CleanUpEventArgs()
		{
			_DocumentActivatedArgs = null;
			_DocumentDeactivatedArgs = null;
			_DocumentLanguageChangedArgs = null;
			_DocumentExtensionChangedArgs = null;
		}

		private DocumentEventArgs DocumentActivatedArgs
		{
			get
			{
				if (_DocumentActivatedArgs == null)
					_DocumentActivatedArgs = new DocumentEventArgs();
				return _DocumentActivatedArgs;
			}
		}
		private DocumentEventArgs DocumentDeactivatedArgs
		{
			get
			{
				if (_DocumentDeactivatedArgs == null)
					_DocumentDeactivatedArgs = new DocumentEventArgs();
				return _DocumentDeactivatedArgs;
			}
		}
		private DocumentLanguageChangedEventArgs DocumentLanguageChangedArgs
		{
			get
			{
				if (_DocumentLanguageChangedArgs == null)
					_DocumentLanguageChangedArgs = new DocumentLanguageChangedEventArgs();
				return _DocumentLanguageChangedArgs;
			}
		}
		private DocumentExtensionChangedEventArgs DocumentExtensionChangedArgs
		{
			get
			{
				if (_DocumentExtensionChangedArgs == null)
					_DocumentExtensionChangedArgs = new DocumentExtensionChangedEventArgs();
				return _DocumentExtensionChangedArgs;
			}
		}

		#region IVsRunningDocTableEvents2 Members
		/// <summary>
		/// These table callbacks only acknowledge with S_OK; only OnAfterAttributeChangeEx acts.
		/// </summary>
		public int OnAfterAttributeChange(uint docCookie, uint grfAttribs)
		{
			return S_OK;
		}

		public int OnAfterDocumentWindowHide(uint docCookie, IVsWindowFrame pFrame)
		{
			return S_OK;
		}

		public int OnAfterFirstDocumentLock(uint docCookie, uint dwRDTLockType, uint dwReadLocksRemaining, uint dwEditLocksRemaining)
		{
			return S_OK;
		}

		public int OnAfterSave(uint docCookie)
		{
			return S_OK;
		}

		public int OnBeforeDocumentWindowShow(uint docCookie, int fFirstShow, IVsWindowFrame pFrame)
		{
			return S_OK;
		}

		public int OnBeforeLastDocumentUnlock(uint docCookie, uint dwRDTLockType, uint dwReadLocksRemaining, uint dwEditLocksRemaining)
		{
			return S_OK;
		}

		public int OnAfterAttributeChangeEx(uint docCookie, uint grfAttribs, IVsHierarchy pHierOld, uint itemidOld, string pszMkDocumentOld, IVsHierarchy pHierNew, uint itemidNew, string pszMkDocumentNew)
		{
			// The RDTA_MkDocument bit means the document's moniker changed, which is treated as a
			// rename.
			if ((grfAttribs & (uint)__VSRDTATTRIB.RDTA_MkDocument) == (uint)__VSRDTATTRIB.RDTA_MkDocument)
			{
				Log.SendMsg("Document renamed from {0} to {1}", pszMkDocumentOld, pszMkDocumentNew);
				// The lookup uses the old name; when nothing matches, the rename event is still
				// raised with a null document.
				Document doc = SolriNex.Documents.Get(pszMkDocumentOld);
				if (doc != null)
					doc.ResetFullName();
				EventNexus.OnDocumentRenamed(doc, pszMkDocumentOld, pszMkDocumentNew);
			}
			return S_OK;
		}
		#endregion
	}
}
