/*
 * Value type that wraps an int index into the text ranges, giving it typed comparison and
 * arithmetic. Adding or subtracting an int gives another RangeIndex, while subtracting two
 * RangeIndex values gives a plain int distance. Equality and hashing use only the wrapped int, and
 * conversion to and from int goes through the explicitly implemented IConvertToInt interface.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	[Serializable]
	[ComVisible(false)]
	public struct RangeIndex : IConvertToInt<RangeIndex> {
		/// <summary>
		/// Bounds cover 0 through Int32.MaxValue. The arithmetic operators do no range checks, so
		/// in an unchecked context MaxValue + 1 wraps around to Int32.MinValue.
		/// </summary>
		public static RangeIndex MinValue = new RangeIndex(0);
		public static RangeIndex MaxValue = new RangeIndex(Int32.MaxValue);
		int m_value;
		[DebuggerStepThrough]
		public RangeIndex(int value) {
			this.m_value = value;
		}
		/// <summary>
		/// Returns false for null and for any boxed value that is not a RangeIndex, even if it is
		/// an int with the same value.
		/// </summary>
		public override bool Equals(object obj) {
			return obj is RangeIndex && m_value == ((RangeIndex)obj).m_value;
		}
		public override int GetHashCode() {
			return m_value.GetHashCode();
		}
		public override string ToString() {
			return m_value.ToString();
		}
		public static RangeIndex operator +(RangeIndex index, int value) {
			return new RangeIndex(index.m_value + value);
		}
		/// <summary>
		/// Gives the distance between two indices as an int. Example: RangeIndex(7) - RangeIndex(3)
		/// is 4.
		/// </summary>
		public static int operator -(RangeIndex index1, RangeIndex index2) {
			return index1.m_value - index2.m_value;
		}
		public static RangeIndex operator -(RangeIndex index, int value) {
			return new RangeIndex(index.m_value - value);
		}
		/// <summary>
		/// Returns a new value one higher, so both index++ and ++index work on the copy held in the
		/// variable.
		/// </summary>
		public static RangeIndex operator ++(RangeIndex index) {
			return new RangeIndex(index.m_value + 1);
		}
		public static RangeIndex operator --(RangeIndex index) {
			return new RangeIndex(index.m_value - 1);
		}
		public static bool operator <(RangeIndex index1, RangeIndex index2) {
			return index1.m_value < index2.m_value;
		}
		public static bool operator <=(RangeIndex index1, RangeIndex index2) {
			return index1.m_value <= index2.m_value;
		}
		public static bool operator >(RangeIndex index1, RangeIndex index2) {
			return index1.m_value > index2.m_value;
		}
		public static bool operator >=(RangeIndex index1, RangeIndex index2) {
			return index1.m_value >= index2.m_value;
		}
		public static bool operator ==(RangeIndex index1, RangeIndex index2) {
			return index1.m_value == index2.m_value;
		}
		public static bool operator !=(RangeIndex index1, RangeIndex index2) {
			return index1.m_value != index2.m_value;
		}
		/// <summary>
		/// When the two values are equal, Min returns index2 and Max returns index1; the values are
		/// the same either way.
		/// </summary>
		public static RangeIndex Min(RangeIndex index1, RangeIndex index2) {
			return (index1 < index2) ? index1 : index2;
		}
		public static RangeIndex Max(RangeIndex index1, RangeIndex index2) {
			return (index1 < index2) ? index2 : index1;
		}
		#region IConvertToInt<RangeIndex> Members
		[DebuggerStepThrough]
		int IConvertToInt<RangeIndex>.ToInt() {
			return m_value;
		}
		[DebuggerStepThrough]
		RangeIndex IConvertToInt<RangeIndex>.FromInt(int value) {
			return new RangeIndex(value);
		}
		#endregion
	}
}
