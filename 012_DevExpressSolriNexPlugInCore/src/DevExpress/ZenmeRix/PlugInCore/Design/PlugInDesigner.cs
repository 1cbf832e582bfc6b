using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;

namespace DevExpress.ZenmeRix.PlugInCore.Design
{
	/// <summary>
	/// Limits the toolbox to items tagged ZenmeRix or ZenmeRixEvents while a plug-in is being designed.
	/// </summary>
	[ToolboxItemFilter("ZenmeRix")]
	[ToolboxItemFilter("ZenmeRixEvents")]
	public class PlugInDesigner : ComponentDocumentDesigner {}
}
