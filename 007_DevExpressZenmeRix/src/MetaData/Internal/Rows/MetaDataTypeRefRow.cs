/*
 * Loads a type-reference row: LoadData converts the coded resolution-scope value from the scheme
 * into a metadata token and builds the name from the namespace and type-name strings, joined by
 * RowHelper.CombainName.
 */
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataTypeRefRow : MetaDataTableRow
	{
		private string   m_Name;
		private uint     m_ResolutionScope;

		public MetaDataTypeRefRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.TypeRefScheme scheme = this.GetRowData(1) as DevExpress.ZenmeRix.AssemblyParser.TypeRefScheme;

			uint resolutionScope = scheme.ResolutionScope;
			// The scheme holds a coded index, not a token; TokenFromCodedToken decodes it so
			// ResolutionScope can be handled like other tokens.
			m_ResolutionScope = MetaDataToken.TokenFromCodedToken(resolutionScope, 68u);

			uint typeName = scheme.TypeNameIndex;
			string name   = this.GetStringsHeapItem(typeName);

			uint typeNamespace = scheme.TypeNamespaceIndex;
			string nameSpace   = this.GetStringsHeapItem(typeNamespace);

			m_Name = RowHelper.CombainName(nameSpace, name);
		}

		public string Name					{ get { return m_Name;				} }
		public uint	  ResolutionScope		{ get { return m_ResolutionScope;		} }
	}
}
