namespace DevExpress.SolriNex.Menus
{
    // The kinds and states of command bars and their controls. Unknown is what the inert Default*
    // objects report.

    public enum ControlType
    {
        Unknown,
        None,
        Button,
        Edit,
        Dropdown,
        ComboBox,
        Popup,
        GraphicPopup,
        ButtonPopup,
        SplitButtonPopup,
        SplitButtonMRUPopup
    }

    /// <summary>
    /// The host's common bars that MenuBarFinder.GetCommonBar looks up; None names no bar.
    /// </summary>
    public enum VsCommonBar
    {
        None,
        MainMenu,
        FileMenu,
        EditMenu,
        DebugMenu,
        ToolsMenu,
        WindowMenu,
        HelpMenu,
        EditorContext,
        ProjectContext,
        SolutionContext,
        DevExpress,
        Tools
    }

    public enum BarPosition
    {
        Unknown,
        InCoreToolbarRow
    }

    public enum BarProtection
    {
        Unknown
    }

    public enum BarType
    {
        Unknown
    }

    public enum ButtonHyperlinkType
    {
        Unknown
    }

    public enum ButtonState
    {
        Unknown
    }

    public enum ButtonStyle
    {
        Unknown,
        Image,
        TextOnly,
        TextAndGlyph,
        smsImageAndCaption
    }

    public enum ComboStyle
    {
        Unknown
    }

    public enum ControlOLEUsage
    {
        Unknown
    }

    public enum OLEMenuGroup
    {
        Unknown
    }
}
