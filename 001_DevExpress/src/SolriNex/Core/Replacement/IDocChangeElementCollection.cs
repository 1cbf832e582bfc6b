/*
 * A CollectionBase list of IDocChangeElement objects with typed add, insert, remove and lookup
 * members.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class IDocChangeElementCollection : CollectionBase {
        public int Add(IDocChangeElement changeElement) {
            return List.Add(changeElement);
        }
        public void AddRange(IDocChangeElementCollection changes) {
            // Copies the other collection's items straight into InnerList, which skips the
            // CollectionBase insert hooks that List.Add goes through.
            InnerList.AddRange(changes);
        }
        public int IndexOf(IDocChangeElement changeElement) {
            return List.IndexOf(changeElement);
        }
        public void Insert(int index, IDocChangeElement changeElement) {
            List.Insert(index, changeElement);
        }
        public void Remove(IDocChangeElement changeElement) {
            List.Remove(changeElement);
        }
        /// <summary>
        /// Removes only the first element whose DocumentFullName matches exactly; null or empty
        /// names do nothing.
        /// </summary>
        public void RemoveByFullName(string fullName) {
            if ((fullName == null) || (fullName.Length == 0))
                return;
            for(int i = 0; i < Count; i++)
                if (this[i].DocumentFullName == fullName) {
                    RemoveAt(i);
                    return;
                }
        }

        /// <summary>
        /// Matches by reference identity, unlike IndexOf and Remove, which go through List and
        /// compare with Equals.
        /// </summary>
        public IDocChangeElement Find(IDocChangeElement changeElement) {
            foreach(IDocChangeElement _changeElement in this) {
                if (ReferenceEquals(_changeElement, changeElement))
                    return _changeElement;
            }
            return null;
        }

        public bool Contains(IDocChangeElement changeElement) {
            return (Find(changeElement) != null);
        }

        public IDocChangeElement this[int index] {
            get { return (IDocChangeElement)List[index]; }
            set { List[index] = value; }
        }
    }
}
