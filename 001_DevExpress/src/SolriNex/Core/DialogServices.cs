/*
 * Exposes list selection as a named service by forwarding calls to a dialog engine held in a
 * static property. Reading Engine while it is null first calls LoaderEngine.Demand for "Dialogs",
 * then returns whatever the field holds, which can still be null. SelectFromList returns null in
 * that case.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
    public sealed class DialogServices : Service, IDialogEngine
    {
        #region Engine static property
        private static IDialogEngine _Engine = null;
        internal static IDialogEngine Engine
        {
            get
            {
                if (_Engine == null)
                    SolriNex.LoaderEngine.Demand(DevExpress.SolriNex.Common.DemandType.User, "Dialogs");
                return _Engine;
            }
            set
            {
                // Replacing one engine with another throws; assigning null always succeeds and
                // clears the field, so a new engine can be set afterwards.
                if ((_Engine != null) && (value != null))
                    throw new InvalidOperationException("DialogServices.Engine is already set.");
                _Engine = value;
            }
        }
        #endregion
        internal DialogServices()
            : base()
        {
        }
        protected internal override string Name
        {
            get
            {
                return "Dialogs";
            }
        }

        public object SelectFromList(ICollection list, string prompt, string title)
        {
            // allowNotInList defaults to false.
            return this.SelectFromList(list, prompt, title, false);
        }

        public object SelectFromList(ICollection list, string prompt, string title, bool allowNotInList)
        {
            // Engine is read twice; the first read may trigger the demand that loads the engine.
            if (Engine != null)
                return Engine.SelectFromList(list, prompt, title, allowNotInList);
            else
                return null;
        }


    }
}
