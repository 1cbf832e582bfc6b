/*
 * Defines a family of border painters that share one contract: GetObjectClientRectangle shrinks
 * the outer bounds by the border thickness, CalcBoundsByClientRectangle grows a client rectangle
 * back by the same amount, and DrawObject paints the frame inside e.Bounds. Most painters take
 * their color from GetBorderColor, which prefers the style's border color and falls back to
 * DefaultAppearance. Subclasses vary the thickness (none, one or two pixels, or set per side) and
 * which brushes go on which edge. Keeping the two rectangle methods exact inverses of each other
 * keeps layout and painting in step.
 */
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public class BorderPainter : StyleObjectPainter {
		/// <summary>
		/// Returns the style's border color, or DefaultAppearance.BorderColor when the style's
		/// color is Color.Empty, so subclasses change the fallback by overriding DefaultAppearance.
		/// </summary>
		public virtual Color GetBorderColor(ObjectInfoArgs e) {
			AppearanceObject appearance = GetStyle(e);
			Color cl = appearance.GetBorderColor();
			if(!cl.IsEmpty) return cl;
			return DefaultAppearance.BorderColor;
		}
		public override Rectangle CalcObjectBounds(ObjectInfoArgs e) {
			return e.Bounds;
		}
		/// <summary>
		/// A one-pixel inset on every side: bounds (0,0,10,10) give client (1,1,8,8), and
		/// CalcBoundsByClientRectangle inflates by 1 to undo it.
		/// </summary>
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-1, -1);
			return client;
		}
		public override void DrawObject(ObjectInfoArgs e) {
			e.Cache.Paint.DrawRectangle(e.Graphics, e.Cache.GetSolidBrush(GetBorderColor(e)), e.Bounds);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(1, 1);
			return bounds;
		}
	}
	/// <summary>
	/// No border at all: client and outer bounds are the same rectangle and nothing is painted.
	/// </summary>
	public class EmptyBorderPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			return e.Bounds;
		}
		public override void DrawObject(ObjectInfoArgs e) {
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			return client;
		}
	}
	public class SimpleBorderPainter : BorderPainter {
		/// <summary>
		/// Fallback appearance built from the ControlText, Control and ControlDarkDark system
		/// colors. GetBorderColor falls back to it when the style has no border color. The geometry
		/// matches the base one-pixel border.
		/// </summary>
		static AppearanceDefault simpleBorderDefAppearance = new AppearanceDefault(SystemColors.ControlText, SystemColors.Control, SystemColors.ControlDarkDark);
		public override AppearanceDefault DefaultAppearance { get { return simpleBorderDefAppearance; } }
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-1, -1);
			return client;
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(1, 1);
			return bounds;
		}
		public override void DrawObject(ObjectInfoArgs e) {
			Rectangle bounds = e.Bounds;
			e.Cache.Paint.DrawRectangle(e.Graphics, e.Cache.GetSolidBrush(GetBorderColor(e)), bounds);
		}
	}
	public class FlatBorderPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-1, -1);
			return client;
		}
		public override void DrawObject(ObjectInfoArgs e) {
			// BBrushes, built from the border color, supplies the Light and Dark brushes passed to
			// DrawFlatBounds for a one-pixel frame.
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Light, brushes.Dark);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(1, 1);
			return bounds;
		}
	}
	public class HotFlatBorderPainter : BorderPainter {
		/// <summary>
		/// Two-pixel border: bounds (0,0,20,10) give client (2,2,16,6), and
		/// CalcBoundsByClientRectangle inflates by 2 to get back.
		/// </summary>
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-2, -2);
			return client;
		}
		/// <summary>
		/// The outer ring uses the dark brush for both arguments. After a one-pixel inset, the
		/// inner ring uses the light brush for both, filling the two pixels that
		/// GetObjectClientRectangle reserves.
		/// </summary>
		public override void DrawObject(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Dark, brushes.Dark);
			bounds.Inflate(-1, -1);
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Light, brushes.Light);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(2, 2);
			return bounds;
		}
	}
	public class TextFlatBorderPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-2, -2);
			return client;
		}
		/// <summary>
		/// Draws the same two rings as HotFlatBorderPainter, but the outer ring pairs Dark with
		/// LightLight while the inner ring stays Light on both arguments.
		/// </summary>
		public override void DrawObject(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Dark, brushes.LightLight);
			bounds.Inflate(-1, -1);
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Light, brushes.Light);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(2, 2);
			return bounds;
		}
	}
	/// <summary>
	/// Keeps the base one-pixel geometry and paints a single flat ring with Dark as the first brush
	/// and Light as the second.
	/// </summary>
	public class FlatSunkenBorderPainter : BorderPainter {
		public override void DrawObject(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			FlatButtonObjectPainter.DrawFlatBounds(e, bounds, brushes.Dark, brushes.Light);
		}
	}
	public class Office1BorderPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-1, -1);
			return client;
		}
		/// <summary>
		/// Colors come from the style's BackColor through ControlPaint.Dark and
		/// ControlPaint.LightLight, not from GetBorderColor.
		/// </summary>
		public override void DrawObject(ObjectInfoArgs e) {
			Rectangle bounds = e.Bounds;
			AppearanceObject style = GetStyle(e);
			Brush darkBrush = e.Cache.GetSolidBrush(ControlPaint.Dark(style.BackColor));
			Brush lightBrush = e.Cache.GetSolidBrush(ControlPaint.LightLight(style.BackColor));
			// Dark lengths are shortened so the light bottom and right lines own the corners
			// they share with the dark ones.
			e.Graphics.FillRectangle(darkBrush, new Rectangle(bounds.X, bounds.Y, bounds.Width - 1, 1));
			e.Graphics.FillRectangle(darkBrush, new Rectangle(bounds.X, bounds.Y + 1, 1, bounds.Height - 2));
			// For bounds (0,0,10,5): top dark (0,0,9,1), left dark (0,1,1,3), bottom light
			// (0,4,9,1), right light (9,0,1,5), so only the right edge spans the full height.
			e.Graphics.FillRectangle(lightBrush, new Rectangle(bounds.X, bounds.Bottom - 1, bounds.Width - 1, 1));
			e.Graphics.FillRectangle(lightBrush, new Rectangle(bounds.Right - 1, bounds.Y, 1, bounds.Height));
		}
	}
	public class UltraFlatBorderPainter : BorderPainter {
		bool alwaysDrawSelected = false;
		public UltraFlatBorderPainter(bool alwaysDrawSelected) {
			this.alwaysDrawSelected = alwaysDrawSelected;
		}
		public UltraFlatBorderPainter() { }
		protected virtual bool AlwaysDrawSelected { get { return alwaysDrawSelected; } }
		/// <summary>
		/// Disabled always goes to DrawDisabled. Otherwise Normal goes to DrawSimple unless
		/// AlwaysDrawSelected is true, and every other state, or any non-disabled state when
		/// AlwaysDrawSelected is true, goes to DrawSelected.
		/// </summary>
		public override void DrawObject(ObjectInfoArgs e) {
			if(e.State == ObjectState.Disabled) {
				DrawDisabled(e);
				return ;
			}
			if(!AlwaysDrawSelected) {
				if(e.State == ObjectState.Normal || e.State == ObjectState.Disabled) {
					DrawSimple(e);
					return ;
				}
			}
			DrawSelected(e);
		}
		protected virtual void DrawDisabled(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			FlatButtonObjectPainter.DrawFlatBounds(e, e.Bounds, brushes.Dark, brushes.Dark);
		}
		/// <summary>
		/// Requires e to be a BorderObjectInfoArgs whose BackAppearance was set, which its
		/// constructors do only when an appearance is passed. The outline is drawn with that
		/// appearance's back brush.
		/// </summary>
		protected virtual void DrawSimple(ObjectInfoArgs e) {
			BorderObjectInfoArgs ee = e as BorderObjectInfoArgs;
			Brush brush = ee.BackAppearance.GetBackBrush(e.Cache);
			e.Cache.Paint.DrawRectangle(e.Graphics, brush, e.Bounds);
		}
		protected virtual void DrawSelected(ObjectInfoArgs e) {
			Brush brush = e.Cache.GetSolidBrush(SystemColors.Highlight);
			e.Cache.Paint.DrawRectangle(e.Graphics, brush, e.Bounds);
		}
	}
	public class Office2003BorderPainter : UltraFlatBorderPainter {
		public Office2003BorderPainter(bool alwaysDrawSelected) : base(alwaysDrawSelected) { }
		public Office2003BorderPainter() { }
		/// <summary>
		/// Only the selected outline changes, to the Office 2003 border color; disabled and normal
		/// drawing are inherited.
		/// </summary>
		protected override void DrawSelected(ObjectInfoArgs e) {
			Brush brush = e.Cache.GetSolidBrush(Office2003Colors.Default[Office2003Color.Border]);
			e.Cache.Paint.DrawRectangle(e.Graphics, brush, e.Bounds);
		}
	}
	public class Office2003BorderPainterEx : Office2003BorderPainter {
		static Office2003BorderPainterEx def;
		/// <summary>
		/// Lazily created shared instance, built on first read and reused afterwards.
		/// </summary>
		public static Office2003BorderPainterEx Default {
			get {
				if(def == null) def = new Office2003BorderPainterEx();
				return def;
			}
		}
		/// <summary>
		/// Normal state gets the Office 2003 Button2 color; any other state falls through to the
		/// base back-brush outline.
		/// </summary>
		protected override void DrawSimple(ObjectInfoArgs e) {
			if(e.State == ObjectState.Normal) {
				Brush brush = e.Cache.GetSolidBrush(Office2003Colors.Default[Office2003Color.Button2]);
				e.Cache.Paint.DrawRectangle(e.Graphics, brush, e.Bounds);
			}
			else
				base.DrawSimple(e);
		}
	}
	/// <summary>
	/// Border whose width is chosen per side. This class reports no sides, so by itself it has no
	/// border and draws nothing until a subclass overrides GetBorderSides.
	/// </summary>
	public class BorderSidePainter : BorderPainter {
		protected virtual int GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide side) {
			return 1;
		}
		protected virtual DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide GetBorderSides(ObjectInfoArgs e) {
			return DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.None;
		}
		/// <summary>
		/// With client true, each present side's width is cut from bounds; otherwise it is added,
		/// with mult as the sign. Example with Left|Top at width 1: bounds (0,0,10,10) give client
		/// (1,1,9,9), and growing (1,1,9,9) returns (0,0,10,10).
		/// </summary>
		protected Rectangle GetRectangle(Rectangle bounds, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide sides, bool client) {
			Rectangle rect = bounds;
			if(sides == DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.None) return rect;
			int mult = client ? 1 : -1;
			int left = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left) : 0;
			int right = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right) : 0;
			int top = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top) : 0;
			int bottom = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom) : 0;
			rect.X += left * mult;
			rect.Width -= (left + right) * mult;
			rect.Height -= (top + bottom) * mult;
			rect.Y += top * mult;
			return rect;
		}
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			return GetRectangle(e.Bounds, GetBorderSides(e), true);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			return GetRectangle(client, GetBorderSides(e), false);
		}
		public override void DrawObject(ObjectInfoArgs e) {
			DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide sides = GetBorderSides(e);
			int left = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left) : 0;
			int right = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right) : 0;
			int top = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top) : 0;
			int bottom = (sides & DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom) != 0 ? GetBorderWidth(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom) : 0;
			Rectangle bounds = e.Bounds;
			// Left and right strips run the full height and top and bottom strips the full width,
			// so where two present sides meet, the corner is filled by both.
			if(left != 0) DrawSide(e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left, new Rectangle(bounds.X, bounds.Y, left, bounds.Height));
			if(right != 0) DrawSide(e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right, new Rectangle(bounds.Right - right, bounds.Y, right, bounds.Height));
			if(top != 0) DrawSide(e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top, new Rectangle(bounds.X, bounds.Y, bounds.Width, top));
			if(bottom != 0) DrawSide(e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom, new Rectangle(bounds.X, bounds.Bottom - bottom, bounds.Width, bottom));
		}
		protected virtual void DrawSide(ObjectInfoArgs e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide side, Rectangle bounds) {
			e.Cache.Paint.FillRectangle(e.Graphics, GetBrush(e, side), bounds);
		}
		/// <summary>
		/// Every side uses the style's border brush; subclasses can return a different brush per
		/// side.
		/// </summary>
		protected virtual Brush GetBrush(ObjectInfoArgs e, DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide side) {
			return GetStyle(e).GetBorderBrush(e.Cache);
		}
	}
	public class RotatedBorderSidePainter : BorderSidePainter {
		protected virtual int GetDegree(ObjectInfoArgs e) {
			return 0;
		}
		/// <summary>
		/// Always returns three sides, leaving one open that turns with the degree: 0 leaves Bottom
		/// open, 90 Left, 180 Top and 270 Right. Any value other than 90, 180 or 270, such as 45 or
		/// 360, takes the default case.
		/// </summary>
		protected override DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide GetBorderSides(ObjectInfoArgs e) {
			int degree = GetDegree(e);
			switch(degree) {
				case 90:
					return DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom;
				case 180:
					return DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left;
				case 270:
					return DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Bottom | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top;
				default:
					return DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Left | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Top | DevExpress.ZenmeRix.Controls.XtraEditors.Controls.BorderSide.Right;
			}
		}
	}
	/// <summary>
	/// Two-pixel raised frame drawn with ButtonObjectPainter.DrawBounds: the outer ring pairs
	/// LightLight with DarkDark, and the inner ring, inset by one pixel, pairs Light with Dark.
	/// </summary>
	public class Border3DRaisedPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-2, -2);
			return client;
		}
		public override void DrawObject(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			ButtonObjectPainter.DrawBounds(e, bounds, brushes.LightLight, brushes.DarkDark);
			bounds.Inflate(-1, -1);
			ButtonObjectPainter.DrawBounds(e, bounds, brushes.Light, brushes.Dark);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(2, 2);
			return bounds;
		}
	}
	/// <summary>
	/// Sunken counterpart: the outer ring pairs Dark with LightLight and the inner ring pairs
	/// DarkDark with Light, inside the same two-pixel geometry.
	/// </summary>
	public class Border3DSunkenPainter : BorderPainter {
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			Rectangle client = e.Bounds;
			client.Inflate(-2, -2);
			return client;
		}
		public override void DrawObject(ObjectInfoArgs e) {
			BBrushes brushes = new BBrushes(e.Cache, GetBorderColor(e));
			Rectangle bounds = e.Bounds;
			ButtonObjectPainter.DrawBounds(e, bounds, brushes.Dark, brushes.LightLight);
			bounds.Inflate(-1, -1);
			ButtonObjectPainter.DrawBounds(e, bounds, brushes.DarkDark, brushes.Light);
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			Rectangle bounds = client;
			bounds.Inflate(2, 2);
			return bounds;
		}
	}
}
