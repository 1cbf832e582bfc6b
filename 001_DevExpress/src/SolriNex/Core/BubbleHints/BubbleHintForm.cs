/*
 * A borderless, topmost window kept out of the taskbar that draws one bubble hint. The hint is a
 * box sized to its measured caption and text, with a tail under it, and the window is clipped to
 * that outline by its Region. Show registers the form with BubbleHintManager and starts one timer;
 * each Timer_Tick moves to the next phase and sets the interval for it. HideHint stops the timer
 * and closes the form.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core.BubbleHints
{
	/// <summary>
	/// A bubble hint on screen: a box with the hint's caption and text and a tail whose tip is
	/// the point it was made for. Show waits the hint's DisplayTime, fades in, stays VisibleTime,
	/// fades out and closes; only one shows at a time (BubbleHintManager).
	/// </summary>
	public class BubbleHintForm : Form
	{
		const int INT_Padding = 6;
		const int INT_TailHeight = 12;
		const int INT_TailOffset = 16;
		const int INT_FadeSteps = 10;
		const int INT_FadeInterval = 30;

		enum Phase { Waiting, FadingIn, Visible, FadingOut }

		readonly BubbleHintInfo _Info;
		readonly Point _Target;
		readonly Timer _Timer = new Timer();
		Phase _Phase;
		int _FadeStep;
		Rectangle _Box;
		Rectangle _CaptionRect;
		Rectangle _TextRect;

		public BubbleHintForm(BubbleHintInfo info, Point screenPos)
		{
			_Info = info;
			_Target = screenPos;
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			TopMost = true;
			StartPosition = FormStartPosition.Manual;
			BackColor = info.BackColor;
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint, true);
			_Timer.Tick += new EventHandler(Timer_Tick);
			ArrangeHint();
		}

		void ArrangeHint()
		{
			// Both texts wrap within MaxWidth less the padding on each side, so MaxWidth 300
			// leaves 288 pixels.
			int textWidth = _Info.MaxWidth - 2 * INT_Padding;
			Size captionSize = Size.Empty;
			if (!string.IsNullOrEmpty(_Info.Caption))
				captionSize = TextRenderer.MeasureText(_Info.Caption, _Info.CaptionFont, new Size(textWidth, 0), TextFormatFlags.WordBreak);
			Size textSize = TextRenderer.MeasureText(_Info.Text ?? string.Empty, _Info.TextFont, new Size(textWidth, 0), TextFormatFlags.WordBreak);
			int width = Math.Min(_Info.MaxWidth, Math.Max(captionSize.Width, textSize.Width) + 2 * INT_Padding);
			int height = captionSize.Height + textSize.Height + 2 * INT_Padding;
			_Box = new Rectangle(0, 0, width, height);
			_CaptionRect = new Rectangle(INT_Padding, INT_Padding, width - 2 * INT_Padding, captionSize.Height);
			_TextRect = new Rectangle(INT_Padding, INT_Padding + captionSize.Height, width - 2 * INT_Padding, textSize.Height);
			// The window starts INT_TailOffset left of the target and the box height plus the tail
			// above it, so the tail tip ends about at the target: a target at (500, 400) with a
			// 60-pixel box gives (484, 328).
			Bounds = new Rectangle(_Target.X - INT_TailOffset, _Target.Y - height - INT_TailHeight, width, height + INT_TailHeight);
			using (GraphicsPath path = GetOutline())
				Region = new Region(path);
		}

		GraphicsPath GetOutline()
		{
			GraphicsPath path = new GraphicsPath();
			// The tail's base covers x 10 to 22 on the box's last row, and its tip is 12 pixels
			// lower at x 16.
			int bottom = _Box.Bottom - 1;
			path.AddLines(new Point[] {
				new Point(0, 0), new Point(_Box.Right - 1, 0), new Point(_Box.Right - 1, bottom),
				new Point(INT_TailOffset + INT_TailHeight / 2, bottom), new Point(INT_TailOffset, bottom + INT_TailHeight),
				new Point(INT_TailOffset - INT_TailHeight / 2, bottom), new Point(0, bottom) });
			path.CloseFigure();
			return path;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics graphics = e.Graphics;
			using (GraphicsPath path = GetOutline())
			using (Brush back = new SolidBrush(_Info.BackColor))
			using (Pen border = new Pen(_Info.BorderColor))
			{
				graphics.FillPath(back, path);
				graphics.DrawPath(border, path);
			}
			if (!string.IsNullOrEmpty(_Info.Caption))
				TextRenderer.DrawText(graphics, _Info.Caption, _Info.CaptionFont, _CaptionRect, _Info.CaptionColor, TextFormatFlags.WordBreak);
			TextRenderer.DrawText(graphics, _Info.Text ?? string.Empty, _Info.TextFont, _TextRect, _Info.TextColor, TextFormatFlags.WordBreak);
		}

		double TargetOpacity
		{
			// The percent is clamped to 0–100 and scaled to the form's 0–1 range, so 150 gives 1.0
			// and -5 gives 0.
			get { return Math.Max(0, Math.Min(100, _Info.Opacity)) / 100.0; }
		}

		/// <summary>Starts the hint, unless its controller is switched off.</summary>
		public new void Show()
		{
			if (!_Info.Enabled)
				return;
			BubbleHintManager.AddForm(this);
			_Phase = Phase.Waiting;
			// Zero or negative times are raised to 1 ms, since a Timer interval must be positive.
			_Timer.Interval = Math.Max(1, _Info.DisplayTime);
			_Timer.Start();
		}

		/// <summary>Takes the hint away at once.</summary>
		public void HideHint()
		{
			_Timer.Stop();
			Close();
		}

		void Timer_Tick(object sender, EventArgs e)
		{
			switch (_Phase)
			{
				case Phase.Waiting:
					Opacity = _Info.FadeIn ? 0 : TargetOpacity;
					base.Show();
					_FadeStep = 0;
					_Phase = _Info.FadeIn ? Phase.FadingIn : Phase.Visible;
					_Timer.Interval = _Info.FadeIn ? INT_FadeInterval : Math.Max(1, _Info.VisibleTime);
					break;
				case Phase.FadingIn:
					// Each fade-in tick adds a tenth of the target: with Opacity 80 the steps give
					// 0.08, 0.16, and so on up to 0.8, and the tenth tick starts the visible
					// phase.
					Opacity = TargetOpacity * ++_FadeStep / INT_FadeSteps;
					if (_FadeStep < INT_FadeSteps)
						break;
					_Phase = Phase.Visible;
					_Timer.Interval = Math.Max(1, _Info.VisibleTime);
					break;
				case Phase.Visible:
					if (!_Info.FadeOut)
					{
						HideHint();
						break;
					}
					// Fading out counts the same 10 steps back down, so the last tick reaches
					// opacity 0 and closes the form.
					_FadeStep = INT_FadeSteps;
					_Phase = Phase.FadingOut;
					_Timer.Interval = INT_FadeInterval;
					break;
				case Phase.FadingOut:
					Opacity = TargetOpacity * --_FadeStep / INT_FadeSteps;
					if (_FadeStep <= 0)
						HideHint();
					break;
			}
		}

		protected override void OnClosed(EventArgs e)
		{
			_Timer.Stop();
			// Any close, not only HideHint, stops the timer and takes the form off the manager's
			// list.
			BubbleHintManager.RemoveForm(this);
			base.OnClosed(e);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				_Timer.Dispose();
			base.Dispose(disposing);
		}
	}
}
