namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// A call without arguments that the synchronization service runs on the host's UI thread.
    /// </summary>
    public delegate void SynchronizedInvoker();
}
