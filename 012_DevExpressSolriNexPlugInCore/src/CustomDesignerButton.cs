/*
 * A component that holds a toolbar section name, an image and a Click event. Its name comes from
 * its site, so a button can only be found by name once it has been sited.
 */
using System;
using System.ComponentModel;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore;

namespace DevExpress.SolriNex.PlugInCore
{
	public class CustomDesignerButton : Component
	{
		private string			_Section;
		private TransparentBitmap _Image;
		public CustomDesignerButton() {}
		public CustomDesignerButton(IContainer aContainer) { aContainer.Add(this); }
		public virtual void OnClick(EventArgs ea)
		{
			// With no handlers attached, the call does nothing.
			if(Click != null)
				Click(this, ea);
		}
		#region Properties
		[Category("Details")]
		[Description("The section (in the Designer Toolbar) where this button resides.")]
		public string Section
		{
			get { return this._Section; }
			set { this._Section = value; }
		}
		internal string ButtonName
		{
			// Throws if the button has not been sited.
			get { return this.Site.Name; }
		}
		[Category("Appearance")]
		[Description("The image for this custom button.")]
		public TransparentBitmap Image
		{
			get { return this._Image; }
			set { _Image = value; }
		}
		#endregion
		#region Events
		[Description("Occurs when this button is clicked.")]
		public event EventHandler Click;
		#endregion
	}
}
