/*
 * Stands in a category collection for an extension that has not been loaded yet, answering with
 * the name, category and properties recorded at registration. When the real extension registers,
 * SetRealExtension attaches it and passes on the proxy's parent collection and properties.
 * GetRealExtension first asks the loader engine to demand the extension, then returns whatever has
 * been attached.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Messages;

namespace DevExpress.SolriNex.Core
{
    [ToolboxItem(false)]
    internal class PlugInExtensionProxy : PlugInExtension
    {
        private string _ExtensionCategory;
        private PlugInExtension _RealExtension = null;

        public PlugInExtensionProxy(string extensionName, string extensionCategory, string displayName, string description)
        {
            _Name = extensionName;
            _ExtensionCategory = extensionCategory;
        }

        protected internal override string ExtensionCategory
        {
            // Reports the real extension's category once one is attached, and the category given
            // at registration until then.
            get { return _RealExtension == null ? _ExtensionCategory : _RealExtension.ExtensionCategory; }
        }

        internal override bool IsProxy()
        {
            return true;
        }

        internal override bool RealExtensionValid
        {
            get { return (_RealExtension != null); }
        }

        internal void SetRealExtension(PlugInExtension extension)
        {
            _RealExtension = extension;
            _RealExtension.ParentCollection = this.ParentCollection;
            // The real extension receives the property values that were registered with the proxy.
            _RealExtension.SetProperties(this.Properties);
        }

        /// <summary>
        /// Demands the extension only while nothing is attached, and discards the removable flag.
        /// </summary>
        internal override PlugInExtension RealExtension
        {
            get
            {
                if (_RealExtension == null)
                {
                    bool shouldBeRemoved;
                    GetRealExtension(out shouldBeRemoved);
                }
                return _RealExtension;
            }
        }
        
        internal override PlugInExtension GetRealExtension(out bool shouldBeRemoved)
        {
            shouldBeRemoved = false;
            Common.DemandResult demandResult = SolriNex.LoaderEngine.Demand(Common.DemandType.ExtensionRegistered, FullName);
            // The removable flag is set only when nothing is attached after the demand and the
            // demand result contains the ExtensionTypeFound bit. The error is logged whenever
            // nothing is attached.
            if (_RealExtension == null)
            {
                shouldBeRemoved = ((demandResult & Common.DemandResult.ExtensionTypeFound) == Common.DemandResult.ExtensionTypeFound);
                Log.SendErrorWithStackTrace(String.Format("Demand-loaded plug-in extension '{0}' not set on package load.", FullName));
            }
            return _RealExtension;
        }
    }
}
