using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Tells the user that settings could not be written: which file and why.
	/// </summary>
	internal class FrmErrorSavingSettings : Form
	{
		FrmErrorSavingSettings(string fileName, string kind, Exception error)
		{
			Text = "Error saving settings";
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(480, 200);
			MinimizeBox = false;
			MaximizeBox = false;
			TextBox message = new TextBox();
			message.Multiline = true;
			message.ReadOnly = true;
			message.ScrollBars = ScrollBars.Vertical;
			message.Dock = DockStyle.Fill;
			message.Text = string.Format("The {0} settings could not be saved to{1}{2}{1}{1}{3}", kind, Environment.NewLine, fileName, error == null ? string.Empty : error.Message);
			Button ok = new Button();
			ok.Text = "OK";
			ok.DialogResult = DialogResult.OK;
			ok.Dock = DockStyle.Bottom;
			Controls.Add(message);
			Controls.Add(ok);
			AcceptButton = ok;
		}

		static void Show(string fileName, string kind, Exception error)
		{
			using (FrmErrorSavingSettings form = new FrmErrorSavingSettings(fileName, kind, error))
				form.ShowDialog();
		}

		/// <summary>
		/// A serialized object that could not be saved to its file.
		/// </summary>
		public static void ShowError(string fileName, object obj, SettingsFileType fileType, Exception error)
		{
			Show(fileName, fileType.ToString(), error);
		}

		/// <summary>
		/// An options page's storage that could not be saved.
		/// </summary>
		public static void ShowError(DecoupledStorage storage, Exception error)
		{
			Show(storage.FileName, storage.DisplayName, error);
		}
	}
}
