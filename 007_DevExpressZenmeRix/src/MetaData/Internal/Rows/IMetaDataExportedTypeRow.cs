/*
 * Internal row view giving an exported type's file value and full name.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
	interface IMetaDataExportedTypeRow {
		uint GetFile();
		string GetFullName();
	}
}
