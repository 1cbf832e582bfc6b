using System;
using System.Runtime.InteropServices;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
	/// <summary>
	/// The GDI calls the caret draws with (gdi32; on a machine without it, drawing the caret throws
	/// DllNotFoundException).
	/// </summary>
	public static class SafeNativeMethods {
		public enum StockObject { WHITE_BRUSH = 0 }
		public enum TernaryRasterOperation : uint { PATINVERT = 0x005A0049 }
		[DllImport("gdi32.dll")]
		public static extern IntPtr GetStockObject(StockObject fnObject);
		[DllImport("gdi32.dll")]
		public static extern IntPtr SelectObject(IntPtr hdc, IntPtr hgdiobj);
		[DllImport("gdi32.dll")]
		[return: MarshalAs(UnmanagedType.Bool)]
		public static extern bool PatBlt(IntPtr hdc, int nXLeft, int nYLeft, int nWidth, int nHeight, TernaryRasterOperation dwRop);
	}
}
