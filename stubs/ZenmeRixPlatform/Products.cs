// Stand-in for the vendor platform's list of its installed product modules (DevExpress.SolriNex.Common),
// which the plug-in core's menu service asks when it sorts the host's menu entries by product. As
// for the licence information (About.cs), nothing of the vendor's is installed or registered here,
// so the list is empty and the vendor's menu stays hidden; the module's version is this assembly's. The
// licence check before an action or extension loads always refuses.
namespace DevExpress.SolriNex.Common
{
    public class ProductModule { }

    public static class ProductManager
    {
        public static ProductModule[] ProductModules
        {
            get { return new ProductModule[0]; }
        }

        /// <summary>
        /// The vendor's menu shows only for an installed product module that shows it; with none installed it is
        /// hidden.
        /// </summary>
        public static bool HidesMenu
        {
            get { return ProductModules.Length == 0; }
        }

        /// <summary>
        /// The licence check an action or extension passes before it is registered: with no licensed product
        /// installed here, it always refuses.
        /// </summary>
        public static bool CanLoadExtension(System.Reflection.Assembly callingAssembly, object extension, string name)
        {
            return false;
        }
    }

    /// <summary>
    /// The version of the platform's module (this stand-in's assembly version).
    /// </summary>
    public static class ZenmeRixProductModule
    {
        static System.Version Version
        {
            get { return typeof(ZenmeRixProductModule).Assembly.GetName().Version; }
        }
        public static int Major { get { return Version.Major; } }
        public static int Minor { get { return Version.Minor; } }
        public static int Build { get { return Version.Build; } }
        public static int Revision { get { return Version.Revision; } }
    }
}
