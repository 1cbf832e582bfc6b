/*
 * Holds actions as the service named "Actions", so callers can add, remove, look them up by name,
 * sort them by name and register them all as commands. Finalizing the service disposes each stored
 * action, while initialization and loader registration do nothing.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    public class ActionCollection : CollectionBase, IComparer, IService
    {
        void IService.InitializeService(InitializeCause cause)
        {
        }

        void IService.FinalizeService(FinalizeCause cause)
        {
            foreach (Action a in this)
                a.Dispose();
        }

        void IService.LoaderEngineRegistered()
        {
        }

        string IService.Name { get { return "Actions"; } }

        public void Add(Action aAction)
        {
            this.List.Add(aAction);
        }

        public void Remove(Action aAction)
        {
            this.List.Remove(aAction);
        }

        /// <summary>
        /// A linear scan that returns the first action whose name equals actionName exactly, or
        /// null when none matches; the string indexer also relies on it.
        /// </summary>
        public Action Get(string actionName)
        {
            foreach (Action a in this)
                if(a.ActionName == actionName)
                    return a;
            return null;
        }

        public void RegisterAll()
        {
            foreach (Action a in this)
                SolriNex.Command.Register(a);
        }

        public void Sort()
        {
            // Passes this collection as the comparer, so the actions end up ordered by name.
            this.InnerList.Sort(this);
        }

        public Action[] ToArray()
        {
            return (Action[])this.InnerList.ToArray(typeof(Action));
        }

        public Action this[int index]
        {
            get{return (Action)this.InnerList[index];}
        }

        public Action this[string actionName]
        {
            get{return Get(actionName);}
        }

        #region IComparer implementation

        public int Compare(object x, object y)
        {
            Action a = (Action)x;
            Action b = (Action)y;

            // The comparison is culture-sensitive and case-sensitive, and a null name sorts before
            // any other name.
            return string.Compare(a.ActionName,b.ActionName);
        }

        #endregion
    }
}
