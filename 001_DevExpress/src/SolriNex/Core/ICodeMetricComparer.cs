using System.Collections;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Orders language elements by a code metric's value; a code metric provider hands one out as
    /// its Comparer.
    /// </summary>
    public interface ICodeMetricComparer : IComparer
    {
    }
}
