// Draws each border style of 009 around a 40 x 20 client area into one PNG per style.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.Drawing;

static class Program {
	static int Main(string[] args) {
		// The output folder defaults to borders under the working directory; CreateDirectory
		// succeeds if it already exists, and Save overwrites earlier PNGs on a rerun.
		string folder = args.Length > 0 ? args[0] : "borders";
		Directory.CreateDirectory(folder);
		// The two UltraFlatBorderPainter entries differ only by the constructor's bool, so the
		// array index, not the type name, keeps their files apart.
		BorderPainter[] painters = {
			new BorderPainter(), new EmptyBorderPainter(), new SimpleBorderPainter(), new FlatBorderPainter(),
			new HotFlatBorderPainter(), new TextFlatBorderPainter(), new FlatSunkenBorderPainter(), new Office1BorderPainter(),
			new UltraFlatBorderPainter(), new UltraFlatBorderPainter(true), new Office2003BorderPainter(true), Office2003BorderPainterEx.Default,
			new RotatedBorderSidePainter(), new Border3DRaisedPainter(), new Border3DSunkenPainter()
		};
		AppearanceObject appearance = new AppearanceObject { BackColor = Color.LightSteelBlue, BorderColor = Color.SteelBlue };
		for(int i = 0; i < painters.Length; i++) {
			BorderPainter painter = painters[i];
			using(Bitmap bmp = new Bitmap(60, 40))
			using(Graphics g = Graphics.FromImage(bmp))
			using(GraphicsCache cache = new GraphicsCache(g)) {
				g.Clear(Color.White);
				BorderObjectInfoArgs e = new BorderObjectInfoArgs(cache, appearance, Rectangle.Empty);
				// Bounds start empty and are then set by the painter's own calculation around the
				// client rectangle at (10, 10), which leaves 10 pixels on every side of the 60 x
				// 40 bitmap.
				e.Bounds = painter.CalcBoundsByClientRectangle(e, new Rectangle(10, 10, 40, 20));
				painter.DrawObject(e);
				// {0:00} pads the index to two digits, e.g. 7 becomes 07, so the files sort in
				// array order.
				string file = Path.Combine(folder, string.Format("{0:00}-{1}.png", i, painter.GetType().Name));
				bmp.Save(file, ImageFormat.Png);
				// The client rectangle printed is taken from the final bounds, so it can be
				// compared with the 40 x 20 one passed in.
				Console.WriteLine("{0}: bounds {1}, client {2}", file, e.Bounds, painter.GetObjectClientRectangle(e));
			}
		}
		return 0;
	}
}
