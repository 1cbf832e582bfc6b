/*
 * Loaded and unloading callbacks, each receiving only its own arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void ZenmeRixLoadedEventHandler(ZenmeRixLoadedEventArgs ea);
    public delegate void ZenmeRixUnloadingEventHandler(ZenmeRixUnloadingEventArgs ea);
}
