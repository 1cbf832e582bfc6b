// Stand-in for the vendor platform's keyboard calls (DevExpress.SolriNex.Win32) that the plug-in
// core's key services and key event args make. There is no user32 here: the keyboard is a US
// layout held in a table of PC scan codes and virtual keys, key names and the characters a key
// gives with and without Shift; which keys are held is read from Windows Forms (the modifier keys,
// the mouse buttons and the lock keys).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    /// <summary>
    /// The shift-state byte of a character's key: Shift 1, Ctrl 2, Alt 4.
    /// </summary>
    [Flags]
    public enum VkKeyShiftState : byte
    {
        None = 0,
        Shift = 1,
        Ctrl = 2,
        Alt = 4
    }

    public static partial class NativeMethods
    {
        public const uint MAPVK_VK_TO_VSC = 0;
        public const uint MAPVK_VSC_TO_VK = 1;
        public const uint MAPVK_VK_TO_CHAR = 2;
        public const uint MAPVK_VSC_TO_VK_EX = 3;

        /// <summary>The one layout the stand-in knows: US English.</summary>
        static readonly IntPtr UsLayout = new IntPtr(0x04090409);

        class KeyInfo
        {
            public int Vk, Scan; public string Name; public char Plain, Shifted;
            public KeyInfo(int vk, int scan, string name, char plain, char shifted) { Vk = vk; Scan = scan; Name = name; Plain = plain; Shifted = shifted; }
        }

        static readonly List<KeyInfo> KeyTable = BuildKeyTable();

        static List<KeyInfo> BuildKeyTable()
        {
            List<KeyInfo> t = new List<KeyInfo>();
            t.Add(new KeyInfo(0x1B, 0x01, "Esc", '\x1b', '\x1b'));
            string digits = "1234567890", shiftedDigits = "!@#$%^&*()";
            for (int i = 0; i < 10; i++)
                t.Add(new KeyInfo(digits[i], 0x02 + i, digits[i].ToString(), digits[i], shiftedDigits[i]));
            t.Add(new KeyInfo(0xBD, 0x0C, "-", '-', '_'));
            t.Add(new KeyInfo(0xBB, 0x0D, "=", '=', '+'));
            t.Add(new KeyInfo(0x08, 0x0E, "Backspace", '\b', '\b'));
            t.Add(new KeyInfo(0x09, 0x0F, "Tab", '\t', '\t'));
            AddLetters(t, "QWERTYUIOP", 0x10);
            t.Add(new KeyInfo(0xDB, 0x1A, "[", '[', '{'));
            t.Add(new KeyInfo(0xDD, 0x1B, "]", ']', '}'));
            t.Add(new KeyInfo(0x0D, 0x1C, "Enter", '\r', '\r'));
            t.Add(new KeyInfo(0x11, 0x1D, "Ctrl", '\0', '\0'));
            AddLetters(t, "ASDFGHJKL", 0x1E);
            t.Add(new KeyInfo(0xBA, 0x27, ";", ';', ':'));
            t.Add(new KeyInfo(0xDE, 0x28, "'", '\'', '"'));
            t.Add(new KeyInfo(0xC0, 0x29, "`", '`', '~'));
            t.Add(new KeyInfo(0x10, 0x2A, "Shift", '\0', '\0'));
            t.Add(new KeyInfo(0xDC, 0x2B, "\\", '\\', '|'));
            AddLetters(t, "ZXCVBNM", 0x2C);
            t.Add(new KeyInfo(0xBC, 0x33, ",", ',', '<'));
            t.Add(new KeyInfo(0xBE, 0x34, ".", '.', '>'));
            t.Add(new KeyInfo(0xBF, 0x35, "/", '/', '?'));
            t.Add(new KeyInfo(0xA1, 0x36, "Right Shift", '\0', '\0'));
            t.Add(new KeyInfo(0x6A, 0x37, "Num *", '*', '*'));
            t.Add(new KeyInfo(0x12, 0x38, "Alt", '\0', '\0'));
            t.Add(new KeyInfo(0x20, 0x39, "Space", ' ', ' '));
            t.Add(new KeyInfo(0x14, 0x3A, "Caps Lock", '\0', '\0'));
            for (int i = 0; i < 10; i++)
                t.Add(new KeyInfo(0x70 + i, 0x3B + i, "F" + (i + 1), '\0', '\0'));
            t.Add(new KeyInfo(0x90, 0x45, "Pause", '\0', '\0'));
            t.Add(new KeyInfo(0x91, 0x46, "Scroll Lock", '\0', '\0'));
            // The navigation keys share their scan codes with the number pad (the extended bit tells
            // them apart); scan code to key gives the navigation key, as the number pad does
            // with Num Lock off.
            int[] navVk = { 0x24, 0x26, 0x21, 0x25, 0x27, 0x23, 0x28, 0x22, 0x2D, 0x2E };
            int[] navScan = { 0x47, 0x48, 0x49, 0x4B, 0x4D, 0x4F, 0x50, 0x51, 0x52, 0x53 };
            string[] navName = { "Home", "Up", "Page Up", "Left", "Right", "End", "Down", "Page Down", "Insert", "Delete" };
            for (int i = 0; i < navVk.Length; i++)
                t.Add(new KeyInfo(navVk[i], navScan[i], navName[i], '\0', '\0'));
            int[] padScan = { 0x52, 0x4F, 0x50, 0x51, 0x4B, 0x4C, 0x4D, 0x47, 0x48, 0x49 };
            for (int i = 0; i < 10; i++)
                t.Add(new KeyInfo(0x60 + i, padScan[i], "Num " + i, (char)('0' + i), (char)('0' + i)));
            t.Add(new KeyInfo(0x6D, 0x4A, "Num -", '-', '-'));
            t.Add(new KeyInfo(0x6B, 0x4E, "Num +", '+', '+'));
            t.Add(new KeyInfo(0x6E, 0x53, "Num Del", '.', '.'));
            t.Add(new KeyInfo(0x7A, 0x57, "F11", '\0', '\0'));
            t.Add(new KeyInfo(0x7B, 0x58, "F12", '\0', '\0'));
            return t;
        }
        static void AddLetters(List<KeyInfo> t, string letters, int firstScan)
        {
            for (int i = 0; i < letters.Length; i++)
                t.Add(new KeyInfo(letters[i], firstScan + i, letters[i].ToString(), char.ToLowerInvariant(letters[i]), letters[i]));
        }
        static KeyInfo ByVk(int vk)
        {
            // The left and right modifier keys map onto the shared ones.
            switch (vk)
            {
                case 0xA0: vk = 0x10; break;
                case 0xA2: case 0xA3: vk = 0x11; break;
                case 0xA4: case 0xA5: vk = 0x12; break;
            }
            return KeyTable.Find(k => k.Vk == vk);
        }
        static KeyInfo ByScan(int scan)
        {
            return KeyTable.Find(k => k.Scan == scan);
        }

        public static uint MapVirtualKey(uint code, uint mapType)
        {
            KeyInfo key;
            switch (mapType)
            {
                case MAPVK_VK_TO_VSC:
                    if (code == 0xA1)
                        return 0x36;
                    key = ByVk((int)code);
                    return key == null ? 0u : (uint)key.Scan;
                case MAPVK_VK_TO_CHAR:
                    key = ByVk((int)code);
                    return key == null ? 0u : (uint)char.ToUpperInvariant(key.Plain);
                case MAPVK_VSC_TO_VK:
                case MAPVK_VSC_TO_VK_EX:
                    key = ByScan((int)code);
                    if (key == null)
                        return 0;
                    if (mapType == MAPVK_VSC_TO_VK)
                        return key.Vk == 0xA1 ? 0x10u : (uint)key.Vk;
                    switch (key.Vk)
                    {
                        case 0x10: return 0xA0;
                        case 0x11: return 0xA2;
                        case 0x12: return 0xA4;
                    }
                    return (uint)key.Vk;
            }
            return 0;
        }

        /// <summary>
        /// The name of the key whose scan code is in bits 16 to 23 of the key state (bit 24, the
        /// extended bit, picks the navigation keys over the number pad's).
        /// </summary>
        public static int GetKeyNameText(int keyState, StringBuilder name, int size)
        {
            int scan = (keyState >> 16) & 0xFF;
            bool extended = (keyState & 0x01000000) != 0;
            KeyInfo key = null;
            foreach (KeyInfo k in KeyTable)
                if (k.Scan == scan && (key == null || !extended && k.Vk >= 0x60 && k.Vk <= 0x6E))
                    key = k;
            if (extended && scan == 0x1D)
                key = new KeyInfo(0xA3, scan, "Right Ctrl", '\0', '\0');
            else if (extended && scan == 0x38)
                key = new KeyInfo(0xA5, scan, "Right Alt", '\0', '\0');
            if (key == null)
                return 0;
            string text = key.Name.Length < size ? key.Name : key.Name.Substring(0, size - 1);
            name.Length = 0;
            name.Append(text);
            return text.Length;
        }

        static bool IsHeld(int vk)
        {
            Keys modifiers = Control.ModifierKeys;
            switch (vk)
            {
                case 0x01: return (Control.MouseButtons & MouseButtons.Left) != 0;
                case 0x02: return (Control.MouseButtons & MouseButtons.Right) != 0;
                case 0x04: return (Control.MouseButtons & MouseButtons.Middle) != 0;
                case 0x10: case 0xA0: case 0xA1: return (modifiers & Keys.Shift) != 0;
                case 0x11: case 0xA2: case 0xA3: return (modifiers & Keys.Control) != 0;
                case 0x12: case 0xA4: case 0xA5: return (modifiers & Keys.Alt) != 0;
            }
            return false;
        }
        static bool IsToggled(Keys key)
        {
            try
            {
                return Control.IsKeyLocked(key);
            }
            catch (NotSupportedException)
            {
                return false;
            }
            catch (NotImplementedException)
            {
                return false;
            }
        }

        /// <summary>The high bit is set while the key is held.</summary>
        public static short GetAsyncKeyState(uint vKey)
        {
            return IsHeld((int)vKey) ? unchecked((short)0x8000) : (short)0;
        }

        /// <summary>Each key's byte: high bit held, low bit toggled (the lock keys).</summary>
        public static bool GetKeyboardState(byte[] keyState)
        {
            if (keyState == null || keyState.Length < 256)
                return false;
            Array.Clear(keyState, 0, 256);
            int[] tracked = { 0x01, 0x02, 0x04, 0x10, 0x11, 0x12, 0xA0, 0xA1, 0xA2, 0xA3, 0xA4, 0xA5 };
            foreach (int vk in tracked)
                if (IsHeld(vk))
                    keyState[vk] |= 0x80;
            if (IsToggled(Keys.CapsLock)) keyState[0x14] |= 1;
            if (IsToggled(Keys.NumLock)) keyState[0x90] |= 1;
            if (IsToggled(Keys.Scroll)) keyState[0x91] |= 1;
            return true;
        }

        /// <summary>
        /// The character the key gives in the keyboard state: Shift (or Caps Lock for a letter)
        /// picks the shifted one, Ctrl with a letter gives its control character.
        /// </summary>
        public static int ToUnicode(uint virtKey, uint scanCode, byte[] keyState, StringBuilder buffer, int size, uint flags)
        {
            KeyInfo key = ByVk((int)virtKey);
            if (key == null && scanCode != 0)
                key = ByScan((int)scanCode);
            if (key == null || key.Plain == '\0' || size < 1)
                return 0;
            bool shift = (keyState[0x10] & 0x80) != 0, ctrl = (keyState[0x11] & 0x80) != 0, alt = (keyState[0x12] & 0x80) != 0;
            bool letter = char.IsLetter(key.Plain);
            char ch;
            if (ctrl && !alt)
            {
                if (!letter)
                    return 0;
                ch = (char)(char.ToUpperInvariant(key.Plain) - 'A' + 1);
            }
            else
            {
                if (letter && (keyState[0x14] & 1) != 0)
                    shift = !shift;
                ch = shift ? key.Shifted : key.Plain;
            }
            buffer.Length = 0;
            buffer.Append(ch);
            return 1;
        }

        /// <summary>
        /// The key (low byte) and shift state (next byte) that give the character; all bits set
        /// when no key of the layout gives it.
        /// </summary>
        public static uint VkKeyScanEx(char ch, IntPtr layout)
        {
            foreach (KeyInfo key in KeyTable)
            {
                if (key.Plain == ch && (key.Vk < 0x60 || key.Vk > 0x6E))
                    return (uint)key.Vk;
                if (key.Shifted == ch && key.Shifted != key.Plain)
                    return (uint)key.Vk | ((uint)VkKeyShiftState.Shift << 8);
            }
            if (ch >= '\x01' && ch <= '\x1a')
                return (uint)('A' + ch - 1) | ((uint)VkKeyShiftState.Ctrl << 8);
            return 0xFFFFFFFF;
        }

        /// <summary>
        /// The thread of the window (this process's UI thread: every window here is this
        /// process's).
        /// </summary>
        public static uint GetWindowThreadProcessId(IntPtr hWnd, out uint processId)
        {
            processId = (uint)Process.GetCurrentProcess().Id;
            return (uint)System.Threading.Thread.CurrentThread.ManagedThreadId;
        }

        public static IntPtr GetKeyboardLayout(int threadId)
        {
            return UsLayout;
        }
    }
}
