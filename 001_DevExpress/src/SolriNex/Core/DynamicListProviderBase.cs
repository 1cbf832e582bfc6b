/*
 * Base for plug-in providers of dynamic lists. Subclasses return lists by name and language, or
 * all of their lists, and report through SupportsDynamicLists whether lookups by name should be
 * tried.
 */
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public abstract class DynamicListProviderBase : ProviderBase, IFilterable
	{
		[Browsable(false)]
		public abstract DynamicListCollection OnGetNamedLists(string name, string languageID);

		[Browsable(false)]
		public abstract DynamicListCollection OnGetLists();

		public abstract bool SupportsDynamicLists { get;}

        /// <summary>
        /// The display text and the filter text both come from the provider name.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DisplayText { get { return base.ProviderName; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string FilterText { get { return base.ProviderName; } }
    }
}
