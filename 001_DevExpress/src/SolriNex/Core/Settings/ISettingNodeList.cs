/*
 * A List of settings nodes whose string indexer finds a node by name or creates it, so reading a
 * path through indexers builds any missing nodes. Each lookup stores the requested name in
 * SettingsManager.LastNodeName, and Page.Get reads that value as the category name.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Settings
{
    public class ISettingNodeList<T>:List<T> where T :class, ISettingNode, new ()
    {
        public T this[string name]
        {
            get
            {
                // Matching uses ==, so it is case-sensitive, and with duplicate names the first
                // one wins.
                Predicate<T> match = delegate(T obj) { return obj.Name == name; };
                T node = Find(match);
                if (node != null)
                {
                    SettingsManager.LastNodeName = name;
                    return node;
                }
                T newNode;
                // A null or empty name returns a fresh node that is not added to the list, so
                // values set on it are not kept in the tree.
                if (string.IsNullOrEmpty(name))
                    newNode = new T();
                else
                {
                    // New nodes come from the type's Get(null, name). For Page that can load the
                    // page from disk, and LastNodeName still holds the previous lookup's name
                    // while Get runs.
                    newNode = new T().Get(null, name) as T;
                    Add(newNode);
                }
                SettingsManager.LastNodeName = name;
                return newNode;
            }
        }
    }
}
