/*
 * Three change kinds: addition, removal, or modification.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ChangeType
    {
        Addition,
        Removal,
        Modification,
    }
}
