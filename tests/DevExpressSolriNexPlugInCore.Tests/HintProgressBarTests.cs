/*
 * Draws HintProgressBar on bitmaps and checks its pixels and its optimal size with and without the
 * rate caption. It also checks the clamping of Value and the caption text, including a subclass
 * whose caption template has a bad format item.
 */
using System.Drawing;
using DevExpress.SolriNex.PlugInCore;
using Xunit;

public class HintProgressBarTests {
	/// <summary>
	/// A 1 by 1 bitmap only supplies a Graphics for measuring.
	/// </summary>
	static Size OptimalSize(HintProgressBar bar) {
		using (Bitmap bmp = new Bitmap(1, 1))
		using (Graphics g = Graphics.FromImage(bmp))
			return bar.GetOptimalSize(g);
	}

	[Fact]
	public void DrawsCaptionThenBarFilledByValueOverMaxValue() {
		HintProgressBar bar = new HintProgressBar(120, 14) { MaxValue = 8, Value = 2, FillColor = Color.Red, BorderColor = Color.Blue };
		Size size = OptimalSize(bar);
		using (Bitmap bmp = new Bitmap(size.Width, size.Height)) {
			using (Graphics g = Graphics.FromImage(bmp)) {
				g.Clear(Color.White);
				bar.Draw(g, new Rectangle(Point.Empty, size));
			}
			// The bar runs from x 4 to 4 + (120 - 8); a quarter of it (28 px) is filled.
			int y = size.Height - 6;
			Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(20, y).ToArgb());
			Assert.NotEqual(Color.Red.ToArgb(), bmp.GetPixel(60, y).ToArgb());
			// Past the filled 28 px the bar is painted in a color that is neither red nor white.
			Assert.NotEqual(Color.White.ToArgb(), bmp.GetPixel(60, y).ToArgb());
			// Blue at 116 and white at 117 place the border's right edge on the bar's last pixel.
			Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(4 + 112, y).ToArgb());
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(4 + 113, y).ToArgb());
		}
	}

	[Fact]
	public void OptimalSizeAddsCaptionHeightAndWidensOnlyForAWiderCaption() {
		Assert.Equal(new Size(200, 10 + 8 + 12), OptimalSize(new HintProgressBar(200, 10)));
		Assert.Equal(new Size(200, 10 + 8 + 12), OptimalSize(new HintProgressBar(200, 10) { DrawRateCaption = false }));
		// With the caption on, a 10 px bar grows wider than 10 + 8; with it off, the width stays
		// 10.
		Size narrow = OptimalSize(new HintProgressBar(10, 10) { MaxValue = 8 });
		Assert.True(narrow.Width > 10 + 8);
		Assert.Equal(10, OptimalSize(new HintProgressBar(10, 10) { DrawRateCaption = false }).Width);
	}

	[Fact]
	public void ValueIsClampedToZeroAndMaxValue() {
		HintProgressBar bar = new HintProgressBar(40, 10) { MaxValue = 8 };
		bar.Value = 12;
		Assert.Equal(8, bar.Value);
		bar.Value = -3;
		Assert.Equal(0, bar.Value);
		Assert.Equal("Target: 0 of 8", bar.RateCaption);
	}

	class BadTemplateBar : HintProgressBar {
		public BadTemplateBar() : base(40, 10) { }
		/// <summary>
		/// The template refers to format item {2}; the test below expects the English caption in
		/// its place.
		/// </summary>
		protected override void LoadUserInterfaceText() { _RateCaptionTemplate = "{0} / {2}"; }
	}

	[Fact]
	public void CaptionFallsBackToEnglishWhenTheTemplateFails() {
		Assert.Equal("Target: 0 of 5", new BadTemplateBar { MaxValue = 5 }.RateCaption);
	}
}
