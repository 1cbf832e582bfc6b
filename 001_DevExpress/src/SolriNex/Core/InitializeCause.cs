namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Why the services and monitors start: with the host, or loaded by the user.
    /// </summary>
    public enum InitializeCause
    {
        HostStartup,
        UserLoad,
        Connection,
        Load
    }

    /// <summary>
    /// Why the services and monitors stop: with the host, or unloaded by the user.
    /// </summary>
    public enum FinalizeCause
    {
        HostShutdown,
        UserUnload,
        Unload
    }
}
