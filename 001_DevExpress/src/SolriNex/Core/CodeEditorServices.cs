/*
 * Editor service named "CodeEditor" that holds at most one active selector and one optional text
 * selector helper. ActivateSelector refuses a new selector while another is held.
 * DeactivateSelector releases the held selector only when it is passed that same selector, and
 * throws in any other case. The TextSelectorHelper getter throws until a helper has been
 * registered, so callers test HasTextSelectorHelper first.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class CodeEditorServices : Service
    {
        private SelectorBase _ActiveSelector;
        private ITextSelectorHelper _TextSelectorHelper = null;
        public const string ExtensionName = "CodeEditorUtils";
        public CodeEditorServices()
            : base()
        {
            _ActiveSelector = null;
        }

        private void ValidateTextSelectorHelper()
        {
            if (!HasTextSelectorHelper)
                throw new Exception("CodeEditorServices: TextSelectorHelper must be registered before calling.");
        }

        #region Service overrides
        protected internal override string Name
        {
            get { return "CodeEditor"; }
        }
        #endregion


        #region Public methods
        public void ActivateSelector(SelectorBase selector)
        {
            if (selector == null)
                throw new System.ArgumentNullException("selector");

            // This throws even if the selector being activated is the one already held.
            if (_ActiveSelector != null)
            {
                string st = string.Format("Can't activate two selectors at the same time.");
                throw new Exception(st);
            }
            _ActiveSelector = selector;
        }

        public void DeactivateSelector(SelectorBase selector)
        {
            // Passing null, or any selector while none is held, falls to the else branch and
            // throws.
            if (_ActiveSelector != null && _ActiveSelector == selector)
                _ActiveSelector = null;
            else
            {
                string st = string.Format("Can't deactivate {0} selector while {1} is active.", selector, _ActiveSelector);
                throw new Exception(st);
            }
        }

        public void RegisterTextSelectorHelper(ITextSelectorHelper service)
        {
            if (service == null)
                throw new ArgumentNullException("service");
            // Registering again silently replaces the earlier helper.
            _TextSelectorHelper = service;
        }

        public void UnRegisterTextSelectorHelper()
        {
            _TextSelectorHelper = null;
        }

        public bool HasTextSelectorHelper
        {
            get { return _TextSelectorHelper != null; }
        }
        #endregion

        #region Public properties
        public SelectorBase ActiveSelector
        {
            get { return _ActiveSelector; }
        }

        public bool SelectorIsActive
        {
            // Both conditions are needed: an activated selector whose own IsActive is false still
            // makes this false.
            get { return (ActiveSelector != null && ActiveSelector.IsActive); }
        }

        public ITextSelectorHelper TextSelectorHelper
        {
            get
            {
                ValidateTextSelectorHelper();
                return _TextSelectorHelper;
            }
        }

        #endregion
    }
}
