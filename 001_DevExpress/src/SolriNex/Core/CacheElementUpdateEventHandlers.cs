/*
 * Paired before and after callbacks that share one event-argument type.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AfterCacheElementUpdateEventHandler(CacheElementUpdateEventArgs ea);
    public delegate void BeforeCacheElementUpdateEventHandler(CacheElementUpdateEventArgs ea);
}
