/*
 * Root of the metadata info objects. It requires a MetaDataScope and builds display text by
 * passing a pooled StringBuilder to the subclass's BuildDisplayText. ToString uses
 * UseGenericParameterNames, while the parameterless GetDisplayText uses None.
 */
using System;
using System.Text;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal abstract class BaseInfo : BaseObject, IMetaDataScopeItem, IMetaDataInfo, IDisplayableItem {
		private MetaDataScope m_Scope;
		public abstract String Name { get; }
		public abstract void BuildDisplayText(StringBuilder builder, DisplayTextOptions options);
		public BaseInfo(MetaDataScope scope) {
			if (scope == null) {
				throw new ArgumentNullException("scope");
			}
			m_Scope = scope;
		}
		internal MetaDataScope Scope { get { return m_Scope; } }
		public override String ToString() {
			return GetDisplayText(DisplayTextOptions.UseGenericParameterNames);
		}

		IMetaDataScope IMetaDataScopeItem.Scope { get { return m_Scope; } }

		public String GetDisplayText() {
			return GetDisplayText(DisplayTextOptions.None);
		}
		public String GetDisplayText(DisplayTextOptions options) {
			// The text is read before the finally block returns the builder to the pool, and the
			// builder is released even if BuildDisplayText throws.
			StringBuilder builder = MemoryHelper.RequestStringBuilder();
			try {
				BuildDisplayText(builder, options);
				return builder.ToString();
			}
			finally {
				MemoryHelper.ReleaseStringBuilder(builder);
			}
		}
	}
}
