/*
 * Loads a parameter row: LoadData first collects the custom attributes that the table stream lists
 * for this row's ID, then reads flags, sequence and the name from the row scheme. The list handed
 * to RowHelper.CustomAttributesRidsConvert is the same instance that CustomAttributes later
 * returns, so whatever that call does to its entries is what callers see.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataParamRow : MetaDataTableRow
	{
		string    m_Name;
		uint      m_Sequence;
		uint      m_Flags;
		List<uint> m_CustomAttributes;

		public MetaDataParamRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		private void LoadCustomAttributes()
		{
			m_CustomAttributes = GetCustomAttributes();
			RowHelper.CustomAttributesRidsConvert(m_CustomAttributes);
		}

		private List<uint> GetCustomAttributes()
		{
			DevExpress.ZenmeRix.AssemblyParser.TableStream stream = this.Scope.MetaData.TableStream;
			return stream.GetParamCustomAttributes((uint)this.ID);
		}

		internal override void LoadData()
		{
			LoadCustomAttributes();

			// The scheme is fetched with as, so row data of another scheme type gives null and the
			// member reads below throw NullReferenceException.
			DevExpress.ZenmeRix.AssemblyParser.ParamScheme scheme = this.GetRowData(8) as DevExpress.ZenmeRix.AssemblyParser.ParamScheme;

			m_Flags    = scheme.Flags;
			m_Sequence = scheme.Sequence;

			uint nameIndex = scheme.NameIndex;
			
			m_Name = this.GetStringsHeapItem(nameIndex);
		}

		public string     Name             { get { return m_Name;             } }
		public uint       Flags            { get { return m_Flags;            } }
		public uint       Sequence         { get { return m_Sequence;         } }
		public List<uint> CustomAttributes { get { return m_CustomAttributes; } }
	}
}
