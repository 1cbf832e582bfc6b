namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Who asked for SolriNex to change its current iStateMask?
    /// </summary>
    public enum SolriNexStateCause
    {
        /// <summary>
        /// Used when the cause of a state change is not known to be either the host or the user.
        /// </summary>
        Unknown,
        /// <summary>
        /// This happened because the host intervened.
        /// </summary>
        Host,
        /// <summary>
        /// This happened because the user asked it to happen.
        /// </summary>
        User,
    }
}
