/*
 * Orders settings nodes by Name with culture-sensitive string.Compare, where a null name sorts
 * first.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Settings
{
    internal class ISettingNodeComparer<T> : System.Collections.Generic.IComparer<T>
    {
        #region IComparer<T> Members
        public int Compare(T x, T y)
        {
            ISettingNode settingNode1 = x as ISettingNode;
            ISettingNode settingNode2 = y as ISettingNode;

            // An item that is not an ISettingNode compares as equal to anything.
            if ((settingNode1 == null) || (settingNode2 == null))
                return 0;

            string name1 = settingNode1.Name;
            string name2 = settingNode2.Name;
            
            return string.Compare(name1, name2);
        }
        #endregion
    }
}
