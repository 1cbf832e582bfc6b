using System.ComponentModel;
using System.Drawing;
using DevExpress.SolriNex.Core.BubbleHints.Design;

namespace DevExpress.SolriNex.Core.BubbleHints
{
	/// <summary>
	/// What a bubble hint shows and how: its caption and text, colors and fonts, widest size,
	/// opacity, the wait before it shows and how long it stays, and whether it fades. A new one
	/// takes BubbleHintManager's defaults, or its controller's settings.
	/// </summary>
	[TypeConverter(typeof(BubbleHintInfoConverter))]
	public class BubbleHintInfo
	{
		private BubbleHintController _Controller;

		public BubbleHintInfo()
		{
			BackColor = BubbleHintManager.BackColor;
			BorderColor = BubbleHintManager.BorderColor;
			CaptionColor = BubbleHintManager.CaptionColor;
			CaptionFont = BubbleHintManager.CaptionFont;
			TextColor = BubbleHintManager.TextColor;
			TextFont = BubbleHintManager.TextFont;
			DisplayTime = BubbleHintManager.DisplayTime;
			VisibleTime = BubbleHintManager.VisibleTime;
			FadeIn = BubbleHintManager.FadeIn;
			FadeOut = BubbleHintManager.FadeOut;
			MaxWidth = BubbleHintManager.MaxWidth;
			Opacity = BubbleHintManager.Opacity;
		}

		public BubbleHintInfo(BubbleHintController controller)
			: this()
		{
			_Controller = controller;
			if (controller == null)
				return;
			BubbleHintInfo settings = controller.Settings;
			BackColor = settings.BackColor;
			BorderColor = settings.BorderColor;
			CaptionColor = settings.CaptionColor;
			CaptionFont = settings.CaptionFont;
			TextColor = settings.TextColor;
			TextFont = settings.TextFont;
			DisplayTime = settings.DisplayTime;
			VisibleTime = settings.VisibleTime;
			FadeIn = settings.FadeIn;
			FadeOut = settings.FadeOut;
			MaxWidth = settings.MaxWidth;
			Opacity = settings.Opacity;
		}

		/// <summary>False when the hint's controller is switched off.</summary>
		[Browsable(false)]
		public bool Enabled
		{
			get { return _Controller == null || _Controller.Enabled; }
		}

		public string Caption { get; set; }
		public string Text { get; set; }
		public Color BackColor { get; set; }
		public Color BorderColor { get; set; }
		public Color CaptionColor { get; set; }
		public Font CaptionFont { get; set; }
		public Color TextColor { get; set; }
		public Font TextFont { get; set; }
		/// <summary>Milliseconds from Show to the hint appearing.</summary>
		public int DisplayTime { get; set; }
		/// <summary>Milliseconds the hint stays before it goes.</summary>
		public int VisibleTime { get; set; }
		public bool FadeIn { get; set; }
		public bool FadeOut { get; set; }
		public int MaxWidth { get; set; }
		/// <summary>In percent.</summary>
		public int Opacity { get; set; }
	}
}
