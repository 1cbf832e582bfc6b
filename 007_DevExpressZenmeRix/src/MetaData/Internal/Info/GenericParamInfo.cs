/*
 * Represents a generic parameter row as a TypeInfo so it can stand wherever a type is expected.
 * Apart from its name, index, flags, owner and constraints, almost every member gives a fixed
 * answer: empty arrays, null, false, or NotSupportedException from GetGenericArgument. The owning
 * type or method and the constraint types are resolved from row tokens on first access and cached.
 * Display text is either the declared name or the positional !n or !!n form, depending on the
 * options passed.
 */
using System;
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.GenericParamInfo
	//
	//////////////////////////////////////////////////
	internal class GenericParamInfo
		: TypeInfo, IGenericParamInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataGenericParamRow m_Row;
		/// <summary>
		/// Declaring type or method; null until Owner is read, and left null when it cannot be
		/// resolved.
		/// </summary>
		private IMetaDataInfo m_Owner;
		/// <summary>
		/// Constraint types in row order; null means not yet loaded, an empty array means there are
		/// none.
		/// </summary>
		private ITypeInfo[] m_GenericParamConstraints;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public GenericParamInfo(
			MetaDataScope scope,
			uint token,
			ModuleInfo module
			)
			: base(scope, token, module)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataGenericParamRow;
			this.m_Row.ParentInfo = this;
		}


		//////////////////////////////////////////////////
		//
		// Private methods.
		//

		private void LoadOwner()
		{
			uint owner = m_Row.Owner;

			// The owner token's table decides the lookup, and any token kind other than TypeDef or
			// MethodDef leaves the owner null.
			switch (MetaDataToken.TypeFromToken(owner))
			{
				case CorTokenType.mdtTypeDef:
					this.m_Owner = Module.GetType(owner);
					break;

				case CorTokenType.mdtMethodDef:
					// A method owner is found through its declaring type: the method row gives the
					// parent type token, that type is loaded, and the method is then picked from
					// it by token.
					MetaDataMethodDefRow mthRow = Scope.FindRowByToken(owner) as MetaDataMethodDefRow;
					// Without a row the owner stays null, and Owner repeats this lookup on its
					// next read.
					if (mthRow == null)
						return;

					uint typeToken = mthRow.Parent;
					TypeInfo typeInfo = Module.GetType(typeToken);
					this.m_Owner = typeInfo.GetMethod(owner);
					break;
			}
		}

		private void LoadGenericParamConstraints()
		{
			uint[] tokens = m_Row.GenericParamConstraints;
			if (tokens == null || tokens.Length == 0)
			{
				// An empty array marks the constraints as loaded, so the lookup is not repeated.
				this.m_GenericParamConstraints = new ITypeInfo[0];
				return;
			}

			// Each slot keeps the position of its token; a missing constraint row, or a constraint
			// that is neither a TypeRef nor a TypeDef, leaves that slot null.
			this.m_GenericParamConstraints = new ITypeInfo[tokens.Length];
			for (int i = 0; i < tokens.Length; i++)
			{
				uint gpcToken = tokens[i];
				MetaDataGenericParamConstraintRow gpcRow =
					(MetaDataGenericParamConstraintRow)Scope.FindRowByToken(gpcToken);

				if (gpcRow != null)
				{
					ITypeInfo typeInfo = null;

					uint constraint = gpcRow.Constraint;
					switch (MetaDataToken.TypeFromToken(constraint))
					{
						case CorTokenType.mdtTypeRef:
							MetaDataTypeRefRow typeRow = Scope.FindRowByToken(constraint) as MetaDataTypeRefRow;
							if (typeRow != null)
							{
								// The TypeRef row's own token goes through the module, and
								// TypeInfo.New reuses any TypeInfo already attached to that row.
								typeInfo = Module.GetType(typeRow.Token);
							}
							break;

						case CorTokenType.mdtTypeDef:
							typeInfo = Module.GetType(constraint);
							break;
					}

					this.m_GenericParamConstraints[i] = typeInfo;
				}
			}
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		internal IMetaDataInfo Owner
		{
			get
			{
				if (this.m_Owner == null)
					LoadOwner();
				return this.m_Owner;
			}
		}


		//////////////////////////////////////////////////
		//
		// Custom attributes.
		//

		#region Custom attributes.

		public override ICustomAttributeInfo[] GetCustomAttributes(bool inherited)
		{
			// Generic parameters report no custom attributes, and IsDefined below is false for
			// every name.
			return MemoryHelper.EmptyCustomAttributeArray;
		}

		public override bool IsDefined(string attribute, bool inherited)
		{
			return false;
		}

		#endregion Custom attributes.


		//////////////////////////////////////////////////
		//
		// Public methods.
		//

		public override void BuildDisplayText(StringBuilder builder,
			DisplayTextOptions options)
		{
			// Declared names are written only when UseGenericParameterNames is set in the options.
			if ((options & DisplayTextOptions.UseGenericParameterNames) == DisplayTextOptions.UseGenericParameterNames)
			{
				builder.Append(this.m_Row.Name);
			}
			else
			{
				// Otherwise the ILAsm positional form is written: a type parameter at index 0
				// prints as !0, a method parameter at index 1 as !!1, and any other owner kind
				// writes nothing.
				switch (MetaDataToken.TypeFromToken(m_Row.Owner))
				{
					case CorTokenType.mdtTypeDef:
						builder.Append('!');
						builder.Append(m_Row.Index);
						break;

					case CorTokenType.mdtMethodDef:
						builder.Append(@"!!");
						builder.Append(m_Row.Index);
						break;
				}
			}
		}


		//////////////////////////////////////////////////
		//
		// Members.
		//

		#region Members.

		public override IEventInfo FindEvent(EventPredicate predicate)
		{
			return null;
		}

		public override IEventInfo[] FindAllEvents(EventPredicate predicate)
		{
			return MemoryHelper.EmptyEventArray;
		}

		public override IEventInfo FindLastEvent(EventPredicate predicate)
		{
			return null;
		}


		public override IFieldInfo FindField(FieldPredicate predicate)
		{
			return null;
		}

		public override IFieldInfo[] FindAllFields(FieldPredicate predicate)
		{
			return MemoryHelper.EmptyFieldArray;
		}

		public override IFieldInfo FindLastField(FieldPredicate predicate)
		{
			return null;
		}


		public override IMethodInfo FindMethod(MethodPredicate predicate)
		{
			return null;
		}

		public override IMethodInfo[] FindAllMethods(MethodPredicate predicate)
		{
			return MemoryHelper.EmptyMethodArray;
		}

		public override IMethodInfo FindLastMethod(MethodPredicate predicate)
		{
			return null;
		}


		public override IPropertyInfo FindProperty(PropertyPredicate predicate)
		{
			return null;
		}

		public override IPropertyInfo[] FindAllProperties(PropertyPredicate predicate)
		{
			return MemoryHelper.EmptyPropertyArray;
		}

		public override IPropertyInfo FindLastProperty(PropertyPredicate predicate)
		{
			return null;
		}


		public override ITypeInfo GetGenericArgument(int index)
		{
			// A generic parameter carries no generic arguments, so every index request throws.
			throw new System.NotSupportedException();
		}

		public override ITypeInfo[] GetInterfaces()
		{
			return MemoryHelper.EmptyTypeArray;
		}

		public override bool IsSubclassOf(string typeName)
		{
			return false;
		}

		#endregion Members.


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		#region Properties.

		public override ITypeInfo GenericDefinition
		{
			get { return null; }
		}

		public override bool IsGeneric
		{
			get { return false; }
		}

		public override bool IsGenericDefinition
		{
			get { return false; }
		}

		public override bool HasGenericParameters
		{
			// Reports true although GenericArguments below is empty.
			get { return true; }
		}

		public override ITypeInfo[] GenericArguments
		{
			get { return MemoryHelper.EmptyTypeArray; }
		}


		public override string Name
		{
			get { return this.m_Row.Name; }
		}

		public override string Namespace
		{
			get { return string.Empty; }
		}

		/// <summary>
		/// FullName is empty while FullyQualifiedName gives the bare parameter name.
		/// </summary>
		public override string FullName
		{
			get { return string.Empty; }
		}

		public override string FullyQualifiedName
		{
			get { return this.m_Row.Name; }
		}


		public override ITypeInfo BaseType
		{
			get { return null; }
		}

		public override ITypeInfo[] Interfaces
		{
			get { return MemoryHelper.EmptyTypeArray; }
		}


		public override bool IsNested
		{
			get { return false; }
		}

		public override ITypeInfo ParentType
		{
			get { return null; }
		}

		public override string NestedName
		{
			get { return string.Empty; }
		}


		public override Visibility Visibility
		{
			get { return Visibility.NotReferenceable; }
		}


		public override bool IsArray
		{
			get { return false; }
		}

		public override bool IsByRef
		{
			get { return false; }
		}

		public override bool IsPointer
		{
			get { return false; }
		}


		public override bool HasElementType
		{
			get { return false; }
		}

		public override ITypeInfo ElementType
		{
			get { return null; }
		}


		public override bool IsClass
		{
			get { return false; }
		}

		public override bool IsDelegate
		{
			get { return false; }
		}

		public override bool IsEnum
		{
			get { return false; }
		}

		public override bool IsInterface
		{
			get { return false; }
		}

		public override bool IsValueType
		{
			get { return false; }
		}

		public override bool IsVBModule
		{
			get { return false; }
		}

		public override bool IsAbstract
		{
			get { return false; }
		}

		public override bool IsSealed
		{
			get { return false; }
		}


		public override bool IsImport
		{
			get { return false; }
		}


		public override IFieldInfo[] Fields
		{
			get { return MemoryHelper.EmptyFieldArray; }
		}

		public override IMethodInfo[] Methods
		{
			get { return MemoryHelper.EmptyMethodArray; }
		}

		public override IPropertyInfo[] Properties
		{
			get { return MemoryHelper.EmptyPropertyArray; }
		}

		public override IEventInfo[] Events
		{
			get { return MemoryHelper.EmptyEventArray; }
		}


		public override bool IsGenericParameter
		{
			get { return true; }
		}

		public override int GenericParameterIndex
		{
			// Position of the parameter in its owner's parameter list, as stored in the row.
			get { return (int)m_Row.Index; }
		}

		public int TypeParameterDirection
		{
			// The row's flags value is returned whole, without masking out any bits.
			get { return (int)m_Row.Flags; }
		}

		public ITypeInfo[] GenericParamConstraints
		{
			get
			{
				if (this.m_GenericParamConstraints == null)
					LoadGenericParamConstraints();

				return this.m_GenericParamConstraints;
			}
		}

		public override bool DeclaresExtensionMethods
		{
			get { return false; }
		}

		#endregion Properties.
	}
}
