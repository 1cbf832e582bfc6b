using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The state of the IDE itself (SolriNex.IDE): its main window, whether it is active, shows a
	/// menu or a modal window, and whether it is shutting down.
	/// </summary>
	public sealed class IDEServices : Service, System.Windows.Forms.IWin32Window
	{
		bool _ShuttingDown;

		internal IDEServices()
		{
		}

		protected internal override string Name { get { return "IDE"; } }

		protected internal override void InitializeService(InitializeCause cause)
		{
			EventNexus.BeginShutdown += new DefaultHandler(ehBeginShutdown);
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			EventNexus.BeginShutdown -= new DefaultHandler(ehBeginShutdown);
		}

		void ehBeginShutdown()
		{
			_ShuttingDown = true;
		}

		/// <summary>The IDE's main window.</summary>
		public HWND Handle { get { return new HWND(IDEMonitor.MainWindowHandle); } }
		/// <summary>The IDE's main window, as the owner of the dialogs shown over it.</summary>
		System.IntPtr System.Windows.Forms.IWin32Window.Handle { get { return Handle.Handle; } }
		public bool IsActive { get { return SolriNex.IDEMonitor == null || SolriNex.IDEMonitor.IsActive; } }
		public bool IsMenuActive { get { return SolriNex.IDEMonitor != null && SolriNex.IDEMonitor.IsMenuActive; } }
		public bool IsSysMenuActive { get { return SolriNex.IDEMonitor != null && SolriNex.IDEMonitor.IsSysMenuActive; } }
		public bool IsModal { get { return SolriNex.IDEMonitor != null && SolriNex.IDEMonitor.IsModal; } }
		public bool ShuttingDown { get { return _ShuttingDown; } }
	}
}
