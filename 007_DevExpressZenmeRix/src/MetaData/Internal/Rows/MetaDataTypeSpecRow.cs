/*
 * Loads a type-specification row: LoadData reads the scheme's Signature blob index and stores the
 * bytes from the blob heap, which Blob exposes unparsed.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	#region class MetaDataTypeSpecRow
	internal class MetaDataTypeSpecRow : MetaDataTableRow 
	{
		private byte[]      m_Blob;

		public MetaDataTypeSpecRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.TypeSpecScheme scheme = this.GetRowData(27) as DevExpress.ZenmeRix.AssemblyParser.TypeSpecScheme;

			uint signatureBlobIndex = scheme.Signature;
			m_Blob = this.GetBlobHeapItem(signatureBlobIndex);
		}

		public byte[] Blob { get { return m_Blob; } }
	}
	#endregion 
}
