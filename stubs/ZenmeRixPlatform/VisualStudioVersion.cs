// Stand-in for the vendor platform's host-version enum (DevExpress.ZenmeRix.Common), with the names
// the structural parser compares against: the parser-version names, the short VSnnnn names and the
// vnnnn names of the brace settings stand for the same host versions; and the host's version (VisualStudioManager).
namespace DevExpress.ZenmeRix.Common
{
    public enum VisualStudioVersion
    {
        Unknown = 0,
        BetaVisualStudio2003 = 1,
        v2003 = 2,
        VisualStudio2004 = 3,
        VisualStudio2005 = 4,
        VS2005 = VisualStudio2005,
        v2005 = VisualStudio2005,
        VisualStudio2008 = 5,
        v2008 = VisualStudio2008,
        VisualStudio2010 = 6
    }
}
