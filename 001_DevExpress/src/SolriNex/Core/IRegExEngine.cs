/*
 * Returns the alias collections for a language, either the system set or the general one.
 */
namespace DevExpress.SolriNex.Core
{
    public interface IRegExEngine
    {
        AliasCollection GetSystemAliases(string language);
        AliasCollection GetAliases(string language);
    }
}
