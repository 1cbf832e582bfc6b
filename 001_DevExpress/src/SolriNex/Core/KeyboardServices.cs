/*
 * Supplies keyboard information: display names for keys built from Win32 calls, and shortcut
 * bindings taken from a shortcut engine that is loaded on demand. The Engine getter asks the
 * loader for the engine the first time it finds none, but the result can still be null, so every
 * forwarding method falls back to an empty collection, an empty array or false. Assigning an
 * engine subscribes to its Updated event so that each action's ShortcutUpdated runs when bindings
 * change, and clearing it unsubscribes. GetName combines GetKeyNameText, a table of fallback names
 * and a Ctrl/Shift/Alt prefix into strings such as "Ctrl+Shift+A".
 */
namespace DevExpress.SolriNex.Core
{
    using System;
    using System.Collections.Specialized;
    using System.Text;
    using System.Diagnostics;
    using System.Windows.Forms;
    using System.ComponentModel;
    using DevExpress.SolriNex.Win32;
    using DevExpress.SolriNex.VisualStudio;
    using DevExpress.SolriNex.Common;
    using EnvDTE80;

    /// <summary>
    /// Use this object to retrieve information about keyboard shortcuts.
    /// </summary>
    public sealed class KeyboardServices : Service
    {
        /// <summary>
        /// The item name handed to the loader when the shortcut engine is demanded.
        /// </summary>
        private const string STR_IDEShortcuts = @"IDE\Shortcuts";
        private bool _SendShortcutToIDE;
        /// <summary>
        /// Static and shared by every instance; assigned through InterfaceRegistration.
        /// </summary>
        private static IShortcutEngine _Engine;

        protected internal override string Name
        {
            get { return "Key"; }
        }

        /// <summary>
        /// Runs when the engine reports updated bindings, so each action can refresh its shortcut.
        /// </summary>
        private static void ehUpdated(object sender, EventArgs e)
        {
            for (int i = 0; i < SolriNex.Actions.Count; i++)
            {
                SolriNex.Actions[i].ShortcutUpdated();
            }
        }

        /// <summary>
        /// Always emits the modifiers in the order Ctrl, Shift, Alt, each followed by "+", e.g.
        /// Ctrl and Alt give "Ctrl+Alt+"; no modifiers give an empty string.
        /// </summary>
        private string ShiftPrefix(bool isCtrlKeyDown, bool isShiftKeyDown, bool isAltKeyDown)
        {
            StringBuilder sb = new StringBuilder();
            if (isCtrlKeyDown)
                sb.Append(CtrlKeyName + "+");
            if (isShiftKeyDown)
                sb.Append(ShiftKeyName + "+");
            if (isAltKeyDown)
                sb.Append(AltKeyName + "+");
            return sb.ToString();
        }
        /// <summary>
        /// Fallback names for browser, media and launch keys, returned only when keyState equals
        /// one of the two exact values tested; any other state or key code yields an empty string.
        /// </summary>
        private string GetAppServicesKeyName(int keyState, int keyCode)
        {
            if ((keyState == unchecked((int)0x01000001)) || (keyState == unchecked((int)0xc1000001)))
            {
                switch (keyCode)
                {
                    case (int)Keys.BrowserBack:
                        return "Browse Back";
                    case (int)Keys.BrowserForward:
                        return "Browse Forward";
                    case (int)Keys.BrowserRefresh:
                        return "Refresh";
                    case (int)Keys.BrowserStop:
                        return "Stop Browse";
                    case (int)Keys.BrowserSearch:
                        return "Search";
                    case (int)Keys.BrowserFavorites:
                        return "Favorites";
                    case (int)Keys.BrowserHome:
                        return "Web/Home";
                    case (int)Keys.VolumeMute:
                        return "Mute";
                    case (int)Keys.VolumeDown:
                        return "Volume Down";
                    case (int)Keys.VolumeUp:
                        return "Volume Up";
                    case (int)Keys.MediaNextTrack:
                        return "Next Track";
                    case (int)Keys.MediaPreviousTrack:
                        return "Previous Track";
                    case (int)Keys.MediaStop:
                        return "Stop Media";
                    case (int)Keys.MediaPlayPause:
                        return "Play/Pause";
                    case (int)Keys.LaunchMail:
                        return "Mail";
                    case (int)Keys.SelectMedia:
                        return "Media";
                    case (int)Keys.LaunchApplication1:
                        return "My Computer";
                    case (int)Keys.LaunchApplication2:
                        return "Calculator";
                }
            }
            return string.Empty;
        }
        /// <summary>
        /// Notify-type demand for the shortcut engine; the result is ignored by the Engine getter,
        /// which simply rereads _Engine afterwards.
        /// </summary>
        private static DemandResult DemandShortcutsEngine()
        {
            return SolriNex.LoaderEngine.Demand(DemandType.Notify, DevExpress.SolriNex.Core.KeyboardServices.STR_IDEShortcuts);
        }
        private static bool IsModifierKey(int keyCode)
        {
            switch (keyCode)
            {
                case (int)Keys.ControlKey:
                case (int)Keys.LControlKey:
                case (int)Keys.RControlKey:
                case (int)Keys.ShiftKey:
                case (int)Keys.LShiftKey:
                case (int)Keys.RShiftKey:
                case (int)Keys.Menu: // alt key
                case (int)Keys.LMenu:
                case (int)Keys.RMenu:
                    return true;
            }
            return false;
        }
        /// <summary>
        /// The getter may trigger loading but can still return null, so callers must check for
        /// null.
        /// </summary>
        internal static IShortcutEngine Engine
        {
            get
            {
                if (_Engine == null)
                    DemandShortcutsEngine();
                return _Engine;
            }
            set
            {
                // Null may always be assigned; a second non-null engine is refused so the event
                // subscription can never be doubled.
                if (_Engine != null && value != null)
                    throw new InvalidOperationException("KeyServices.Engine is already set.");
                else
                {
                    // Unsubscribes from the old engine before dropping it, so it no longer reaches
                    // ehUpdated.
                    if (value == null && _Engine != null)
                        _Engine.Updated -= new EventHandler(ehUpdated);
                    _Engine = value;
                    if (_Engine != null)
                        _Engine.Updated += new EventHandler(ehUpdated);
                }
            }
        }

