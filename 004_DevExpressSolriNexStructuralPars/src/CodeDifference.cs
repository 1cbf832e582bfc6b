/*
 * Records one detected code difference: its kind, the element it concerns and, optionally, a
 * second element. There are no setters, so the values fixed by the chosen constructor never
 * change, and a constructor that omits an element leaves it null.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public enum CodeDifferenceType {
		/// <summary>
		/// Listed first, so it is the default value of the enum.
		/// </summary>
		None,
		ElementReplaced,
		ElementAdded,
		ElementRemoved,
		ElementType, Name, SignatureChanged, MemberContent,
		NodeAdded, NodeRemoved, InsideMember, NodeRelatedChanges, PositionalChanges,
	}
	public class CodeDifference {
		private CodeDifferenceType _Difference;
		private IElement _Element;
		private IElement _NewElement;
		public CodeDifference(CodeDifferenceType difference, IElement element, IElement newElement) {
			_Difference = difference;
			_Element = element;
			_NewElement = newElement;
		}
		public CodeDifference(CodeDifferenceType difference, IElement element) {
			_Difference = difference;
			_Element = element;
		}
		public CodeDifference(CodeDifferenceType difference) {
			_Difference = difference;
		}
		public CodeDifferenceType Difference {
			get { return _Difference; }
		}
		public IElement Element {
			get { return _Element; }
		}
		public IElement NewElement {
			get { return _NewElement; }
		}
	}
}
