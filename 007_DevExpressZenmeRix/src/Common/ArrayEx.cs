using System;

namespace DevExpress.ZenmeRix.Common {
	/// <summary>
	/// Array helpers for the byte readers.
	/// </summary>
	internal static class ArrayEx {
		/// <summary>
		/// A new array holding count items of source from offset on.
		/// </summary>
		public static T[] Copy<T>(T[] source, int offset, int count) {
			T[] result = new T[count];
			Array.Copy(source, offset, result, 0, count);
			return result;
		}
		/// <summary>
		/// A copy of source without the trailing items that match.
		/// </summary>
		public static T[] TrimEnd<T>(T[] source, Predicate<T> match) {
			int length = source.Length;
			while (length > 0 && match(source[length - 1]))
				length--;
			return Copy(source, 0, length);
		}
	}
}
