/*
 * Typed wrapper over CollectionBase for menu items, which casts stored objects back to MenuItem on
 * access.
 */
using System.Collections;
using System.Windows.Forms;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class MenuItemCollection : CollectionBase
    {
        public int Add(MenuItem menuItem)
        {
            return List.Add(menuItem);
        }
        public int IndexOf(MenuItem menuItem)
        {
            // Scans linearly with == and returns the first matching position, or -1 when nothing
            // matches.
            for (int i = 0; i < this.List.Count; i++)
                if (this[i] == menuItem)
                    return i;
            return -1;
        }
        public void Insert(int index, MenuItem menuItem)
        {
            List.Insert(index, menuItem);
        }
        public void Remove(MenuItem menuItem)
        {
            List.Remove(menuItem);
        }
        public MenuItem Find(MenuItem menuItem)
        {
            // Returns the stored item equal to the argument under ==, or null; Contains treats a
            // non-null result as present.
            foreach (MenuItem item in this)
                if (item == menuItem)
                    return item;
            return null;
        }
        public bool Contains(MenuItem menuItem)
        {
            return Find(menuItem) != null;
        }
        public MenuItem this[int index]
        {
            get { return (MenuItem)List[index]; }
            set { List[index] = value; }
        }
    }
}
