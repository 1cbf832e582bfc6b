/*
 * Pairs a minimal constraint element with a typed list of such elements that also serves as
 * ITypeParameterConstraintCollection. Lookups compare by reference, and through the interface the
 * list offers only reading by index and IndexOf.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class CommonConstraint : CommonElement, ITypeParameterConstraint {
        public CommonConstraint(string name, LanguageElementType elementType)
            : base(name, elementType) {
        }
    }

    [Serializable]
    internal class CommonConstraintCollection : CollectionBase, ITypeParameterConstraintCollection {
        /// <summary>
        /// CollectionBase validation rejects null here, and in Insert and the indexer setter, so
        /// the list never holds null.
        /// </summary>
        public int Add(CommonConstraint iTypeParameter) {
            return List.Add(iTypeParameter);
        }
        public int IndexOf(CommonConstraint iTypeParameter) {
            for (int i = 0; i < List.Count; i++)
                if (this[i] == iTypeParameter)
                    return i;
            return -1;
        }
        public void Insert(int index, CommonConstraint iTypeParameter) {
            List.Insert(index, iTypeParameter);
        }
        public void Remove(CommonConstraint iTypeParameter) {
            List.Remove(iTypeParameter);
        }
        /// <summary>
        /// Returns the argument when that very instance is stored, otherwise null.
        /// </summary>
        public CommonConstraint Find(CommonConstraint iTypeParameter) {
            foreach (CommonConstraint existingTypeParameter in this)
                if (existingTypeParameter == iTypeParameter)
                    return existingTypeParameter;
            return null;
        }
        public bool Contains(CommonConstraint iTypeParameter) {
            return Find(iTypeParameter) != null;
        }
        public CommonConstraint this[int index] {
            get { return (CommonConstraint)List[index]; }
            set { List[index] = value; }
        }
        /// <summary>
        /// Read-only through the interface; writing needs the typed indexer.
        /// </summary>
        ITypeParameterConstraint ITypeParameterConstraintCollection.this[int index] {
            get { return (ITypeParameterConstraint)List[index]; }
        }
        /// <summary>
        /// A constraint of another class becomes null through the as cast and yields -1, since the
        /// list never holds null.
        /// </summary>
        int ITypeParameterConstraintCollection.IndexOf(ITypeParameterConstraint t) {
            return IndexOf(t as CommonConstraint);
        }
    }
}
