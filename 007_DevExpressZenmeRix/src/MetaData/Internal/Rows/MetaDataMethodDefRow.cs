/*
 * Holds the data of one MethodDef row for a scope. LoadData loads everything.
 * LoadWithoutPrivateData and LoadWithoutInternalData first test the method's access bits and
 * whether the scope marks its parent type invisible; a failing method is registered through
 * Scope.AddInvisibleMember and nothing more is loaded. Otherwise each path runs LoadCore, which
 * reads the RVA, name, signature blob and parent token, optionally the body, then semantics,
 * parameters and custom attributes, and finally registers the tokens with the scope. Derived rows
 * supply GenericArguments.
 */
using System;
using System.Collections.Generic;

using DevExpress.ZenmeRix.MetaData.Interop;
using AssemblyParser = DevExpress.ZenmeRix.AssemblyParser;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows
{
	internal abstract class MetaDataMethodDefRow : MetaDataTableRow, IVisibilityRow
	{
		string m_Name;
		uint m_Flags;
		byte[] m_Blob;

		uint m_ReturnType;
		uint[] m_Parameters;

		/// <summary>
		/// Token of the owning type, built from m_ParentID with the TypeDef token type; only
		/// LoadCore sets it, so rejected rows keep 0.
		/// </summary>
		uint m_Parent;

		uint m_CodeRVA;
		List<uint> m_EventsOrProperties;
		List<uint> m_SemanticsFlags;

		List<uint> m_CustomAttributes;

		byte[] _MethodBody;
		uint _LocalVariablesToken;
		List<ExceptionHandlerData> _ExceptionHanlders;

		/// <summary>
		/// Row number of the owning type from the table stream; every load path sets it before any
		/// visibility check.
		/// </summary>
		uint m_ParentID;

		public abstract uint[] GenericArguments
		{
			get;
		}
		public MetaDataMethodDefRow(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
			: base(table, id, scope, tableContainer)
		{ }

		/// <summary>
		/// A missing semantics entry yields two empty lists, so GetSemanticsFlags and the list
		/// properties never see null after a load.
		/// </summary>
		void LoadMethodSemantics()
		{
			AssemblyParser.MethodSemanticsContainer methodSemScheme = GetMethodSemantics();
			if (methodSemScheme == null)
			{
				m_EventsOrProperties = new List<uint>();
				m_SemanticsFlags = new List<uint>();
			}
			else
			{
				methodSemScheme.GetMethodSemanticsValues(out m_SemanticsFlags, out m_EventsOrProperties);
			}
		}

		AssemblyParser.MethodSemanticsContainer GetMethodSemantics()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.MethodSemanticsForMethodDef((uint)ID);
		}

		/// <summary>
		/// Takes the Param rows from this method's ParamList to the next method's ParamList, or to
		/// the end of the Param table for the last method. If the first of them has Sequence 0, it
		/// describes the return value: it moves to ReturnType and is removed, so three tokens
		/// become ReturnType plus two parameters. When the first rid is 0 or its scheme is missing,
		/// the array stays as built and ReturnType stays 0.
		/// </summary>
		void LoadParameters()
		{
			uint lastParamRid = 0;
			AssemblyParser.MethodDefScheme startScheme = GetRowData(0x06) as AssemblyParser.MethodDefScheme;
			uint paramStartID = startScheme.ParamList;
			AssemblyParser.MethodDefScheme endScheme = GetNextRowData(0x06) as AssemblyParser.MethodDefScheme;
			if (endScheme == null)
			{
				lastParamRid = GetRowDataEndIndex(AssemblyParser.TableType.Param);
			}
			else
			{
				lastParamRid = endScheme.ParamList;
			}
			m_Parameters = MetaDataToken.TokensFromRids(0x08000000, paramStartID, lastParamRid);
			if (m_Parameters == null)
			{
				m_Parameters = MemoryHelper.EmptyUint32Array;
				return;
			}
			if (m_Parameters.Length > 0)
			{
				uint paramToken = m_Parameters[0];
				int paramRid = (int)MetaDataToken.RidFromToken(paramToken);
				if (paramRid == 0)
				{
					return;
				}

				AssemblyParser.ParamScheme paramScheme = GetRowData(0x08, paramRid) as AssemblyParser.ParamScheme;
				if (paramScheme == null)
				{
					return;
				}

				uint sequence = paramScheme.Sequence;
				if (sequence == 0)
				{
					m_ReturnType = m_Parameters[0];
					int arLength = m_Parameters.Length - 1;
					uint[] ar = new uint[arLength];
					Array.Copy(m_Parameters, 1, ar, 0, arLength);
					m_Parameters = ar;
				}
			}
		}

		void LoadCustomAttributes()
		{
			m_CustomAttributes = GetCustomAttributes();
			RowHelper.CustomAttributesRidsConvert(m_CustomAttributes);
		}

		List<uint> GetCustomAttributes()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetMethodCustomAttributes((uint)ID);
		}

		public virtual bool LoadWithoutPrivateData()
		{
			AssemblyParser.MethodDefScheme methodScheme = GetRowData(0x06) as AssemblyParser.MethodDefScheme;

			m_Flags = methodScheme.Flags;
			uint memberAccess = 0x0007 & m_Flags;
			m_ParentID = GetParent();
			// Access values 0 and 1 (compiler-controlled and private in ECMA-335) are rejected, as
			// is any method whose parent type the scope has marked invisible.
			if ((Scope.IsInvisibleType(m_ParentID)) || (memberAccess == 0x0000) || (memberAccess == 0x0001))
			{
				Scope.AddInvisibleMember((uint)ID, m_ParentID);
				return false;
			}

			LoadCore(methodScheme);
			return true;
		}

		public virtual bool LoadWithoutInternalData()
		{
			AssemblyParser.MethodDefScheme methodScheme = GetRowData(0x06) as AssemblyParser.MethodDefScheme;
			m_ParentID = GetParent();
			m_Flags = methodScheme.Flags;
			uint memberAccess = 0x0007 & m_Flags;
			// Only access values 4, 5 and 6 (family, family-or-assembly and public) pass; any
			// other value, or an invisible parent type, registers the method as invisible.
			if ((Scope.IsInvisibleType(m_ParentID)) || (memberAccess != 0x0004 && memberAccess != 0x0005 && memberAccess != 0x0006))
			{
				Scope.AddInvisibleMember((uint)ID, m_ParentID);
				return false;
			}

			LoadCore(methodScheme);
			return true;
		}

		internal override void LoadData()
		{
			AssemblyParser.MethodDefScheme methodScheme = GetRowData(0x06) as AssemblyParser.MethodDefScheme;
			m_ParentID = GetParent();
			m_Flags = methodScheme.Flags;
			LoadCore(methodScheme);
		}

		void LoadCore(AssemblyParser.MethodDefScheme data)
		{
			m_CodeRVA = data.Rva;
			uint nameIndex = data.NameIndex;
			m_Name = GetStringsHeapItem(nameIndex);
			uint sig = data.Signature;
			m_Blob = GetBlobHeapItem(sig);

			m_Parent = MetaDataToken.TokenFromRid(m_ParentID, 0x02000000);

			// Without LoadMethodBodies, the body, the local variables token and the exception
			// handlers stay null or 0.
			if (Scope.LoadMethodBodies)
			{
				LoadMethodBody(data);
			}
			LoadMethodSemantics();
			LoadParameters();
			LoadCustomAttributes();
			AddRidToNumberRowsIfNeeded();
		}

		void LoadMethodBody(AssemblyParser.MethodDefScheme data)
		{
			_MethodBody = data.MethodBody;
			_LocalVariablesToken = data.LocalVariablesToken;
			_ExceptionHanlders = data.ExceptionHandlers;
		}

		/// <summary>
		/// Registers the parent token and this method's token with the scope when the parent is a
		/// TypeDef token.
		/// </summary>
		void AddRidToNumberRowsIfNeeded()
		{
			uint parentTable = MetaDataToken.TypeFromToken(m_Parent);
			if (parentTable == 0x02000000)
			{
				uint parentRid = MetaDataToken.RidFromToken(m_Parent);
				Scope.AddXmlNamespaceNumberRow(m_Parent, Token);
			}

		}

		uint GetParent()
		{
			AssemblyParser.TableStream tables = Scope.MetaData.TableStream;
			return tables.GetParentType((uint)ID);
		}

		/// <summary>
		/// Linear search of the parallel lists filled by LoadMethodSemantics. The first matching
		/// event or property token returns the flag at the same index, and no match returns 0. The
		/// lists are null before a load, so a load must come first.
		/// </summary>
		public uint GetSemanticsFlags(uint token)
		{
			for (int i = 0; i < m_EventsOrProperties.Count; i++)
			{
				if (m_EventsOrProperties[i] == token)
				{
					return m_SemanticsFlags[i];
				}
			}
			return 0;
		}

		public string Name
		{
			get { return m_Name; }
		}

		public uint Flags
		{
			get { return m_Flags; }
		}

		public byte[] Blob
		{
			get { return m_Blob; }
		}

		public uint ReturnType
		{
			get { return m_ReturnType; }
		}

		public uint[] Parameters
		{
			get { return m_Parameters; }
		}

		public uint Parent
		{
			get { return m_Parent; }
		}

		public uint CodeRVA
		{
			get { return m_CodeRVA; }
		}

		public List<uint> CustomAttributes
		{
			get { return m_CustomAttributes; }
		}

		public List<uint> EventsOrProperties
		{
			get { return m_EventsOrProperties; }
		}

		public List<uint> SemanticsFlags
		{
			get { return m_SemanticsFlags; }
		}

		public uint LocalVariablesToken
		{
			get { return _LocalVariablesToken; }
		}

		public byte[] MethodBody
		{
			get { return _MethodBody; }
		}

		public List<ExceptionHandlerData> ExceptionHandlers
		{
			get { return _ExceptionHanlders; }
		}
	}

	/// <summary>
	/// MethodDef row for the version 1 factory, which has no generic method arguments.
	/// </summary>
	internal class MetaDataMethodDefRow1 : MetaDataMethodDefRow
	{
		public MetaDataMethodDefRow1(MetaDataTable table, int id, MetaDataScope scope, AssemblyParser.TableContainer tableContainer)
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
