/*
 * Draws border and size-grip painters into small bitmaps and reads pixels to check where each
 * colour lands. It also checks the bounds/client conversions for each border width, progress-bar
 * argument copying and ChildrenInfo counting and equality. Draw gives each painter a white 20 by
 * 20 canvas through a GraphicsCache.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.Accessibility;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.Drawing;
using Xunit;

public class BorderPainterTests {
	/// <summary>
	/// Opaque non-named colours, so they compare equal to GetPixel results directly.
	/// </summary>
	static readonly Color Border = Color.FromArgb(255, 0, 0, 255), Back = Color.FromArgb(255, 0, 255, 0);

	/// <summary>
	/// The cache and Graphics are disposed before the bitmap is returned, so drawing is complete.
	/// </summary>
	static Bitmap Draw(BorderPainter painter, Rectangle bounds, ObjectState state, AppearanceObject appearance) {
		Bitmap bmp = new Bitmap(20, 20);
		using(Graphics g = Graphics.FromImage(bmp))
		using(GraphicsCache cache = new GraphicsCache(g)) {
			g.Clear(Color.White);
			painter.DrawObject(new BorderObjectInfoArgs(cache, appearance, bounds, state));
		}
		return bmp;
	}

	[Fact]
	public void SimpleBorderDrawsOnePixelFrameInsideBoundsInBorderColor() {
		// Bounds (2,2,10,8) put the right edge at x=11 and the bottom at y=9.
		using(Bitmap bmp = Draw(new SimpleBorderPainter(), new Rectangle(2, 2, 10, 8), ObjectState.Normal, new AppearanceObject { BorderColor = Border })) {
			Assert.Equal(Border, bmp.GetPixel(2, 2));
			Assert.Equal(Border, bmp.GetPixel(11, 9));
			Assert.Equal(Border, bmp.GetPixel(11, 5));
			// Named colours such as White are compared by ToArgb, since Color equality also
			// compares names.
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(3, 3).ToArgb());
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(12, 10).ToArgb());
		}
	}

	[Fact]
	public void EmptyBorderColorFallsBackToPainterDefault() {
		// A default appearance has an empty border colour, so the painter falls back to
		// ControlDarkDark; no cache is needed for this call.
		BorderObjectInfoArgs e = new BorderObjectInfoArgs(null, new AppearanceObject(), Rectangle.Empty);
		Assert.Equal(SystemColors.ControlDarkDark, new SimpleBorderPainter().GetBorderColor(e));
		Assert.Equal(Border, new SimpleBorderPainter().GetBorderColor(new BorderObjectInfoArgs(null, new AppearanceObject { BorderColor = Border }, Rectangle.Empty)));
	}

	[Fact]
	public void ClientAndBoundsAreInversesPerBorderWidth() {
		// The same args object is reused; Bounds is overwritten per painter before the client
		// rectangle is read back.
		BorderObjectInfoArgs e = new BorderObjectInfoArgs(null, null, new Rectangle(0, 0, 12, 12));
		Rectangle client = new Rectangle(5, 5, 10, 10);
		foreach(BorderPainter painter in new BorderPainter[] { new BorderPainter(), new EmptyBorderPainter(), new HotFlatBorderPainter(), new Border3DSunkenPainter() }) {
			e.Bounds = painter.CalcBoundsByClientRectangle(e, client);
			Assert.Equal(client, painter.GetObjectClientRectangle(e));
		}
		// A one-pixel border grows client (5,5,10,10) by 1 on each side to (4,4,12,12); the raised
		// 3D border grows it by 2.
		Assert.Equal(new Rectangle(4, 4, 12, 12), new SimpleBorderPainter().CalcBoundsByClientRectangle(e, client));
		Assert.Equal(new Rectangle(3, 3, 14, 14), new Border3DRaisedPainter().CalcBoundsByClientRectangle(e, client));
	}

	[Fact]
	public void RotatedSidePainterLeavesBottomOpenAtNoRotation() {
		RotatedBorderSidePainter painter = new RotatedBorderSidePainter();
		BorderObjectInfoArgs e = new BorderObjectInfoArgs(null, null, new Rectangle(0, 0, 10, 10));
		// At no rotation the left, top and right sides are inset by 1 but the bottom is not: 10x10
		// gives (1,1,8,9).
		Assert.Equal(new Rectangle(1, 1, 8, 9), painter.GetObjectClientRectangle(e));
		Assert.Equal(new Rectangle(0, 0, 10, 10), painter.CalcBoundsByClientRectangle(e, new Rectangle(1, 1, 8, 9)));
		using(Bitmap bmp = Draw(painter, new Rectangle(0, 0, 10, 10), ObjectState.Normal, new AppearanceObject { BorderColor = Border })) {
			Assert.Equal(Border, bmp.GetPixel(0, 9));
			Assert.Equal(Border, bmp.GetPixel(9, 0));
			// The middle of the bottom row stays white because that side is open.
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(5, 9).ToArgb());
		}
	}

	[Fact]
	public void Office1LightLinesOwnSharedCorners() {
		AppearanceObject appearance = new AppearanceObject { BackColor = Color.Gray };
		using(Bitmap bmp = Draw(new Office1BorderPainter(), new Rectangle(0, 0, 10, 10), ObjectState.Normal, appearance)) {
			int dark = System.Windows.Forms.ControlPaint.Dark(Color.Gray).ToArgb(), light = System.Windows.Forms.ControlPaint.LightLight(Color.Gray).ToArgb();
			// The top-left corner is dark, while the three other corners take the light colour.
			Assert.Equal(dark, bmp.GetPixel(0, 0).ToArgb());
			Assert.Equal(light, bmp.GetPixel(9, 0).ToArgb());
			Assert.Equal(light, bmp.GetPixel(0, 9).ToArgb());
			Assert.Equal(light, bmp.GetPixel(9, 9).ToArgb());
		}
	}

	[Fact]
	public void UltraFlatDrawsBackColorWhenNormalAndHighlightOtherwise() {
		AppearanceObject appearance = new AppearanceObject { BackColor = Back, BorderColor = Border };
		using(Bitmap bmp = Draw(new UltraFlatBorderPainter(), new Rectangle(0, 0, 10, 10), ObjectState.Normal, appearance))
			Assert.Equal(Back, bmp.GetPixel(0, 0));
		using(Bitmap bmp = Draw(new UltraFlatBorderPainter(), new Rectangle(0, 0, 10, 10), ObjectState.Hot, appearance))
			Assert.Equal(SystemColors.Highlight.ToArgb(), bmp.GetPixel(0, 0).ToArgb());
		// The constructor flag makes a disabled border use a darkened border colour.
		using(Bitmap bmp = Draw(new UltraFlatBorderPainter(true), new Rectangle(0, 0, 10, 10), ObjectState.Disabled, appearance))
			Assert.Equal(System.Windows.Forms.ControlPaint.Dark(Border).ToArgb(), bmp.GetPixel(0, 0).ToArgb());
	}

	[Fact]
	public void SizeGripHitTestAndCursorFollowTheCorner() {
		SizeGripObjectPainter painter = new SizeGripObjectPainter();
		// The hit-test code depends on the corner the grip is placed in.
		Assert.Equal(16, painter.CalcGripHitTest(new SizeGripObjectInfoArgs(null, Rectangle.Empty, null, SizeGripPosition.LeftBottom)));
		Assert.Equal(17, painter.CalcGripHitTest(new SizeGripObjectInfoArgs(null, Rectangle.Empty, null, SizeGripPosition.RightBottom)));
		Assert.Equal(System.Windows.Forms.Cursors.SizeNESW, painter.CalcGripCursor(SizeGripPosition.RightTop));
	}

	[Fact]
	public void SizeGripIsRotatedIntoItsCorner() {
		using(Bitmap bmp = new Bitmap(16, 16))
		using(Graphics g = Graphics.FromImage(bmp))
		using(GraphicsCache cache = new GraphicsCache(g)) {
			g.Clear(Color.White);
			// A top-left grip is drawn rotated, so its marks sit near (2,2) while (15,15) keeps
			// the back colour.
			new SizeGripObjectPainter().DrawObject(new SizeGripObjectInfoArgs(cache, new Rectangle(0, 0, 16, 16), new AppearanceObject { BackColor = Back }, SizeGripPosition.LeftTop));
			Assert.Equal(Back, bmp.GetPixel(15, 15));
			Assert.NotEqual(Back, bmp.GetPixel(2, 2));
		}
	}

	[Fact]
	public void ProgressBarAssignCopiesOnlyFromItsOwnKind() {
		MarqueeProgressBarObjectInfoArgs target = new MarqueeProgressBarObjectInfoArgs(null);
		ProgressBarObjectInfoArgs source = new ProgressBarObjectInfoArgs(null) { Percent = 0.25f, IsVertical = true };
		// A plain progress-bar source copies Percent and IsVertical, but the marquee-only fields
		// keep their values: Animated stays true and the speed stays 100.
		target.Assign(source);
		Assert.Equal(0.25f, target.Percent);
		Assert.True(target.IsVertical);
		Assert.True(target.Animated);
		Assert.Equal(100, target.MarqueAnimationSpeed);
	}

	[Fact]
	public void ChildrenInfoDropsZeroCountsAndComparesPerKind() {
		ChildrenInfo info = new ChildrenInfo("a", 2);
		// Counts are kept per kind and Count sums them: 2 + 3 = 5.
		info["b"] = 3;
		Assert.Equal(5, info.Count);
		// A non-positive count removes the kind, so Count falls back to 2.
		info["b"] = -1;
		Assert.Equal(2, info.Count);
		Assert.Equal(new ChildrenInfo("a", 2), info);
		Assert.Contains(info, new System.Collections.Generic.HashSet<ChildrenInfo> { new ChildrenInfo("a", 2) });
		Assert.False(info.Equals(null));
		Assert.NotEqual(new ChildrenInfo("b", 2), info);
		info["a"] = 0;
		// Once every kind is removed, info equals an empty ChildrenInfo.
		Assert.Equal(new ChildrenInfo(), info);
	}
}
