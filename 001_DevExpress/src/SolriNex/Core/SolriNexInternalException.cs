using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// A fault inside the plug-in core itself (a host part it relies on is not there), not one a plug-in caused.
    /// </summary>
    public class SolriNexInternalException : ZenmeRixException {
        public SolriNexInternalException(string message) : base(message) {
        }
    }
}
