/*
 * Creates the row object for one metadata table row, choosing the row class from the table's ID
 * through a single factory variant picked from the major framework version that ScopeManager
 * reports. NewRow is the entry point: it checks the table and forwards to that variant's
 * CreateRow. The version 1 variant uses the "1" TypeDef and MethodDef rows. The version 2 variant
 * uses the "2" rows and adds the generic parameter, method spec and generic parameter constraint
 * tables. An ID that neither variant lists gets a row whose LoadData reads nothing.
 */
using System;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal
{
	internal abstract class MetaDataTableRowFactory
	{
		/// <summary>
		/// The variant chosen in the static constructor; every NewRow call in the process goes
		/// through this one instance.
		/// </summary>
		static MetaDataTableRowFactory m_Factory;

		protected abstract MetaDataTableRow CreateRow(MetaDataTable table, int rowID, MetaDataScope scope, AssemblyParser.TableContainer tableContainer);

		/// <exclude/>
		private MetaDataTableRowFactory()
		{ }

		/// <summary>
		/// Runs before the first use of this type, so ScopeManager.FrameworkVersion must already
		/// hold its final value by then; a later change has no effect on which mapping is used.
		/// </summary>
		static MetaDataTableRowFactory()
		{
			m_Factory = CreateFactory();
		}

		/// <summary>
		/// Only major version 1 selects the first variant; 2 and every other value, such as 4, fall
		/// to the default and get the version 2 mapping.
		/// </summary>
		static MetaDataTableRowFactory CreateFactory()
		{
			switch (ScopeManager.FrameworkVersion.Major)
			{
				case 1:
					return new MetaDataTableRowFactory1();
				case 2:
				default:
					return new MetaDataTableRowFactory2();
			}
		}

		/// <summary>
		/// Only table is checked for null; rowID, scope and tableContainer are passed on unchecked
		/// here.
		/// </summary>
		public static MetaDataTableRow NewRow(MetaDataTable table, int rowID, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
		{
			if (table == null)
			{
				throw new ArgumentNullException("table");
			}
			return m_Factory.CreateRow(table, rowID, scope, tableContainer);
		}

		/// <summary>
		/// Fallback for table IDs with no row class of their own; its empty LoadData leaves the row
		/// with only what the base constructor stores.
		/// </summary>
		class DefaultMetaDataTableRow : MetaDataTableRow
		{
			public DefaultMetaDataTableRow(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
				: base(table, id, scope, tableContainer)
			{ }

			internal override void LoadData()
			{ }
		}

		class MetaDataTableRowFactory1 : MetaDataTableRowFactory
		{
			protected override MetaDataTableRow CreateRow(MetaDataTable table, int rowID, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			{
				// Shifting the table ID into the top byte turns it into the token type value, so
				// each case reads like a token prefix. For example, ID 0x06 becomes 0x06000000 and
				// yields a MethodDef row. The table numbers follow the ECMA-335 metadata table
				// order.
				switch ((uint)(table.ID << 24))
				{
					case 0x00000000:
						return new MetaDataModuleRow(table, rowID, scope, tableContainer);
					case 0x01000000:
						return new MetaDataTypeRefRow(table, rowID, scope, tableContainer);
					case 0x02000000:
						return new MetaDataTypeDefRow1(table, rowID, scope, tableContainer);
					case 0x04000000:
						return new MetaDataFieldRow(table, rowID, scope, tableContainer);
					case 0x06000000:
						return new MetaDataMethodDefRow1(table, rowID, scope, tableContainer);
					case 0x08000000:
						return new MetaDataParamRow(table, rowID, scope, tableContainer);
					case 0x09000000:
						return new MetaDataInterfaceImplRow(table, rowID, scope, tableContainer);
					case 0x0A000000:
						return new MetaDataMemberRefRow(table, rowID, scope, tableContainer);
					case 0x0B000000:
						return new MetaDataConstantRow(table, rowID, scope, tableContainer);
					case 0x0C000000:
						return new MetaDataCustomAttributeRow(table, rowID, scope, tableContainer);
					case 0x0E000000:
						return new MetaDataPermissionRow(table, rowID, scope, tableContainer);
					case 0x11000000:
						return new MetaDataSignatureRow(table, rowID, scope, tableContainer);
					case 0x14000000:
						return new MetaDataEventRow(table, rowID, scope, tableContainer);
					case 0x17000000:
						return new MetaDataPropertyRow(table, rowID, scope, tableContainer);
					case 0x1A000000:
						return new MetaDataModuleRefRow(table, rowID, scope, tableContainer);
					case 0x1B000000:
						return new MetaDataTypeSpecRow(table, rowID, scope, tableContainer);
					case 0x20000000:
						return new MetaDataAssemblyRow(table, rowID, scope, tableContainer);
					case 0x23000000:
						return new MetaDataAssemblyRefRow(table, rowID, scope, tableContainer);
					case 0x26000000:
						return new MetaDataFileRow(table, rowID, scope, tableContainer);
					case 0x27000000:
						return new MetaDataExportedTypeRow(table, rowID, scope, tableContainer);
					case 0x28000000:
						return new MetaDataManifestResourceRow(table, rowID, scope, tableContainer);
					// Unlisted IDs, including the generic tables in this variant, get an empty
					// default row rather than an exception.
					default:
						return new DefaultMetaDataTableRow(table, rowID, scope, tableContainer);
				}
			}
		}

		/// <summary>
		/// Same as the version 1 mapping except for the "2" TypeDef and MethodDef rows and the
		/// three generic tables at the end.
		/// </summary>
		class MetaDataTableRowFactory2 : MetaDataTableRowFactory
		{
			protected override MetaDataTableRow CreateRow(MetaDataTable table, int rowID, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			{
				switch ((uint)(table.ID << 24))
				{
					case 0x00000000:
						return new MetaDataModuleRow(table, rowID, scope, tableContainer);
					case 0x01000000:
						return new MetaDataTypeRefRow(table, rowID, scope, tableContainer);
					case 0x02000000:
						return new MetaDataTypeDefRow2(table, rowID, scope, tableContainer);
					case 0x04000000:
						return new MetaDataFieldRow(table, rowID, scope, tableContainer);
					case 0x06000000:
						return new MetaDataMethodDefRow2(table, rowID, scope, tableContainer);
					case 0x08000000:
						return new MetaDataParamRow(table, rowID, scope, tableContainer);
					case 0x09000000:
						return new MetaDataInterfaceImplRow(table, rowID, scope, tableContainer);
					case 0x0A000000:
						return new MetaDataMemberRefRow(table, rowID, scope, tableContainer);
					case 0x0B000000:
						return new MetaDataConstantRow(table, rowID, scope, tableContainer);
					case 0x0C000000:
						return new MetaDataCustomAttributeRow(table, rowID, scope, tableContainer);
					case 0x0E000000:
						return new MetaDataPermissionRow(table, rowID, scope, tableContainer);
					case 0x11000000:
						return new MetaDataSignatureRow(table, rowID, scope, tableContainer);
					case 0x14000000:
						return new MetaDataEventRow(table, rowID, scope, tableContainer);
					case 0x17000000:
						return new MetaDataPropertyRow(table, rowID, scope, tableContainer);
					case 0x1A000000:
						return new MetaDataModuleRefRow(table, rowID, scope, tableContainer);
					case 0x1B000000:
						return new MetaDataTypeSpecRow(table, rowID, scope, tableContainer);
					case 0x20000000:
						return new MetaDataAssemblyRow(table, rowID, scope, tableContainer);
					case 0x23000000:
						return new MetaDataAssemblyRefRow(table, rowID, scope, tableContainer);
					case 0x26000000:
						return new MetaDataFileRow(table, rowID, scope, tableContainer);
					case 0x27000000:
						return new MetaDataExportedTypeRow(table, rowID, scope, tableContainer);
					case 0x28000000:
						return new MetaDataManifestResourceRow(table, rowID, scope, tableContainer);
					// These three tables are mapped only here, so generic parameters, method
					// instantiations and constraints are loaded only when this variant is chosen.
					case 0x2A000000:
						return new MetaDataGenericParamRow(table, rowID, scope, tableContainer);
					case 0x2B000000:
						return new MetaDataMethodSpecRow(table, rowID, scope, tableContainer);
					case 0x2C000000:
						return new MetaDataGenericParamConstraintRow(table, rowID, scope, tableContainer);
					default:
						return new DefaultMetaDataTableRow(table, rowID, scope, tableContainer);
				}
			}
		}
	}
}
