/*
 * Base for menu objects that register with the menu manager. Subclasses call Initialize to add
 * themselves, and Dispose removes them only while Manager reports Initialized.
 */
using System;
using DevExpress.SolriNex.VSCore;

namespace DevExpress.SolriNex.Menus
{
    public abstract class MenuObject : IDisposable
    {
        protected void Initialize()
        {
            Manager.Menus.AddObject(this);
        }

        void IDisposable.Dispose()
        {
            if (Manager.Initialized)
            {
                Manager.Menus.RemoveObject(this);
            }
        }

        protected internal abstract void CleanUp();

        protected internal abstract bool IsAlive { get; }
    }
}
