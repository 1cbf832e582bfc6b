using System;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Watches the IDE's main window once the core is loaded: whether the IDE is the active
	/// application, whether a menu (or the system menu) is open and which modal window disables it,
	/// and raises the matching EventNexus events.
	/// </summary>
	sealed class IDEMonitor : Monitor
	{
		const int WM_ENABLE = 0x000A;
		const int WM_ACTIVATEAPP = 0x001C;
		const int WM_INITMENUPOPUP = 0x0117;
		const int WM_ENTERMENULOOP = 0x0211;
		const int WM_EXITMENULOOP = 0x0212;

		MainWindowListener _Listener;
		bool _IsActive = true;
		bool _IsMenuActive;
		bool _IsSysMenuActive;
		HWND _ModalWindowHandle = HWND.Empty;

		protected internal override string Name { get { return "IDEMonitor"; } }

		protected internal override void InitializeMonitor(InitializeCause cause)
		{
			EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
		}

		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			if (_Listener != null)
			{
				_Listener.ReleaseHandle();
				_Listener = null;
			}
		}

		void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
		{
			EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
			IntPtr handle = MainWindowHandle;
			if (handle == IntPtr.Zero)
				return;
			_Listener = new MainWindowListener(this);
			_Listener.AssignHandle(handle);
		}

		internal static IntPtr MainWindowHandle
		{
			get
			{
				if (SolriNex.ApplicationObject == null || SolriNex.ApplicationObject.MainWindow == null)
					return IntPtr.Zero;
				return SolriNex.ApplicationObject.MainWindow.HWnd;
			}
		}

		void HandleMessage(ref Message m)
		{
			switch (m.Msg)
			{
				case WM_ACTIVATEAPP:
					_IsActive = m.WParam != IntPtr.Zero;
					if (_IsActive)
						EventNexus.OnVisualStudioActivated();
					else
						EventNexus.OnVisualStudioDeactivated();
					break;
				case WM_ENTERMENULOOP:
					_IsMenuActive = true;
					EventNexus.OnMenuActivated();
					break;
				case WM_INITMENUPOPUP:
					// The high word of lParam is set when the menu is the window (system) menu.
					_IsSysMenuActive = ((m.LParam.ToInt64() >> 16) & 0xFFFF) != 0;
					break;
				case WM_EXITMENULOOP:
					_IsMenuActive = false;
					_IsSysMenuActive = false;
					EventNexus.OnMenuDeactivated();
					break;
				case WM_ENABLE:
					// A modal window disables its owner while it is shown.
					if (m.WParam == IntPtr.Zero)
					{
						Form modal = Form.ActiveForm;
						_ModalWindowHandle = modal != null ? new HWND(modal.Handle) : HWND.Empty;
						EventNexus.OnModalDialogActivated();
					}
					else
					{
						_ModalWindowHandle = HWND.Empty;
						EventNexus.OnModalDialogDeActivated();
					}
					break;
			}
		}

		public bool IsActive { get { return _IsActive; } }
		public bool IsMenuActive { get { return _IsMenuActive; } }
		public bool IsSysMenuActive { get { return _IsSysMenuActive; } }
		public bool IsModal { get { return _ModalWindowHandle != HWND.Empty; } }
		public HWND ModalWindowHandle { get { return _ModalWindowHandle; } }

		sealed class MainWindowListener : NativeWindow
		{
			readonly IDEMonitor _Owner;
			public MainWindowListener(IDEMonitor owner) { _Owner = owner; }
			protected override void WndProc(ref Message m)
			{
				_Owner.HandleMessage(ref m);
				base.WndProc(ref m);
			}
		}
	}
}
