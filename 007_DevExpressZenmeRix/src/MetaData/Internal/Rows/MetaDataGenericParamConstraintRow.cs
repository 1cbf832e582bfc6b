/*
 * Row for a generic parameter constraint. Its LoadData reads the row's raw scheme from table 0x2C
 * and keeps only the Constraint column, turned from a coded index into a full token by
 * MetaDataToken.TokenFromCodedToken. Constraint stays 0 until LoadData runs.
 */
using AssemblyParser = DevExpress.ZenmeRix.AssemblyParser;
using MetaDataToken = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	class MetaDataGenericParamConstraintRow : MetaDataTableRow
	{
		uint m_Constraint;

		public MetaDataGenericParamConstraintRow(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			: base(table, id, scope, tableContainer)
		{ }

		internal override void LoadData()
		{
			AssemblyParser.GenericParamConstraintScheme genericParamConstraint = GetRowData(0x2c) as AssemblyParser.GenericParamConstraintScheme;
			uint constraintIndex = genericParamConstraint.Constraint;
			m_Constraint = MetaDataToken.TokenFromCodedToken(constraintIndex, 0x40);
		}

		public uint Constraint
		{
			get { return m_Constraint; }
		}
	}
}
