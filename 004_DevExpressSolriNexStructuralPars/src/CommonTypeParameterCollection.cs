/*
 * Ordered list of CommonTypeParameter objects on CollectionBase, laid out like
 * CommonParameterCollection. Typed members are used when filling the list, and explicit
 * ITypeParameterCollection members serve readers. CollectionBase validation rejects null on Add,
 * Insert and the indexer setter, so no entry is null and lookups never match null.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonTypeParameterCollection : CollectionBase, ITypeParameterCollection
    {
        #region ITypeParameterCollection Members

        /// <summary>
        /// Returns the index of the appended item, so the first type parameter gets 0. Null throws
        /// ArgumentNullException.
        /// </summary>
        public int Add(CommonTypeParameter typeParameter)
        {
            return List.Add(typeParameter);
        }

        /// <summary>
        /// Linear scan with ==, returning the first match or -1. A null argument always gives -1.
        /// </summary>
        public int IndexOf(CommonTypeParameter typeParameter)
        {
            for (int i = 0; i < List.Count; i++)
                if (this[i] == typeParameter)
                    return i;
            return -1;
        }

        public void Insert(int index, CommonTypeParameter typeParameter)
        {
            List.Insert(index, typeParameter);
        }

        /// <summary>
        /// Throws ArgumentException from CollectionBase when the item is absent.
        /// </summary>
        public void Remove(CommonTypeParameter typeParameter)
        {
            List.Remove(typeParameter);
        }

        /// <summary>
        /// Returns the stored match or null. Contains tests this result against null.
        /// </summary>
        public CommonTypeParameter Find(CommonTypeParameter typeParameter)
        {
            foreach (CommonTypeParameter item in this)
                if (item == typeParameter)
                    return item;
            return null;
        }

        public Boolean Contains(CommonTypeParameter commonElementWithTypeParameters)
        {
            return (Find(commonElementWithTypeParameters) != null);
        }

        public CommonTypeParameter this[int index]
        {
            get { return (CommonTypeParameter)List[index]; }
            set { List[index] = value; }
        }

        ITypeParameter ITypeParameterCollection.this[int index]
        {
            get
            {
                return (ITypeParameter)List[index];
            }
        }

        /// <summary>
        /// An argument that is not a CommonTypeParameter becomes null, so the result is -1.
        /// </summary>
        int ITypeParameterCollection.IndexOf(ITypeParameter t)
        {
            return IndexOf(t as CommonTypeParameter);
        }

        #endregion

        #region ITypeParameterCollection Members

        /// <summary>
        /// Lookup by name always returns null, whatever the collection holds.
        /// </summary>
        ITypeParameter ITypeParameterCollection.Find(string name)
        {
            return null;
        }

        #endregion
    }
}
