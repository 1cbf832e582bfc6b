/*
 * Shows a tooltip whose size follows its text. Setting Information resizes the window to the
 * measured text plus margins, and painting fills the system info colour, draws a blended one-pixel
 * border and writes the text at the left and top margins.
 */
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class FrmTooltipWindow : BillboardWindow
	{
		string _Information;
		private int INT_TopMargin = 2;
		private int INT_BottomMargin = 3;
		private int INT_LeftMargin = 2;
		private int INT_RightMargin = 4;

		public FrmTooltipWindow()
		{
			this.Font = new Font(SolriNex.Hints.Settings.ToolTipFontName, SolriNex.Hints.Settings.ToolTipFontSize, SolriNex.Hints.Settings.ToolTipFontStyle);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle r = this.ClientRectangle;
			e.Graphics.FillRectangle(SystemBrushes.Info, r);
			r.Width -= 1;
			r.Height -= 1;

			using (Pen p = new Pen(SolriNex.Color.Blend(SystemColors.WindowFrame, SystemColors.Info)))
				e.Graphics.DrawRectangle(p, r);
			e.Graphics.DrawString(_Information, this.Font, SystemBrushes.WindowText, INT_LeftMargin, INT_TopMargin);
		}

		public string Information
		{
			get{return _Information;}
			set
			{
				if (_Information == value) return;
				_Information = value;
				if (_Information != null)
				{
					using(Graphics gr = Graphics.FromHwnd(Handle))
					{
						SizeF textSize = SolriNex.Graphics.MeasureString(gr, _Information, Font);
						// Text measuring 100×14 gives a 110×19 window: the width adds left 2,
						// right 4 and 4 more, and the height adds top 2 and bottom 3. A null value
						// keeps the previous size.
						Size = new Size( (int)(textSize.Width) + INT_LeftMargin + INT_RightMargin + 4, (int)(textSize.Height) + INT_TopMargin + INT_BottomMargin);
					}
				}
			}
		}	
	}
}
