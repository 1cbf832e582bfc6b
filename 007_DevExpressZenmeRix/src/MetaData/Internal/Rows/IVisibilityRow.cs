/*
 * Internal row that answers two yes-or-no checks on loading without internal or private data.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
	interface IVisibilityRow {
		bool LoadWithoutInternalData();
		bool LoadWithoutPrivateData();
	}
}
