/*
 * Gives paragraph indices, section indices and document log positions each their own value type
 * over one int, so the compiler rejects passing one kind where another is expected, while int-like
 * arithmetic and ordering still work. Adding or subtracting an int yields a new value of the same
 * type, subtracting two values yields a plain int distance, and every comparison or equality test
 * compares the wrapped ints. The explicit IConvertToInt members are reachable only through that
 * interface, which lets generic code turn any of the three into an int and back. The three structs
 * have the same members and behave alike.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	[Serializable]
	[ComVisible(false)]
	public struct ParagraphIndex : IConvertToInt<ParagraphIndex> {
		/// <summary>
		/// The bounds are 0 and Int32.MaxValue, but nothing in the struct checks a value against
		/// them, so the constructor and the operators accept negative values.
		/// </summary>
		public static ParagraphIndex MinValue = new ParagraphIndex(0);
		public static ParagraphIndex MaxValue = new ParagraphIndex(Int32.MaxValue);
		/// <summary>
		/// The only state; a default-initialized ParagraphIndex holds 0 and so equals MinValue.
		/// </summary>
		int m_value;
		[DebuggerStepThrough]
		public ParagraphIndex(int value) {
			this.m_value = value;
		}
		public override bool Equals(object obj) {
			return obj is ParagraphIndex && m_value == ((ParagraphIndex)obj).m_value;
		}
		public override int GetHashCode() {
			return m_value.GetHashCode();
		}
		public override string ToString() {
			return m_value.ToString();
		}
		/// <summary>
		/// No overflow check is made here, so the result follows the checked or unchecked context;
		/// in the default unchecked context MaxValue + 1 wraps to Int32.MinValue.
		/// </summary>
		public static ParagraphIndex operator +(ParagraphIndex index, int value) {
			return new ParagraphIndex(index.m_value + value);
		}
		/// <summary>
		/// Two indices give an int distance, while an index minus an int stays an index: new
		/// ParagraphIndex(7) - new ParagraphIndex(3) is 4, and new ParagraphIndex(7) - 3 is
		/// ParagraphIndex 4.
		/// </summary>
		public static int operator -(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value - index2.m_value;
		}
		public static ParagraphIndex operator -(ParagraphIndex index, int value) {
			return new ParagraphIndex(index.m_value - value);
		}
		/// <summary>
		/// The operator returns a new value and C# assigns it back to the variable, so this single
		/// operator serves both i++ and ++i, each with its usual result.
		/// </summary>
		public static ParagraphIndex operator ++(ParagraphIndex index) {
			return new ParagraphIndex(index.m_value + 1);
		}
		public static ParagraphIndex operator --(ParagraphIndex index) {
			return new ParagraphIndex(index.m_value - 1);
		}
		public static bool operator <(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value < index2.m_value;
		}
		public static bool operator <=(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value <= index2.m_value;
		}
		public static bool operator >(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value > index2.m_value;
		}
		public static bool operator >=(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value >= index2.m_value;
		}
		/// <summary>
		/// These compare the same int that Equals and GetHashCode use, so ==, Equals and hashing
		/// always agree.
		/// </summary>
		public static bool operator ==(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value == index2.m_value;
		}
		public static bool operator !=(ParagraphIndex index1, ParagraphIndex index2) {
			return index1.m_value != index2.m_value;
		}
		/// <summary>
		/// With equal arguments Min returns index2 and Max returns index1; equal values cannot be
		/// told apart, so either is correct.
		/// </summary>
		public static ParagraphIndex Min(ParagraphIndex index1, ParagraphIndex index2) {
			return (index1 < index2) ? index1 : index2;
		}
		public static ParagraphIndex Max(ParagraphIndex index1, ParagraphIndex index2) {
			return (index1 < index2) ? index2 : index1;
		}
		#region IConvertToInt<ParagraphIndex> Members
		/// <summary>
		/// Explicit members are invisible on the struct itself; callers need the
		/// IConvertToInt&lt;ParagraphIndex&gt; view, for example a generic type parameter
		/// constrained to it.
		/// </summary>
		[DebuggerStepThrough]
		int IConvertToInt<ParagraphIndex>.ToInt() {
			return m_value;
		}
		/// <summary>
		/// The instance it is called on is ignored and a fresh value is built, so generic code can
		/// call it on default(T).
		/// </summary>
		[DebuggerStepThrough]
		ParagraphIndex IConvertToInt<ParagraphIndex>.FromInt(int value) {
			return new ParagraphIndex(value);
		}
		#endregion
	}
	/// <summary>
	/// The same members and rules as ParagraphIndex, for indices into the section list.
	/// </summary>
	[Serializable]
	[ComVisible(false)]
	public struct SectionIndex : IConvertToInt<SectionIndex> {
		public static SectionIndex MinValue = new SectionIndex(0);
		public static SectionIndex MaxValue = new SectionIndex(Int32.MaxValue);
		int m_value;
		[DebuggerStepThrough]
		public SectionIndex(int value) {
			this.m_value = value;
		}
		public override bool Equals(object obj) {
			return obj is SectionIndex && m_value == ((SectionIndex)obj).m_value;
		}
		public override int GetHashCode() {
			return m_value.GetHashCode();
		}
		public override string ToString() {
			return m_value.ToString();
		}
		public static SectionIndex operator +(SectionIndex index, int value) {
			return new SectionIndex(index.m_value + value);
		}
		public static int operator -(SectionIndex index1, SectionIndex index2) {
			return index1.m_value - index2.m_value;
		}
		public static SectionIndex operator -(SectionIndex index, int value) {
			return new SectionIndex(index.m_value - value);
		}
		public static SectionIndex operator ++(SectionIndex index) {
			return new SectionIndex(index.m_value + 1);
		}
		public static SectionIndex operator --(SectionIndex index) {
			return new SectionIndex(index.m_value - 1);
		}
		public static bool operator <(SectionIndex index1, SectionIndex index2) {
			return index1.m_value < index2.m_value;
		}
		public static bool operator <=(SectionIndex index1, SectionIndex index2) {
			return index1.m_value <= index2.m_value;
		}
		public static bool operator >(SectionIndex index1, SectionIndex index2) {
			return index1.m_value > index2.m_value;
		}
		public static bool operator >=(SectionIndex index1, SectionIndex index2) {
			return index1.m_value >= index2.m_value;
		}
		public static bool operator ==(SectionIndex index1, SectionIndex index2) {
			return index1.m_value == index2.m_value;
		}
		public static bool operator !=(SectionIndex index1, SectionIndex index2) {
			return index1.m_value != index2.m_value;
		}
		public static SectionIndex Min(SectionIndex index1, SectionIndex index2) {
			return (index1 < index2) ? index1 : index2;
		}
		public static SectionIndex Max(SectionIndex index1, SectionIndex index2) {
			return (index1 < index2) ? index2 : index1;
		}
		#region IConvertToInt<SectionIndex> Members
		[DebuggerStepThrough]
		int IConvertToInt<SectionIndex>.ToInt() {
			return m_value;
		}
		[DebuggerStepThrough]
		SectionIndex IConvertToInt<SectionIndex>.FromInt(int value) {
			return new SectionIndex(value);
		}
		#endregion
	}
	/// <summary>
	/// The same members and rules as ParagraphIndex, for character positions such as a paragraph's
	/// LogPosition.
	/// </summary>
	[Serializable]
	[ComVisible(false)]
	public struct DocumentLogPosition : IConvertToInt<DocumentLogPosition> {
		public static DocumentLogPosition MinValue = new DocumentLogPosition(0);
		public static DocumentLogPosition MaxValue = new DocumentLogPosition(Int32.MaxValue);
		int m_value;
		[DebuggerStepThrough]
		public DocumentLogPosition(int value) {
			this.m_value = value;
		}
		public override bool Equals(object obj) {
			return obj is DocumentLogPosition && m_value == ((DocumentLogPosition)obj).m_value;
		}
		public override int GetHashCode() {
			return m_value.GetHashCode();
		}
		public override string ToString() {
			return m_value.ToString();
		}
		/// <summary>
		/// A paragraph's LogPosition + Length is the first position past its end, for example 10 +
		/// 5 gives 15.
		/// </summary>
		public static DocumentLogPosition operator +(DocumentLogPosition index, int value) {
			return new DocumentLogPosition(index.m_value + value);
		}
		public static int operator -(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value - index2.m_value;
		}
		public static DocumentLogPosition operator -(DocumentLogPosition index, int value) {
			return new DocumentLogPosition(index.m_value - value);
		}
		public static DocumentLogPosition operator ++(DocumentLogPosition index) {
			return new DocumentLogPosition(index.m_value + 1);
		}
		public static DocumentLogPosition operator --(DocumentLogPosition index) {
			return new DocumentLogPosition(index.m_value - 1);
		}
		public static bool operator <(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value < index2.m_value;
		}
		public static bool operator <=(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value <= index2.m_value;
		}
		public static bool operator >(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value > index2.m_value;
		}
		public static bool operator >=(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value >= index2.m_value;
		}
		public static bool operator ==(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value == index2.m_value;
		}
		public static bool operator !=(DocumentLogPosition index1, DocumentLogPosition index2) {
			return index1.m_value != index2.m_value;
		}
		public static DocumentLogPosition Min(DocumentLogPosition index1, DocumentLogPosition index2) {
			return (index1 < index2) ? index1 : index2;
		}
		public static DocumentLogPosition Max(DocumentLogPosition index1, DocumentLogPosition index2) {
			return (index1 < index2) ? index2 : index1;
		}
		#region IConvertToInt<DocumentLogPosition> Members
		[DebuggerStepThrough]
		int IConvertToInt<DocumentLogPosition>.ToInt() {
			return m_value;
		}
		[DebuggerStepThrough]
		DocumentLogPosition IConvertToInt<DocumentLogPosition>.FromInt(int value) {
			return new DocumentLogPosition(value);
		}
		#endregion
	}
}
