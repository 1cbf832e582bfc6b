/*
 * Loads a declarative-security row: LoadData copies the action value from the row scheme and reads
 * the permission-set bytes from the blob heap, using the scheme's PermissionSet index held in the
 * local nameIndex.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataPermissionRow : MetaDataTableRow
	{
		private uint   m_Action;
		private byte[] m_Blob;

		public MetaDataPermissionRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.DeclSecurityScheme scheme = this.GetRowData(14) as DevExpress.ZenmeRix.AssemblyParser.DeclSecurityScheme;

			// Action is kept as the raw uint from the scheme, with no mapping.
			m_Action = scheme.Action;
			uint nameIndex = scheme.PermissionSet;

			m_Blob = this.GetBlobHeapItem(nameIndex);
		}

		public uint      Action     { get { return m_Action;     } }
		public byte[]    Blob       { get { return m_Blob;       } }
	}
}
