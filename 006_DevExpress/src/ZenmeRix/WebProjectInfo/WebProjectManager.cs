namespace DevExpress.ZenmeRix.WebProjectInfo
{
    /// <summary>
    /// Base of the host-version web project manager that VSCore.Manager loads by name.
    /// </summary>
    public abstract class WebProjectManager
    {
    }
}
