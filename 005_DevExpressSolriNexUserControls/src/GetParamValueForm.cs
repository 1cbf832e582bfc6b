using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls
{
	/// <summary>
	/// Asks for the parameters of a context: a dialog with the context's name and a text box that
	/// starts with the parameters given.
	/// </summary>
	public class GetParamValueForm : Form
	{
		readonly TextBox _Parameters = new TextBox();

		GetParamValueForm(string contextName, string parameters)
		{
			Text = "Parameters";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			StartPosition = FormStartPosition.CenterParent;
			MinimizeBox = MaximizeBox = ShowInTaskbar = false;
			ClientSize = new Size(320, 92);
			Label label = new Label { Text = contextName, Location = new Point(8, 8), Size = new Size(304, 18) };
			_Parameters.Location = new Point(8, 30);
			_Parameters.Size = new Size(304, 20);
			_Parameters.Text = parameters;
			Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(156, 60), Size = new Size(75, 24) };
			Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(237, 60), Size = new Size(75, 24) };
			Controls.AddRange(new Control[] { label, _Parameters, ok, cancel });
			AcceptButton = ok;
			CancelButton = cancel;
		}

		/// <summary>True when the user accepted the dialog; parameters then holds what was entered.</summary>
		public static bool GetValues(string contextName, IWin32Window owner, ref string parameters)
		{
			using (GetParamValueForm form = new GetParamValueForm(contextName, parameters))
			{
				if (form.ShowDialog(owner) != DialogResult.OK)
					return false;
				parameters = form._Parameters.Text;
				return true;
			}
		}
	}
}
