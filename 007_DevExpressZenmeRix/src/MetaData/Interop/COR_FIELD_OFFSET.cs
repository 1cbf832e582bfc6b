/*
 * Two unsigned values, ridOfField and ulOffset, forming one field offset entry.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {
	struct COR_FIELD_OFFSET {
		public uint ridOfField;
		public uint ulOffset;
	}
}
