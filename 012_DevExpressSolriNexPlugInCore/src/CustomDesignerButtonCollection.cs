/*
 * Keeps custom designer buttons in the order they were added and finds them by section and site
 * name. Contains, the two-key indexer, OnClick and GetImage all go through Find, and a pair that
 * is not found gives false, null or no action.
 */
using DevExpress.SolriNex.Core;
using System.Collections;

namespace DevExpress.SolriNex.PlugInCore
{

	public class CustomDesignerButtonCollection : CollectionBase
	{
		public void Add(CustomDesignerButton aCustomDesignerButton)
		{
			InnerList.Add(aCustomDesignerButton);
		}
		public void Remove(CustomDesignerButton aCustomDesignerButton)
		{
			InnerList.Remove(aCustomDesignerButton);
		}
		public CustomDesignerButton this[int aIndex] { get { return (CustomDesignerButton)InnerList[aIndex]; } }
		public CustomDesignerButton Find(string aSection, string aName)
		{
			// The scan is linear and returns the first match, so when two buttons share a pair the
			// one added earlier wins. The section is compared first, so only buttons in the
			// matching section have their site name read.
			foreach (CustomDesignerButton cdb in this)
				if ((cdb.Section == aSection) && (cdb.ButtonName == aName))
					return cdb;
			return null;
		}
		public CustomDesignerButton this[string aSection, string aName] { get { return this.Find(aSection, aName); } }
		public bool Contains(string aSection, string aName)
		{
			return this.Find(aSection, aName) != null;
		}
		public void OnClick(string aSection, string aName)
		{
			CustomDesignerButton cdb = this.Find(aSection, aName);
			if (cdb != null)
				cdb.OnClick(System.EventArgs.Empty);
		}
		public TransparentBitmap GetImage(string aSection, string aName)
		{
			CustomDesignerButton cdb = this.Find(aSection, aName);
			return (cdb != null) ? cdb.Image : null;
		}
	}
}
