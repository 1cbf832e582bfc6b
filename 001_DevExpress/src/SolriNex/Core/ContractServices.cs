/*
 * Exposes the plug-in extensions registered under the Contract category as content providers. It
 * narrows them to ContractProvider instances, then to those that pass the inherited availability
 * check. All three sequences are lazy iterators, so the extension list is read again on each
 * enumeration.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Structure.Tracking;
namespace DevExpress.SolriNex.Core
{
    public class ContractServices : ContentServices
    {
        public const string ExtensionName = "Contract";
        protected internal override string Name { get { return ExtensionName; } }

        public IEnumerable<ContractProvider> AvailableContractProviders
        {
            get
            {
                // Each provider is checked only when enumeration reaches it, not up front.
                foreach (ContractProvider provider in this.ContractProviders)
                    if (CheckProviderAvailability(provider))
                        yield return provider;
            }
        }

        public IEnumerable<ContractProvider> ContractProviders
        {
            get
            {
                foreach (ContentProvider provider in this.Providers)
                {
                    ContractProvider contract = provider as ContractProvider;
                    if (contract != null)
                        yield return contract;
                }
            }
        }

        #region ExtensionServices Members
        public override IEnumerable<ContentProvider> Providers
        {
            get
            {
                foreach (ContentProvider provider in SolriNex.PlugInExtensions[ExtensionName])
                {
                    yield return provider;
                }
            }
        }
        #endregion
	}
}
