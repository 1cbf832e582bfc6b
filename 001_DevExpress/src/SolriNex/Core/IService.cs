namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// What the ServiceManager drives on each service: started and stopped with the host, and told
    /// when the loader engine is registered.
    /// </summary>
    public interface IService
    {
        string Name { get; }
        void InitializeService(InitializeCause cause);
        void FinalizeService(FinalizeCause cause);
        void LoaderEngineRegistered();
    }
}
