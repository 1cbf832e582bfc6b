/*
 * Wraps the Windows Forms clipboard and Visual Studio edit commands as the service named
 * "Clipboard". Every read goes through FindData or HasDataFormat. In debugger run mode these
 * return null or false, and any exception is logged and turned into the same result; the typed As*
 * and Has* properties build on them. Copy, Cut and Paste run IDE commands, and Cycle steps the
 * Visual Studio toolbox clipboard cycler. The last ClipboardEntry and the last operation are set
 * from elsewhere through the internal setters; the service owns the entry and disposes it when it
 * is replaced or finalized.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Interop;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.SolriNex.Core
{
    public sealed class ClipboardServices : Service
	{
		[DllImport("user32.dll")]
		static extern Win32.HWND GetClipboardViewer();
		[DllImport("user32.dll")]
		static extern Win32.HWND GetOpenClipboardWindow();
		[DllImport("user32.dll")]
		static extern Win32.HWND GetClipboardOwner();

		/// <summary>
		/// Set only through SetLastEntry and disposed by this class; DataIsFresh, HasType,
		/// LastEntry and LastType all treat null as no entry recorded.
		/// </summary>
		ClipboardEntry _InternalLastEntry;
		/// <summary>
		/// Stays Unknown until SetLastOperation is called.
		/// </summary>
		ClipboardOperation _LastOperation = ClipboardOperation.Unknown;

		internal ClipboardServices() {}
		/// <summary>
		/// Clearing the field after disposing makes a repeated call do nothing.
		/// </summary>
		protected internal override void FinalizeService(FinalizeCause cause)
		{
			if (_InternalLastEntry != null)
			{
				_InternalLastEntry.Dispose();
				_InternalLastEntry = null;
			}
		}
		protected internal override string Name { get { return "Clipboard"; } }
		void LogClipboardWindowInfo()
		{
		}
		internal void SetLastEntry(ClipboardEntry entry)
		{
			if (_InternalLastEntry != null)
				_InternalLastEntry.Dispose();
			_InternalLastEntry = entry;
		}
		/// <summary>
		/// Stops silently without an active view, and with a logged warning when the view has no
		/// toolbox user. Otherwise it asks the toolbox clipboard cycler whether data objects exist
		/// for that user and, if so, selects the next one; the returned data object is not used
		/// here.
		/// </summary>
		public void Cycle()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			IVsToolboxUser toolboxUser = SolriNex.Windows.GetToolboxUser(textView.VsTextView);
			if (toolboxUser == null)
			{
				Log.SendWarning("Could not find IVsToolboxUser for active TextView");
				return;
			}
			IVsToolboxClipboardCycler cycler = VisualStudioServices.VsToolboxClipboardCycler;
			int clipboardDataAvailable = 0;
			cycler.AreDataObjectsAvailable(toolboxUser, out clipboardDataAvailable);
			if (Unmanaged.Int32ToBool(clipboardDataAvailable))
			{
				Microsoft.VisualStudio.OLE.Interop.IDataObject data = null;
				cycler.GetAndSelectNextDataObject(toolboxUser, out data);
			}
		}
		/// <summary>
		/// Runs Edit.Copy; a failure is logged as a warning with a stack trace naming the calling
		/// plug-in, and no exception is raised.
		/// </summary>
		public void Copy()
		{
			if (!SolriNex.Command.Execute("Edit.Copy"))
				Log.SendStackTrace(ImageType.Warning, "{0} called SolriNex.Clipboard.Copy() but it failed.", Log.GetExecutingPlugIn());
		}
		public void Cut()
		{
			if (!SolriNex.Command.Execute("Edit.Cut"))
				Log.SendStackTrace(ImageType.Warning, "{0} called SolriNex.Clipboard.Cut() but it failed.", Log.GetExecutingPlugIn());
		}
		public object GetData(string format)
		{
			return FindData(format);
		}
		/// <summary>
		/// Formats are tried in the order given, and the first one present wins, so preferred
		/// formats go first; no match or an empty list gives null. Exceptions are logged with the
		/// last Win32 error code and return null.
		/// </summary>
		public object FindData(params string[] formats)
		{
			if (SolriNex.Debugger.InRunMode)
				return null;
			try
			{
				LogClipboardWindowInfo();
				IDataObject data = Clipboard.GetDataObject();
				foreach (string format in formats)
					if (data.GetDataPresent(format))
						return data.GetData(format);
				return null;
			}
			catch (Exception exc)
			{
				Log.SendException(exc);
				Log.SendMsg("Error code: {0}", Marshal.GetLastWin32Error());
				return null;
			}
		}
		public object GetData(Type format)
		{
			return FindData(format);
		}
		public object FindData(params Type[] formats)
		{
			if (SolriNex.Debugger.InRunMode)
				return null;
			try
			{
				LogClipboardWindowInfo();
				IDataObject data = Clipboard.GetDataObject();
				foreach (Type format in formats)
					if (data.GetDataPresent(format))
						return data.GetData(format);
				return null;
			}
			catch (Exception exc)
			{
				Log.SendException(exc);
				Log.SendMsg("Error code: {0}", Marshal.GetLastWin32Error());
				return null;
			}
		}
		/// <summary>
		/// False in debugger run mode, when the clipboard has no data object, or when reading
		/// throws.
		/// </summary>
		public bool HasDataFormat(string aFormat)
		{
			if (SolriNex.Debugger.InRunMode)
				return false;
			try
			{
				LogClipboardWindowInfo();
				IDataObject data = Clipboard.GetDataObject();
				if (data != null)
					return data.GetDataPresent(aFormat);
				return false;
			}
			catch (Exception exc)
			{
				Log.SendException(exc);
				Log.SendMsg("Error code: {0}", Marshal.GetLastWin32Error());
				return false;
			}
		}
		public bool HasDataFormat(Type aFormat)
		{
			if (SolriNex.Debugger.InRunMode)
				return false;
			try
			{
				LogClipboardWindowInfo();
				IDataObject data = Clipboard.GetDataObject();
				if (data != null)
                    return data.GetDataPresent(aFormat);
				return false;
			}
			catch (Exception exc)
			{
				Log.SendException(exc);
				Log.SendMsg("Error code: {0}", Marshal.GetLastWin32Error());
				return false;
			}
		}
		public void Paste()
		{
			if (!SolriNex.Command.Execute("Edit.Paste"))
				Log.SendStackTrace(ImageType.Warning, "{0} called SolriNex.Clipboard.Paste() but it failed.", Log.GetExecutingPlugIn());
		}
		internal void SetLastOperation(ClipboardOperation aClipboardOperation)
		{
			_LastOperation = aClipboardOperation;
		}
		/// <summary>
		/// Tries Unicode text before ANSI text; missing or non-string data yields an empty string,
		/// so the result is never null.
		/// </summary>
		public string GetText()
		{
			object txt = FindData(DataFormats.UnicodeText, DataFormats.Text);
			string result = txt as string;
			if (result == null)
				result = string.Empty;
			return result;
		}
		/// <summary>
		/// False without a last entry or without its source; otherwise the source's IsCurrent.
		/// </summary>
		public bool DataIsFresh
		{
			get
			{
				if (_InternalLastEntry == null || _InternalLastEntry.Source == null)
					return false;
				return _InternalLastEntry.Source.IsCurrent;
			}
		}
		public string AsHTML
		{
			get
			{
				object data = GetData(DataFormats.Html);
				if (data is string)
					return (string)data;
				else
					return string.Empty;
			}
		}
		public string AsRTF
		{
			get
			{
				object data = GetData(DataFormats.Rtf);
				if (data is string)
					return (string)data;
				else
					return string.Empty;
			}
		}
		public string AsText
		{
			get
			{
				object data = GetData(DataFormats.Text);
				if (data is string)
					return (string)data;
				else
					return string.Empty;
			}
		}
		public string AsUnicodeText
		{
			get
			{
				object data = GetData(DataFormats.UnicodeText);
				if (data is string)
					return (string)data;
				else
					return string.Empty;
			}
		}
		public object AsObject
		{
			get
			{
				object res = GetData(DataFormats.Serializable);
				if (res != null)
					return res;
				return null;
			}
		}
		public Component AsComponent
		{
			get
			{
				object res = GetData(DataFormats.Serializable);
				if (res is Component)
					return (Component)res;
				return null;
			}
		}
		public Image AsImage
		{
			get
			{
				object data = GetData(DataFormats.Bitmap);
				if (data is Image)
					return (Image)data;
				else
					return null;
			}
		}
		/// <summary>
		/// Looks up by the string type rather than a format name.
		/// </summary>
		public string AsString
		{
			get
			{
				object data = GetData(typeof(string));
				if (data is string)
					return (string)data;
				else
					return string.Empty;
			}
		}
		public bool HasText { get { return HasDataFormat(DataFormats.Text); } }
		public bool HasImage { get { return HasDataFormat(DataFormats.Bitmap); } }
		public bool HasHTML { get { return HasDataFormat(DataFormats.Html); } }
		public bool HasRTF { get { return HasDataFormat(DataFormats.Rtf); } }
		public bool HasObject { get { return HasDataFormat(DataFormats.Serializable); } }
		/// <summary>
		/// Unlike HasObject, which only checks that the format is present, this reads the
		/// Serializable data itself to test its type.
		/// </summary>
		public bool HasComponent
		{
			get
			{
				object obj = GetData(DataFormats.Serializable);
				return obj is Component;
			}
		}
		public bool HasUnicodeText { get { return HasDataFormat(DataFormats.UnicodeText); } }
		/// <summary>
		/// False when no entry is recorded; otherwise the language service compares the entry's
		/// best-guess type with typeName.
		/// </summary>
		public bool HasType(string typeName)
		{
			if (_InternalLastEntry == null)
				return false;
			return SolriNex.Language.TypesMatch(_InternalLastEntry.BestGuessType, typeName);
		}
		public ClipboardOperation LastOperation { get { return _LastOperation; } }
		public ClipboardEntry LastEntry { get { return _InternalLastEntry; } } 
		public ITypeElement LastType
		{
			get
			{
				ClipboardEntry lastEntry = LastEntry;
				if (lastEntry == null)
					return null;
				return lastEntry.Type;
			}
		}
		#region Obsolete
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("This method is obsolete -- you should use SolriNex.Clipboard.Cycle.")]
		public void CycleClipboard()
		{
			Cycle();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool MonitoringEnabled
		{
			get { return SolriNex.ClipboardMonitor.Enabled; }
			set { SolriNex.ClipboardMonitor.Enabled = value;  }
		}
		#endregion Obsolete
    }
}
