using System;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// SolriNex internal state.
    /// </summary>
    [Flags]
    public enum SolriNexState
    {
        /// <summary>
        /// SolriNex has been told to initialize.
        /// </summary>
        Initializing = 0x00000001,
        /// <summary>
        /// SolriNex has been initialized and is ready to load.
        /// </summary>
        Initialized = 0x00000002,
        /// <summary>
        /// SolriNex has been told to load.
        /// </summary>
        Loading = 0x00000004,
        /// <summary>
        /// SolriNex is loaded and running.
        /// </summary>
        Loaded = 0x00000008,
        /// <summary>
        /// SolriNex has been told to shutdown.
        /// </summary>
        Finalizing = 0x00000010,
        /// <summary>
        /// SolriNex has been shutdown.
        /// </summary>
        Finalized = 0x00000020,
        /// <summary>
        /// SolriNex has been told to unload.
        /// </summary>
        Unloading = 0x00000040,
        /// <summary>
        /// SolriNex has been unloaded.
        /// </summary>
        Unloaded = 0x00000080,
    }
}
