/*
 * Keeps short most-recent-first lists of named values. HistoryList stores HistoryListItem entries
 * in an ArrayList for order and in a Hashtable keyed by name, and Add keeps the two in step.
 * Lookups by name still scan the ArrayList through IndexOf. HistoryServices is a service named
 * "History" that lazily creates three such lists of capacity 6. It drops them when the service is
 * finalized, so the next access starts with empty lists.
 */
using System.Collections;

namespace DevExpress.SolriNex.Core
{
    public class HistoryList
    {
        #region Fields
        private ArrayList _ItemsByIndex;
        private Hashtable _ItemsByName;
        /// <summary>
        /// Add evicts only when Count equals this value exactly, so -1 or any other negative value
        /// never matches and the list grows without limit.
        /// </summary>
        private int _Capacity; // -1 = infinite
        #endregion

        #region public HistoryList()
        public HistoryList()
            : this(5)
        {
        }
        #endregion
        #region public HistoryList(int capacity)
        public HistoryList(int capacity)
        {
            _Capacity = capacity;
        }
        #endregion

        #region private ArrayList ItemsByIndex { get; }
        /// <summary>
        /// Created on first use, so an unused list holds no collections.
        /// </summary>
        private ArrayList ItemsByIndex
        {
            get 
            {
                if (_ItemsByIndex == null)
                    _ItemsByIndex = new ArrayList();
                return _ItemsByIndex;
            }
        }
        #endregion
        #region private Hashtable ItemsByName { get; }
        private Hashtable ItemsByName
        {
            get
            {
                if (_ItemsByName == null)
                    _ItemsByName = new Hashtable();
                return _ItemsByName;
            }
        }
        #endregion

        #region public void Add(string name, object value)
        /// <summary>
        /// Moves or inserts name at index 0. An existing entry of the same name is removed first,
        /// which also keeps Hashtable.Add from throwing on a duplicate key. If the list is then
        /// full, the oldest entry, which is the last one, is dropped. Example with capacity 3 and
        /// [c,b,a]: Add("d") evicts a, giving [d,c,b]. Add("b") then removes b from index 2, evicts
        /// nothing and gives [b,d,c].
        /// </summary>
        public void Add(string name, object value)
        {
            int oldIndex = IndexOf(name);
            if (oldIndex != -1)
            {
                ItemsByName.Remove(name);
                ItemsByIndex.RemoveAt(oldIndex);
            }
            int newCount = Count;
            if (newCount == _Capacity)
            {
                ItemsByName.Remove(this[newCount - 1].Name);
                ItemsByIndex.RemoveAt(newCount - 1);
            }
            HistoryListItem item = new HistoryListItem(name, value);
            ItemsByIndex.Insert(0, item);
            ItemsByName.Add(name, item);
        }
        #endregion
        #region public int IndexOf(string name)
        /// <summary>
        /// Linear scan comparing names with string equality, so matching is case-sensitive. Returns
        /// -1 when the name is absent.
        /// </summary>
        public int IndexOf(string name)
        {
            for (int i = 0; i < Count; i++)
                if (this[i].Name == name)
                    return i;
            return -1;
        }
        #endregion

        #region public int Count { get; }
        public int Count
        {
            get { return ItemsByIndex.Count; }
        }
        #endregion
        #region public HistoryListItem this[int index] { get; }
        public HistoryListItem this[int index]
        {
            get { return (HistoryListItem)ItemsByIndex[index]; }
        }
        #endregion
        #region public HistoryListItem this[string name] { get; }
        /// <summary>
        /// Returns null instead of throwing when no entry has that name.
        /// </summary>
        public HistoryListItem this[string name]
        {
            get 
            {
                int index = IndexOf(name);
                if (index >= 0)
                    return this[index];
                return null;
            }
        }
        #endregion
    }

    /// <summary>
    /// Name and value can't change after construction. A new value for the same name is stored by
    /// calling Add again, which replaces the item and moves it to the front.
    /// </summary>
    public class HistoryListItem
    {
        #region Fields
        private string _Name;
        private object _Value;
        #endregion

        #region public HistoryListItem(string name, object value)
        public HistoryListItem(string name, object value)
        {
            _Name = name;
            _Value = value;
        }
        #endregion

        #region public string Name
        public string Name
        {
            get { return _Name; }
        }
        #endregion
        #region public object Value
        public object Value
        {
            get { return _Value; }
        }
        #endregion
    }

    public sealed class HistoryServices : Service
    {
        #region Fields
        private HistoryList _RegExAliases;
        private HistoryList _TextCommands;
        private HistoryList _StringProviders;
        #endregion

        #region internal HistoryServices()
        internal HistoryServices()
        {
        }
        #endregion

        #region protected internal override void InitializeService(InitializeCause cause)
        protected internal override void InitializeService(InitializeCause cause)
        {
        }
        #endregion
        #region protected internal override void FinalizeService(FinalizeCause cause)
        /// <summary>
        /// Clearing the fields lets the lazy getters below build new empty lists if the service is
        /// used again.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            _RegExAliases = null;
            _TextCommands = null;
            _StringProviders = null;
        }
        #endregion

        #region protected internal override string Name
        protected internal override string Name
        {
            get { return "History"; }
        }
        #endregion

        #region public HistoryList RegExAliases
        public HistoryList RegExAliases
        {
            get 
            {
                if (_RegExAliases == null)
                    _RegExAliases = new HistoryList(6);
                return _RegExAliases;
            }
        }
        #endregion
        #region public HistoryList TextCommands
        public HistoryList TextCommands
        {
            get
            {
                if (_TextCommands == null)
                    _TextCommands = new HistoryList(6);
                return _TextCommands;
            }
        }
        #endregion
        #region public HistoryList StringProviders
        public HistoryList StringProviders
        {
            get
            {
                if (_StringProviders == null)
                    _StringProviders = new HistoryList(6);
                return _StringProviders;
            }
        }
        #endregion
    }

}
