/*
 * Ties a named state to the SolriNex state stack and publishes it as a context provider under the
 * path States\<name>. RegisterStateContext finds or creates that provider, and a provider it
 * creates answers ContextSatisfied by asking SolriNex.States whether this instance is active.
 * Activate and Deactivate change the stack and then raise Activated or Deactivated, while Suspend
 * and Resume only raise their events. The name comes either from CreateInstance, which passes it
 * to the private constructor, or from the inherited StateName when the extension initializes or
 * registers its state.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    public class StateProvider : StateProviderBase
    {
        // Methods
        public StateProvider(IContainer container)
        {
            // Adding to the container hands this component's disposal to that container along with
            // its other members.
            container.Add(this);
            this.InitializeComponent();
        }

        public StateProvider()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Used only by CreateInstance; it registers the context at once and skips
        /// InitializeComponent, so components stays null here.
        /// </summary>
        private StateProvider(string name)
        {
            this.ProviderName = name;
            this.RegisterStateContext(name);
        }

        /// <summary>
        /// Builds a provider for the given state name and runs the BeginInit/EndInit pair on it
        /// before returning it.
        /// </summary>
        public static StateProvider CreateInstance(string name)
        {
            StateProvider provider = new StateProvider(name);
            ((ISupportInitialize)provider).BeginInit();
            ((ISupportInitialize)provider).EndInit();
            return provider;
        }

        protected override void Dispose(bool disposing)
        {
            // The null check matters for instances from the private constructor, which never
            // create components.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new Container();
        }

        /// <summary>
        /// Attached only to context providers this instance created, so such a context is satisfied
        /// exactly while SolriNex.States reports this state active.
        /// </summary>
        private void _StateContext_ContextSatisfied(ContextSatisfiedEventArgs ea)
        {
            ea.Satisfied = this.IsActive;
        }

        protected override void InitializeExtension()
        {
            // In design mode no context is registered, so a provider being edited in a designer
            // adds nothing to SolriNex.Context.
            if (!this.DesignMode)
            {
                this.RegisterStateContext(base.StateName);
            }
        }

        protected void RegisterStateContext(string name)
        {
            // A null or empty name leaves _StateContext unchanged, so StateContext stays null if
            // no name was ever registered.
            if ((name != null) && (name.Length != 0))
            {
                // For example, the name Editing gives the provider path States\Editing.
                string providerName = string.Format(@"{0}\{1}", STR_Path, name);
                this._StateContext = SolriNex.Context.GetContextProvider(providerName) as ContextProvider;
                // A provider already registered under that path is reused as found, and this
                // instance's ContextSatisfied handler is not attached to it.
                if (this._StateContext == null)
                {
                    // The new provider gets its name and handler inside its BeginInit/EndInit
                    // pair, so both are set before its initialization completes.
                    this._StateContext = new ContextProvider();
                    ((ISupportInitialize)this._StateContext).BeginInit();
                    this._StateContext.ProviderName = providerName;
                    this._StateContext.ContextSatisfied += new ContextSatisfiedEventHandler(this._StateContext_ContextSatisfied);
                    ((ISupportInitialize)this._StateContext).EndInit();
                }
            }
        }

        protected override void RegisterState()
        {
            this.RegisterStateContext(base.StateName);
        }

        /// <summary>
        /// Each raise is skipped when no handler is attached and builds a fresh EventArgs
        /// otherwise; Deactivated, Suspended and Resumed follow the same pattern.
        /// </summary>
        protected virtual void OnActivated()
        {
            if (this.Activated != null)
            {
                EventArgs ea = new EventArgs();
                this.Activated(this, ea);
            }
        }

        protected virtual void OnDeactivated()
        {
            if (this.Deactivated != null)
            {
                EventArgs ea = new EventArgs();
                this.Deactivated(this, ea);
            }
        }

        protected virtual void OnSuspended()
        {
            if (this.Suspended != null)
            {
                EventArgs ea = new EventArgs();
                this.Suspended(this, ea);
            }
        }

        protected virtual void OnResumed()
        {
            if (this.Resumed != null)
            {
                EventArgs ea = new EventArgs();
                this.Resumed(this, ea);
            }
        }

        /// <summary>
        /// Handled starts as true, so with no LanguageSupported handler every language is accepted;
        /// a handler can set it to false to reject one.
        /// </summary>
        public override bool IsLanguageSupported(string aLanguageID)
        {
            LanguageSupportedEventArgs ea = base.GetLanguageSupportedArgs(aLanguageID);
            ea.Handled = true;
            if (this.LanguageSupported != null)
            {
                ea.Handled = true;
                this.LanguageSupported(ea);
            }
            return ea.Handled;
        }

        /// <summary>
        /// The state is pushed and Activated raised without checking whether it is already on the
        /// stack.
        /// </summary>
        public override void Activate()
        {
            SolriNex.States.ActivateState(this);
            this.OnActivated();
        }

        public override void Deactivate()
        {
            // A state not on the stack is left alone and no Deactivated event is raised.
            if (SolriNex.States.InStack(this))
            {
                SolriNex.States.DeactivateState(this);
                this.OnDeactivated();
            }
        }

        /// <summary>
        /// Suspend and Resume do not touch SolriNex.States; they only raise their events.
        /// </summary>
        public override void Suspend()
        {
            this.OnSuspended();
        }

        public override void Resume()
        {
            this.OnResumed();
        }

        // Events
        [Category("ZenmeRix"), Description("Handle this optional event if you want to restrict your state provider to one or more programming languages. If you do not handle this event, your state provider will be available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported;

        [Category("SolriNex"), Description("Handle this optional event if you want to make something on the activation of the state.")]
        public event StateEventHandler Activated;

        [Description("Handle this optional event if you want to make something on the deactivation of the state."), Category("SolriNex")]
        public event StateEventHandler Deactivated;

        [Category("SolriNex")]
        public event StateEventHandler Resumed;

        [Category("SolriNex")]
        public event StateEventHandler Suspended;

        // Properties
        protected override string ExtensionCategory
        {
            get
            {
                return "StateServices";
            }
        }

        [Browsable(false)]
        public override bool IsActive
        {
            get
            {
                // Asked of SolriNex.States on every read rather than cached, so it follows the
                // current stack.
                return SolriNex.States.IsActive(this);
            }
        }

        public override ContextProviderBase StateContext
        {
            get
            {
                // Null until RegisterStateContext has run with a non-empty name.
                return this._StateContext;
            }
        }
        // Fields
        private const string STR_Path = "States";
        /// <summary>
        /// Either a provider found under States\&lt;name&gt; or one this instance created and
        /// wired.
        /// </summary>
        private ContextProvider _StateContext;
        private IContainer components;
    }
}
