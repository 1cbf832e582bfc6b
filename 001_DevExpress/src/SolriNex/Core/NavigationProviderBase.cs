using System;
using System.ComponentModel;

using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Allows to have your own NavigationProvider.
    /// </summary>
    [ToolboxItem(false)]
    public class NavigationProviderBase : ContentProvider, IComparable
    {
        #region Constructor
        /// <summary>
        /// Creates instance of <see cref="NavigationProviderBase"/>
        /// </summary>
        public NavigationProviderBase()
        {
        }
        #endregion

		protected override bool GetAdditionalAvailability()
		{
			// Availability also depends on the provider being enabled in the providers list
			// options by its ProviderName.
			return ProvidersListOptions.IsNavigationEnabled(ProviderName);
		}
	}
}
