/*
 * Adds a fixed target rectangle to the box exporter, used to reject boxes outside it and to shift
 * box bounds into drawing coordinates.
 */
using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing {
	public abstract class BoundedBoxExporter : BoxExporter {
		#region Fields
		Rectangle bounds;
		#endregion
		protected BoundedBoxExporter(DocumentModel documentModel, Rectangle bounds)
			: base(documentModel) {
			this.bounds = bounds;
		}
		#region Properties
		protected Rectangle Bounds { get { return bounds; } }
		protected virtual Point Offset { get { return bounds.Location; } }
		#endregion
		protected internal bool IsValidBounds(Rectangle boxBounds) {
			return (Bounds.IntersectsWith(boxBounds)) && (!boxBounds.IsEmpty);
		}
		protected Font GetBoxFont(FormatterRangeInfo box) {
			return box.GetFontInfo(DocumentModel).Font;
		}
		/// <summary>
		/// Lowers the text rectangle by the font info's Free value; with Free 3, a Y of 10 becomes
		/// 13.
		/// </summary>
		protected Rectangle CorrectTextDrawingBounds(Box box, Rectangle textBounds) {
			int free = box.GetFontInfo(DocumentModel).Free;
			Rectangle result = textBounds;
			result.Y += free;
			return result;
		}
		protected internal Rectangle GetDrawingBounds(Rectangle bounds) {
			Rectangle result = bounds;
			// With Offset (100,50), box bounds (10,5,20,10) become (110,55,20,10).
			result.Offset(Offset);
			return result;
		}
	}
}
