using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.AssemblyParser {
	/// <summary>
	/// Coded-index kinds (ECMA-335 II.24.2.6) under the column-type codes that key the candidate
	/// tables in MetaDataToken.
	/// </summary>
	internal enum DECORATED_REFERENCE_TYPE : uint {
		HasSemantic = TableColumnType.iHasSemantic,
		HasCustomAttribute = TableColumnType.iHasCustomAttribute,
		TypeOrMethodDef = TableColumnType.iTypeOrMethodDef
	}
}
