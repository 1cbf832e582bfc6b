/*
 * Holds the data of one TypeDef row for a scope. LoadData loads everything. LoadWithoutPrivateData
 * and LoadWithoutInternalData first judge visibility from the low three bits of the type
 * attributes and from the chain of enclosing types. They register the types they hide through
 * Scope.AddInvisibleType under the namespace-qualified name. Loading runs LoadCore for interfaces,
 * fields, methods, properties, events, custom attributes and the LoadAdditionalData hook, and only
 * then stores the name and base type. Derived rows supply GenericArguments.
 */
using System;
using System.Collections.Generic;

using DevExpress.ZenmeRix.MetaData.Interop;
using AssemblyParser = DevExpress.ZenmeRix.AssemblyParser;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	abstract class MetaDataTypeDefRow : MetaDataTableRow, IVisibilityRow
	{
		string m_Name;
		uint m_Flags;
		uint m_Extends;
		uint m_EnclosingClass;
		uint[] m_Interfaces;
		uint[] m_Fields;
		uint[] m_Methods;
		uint[] m_Properties;
		uint[] m_Events;

		List<uint> m_CustomAttributes;

		public abstract uint[] GenericArguments
		{
			get;
		}
		public MetaDataTypeDefRow(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			: base(table, id, scope, tableContainer)
		{ }

		void LoadInterfaces()
		{
			List<uint> impls = GetInterfaces();
			m_Interfaces = RowHelper.InterfaceImplConvert(impls);
		}

		List<uint> GetInterfaces()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetInterfaceImpl((uint)ID);
		}

		/// <summary>
		/// Field rows run from this type's FieldList to the next type's FieldList, or to the end of
		/// the Field table for the last type, and a null range becomes an empty array. LoadMethods
		/// follows the same scheme with MethodList.
		/// </summary>
		void LoadFields()
		{
			uint lastFieldRid = 0;
			AssemblyParser.TypeDefScheme startScheme = GetRowData(0x02) as AssemblyParser.TypeDefScheme;
			uint fieldStartID = startScheme.FieldList;

			AssemblyParser.TypeDefScheme endScheme = GetNextRowData(0x02) as AssemblyParser.TypeDefScheme;
			if (endScheme == null)
			{
				lastFieldRid = GetRowDataEndIndex(AssemblyParser.TableType.Field);
			}
			else
			{
				lastFieldRid = endScheme.FieldList;
			}

			m_Fields = MetaDataToken.TokensFromRids(0x04000000, fieldStartID, lastFieldRid);
			if (m_Fields == null)
			{
				m_Fields = MemoryHelper.EmptyUint32Array;
			}
		}

		void LoadMethods()
		{
			uint lastMethodRid = 0;
			AssemblyParser.TypeDefScheme startScheme = GetRowData(0x02) as AssemblyParser.TypeDefScheme;
			uint methodStartID = startScheme.MethodList;
			AssemblyParser.TypeDefScheme endScheme = GetNextRowData(0x02) as AssemblyParser.TypeDefScheme;
			if (endScheme == null)
			{
				lastMethodRid = GetRowDataEndIndex(AssemblyParser.TableType.MethodDef);
			}
			else
			{
				lastMethodRid = endScheme.MethodList;
			}

			m_Methods = MetaDataToken.TokensFromRids(0x06000000, methodStartID, lastMethodRid);
			if (m_Methods == null)
			{
				m_Methods = MemoryHelper.EmptyUint32Array;
			}
		}

		/// <summary>
		/// Properties come from the table stream's mapping for this type rather than from a list
		/// column; with no mapping the type gets an empty array.
		/// </summary>
		void LoadProperties()
		{
			AssemblyParser.MappingContainer mapping = GetPropertiesMapping();
			if (mapping == null)
			{
				m_Properties = MemoryHelper.EmptyUint32Array;
				return;
			}

			uint firstRid = mapping.Start;
			uint lastRid = mapping.End;
			m_Properties = MetaDataToken.TokensFromRids(0x17000000, firstRid, lastRid);
		}

		AssemblyParser.MappingContainer GetPropertiesMapping()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetPropertiesTypeMapping((uint)ID);
		}

		void LoadEvents()
		{
			AssemblyParser.MappingContainer mapping = GetEventsMapping();
			if (mapping == null)
			{
				m_Events = MemoryHelper.EmptyUint32Array;
				return;
			}

			uint firstRid = mapping.Start;
			uint lastRid = mapping.End;
			m_Events = MetaDataToken.TokensFromRids(0x14000000, firstRid, lastRid);
		}

		AssemblyParser.MappingContainer GetEventsMapping()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetEventsTypeMapping((uint)ID);
		}

		void LoadCustomAttributes()
		{
			m_CustomAttributes = GetCustomAttributes();
			RowHelper.CustomAttributesRidsConvert(m_CustomAttributes);
		}

		List<uint> GetCustomAttributes()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetTypeCustomAttributes((uint)ID);
		}

		/// <summary>
		/// Looks up the row number of the enclosing type and returns it as a TypeDef token; only
		/// LoadData uses this.
		/// </summary>
		uint GetEnclosingClass()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			uint enclosingClass = tables.GetEnclosingClass((uint)ID);
			return MetaDataToken.TokenFromRid(enclosingClass, 0x02000000);
		}

		/// <summary>
		/// Besides giving its answer, this stores the enclosing class token as a side effect, and
		/// IsNestedVisibleForPrivate does the same. This is how the filtered load paths fill
		/// EnclosingClass. A type with no enclosing class counts as visible without further checks.
		/// </summary>
		bool IsNestedVisible(uint visibility)
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			uint nestedClass = tables.GetEnclosingClass((uint)ID);
			m_EnclosingClass = MetaDataToken.TokenFromRid(nestedClass, 0x02000000);
			if (nestedClass == 0)
			{
				return true;
			}

			return ParentIsVisible(tables, nestedClass);
		}

		bool IsNestedVisibleForPrivate(uint visibility)
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			uint nestedClass = tables.GetEnclosingClass((uint)ID);
			m_EnclosingClass = MetaDataToken.TokenFromRid(nestedClass, 0x02000000);
			if (nestedClass == 0)
			{
				return true;
			}

			return ParentIsVisibleForPrivate(tables, nestedClass);
		}

		/// <summary>
		/// Walks the enclosing chain upward. Any ancestor whose access is 0, 3, 5 or 6 (not public,
		/// nested private, nested assembly or nested family-and-assembly in ECMA-335) hides the
		/// type. Reaching an ancestor with no enclosing class means the type is visible.
		/// </summary>
		bool ParentIsVisible(AssemblyParser.TableStream tables, uint parentClass)
		{
			AssemblyParser.TypeDefScheme parentScheme = GetRowData(0x02, (int)parentClass) as AssemblyParser.TypeDefScheme;
			uint parentAccess = parentScheme.TypeAttributesMask & 0x07;
			switch (parentAccess)
			{
				case 0x00:
				case 0x03:
				case 0x05:
				case 0x06:
					{
						return false;
					}
			}
			uint parentParent = tables.GetEnclosingClass(parentClass);
			if (parentParent == 0)
			{
				return true;
			}
			return ParentIsVisible(tables, parentParent);
		}

		/// <summary>
		/// A looser walk for the private-only filter, in which only a nested-private (0x03)
		/// ancestor hides the type.
		/// </summary>
		bool ParentIsVisibleForPrivate(AssemblyParser.TableStream tables, uint parentClass)
		{
			AssemblyParser.TypeDefScheme parentScheme = GetRowData(0x02, (int)parentClass) as AssemblyParser.TypeDefScheme;
			uint parentAccess = parentScheme.TypeAttributesMask & 0x07;
			if (parentAccess == 0x03)
			{
				return false;
			}

			uint parentParent = tables.GetEnclosingClass(parentClass);
			if (parentParent == 0)
			{
				return true;
			}
			return ParentIsVisibleForPrivate(tables, parentParent);
		}

		public bool LoadWithoutPrivateData()
		{
			AssemblyParser.TypeDefScheme typeDef = GetRowData(0x02) as AssemblyParser.TypeDefScheme;
			m_Flags = typeDef.TypeAttributesMask;
			uint visibility = 0x07 & this.m_Flags;
			uint typeNameIndex = typeDef.TypeNameIndex;
			string typeName = GetStringsHeapItem(typeNameIndex);
			uint namespaceNameIndex = typeDef.TypeNamespaceIndex;
			string namespaceName = GetStringsHeapItem(namespaceNameIndex);
			string fullName;
			// The || short-circuits, so a nested-private type never reaches
			// IsNestedVisibleForPrivate and keeps EnclosingClass at 0. A rejected type keeps Flags
			// but gets no Name.
			if ((visibility == 0x03) || (!IsNestedVisibleForPrivate(visibility)))
			{
				fullName = RowHelper.CombainName(namespaceName, typeName);
				Scope.AddInvisibleType((uint)ID, fullName);
				return false;
			}

			LoadCore();
			m_Name = RowHelper.CombainName(namespaceName, typeName);
			uint extendsIndex = typeDef.Extends;
			m_Extends = GetExtends(extendsIndex);
			return true;
		}

		public bool LoadWithoutInternalData()
		{
			AssemblyParser.TypeDefScheme typeDef = GetRowData(0x02) as AssemblyParser.TypeDefScheme;
			m_Flags = typeDef.TypeAttributesMask;
			uint visibility = 0x07 & this.m_Flags;
			uint typeNameIndex = typeDef.TypeNameIndex;
			string typeName = GetStringsHeapItem(typeNameIndex);
			uint namespaceNameIndex = typeDef.TypeNamespaceIndex;
			string namespaceName = GetStringsHeapItem(namespaceNameIndex);
			// The && short-circuits, so IsNestedVisible runs here only when the type's own access
			// passes.
			bool isVisible = visibility != 0x00 && visibility != 0x03 && visibility != 0x05 && visibility != 0x06 && IsNestedVisible(visibility);
			if (!isVisible)
			{
				string fullName = RowHelper.CombainName(namespaceName, typeName);
				Scope.AddInvisibleType((uint)ID, fullName);

				// A type registered invisible is still loaded unless it is nested private or has a
				// hidden ancestor. For example, access 5 under a public enclosing type is
				// registered above, passes this test and returns true with full data. In that case
				// IsNestedVisible runs twice and stores EnclosingClass again.
				if ((visibility == 0x03) || (!IsNestedVisible(visibility)))
				{
					return false;
				}
			}
			LoadCore();
			m_Name = RowHelper.CombainName(namespaceName, typeName);
			uint extendsIndex = typeDef.Extends;
			m_Extends = GetExtends(extendsIndex);
			return true;
		}

		/// <summary>
		/// Loads with no visibility filter and sets EnclosingClass through GetEnclosingClass; here
		/// Flags is set only after LoadCore.
		/// </summary>
		internal sealed override void LoadData()
		{
			LoadCore();
			AssemblyParser.TypeDefScheme typeDef = GetRowData(0x02) as AssemblyParser.TypeDefScheme;
			m_Flags = typeDef.TypeAttributesMask;
			uint typeNameIndex = typeDef.TypeNameIndex;
			string typeName = GetStringsHeapItem(typeNameIndex);
			uint namespaceNameIndex = typeDef.TypeNamespaceIndex;
			string namespaceName = GetStringsHeapItem(namespaceNameIndex);
			m_Name = RowHelper.CombainName(namespaceName, typeName);
			uint extendsIndex = typeDef.Extends;
			m_Extends = GetExtends(extendsIndex);
			m_EnclosingClass = GetEnclosingClass();
		}

		/// <summary>
		/// Name and Extends are assigned only after this returns, so a LoadAdditionalData override
		/// sees Name still unset on every path. Flags is already set only on the filtered paths.
		/// </summary>
		void LoadCore()
		{
			LoadInterfaces();
			LoadFields();
			LoadMethods();
			LoadProperties();
			LoadEvents();
			LoadCustomAttributes();
			LoadAdditionalData();
		}

		/// <summary>
		/// A zero coded index means no base type and yields the TypeRef token type 0x01000000 with
		/// row number 0; any other value is converted from a coded index.
		/// </summary>
		uint GetExtends(uint token)
		{
			if (token == 0)
			{
				return 0x01000000;
			}

			return MetaDataToken.TokenFromCodedToken(token, 0x40);
		}

		/// <summary>
		/// Empty hook for derived rows, run as the last step of LoadCore.
		/// </summary>
		protected virtual void LoadAdditionalData()
		{ }

		public string Name
		{
			get { return m_Name; }
		}

		public uint Flags
		{
			get { return m_Flags; }
		}

		public uint Extends
		{
			get { return m_Extends; }
		}

		public uint EnclosingClass
		{
			get { return m_EnclosingClass; }
		}

		public uint[] Interfaces
		{
			get { return m_Interfaces; }
		}

		public uint[] Fields
		{
			get { return m_Fields; }
		}

		public uint[] Methods
		{
			get { return m_Methods; }
		}

		public uint[] Properties
		{
			get { return m_Properties; }
		}

		public uint[] Events
		{
			get { return m_Events; }
		}

		public List<uint> CustomAttributes
		{
			get { return m_CustomAttributes; }
		}
	}

	/// <summary>
	/// TypeDef row for the version 1 factory, which has no generic type arguments.
	/// </summary>
	class MetaDataTypeDefRow1 : MetaDataTypeDefRow
	{
		public MetaDataTypeDefRow1(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			: base(table, id, scope, tableContainer)
		{ }

		public override uint[] GenericArguments
		{
			get
			{
				return MemoryHelper.EmptyUint32Array;
			}
		}
	}
}
