// Stand-in for the vendor platform's host-version enum (DevExpress.ZenmeRix.Common), with the names
// the structural parser compares against: the parser-version names, the short VSnnnn names and the
// vnnnn names of the brace settings stand for the same host versions; and the host's version (VisualStudioManager).
// The released hosts are numbered as the plug-in core's own host-version enum (SolriNex.Core.VisualStudioVersion)
// numbers them, since the core casts one into the other: Unknown -1, 2003 2, 2005 3, 2008 4, 2010 5. The
// parser's two pre-release versions, which no host reports, take the places left (1 and 0).
namespace DevExpress.ZenmeRix.Common
{
    public enum VisualStudioVersion
    {
        Unknown = -1,
        BetaVisualStudio2003 = 1,
        v2003 = 2,
        VisualStudio2004 = 0,
        VisualStudio2005 = 3,
        VS2005 = VisualStudio2005,
        v2005 = VisualStudio2005,
        VisualStudio2008 = 4,
        v2008 = VisualStudio2008,
        VisualStudio2010 = 5
    }
}
