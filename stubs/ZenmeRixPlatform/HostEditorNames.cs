// Stand-in for the code editor host's (Visual Studio's) names that 001 uses and the VS SDK packages (17.14)
// don't hold: the strict source control option, the typing flag of a text replacement and the opening and
// closing states of the undo manager's parent unit (with the SDK's blocked and no-parent-enable states, under
// the core's own interop name). The option hands on to the SDK's type, as the host's call takes it; the values
// the SDK has no name for are this stand-in's own (outside the host no option store, buffer or undo manager
// reads them).
using System;
using Shell = Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.ZenmeRix.HostNames
{
    public static class SccToolsOptionsEnum
    {
        public static readonly Shell.SccToolsOptionsEnum SCC_StrictSCC = (Shell.SccToolsOptionsEnum)0x100;
    }
}

namespace DevExpress.ZenmeRix.TextBuffers
{
    [Flags]
    public enum REPLACE_TEXT_FLAGS
    {
        RTF_INSERT_TYPING = 0x40
    }
}

namespace DevExpress.SolriNex.Interop.OLE
{
    [Flags]
    public enum UASFLAGS
    {
        UAS_BLOCKED = 0x1,
        UAS_NOPARENTENABLE = 0x2,
        UAS_OPENING = 0x4,
        UAS_CLOSING = 0x8
    }
}
