/*
 * Enumerates elements upward from a start element: the start itself, then each previous sibling in
 * turn, then the parent after the first sibling, repeating from there. Example: with parent P
 * holding A, B, C and start C, the order is C, B, A, P, then P's previous siblings and P's parent.
 * An optional filter decides which visited elements MoveNext stops at. A set of visited nodes ends
 * the walk if an element comes round again.
 */
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    public class UpwardTreeEnumerator : IEnumerator {
        bool _InStart;
        IElement _Start;
        IElement _Current;
        IElementFilter _Filter;
        Hashtable _IteratedNodes;

        public UpwardTreeEnumerator(IElement start)
            : this(start, null) {
        }

        public UpwardTreeEnumerator(IElement start, IElementFilter filter) {
            _Start = start;
            _Current = start;
            _Filter = filter;
            _InStart = true;
        }

        /// <summary>
        /// Records the node as visited as a side effect, creating the set on first use, and returns
        /// true only on a revisit.
        /// </summary>
        bool IsCycle(IElement node) {
            if (node == null)
                return false;
            if (_IteratedNodes != null) {
                if (_IteratedNodes.ContainsKey(node))
                    return true;
            }
            else
                _IteratedNodes = new Hashtable();
            _IteratedNodes.Add(node, null);
            return false;
        }
        /// <summary>
        /// A missing filter accepts every element.
        /// </summary>
        bool IsFiltered(IElement current) {
            if (_Filter == null)
                return true;
            return _Filter.Apply(current);
        }
        bool MoveNextInternal() {
            if (_Current == null)
                return false;

            if (_InStart) {
                _InStart = false;
                return !IsCycle(_Current);
            }

            IElement nextElement = _Current.PreviousSibling;
            if (nextElement == null)
                nextElement = _Current.Parent;

            _Current = nextElement;
            return (_Current != null) && !IsCycle(_Current);
        }

        /// <summary>
        /// Before the first MoveNext, Current already returns the start element.
        /// </summary>
        public IElement Current {
            get { return _Current; }
        }

        /// <summary>
        /// After Dispose, MoveNext returns false, and Reset cannot restart the walk because the
        /// start is cleared too.
        /// </summary>
        public void Dispose() {
            _Start = null;
            _Current = null;
            _Filter = null;
            _InStart = false;
            _IteratedNodes = null;
        }

        object IEnumerator.Current {
            get { return Current; }
        }

        /// <summary>
        /// Elements the filter rejects are still walked through. The loop ends when the top is
        /// passed or a node repeats.
        /// </summary>
        public bool MoveNext() {
            while (MoveNextInternal()) {
                if (IsFiltered(_Current))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// The visited-node set is cleared here, so the walk starts again from the start node.
        /// </summary>
        public void Reset() {
            _Current = _Start;
            _InStart = true;
            _IteratedNodes = null;
        }
    }
}
