/*
 * Interns strings in a two-way table that hands out consecutive indices in first-seen order and
 * maps them back. IndexOf returns the existing index or registers the string, so an empty table
 * gives "a" 0, "b" 1, and "a" again 0.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
    internal class LiteMetaDataStringTable
    {
        private Dictionary<String, int> _StringToIndex;
        private List<String> _IndexToString;

        public LiteMetaDataStringTable()
        {
            _StringToIndex = new Dictionary<string, int>();
            _IndexToString = new List<String>();
        }

        /// <summary>
        /// Dictionary.Add throws on a string already present, which is why IndexOf looks it up
        /// first.
        /// </summary>
        public int RegisterString(String value)
        {
            int index = _IndexToString.Count;
            _IndexToString.Add(value);
            _StringToIndex.Add(value, index);
            return index;
        }

        public int IndexOf(String value)
        {
            int returnValue;
            if (_StringToIndex.TryGetValue(value, out returnValue))
                return returnValue;
            return RegisterString(value);
        }

        public String GetString(int index)
        {
            return _IndexToString[index];
        }

        public int Count { get { return _IndexToString.Count; } }
    }
}
