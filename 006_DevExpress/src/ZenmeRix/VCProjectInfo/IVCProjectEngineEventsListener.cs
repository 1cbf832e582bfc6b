namespace DevExpress.ZenmeRix.VCProjectInfo
{
    /// <summary>
    /// Receives the C++ project engine's events once VCProjectManager.HookEvents is given it.
    /// </summary>
    public interface IVCProjectEngineEventsListener
    {
    }
}
