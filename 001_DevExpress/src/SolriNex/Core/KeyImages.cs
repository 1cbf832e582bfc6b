/*
 * Holds no state; its only member is a public parameterless constructor.
 */
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    public class KeyImages
    {
        public KeyImages() { }
    }
}
