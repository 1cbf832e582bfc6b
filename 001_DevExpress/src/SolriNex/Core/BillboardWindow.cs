/*
 * Provides a borderless, topmost popup that does not take focus and by default lets mouse input
 * fall through to whatever lies beneath it. Show raises it with SetWindowPos without activating
 * it, and keeps its location. Opacity is nudged by 0.001 and then restored around construction and
 * each Show. The window closes itself when the unloading event fires and unsubscribes from it when
 * disposed.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;


namespace DevExpress.SolriNex.Core
{
	public class BillboardWindow : System.Windows.Forms.Form
	{
		private System.ComponentModel.Container components = null;
		private bool _ClickToClose;
		private bool _Invisible;
		private double _SavedOpacity;
		/// <summary>
		/// Defaults to true, so the window ignores mouse hits unless a caller turns this off.
		/// </summary>
		private bool _PassThrough = true;

		public BillboardWindow()
		{
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);
			InitializeComponent();
			SaveAndAdjustOpacity();									// Must do before & after

			RestoreOpacity();
			// This subscription keeps the form reachable from EventNexus until Dispose removes it.
			EventNexus.ZenmeRixUnloading += new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// A new delegate built from the same target and method compares equal, so this
				// removes the handler added in the constructor.
				EventNexus.ZenmeRixUnloading -= new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void ehZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
		{
			Close();
		}

		private void InitializeComponent()
		{
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(256, 224);
			this.FormBorderStyle = FormBorderStyle.None;
			this.Name = "BillboardWindow";
			this.Text = "BillboardWindow";
			this.Click += new EventHandler(BillboardWindow_Click);
		}

		private void BillboardWindow_Click(object sender, System.EventArgs e)
		{
			// Clicks only arrive when PassThrough is false, because the hit-test handling
			// otherwise passes them to the window underneath.
			if (_ClickToClose)
				Close();
		}

		private void SaveAndAdjustOpacity()				// Workaround for Whidbey Quirk
		{
			// A change of 0.001 either way keeps the value inside 0 to 1. For example, 1.0 becomes
			// 0.999 and 0.0 becomes 0.001, and RestoreOpacity then sets the saved value back.
			_SavedOpacity = Opacity;
			if (Opacity > (double)1 / 1000.0)
				Opacity -= (double)1 / 1000.0;
			else
				Opacity += (double)1 / 1000.0;
		}

		private void RestoreOpacity()
		{
			Opacity = _SavedOpacity;						// Workaround for Whidbey Quirk
		}

		protected override void WndProc(ref Message m)
		{
			switch ((WindowMessage)m.Msg)
			{
				case WindowMessage.WM_MOUSEACTIVATE:
					if (_Invisible)
					{
						// Refuses activation on mouse clicks while the window is in its faint
						// Invisible state.
						m.Result = new System.IntPtr((int)MouseActivate.MA_NOACTIVATE);
						return;
					}
					break;
				case WindowMessage.WM_NCHITTEST:
					if (_PassThrough)
					{
						m.Result = new IntPtr(-1);          // HTTRANSPARENT
						return;
					}
					break;
			}
			base.WndProc(ref m);
		}

		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams cp = base.CreateParams;
				// Replaces the whole style and extended style instead of adding to them, so only
				// popup, layered and no-activate remain.
				cp.Style = unchecked((int)(WindowStyles.WS_POPUP));
				cp.ExStyle = (int)(WindowStylesEx.WS_EX_LAYERED | WindowStylesEx.WS_EX_NOACTIVATE);
				return cp;
			}
		}

		public void PositionInTextView(TextView view, Point pt)
		{
			// Converts a point in the view's coordinates to screen coordinates, since the form is
			// a top-level window.
			Point lScreenPoint = view.ToScreenPoint(pt);
			Location = lScreenPoint;

		}

		new public void Show()
		{
			Point lLocation;
			// The location is captured first and assigned again after SetWindowPos, even though
			// SWP_NOMOVE is passed.
			lLocation = new Point(Location.X, Location.Y);
			SaveAndAdjustOpacity();									// Must do before & after

			NativeMethods.SetWindowPos(this, Constants.HWND_TOPMOST, 0, 0, 0, 0,
				(WindowPosFlags)(WindowPosFlags.SWP_NOACTIVATE | WindowPosFlags.SWP_SHOWWINDOW | WindowPosFlags.SWP_NOMOVE | WindowPosFlags.SWP_NOSIZE));
			Location = new Point(lLocation.X, lLocation.Y);
			RestoreOpacity();
			Refresh();
		}



		#region Properties
		public bool PassThrough
		{
			get { return _PassThrough; }
			set { _PassThrough = value; }
		}
		public bool ClickToClose
		{
			get { return _ClickToClose; }
			set { _ClickToClose = value; }
		}

		public bool Invisible
		{
			get { return _Invisible; }
			set
			{
				_Invisible = value;
				// Faint but not hidden: opacity 0.1 while set and 1.0 when cleared. Any other
				// opacity set earlier is lost.
				if (_Invisible)
					Opacity = .1;
				else
					Opacity = 1.0;
			}
		}
		#endregion
	}
}
