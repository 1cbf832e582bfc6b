// Stand-in for the vendor platform's small collection helpers (DevExpress.ZenmeRix.Utils) that the
// plug-in core's tool windows use: the null test as a predicate, and the keys of a dictionary
// whose entries a predicate accepts.
using System;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Utils
{
    public static class Predicates
    {
        public static bool IsNull<T>(T item) where T : class
        {
            return item == null;
        }
    }

    public static class DictionaryUtils
    {
        /// <summary>The keys of the entries the predicate accepts, in the dictionary's order.</summary>
        public static List<TKey> FindAllKeys<TKey, TValue>(IDictionary<TKey, TValue> dictionary, Predicate<KeyValuePair<TKey, TValue>> match)
        {
            List<TKey> result = new List<TKey>();
            foreach (KeyValuePair<TKey, TValue> pair in dictionary)
                if (match(pair))
                    result.Add(pair.Key);
            return result;
        }
    }
}
