/*
 * Paints a row selection rectangle on a Graphics surface. One painter inverts the pixels through
 * GDI, and the other fills the rectangle with a half-transparent brush. Both read only the Bounds
 * already computed by the row item's Update.
 */
using System;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region SelectionPainter (abstract class)
	public abstract class SelectionPainter {
		#region Constructors
		protected SelectionPainter() {
		}
		#endregion
		#region Draw
		public abstract void Draw(Graphics gr, RowSelectionLayoutBase viewInfo);
		#endregion
	}
	#endregion
	#region XorSelectionPainter
	public class XorSelectionPainter : SelectionPainter {
		#region Constructors
		public XorSelectionPainter() {
		}
		#endregion
		public override void Draw(Graphics gr, RowSelectionLayoutBase viewInfo) {
			// The device context taken here must be released in the finally block before the
			// Graphics can be used again.
			IntPtr hdc = gr.GetHdc();
			try {
				DrawCore(hdc, viewInfo);
			}
			finally {
				gr.ReleaseHdc(hdc);
			}
		}
		protected internal virtual void DrawCore(IntPtr hdc, RowSelectionLayoutBase viewInfo) {
			IntPtr brushHandle = SafeNativeMethods.GetStockObject(SafeNativeMethods.StockObject.WHITE_BRUSH);
			// The previous brush is kept so it can be selected back, leaving the device context as
			// it was found.
			IntPtr oldBrushHandle = SafeNativeMethods.SelectObject(hdc, brushHandle);
			try {
				Rectangle bounds = viewInfo.Bounds;
				// PATINVERT XORs the white brush pattern with the destination, so painting the
				// same rectangle twice restores the original pixels.
				SafeNativeMethods.PatBlt(hdc, bounds.X, bounds.Y, bounds.Width, bounds.Height, SafeNativeMethods.TernaryRasterOperation.PATINVERT);
			}
			finally {
				SafeNativeMethods.SelectObject(hdc, oldBrushHandle);
			}
		}
	}
	#endregion
	#region SemitransparentSelectionPainter
	public class SemitransparentSelectionPainter : SelectionPainter {
		#region Constructors
		public SemitransparentSelectionPainter() {
		}
		#endregion
		#region Draw
		public override void Draw(Graphics gr, RowSelectionLayoutBase viewInfo) {
			Rectangle bounds = viewInfo.Bounds;
			// Alpha 128 blends the fill at about half opacity over the text below.
			using (Brush brush = new SolidBrush(Color.FromArgb(128, 105, 147, 211)))
				gr.FillRectangle(brush, bounds);
		}
		#endregion
	}
	#endregion
}
