using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Follows the windows of the IDE's thread through the messages they are sent (a message
	/// filter on the thread's queue): a window seen for the first time is reported as created, and
	/// activation, focus and destruction as they happen (EventNexus.HookWindow*). It answers which
	/// of them are the editor's completion lists and tool tips that are showing now.
	/// </summary>
	sealed class HookMonitor : Monitor, IMessageFilter
	{
		const int WM_DESTROY = 0x0002;
		const int WM_ACTIVATE = 0x0006;
		const int WM_SETFOCUS = 0x0007;
		const int WA_INACTIVE = 0;
		const string STR_CompletorPane = "VsCompletorPane";
		const string STR_TipWindow = "VsTipWindow";

		readonly List<IntPtr> _Windows = new List<IntPtr>();
		bool _Filtering;

		protected internal override string Name { get { return "HookMonitor"; } }

		protected internal override void InitializeMonitor(InitializeCause cause)
		{
			Application.AddMessageFilter(this);
			_Filtering = true;
		}

		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
			if (_Filtering)
				Application.RemoveMessageFilter(this);
			_Filtering = false;
			_Windows.Clear();
		}

		bool IMessageFilter.PreFilterMessage(ref Message m)
		{
			IntPtr handle = m.HWnd;
			if (handle == IntPtr.Zero)
				return false;
			if (!_Windows.Contains(handle))
			{
				_Windows.Add(handle);
				EventNexus.OnHookWindowCreate(new HookWindowEventArgs((HWND)handle));
			}
			switch (m.Msg)
			{
				case WM_ACTIVATE:
					if ((m.WParam.ToInt64() & 0xFFFF) != WA_INACTIVE)
						EventNexus.OnHookWindowActivate(new HookWindowEventArgs((HWND)handle));
					break;
				case WM_SETFOCUS:
					EventNexus.OnHookWindowSetFocus(new HookWindowEventArgs((HWND)handle));
					break;
				case WM_DESTROY:
					_Windows.Remove(handle);
					EventNexus.OnHookWindowDestroy(new HookWindowEventArgs((HWND)handle));
					break;
			}
			return false;
		}

		IntPtr[] GetVisibleWindows(string className)
		{
			List<IntPtr> result = new List<IntPtr>();
			for (int i = _Windows.Count - 1; i >= 0; i--)
			{
				Control control = Control.FromHandle(_Windows[i]);
				if (control == null || control.IsDisposed)
				{
					_Windows.RemoveAt(i);
					continue;
				}
				if (control.Visible && ((HWND)_Windows[i]).ClassName == className)
					result.Insert(0, _Windows[i]);
			}
			return result.ToArray();
		}

		/// <summary>The completion lists showing now, the last shown last.</summary>
		public IntPtr[] GetVisibleCompletorPanes()
		{
			return GetVisibleWindows(STR_CompletorPane);
		}

		/// <summary>The tool tip windows showing now, the last shown last.</summary>
		public IntPtr[] GetVisibleTipWindows()
		{
			return GetVisibleWindows(STR_TipWindow);
		}
	}
}
