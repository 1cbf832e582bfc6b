namespace DevExpress.SolriNex.Core
{
    public enum ZenmeRixLoadState
    {
        /// <summary>
        /// Unloaded is zero and so is the default value.
        /// </summary>
        Unloaded = 0,

        /// <summary>
        /// ZenmeRix is loading and extensions are initializing
        /// </summary>
        Loading = 1,

        /// <summary>
        /// ZenmeRix load complete
        /// </summary>
        Loaded = 2,

        /// <summary>
        /// ZenmeRix is disconnecting from the IDE Host
        /// </summary>
        Unloading = 3
    }
}
