/*
 * An abstract base that keeps the MetaDataScope given at construction and exposes it internally
 * and through IMetaDataScopeItem.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal
{
	internal abstract class MetaDataScopeItem : IMetaDataScopeItem
	{
		public MetaDataScopeItem(MetaDataScope scope)
		{
			m_Scope = scope;
		}

		MetaDataScope m_Scope;
		internal MetaDataScope Scope
		{
			get { return m_Scope; }
		}

		IMetaDataScope IMetaDataScopeItem.Scope
		{
			get { return m_Scope; }
		}
	}
}
