// Stand-in for the vendor platform's Win32 colour values (DevExpress.SolriNex.Win32) under the
// plug-in core's colour and font-and-colour services: a COLORREF (0x00BBGGRR) and the system
// colours by their Win32 index, read from System.Drawing's SystemColors.
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Win32
{
    public struct COLORREF
    {
        private readonly uint _Value;

        public COLORREF(uint value)
        {
            _Value = value;
        }

        /// <summary>The red byte is the low one, blue the third.</summary>
        public Color ToColor()
        {
            return Color.FromArgb((int)(_Value & 0xFF), (int)((_Value >> 8) & 0xFF), (int)((_Value >> 16) & 0xFF));
        }
    }

    public static partial class NativeMethods
    {
        static readonly Color[] SystemColorsByIndex =
        {
            SystemColors.ScrollBar, SystemColors.Desktop, SystemColors.ActiveCaption, SystemColors.InactiveCaption,
            SystemColors.Menu, SystemColors.Window, SystemColors.WindowFrame, SystemColors.MenuText,
            SystemColors.WindowText, SystemColors.ActiveCaptionText, SystemColors.ActiveBorder, SystemColors.InactiveBorder,
            SystemColors.AppWorkspace, SystemColors.Highlight, SystemColors.HighlightText, SystemColors.Control,
            SystemColors.ControlDark, SystemColors.GrayText, SystemColors.ControlText, SystemColors.InactiveCaptionText,
            SystemColors.ControlLightLight, SystemColors.ControlDarkDark, SystemColors.ControlLight, SystemColors.InfoText,
            SystemColors.Info, SystemColors.Control, SystemColors.HotTrack, SystemColors.GradientActiveCaption,
            SystemColors.GradientInactiveCaption, SystemColors.MenuHighlight, SystemColors.MenuBar
        };

        /// <summary>The system colour of the Win32 index as a COLORREF (0 for an unknown index).</summary>
        public static uint GetSysColor(int index)
        {
            if (index < 0 || index >= SystemColorsByIndex.Length)
                return 0;
            return (uint)ColorTranslator.ToWin32(SystemColorsByIndex[index]);
        }
    }
}
