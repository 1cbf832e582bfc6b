/*
 * Loads a stand-alone signature row: LoadData resolves the scheme's Signature index through the
 * blob heap, and Blob returns those raw bytes without parsing them.
 */
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataSignatureRow : MetaDataTableRow
	{
		private byte[] _Blob;

		public MetaDataSignatureRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.StandAloneSigScheme scheme = this.GetRowData(17) as DevExpress.ZenmeRix.AssemblyParser.StandAloneSigScheme;

			_Blob = this.GetBlobHeapItem(scheme.Signature);
		}

		public byte[]  Blob				{ get { return _Blob;        } }
	}
}
