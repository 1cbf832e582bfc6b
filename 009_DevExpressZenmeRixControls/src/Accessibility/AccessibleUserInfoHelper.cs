/*
 * Exposes a Control's accessibility settings through IDXAccessibleUserInfo, and keeps a per-kind
 * tally of children. AccessibleUserInfoHelper reads the wrapped control's properties on every
 * access instead of copying them. ChildrenInfo stores positive counts in a Hashtable that exists
 * only while some kind is non-zero. It caches the sum across kinds until the next write.
 */
namespace DevExpress.ZenmeRix.Controls.Accessibility {
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;
    public class AccessibleUserInfoHelper : IDXAccessibleUserInfo {
        /// <summary>
        /// Wrapped control whose current property values are forwarded on each read.
        /// </summary>
        private Control control;
        public AccessibleUserInfoHelper(Control control) {
            this.control = control;
        }
        #region IDXAccessibleUserInfo Members
        string IDXAccessibleUserInfo.DefaultAction {
            get { return control.AccessibleDefaultActionDescription; }
        }
        string IDXAccessibleUserInfo.AccessibleName {
            get { return control.AccessibleName; }
        }
        string IDXAccessibleUserInfo.AccessibleDescription {
            get { return control.AccessibleDescription; }
        }
        AccessibleRole IDXAccessibleUserInfo.AccessibleRole {
            get { return control.AccessibleRole; }
        }
        #endregion
    }
    public class ChildrenInfo {
        /// <summary>
        /// Kind-to-count table. It is null whenever every count is zero, so an empty ChildrenInfo
        /// holds no table.
        /// </summary>
        private System.Collections.Hashtable hash;
        /// <summary>
        /// Cached total of all counts. -1 means stale, and every indexer write resets it.
        /// </summary>
        private int precalculated = -1;
        public ChildrenInfo() { }
        public ChildrenInfo(object kind, int count) {
            this[kind] = count;
        }

        public override int GetHashCode() {
            // Total count plus, for each entry, the key's hash XOR its count. Unchecked addition
            // lets the sum wrap instead of throwing.
            int result = Count;
            if(hash != null) {
                foreach(System.Collections.DictionaryEntry de in hash)
                    result = unchecked(result + (de.Key.GetHashCode() ^ (int)de.Value));
            }
            return result;
        }
        public override bool Equals(object obj) {
            ChildrenInfo two = obj as ChildrenInfo;
            if(two == null) return false;
            if(two.Count != Count) return false;
            // Both totals are zero here, so both tables may be null. Returning now avoids touching
            // them.
            if(Count == 0) return true;
            // Both totals are positive past this point, so both tables are non-null.
            if(hash.Count != two.hash.Count) return false;
            foreach(System.Collections.DictionaryEntry de in hash) {
                // The other side's indexer yields 0 for a missing key, so a kind absent there
                // fails the match.
                if((int)de.Value != two[de.Key]) return false;
            }
            return true;
        }
        public void Clear() {
            hash = null;
        }
        public int this[object kind] {
            get { return hash == null ? 0 : hash[kind] == null ? 0 : (int)hash[kind]; }
            set {
                // Negative values clamp to 0. Setting -1 therefore removes the kind just like
                // setting 0.
                value = Math.Max(0, value);
                precalculated = -1;
                if(value == 0) {
                    if(hash == null) return;
                    if(hash.Contains(kind)) {
                        hash.Remove(kind);
                        // Dropping the emptied table keeps the rule that an empty tally has a null
                        // table.
                        if(hash.Count == 0) hash = null;
                    }
                }
                else {
                    if(hash == null) hash = new System.Collections.Hashtable();
                    hash[kind] = value;
                }
            }
        }
        public int Count {
            get {
                // Checked before the cache, so Clear needs no cache reset. Example: kinds a=3 and
                // b=2 give 5, and setting a to 0 then gives 2.
                if(hash == null) return 0;
                if(precalculated != -1) return precalculated;
                CalculateChildren();
                return precalculated;
            }
        }
        protected void CalculateChildren() {
            precalculated = 0;
            if(hash == null) return;
            foreach(int val in hash.Values)
                precalculated += val;
        }
    }
}
