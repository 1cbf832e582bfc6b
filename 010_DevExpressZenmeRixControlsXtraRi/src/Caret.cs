/*
 * Draws a text caret by inverting the pixels inside its bounds through raw GDI, so drawing it a
 * second time over the same bounds restores what was there.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class Caret {
		#region Fields
		bool hidden;
		Rectangle bounds;
		#endregion
		#region Properties
		public Rectangle Bounds { get { return bounds; } set { bounds = value; } }
		public bool IsHidden { get { return hidden; } set { hidden = value; } }
		#endregion
		public virtual void Draw(Graphics gr) {
			IntPtr hdc = gr.GetHdc();
			try {
				DrawCore(hdc);
			}
			finally {
				gr.ReleaseHdc(hdc);
			}
		}
		protected internal virtual void DrawCore(IntPtr hdc) {
			IntPtr oldBrush = SafeNativeMethods.GetStockObject(SafeNativeMethods.StockObject.WHITE_BRUSH);
			// The previous brush is kept and reselected in the finally block, so the caller's
			// device context is left as it was; a stock brush needs no deletion.
			IntPtr prevBrush = SafeNativeMethods.SelectObject(hdc, oldBrush);
			try {
				SafeNativeMethods.PatBlt(hdc, bounds.X, bounds.Y, bounds.Width, bounds.Height, SafeNativeMethods.TernaryRasterOperation.PATINVERT);
			}
			finally {
				SafeNativeMethods.SelectObject(hdc, prevBrush);
			}
		}
	}
}
