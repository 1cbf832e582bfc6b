/*
 * Abstract base for providers. It exposes the inherited _Name as ProviderName and keeps one
 * LanguageSupportedEventArgs instance that is reused for every language query. Subclasses must
 * answer IsLanguageSupported.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public abstract class ProviderBase : PlugInExtension, IMultiLanguageExtension
    {
        #region Private fields
        private LanguageSupportedEventArgs _LanguageSupportedArgs;
        #endregion

        #region Constructors / Destructors
        protected ProviderBase(IContainer container)
            : base(container)
        {
        }
        protected ProviderBase() { }
        #endregion
        #region Protected methods
        /// <summary>
        /// Keeps the display name following the name while it has not been customized. With name
        /// "A" and display "A", setting "B" changes both to "B". A display name of "Custom" stays
        /// unchanged.
        /// </summary>
        protected virtual void SetProviderName(String name)
        {
            if (_DisplayName == _Name)
                _DisplayName = name;
            _Name = name;
        }
        /// <summary>
        /// Returns the same instance every time, reset by SetValues, so the values from a previous
        /// call are overwritten.
        /// </summary>
        protected LanguageSupportedEventArgs GetLanguageSupportedArgs(String languageID)
        {
            if (_LanguageSupportedArgs == null)
                _LanguageSupportedArgs = new LanguageSupportedEventArgs();
            _LanguageSupportedArgs.SetValues(languageID);
            return _LanguageSupportedArgs;
        }
        #endregion
        #region Public Properties
        #region ProviderName
        [Category("SolriNex"), Description("Name of this provider."), Localizable(false)]
        public String ProviderName
        {
            get { return _Name; }
            set { SetProviderName(value); }
        }
        #endregion
        #endregion
        #region IMultiLanguageExtension Members

        public abstract bool IsLanguageSupported(string languageID);
        #endregion
    }
}
