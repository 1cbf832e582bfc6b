using System.ComponentModel;
using DevExpress.SolriNex.Core.BubbleHints.Design;

namespace DevExpress.SolriNex.Core.BubbleHints
{
	/// <summary>
	/// A component on an options page that gives its bubble hints their look (Settings) and that
	/// the page turns on and off with the user's "show hints" choice (OptionsPage.OnShowHints).
	/// </summary>
	[ToolboxItem(true)]
	[Designer(typeof(BubbleHintDesigner))]
	public class BubbleHintController : Component
	{
		private bool _Enabled = true;
		private readonly BubbleHintInfo _Settings = new BubbleHintInfo();

		public BubbleHintController()
		{
		}
		public BubbleHintController(IContainer container)
		{
			container.Add(this);
		}

		/// <summary>When false, hints made from this controller are not shown.</summary>
		[DefaultValue(true)]
		public bool Enabled
		{
			get { return _Enabled; }
			set { _Enabled = value; }
		}

		/// <summary>The look each hint made from this controller starts with.</summary>
		[TypeConverter(typeof(BubbleHintInfoConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BubbleHintInfo Settings
		{
			get { return _Settings; }
		}
	}
}