        /// <summary>
        /// The scan code for keyCode replaces bits 16–23 of keyState, which GetKeyNameText reads as
        /// the scan code; a scan code of 0 keeps keyState unchanged.
        /// </summary>
        public string GetName(int keyState, int keyCode, bool isCtrlKeyDown, bool isShiftKeyDown, bool isAltKeyDown)
        {
            int originalKeyState = keyState;
            uint scanCode = NativeMethods.MapVirtualKey((uint)keyCode, NativeMethods.MAPVK_VK_TO_VSC);
            if (scanCode != 0)
                keyState = (int)((keyState & ~0x00ff0000) | (scanCode << 16) & 0x00FF0000);

            StringBuilder sb = new StringBuilder(65);
            // The return value is the number of characters written, so ToString(0, result) trims
            // the buffer; a result of 0 gives an empty name.
            int result = NativeMethods.GetKeyNameText(keyState, sb, 65);
            string sKeyName = sb.ToString(0, result);
            if (SolriNex.StrUtil.IsNullOrEmpty(sKeyName))
                sKeyName = GetAppServicesKeyName(originalKeyState, keyCode);
            sb.Length = 0;
            sb.Append(ShiftPrefix(isCtrlKeyDown, isShiftKeyDown, isAltKeyDown));
            // For a modifier key with a prefix, the trailing "+" is removed and the key name
            // dropped, e.g. Ctrl pressed on ControlKey gives "Ctrl"; a modifier with no prefix
            // still gets its name.
            if (IsModifierKey(keyCode) && sb.Length > 0)
                sb.Remove(sb.Length - 1, 1);
            else
                sb.Append(sKeyName);
            return sb.ToString();
        }

        /// <summary>
        /// Leaves out the prefix, so only the key name itself is returned.
        /// </summary>
        public string GetName(int keyState, int keyCode)
        {
            return GetName(keyState, keyCode, false, false, false);
        }

        public uint MapVirtual(int scanCode)
        {
            return NativeMethods.MapVirtualKey((uint)scanCode, NativeMethods.MAPVK_VSC_TO_VK);
        }

        /// <summary>
        /// The EX mapping tells left and right keys apart, unlike MapVirtual.
        /// </summary>
        public uint MapVirtualLeftRight(int scanCode)
        {
            return NativeMethods.MapVirtualKey((uint)scanCode, NativeMethods.MAPVK_VSC_TO_VK_EX);
        }

        /// <summary>
        /// Passes the Win32 result through unchanged.
        /// </summary>
        public short GetAsyncKeyState(int vKey)
        {
            return NativeMethods.GetAsyncKeyState((uint)vKey);
        }

