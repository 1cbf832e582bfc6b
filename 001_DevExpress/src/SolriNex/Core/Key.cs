/*
 * Describes one keystroke to draw: a key image, with optional Ctrl, Alt and Shift images painted
 * to its left, a shaded flag and a repeat-count badge. The static constructor fills a table once.
 * The table maps single characters (as char) and key names (as string) to shared KeyImage regions
 * of one sprite sheet, and NewKey looks them up. Width and Paint follow the same layout: modifiers
 * in Ctrl, Alt, Shift order, then the key image, then a strip of InterKeySpacing. Callers can
 * therefore place keys side by side by summing Width. Equality uses the modifier flags and the
 * identity of the KeyImage.
 */
using DevExpress.SolriNex.Common;
using System.Collections;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class Key
    {
        /// <summary>
        /// Pixel height of one sprite row. It matches KeyImage.Height's starting value, so each
        /// RowN below is the y of row N in the sheet, e.g. Row15 = 35 * 15 = 525.
        /// </summary>
        private const int RowHeight = 35;

        private const int Row15 = RowHeight * 15;
        private const int Row16 = RowHeight * 16;
        private const int Row17 = RowHeight * 17;
        private const int Row18 = RowHeight * 18;
        private const int Row19 = RowHeight * 19;
        /// <summary>
        /// Holds the last result of CalculateWidth. It is written on every Width read and reset by
        /// KeySequence.RecalculateKeyWidths.
        /// </summary>
        internal int _CalculatedWidth;
        private bool _Shaded;
        private KeyImage _Image;

        /// <summary>
        /// Starting value for InterKeySpacing, the gap in pixels that Paint fills after each key
        /// image.
        /// </summary>
        public static int INT_DefaultInterKeySpacing = 3;
        /// <summary>
        /// Shared by every Key. Changing it alters the width and the filled gap of all keys on
        /// their next Width or Paint call.
        /// </summary>
        public static int InterKeySpacing = INT_DefaultInterKeySpacing;

        #region Helper Images
        /// <summary>
        /// The modifier images sit side by side in sprite row 18: Ctrl spans x 53 to 106, Shift 106
        /// to 159 and Alt 159 to 210. Tab is at x 0 and Up at column 6 (x 210) of the same row.
        /// </summary>
        private static KeyImage Alt = new KeyImage(new Point(159, Row18), 51);

        private static KeyImage Ctrl = new KeyImage(new Point(53, Row18), 53);
        private static KeyImage Shift = new KeyImage(new Point(106, Row18), 53);
        private static KeyImage Caps = new KeyImage(new Point(56, Row19), 56);
        #endregion

        private static Hashtable _Keys;

        /// <summary>
        /// Builds the table once, before any Key member is used. An exception here, such as
        /// Hashtable.Add meeting a duplicate key, surfaces as a type initialization failure.
        /// </summary>
        static Key()
        {
            InitializeKeys();
        }

        /// <summary>
        /// Sums the same parts Paint draws. With the default spacing, Ctrl+Shift+'a' gives 35 + 3 +
        /// 53 + 53 = 144. The result is also stored in _CalculatedWidth.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public virtual int CalculateWidth()
        {
            _CalculatedWidth = _Image.Width + InterKeySpacing;
            if (_ControlKeyDown)
                _CalculatedWidth += Ctrl.Width;
            if (_AltKeyDown)
                _CalculatedWidth += Alt.Width;
            if (_ShiftKeyDown)
                _CalculatedWidth += Shift.Width;
            return _CalculatedWidth;
        }

        #region Initialize Keys
        /// <summary>
        /// A (column, row) cell becomes source x = column * 35 and y = row * 35, so 'z' at (4, 3)
        /// reads from (140, 105). Characters are stored under char keys and named keys under string
        /// keys, and the two never match each other. Each Add creates a new KeyImage instance, and
        /// Equals later compares those instances by reference.
        /// </summary>
        private static void InitializeKeys()
        {
            if (_Keys == null)
                _Keys = new Hashtable();

            #region Alphanumeric

            _Keys.Add('a', new KeyImage(0, 0));
            _Keys.Add('b', new KeyImage(1, 0));
            _Keys.Add('c', new KeyImage(2, 0));
            _Keys.Add('d', new KeyImage(3, 0));
            _Keys.Add('e', new KeyImage(4, 0));
            _Keys.Add('f', new KeyImage(5, 0));
            _Keys.Add('g', new KeyImage(6, 0));

            _Keys.Add('h', new KeyImage(0, 1));
            _Keys.Add('i', new KeyImage(1, 1));
            _Keys.Add('j', new KeyImage(2, 1));
            _Keys.Add('k', new KeyImage(3, 1));
            _Keys.Add('l', new KeyImage(4, 1));
            _Keys.Add('m', new KeyImage(5, 1));
            _Keys.Add('n', new KeyImage(6, 1));

            _Keys.Add('o', new KeyImage(0, 2));
            _Keys.Add('p', new KeyImage(1, 2));
            _Keys.Add('q', new KeyImage(2, 2));
            _Keys.Add('r', new KeyImage(3, 2));
            _Keys.Add('s', new KeyImage(4, 2));
            _Keys.Add('t', new KeyImage(5, 2));
            _Keys.Add('u', new KeyImage(6, 2));

            _Keys.Add('v', new KeyImage(0, 3));
            _Keys.Add('w', new KeyImage(1, 3));
            _Keys.Add('x', new KeyImage(2, 3));
            _Keys.Add('y', new KeyImage(3, 3));
            _Keys.Add('z', new KeyImage(4, 3));
            _Keys.Add(';', new KeyImage(5, 3));
            _Keys.Add('\'', new KeyImage(6, 3));

            _Keys.Add('A', new KeyImage(0, 4));
            _Keys.Add('B', new KeyImage(1, 4));
            _Keys.Add('C', new KeyImage(2, 4));
            _Keys.Add('D', new KeyImage(3, 4));
            _Keys.Add('E', new KeyImage(4, 4));
            _Keys.Add('F', new KeyImage(5, 4));
            _Keys.Add('G', new KeyImage(6, 4));

            _Keys.Add('H', new KeyImage(0, 5));
            _Keys.Add('I', new KeyImage(1, 5));
            _Keys.Add('J', new KeyImage(2, 5));
            _Keys.Add('K', new KeyImage(3, 5));
            _Keys.Add('L', new KeyImage(4, 5));
            _Keys.Add('M', new KeyImage(5, 5));
            _Keys.Add('N', new KeyImage(6, 5));

            _Keys.Add('O', new KeyImage(0, 6));
            _Keys.Add('P', new KeyImage(1, 6));
            _Keys.Add('Q', new KeyImage(2, 6));
            _Keys.Add('R', new KeyImage(3, 6));
            _Keys.Add('S', new KeyImage(4, 6));
            _Keys.Add('T', new KeyImage(5, 6));
            _Keys.Add('U', new KeyImage(6, 6));

            _Keys.Add('V', new KeyImage(0, 7));
            _Keys.Add('W', new KeyImage(1, 7));
            _Keys.Add('X', new KeyImage(2, 7));
            _Keys.Add('Y', new KeyImage(3, 7));
            _Keys.Add('Z', new KeyImage(4, 7));
            _Keys.Add('{', new KeyImage(5, 7));
            _Keys.Add('}', new KeyImage(6, 7));

            _Keys.Add('0', new KeyImage(0, 8));
            _Keys.Add('1', new KeyImage(1, 8));
            _Keys.Add('2', new KeyImage(2, 8));
            _Keys.Add('3', new KeyImage(3, 8));
            _Keys.Add('4', new KeyImage(4, 8));
            _Keys.Add('_', new KeyImage(5, 8));
            _Keys.Add('+', new KeyImage(6, 8));

            _Keys.Add('5', new KeyImage(0, 9));
            _Keys.Add('6', new KeyImage(1, 9));
            _Keys.Add('7', new KeyImage(2, 9));
            _Keys.Add('8', new KeyImage(3, 9));
            _Keys.Add('9', new KeyImage(4, 9));
            _Keys.Add('-', new KeyImage(5, 9));
            _Keys.Add('=', new KeyImage(6, 9));

            _Keys.Add(')', new KeyImage(0, 10));
            _Keys.Add('!', new KeyImage(1, 10));
            _Keys.Add('@', new KeyImage(2, 10));
            _Keys.Add('#', new KeyImage(3, 10));
            _Keys.Add('$', new KeyImage(4, 10));
            _Keys.Add('[', new KeyImage(5, 10));
            _Keys.Add(']', new KeyImage(6, 10));

            _Keys.Add('%', new KeyImage(0, 11));
            _Keys.Add('^', new KeyImage(1, 11));
            _Keys.Add('&', new KeyImage(2, 11));
            _Keys.Add('*', new KeyImage(3, 11));
            _Keys.Add('(', new KeyImage(4, 11));
            _Keys.Add('~', new KeyImage(5, 11));
            _Keys.Add('|', new KeyImage(6, 11));

            _Keys.Add(':', new KeyImage(0, 12));
            _Keys.Add('"', new KeyImage(1, 12));
            _Keys.Add('<', new KeyImage(2, 12));
            _Keys.Add('>', new KeyImage(3, 12));
            _Keys.Add('?', new KeyImage(4, 12));
            _Keys.Add('`', new KeyImage(5, 12));
            _Keys.Add('\\', new KeyImage(6, 12));

            _Keys.Add("F1", new KeyImage(0, 13));
            _Keys.Add("F2", new KeyImage(1, 13));
            _Keys.Add("F3", new KeyImage(2, 13));
            _Keys.Add("F4", new KeyImage(3, 13));
            _Keys.Add("F5", new KeyImage(4, 13));
            _Keys.Add("F6", new KeyImage(5, 13));
            _Keys.Add("Right", new KeyImage(6, 13));

            _Keys.Add("F7", new KeyImage(0, 14));
            _Keys.Add("F8", new KeyImage(1, 14));
            _Keys.Add("F9", new KeyImage(2, 14));
            _Keys.Add(',', new KeyImage(3, 14));
            _Keys.Add('.', new KeyImage(4, 14));
            _Keys.Add('/', new KeyImage(5, 14));
            _Keys.Add("Left", new KeyImage(6, 14));

            // Rows 15 to 19 hold wider keys placed by pixel offsets. Row 15 fills 78 + 42 * 3 + 41
            // = 245 pixels, the same as seven 35-pixel columns, which is where KeyImage's shaded
            // offset begins.
            _Keys.Add("Backspace", new KeyImage(0, 15, 78));
            _Keys.Add("F10", new KeyImage(new Point(78, Row15), 42));
            _Keys.Add("F11", new KeyImage(new Point(78 + 42, Row15), 42));
            _Keys.Add("F12", new KeyImage(new Point(78 + 42 * 2, Row15), 42));
            _Keys.Add("Esc", new KeyImage(new Point(78 + 42 * 3, Row15), 41));

            // Row 16: Page Up, Insert and Home are 53 wide each and End is 41, ending at x 200.
            // Down takes the normal cell at column 6.
            _Keys.Add("Page Up", new KeyImage(0, 16, 53));
            _Keys.Add("Insert", new KeyImage(new Point(53, Row16), 53));
            _Keys.Add("Home", new KeyImage(new Point(53 + 53, Row16), 53));
            _Keys.Add("End", new KeyImage(new Point(53 + 53 + 53, Row16), 41));
            _Keys.Add("Down", new KeyImage(6, 16));

            // Row 17: 53 + 56 + 66 + 70 = 245, so Space ends at the shaded offset.
            _Keys.Add("Page Down", new KeyImage(0, 17, 53));
            _Keys.Add("Delete", new KeyImage(new Point(53, Row17), 56));
            _Keys.Add("Enter", new KeyImage(new Point(53 + 56, Row17), 66));
            _Keys.Add("Space", new KeyImage(new Point(53 + 56 + 66, Row17), 70));

            _Keys.Add("Tab", new KeyImage(0, 18, 53));
            _Keys.Add("Up", new KeyImage(6, 18));
            // The keypad entries reuse the source rectangles of Enter, '/', '*' and '.', so they
            // draw the same picture. As separate KeyImage objects, they do not compare equal to
            // Keys built from those characters.
            _Keys.Add("Num Enter", new KeyImage(new Point(53 + 56, Row17), 66));
            _Keys.Add("Num /", new KeyImage(5, 14));
            _Keys.Add("Num *", new KeyImage(3, 11));
            _Keys.Add("Num .", new KeyImage(4, 14));

            // Row 19 is laid out in 56-pixel cells: Num 0 at 0, Caps at 56, Num + at 112 and Num -
            // at 168.
            _Keys.Add("Num -", new KeyImage(new Point(56 * 3, Row19), 56));
            _Keys.Add("Num +", new KeyImage(new Point(56 * 2, Row19), 56));
            _Keys.Add("Num 0", new KeyImage(new Point(0, Row19), 56));

            #endregion
        }
        #endregion

        #region Constructors
        public Key() { }
        public Key(bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            _ControlKeyDown = controlKeyDown;
            _AltKeyDown = altKeyDown;
            _ShiftKeyDown = shiftKeyDown;
        }
        /// <summary>
        /// Keeps the given image instance. Keys only compare equal when they hold the same
        /// instance, which NewKey supplies from the table.
        /// </summary>
        public Key(KeyImage image, bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
            : this(controlKeyDown, altKeyDown, shiftKeyDown)
        {
            _Image = image;
        }
        #endregion

        #region Static Methods
        /// <summary>
        /// Hashtable returns null for a missing key, so an unknown name gives null rather than an
        /// exception. A one-character string such as "a" does not find the char entry 'a'.
        /// </summary>
        public static Key NewKey(string keyName, bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            KeyImage image = (KeyImage)_Keys[keyName];

            if (image == null)
                return null;

            return new Key(image, controlKeyDown, altKeyDown, shiftKeyDown);
        }

        /// <summary>
        /// The char is boxed for the lookup, so only entries added with char keys match. An unknown
        /// character gives null.
        /// </summary>
        public static Key NewKey(char character, bool controlKeyDown, bool altKeyDown, bool shiftKeyDown)
        {
            KeyImage image = (KeyImage)_Keys[character];

            if (image == null)
                return null;

            return new Key(image, controlKeyDown, altKeyDown, shiftKeyDown);
        }
        #endregion

        #region Paint
        /// <summary>
        /// Draws left to right from xOffset: each pressed modifier, then the key image, each
        /// advancing xOffset by its width, so the drawn extent equals CalculateWidth.
        /// backgroundBrush only fills the spacing strip after the key image.
        /// </summary>
        public virtual void Paint(Graphics graphics, int xOffset, int yOffset, Brush backgroundBrush)
        {
            if (_ControlKeyDown)
            {
                Ctrl.Paint(graphics, xOffset, yOffset, _Shaded);
                xOffset += Ctrl.Width;
            }

            if (_AltKeyDown)
            {
                Alt.Paint(graphics, xOffset, yOffset, _Shaded);
                xOffset += Alt.Width;
            }

            if (_ShiftKeyDown)
            {
                Shift.Paint(graphics, xOffset, yOffset, _Shaded);
                xOffset += Shift.Width;
            }
            _Image.Paint(graphics, xOffset, yOffset, _Shaded);

            // The badge appears only for counts above 1 (the field starts at 1). It is placed over
            // the bottom-right corner of the key image, not over the modifiers.
            if (_RepeatCount > 1)
            {
                Brush repeatCountBrush;
                Pen repeatCountPen;
                Color textColor;
                // Badge colors follow the same Shaded flag that selects the image variant.
                if (_Shaded)
                {
                    repeatCountBrush = new SolidBrush(Color.FromArgb(128, 212, 223, 238));
                    repeatCountPen = new Pen(Color.FromArgb(128, 111, 112, 153));
                    textColor = Color.FromArgb(62, 78, 102);
                }
                else
                {
                    repeatCountBrush = new SolidBrush(Color.FromArgb(128, 243, 248, 255));
                    repeatCountPen = new Pen(Color.FromArgb(128, 164, 175, 190));
                    textColor = Color.FromArgb(84, 106, 141);
                }
                Font repeatCountFont = new Font("Impact", 8);
                Brush repeatCountTextBrush = new SolidBrush(textColor);
                // A count of 3 gives "x3". The box is the measured text width plus 1 and height
                // minus 2, and its corner is inset 1 pixel from the key image's right and bottom
                // edges.
                string repeatCountText = "x" + _RepeatCount.ToString();
                SizeF repeatCountTextSize = graphics.MeasureString(repeatCountText, repeatCountFont);
                int repeatCountBoxWidth = (int) repeatCountTextSize.Width + 1;
                int repeatCountBoxHeight = (int) repeatCountTextSize.Height - 2;
                int repeatCountBoxX = xOffset + _Image.Width - repeatCountBoxWidth - 1;
                int repeatCountBoxY = yOffset + KeyImage.Height - repeatCountBoxHeight - 1;
                Rectangle repeatCountBoxRect = new Rectangle(repeatCountBoxX, repeatCountBoxY, repeatCountBoxWidth, repeatCountBoxHeight);
                graphics.FillRectangle(repeatCountBrush, repeatCountBoxRect);
                graphics.DrawRectangle(repeatCountPen, repeatCountBoxRect);
                // The text is drawn 1 pixel right of and 2 pixels above the box corner.
                graphics.DrawString(repeatCountText, repeatCountFont, repeatCountTextBrush, repeatCountBoxX + 1, repeatCountBoxY - 2);
                // The brushes, pen and font are created and disposed on every paint that shows a
                // badge.
                repeatCountBrush.Dispose();
                repeatCountPen.Dispose();
                repeatCountFont.Dispose();
                repeatCountTextBrush.Dispose();
            }
            // Fills the InterKeySpacing strip right of the key image, the same strip counted in
            // CalculateWidth.
            if (InterKeySpacing > 0)
                graphics.FillRectangle(backgroundBrush, new Rectangle(xOffset + _Image.Width, yOffset, InterKeySpacing, KeyImage.Height));
        }
        #endregion

        #region Methods
        /// <summary>
        /// Combines the modifier flags and the image hash, the same fields Equals compares, so
        /// equal Keys hash alike in hashed collections.
        /// </summary>
        public override int GetHashCode()
        {
            // Ctrl+Shift sets bits 1 and 4, giving 5, which is XORed into the image hash. Shaded
            // and RepeatCount are left out, as in Equals.
            return (_Image == null ? 0 : _Image.GetHashCode()) ^
                   ((_ControlKeyDown ? 1 : 0) | (_AltKeyDown ? 2 : 0) | (_ShiftKeyDown ? 4 : 0));
        }

        public override bool Equals(object obj)
        {
            // Non-Key objects fall back to reference equality, which is false for anything other
            // than this instance.
            if (obj is Key)
                return Equals((Key)obj);
            else
                return base.Equals(obj);
        }

        public bool Equals(Key key)
        {
            // For a non-null key, key == null calls operator==, which calls Equals(Key) with null.
            // That inner call reaches the operator's null-left branch, which returns without
            // calling Equals, so the chain stops.
            if (key == (Key)null)
                return false;

            // Equal means all three modifier flags match and both hold the same KeyImage instance.
            // Shaded and RepeatCount are ignored.
            return (key.AltKeyDown == AltKeyDown) &&
                   (key.ControlKeyDown == ControlKeyDown) &&
                   (key.ShiftKeyDown == ShiftKeyDown) &&
                   key._Image == _Image;
        }

        public static bool operator==(Key leftKey, Key rightKey)
        {
            // Casting to object avoids calling this operator again. Two nulls are equal, and null
            // never equals a non-null Key.
            if ((object)leftKey == null)
                return ((object)rightKey == null);
            else
                return leftKey.Equals(rightKey);
        }

        public static bool operator!=(Key leftKey, Key rightKey)
        {
            return ! (leftKey == rightKey);
        }
        #endregion

        #region Properties
        public bool ControlKeyDown
        {
            get { return _ControlKeyDown; }
            set { _ControlKeyDown = value; }
        }

        public bool ShiftKeyDown
        {
            get { return _ShiftKeyDown; }
            set { _ShiftKeyDown = value; }
        }

        public bool AltKeyDown
        {
            get { return _AltKeyDown; }
            set { _AltKeyDown = value; }
        }

        /// <summary>
        /// Recomputed on every read, so it reflects the current modifier flags and InterKeySpacing.
        /// </summary>
        public int Width
        {
            get { return CalculateWidth(); }
        }

        public bool Shaded
        {
            get { return _Shaded; }
            set { _Shaded = value; }
        }

        public int RepeatCount
        {
            get { return _RepeatCount; }
            set { _RepeatCount = value; }
        }
        #endregion

        #region Private Variables
        private bool _AltKeyDown;
        private bool _ShiftKeyDown;
        private bool _ControlKeyDown;

        /// <summary>
        /// Starts at 1 so a new key shows no badge.
        /// </summary>
        private int _RepeatCount = 1;
        #endregion
    }
}
