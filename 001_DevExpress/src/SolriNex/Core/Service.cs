/*
 * Gives services a base class whose IService members are explicit implementations that forward to
 * protected internal overridables. Subclasses must supply Name and may override only the lifecycle
 * hooks they need, each of which is empty by default.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    /// <exclude/>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public abstract class Service : IService
    {
        protected internal abstract string Name { get; }

        protected internal virtual void InitializeService(InitializeCause cause) { }

        protected internal virtual void FinalizeService(FinalizeCause cause) { }

        protected internal virtual void LoaderEngineRegistered() { }

        void IService.InitializeService(InitializeCause cause) { InitializeService(cause); }

        void IService.FinalizeService(FinalizeCause cause) { FinalizeService(cause); }

        void IService.LoaderEngineRegistered() { LoaderEngineRegistered(); }

        string IService.Name { get { return Name; } }
    }
}
