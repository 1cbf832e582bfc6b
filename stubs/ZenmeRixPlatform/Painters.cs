// Stand-in for the vendor platform's painter bases (DevExpress.ZenmeRix.Controls.Utils.Drawing):
// argument objects, painters that draw with GDI+, shaded brushes and the Office 2003 palette.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public enum ObjectState { Normal = 0, Hot = 1, Disabled = 4 }
	public class ObjectInfoArgs {
		public ObjectInfoArgs() { }
		public ObjectInfoArgs(GraphicsCache cache, Rectangle bounds, ObjectState state) {
			Cache = cache;
			Bounds = bounds;
			State = state;
		}
		public GraphicsCache Cache { get; set; }
		public Rectangle Bounds { get; set; }
		public ObjectState State { get; set; }
		public Graphics Graphics { get { return Cache == null ? null : Cache.Graphics; } }
		public GraphicsPaint Paint { get { return Cache.Paint; } }
		public virtual void Assign(ObjectInfoArgs info) {
			Cache = info.Cache;
			Bounds = info.Bounds;
			State = info.State;
		}
	}
	public class StyleObjectInfoArgs : ObjectInfoArgs {
		AppearanceObject appearance;
		public StyleObjectInfoArgs() { }
		public StyleObjectInfoArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, ObjectState state) : base(cache, bounds, state) {
			this.appearance = appearance;
		}
		public AppearanceObject Appearance { get { return appearance; } }
		public AppearanceObject BackAppearance { get; set; }
		public void SetAppearance(AppearanceObject appearance) { this.appearance = appearance; }
		public override void Assign(ObjectInfoArgs info) {
			base.Assign(info);
			StyleObjectInfoArgs ee = info as StyleObjectInfoArgs;
			if(ee == null) return;
			appearance = ee.appearance;
			BackAppearance = ee.BackAppearance;
		}
	}
	public class ObjectPainter {
		public virtual Rectangle CalcObjectBounds(ObjectInfoArgs e) { return e.Bounds; }
		public virtual Rectangle CalcObjectMinBounds(ObjectInfoArgs e) { return Rectangle.Empty; }
		public virtual Rectangle GetObjectClientRectangle(ObjectInfoArgs e) { return e.Bounds; }
		public virtual Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) { return client; }
		public virtual void DrawObject(ObjectInfoArgs e) { }
	}
	public class StyleObjectPainter : ObjectPainter {
		static readonly AppearanceDefault defaultAppearance = new AppearanceDefault(SystemColors.ControlText, SystemColors.Control, SystemColors.ControlDark);
		public virtual AppearanceDefault DefaultAppearance { get { return defaultAppearance; } }
		/// <summary>The argument's appearance, or one made from the painter's defaults.</summary>
		public virtual AppearanceObject GetStyle(ObjectInfoArgs e) {
			StyleObjectInfoArgs ee = e as StyleObjectInfoArgs;
			if(ee != null && ee.Appearance != null) return ee.Appearance;
			return new AppearanceObject(DefaultAppearance);
		}
	}
	/// <summary>Lines on the edges of a rectangle: the first brush on top and left, the second on bottom and right.</summary>
	public class ButtonObjectPainter : StyleObjectPainter {
		public static void DrawBounds(ObjectInfoArgs e, Rectangle r, Brush topLeft, Brush bottomRight) {
			if(r.Width <= 0 || r.Height <= 0) return;
			Graphics g = e.Graphics;
			g.FillRectangle(topLeft, r.X, r.Y, r.Width - 1, 1);
			g.FillRectangle(topLeft, r.X, r.Y, 1, r.Height - 1);
			g.FillRectangle(bottomRight, r.X, r.Bottom - 1, r.Width, 1);
			g.FillRectangle(bottomRight, r.Right - 1, r.Y, 1, r.Height);
		}
	}
	public class FlatButtonObjectPainter : ButtonObjectPainter {
		public static void DrawFlatBounds(ObjectInfoArgs e, Rectangle r, Brush topLeft, Brush bottomRight) {
			DrawBounds(e, r, topLeft, bottomRight);
		}
	}
	/// <summary>Brushes in four shades of one colour.</summary>
	public class BBrushes {
		public BBrushes(GraphicsCache cache, Color color) {
			Light = cache.GetSolidBrush(ControlPaint.Light(color));
			LightLight = cache.GetSolidBrush(ControlPaint.LightLight(color));
			Dark = cache.GetSolidBrush(ControlPaint.Dark(color));
			DarkDark = cache.GetSolidBrush(ControlPaint.DarkDark(color));
		}
		public Brush Light { get; private set; }
		public Brush LightLight { get; private set; }
		public Brush Dark { get; private set; }
		public Brush DarkDark { get; private set; }
	}
	public enum Office2003Color { Border, Button2 }
	public class Office2003Colors {
		static readonly Office2003Colors def = new Office2003Colors();
		readonly Dictionary<Office2003Color, Color> colors = new Dictionary<Office2003Color, Color>();
		public Office2003Colors() {
			colors[Office2003Color.Border] = Color.FromArgb(0, 0, 128);
			colors[Office2003Color.Button2] = Color.FromArgb(255, 213, 140);
		}
		public static Office2003Colors Default { get { return def; } }
		public Color this[Office2003Color color] { get { return colors[color]; } }
	}
}
