/*
 * Loads a property row in two parts: LoadCore reads the name, the signature blob and the custom
 * attributes, while the accessor method tokens come from the PropertyContainer the table stream
 * returns for this row's ID. LoadData runs both parts unconditionally, whereas
 * LoadWithoutInternalData and LoadWithoutPrivateData run LoadCore only when accessors exist and
 * GetAccessorsIfVisible succeeds, returning false otherwise. After a false result Name, Blob and
 * CustomAttributes stay unset.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal class MetaDataPropertyRow : MetaDataTableRow, IVisibilityRow
	{
		private string            m_Name;
		private byte[]            m_Blob;
		private uint              m_GetMethod;
		private uint              m_SetMethod;
		private List<uint>        m_CustomAttributes;

		public MetaDataPropertyRow(MetaDataTable table, int id, MetaDataScope scope, DevExpress.ZenmeRix.AssemblyParser.TableContainer tableContainer) : base(table, id, scope, tableContainer)
		{
		}

		private void LoadCore()
		{
			DevExpress.ZenmeRix.AssemblyParser.PropertyScheme scheme = this.GetRowData(23) as DevExpress.ZenmeRix.AssemblyParser.PropertyScheme;

			uint nameIndex = scheme.NameIndex;

			m_Name = this.GetStringsHeapItem(nameIndex);

			uint typeIndex = scheme.Type;
			m_Blob = this.GetBlobHeapItem(typeIndex);

			this.LoadCustomAttributes();
		}

		private void LoadCustomAttributes()
		{
			m_CustomAttributes = GetCustomAttributes();
			RowHelper.CustomAttributesRidsConvert(m_CustomAttributes);
		}

		private List<uint> GetCustomAttributes()
		{
			DevExpress.ZenmeRix.AssemblyParser.TableStream stream = this.Scope.MetaData.TableStream;
			return stream.GetPropertyCustomAttributes((uint)this.ID);
		}

		public bool LoadWithoutInternalData()
		{
			// Zeroing first gives 0 tokens when the stream has no accessors; otherwise the out
			// arguments of GetAccessorsIfVisible overwrite these fields, even when it returns
			// false.
			m_GetMethod = 0;
			m_SetMethod = 0;

			DevExpress.ZenmeRix.AssemblyParser.PropertyContainer accessors = this.GetPropertyAccessors();

			// Mind the out order: the set method token comes first, then the get method.
			if (accessors == null || !accessors.GetAccessorsIfVisible(out m_SetMethod, out m_GetMethod, this.Scope))
				return false;

			LoadCore();
			return true;
		}

		/// <summary>
		/// Same steps and result as LoadWithoutInternalData; the only difference is that accessors
		/// are fetched before the fields are zeroed.
		/// </summary>
		public bool LoadWithoutPrivateData()
		{
			DevExpress.ZenmeRix.AssemblyParser.PropertyContainer accessors = this.GetPropertyAccessors();

			m_GetMethod		= 0;
			m_SetMethod		= 0;

			if (accessors == null || !accessors.GetAccessorsIfVisible(out m_SetMethod, out m_GetMethod, this.Scope))
				return false;

			LoadCore();
			return true;
		}

		internal override void LoadData()
		{
			LoadCore();
			DevExpress.ZenmeRix.AssemblyParser.PropertyContainer accessors = this.GetPropertyAccessors();

			m_GetMethod = 0;
			m_SetMethod = 0;

			// Unlike the visibility-checked loads, GetAccessors is called with no visibility test,
			// and LoadCore has already run whether or not accessors exist.
			if (accessors != null)
				accessors.GetAccessors(out m_SetMethod, out m_GetMethod);
		}

		private DevExpress.ZenmeRix.AssemblyParser.PropertyContainer GetPropertyAccessors()
		{
			DevExpress.ZenmeRix.AssemblyParser.TableStream stream = this.Scope.MetaData.TableStream;
			return stream.PropertyAccessors((uint)this.ID);
		}

		public string       Name             { get { return m_Name;             } }
		public byte[]       Blob             { get { return m_Blob;             } }
		public uint         GetMethod        { get { return m_GetMethod;        } }
		public uint         SetMethod        { get { return m_SetMethod;        } }
		public List<uint>   CustomAttributes { get { return m_CustomAttributes; } }
	}
}
