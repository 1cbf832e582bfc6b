/*
 * Supplies the fixed interval that MetaDataCacheManager.CanReleaseData requires since the last
 * access before release.
 */
namespace DevExpress.SolriNex.StructuralParser
{
    #region AccessTimeInfoHelper

    internal sealed class AccessTimeInfoHelper
    {
        private static long _ReleaseInterval = 200000000L;

        public static long ReleaseInterval {
            get { return _ReleaseInterval; }
        }
    }
    #endregion
}
