/*
 * Shows a hint in a borderless window derived from BillboardWindow and hides it again after a
 * delay. Show measures the Hint text to size the window, shows it and, when the timer is in use,
 * starts a WinForms timer whose tick calls Hide. Painting is split into virtual steps. OnPaint
 * wraps the paint arguments in HintPaintEventArgs and calls the background, border and contents
 * painters in that order, so later steps draw over earlier ones and subclasses can replace any
 * step.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class HintWindow : BillboardWindow
	{
		#region Fields
		private System.Windows.Forms.Timer _Timer;
		private bool _UseTimer;
		private  int _ShowInterval;
		private string _Hint = "";
		private bool _Active;
		private int _Border = 1;
		
		/// <summary>
		/// Delay in milliseconds used by the parameterless constructor, which also turns the timer
		/// on.
		/// </summary>
		protected static int DefaultShowInterval = 4000;

		#endregion
		#region public HintWindow()
		public HintWindow() : this(DefaultShowInterval, true)
        {
		}
		#endregion
		#region public HintWindow(int showInterval, bool useTimer)
        /// <summary>
        /// showInterval goes straight to Timer.Interval, which the WinForms Timer rejects with an
        /// exception when it is zero or negative. With useTimer false the timer is created but
        /// never started.
        /// </summary>
        public HintWindow(int showInterval, bool useTimer)
        {
            InitializeComponent();
            _Active = false;
            _UseTimer = useTimer;
		    _ShowInterval = showInterval;
		    _Timer = new System.Windows.Forms.Timer();
		    _Timer.Enabled = false;
		    // Set _Timer with ShowInterval 
		    _Timer.Interval = showInterval;
		    _Timer.Tick += new EventHandler(timeExecute_Tick);
        }
		#endregion
		#region private void InitializeComponent()
        private void InitializeComponent()
        {
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(100, 5);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Size = new System.Drawing.Size(100, 5);
            this.Name = "HintWindow";
            this.Text = "";
        }
		#endregion

		#region public void Show()
        public void Show()
        {
            _Active = true;
            // Stopping before the later Start restarts the countdown, so calling Show on a visible
            // hint gives it the full interval again.
            _Timer.Stop(); // reset timer
            // Sizing happens before base.Show so the window appears at the size of the current
            // Hint.
            Size = CalculateSize();
		    base.Show();
		    if (_UseTimer)
			    _Timer.Start();
        }
		#endregion
		#region public void Hide()
        public void Hide()
        {
            _Active = false;
            if (_UseTimer)
			    _Timer.Stop();
            base.Hide();
        }
		#endregion
		#region public void ResetTimer()
        public void ResetTimer()
        {
            _Timer.Stop(); // reset timer
		    if (_UseTimer)
			    _Timer.Start();
        }
		#endregion
		#region protected virtual Size CalculateSize()
		/// <summary>
		/// Size is the measured text plus two borders and one extra pixel per axis. For example,
		/// text measuring 60x13 with Border 1 gives 63x16.
		/// </summary>
		protected virtual Size CalculateSize()
		{
			Size size = new Size(100, 10);
			using (Graphics graphics = this.CreateGraphics())
			{
				size = graphics.MeasureString(Hint, this.Font).ToSize();
				size.Height = size.Height + 2 * _Border + 1;
				size.Width = size.Width + 2 * _Border + 1;
			}
			return size;
		}
		#endregion

		#region protected virtual void PaintBackGround(HintPaintEventArgs e)
		protected virtual void PaintBackGround(HintPaintEventArgs e)
		{
			e.Graphics.FillRectangle(e.BackBrush, ClientRectangle);
		}
		#endregion
		#region protected virtual Rectangle GetBorderRectangle()
		/// <summary>
		/// DrawRectangle covers one pixel past Width and Height, so the rectangle is cut down. With
		/// Border 1 a 63x16 client gives (0,0,62,15). With Border 3 it moves by 2 and shrinks by 5,
		/// giving (2,2,58,11). With Border 0 the client area is returned unchanged.
		/// </summary>
		protected virtual Rectangle GetBorderRectangle()
		{
			Rectangle rect = ClientRectangle;
			int offset = _Border - 1;
			if (offset > 0)
			{
				rect.Offset(offset, offset);
				rect.Width -= offset;
				rect.Height -= offset;
			}
			if (_Border > 0)
			{
				rect.Width -= _Border;
				rect.Height -= _Border;
			}
			return rect;
		}
		#endregion
		#region protected virtual void PaintBorder(HintPaintEventArgs e)
		protected virtual void PaintBorder(HintPaintEventArgs e)
		{
			e.Graphics.DrawRectangle(e.BorderPen, GetBorderRectangle());
		}
		#endregion
		#region protected virtual void PaintText(HintPaintEventArgs e, string text)
		protected virtual void PaintText(HintPaintEventArgs e, string text)
		{
			PaintText(e, GetBorderRectangle(), text);
		}
		#endregion
		#region protected virtual void PaintText(HintPaintEventArgs e, Rectangle rect, string text)
		protected virtual void PaintText(HintPaintEventArgs e, Rectangle rect, string text)
		{
			StringFormat sf = new StringFormat();
			sf.LineAlignment = StringAlignment.Center;
			sf.Alignment = StringAlignment.Near;
			sf.FormatFlags = StringFormatFlags.LineLimit;
			e.Graphics.DrawString(text, Font, e.TextBrush, rect, sf);
			sf.Dispose();
		}
		#endregion
		#region protected virtual void PaintContents(HintPaintEventArgs e)
		protected virtual void PaintContents(HintPaintEventArgs e)
		{
			PaintText(e, Hint);
		}
		#endregion

		#region protected override void OnPaint(PaintEventArgs e) 
		protected override void OnPaint(PaintEventArgs e)
		{
			HintPaintEventArgs args = new HintPaintEventArgs(e);
			PaintBackGround(args);
			PaintBorder(args);
			PaintContents(args);
		}
		#endregion

		#region private void timeExecute_Tick(object sender, EventArgs e)
		private void timeExecute_Tick(object sender, EventArgs e)
		{
			if (this != null)
				Hide();
		}
		#endregion

		#region public string Hint { get; set; }
        [Localizable(true)]
        public string Hint
        {
            get { return _Hint; }
            set
            {
                if (_Hint == value)
                    return;
                _Hint = value;
                // Skipped in the designer. At run time the window resizes at once, and Show
                // measures it again anyway.
                if (!DesignMode)
                    Size = CalculateSize();
            }
        }
		#endregion
		#region public int ShowInterval { get; set}
        public int ShowInterval
        {
            set
            {
                if (_ShowInterval == value)
                    return;
                _ShowInterval = value;
                // Keeps the timer's interval in step with the property.
                _Timer.Interval = value;
            }
            get { return _ShowInterval; }
        }
		#endregion
		#region public int Border { get; set; }
		public int Border
		{
			get { return _Border; }
			set
			{
				if (_Border == value)
					return;
				// Only the field changes. The window size follows on the next Show or Hint change,
				// since both call CalculateSize.
				_Border = value;
			}
		}
		#endregion
		#region public bool Active { get; }
		public bool Active
		{
			get { return _Active; }
		}
		#endregion
	}
}
