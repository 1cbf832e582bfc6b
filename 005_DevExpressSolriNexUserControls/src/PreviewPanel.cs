/*
 * Panel that draws a one-pixel border in BorderColor around its edge after the base painting, and
 * skips the border when the color is Transparent.
 */
namespace DevExpress.SolriNex.UserControls
{
    using System.Drawing;
    using System.Windows.Forms;

    public class PreviewPanel : FlickerFreePanel
    {
        private Color _BorderColor = SystemColors.ControlDark;

        protected override void OnPaint(PaintEventArgs e)
        {
            if (DesignMode)
                e.Graphics.FillRectangle(SystemBrushes.Control, 0, 0, this.Width, this.Height);
            base.OnPaint(e);
            if (_BorderColor == Color.Transparent)
                return;
            Pen pen = new Pen(_BorderColor);
            // Width - 1 and Height - 1 keep the right and bottom lines inside the panel, because
            // DrawRectangle covers one pixel past its given size.
            e.Graphics.DrawRectangle(pen, 0, 0, this.Width - 1, this.Height - 1);
            pen.Dispose();
        }

        #region Public Properties

        public Color BorderColor
        {
            get { return _BorderColor; }
            set
            {
                if (_BorderColor == value)
                    return;
                _BorderColor = value;
                Invalidate();
            }
        }

        #endregion
    }
}
