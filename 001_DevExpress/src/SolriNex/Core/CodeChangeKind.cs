/*
 * Three code change kinds: add, delete, or modify.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CodeChangeKind
    {
        Add,
        Delete, 
        Modify
    }
}
