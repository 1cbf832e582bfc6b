// Draws 012's hint progress bar (3 of 8 done, with its caption and percentage) into a bitmap of
// the bar's optimal size, as a hint does when it paints, prints that size and saves the PNG.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using DevExpress.SolriNex.PlugInCore;

static class Program {
	static int Main(string[] args) {
		string file = args.Length > 0 ? args[0] : "progress.png";
		HintProgressBar bar = new HintProgressBar(120, 14) { MaxValue = 8, Value = 3, DrawPercents = true };
		Size size;
		using (Bitmap measure = new Bitmap(1, 1))
		using (Graphics g = Graphics.FromImage(measure))
			size = bar.GetOptimalSize(g);
		using (Bitmap bmp = new Bitmap(size.Width, size.Height)) {
			using (Graphics g = Graphics.FromImage(bmp)) {
				g.Clear(Color.White);
				bar.Draw(g, new Rectangle(Point.Empty, size));
			}
			bmp.Save(file, ImageFormat.Png);
		}
		Console.WriteLine("{0}: optimal size {1} x {2} for \"{3}\"", file, size.Width, size.Height, bar.RateCaption);
		return 0;
	}
}
