/*
 * Stands in for an action whose real implementation is loaded on demand. Nearly every member
 * forwards to the concrete action, and the first such access asks the loader engine to load it.
 * The loaded code is expected to pass the real action to RegisterAction, which moves across the
 * toolbar item, any menu button created in the meantime and the VS command flag. If no action has
 * been registered after the demand, the access throws DemandLoadException.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Menus;
using DevExpress.SolriNex.Common;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    [ToolboxItem(false)]
    public class ActionProxy : Action
    {
        public ActionProxy()
            : base()
        {
        }

        protected internal override IMenuButton MenuButton { get { return InternalAction.MenuButton; } }

        internal override void ShortcutUpdated() { InternalAction.ShortcutUpdated(); }

        /// <summary>
        /// The base class creates the menu button. If the concrete action is already known, it gets
        /// the button and the command flag at once; otherwise RegisterAction passes them on later.
        /// Checking the field instead of the property keeps this call from starting a demand load.
        /// </summary>
        protected internal override IMenuButton CreateMenuButton(EnvDTE.Command command, IMenuContainer container, int position)
        {
            IMenuButton button;
            button = base.CreateMenuButton(command, container, position);
            if (_InternalAction != null)
            {
                _InternalAction.MenuButtonObject = button;
                _InternalAction.IsVsCommand = IsVsCommand;
            }
            return button;
        }

        /// <summary>
        /// Each member from here on reads InternalAction, so calling any of them loads the concrete
        /// action first and can throw DemandLoadException.
        /// </summary>
        public override void DoQueryStatus(vsCommandStatusTextWanted neededText, ref vsCommandStatus status, ref object commandText) { InternalAction.DoQueryStatus(neededText, ref status, ref commandText); }
        public override void DoShowHelp(ref object aVarIn, ref object aVarOut, ref bool aHandled) { InternalAction.DoShowHelp(ref aVarIn, ref aVarOut, ref aHandled); }
        public override void DoExecute(vsCommandExecOption executeOption, ref object varIn, ref object varOut, ref bool handled) { InternalAction.DoExecute(executeOption, ref varIn, ref varOut, ref handled); }
        public override void DoExecute(ref object aVarIn, ref object aVarOut, ref bool aHandled) { InternalAction.DoExecute(ref aVarIn, ref aVarOut, ref aHandled); }
        public override void DoExecute(ref object aVarIn, ref object aVarOut) { InternalAction.DoExecute(ref aVarIn, ref aVarOut); }
        public override void DoExecute(ref object aVarIn) { InternalAction.DoExecute(ref aVarIn); }
        public override void DoExecute(string aParameters) { InternalAction.DoExecute(aParameters); }
        public override void DoExecute(ref bool aHandled) { InternalAction.DoExecute(ref aHandled); }
        public override void DoExecute() { InternalAction.DoExecute(); }
        public override void OnExecute(vsCommandExecOption executeOption, ref object varIn, ref object varOut, ref bool handled) { InternalAction.OnExecute(executeOption, ref varIn, ref varOut, ref handled); }
        public override bool OnCheckAvailability(CheckActionAvailabilityEventArgs args) { return InternalAction.OnCheckAvailability(args); }
        public override void OnShowHelp(ShowHelpEventArgs ea) { InternalAction.OnShowHelp(ea); }
        public override void OnBeforeQueryStatus(QueryStatusEventArgs ea) { InternalAction.OnBeforeQueryStatus(ea); }
        public override void OnQueryStatus(vsCommandStatusTextWanted neededText, ref vsCommandStatus status, ref object commandText) { InternalAction.OnQueryStatus(neededText, ref status, ref commandText); }


        public override ParameterCollection Parameters
        {
            get
            {
                return InternalAction.Parameters;
            }
        }

        public override bool Ninched
        {
            get
            {
                return InternalAction.Ninched;
            }
            set
            {
                InternalAction.Ninched = value;
            }
        }

        public override bool Latched
        {
            get
            {
                return InternalAction.Latched;
            }
            set
            {
                InternalAction.Latched = value;
            }
        }

        public override bool Enabled
        {
            get
            {
                return InternalAction.Enabled;
            }
            set
            {
                InternalAction.Enabled = value;
            }
        }

        public override bool Invisible
        {
            get
            {
                return InternalAction.Invisible;
            }
            set
            {
                InternalAction.Invisible = value;
            }
        }

        public override bool Supported
        {
            get
            {
                return InternalAction.Supported;
            }
            set
            {
                InternalAction.Supported = value;
            }
        }

        public override bool UseFeatureUI
        {
            get
            {
                return InternalAction.UseFeatureUI;
            }
            set
            {
                InternalAction.UseFeatureUI = value;
            }
        }

        /// <summary>
        /// Unlike the other properties, the toolbar item is read and written through the field, so
        /// it works without a demand load. A value set before loading is kept on the base, and
        /// RegisterAction copies it over.
        /// </summary>
        public override ToolbarAction ToolbarItem
        {
            get
            {
                if (_InternalAction != null)
                    return InternalAction.ToolbarItem;
                else
                    return base.ToolbarItem;
            }
            set
            {
                if (_InternalAction != null)
                    InternalAction.ToolbarItem = value;
                else
                    base.ToolbarItem = value;
            }
        }

        #region Group Name property
        [Category("Default"), DefaultValue(""), Description("The name of the action group.")]
        public override string GroupName
        {
            get
            {
                    return InternalAction.GroupName;
            }
            set
            {
                    InternalAction.GroupName=value;
            }
        }
        #endregion

        /// <summary>
        /// Asks the loader engine to load whatever provides this action name. When initialization
        /// fails and nothing has been registered, the proxy is unregistered from the command system
        /// before the exception is thrown. Any other result that leaves no registered action also
        /// throws.
        /// </summary>
        private void DemandConcreteAction()
        {
            switch (SolriNex.LoaderEngine.Demand(DemandType.Action, ActionName))
                {
                case DemandResult.InitializationFailed:
                    if (_InternalAction == null)
                        SolriNex.Command.Unregister(this);
                    break;
            }

                if (_InternalAction == null)
                    throw new DemandLoadException(string.Format("Demand-loaded Action '{0}' not set on package load.", ActionName));
            }

        /// <summary>
        /// The concrete action, which stays null until RegisterAction supplies one.
        /// </summary>
        private Action _InternalAction;

        private Action InternalAction
        {
            // The demand runs only while the field is null. It either fills the field through
            // RegisterAction or throws, so this getter returns a non-null action or does not
            // return at all.
            get { if (_InternalAction == null)
                    DemandConcreteAction(); return _InternalAction; }
        }

        /// <summary>
        /// Passing null leaves the proxy unloaded, so the next access demands the action again.
        /// </summary>
        public void RegisterAction(Action action)
        {
            _InternalAction = action;
            if (_InternalAction == null)
                return;
            // Carries over the toolbar item that was kept on the base while the proxy stood alone.
            _InternalAction.ToolbarItem = base.ToolbarItem;
            // The button created before loading moves to the concrete action only if that action
            // has none. The proxy then drops its own reference, so the button has a single owner.
            if (_InternalAction.MenuButton == null)
            {
                _InternalAction.MenuButtonObject = MenuButtonObject;
                MenuButtonObject = null;
            }
            _InternalAction.IsVsCommand = IsVsCommand;
        }
    }
}
