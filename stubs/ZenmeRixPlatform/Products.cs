// Stand-in for the vendor platform's list of its installed product modules (DevExpress.SolriNex.Common),
// which the plug-in core's menu service asks when it sorts the host's menu entries by product. As
// for the licence information (About.cs), nothing of the vendor's is installed or registered here,
// so the list is empty.
namespace DevExpress.SolriNex.Common
{
    public class ProductModule { }

    public static class ProductManager
    {
        public static ProductModule[] ProductModules
        {
            get { return new ProductModule[0]; }
        }
    }
}
