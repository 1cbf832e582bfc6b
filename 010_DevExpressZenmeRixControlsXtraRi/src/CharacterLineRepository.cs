/*
 * Keeps a list of underline styles that can be looked up by integer Id, and defines the built-in
 * styles it is filled with. Each style is an Underline subclass whose Id is a DefaultUnderlineId
 * constant and whose base class (thin, thick or full size) decides how the line rectangle is cut
 * from a character's bounds. The constructor registers the sixteen built-in styles in a fixed
 * order, and that order matters: the fallback lookup returns the first item in the list. Register,
 * unregister and lookup all compare Ids by walking the list, so at most one style per Id is kept.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region CharacterLineCollection
	 
	public class CharacterLineCollection : List<CharacterLine> {
	}
	#endregion
	#region Underline
	public abstract class Underline : CharacterLine {
	}
	#endregion
	#region UnderlineRepository
	public class UnderlineRepository {
		/// <summary>
		/// Backing list for Items; the constructor fills it, and it shrinks only through
		/// UnregisterUnderline.
		/// </summary>
		CharacterLineCollection underlineCollection = new CharacterLineCollection();
		/// <summary>
		/// UnderlineSingle is registered first, so by default it sits at index 0 and is what
		/// GetUnderlineByIdInternal falls back to.
		/// </summary>
		public UnderlineRepository() {
			RegisterUnderline(new UnderlineSingle());
			RegisterUnderline(new UnderlineDotted());
			RegisterUnderline(new UnderlineDashed());
			RegisterUnderline(new UnderlineDashDotted());
			RegisterUnderline(new UnderlineDashDotDotted());
			RegisterUnderline(new UnderlineDouble());
			RegisterUnderline(new UnderlineHeavyWave());
			RegisterUnderline(new UnderlineLongDashed());
			RegisterUnderline(new UnderlineThickSingle());
			RegisterUnderline(new UnderlineThickDotted());
			RegisterUnderline(new UnderlineThickDashed());
			RegisterUnderline(new UnderlineThickDashDotted());
			RegisterUnderline(new UnderlineThickDashDotDotted());
			RegisterUnderline(new UnderlineThickLongDashed());
			RegisterUnderline(new UnderlineDoubleWave());
			RegisterUnderline(new UnderlineWave());
		}
		/// <summary>
		/// Exposes the same list instance rather than a copy, so changes made through Items skip
		/// the duplicate-Id check in RegisterUnderline.
		/// </summary>
		public CharacterLineCollection Items { get { return this.underlineCollection; } }
		/// <summary>
		/// Returns false and leaves the existing entry in place when a style with the same Id is
		/// already registered; the first registration for an Id wins.
		/// </summary>
		public bool RegisterUnderline(Underline underline) {
			if (underline == null)
				Exceptions.ThrowArgumentException("underline", underline);
			// The Id is read after the null check, because underline.Id needs an instance.
			Underline existedUnderline = GetUnderlineById(underline.Id);
			if (existedUnderline != null)
				return false;
			this.underlineCollection.Add(underline);
			return true;
		}
		public bool UnregisterUnderline(Underline underline) {
			if (underline == null)
				Exceptions.ThrowArgumentException("underline", underline);
			return UnregisterUnderline(underline.Id);
		}
		/// <summary>
		/// Ids of zero or below return false without searching, so DefaultUnderlineId.None (0) can
		/// never be unregistered this way.
		/// </summary>
		public bool UnregisterUnderline(int underlineId) {
			if (underlineId <= 0)
				return false;
			Underline existedUnderline = GetUnderlineById(underlineId);
			if (existedUnderline == null)
				return false;
			this.underlineCollection.Remove(existedUnderline);
			return true;
		}
		/// <summary>
		/// Never returns null while the list has items: an unknown Id such as None (0), which has
		/// no registered style, yields item 0 (UnderlineSingle unless it was removed). If the list
		/// is empty, indexing [0] throws ArgumentOutOfRangeException.
		/// </summary>
		internal Underline GetUnderlineByIdInternal(int underlineId) {
			Underline result = GetUnderlineById(underlineId);
			return (result != null) ? result : (Underline)this.underlineCollection[0];
		}
		/// <summary>
		/// Linear search in list order; returns the first match or null when no item has that Id.
		/// </summary>
		public Underline GetUnderlineById(int underlineId) {
			int count = this.underlineCollection.Count;
			for (int i = 0; i < count; i++)
				if (this.underlineCollection[i].Id == underlineId)
					return (Underline)this.underlineCollection[i];
			return null;
		}
	}
	#endregion
	/// <summary>
	/// Ids used by the built-in styles, one per registered class; None (0) has no class.
	/// </summary>
	public class DefaultUnderlineId {
		public const int None = 0;
		public const int Single = 1;
		public const int Dotted = 2;
		public const int Dashed = 3;
		public const int DashDotted = 4;
		public const int DashDotDotted = 5;
		public const int Double = 6;
		public const int HeavyWave = 7;
		public const int LongDashed = 8;
		public const int ThickSingle = 9;
		public const int ThickDotted = 10;
		public const int ThickDashed = 11;
		public const int ThickDashDotted = 12;
		public const int ThickDashDotDotted = 13;
		public const int ThickLongDashed = 14;
		public const int DoubleWave = 15;
		public const int Wave = 16;
	}
	#region UnderlineThinSize
	public abstract class UnderlineThinSize : Underline {
		/// <summary>
		/// Returns a band of the given thickness along the bottom edge of r. Example: r = (10, 20,
		/// 100, 30) and thickness 4 give (10, 46, 100, 4).
		/// </summary>
		public override Rectangle CalcLineBounds(Rectangle r, int thickness) {
			return new Rectangle(r.X, r.Bottom - thickness, r.Width, thickness);
		}
	}
	#endregion
	#region UnderlineThickSize
	public abstract class UnderlineThickSize : Underline {
		/// <summary>
		/// Keeps the top of r and trims half the thickness from its height, using integer division.
		/// Example: r = (10, 20, 100, 30) and thickness 5 give (10, 20, 100, 28), because 5 / 2 is
		/// 2.
		/// </summary>
		public override Rectangle CalcLineBounds(Rectangle r, int thickness) {
			return new Rectangle(r.X, r.Y, r.Width, r.Height - thickness / 2);
		}
	}
	#endregion
	#region UnderlineFullSize
	public abstract class UnderlineFullSize : Underline {
		/// <summary>
		/// Uses the whole of r and ignores thickness.
		/// </summary>
		public override Rectangle CalcLineBounds(Rectangle r, int thickness) {
			return r;
		}
	}
	#endregion
	#region UnderlineSingle
	public class UnderlineSingle : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.Single; } }
		/// <summary>
		/// Passes itself to the painter, so the painter receives this concrete underline instance;
		/// the other styles below follow the same pattern.
		/// </summary>
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDotted
	public class UnderlineDotted : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.Dotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDashed
	public class UnderlineDashed : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.Dashed; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDashDotted
	public class UnderlineDashDotted : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.DashDotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDashDotDotted
	public class UnderlineDashDotDotted : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.DashDotDotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDouble
	public class UnderlineDouble : UnderlineFullSize {
		public override int Id { get { return DefaultUnderlineId.Double; } }
		/// <summary>
		/// Returns 0 whatever lineBounds is; the three other full-size styles (HeavyWave,
		/// DoubleWave, Wave) override this the same way.
		/// </summary>
		public override float CalcLinePenVerticalOffset(RectangleF lineBounds) {
			return 0.0f;
		}
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineHeavyWave
	public class UnderlineHeavyWave : UnderlineFullSize {
		public override int Id { get { return DefaultUnderlineId.HeavyWave; } }
		public override float CalcLinePenVerticalOffset(RectangleF lineBounds) {
			return 0.0f;
		}
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineLongDashed
	public class UnderlineLongDashed : UnderlineThinSize {
		public override int Id { get { return DefaultUnderlineId.LongDashed; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickSingle
	public class UnderlineThickSingle : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickSingle; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickDotted
	public class UnderlineThickDotted : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickDotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickDashed
	public class UnderlineThickDashed : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickDashed; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickDashDotted
	public class UnderlineThickDashDotted : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickDashDotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickDashDotDotted
	public class UnderlineThickDashDotDotted : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickDashDotDotted; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineThickLongDashed
	public class UnderlineThickLongDashed : UnderlineThickSize {
		public override int Id { get { return DefaultUnderlineId.ThickLongDashed; } }
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineDoubleWave
	public class UnderlineDoubleWave : UnderlineFullSize {
		public override int Id { get { return DefaultUnderlineId.DoubleWave; } }
		public override float CalcLinePenVerticalOffset(RectangleF lineBounds) {
			return 0.0f;
		}
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
	#region UnderlineWave
	public class UnderlineWave : UnderlineFullSize {
		public override int Id { get { return DefaultUnderlineId.Wave; } }
		public override float CalcLinePenVerticalOffset(RectangleF lineBounds) {
			return 0.0f;
		}
		public override void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color) {
			painter.DrawUnderline(this, bounds, color);
		}
	}
	#endregion
}
