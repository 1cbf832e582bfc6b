/*
 * Keeps a registry of MenuObject instances keyed by their hash code and defines the abstract
 * factory and lookup members for menu bars and controls. All registry access locks the table.
 * ClearAll and RemoveDeadObjects copy the entries into an array first, so they can remove entries
 * while looping. Dead entries are dropped lazily, either when FindObject meets them or when
 * RemoveDeadObjects sweeps. ShutDown empties the table and cleans up every object, whether alive
 * or not. DefaultMenuManager is the placeholder implementation: it creates default objects and
 * creates one DefaultMenuBars lazily.
 */
using System;
using System.Collections;
using System.ComponentModel;
using EnvDTE;
using DevExpress.SolriNex.VSCore;

namespace DevExpress.SolriNex.Menus
{
    public abstract class MenuManager
    {
        #region Private members
        /// <summary>
        /// Maps an object's hash code to the object. It is also the lock target for every registry
        /// method below.
        /// </summary>
        Hashtable _Objects = new Hashtable();
        #endregion
        #region Internal members

        #region Hash Table
        /// <summary>
        /// Removes every entry. CleanUp runs on live objects, or on every MenuObject when
        /// shuttingDown is true. Values that are not MenuObject are removed without any cleanup.
        /// </summary>
        private void ClearAll(bool shuttingDown)
        {
            lock (_Objects)
            {
                // A snapshot, because removing from a Hashtable while enumerating it directly
                // throws InvalidOperationException.
                DictionaryEntry[] entries = new DictionaryEntry[_Objects.Count];
                _Objects.CopyTo(entries, 0);
                foreach (DictionaryEntry entry in entries)
                {
                    MenuObject obj = entry.Value as MenuObject;
                    if (obj != null)
                    {
                        if ((shuttingDown) || obj.IsAlive)
                            obj.CleanUp();
                    }
                    _Objects.Remove(entry.Key);
                }
            }
        }
        #endregion
        protected internal virtual void ShutDown()
        {
            ClearAll(true);
        }

        protected internal abstract void Initialize(DTE applicationObject);

        /// <summary>
        /// Null throws ArgumentNullException. The first object registered under a hash code wins: a
        /// different object with an equal hash code is silently not added, and adding the same
        /// object twice is harmless.
        /// </summary>
        protected internal void AddObject(MenuObject obj)
        {
            if (obj == null)
                throw new ArgumentNullException("obj");

            lock (_Objects)
            {
                if (!_Objects.ContainsKey(obj.GetHashCode()))
                    _Objects.Add(obj.GetHashCode(), obj);
            }
        }

        /// <summary>
        /// A missing or dead entry is removed and null is returned, so a dead object is never
        /// returned and its key is freed. For example, an entry with key 42 whose IsAlive has
        /// turned false returns null, and key 42 is gone afterwards.
        /// </summary>
        protected internal MenuObject FindObject(int hashCode)
        {
            lock(_Objects)
            {
                MenuObject result = _Objects[hashCode] as MenuObject;
                if (result != null && result.IsAlive)
                    return result;

                _Objects.Remove(hashCode);
                return null;
            }
        }
        /// <summary>
        /// Only a live object is cleaned up and unregistered. A dead one stays in the table until
        /// FindObject or RemoveDeadObjects removes it. Null throws ArgumentNullException.
        /// </summary>
        protected internal void RemoveObject(MenuObject obj)
        {
            if (obj == null)
                throw new ArgumentNullException("obj");

            lock (_Objects)
            {
                if (obj.IsAlive)
                {
                    obj.CleanUp();
                    _Objects.Remove(obj.GetHashCode());
                }
            }
        }

        /// <summary>
        /// Drops entries whose value is null, not a MenuObject, or no longer alive. Unlike
        /// ClearAll, it never calls CleanUp.
        /// </summary>
        protected internal void RemoveDeadObjects()
        {
            lock (_Objects)
            {
                DictionaryEntry[] entries = new DictionaryEntry[_Objects.Count];
                _Objects.CopyTo(entries, 0);
                foreach (DictionaryEntry entry in entries)
                {
                    MenuObject obj = entry.Value as MenuObject;
                    if ((obj == null) || (!obj.IsAlive))
                        _Objects.Remove(entry.Key);
                }
            }
        }
        #endregion
        #region Public methods

        #region Create IMenuControl methods
        public abstract IMenuControl CreateControl(object ctrl);
        public abstract IMenuControl CreateControlForCommand(Command command, MenuBar bar, int index);
        #endregion

        /// <summary>
        /// The public clear cleans up only objects that are still alive; ShutDown is the path that
        /// cleans up every object.
        /// </summary>
        public void ClearAll()
        {
            ClearAll(false);
        }

        public abstract MenuBar GetBar(object bar);
        public abstract IMenuControl GetControl(object ctrl);
        public abstract MenuBarFinder GetMenuBarFinder();

        #endregion

        public abstract MenuBars Bars
        {
            get;
        }

        /// <summary>
        /// Goes through the VsCommonBar indexer of Bars, so the main bar is resolved by the
        /// manager's current MenuBarFinder.
        /// </summary>
        public virtual MenuBar MainMenuBar
        {
            get 
            {
                return Bars[VsCommonBar.MainMenu];
            }
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuManager : MenuManager
    {
        MenuBars m_Bars;
        protected internal override void Initialize(DTE applicationObject) { }
        /// <summary>
        /// The base call clears the registry first. Nulling m_Bars means the next read of Bars
        /// builds a new DefaultMenuBars.
        /// </summary>
        protected internal override void ShutDown()
        {
            base.ShutDown();
            m_Bars = null;
        }

        public override IMenuControl CreateControl(object ctrl)
        {
            return new DefaultMenuControl();
        }

        public override IMenuControl CreateControlForCommand(Command command, MenuBar bar, int index)
        {
            return new DefaultMenuControl();
        }

        public override MenuBar GetBar(object bar)
        {
            return new DefaultMenuBar();
        }

        public override IMenuControl GetControl(object ctrl)
        {
            return new DefaultMenuControl();
        }

        public override MenuBarFinder GetMenuBarFinder()
        {
            return new DefaultMenuBarFinder();
        }

        /// <summary>
        /// Created on first access and reused until ShutDown.
        /// </summary>
        public override MenuBars Bars
        {
            get
            {
                if (m_Bars == null)
                    m_Bars = new DefaultMenuBars();
                return m_Bars;
            }
        }
    }
}
