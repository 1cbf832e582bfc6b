/*
 * Shows a borderless, topmost window shaped like its Text and centred over TargetWindowRectangle.
 * Show runs CalculateSize to search for a font size that fits the rectangle, CalculateRegion to
 * turn the text outline into the window region, and CalculateLocation to centre it. It then shows
 * the window without activating it and starts a timer. The form closes on the timer's first tick
 * or when EventNexus reports deactivation or unloading, and Paint strokes the outline kept in
 * _GraphicsPath.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class FrmBigFeedback : System.Windows.Forms.Form
	{
		private const int WM_NCHITTEST = 0x0084;
		private const int HTTRANSPARENT = (-1);

		/// <summary>
		/// These hold the results of CalculateSize: the outline bounds enlarged by 20% and the
		/// chosen font size in whole points. CalculateRegion and CalculateLocation read them.
		/// </summary>
		private int _FormWidth;
		private int _FormHeight;
		private int _FontSize;
		/// <summary>
		/// CalculateRegion builds this outline and the Paint handler strokes it. It is null until
		/// CalculateRegion runs.
		/// </summary>
		private System.Drawing.Drawing2D.GraphicsPath _GraphicsPath;
              
		private DevExpress.SolriNex.Win32.HWND _TargetWindowHandle;
		private System.Drawing.Rectangle _TargetWindowBounds;
		private System.Windows.Forms.Timer _HideFeedbackTimer;

		public FrmBigFeedback()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// This runs after InitializeComponent, so the configured fill colour replaces the
			// designer's PaleGreen.
			BackColor = SolriNex.Hints.Settings.FeedbackFillColor;
			_HideFeedbackTimer = new Timer();
			_HideFeedbackTimer.Enabled = false;
			_HideFeedbackTimer.Interval = SolriNex.Hints.Settings.FeedbackDisplayTime;
			_HideFeedbackTimer.Tick += new EventHandler(HideFeedbackTimer_Tick);
			EventNexus.VisualStudioDeactivated += new DefaultHandler(EventNexus_VisualStudioDeactivated);
			EventNexus.ZenmeRixUnloading += new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
		}

		private void ehZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
		{
			Close();
		}

		/// <summary>
		/// Answering every hit test with HTTRANSPARENT lets mouse input pass to the window beneath,
		/// so the form never takes clicks.
		/// </summary>
		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_NCHITTEST)
			{
				m.Result = (IntPtr)HTTRANSPARENT;
				return;
			}
			base.WndProc(ref m);
		}

		protected override void Dispose(bool disposing)
		{
			// A new delegate over the same instance and method removes the one added in the
			// constructor, because delegate equality compares target and method.
			EventNexus.VisualStudioDeactivated -= new DefaultHandler(EventNexus_VisualStudioDeactivated);
			EventNexus.ZenmeRixUnloading -= new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);

			if (_GraphicsPath != null)
				_GraphicsPath.Dispose();

			if (_HideFeedbackTimer != null)
				_HideFeedbackTimer.Dispose();

			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.Color.PaleGreen;
			this.ClientSize = new System.Drawing.Size(114, 119);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "FrmBigFeedback";
			this.ShowInTaskbar = false;
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.FrmBigFeedback_Paint);
		}
		#endregion

		private void CalculateSize()
		{
			CalculateSize(1.0);
		}

		private void CalculateSize(double targetPercentage)
		{
			// With empty or null text nothing is measured and the form size is left unchanged.
			if ((Text == "") || (Text == null)) return;

			// The target size is a fraction of the target rectangle, then clamped to the
			// configured maxima; for example, 800x600 at 1.0 with maxima 400x300 gives 400x300.
			int targetWidth = (int) System.Math.Round(_TargetWindowBounds.Width * targetPercentage);
			int targetHeight = (int) System.Math.Round(_TargetWindowBounds.Height * targetPercentage);

			if (targetWidth > SolriNex.Hints.Settings.FeedbackMaxWidth) targetWidth = SolriNex.Hints.Settings.FeedbackMaxWidth;
			if (targetHeight > SolriNex.Hints.Settings.FeedbackMaxHeight) targetHeight = SolriNex.Hints.Settings.FeedbackMaxHeight;
			using (GraphicsPath graphicsPath = new GraphicsPath())
			{
				// The rotation is applied before measuring, so the bounds are those of the rotated
				// text.
				Matrix transformMatrix = new Matrix();
				transformMatrix.Rotate((float) SolriNex.Hints.Settings.FeedbackRotationAngle);

				// The search starts at size 100 and rescales by the remaining gap. The large
				// layout rectangle keeps the text from wrapping while it is measured.
				double fontSize = 100.0;
				int tries = 0;

				StringFormat StrF = new StringFormat();
				StrF.Alignment = StringAlignment.Center;
				StrF.LineAlignment = StringAlignment.Center;
				Rectangle LayoutRectangle = new Rectangle(0, 0, 9999, 9999);

				while (true)
				{
					tries++;
					graphicsPath.Reset();

					// Only FontFamily is taken from this font; AddString receives the unrounded
					// fontSize.
					Font font = new Font(SolriNex.Hints.Settings.FeedbackFontName, (float) (int) System.Math.Ceiling(fontSize), SolriNex.Hints.Settings.FeedbackFontStyle);
					graphicsPath.AddString(Text, font.FontFamily,
						(int) SolriNex.Hints.Settings.FeedbackFontStyle,
						(float) fontSize, LayoutRectangle, StrF);

					graphicsPath.Transform(transformMatrix);
					SizeF Size = graphicsPath.GetBounds().Size;
					font.Dispose();

					// This is the relative slack per axis, and the smaller value decides, so the
					// text fits both ways. For example, a 400x300 target and 200x250 text give 1.0
					// and 0.2, so 0.2 is used.
					float widthDifference = (targetWidth - Size.Width) / Size.Width;
					float heightDifference = (targetHeight - Size.Height) / Size.Height;

					float percentageDifference;
					if (widthDifference < heightDifference)
						percentageDifference = widthDifference;
					else
						percentageDifference = heightDifference;

					// If the text overflows, the size shrinks by 5% and is measured again. From
					// try 100 onward it falls through and the overflowing size is accepted.
					if (percentageDifference < 0)
					{
						fontSize *= 0.95;
						if (tries < 100) continue;
					}

					// A size is accepted once it is within 5% below the target. The form then gets
					// a 20% margin, so 250x180 bounds give 300x216.
					if ((percentageDifference < 0.05f) || (tries > 100))
					{
						_FormWidth = (int) System.Math.Ceiling(Size.Width * 1.2);
						_FormHeight = (int) System.Math.Ceiling(Size.Height * 1.2);
						_FontSize = (int) System.Math.Floor(fontSize);
						break;
					}
					else
					{
						// Otherwise the size grows in proportion to the gap: slack 0.2 multiplies
						// it by 1.25 and slack 0.8 doubles it. An overshoot is then worked back
						// down in 5% steps.
						if (percentageDifference < 0.1f)
							fontSize *= 1.1;
						else if (percentageDifference < 0.50f)
							fontSize *= 1.25;
						else if (percentageDifference < 0.75f)
							fontSize *= 1.50;
						else
							fontSize *= 2.00;
					}
				}
				transformMatrix.Dispose();
				StrF.Dispose();
			}
			this.Size = new Size(_FormWidth, _FormHeight);
		}

		/// <summary>
		/// Rotating about the centre of the bounds keeps the text in place inside the form
		/// rectangle.
		/// </summary>
		private void RotatePathAroundCenter(GraphicsPath graphicsPath, float angle)
		{
			RectangleF bounds = graphicsPath.GetBounds();
			float x = (float) ((bounds.Left + bounds.Right)/2);
			float y = (float) ((bounds.Top + bounds.Bottom)/2);

			Matrix m = new Matrix();
			m.RotateAt(angle, new PointF(x, y));
			graphicsPath.Transform(m);
		}

		/// <summary>
		/// Lays the text out centred in a form-sized rectangle, rotates it, and makes that outline
		/// the window region, so only the glyph shapes show. The finally block sets Region even
		/// after an exception, and returning false stops Show before it positions or shows the
		/// window.
		/// </summary>
		private bool CalculateRegion()
		{
			// A new path replaces the old one, which is disposed first.
			if (_GraphicsPath != null)
				_GraphicsPath.Dispose();
			_GraphicsPath = new GraphicsPath();
			bool result = true;
			try
			{
				Font font = new Font(SolriNex.Hints.Settings.FeedbackFontName, _FontSize, SolriNex.Hints.Settings.FeedbackFontStyle);
				StringFormat format = new StringFormat();
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				_GraphicsPath.AddString(Text, font.FontFamily,
					(int) SolriNex.Hints.Settings.FeedbackFontStyle,
					_FontSize,
					new RectangleF(0, 0, _FormWidth, _FormHeight),
					format);
				RotatePathAroundCenter(_GraphicsPath, SolriNex.Hints.Settings.FeedbackRotationAngle);
				font.Dispose();
				format.Dispose();
			}
			catch
			{
				result = false;
				return result;
			}
			finally
			{
				this.Region = new Region(_GraphicsPath);
			}
			return result;
		}

		public void CalculateLocation()
		{
			// For example, a target with Left 100 and width 800 and a form 300 wide give X = 100 +
			// 400 − 150 = 350.
			int ControlX = _TargetWindowBounds.Left + (_TargetWindowBounds.Width / 2) - (_FormWidth / 2);
			int ControlY = _TargetWindowBounds.Top + (_TargetWindowBounds.Height / 2) - (_FormHeight / 2);
			Location = new Point(ControlX, ControlY);
		}
    
		/// <summary>
		/// SetWindowPos makes the window topmost and visible without activating it; SWP_NOSIZE
		/// keeps the size set by CalculateSize.
		/// </summary>
		private void ShowWindow(System.Windows.Forms.IWin32Window window, System.Drawing.Point position)
		{
			DevExpress.SolriNex.Win32.NativeMethods.SetWindowPos(
				window,
				DevExpress.SolriNex.Win32.Constants.HWND_TOPMOST,
				position.X,
				position.Y,
				0,
				0,
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOSIZE |
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOACTIVATE |
				DevExpress.SolriNex.Win32.WindowPosFlags.SWP_SHOWWINDOW);
		}

		#region Public

		#region Methods
		/// <summary>
		/// This hides Control.Show rather than overriding it, so only calls through a
		/// FrmBigFeedback reference run this sequence.
		/// </summary>
		public void Show()
		{
			// Render the control into a path so we can see the height and width
			CalculateSize();
			if (!CalculateRegion())
				return;

			// Figure out where to display the control
			CalculateLocation();					

			// The setting is a percentage, so 80 gives 0.8.
			Opacity = SolriNex.Hints.Settings.FeedbackOpacity / 100.0;

			// Show the control
			ShowWindow(this, Location);

			// Close the window after the specified amount of time.
			_HideFeedbackTimer.Enabled = true;
		}
		#endregion

		#region Events
		private void HideFeedbackTimer_Tick(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Strokes a 3-pixel anti-aliased border along the same path that shapes the region.
		/// </summary>
		private void FrmBigFeedback_Paint(object sender, PaintEventArgs e)
		{
			System.Drawing.Pen Pen = new Pen(SolriNex.Hints.Settings.FeedbackBorderColor, 3.0f);
			e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			e.Graphics.DrawPath(Pen, _GraphicsPath);
			Pen.Dispose();
		}

		private void EventNexus_VisualStudioDeactivated()
		{
			Close();
		}	
		#endregion

		#region Properties
		public DevExpress.SolriNex.Win32.HWND TargetWindowHandle
		{
			get {return _TargetWindowHandle;}
			set
			{
				if (_TargetWindowHandle == value) return;
				_TargetWindowHandle = value;
			}
		}

		/// <summary>
		/// This rectangle is read by CalculateSize for the target size and by CalculateLocation,
		/// which assigns Location from it.
		/// </summary>
		public System.Drawing.Rectangle TargetWindowRectangle
		{
			get {return _TargetWindowBounds;}
			set {_TargetWindowBounds = value;}
		}
		#endregion

		#endregion
	}
}
