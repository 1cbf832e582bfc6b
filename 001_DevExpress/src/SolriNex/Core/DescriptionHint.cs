/*
 * Shows a block of wrapped hint text in a borderless hint window sized to fit that text. Setting
 * Hint measures the text at MaxWidth, using the same string format the Paint handler uses, and
 * adds _BorderValue pixels above and below. The Paint handler then draws a one-pixel frame and the
 * text inside that padding. Only the Hint setter recalculates the size, so MaxWidth has to be
 * assigned before Hint for a new width to apply.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    public class DescriptionHint : HintWindowBase
    {
        private string _Hint;
        private int _MaxWidth;
        private int _BorderValue;

        public DescriptionHint()
            : base()
        {
            InitializeComponent();
            _Hint = "";

            // _BorderValue is the vertical padding in pixels: CalculateSize adds twice its value
            // to the measured height, and the text starts that far down.
            _BorderValue = 4;
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(280, 248);
            this.Name = "DescriptionHint";
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.DescriptionHint_Paint);
        }

        private void DescriptionHint_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            StringFormat sf = GetStringFormat();

            Color color = Color.FromArgb(215, 214, 147);

            Pen borderPen = new Pen(color);
            Brush brush = new SolidBrush(this.ForeColor);

            e.Graphics.DrawRectangle(borderPen, 0, 0, this.Size.Width - 1, this.Size.Height - 1);

            // The text rectangle is 2 * _BorderValue shorter than the window, so a 38-pixel window
            // with padding 4 gives the text 30 pixels starting at y = 4.
            e.Graphics.DrawString(this._Hint, this.Font, brush, new Rectangle(1, _BorderValue, this.Size.Width, this.Size.Height - (2 * _BorderValue)), sf);

            brush.Dispose();
            borderPen.Dispose();
            sf.Dispose();
        }

        private void CalculateSize()
        {
            if (this._Hint.Length == 0)
            {
                // An empty hint is not measured and gets a fixed 10 x 10 window.
                this.Size = new Size(10, 10);
                return;
            }

            StringFormat sf = GetStringFormat();

            // Measure the width and height of the string.
            Graphics g = CreateGraphics();
            SizeF size = g.MeasureString(_Hint, this.Font, _MaxWidth,
                sf);
            g.Dispose();
            sf.Dispose();

            // Example: text measuring 180.6 x 30.2 gives a 180 x 38 window, because the fractions
            // are truncated before the padding of 8 is added.
            this.Size = new Size((int)size.Width, (int)size.Height + (2 * _BorderValue));
        }

        private StringFormat GetStringFormat()
        {
            // The range spans the whole hint, so this reads _Hint.Length and needs a non-null
            // hint.
            CharacterRange[] cr = new CharacterRange[] {  
													 new CharacterRange(0, _Hint.Length) };
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Near;
            sf.LineAlignment = StringAlignment.Near;
            sf.FormatFlags = StringFormatFlags.LineLimit | StringFormatFlags.MeasureTrailingSpaces;
            sf.SetMeasurableCharacterRanges(cr);

            return sf;
        }

        public string Hint
        {
            get { return _Hint; }
            set
            {
                // Assigning identical text returns here, so the window is not re-measured even if
                // MaxWidth changed in the meantime.
                if (_Hint == value)
                    return;

                _Hint = value;

                CalculateSize();
            }
        }

        public int MaxWidth
        {
            get { return _MaxWidth; }
            set
            {
                if (_MaxWidth == value)
                    return;
                _MaxWidth = value;
            }
        }
    }
}
