using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Walks a subtree in source order: the start element, then each node with its own nodes before
	/// the next (detail nodes, such as an element's attributes, are not visited).
	/// </summary>
	public class SourceTreeEnumerator : IEnumerator {
		readonly LanguageElement _Start;
		readonly Stack<LanguageElement> _Pending = new Stack<LanguageElement>();
		LanguageElement _Current;

		public SourceTreeEnumerator(LanguageElement start) {
			_Start = start;
			Reset();
		}
		public object Current {
			get { return _Current; }
		}
		public bool MoveNext() {
			if (_Pending.Count == 0) {
				_Current = null;
				return false;
			}
			_Current = _Pending.Pop();
			for (int i = _Current.NodeCount - 1; i >= 0; i--) {
				LanguageElement node = _Current.Nodes[i] as LanguageElement;
				if (node != null)
					_Pending.Push(node);
			}
			return true;
		}
		public void Reset() {
			_Pending.Clear();
			_Current = null;
			if (_Start != null)
				_Pending.Push(_Start);
		}
	}
}
