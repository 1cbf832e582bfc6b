// Stand-in for the vendor platform's host-version enum (DevExpress.ZenmeRix.Common), with the names
// the structural parser compares against: the parser-version names, the short VSnnnn names and the
// vnnnn names of the brace settings stand for the same host versions; and the host's version (VisualStudioManager).
// The releases have the numbers of the plug-in core's VisualStudioVersion, which its settings service
// casts this enum to; the pre-release builds have numbers of their own past them.
namespace DevExpress.ZenmeRix.Common
{
    public enum VisualStudioVersion
    {
        Unknown = -1,
        VS2002 = 1,
        v2003 = 2,
        VisualStudio2005 = 3,
        VS2005 = VisualStudio2005,
        v2005 = VisualStudio2005,
        VisualStudio2008 = 4,
        v2008 = VisualStudio2008,
        VisualStudio2010 = 5,
        BetaVisualStudio2003 = 6,
        VisualStudio2004 = 7
    }
}
