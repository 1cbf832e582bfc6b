/*
 * Row for a generic parameter. LoadData reads the raw scheme from table 0x2A and stores the
 * parameter's number, its flags, its owner (converted from a coded index to a token) and its name
 * from the strings heap. It then collects the constraint tokens that the table stream lists for
 * this row. Every property holds its default until LoadData has run.
 */
using System;
using System.Collections.Generic;

using DevExpress.ZenmeRix.MetaData.Interop;
using AssemblyParser = DevExpress.ZenmeRix.AssemblyParser;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	class MetaDataGenericParamRow : MetaDataTableRow
	{
		uint m_Flags;
		uint m_Index;
		string m_Name;
		uint m_Owner;

		/// <summary>
		/// Null until LoadData; it is filled last, after the scalar columns.
		/// </summary>
		uint[] m_GenericParamConstraints;

		public MetaDataGenericParamRow(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			: base(table, id, scope, tableContainer)
		{ }

		void LoadGenericParamConstraints()
		{
			m_GenericParamConstraints = GetGenericParamConstraints();
		}

		/// <summary>
		/// Asks the table stream for the constraints that belong to this row's ID and converts that
		/// list with RowHelper into the returned array.
		/// </summary>
		uint[] GetGenericParamConstraints()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			List<uint> constraints = tables.GetGenericParamConstraints((uint)ID);
			uint[] typeConstraints = RowHelper.GenericParamConstraintsConvert(constraints);
			return typeConstraints;
		}

		internal override void LoadData()
		{
			AssemblyParser.GenericParamScheme genericParam = GetRowData(0x2a) as AssemblyParser.GenericParamScheme;
			m_Index = genericParam.Number;
			m_Flags = genericParam.Flags;
			uint ownerIndex = genericParam.Owner;
			m_Owner = MetaDataToken.TokenFromCodedToken(ownerIndex, 0x4c);
			uint nameIndex = genericParam.NameIndex;
			m_Name = GetStringsHeapItem(nameIndex);

			LoadGenericParamConstraints();
		}

		public uint Flags
		{
			get { return m_Flags; }
		}

		public uint Index
		{
			get { return m_Index; }
		}

		public string Name
		{
			get { return m_Name; }
		}

		public uint Owner
		{
			get { return m_Owner; }
		}

		public uint[] GenericParamConstraints
		{
			get { return m_GenericParamConstraints; }
		}
	}
}
