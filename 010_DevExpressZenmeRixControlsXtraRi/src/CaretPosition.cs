/*
 * Tracks the caret as a layout position located at the selection's virtual end, and builds a
 * 6-pixel-wide caret rectangle from that character's tight bounds. Subclasses implement Update to
 * refresh the lookup at a given detail level.
 */
#region Using Directives

using System.Drawing;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Internal;
	#region CaretPosition (abstract class)
	public abstract class CaretPosition : DocumentLayoutPositionBase {
		#region Fields
		int x;
		#endregion
		public CaretPosition(DocumentLayout documentLayout)
			: base(documentLayout) {
		}
		#region Properties
		public int X { get { return x; } set { x = value; } }
		protected internal override DocumentLogPosition LogPosition { get { return DocumentModel.Selection.VirtualEnd; } }
		protected internal override bool UsePreviousBoxBounds { get { return DocumentModel.Selection.UsePreviousBoxBounds; } }
		#endregion
		public virtual Rectangle CalculateCaretBounds() {
			// With previous-box bounds the caret sits at the character's right edge: bounds X=10,
			// Width=8 give X=18, Width=6.
			if (UsePreviousBoxBounds) {
				Rectangle result = Character.TightBounds;
				result.Offset(result.Width, 0);
				result.Width = 6;
				return result;
			}
			else {
				Rectangle result = Character.TightBounds;
				result.Width = 6;
				return result;
			}
		}
		public abstract bool Update(DocumentLayoutDetailsLevel detailsLevel);
	}
	#endregion
}
