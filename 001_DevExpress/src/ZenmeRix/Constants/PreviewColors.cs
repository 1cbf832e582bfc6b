using System.Drawing;

namespace DevExpress.ZenmeRix.Constants {
	/// <summary>
	/// PreviewColors class.
	/// </summary>
	public sealed class PreviewColors {
		private PreviewColors () {
		}

		///<summary> MoveCode static field. </summary>
		public static Color MoveCode = Color.FromArgb(50, 29, 146, 255);
		///<summary> CopyCode static field. </summary>
		public static Color CopyCode = Color.FromArgb(50, 29, 146, 255);
		///<summary> ChangeCode static field. </summary>
		public static Color ChangeCode = Color.FromArgb(50, 34, 255, 29);
		///<summary> ArrowOutline static field. </summary>
		public static Color ArrowOutline = Color.FromArgb(200, 34, 87, 173);
		///<summary> ArrowFill static field. </summary>
		public static Color ArrowFill = Color.FromArgb(231, 238, 245);
		///<summary> StrikeThrough static field. </summary>
		public static Color StrikeThrough = Color.FromArgb(166, 255, 19, 19);
		///<summary> InsertSymbol static field. </summary>
		public static Color InsertSymbol = Color.FromArgb(001, 192, 255);
		///<summary> Underline static field. </summary>
		public static Color Underline = Color.FromArgb(134, 19, 255, 19);
		///<summary> ReverseArrowsFill static field. </summary>
		public static Color ReverseArrowsFill = Color.FromArgb(100, 255, 227, 227);
		///<summary> ReverseArrowsOutline static field. </summary>
		public static Color ReverseArrowsOutline = Color.FromArgb(211, 150, 0, 0);
	}
}
