using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A line drawn along characters (an underline style), known by its id.
	/// </summary>
	public abstract class CharacterLine {
		public abstract int Id { get; }
		/// <summary>
		/// The part of a character's bounds the line takes, for a line of the given thickness.
		/// </summary>
		public abstract Rectangle CalcLineBounds(Rectangle r, int thickness);
		/// <summary>
		/// Where the pen runs inside the line bounds: by default along their middle.
		/// </summary>
		public virtual float CalcLinePenVerticalOffset(RectangleF lineBounds) {
			return lineBounds.Height / 2;
		}
		public abstract void Draw(ICharacterLinePainter painter, RectangleF bounds, Color color);
	}
	/// <summary>
	/// Draws character lines; each line style calls the method for its kind.
	/// </summary>
	public interface ICharacterLinePainter {
		void DrawUnderline(Underline underline, RectangleF bounds, Color color);
	}
}
