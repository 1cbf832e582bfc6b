// Stand-in for the vendor platform's drawing cache (DevExpress.ZenmeRix.Controls.Utils.Drawing):
// a Graphics with a cache of solid brushes and the frame and image helpers the painters call.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public class GraphicsCache : IDisposable {
		readonly Dictionary<Color, SolidBrush> brushes = new Dictionary<Color, SolidBrush>();
		readonly GraphicsPaint paint = new GraphicsPaint();
		public GraphicsCache(Graphics graphics) { Graphics = graphics; }
		public GraphicsCache(PaintEventArgs e) : this(e.Graphics) { }
		public Graphics Graphics { get; set; }
		public GraphicsPaint Paint { get { return paint; } }
		public Brush GetSolidBrush(Color color) {
			SolidBrush brush;
			if(!brushes.TryGetValue(color, out brush)) brushes[color] = brush = new SolidBrush(color);
			return brush;
		}
		public void Dispose() {
			foreach(SolidBrush brush in brushes.Values) brush.Dispose();
			brushes.Clear();
		}
	}
	/// <summary>Pixel-exact drawing: a rectangle's frame lies inside its bounds.</summary>
	public class GraphicsPaint {
		public void DrawRectangle(Graphics g, Brush brush, Rectangle r) {
			if(r.Width <= 0 || r.Height <= 0) return;
			g.FillRectangle(brush, r.X, r.Y, r.Width, 1);
			g.FillRectangle(brush, r.X, r.Bottom - 1, r.Width, 1);
			g.FillRectangle(brush, r.X, r.Y, 1, r.Height);
			g.FillRectangle(brush, r.Right - 1, r.Y, 1, r.Height);
		}
		public void FillRectangle(Graphics g, Brush brush, Rectangle r) {
			g.FillRectangle(brush, r);
		}
		public void DrawImage(Graphics g, Image image, Rectangle dest, Rectangle src, bool enabled) {
			if(enabled) g.DrawImage(image, dest, src, GraphicsUnit.Pixel);
			else ControlPaint.DrawImageDisabled(g, image, dest.X, dest.Y, Color.Transparent);
		}
	}
	/// <summary>Lends a Graphics: the one given, or one of its own on a small bitmap.</summary>
	public class GraphicsInfo {
		Bitmap bitmap;
		Graphics own;
		public Graphics AddGraphics(Graphics g) {
			if(g != null) return g;
			bitmap = new Bitmap(1, 1);
			return own = Graphics.FromImage(bitmap);
		}
		public void ReleaseGraphics() {
			if(own != null) own.Dispose();
			if(bitmap != null) bitmap.Dispose();
			own = null; bitmap = null;
		}
	}
	/// <summary>A buffer bitmap to draw into at the origin and turn before it is copied out.</summary>
	public static class BitmapRotate {
		static Bitmap buffer;
		static Graphics bufferGraphics;
		public static Graphics BufferGraphics { get { return bufferGraphics; } }
		public static Bitmap CreateBufferBitmap(Size size, bool clear) {
			if(buffer == null || buffer.Size != size) {
				if(bufferGraphics != null) bufferGraphics.Dispose();
				if(buffer != null) buffer.Dispose();
				buffer = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height));
				bufferGraphics = Graphics.FromImage(buffer);
			}
			if(clear) bufferGraphics.Clear(Color.Transparent);
			return buffer;
		}
		public static void PrepareBitmap(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance) {
			Color back = appearance == null || appearance.BackColor.IsEmpty ? SystemColors.Control : appearance.BackColor;
			using(SolidBrush brush = new SolidBrush(back)) bufferGraphics.FillRectangle(brush, bounds);
		}
		public static void RotateBitmap(RotateFlipType flipType) {
			buffer.RotateFlip(flipType);
			bufferGraphics.Dispose();
			bufferGraphics = Graphics.FromImage(buffer);
		}
	}
}
