using System;
using System.ComponentModel;
using EnvDTE;
using DevExpress.ZenmeRix;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DT = System.Drawing.Text;
using Microsoft.VisualStudio.Shell.Interop;
using VSLangProj;

namespace DevExpress.SolriNex.Core
{
	/// <summary>EditorServices provides access to all services associated with code editing.</summary>
	public sealed class EditorServices : Service
	{
		internal EditorServices()
		{
		}
		
		protected internal override string Name
		{
			get { return "Editor"; }
		}

		/// <summary>
		/// Defaults to allowing edits whenever the state can't be determined: no active document,
		/// no debugger, failed GetMode, or an exception.
		/// </summary>
		private bool GetAllowEditsWhileDebugging()
		{
			try
			{
				ITextBuffer buffer = SolriNex.Documents.ActiveTextDocument;
				if (buffer == null)
					return true;

				IVsDebugger debugger = VisualStudioServices.VsShellDebugger;
				if (debugger == null)
					return true;

				DBGMODE[] mode = new DBGMODE[1];
				if (!HResult.Succeeded(debugger.GetMode(mode)))
					return true;

				// XAML documents are never editable outside design mode, whether running or in
				// break mode.
				if ((mode[0] != DBGMODE.DBGMODE_Design) && (SolriNex.Language.IsXAML))
					return false;

				// In run mode the buffer's read-only flag decides; break mode falls through to
				// true.
				if (mode[0] == DBGMODE.DBGMODE_Run)
					return !buffer.IsReadOnly;
			}
			catch (Exception ex)
			{
				Log.SendException(ex);
			}
			return true;
		}

		#region Public

		/// <summary>Clients may check the HasFocus property to determine if the IDE or an add-in emdedded in the IDE has focus.</summary>
		//  This property performs multiple tests to verify a fully
		//  functional editor.
		public bool HasFocus
		{
			get
			{
				// Menus and modal dialogs take input even when a text view still reports focus, so
				// they count as no focus.
				if (SolriNex.IDE.IsMenuActive || SolriNex.IDE.IsSysMenuActive || SolriNex.IDE.IsModal)
					return false;

				TextView editor = SolriNex.TextViews.Active;
				if (editor == null)
					return false;

				return editor.IsFocused;
			}
		}

		/// <summary>Gets a TextWindow representing source code, if any, that is active.</summary>
		public TextWindow Active
		{
			get
			{
				Window window = SolriNex.Windows.Active;
				if (window != null)
				{
					if (window.Object is TextWindow)
						return (TextWindow)window.Object;
				}
				return null;
			}
		}

		/// <summary>Indicates whether or not the incremental search is currently active.</summary>
		public bool IncrementalSearchActive
		{
			get
			{
				return SolriNex.IncrementalSearchMonitor.Active;
			}
		}
		/// <summary>Switches between the code view and designer view, depending on which one is active.</summary>
		public void ToggleCodeAndDesignerViews()
		{
			SolriNex.Designer.ToggleCodeAndDesignerViews();
		}

		public bool Activate(Document doc)
		{
			return Activate(doc.DocumentObject);
		}
		
		public bool Activate(EnvDTE.Document doc)
		{
			return Activate(doc, true);
		}
		
		public bool Activate(Document doc, bool forceOpen)
		{
			return Activate(doc.DocumentObject, forceOpen);
		}

		public bool Activate(EnvDTE.Document doc, bool forceOpen)
		{
			if (doc == null)
				return false;
			EnvDTE.Windows windows = null;
			try
			{
				windows = doc.Windows;
			}
			catch (Exception ex)
			{
				windows = null;
				Log.SendException(ex);
			}
			if (windows == null)
				return false;
			// Each window of the document is examined: the first code window is activated, other
			// kinds are skipped.
			foreach (Window window in windows)
			{
				if (SolriNex.Windows.IsCodeWindow(window))
				{
					window.Activate();
					return true;
				}
			}
			// Reached only when the document has no code window; opens it in code view but still
			// returns false because nothing was activated here.
			if (forceOpen)
			{
				SolriNex.ApplicationObject.ItemOperations.OpenFile(doc.FullName, EnvDTE.Constants.vsViewKindCode);
			}
			return false;
		}

		public void ShowDesigner()
		{
			SolriNex.ApplicationObject.ExecuteCommand("View.ViewDesigner", "");
		}

		public bool AllowEditsWhileDebugging
		{
			get
			{
				return GetAllowEditsWhileDebugging();
			}
		}
		#endregion

	}
}
