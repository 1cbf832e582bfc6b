/*
 * Three outcomes: satisfied, not satisfied, or the context does not exist.
 */
namespace DevExpress.SolriNex.Core
{

    public enum ContextResult
    {
        Satisfied,
        NotSatisfied,
        DoesNotExist,
    }

}
