/*
 * A collection of menu bars in which creation, existence checks, and lookup by id, index or name
 * are left abstract. Lookup by VsCommonBar goes to the MenuBarFinder that the current menu manager
 * supplies. Enumeration walks indices 0 to Count-1 through the integer indexer. DefaultMenuBars is
 * an empty placeholder collection that still hands out new DefaultMenuBar objects when asked to
 * add or index.
 */
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.VSCore;

namespace DevExpress.SolriNex.Menus
{
    public abstract class MenuBars : IEnumerable<MenuBar>
    {
        /// <summary>
        /// A finder is requested from the menu manager on every access, with no caching here. The
        /// result is whatever GetCommonBar returns, including null for unmapped values.
        /// </summary>
        public MenuBar this[VsCommonBar bar]
        {
            get
            {
                MenuBarFinder finder = Manager.Menus.GetMenuBarFinder();
                return finder.GetCommonBar(bar);
            }
        }

        public abstract MenuBar Add(string name, BarPosition position);
        public abstract MenuBar Add(string name);

        [EditorBrowsable(EditorBrowsableState.Never)]
        public abstract MenuBar Add(string name, bool temprary);
        public abstract bool Exists(string name);
        public abstract MenuBar FindByID(int id);
        public abstract void ReleaseFocus();
        public abstract MenuBar GetMenuBar(string name);
        public abstract int Count {get;}
        public abstract MenuBar this[int index]{get;}
        public abstract MenuBar this[string name]{get;}

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Count is read again on each pass, so a collection that shrinks during enumeration stops
        /// early instead of indexing past its end.
        /// </summary>
        public IEnumerator<MenuBar> GetEnumerator()
        {
            for (int i=0;i<Count;i++)
                yield return this[i];
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuBars : MenuBars
    {
        public override MenuBar Add(string name)
        {
            return new DefaultMenuBar();
        }

        public override MenuBar Add(string name, BarPosition position)
        {
            return new DefaultMenuBar();
        }

        public override MenuBar Add(string name, bool temprary)
        {
            return new DefaultMenuBar();
        }

        /// <summary>
        /// Returns false even for a name just passed to Add, because nothing is recorded.
        /// </summary>
        public override bool Exists(string name)
        {
            return false;
        }

        public override MenuBar FindByID(int id)
        {
            return null;
        }

        public override void ReleaseFocus() { }

        public override MenuBar GetMenuBar(string name)
        {
            return null;
        }

        /// <summary>
        /// With Count at zero, enumeration yields nothing, even though both indexers return a bar
        /// for any argument.
        /// </summary>
        public override int Count
        {
            get { return 0; }
        }

        public override MenuBar this[int index]
        {
            get { return new DefaultMenuBar(); }
        }

        public override MenuBar this[string name]
        {
            get { return new DefaultMenuBar(); }
        }
    }
}
