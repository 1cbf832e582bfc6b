/*
 * Formats the culture and public key token parts of an assembly display name. A null or unnamed
 * culture gives "neutral", and a null or empty token gives "null". Otherwise each token byte
 * becomes two lowercase hex digits, so {0xB7, 0x7A} gives "b77a".
 */
using System;
using System.Text;
using System.Diagnostics;
using System.Globalization;

namespace DevExpress.ZenmeRix.MetaData.Internal {
	[DebuggerStepThrough]
	internal sealed class FormatUtilities {
		/// <summary>
		/// The private constructor keeps the static helpers from being instantiated.
		/// </summary>
		private FormatUtilities() : base() {
		}
		public static String FormatCulture(CultureInfo value) {
			if (value == null || value.Name == null || value.Name.Length == 0) {
				return "neutral";
			}
			return value.Name;
		}
		public static String FormatPublicKeyToken(Byte[] value) {
			if (value == null || value.Length == 0) {
				return "null";
			}
			Int32 length = value.Length;
			// Two characters per byte fixes the capacity; the pooled builder goes back in finally
			// even if formatting throws.
			StringBuilder builder = MemoryHelper.RequestStringBuilder(length * 2);
			try {
				for (Int32 i = 0; i < length; i++) {
					builder.Append(value[i].ToString("x2"));
				}
				return builder.ToString();
			}
			finally {
				MemoryHelper.ReleaseStringBuilder(builder);
			}
		}
	}
}
