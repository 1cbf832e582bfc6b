namespace DevExpress.SolriNex.VSCore
{
    /// <summary>
    /// How a C++ project compiles with respect to the CLR, with the values of the project's
    /// ManagedExtensions setting that ProjectElement reads and writes.
    /// </summary>
    public enum CLRSupportType
    {
        None = 0,
        Native = 1,
        OldSyntax = 4
    }
}
