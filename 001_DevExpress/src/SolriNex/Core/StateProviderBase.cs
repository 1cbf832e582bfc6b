/*
 * Abstract base for state providers: subclasses register their state, implement activation,
 * deactivation, suspension and resumption, and report whether they are active and what their
 * context is.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	public abstract class StateProviderBase : ProviderBase
	{
        protected abstract void RegisterState();

        public abstract void Activate();
        public abstract void Deactivate();
        public abstract void Suspend();
        public abstract void Resume();

        [Description("The name of the state")]
        [Category("Design")]
        public string StateName
		{
			get { return ProviderName; }
			// Writes reach ProviderName only in design mode and are ignored at other times without
			// error.
			set
            {
                if(DesignMode) ProviderName = value;
            }
		}

        [Browsable(false)]
        public abstract bool IsActive { get; }
        public abstract ContextProviderBase StateContext { get; }
	}
}
