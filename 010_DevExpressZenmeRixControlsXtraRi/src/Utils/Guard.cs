using System;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
	/// <summary>
	/// Argument checks that throw as soon as a value is unusable.
	/// </summary>
	public static class Guard {
		public static void ArgumentNotNull(object value, string name) {
			if (value == null)
				throw new ArgumentNullException(name);
		}
		public static void ArgumentNonNegative(int value, string name) {
			if (value < 0)
				Exceptions.ThrowArgumentException(name, value);
		}
		public static void ArgumentPositive(int value, string name) {
			if (value <= 0)
				Exceptions.ThrowArgumentException(name, value);
		}
	}
}
