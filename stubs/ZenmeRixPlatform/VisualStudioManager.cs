// Stand-in for the vendor platform's host-version queries (DevExpress.SolriNex.Common.VisualStudioManager):
// the version of the IDE the plug-in core runs in, and comparisons with it in the order of the
// versions. Outside the IDE there is none, so the version is Unknown, below every other.
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.Common
{
    public static class VisualStudioManager
    {
        public static VisualStudioVersion Version
        {
            get { return VisualStudioVersion.Unknown; }
        }

        public static bool VersionIs(VisualStudioVersion version)
        {
            return Version == version;
        }

        public static bool VersionAtLeast(VisualStudioVersion version)
        {
            return Version >= version;
        }

        public static bool VersionAtMost(VisualStudioVersion version)
        {
            return Version <= version;
        }

        public static bool VersionLessThan(VisualStudioVersion version)
        {
            return Version < version;
        }

        public static bool VersionGreaterThan(VisualStudioVersion version)
        {
            return Version > version;
        }
    }
}
