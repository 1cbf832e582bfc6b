/*
 * Holds the ordered list of ShortcutsHintRow objects for a shortcuts hint on top of
 * CollectionBase. Rows are added either as built objects or from an action name, behavior text and
 * icon. AddSeparator marks the end of a group by restyling the current last row instead of
 * inserting a separator row. Lookups compare rows by reference or by exact ActionName and return
 * the first match or null. Clone makes a deep copy by cloning each row in order.
 */
using System.Collections;
using DevExpress.SolriNex.Core;
using System;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
    public class ShortcutsHintRows : CollectionBase, ICloneable
    {
        #region public void AddSeparator()
        /// <summary>
        /// Does nothing on an empty collection. Calling it twice in a row just restyles the same
        /// last row again.
        /// </summary>
        public void AddSeparator()
        {
            ShortcutsHintRow row = this.Last;
            if (row != null)
                row.RowStyle = RowStyle.GroupSeparator;
        }
        #endregion

        #region public int Add(ShortcutsHintRow shortcutsHintRow)
        public int Add(ShortcutsHintRow shortcutsHintRow)
        {
            return List.Add(shortcutsHintRow);
        }
        #endregion
        #region public int Add(string actionName)
        /// <summary>
        /// The new row's behavior text is the action's description at the time of the call.
        /// </summary>
        public int Add(string actionName)
        {
            ShortcutsHintRow newShortcutsHintRow = new ShortcutsHintRow(actionName);
            return List.Add(newShortcutsHintRow); 
        }
        #endregion
        #region public int Add(string actionName, string behavior)
        public int Add(string actionName, string behavior)
        {
            ShortcutsHintRow newShortcutsHintRow = new ShortcutsHintRow(actionName, behavior);
            return List.Add(newShortcutsHintRow); 
        }
        #endregion
        #region public int Add(string actionName, string behavior, BehaviorIcon icon)
        public int Add(string actionName, string behavior, BehaviorIcon icon)
        {
            ShortcutsHintRow newShortcutsHintRow = new ShortcutsHintRow(actionName, behavior, icon);
            return List.Add(newShortcutsHintRow);
        }
        #endregion
        #region public void ChangeBehaviorDescription(string actionName, string newDescription)
        /// <summary>
        /// Changes only the first row whose ActionName equals actionName. When none matches, an
        /// error is sent to the log and nothing changes.
        /// </summary>
        public void ChangeBehaviorDescription(string actionName, string newDescription)
        {
            ShortcutsHintRow shortcutsHintRow = this.Find(actionName);
            if (shortcutsHintRow == null)
            {
                Log.SendError("ChangeBehaviorDescription failed. \"{0}\" actionName not found.", actionName);
                return;
            }
            shortcutsHintRow.Behavior = newDescription;
        }
        #endregion

        #region public int IndexOf(ShortcutsHintRow shortcutsHintRow)
        /// <summary>
        /// Compares by reference, so an equal-looking copy such as a clone is not found.
        /// </summary>
        public int IndexOf(ShortcutsHintRow shortcutsHintRow)
        {
            for (int index = 0; index < List.Count; index++) 
            {
                if (this[index] == shortcutsHintRow)
                    return index;
            }
            
            return -1;
        }
        #endregion
        #region public void Insert(int index, ShortcutsHintRow shortcutsHintRow)
        public void Insert(int index, ShortcutsHintRow shortcutsHintRow)
        {
            List.Insert(index, shortcutsHintRow);
        }
        #endregion
        #region public void Remove(ShortcutsHintRow shortcutsHintRow)
        public void Remove(ShortcutsHintRow shortcutsHintRow)
        {
            List.Remove(shortcutsHintRow);
        }
        #endregion
        #region public ShortcutsHintRow Find(ShortcutsHintRow shortcutsHintRow)
        public ShortcutsHintRow Find(ShortcutsHintRow shortcutsHintRow)
        {
            foreach (ShortcutsHintRow shortcutsHintRowCurrent in this)
            {
                if (shortcutsHintRowCurrent == shortcutsHintRow)
                    return shortcutsHintRowCurrent;
            }
            return null;
        }
        #endregion
        #region public ShortcutsHintRow Find(string actionName)
        /// <summary>
        /// Exact, case-sensitive comparison against the ActionName as stored, including any leading
        /// "$". The first match in list order wins.
        /// </summary>
        public ShortcutsHintRow Find(string actionName)
        {
            foreach (ShortcutsHintRow shortcutsHintRow in this)
            {
                if (shortcutsHintRow.ActionName == actionName)
                    return shortcutsHintRow;
            }
            return null;
        }
        #endregion
        #region public bool Contains(ShortcutsHintRow shortcutsHintRow)
        /// <summary>
        /// True only for this very instance, since Find compares references.
        /// </summary>
        public bool Contains(ShortcutsHintRow shortcutsHintRow)
        {
            return (Find(shortcutsHintRow) != null);
        }
        #endregion
        #region public ShortcutsHintRow this[int index]
        public ShortcutsHintRow this[int index]
        {
            get { return (ShortcutsHintRow)List[index]; }
            set { List[index] = value; }
        }
        #endregion

        #region public ShortcutsHintRow Last
        /// <summary>
        /// Returns null on an empty collection rather than throwing an index exception.
        /// </summary>
        public ShortcutsHintRow Last
        {
            get 
            {
                if (Count > 0)
                    return this[Count-1];
                return null;
            }
        }
        #endregion

        #region implementation of ICloneable
        /// <summary>
        /// Each row is cloned, so editing a row of the copy leaves the original untouched. The
        /// copied rows carry the fields that ShortcutsHintRow.Clone copies, which exclude the rows'
        /// names and visibility.
        /// </summary>
        public object Clone()
        {
            ShortcutsHintRows clone = new ShortcutsHintRows();
            for (int i=0; i < Count; i++)
                clone.Add((ShortcutsHintRow)this[i].Clone());
            return clone;
        }
        #endregion
    }
}
