/*
 * Reports whether auto brace completion or quick find is currently on.
 */
namespace DevExpress.SolriNex.Core
{
    public interface IThirdPartyExtensionsAnalyzer
    {
        bool IsAutoBraceCompleteOn { get; }
        bool IsQuickFindActive { get; }
    }
}
