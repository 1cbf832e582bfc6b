/*
 * Lets callers hide the refactoring smart tag and ask whether it is active.
 */
namespace DevExpress.SolriNex.Core
{
    public interface IRefactoringEngine
    {
        void HideSmartTag();
        bool IsSmartTagActive { get; }
    }
}
