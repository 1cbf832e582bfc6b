/*
 * Ordered list of CommonParameter objects built on CollectionBase. CollectionBase keeps entries in
 * insertion order and, through its validation, rejects null on Add, Insert and the indexer setter,
 * so no entry is ever null. The typed members are used when filling the list. The explicit
 * IParameterElementCollection members expose the same entries to readers.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonParameterCollection : CollectionBase, IParameterElementCollection
    {
        #region IParameterElementCollection Members

        /// <summary>
        /// Returns the position of the new entry, for example 0 for the first parameter added. Null
        /// throws ArgumentNullException.
        /// </summary>
        public int Add(CommonParameter myClass)
        {
            return List.Add(myClass);
        }

        /// <summary>
        /// Linear scan with ==, returning the first matching position or -1. Since null is never
        /// stored, a null argument always gives -1.
        /// </summary>
        public int IndexOf(CommonParameter myClass)
        {
            for (int i = 0; i < List.Count; i++)
                if (this[i] == myClass)
                    return i;
            return -1;
        }

        public void Insert(int index, CommonParameter myClass)
        {
            List.Insert(index, myClass);
        }

        /// <summary>
        /// CollectionBase throws ArgumentException when the parameter is not in the list.
        /// </summary>
        public void Remove(CommonParameter myClass)
        {
            List.Remove(myClass);
        }

        /// <summary>
        /// Returns the matching stored item or null. Contains is built on this test.
        /// </summary>
        public CommonParameter Find(CommonParameter myClass)
        {
            foreach (CommonParameter temp in this)
                if (temp == myClass)
                    return temp;
            return null;
        }

        public Boolean Contains(CommonParameter myClass)
        {
            return (Find(myClass) != null);
        }

        public CommonParameter this[int index]
        {
            get { return (CommonParameter)List[index]; }
            set { List[index] = value; }
        }

        /// <summary>
        /// An argument that is not a CommonParameter becomes null, so the result is -1.
        /// </summary>
        int IParameterElementCollection.IndexOf(IParameterElement e)
        {
            return IndexOf(e as CommonParameter);
        }

        IParameterElement IParameterElementCollection.this[int index]
        {
            get
            {
                return (IParameterElement)List[index];
            }
        }

        #endregion
    }
}
