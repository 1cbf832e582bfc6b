/*
 * Loads a module row: LoadData reads the name through the strings heap and the MVID through the
 * GUID heap, then builds token arrays for the assembly references and module references whose rid
 * ranges GetListBounds reports for this row. Each array is replaced by a shared empty array when
 * no tokens come back, so after LoadData both reference properties return non-null arrays.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataModuleRow : MetaDataTableRow
	{
		private string    m_Name;
		private Guid      m_MVID;
		private uint[]    m_AssemblyReferences;
		private uint[]    m_ModuleReferences;

		public MetaDataModuleRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		private void LoadAssemblyRefs()
		{
			uint startingRid;
			uint endingRid;
			this.GetListBounds(DevExpress.ZenmeRix.AssemblyParser.TableType.AssemblyRef, out startingRid, out endingRid);

			// The rid range from GetListBounds becomes tokens tagged with the assembly-reference
			// token type; a null result is swapped for MemoryHelper.EmptyUint32Array.
			m_AssemblyReferences = MetaDataToken.TokensFromRids(MetaDataToken.mdtAssemblyRef, startingRid, endingRid);

			if (m_AssemblyReferences == null)
				m_AssemblyReferences = MemoryHelper.EmptyUint32Array;
		}

		/// <summary>
		/// Same steps as LoadAssemblyRefs, but for the module-reference table and token type.
		/// </summary>
		private void LoadModuleReferences()
		{
			uint startingRid;
			uint endingRid;
			this.GetListBounds(DevExpress.ZenmeRix.AssemblyParser.TableType.ModuleRef, out startingRid, out endingRid);

			m_ModuleReferences = MetaDataToken.TokensFromRids(MetaDataToken.mdtModuleRef, startingRid, endingRid);

			if (m_ModuleReferences == null)
				m_ModuleReferences = MemoryHelper.EmptyUint32Array;
		}

		internal override void LoadData()
		{
			DevExpress.ZenmeRix.AssemblyParser.ModuleScheme scheme = this.GetRowData(0) as DevExpress.ZenmeRix.AssemblyParser.ModuleScheme;

			uint nameIndex = scheme.NameIndex;
			m_Name = this.GetStringsHeapItem(nameIndex);

			uint mvid = scheme.Mvid;
			m_MVID = this.GetGuidHeapItem(mvid);

			this.LoadAssemblyRefs();
			this.LoadModuleReferences();
		}

		public string Name                  { get { return m_Name;                  } }
		public Guid   MVID                  { get { return m_MVID;                  } }
		public uint[] AssemblyReferences    { get { return m_AssemblyReferences;    } }
		public uint[] ModuleReferences      { get { return m_ModuleReferences;      } }
	}
}
