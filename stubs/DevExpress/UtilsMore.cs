// Stand-in for DevExpress.Utils, the parts the program's windows use beyond Utils.cs: tri-state options, caption places,
// format kinds, key shortcuts and the appearance objects that designers keep for editor buttons.
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum Locations { Default, Left, Top, Right, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum FormatType { None, Numeric, DateTime, Custom }

    public class KeyShortcut
    {
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
    }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
    }

    public class SerializableAppearanceObject : AppearanceObject { }
}

namespace DevExpress.Utils
{
    /// <summary>Thrown from an event handler to end the control's own handling of the event.</summary>
    public class HideException : System.Exception { }
}
