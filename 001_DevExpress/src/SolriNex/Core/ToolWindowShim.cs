using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The control a docked tool window pane shows (DxToolWindow.Window); the plug-in's control
	/// is added into it and fills it.
	/// </summary>
	public class ToolWindowShim : UserControl
	{
	}
}