        /// <summary>
        /// Translates a key into the characters it types, using the current global keyboard state;
        /// a zero layout handle or a failed GetKeyboardState returns an empty string.
        /// </summary>
        public string CodeToString(uint virtKey, uint scanCode)
        {
            uint dummy;
            uint ThreadID = NativeMethods.GetWindowThreadProcessId(Process.GetCurrentProcess().MainWindowHandle, out dummy);
            IntPtr KeyboardLayout = NativeMethods.GetKeyboardLayout((int)ThreadID);
            if (KeyboardLayout == IntPtr.Zero)
                return string.Empty;
            byte[] keyState = new byte[256];
            if (!NativeMethods.GetKeyboardState(keyState))
                return string.Empty;

            StringBuilder sb = new StringBuilder(10);
            // The buffer holds at most 10 characters; whatever ToUnicode writes into it is
            // returned.
            NativeMethods.ToUnicode(virtKey, scanCode, keyState, sb, sb.Capacity, 0);
            return sb.ToString();
        }
        public string CtrlKeyName
        {
            get { return "Ctrl"; }
        }
        public string ShiftKeyName
        {
            get { return "Shift"; }
        }
        public string AltKeyName
        {
            get { return "Alt"; }
        }
        /// <summary>
        /// A plain flag; setting it has no effect inside this class.
        /// </summary>
        public bool SendShortcutToIDE
        {
            get { return _SendShortcutToIDE; }
            set { _SendShortcutToIDE = value; }
        }
        /// <summary>
        /// Infers a pending chord from the IDE status bar text: true only when it starts with "("
        /// and ends with "...". A null text or any exception while reading it counts as empty,
        /// which gives false.
        /// </summary>
        public bool WaitingForSecondKeyOfChord
        {
            get
            {
                string sStatus = string.Empty;
                try
                {
                    sStatus = SolriNex.ApplicationObject.StatusBar.Text;
                    if (sStatus == null)
                        sStatus = string.Empty;
                }
                catch
                {
                    sStatus = string.Empty;
                }
                return sStatus.StartsWith("(") && sStatus.EndsWith("...");
            }
        }
        /// <summary>
        /// Without an engine this returns an empty collection rather than null, as the other
        /// lookups below do.
        /// </summary>
        public NameValueCollection GetAllBindings(string command)
        {
            IShortcutEngine engine = Engine;
            if (engine != null)
                return engine.GetAllBindings(command);
            return new NameValueCollection();
        }
        public NameValueCollection GetAllContextMatchBindings(string command)
        {
            IShortcutEngine engine = Engine;
            if (engine != null)
                return engine.GetAllContextMatchBindings(command);
            return new NameValueCollection();
        }
        public ICommandKeyBinding[] GetAllBindings()
        {
            IShortcutEngine engine = Engine;
            if (engine != null)
                return engine.GetAllBindings();
            return new ICommandKeyBinding[] { };
        }
        public string[] ActionToKeyNames(string actionName)
        {
            IShortcutEngine engine = Engine;
            if (engine != null)
                return engine.ActionToKeyNames(actionName);
            return new string[] { };
        }
        /// <summary>
        /// The shorter overloads fill in null parameters and a case-sensitive match, then defer to
        /// the full overload.
        /// </summary>
        public bool HasEnabledShortcut(string command)
        {
            return HasEnabledShortcut(command, null, false);
        }
        public bool HasEnabledShortcut(string command, string parameters)
        {
            return HasEnabledShortcut(command, parameters, false);
        }
        public bool HasEnabledShortcut(string command, bool ignoreCase)
        {
            return HasEnabledShortcut(command, null, ignoreCase);
        }
        public bool HasEnabledShortcut(string command, string parameters, bool ignoreCase)
        {
            IShortcutEngine engine = Engine;
            // With no engine, no shortcut counts as enabled.
            return (engine != null ? engine.HasEnabledShortcut(command, parameters, ignoreCase) : false);
        }

        #region Obsolete
        /// <summary>
        /// Still served by the engine; without one it returns an empty collection.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Key.ActionToKeyNames")]
        public StringCollection CommandToKeyNames(string commandName)
        {
            IShortcutEngine engine = Engine;
            if (engine != null)
                return engine.CommandToKeyNames(commandName);
            return new StringCollection();
        }
        #endregion
    }
}
