/*
 * LinkRange pairs a source range and its link text with the linked-identifier list it belongs to,
 * and LinkRangeCollection holds such pairs. RestoreToDocument re-adds each stored range to its
 * list after mapping it against a restore point.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class LinkRange {
        ILinkedIdentifierList _List;
        SourceRange _Range;
        string _LinkText;
        /// <summary>
        /// This form leaves List null, so RestoreToDocument skips the entry until a list is set.
        /// </summary>
        public LinkRange(SourceRange range, string linkText)
            : this(null, range, linkText) {
        }
        public LinkRange(ILinkedIdentifierList list, SourceRange range, string linkText) {
            _List = list;
            _Range = range;
            _LinkText = linkText;
        }
        public ILinkedIdentifierList List {
            get { return _List; }
            set { _List = value; }
        }
        public SourceRange Range {
            get { return _Range; }
            set { _Range = value; }
        }
        public string LinkText {
            get { return _LinkText; }
            set { _LinkText = value; }
        }
    }
    public class LinkRangeCollection : System.Collections.CollectionBase {
        public int Add(LinkRange aLinkRange) {
            return List.Add(aLinkRange);
        }
        public int IndexOf(LinkRange aLinkRange) {
            // IndexOf, Find and Contains compare by reference; LinkRange does not override Equals,
            // so Remove does the same.
            for (int i = 0; i < List.Count; i++)
                if (ReferenceEquals(this[i], aLinkRange))
                    return i;
            return -1;
        }
        public void Insert(int index, LinkRange aLinkRange) {
            List.Insert(index, aLinkRange);
        }
        public void Remove(LinkRange aLinkRange) {
            List.Remove(aLinkRange);
        }
        public LinkRange Find(LinkRange aLinkRange) {
            foreach (LinkRange _aLinkRange in this) {
                if (ReferenceEquals(_aLinkRange, aLinkRange))
                    return _aLinkRange;
            }
            return null;
        }
        public bool Contains(LinkRange aLinkRange) {
            return (Find(aLinkRange) != null);
        }

        public void RestoreToDocument(SourcePoint restorePoint) {
            // An empty restore point skips the whole pass.
            if (restorePoint.IsEmpty)
                return;
            for (int i = 0; i < Count; i++) {
                // Entries with no list or an empty range are skipped; entries keep their stored
                // ranges, since only the restored copy is added to the list.
                if ((this[i].List != null) && (this[i].Range != SourceRange.Empty)) {
                    SourceRange restoredRange = this[i].Range.RestoreToDocument(restorePoint);
                    this[i].List.Add(restoredRange);
                }
            }
        }

        public LinkRange this[int index] {
            get { return (LinkRange)List[index]; }
            set { List[index] = value; }
        }
    }
}
