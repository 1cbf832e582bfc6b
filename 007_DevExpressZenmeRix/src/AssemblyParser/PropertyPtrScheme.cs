/*
 * Stands for the PropertyPtr table without reading its rows. IsSkipped and IsNullSheme both report
 * true, GetSkipSchemeSize reports zero, and ReadScheme returns null whatever reader it gets, so
 * this class never yields a row object.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser
{
    internal class PropertyPtrScheme : BaseTableScheme
    {
		public override UInt32 GetSkipSchemeSize(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
		{
			return 0;
		}
		public override bool IsSkipped
		{
			get
			{
				return true;
			}
		}
		public override bool IsNullSheme
		{
			get
			{
				return true;
			}
		}
        protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers)
        {
            return null;
        }

        internal override TableType TableType
        {
            get { return TableType.PropertyPtr; }
        }
    }
}
