/*
 * Keeps an ordered list of Key objects that is painted as one line of key images, left to right.
 * Each Add overload ends in Key.NewKey. The overloads taking key codes, event data or a shortcut
 * first turn codes into a key name and pass it through SmartAdd. SmartAdd rewrites single
 * characters so Shift is shown by the shifted glyph where one exists. Width, Paint, GetLastKeyRect
 * and GetBitmap all sum Key.Width in list order, so their positions agree.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;

using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    public class KeySequence : CollectionBase
    {
        #region SmartAdd()
        /// <summary>
        /// Returns the list index, or -1 when the name is null, empty or has no image. Only
        /// one-character names are rewritten; longer names such as "Enter" go to Add(string) with
        /// the flags unchanged.
        /// </summary>
        internal int SmartAdd(string keyName, bool ctrlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            if (keyName == null || keyName.Length == 0)
                return -1;
            if (keyName.Length == 1)
            {
                bool addShift = shiftKeyDown;
                char keyChar = keyName[0];
                // Upper-case letters alone become lower case ('A' shows as 'a'). With only Shift,
                // Shift is dropped and the capital glyph stays. With Ctrl or Alt, the letter and
                // flags stay as given.
                if (Char.IsUpper(keyChar))
                {
                    if (!ctrlKeyDown && !altKeyDown && !addShift)
                    {
                        // This is an unadorned well-formed uppercase character.
                        keyChar = Char.ToLower(keyChar);
                    }
                    else if (!ctrlKeyDown && !altKeyDown)
                    {
                        if (addShift)
                            addShift = false;
                    }
                }
                else
                {
                    // Other characters with Shift and without Ctrl or Alt are replaced by their
                    // shifted symbol and Shift is dropped, e.g. '1' becomes '!'. With Ctrl or Alt,
                    // the character and the Shift flag stay as given.
                    if (!ctrlKeyDown && !altKeyDown)
                    {
                        // This is a lower case character.
                        if (addShift)
                        {
                            addShift = false;
                            switch (keyChar)
                            {
                                case '\'':
                                    keyChar = '"';
                                    break;
                                case '`':
                                    keyChar = '~';
                                    break;
                                case '1':
                                    keyChar = '!';
                                    break;
                                case '2':
                                    keyChar = '@';
                                    break;
                                case '3':
                                    keyChar = '#';
                                    break;
                                case '4':
                                    keyChar = '$';
                                    break;
                                case '5':
                                    keyChar = '%';
                                    break;
                                case '6':
                                    keyChar = '^';
                                    break;
                                case '7':
                                    keyChar = '&';
                                    break;
                                case '8':
                                    keyChar = '*';
                                    break;
                                case '9':
                                    keyChar = '(';
                                    break;
                                case '0':
                                    keyChar = ')';
                                    break;
                                case '-':
                                    keyChar = '_';
                                    break;
                                case '=':
                                    keyChar = '+';
                                    break;
                                case '[':
                                    keyChar = '{';
                                    break;
                                case ']':
                                    keyChar = '}';
                                    break;
                                case '\\':
                                    keyChar = '|';
                                    break;
                                case ';':
                                    keyChar = ':';
                                    break;
                                case ',':
                                    keyChar = '<';
                                    break;
                                case '.':
                                    keyChar = '>';
                                    break;
                                case '/':
                                    keyChar = '?';
                                    break;
                                default:
                                    // Characters with no listed shifted symbol, such as 'a', keep
                                    // the Shift image, so Shift+'a' shows Shift then 'a'.
                                    addShift = true;
                                    break;
                            }
                        }
                    }
                }
                return Add(keyChar, ctrlKeyDown, altKeyDown, addShift);
            }
            return Add(keyName, ctrlKeyDown, altKeyDown, shiftKeyDown);
        }
        #endregion

        #region AddShaded
        /// <summary>
        /// Shaded is set on the keys already in the list before the new key is appended, so the
        /// added key keeps its own Shaded value. CollectionBase rejects a null key with
        /// ArgumentNullException.
        /// </summary>
        public int AddShaded(Key key)
        {
            Shaded = true;
            return List.Add(key);
        }
        #endregion

        #region Add()
        /// <summary>
        /// Adds a new string of keys to the key sequence
        /// </summary>
        /// <param name="character">The ASCII character to ad</param>
        /// <param name="controlKeyDown">flag indicating that the Ctrl key is down</param>
        /// <param name="altKeyDown">flag indicating that the Alt key is down</param>
        /// <param name="shiftKeyDown">flag indicating that the Shift key is down</param>
        /// <returns>the index of the added key sequence in the internal array</returns>
        public int Add(char character, bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            // NewKey returns null for a character the table lacks, and that is reported as -1
            // without adding anything.
            Key key = Key.NewKey(character, controlKeyDown, altKeyDown, shiftKeyDown);
            if (key == (Key)null)
                return -1;
            return List.Add(key);
        }

        /// <summary>
        /// Adds a new key to the key sequence
        /// </summary>
        /// <param name="keyName">The name of the key displayed by Microsoft</param>
        /// <param name="controlKeyDown">flag indicating that the Ctrl key is down</param>
        /// <param name="altKeyDown">flag indicating that the Alt key is down</param>
        /// <param name="shiftKeyDown">flag indicating that the Shift key is down</param>
        /// <returns>the index of the added key sequence in the internal array</returns>
        public int Add(string keyName, bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            // An unknown name likewise gives -1 and leaves the list unchanged.
            Key key = Key.NewKey(keyName, controlKeyDown, altKeyDown, shiftKeyDown);
            if (key == (Key)null)
                return -1;
            return List.Add(key);
        }
        /// <summary>
        /// Adds a new string of keys to the key sequence
        /// </summary>
        /// <param name="ea">the event arguments that contain the parsed key code information</param>
        /// <returns>the index of the added key sequence in the internal array</returns>
        public int Add(KeyPressedEventArgs ea)
        {
            // Events whose KeyHasSubstance is false add nothing and return -1.
            if (!ea.KeyHasSubstance)
                return -1;
            return Add(ea.KeyState, ea.KeyCode, ea.CtrlKeyDown, ea.AltKeyDown, ea.ShiftKeyDown);
        }

        public int Add(int keyState, int keyCode, bool ctrlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            // The name comes from Key in the SolriNex namespace, a different type from this file's
            // Key. A null or empty name makes SmartAdd return -1.
            string keyName = SolriNex.Key.GetName(keyState, keyCode);
            return SmartAdd(keyName, ctrlKeyDown, altKeyDown, shiftKeyDown);
        }

        public int Add(ShortcutBase shortcutBase)
        {
            // Follows the same path as the key-code overload, taking the modifiers from the
            // shortcut.
            string keyName = SolriNex.Key.GetName(shortcutBase.KeyState, shortcutBase.KeyCode);
            return SmartAdd(keyName, shortcutBase.Ctrl, shortcutBase.Alt, shortcutBase.Shift);
        }

        #endregion

        /// <summary>
        /// Refreshes each key's stored width from the current InterKeySpacing and modifier flags,
        /// skipping null entries.
        /// </summary>
        public void RecalculateKeyWidths()
        {
            foreach (Key key in this)
            {
                if (key == (Key)null)
                    continue;
                key._CalculatedWidth = 0;
                key.CalculateWidth();
            }
        }
        public Bitmap GetBitmap(Brush backgroundBrush)
        {
            // The bitmap is as wide as all keys together and one key image high, and the caller
            // owns and must dispose it. An empty sequence gives width 0, which Bitmap rejects with
            // ArgumentException.
            Bitmap B = new Bitmap(Width, KeyImage.Height);
            using (Graphics g = Graphics.FromImage(B))
            {
                // Passing top 0 and a lineWidth equal to the total width makes the trailing fill
                // after the last key zero wide.
                Paint(g, 0, Width, backgroundBrush);
            }
            return B;
        }

        /// <summary>
        /// Indexof()
        /// </summary>
        public int IndexOf(Key aKey)
        {
            // Compares with Key's == operator, so it finds the first key with the same image and
            // modifiers, not necessarily the same instance.
            for (int i = 0; i < List.Count; i++)
            {
                if (this[i] == aKey)
                    return i;
            }
            return -1;
        }

        /// <summary>
        /// Insert
        /// </summary>
        public void Insert(int index, Key aKey)
        {
            // CollectionBase checks the index range and rejects null.
            List.Insert(index, aKey);
        }

        #region Paint()
        public void Paint(Graphics graphics, int top, int lineWidth, Brush backgroundBrush)
        {
            int left = 0;
            // Each key advances left by its Width, which includes its modifiers and the inter-key
            // gap. With spacing 3, two plain keys put the second at 38 and the trailing fill at
            // 76.
            foreach(Key k in this)
            {
                k.Paint(graphics, left, top, backgroundBrush);
                left += k.Width;
            }
            // Erase the remainder of the line
            graphics.FillRectangle(backgroundBrush, new Rectangle(left, top, lineWidth - left, KeyImage.Height));
        }
        #endregion

        public void Remove(Key aKey)
        {
            // CollectionBase removes the first item that Equals aKey, so any key with the same
            // image and modifiers matches. It throws ArgumentException when none does.
            List.Remove(aKey);
        }

        /// <summary>
        /// Gives the last key's box on a line drawn by Paint at the same top. x is the sum of the
        /// earlier widths, e.g. keys of width 38 and 91 put a third key at x 129. An empty list
        /// gives Rectangle.Empty.
        /// </summary>
        public Rectangle GetLastKeyRect(int top)
        {
            int left = 0;
            if (List.Count < 1)
                return Rectangle.Empty;
            for (int i = 0; i < List.Count - 1; i++)
            {
                left += this[i].Width;
            }
            Key lastKey = this[List.Count - 1];
            return new Rectangle(left, top, lastKey.Width, KeyImage.Height);
        }

        #region Properties
        /// <summary>
        /// Null when the list is empty.
        /// </summary>
        public Key LastKey
        {
            get
            {
                if (List.Count > 0)
                    return this[List.Count - 1];
                return null;
            }
        }

        /// <summary>
        /// Indexer
        /// </summary>
        public Key this[int index]
        {
            // The getter casts each item to Key; the setter goes through CollectionBase's checks.
            get { return (Key)List[index]; }
            set { List[index] = value; }
        }

        /// <summary>
        /// Width
        /// </summary>
        public int Width
        {
            get
            {
                // Recomputes every key's width on each read, so the total tracks InterKeySpacing
                // changes.
                int result = 0;
                foreach (Key key in this)
                    result += key.Width;
                return result;
            }
        }

        public bool Shaded
        {
            // Write-only. It sets the flag on the keys currently in the list; keys added later are
            // not affected.
            set
            {
                foreach (Key key in this)
                    key.Shaded = value;
            }
        }
        #endregion
    }
}
