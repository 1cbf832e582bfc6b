// Stand-in for the code editor host's (Visual Studio's) names that 001 uses and the VS SDK packages (17.14)
// don't hold: the view properties virtual space and word wrap, the nearest-line flag of a deeper layer's line
// lookup (the SDK's closest), the strict source control option, the typing flag of a text replacement and the
// opening and closing states of the undo manager's parent unit (with the SDK's blocked and no-parent-enable
// states, under the core's own interop name). The first three hand on to the SDK's types, as the host's calls
// take them; the values the SDK has no name for are this stand-in's own (outside the host no view, option
// store, buffer or undo manager reads them).
using System;
using Host = Microsoft.VisualStudio.TextManager.Interop;
using Shell = Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.ZenmeRix.HostNames
{
    public struct VSEDITPROPID
    {
        private readonly int _Value;

        private VSEDITPROPID(int value)
        {
            _Value = value;
        }

        public static readonly VSEDITPROPID VSEDITPROPID_ViewGeneral_VirtualSpace = new VSEDITPROPID(-73740);
        public static readonly VSEDITPROPID VSEDITPROPID_ViewGeneral_WordWrap = new VSEDITPROPID(-73741);

        public static implicit operator Host.VSEDITPROPID(VSEDITPROPID id)
        {
            return (Host.VSEDITPROPID)id._Value;
        }
    }

    public struct DeeperLayerLineIndexToLocalFlags
    {
        private readonly Host.DeeperLayerLineIndexToLocalFlags _Value;

        private DeeperLayerLineIndexToLocalFlags(Host.DeeperLayerLineIndexToLocalFlags value)
        {
            _Value = value;
        }

        public static readonly DeeperLayerLineIndexToLocalFlags DLLILTLF_NEAREST = new DeeperLayerLineIndexToLocalFlags(Host.DeeperLayerLineIndexToLocalFlags.DLI_CLOSEST);

        public static implicit operator Host.DeeperLayerLineIndexToLocalFlags(DeeperLayerLineIndexToLocalFlags flags)
        {
            return flags._Value;
        }
    }
}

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
