/*
 * Base for plug-in extensions that exposes the _Name field inherited from PlugInExtension as the
 * designer-visible ExtensionName property. Both constructors only defer to the base class.
 */
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class ExtensionBase : PlugInExtension
    {
        protected ExtensionBase()
            :base()
        {
        }

        protected ExtensionBase(IContainer container)
            : base(container)
        {
        }

        [Category("SolriNex"), Description("Name of this Extension.")]
        public string ExtensionName
        {
            get { return _Name; }
            set { _Name = value; }
        }
    }
}
