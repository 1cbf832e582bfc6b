/*
 * Parses the header of the metadata table stream, taken from "#~" or else "#-", and reads all
 * tables lazily on the first use of Tables. On top of those tables it builds reverse lookups on
 * demand: the owning type of a method, the enclosing class of a nested type, event and property
 * accessors, generic parameters and constraints, interface implementations, custom attributes and
 * event or property row ranges. Each lookup first calls its Set method, which fills its
 * dictionaries once by walking one table in row order. The dictionaries then stay cached until
 * CleanUp drops them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.ZenmeRix.MetaData.Interop;
using System.ComponentModel;
using DevExpress.ZenmeRix.AssemblyResolver;
namespace DevExpress.ZenmeRix.AssemblyParser
{
	internal class TableStream
	{
		private MetaData m_MetaData;
		private ByteReader m_Reader;

		private byte m_MajorVersion;
		private byte m_MinorVersion;
		private byte m_HeapSizes;
		/// <summary>
		/// One entry per table kind, true where the Valid mask marks the table as present; the
		/// count of true entries gives how many row counts follow the header.
		/// </summary>
		private bool[] m_Valid;
		/// <summary>
		/// Row counts in the order the present tables appear, one uint for each true entry in
		/// m_Valid.
		/// </summary>
		private uint[] m_Rows;
		private TableContainer _Tables;
		private TableRowsInfo m_RowsNumbers;

		/// <summary>
		/// Each dictionary below stays null until its Set method first runs, and then holds the
		/// lookup built from one table.
		/// </summary>
		private Dictionary<uint, uint> _EnlclosingClasses;
		private Dictionary<uint, uint> _Methods;
		private Dictionary<uint, EventContainer> _Events;
		private Dictionary<uint, PropertyContainer> _Property;
		private Dictionary<uint, List<uint>> _TypeGenericArguments;
		private Dictionary<uint, List<uint>> _MethodGenericArguments;
		private Dictionary<uint, MethodSemanticsContainer> _MethodSemanticsForMethodDef;
		private Dictionary<uint, List<uint>> _MethodCustomAttributes;
		private Dictionary<uint, List<uint>> _ParamCustomAttributes;
		private Dictionary<uint, List<uint>> _TypeCustomAttributes;
		private Dictionary<uint, List<uint>> _FieldCustomAttributes;
		private Dictionary<uint, List<uint>> _PropertyCustomAttributes;
		private Dictionary<uint, MappingContainer> _EventsTypeMapping;
		private Dictionary<uint, MappingContainer> _PropertiesTypeMapping;
		private Dictionary<uint, List<uint>> _InterfaceImpl;
		private Dictionary<uint, List<uint>> _GenericParamConstraints;
		#region .ctor
		internal TableStream(MetaData metaData)
		{
			if (metaData == null) throw new ArgumentNullException("metaData");

			this.m_MetaData = metaData;
			this.m_Reader = metaData.GetByteReaderForStream("#~");
			if (this.m_Reader == null) this.m_Reader = metaData.GetByteReaderForStream("#-");

			// Skips the 4 reserved bytes so the next two reads get the major and minor version.
			this.m_Reader.Skip(4);
			this.m_MajorVersion = this.m_Reader.ReadByte();
			this.m_MinorVersion = this.m_Reader.ReadByte();
			this.m_HeapSizes = this.m_Reader.ReadByte();
			// Skips the reserved byte after HeapSizes; HeapSizes is later passed to every scheme
			// reader to size heap indexes.
			this.m_Reader.Skip(1);

			// Expands the 64-bit Valid mask into m_Valid, then skips the following 8-byte mask so
			// that GetRows starts at the first row count.
			this.m_Valid = Bits.ToArray(this.m_Reader.ReadUInt64());
			this.m_Reader.Skip(8);
			// GetRows depends on m_Valid, so it must run after the mask is read. It leaves the
			// reader at the first table row, which is where Tables starts reading later.
			this.m_Rows = this.GetRows();

            this.m_RowsNumbers = TablesReader.CalculateRows(this.m_Valid, this.m_Rows);
		}
		#endregion

		#region Help Methods

		/// <summary>
		/// Returns the consecutive rids from startRid up to but not including endRid, or an empty
		/// array when endRid is not greater; for 5 and 8 the result is 5, 6, 7.
		/// </summary>
		private static uint[] GetMethods(uint startRid, uint endRid)
		{
			if (endRid <= startRid)
				return new uint[0];
			uint[] methods = new uint[endRid - startRid];
			for (uint i = 0; i < endRid - startRid; i++)
			{
				methods[i] = startRid + i;
			}
			return methods;
		}
		#endregion
		/// <summary>
		/// Returns the event row range of a TypeDef rid from EventMap, or null when that type has
		/// no EventMap row.
		/// </summary>
		internal MappingContainer GetEventsTypeMapping(uint rid)
		{
			SetEventsTypeMapping();
			if (!this._EventsTypeMapping.ContainsKey(rid))
				return null;
			return this._EventsTypeMapping[rid];
		}
		internal MappingContainer GetPropertiesTypeMapping(uint rid)
		{
			SetPropertiesTypeMapping();
			if (!this._PropertiesTypeMapping.ContainsKey(rid))
				return null;
			return this._PropertiesTypeMapping[rid];
		}
		/// <summary>
		/// Returns 0 for a rid with no NestedClass row.
		/// </summary>
		internal uint GetEnclosingClass(uint rid)
		{
			SetEnclosingClasses();
			if (!this._EnlclosingClasses.ContainsKey(rid))
				return 0;

			uint ret = this._EnlclosingClasses[rid];
			return ret;
		}

		/// <summary>
		/// Looks up the TypeDef that owns a MethodDef rid, returning 0 when no type's method range
		/// covers it.
		/// </summary>
		internal uint GetParentType(uint rid)
		{
			SetMethods();
			if (!this._Methods.ContainsKey(rid))
				return 0;
			uint parent = this._Methods[rid];
			return parent;
		}
		#region Events/Properties
		/// <summary>
		/// Maps an Event rid to its add, remove and raise accessors taken from MethodSemantics;
		/// null when no semantics row names the event.
		/// </summary>
		internal EventContainer EventAccessors(uint rid)
		{
			SetEventAndPropertyAccessors();
			if (!this._Events.ContainsKey(rid))
				return null;
			EventContainer acessors = this._Events[rid];

			return acessors;
		}

		/// <summary>
		/// Returns the GenericParam rids owned by a TypeDef rid in table order, or null when there
		/// are none. The list is the cached instance, so a caller's changes show up in later calls.
		/// </summary>
		internal List<uint> TypeGenericArguments(uint rid)
		{
			SetGenericArguments();
			if (!this._TypeGenericArguments.ContainsKey(rid))
				return null;

			List<uint> ret = this._TypeGenericArguments[rid];
			return ret;
		}

		/// <summary>
		/// Keyed by a constraint's Owner value. The list holds full GenericParamConstraint tokens,
		/// unlike the rid lists the other lookups return.
		/// </summary>
		internal List<uint> GetGenericParamConstraints(uint rid)
		{
			SetGenericParamConstraints();
			if (!this._GenericParamConstraints.ContainsKey(rid))
				return null;

			List<uint> ret = this._GenericParamConstraints[rid];
			return ret;
		}

		/// <summary>
		/// Works like TypeGenericArguments, but for owners whose TypeOrMethodDef tag is not 0.
		/// </summary>
		internal List<uint> MethodGenericArguments(uint rid)
		{
			SetGenericArguments();

			if (!this._MethodGenericArguments.ContainsKey(rid))
				return null;

			List<uint> ret = this._MethodGenericArguments[rid];

			return ret;
		}

		/// <summary>
		/// Maps a Property rid to its getter and setter; null when no MethodSemantics row names the
		/// property.
		/// </summary>
		internal PropertyContainer PropertyAccessors(uint rid)
		{
			SetEventAndPropertyAccessors();
			if (!this._Property.ContainsKey(rid))
				return null;
			PropertyContainer propertyAcessors = this._Property[rid];

			return propertyAcessors;
		}
		#endregion
		#region Attributes
		/// <summary>
		/// The custom attribute lookups return a new empty list on a miss rather than null, unlike
		/// the other lookups here.
		/// </summary>
		internal List<uint> GetMethodCustomAttributes(uint rid)
		{
			SetCustomAttributes();

			if (!this._MethodCustomAttributes.ContainsKey(rid))
				return new List<uint>();

			return this._MethodCustomAttributes[rid];
		}

		internal List<uint> GetFieldCustomAttributes(uint rid)
		{
			SetCustomAttributes();

			if (!this._FieldCustomAttributes.ContainsKey(rid))
				return new List<uint>();

			return this._FieldCustomAttributes[rid];
		}
		internal List<uint> GetPropertyCustomAttributes(uint rid)
		{
			SetCustomAttributes();

			if (!this._PropertyCustomAttributes.ContainsKey(rid))
				return new List<uint>();

			return this._PropertyCustomAttributes[rid];
		}
		/// <summary>
		/// Returns the InterfaceImpl rids whose Class value equals rid, or null when there are
		/// none.
		/// </summary>
		internal List<uint> GetInterfaceImpl(uint rid)
		{
			SetInterfaceImpl();

			if (!this._InterfaceImpl.ContainsKey(rid))
				return null;

			return this._InterfaceImpl[rid];
		}
		internal List<uint> GetTypeCustomAttributes(uint rid)
		{
			SetCustomAttributes();

			if (!this._TypeCustomAttributes.ContainsKey(rid))
				return new List<uint>();

			return this._TypeCustomAttributes[rid];
		}

		internal List<uint> GetParamCustomAttributes(uint rid)
		{
			SetCustomAttributes();

			if (!this._ParamCustomAttributes.ContainsKey(rid))
				return new List<uint>();

			return this._ParamCustomAttributes[rid];
		}
		#endregion
		#region Events And Properties Stuff
		/// <summary>
		/// For a MethodDef rid, returns each event or property token the method is an accessor of,
		/// together with the semantics flags, or null for a method with no MethodSemantics row.
		/// </summary>
		internal MethodSemanticsContainer MethodSemanticsForMethodDef(uint methodDefRid)
		{
			SetEventAndPropertyAccessors();
			if (!this._MethodSemanticsForMethodDef.ContainsKey(methodDefRid))
				return null;
			MethodSemanticsContainer meths = this._MethodSemanticsForMethodDef[methodDefRid];

			return meths;
		}
		/// <summary>
		/// Builds all three accessor dictionaries in one pass over MethodSemantics, so a call to
		/// any one of the three lookups fills the other two as well.
		/// </summary>
		private void SetEventAndPropertyAccessors()
		{
			if (this._Events != null && this._Property != null && this._MethodSemanticsForMethodDef != null) return;
			this._Events = new Dictionary<uint, EventContainer>();
			this._Property = new Dictionary<uint, PropertyContainer>();

			this._MethodSemanticsForMethodDef = new Dictionary<uint, MethodSemanticsContainer>();
			TableSchemeList list = this.Tables.GetTable(TableType.MethodSemantics);
			for (int i = 0, l = list.Count; i < l; i++)
			{
				MethodSemanticsScheme scheme = list[i] as MethodSemanticsScheme;
				ushort semantics = scheme.Semantics;
				uint methodToken = scheme.Method;
				uint association = scheme.Association;

				// Association is a HasSemantic coded index, which AddEventOrPropertyAccessor
				// decodes into an Event or Property rid.
				AddEventOrPropertyAccessor(association, (uint)DECORATED_REFERENCE_TYPE.HasSemantic, semantics, methodToken);
			}
		}
		#endregion
		#region Generics
		/// <summary>
		/// Fills the type and method generic parameter lists in one pass. GenericParam row i gets
		/// rid i + 1, so each owner's list follows table order.
		/// </summary>
		private void SetGenericArguments()
		{
			if (this._TypeGenericArguments != null && this._MethodGenericArguments != null) return;
			this._TypeGenericArguments = new Dictionary<uint, List<uint>>();
			this._MethodGenericArguments = new Dictionary<uint, List<uint>>();

			TableSchemeList list = this.Tables.GetTable(TableType.GenericParam);

			for (int i = 0, l = list.Count; i < l; i++)
			{
				GenericParamScheme scheme = list[i] as GenericParamScheme;
				uint ownerToken = scheme.Owner;
				uint genericParamRid = (uint)(i + 1);


				AddGenericArgument(ownerToken, (uint)DECORATED_REFERENCE_TYPE.TypeOrMethodDef, genericParamRid);
			}
		}

		private void SetGenericParamConstraints()
		{
			if (this._GenericParamConstraints != null) return;
			this._GenericParamConstraints = new Dictionary<uint, List<uint>>();

			TableSchemeList list = this.Tables.GetTable(TableType.GenericParamConstraint);

			for (int i = 0, l = list.Count; i < l; i++)
			{
				GenericParamConstraintScheme scheme = list[i] as GenericParamConstraintScheme;
				uint ownerToken = scheme.Owner;
				uint constraintParamRid = (uint)(i + 1);
				// Turns the 1-based row number into a full token of the GenericParamConstraint
				// type before storing it.
				uint constraintParamToken = MetaDataToken.TokenFromRid(constraintParamRid, (uint)TokenType.GenericParamConstraint);
				AddListElement(ownerToken, constraintParamToken, this._GenericParamConstraints);
			}
		}
		#endregion
		#region Mappings
		private void SetEventsTypeMapping()
		{
			SetMapping(ref this._EventsTypeMapping, TableType.EventMap);
		}
		private void SetPropertiesTypeMapping()
		{
			SetMapping(ref this._PropertiesTypeMapping, TableType.PropertyMap);
		}
		/// <summary>
		/// Gives the end for the last map row: one past the last row of the Property table for
		/// PropertyMap, and of the Event table for any other table type.
		/// </summary>
		private uint GetEndMapping(TableType tableType)
		{
			TableType tableTypeToRead = tableType == TableType.PropertyMap ? TableType.Property : TableType.Event;
			return (uint)this.Tables.GetNumberOfRows(tableTypeToRead) + 1;
		}
		#endregion
		/// <summary>
		/// Maps each NestedClass row's NestedClass value to its EnclosingClass value;
		/// Dictionary.Add throws if one nested type appears in two rows.
		/// </summary>
		private void SetEnclosingClasses()
		{
			if (this._EnlclosingClasses != null)
				return;

			this._EnlclosingClasses = new Dictionary<uint, uint>();

			TableSchemeList list = this.Tables.GetTable(TableType.NestedClass);
			for (int i = 0, l = list.Count; i < l; i++)
			{
				NestedClassScheme scheme = list[i] as NestedClassScheme;

				uint nestedClass = scheme.NestedClass;
				uint enclosingClass = scheme.EnclosingClass;

				this._EnlclosingClasses.Add(nestedClass, enclosingClass);
			}
		}
		/// <summary>
		/// Each map row owns the rows from its Start up to the next map row's Start, and the last
		/// row runs to GetEndMapping. For PropertyMap rows starting at 1 and 4 with 6 Property
		/// rows, the first parent gets start 1 and end 4, the second 4 and 7, the end being the
		/// first row not owned. A parent listed twice makes Add throw.
		/// </summary>
		private void SetMapping(ref Dictionary<uint, MappingContainer> mapping, TableType tableType)
		{
			// The ref parameter lets this one routine fill whichever cache field the caller
			// passes, and skip the work when that field is already built.
			if (mapping != null)
				return;

			mapping = new Dictionary<uint, MappingContainer>();

			TableSchemeList list = this.Tables.GetTable(tableType);

			int count = list.Count;
			int lastIndex = count - 1;
			for (int i = 0; i < count; i++)
			{
				IMappingScheme scheme = list[i] as IMappingScheme;
				uint parent = scheme.Parent;
				uint start = scheme.Start;
				uint end = 0;

				if (i == lastIndex)
				{
					end = this.GetEndMapping(tableType);
				}
				else
				{
					scheme = list[i + 1] as IMappingScheme;
					end = scheme.Start;
				}
				MappingContainer cont = new MappingContainer(start, end);
				mapping.Add(parent, cont);
			}
		}
		private void SetMethods()
		{
			if (this._Methods != null)
				return;

			this._Methods = new Dictionary<uint, uint>();
			TableSchemeList list = this.Tables.GetTable(TableType.TypeDef);

			int count = list.Count;
			int lastIndex = count - 1;
			// One past the last MethodDef rid; it ends the final type's run and caps any
			// MethodList that points beyond the table.
			uint methodsEnd = (uint)this.Tables.GetNumberOfRows(TableType.MethodDef) + 1;
			for (int i = 0; i < count; i++)
			{
				TypeDefScheme scheme = list[i] as TypeDefScheme;
				uint start = scheme.MethodList;
				uint end = 0;

				if (i == lastIndex)
				{
					end = methodsEnd;
				}
				else
				{
					scheme = list[i + 1] as TypeDefScheme;
					end = scheme.MethodList;
				}
				if (end > methodsEnd)
					end = methodsEnd;
				uint parent = (uint)(i + 1);
				// With 6 MethodDef rows and TypeDef MethodList values 1, 1, 4, type 1 gets no
				// methods, type 2 gets 1 to 3, and type 3 gets 4 to 6, since the end for the last
				// type is 7.
				uint[] methods = GetMethods(start, end);
				this.SetMethodsParent(parent, methods);
			}
		}
		/// <summary>
		/// Uses the indexer rather than Add, so if two ranges overlap the later TypeDef wins
		/// instead of throwing.
		/// </summary>
		private void SetMethodsParent(uint parentId, uint[] methods)
		{
			foreach (uint methodToken in methods)
			{
				this._Methods[methodToken] = parentId;
			}
		}

		/// <summary>
		/// Splits a coded index. The low bits, as many as GetBitOffset gives for the candidate
		/// tables of type, form index into those tables, and the remaining bits are the rid. With a
		/// 2-bit tag, token 13 (binary 1101) gives index 1 and rid 3. Both outputs stay 0 when type
		/// has no candidate tables.
		/// </summary>
		public static void GetRefTableProps(uint token, uint type, out int index, out uint rid)
		{
			index = 0;
			rid = 0;
			uint[] refs = MetaDataToken.GetRefTypes(type);
			if (refs != null && refs.Length > 0)
			{
				int bitOffset = MetaDataToken.GetBitOffset(refs);

				// ~((-1) << bitOffset) is a mask of the low bitOffset bits, 3 for a width of 2.
				index = (int)(token & ~((-1) << bitOffset));
				rid = token >> bitOffset;
			}

		}
		#region Custom Attributes
		/// <summary>
		/// Files every CustomAttribute row under its owner by the tag of its Parent coded index.
		/// </summary>
		private void SetCustomAttributes()
		{
			if (this._MethodCustomAttributes != null && this._ParamCustomAttributes != null && this._TypeCustomAttributes != null) return;

			this._MethodCustomAttributes = new Dictionary<uint, List<uint>>();
			this._ParamCustomAttributes = new Dictionary<uint, List<uint>>();
			this._TypeCustomAttributes = new Dictionary<uint, List<uint>>();
			this._FieldCustomAttributes = new Dictionary<uint, List<uint>>();
			this._PropertyCustomAttributes = new Dictionary<uint, List<uint>>();

			TableSchemeList list = this.Tables.GetTable(TableType.CustomAttribute);

			for (int i = 0, l = list.Count; i < l; i++)
			{
				CustomAttributeScheme scheme = list[i] as CustomAttributeScheme;
				uint ownerToken = scheme.Parent;
				// CustomAttribute rids are 1-based, so row i is stored as i + 1.
				uint customAttributeRid = (uint)(i + 1);

				AddCustomAttribute(ownerToken, (uint)DECORATED_REFERENCE_TYPE.HasCustomAttribute, customAttributeRid);
			}
		}
		#endregion
		#region AddInterfaceImpl
		/// <summary>
		/// Groups InterfaceImpl rids by the Class value of each row, in table order.
		/// </summary>
		private void SetInterfaceImpl()
		{
			if (this._InterfaceImpl != null) return;
			this._InterfaceImpl = new Dictionary<uint, List<uint>>();

			TableSchemeList list = this.Tables.GetTable(TableType.InterfaceImpl);

			for (int i = 0, l = list.Count; i < l; i++)
			{
				InterfaceImplScheme scheme = list[i] as InterfaceImplScheme;
				uint ownerToken = scheme.Class;
				uint implRid = (uint)(i + 1);

				AddListElement(ownerToken, implRid, this._InterfaceImpl);
			}
		}
		#endregion
		#region AddMethods
		/// <summary>
		/// Only the five tags handled below are recorded; a custom attribute on any other kind of
		/// owner, such as tag 2, is dropped.
		/// </summary>
		private void AddCustomAttribute(uint token, uint type, uint customAttrRid)
		{
			int index = 0;
			uint rid = 0;
			GetRefTableProps(token, type, out index, out rid);

			switch (index)
			{
				case 0: //MethodDef
					this.AddMethodCustomAttribute(rid, customAttrRid);
					break;
				case 1: //Field
					this.AddFieldCustomAttribute(rid, customAttrRid);
					break;
				case 3: //TypeDef
					this.AddTypeCustomAttribute(rid, customAttrRid);
					break;
				case 4: //Param
					this.AddParamCustomAttribute(rid, customAttrRid);
					break;
				case 9: //Property
					this.AddPropertyCustomAttribute(rid, customAttrRid);
					break;
			}
		}
		/// <summary>
		/// Appends elementID to rid's list, creating the list on first use; repeated values are
		/// kept.
		/// </summary>
		private void AddElement(uint rid, uint elementID, Dictionary<uint, List<uint>> list)
		{
			List<uint> listElem = null;
			if (list.ContainsKey(rid))
			{
				listElem = list[rid];
			}
			else
			{
				listElem = new List<uint>();
				list.Add(rid, listElem);
			}
			listElem.Add(elementID);
		}
		private void AddMethodCustomAttribute(uint rid, uint elementID)
		{
			AddElement(rid, elementID, this._MethodCustomAttributes);

		}

		private void AddParamCustomAttribute(uint rid, uint elementID)
		{
			AddElement(rid, elementID, this._ParamCustomAttributes);

		}
		private void AddTypeCustomAttribute(uint rid, uint elementID)
		{
			AddElement(rid, elementID, this._TypeCustomAttributes);

		}

		private void AddFieldCustomAttribute(uint rid, uint elementID)
		{
			AddElement(rid, elementID, this._FieldCustomAttributes);

		}
		private void AddPropertyCustomAttribute(uint rid, uint elementID)
		{
			AddElement(rid, elementID, this._PropertyCustomAttributes);
		}
		#endregion
		#region AddGenerics
		/// <summary>
		/// A TypeOrMethodDef tag of 0 files the parameter under a TypeDef rid, and any other tag
		/// files it under a MethodDef rid.
		/// </summary>
		private void AddGenericArgument(uint token, uint type, uint genericRid)
		{
			int index = 0;
			uint rid = 0;
			GetRefTableProps(token, type, out index, out rid);
			if (index == 0)
			{
				this.AddTypeGeneric(rid, genericRid);
			}
			else
			{
				this.AddMethodGeneric(rid, genericRid);
			}

		}

		private void AddListElement(uint rid, uint elementRid, Dictionary<uint, List<uint>> ridElements)
		{
			List<uint> elems = null;
			if (ridElements.ContainsKey(rid))
			{
				elems = ridElements[rid];
			}
			else
			{
				elems = new List<uint>();
				ridElements.Add(rid, elems);
			}
			elems.Add(elementRid);
		}


		private void AddTypeGeneric(uint rid, uint genericRid)
		{
			AddListElement(rid, genericRid, this._TypeGenericArguments);
		}
		private void AddMethodGeneric(uint rid, uint genericRid)
		{
			AddListElement(rid, genericRid, this._MethodGenericArguments);
		}
		#endregion
		#region AddEventAndProperties
		/// <summary>
		/// Files methodRid by semantics flag: 0x08 as add, 0x10 as remove and 0x20 as raise. Any
		/// other value still creates the container but sets nothing, and a second row with the same
		/// flag replaces the first.
		/// </summary>
		private void AddEventAcessor(uint rid, uint methodRid, UInt16 flag)
		{
			EventContainer cont = null;
			if (this._Events.ContainsKey(rid))
			{
				cont = this._Events[rid];
			}
			else
			{
				cont = new EventContainer();
				this._Events.Add(rid, cont);
			}
			if (flag == 0x08)
			{
				cont.AddMethod = methodRid;
			}
			else if (flag == 0x10)
			{
				cont.RemoveMethod = methodRid;
			}
			else if (flag == 0x20)
			{
				cont.RaiseMethod = methodRid;
			}
		}
		/// <summary>
		/// 0x01 stores a setter and 0x02 a getter; any other flag only creates an empty container
		/// entry.
		/// </summary>
		private void AddPropertyAcessor(uint rid, uint methodRid, UInt16 flag)
		{
			PropertyContainer cont = null;
			if (this._Property.ContainsKey(rid))
			{
				cont = this._Property[rid];
			}
			else
			{
				cont = new PropertyContainer();
				this._Property.Add(rid, cont);
			}
			if (flag == 0x01)
			{
				cont.Setter = methodRid;
			}
			else if (flag == 0x02)
			{
				cont.Getter = methodRid;
			}
		}
		/// <summary>
		/// A HasSemantic tag of 0 selects Event and any other tag selects Property. The rid is then
		/// turned back into a full token using the token type at that tag, so the per-method record
		/// names its owner without ambiguity.
		/// </summary>
		private void AddEventOrPropertyAccessor(uint token, uint type, UInt16 flag, uint methodRid)
		{
			int index = 0;
			uint rid = 0;
			GetRefTableProps(token, type, out index, out rid);
			if (index == 0)
			{
				this.AddEventAcessor(rid, methodRid, flag);
			}
			else
			{
				this.AddPropertyAcessor(rid, methodRid, flag);
			}

			uint[] items = MetaDataToken.GetRefTypes(type);
			uint tokenType = items[index];
			uint ownerToken = MetaDataToken.TokenFromRid(rid, tokenType);

			this.AddMethodSemantic(methodRid, flag, ownerToken);
		}
		/// <summary>
		/// One method can be an accessor of several events or properties, so each row adds a token
		/// and its semantics to the method's container.
		/// </summary>
		private void AddMethodSemantic(uint methodRowIndex, uint semantics, uint association)
		{
			MethodSemanticsContainer cont = null;
			if (this._MethodSemanticsForMethodDef.ContainsKey(methodRowIndex))
			{
				cont = this._MethodSemanticsForMethodDef[methodRowIndex];
			}
			else
			{
				cont = new MethodSemanticsContainer();
				this._MethodSemanticsForMethodDef.Add(methodRowIndex, cont);
			}
			cont.AddEventsOrProperties(association);
			cont.AddSemantics(semantics);
		}
		#endregion


		#region Props To Method
		/// <summary>
		/// Reads every table on first access, starting where the constructor left the reader, right
		/// after the row counts; nothing in this class moves m_Reader before that first read.
		/// </summary>
		internal TableContainer Tables
		{
			get
			{
				if (this._Tables == null)
				{
					this._Tables = TablesReader.ReadTables(this.m_Reader, this.m_HeapSizes, this.m_RowsNumbers);
				}

				return this._Tables;
			}
		}
		public TableRowsInfo MetaDataInfo
		{
			get { return this.m_RowsNumbers; }
		}
		/// <summary>
		/// Reads one 32-bit row count per present table, and returns null when m_Valid marks no
		/// table.
		/// </summary>
		protected uint[] GetRows()
		{
			int count = this.GetNumberOfTables();
			if (count <= 0)
				return null;

			uint[] arr = new uint[count];
			for (int i = 0; i < count; i++)
			{
				uint value = m_Reader.ReadUInt32();
				arr[i] = value;
			}

			return arr;
		}
		protected int GetNumberOfTables()
		{
			return this.GetNumberOfTrueBits(this.m_Valid);
		}

		/// <summary>
		/// Counts true entries, giving 0 for a null or empty array.
		/// </summary>
		protected int GetNumberOfTrueBits(bool[] mas)
		{
			if (mas == null)
				return 0;

			int length = mas.Length;

			if (length == 0)
				return 0;

			int retCount = 0;
			for (int i = 0; i < length; i++)
			{
				bool cur = mas[i];
				if (cur == true)
					retCount++;
			}

			return retCount;
		}
		/// <summary>
		/// True when the Assembly table is present with at least one row; the check loads all
		/// tables if they have not been read yet.
		/// </summary>
		public bool HasAssembly
		{
			get
			{
				TableSchemeList assembly = this.Tables.GetTable(TableType.Assembly);
				if (assembly != null && assembly.Count != 0)
					return true;

				return false;
			}
		}
		public bool HasModule
		{
			get
			{
				TableSchemeList module = this.Tables.GetTable(TableType.Module);
				if (module != null && module.Count != 0)
					return true;

				return false;
			}
		}
		/// <summary>
		/// Drops the reader, the metadata, the tables and all cached lookups so they can be
		/// collected.
		/// </summary>
		public void CleanUp()
		{
			this.m_Reader = null;
			this.m_MetaData = null;
			this.m_Valid = null;
			this.m_Rows = null;
			this._Tables = null;
			this.m_RowsNumbers = null;
			this._EnlclosingClasses = null;
			this._Methods = null;
			this._Events = null;
			this._Property = null;
			this._TypeGenericArguments = null;
			this._MethodGenericArguments = null;
			this._MethodSemanticsForMethodDef = null;
			this._MethodCustomAttributes = null;
			this._ParamCustomAttributes = null;
			this._TypeCustomAttributes = null;
			this._FieldCustomAttributes = null;
			this._PropertyCustomAttributes = null;
			this._EventsTypeMapping = null;
			this._PropertiesTypeMapping = null;
			this._InterfaceImpl = null;
			this._GenericParamConstraints = null;
		}
		internal byte MajorVersion
		{
			get { return this.m_MajorVersion; }
		}
		internal byte MinorVersion
		{
			get { return this.m_MinorVersion; }
		}
		internal uint[] Rows
		{
			get { return this.m_Rows; }
		}
		/// <summary>
		/// Returns null until Tables has been read, and does not trigger that read itself.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal List<ISchemeList> AllSchemes
		{
			get
			{
				if (this._Tables == null)
					return null;
				return this._Tables.AllSchemes;
			}
		}
		#endregion
	}
}
