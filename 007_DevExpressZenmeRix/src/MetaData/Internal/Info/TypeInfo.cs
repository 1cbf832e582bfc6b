/*
 * Abstract base for every kind of type wrapper: definitions, references, specifications and
 * generic parameters. The static New factory picks the concrete class from the token's table, and
 * for TypeRef tokens returns the wrapper already attached to the row when there is one. The
 * internal Get helpers find a member of this type by metadata token with a linear scan over
 * Fields, Methods, Properties or Events; EventInfo and GenericParamInfo resolve accessor and owner
 * methods through GetMethod. Every other member is abstract and answered by each subclass.
 */
using System;

using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.TypeInfo
	//
	//////////////////////////////////////////////////
	internal abstract class TypeInfo
		: ModuleItem, ITypeInfo, IGenericResolver
	{
		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public TypeInfo(
			MetaDataScope scope,
			uint token,
			ModuleInfo module
			)
			: base(scope, token, module)
		{
		}

		public TypeInfo(
			MetaDataScope scope,
			MetaDataTableRow row,
			ModuleInfo module)
			: base(scope, row, module)
		{
		}


		//////////////////////////////////////////////////
		//
		// Private methods.
		//

		#region Private methods.

		internal FieldInfo GetField(uint token)
		{
			// Linear scan; the first field whose token matches is returned, and null when none
			// does.
			foreach (IFieldInfo fi in this.Fields)
			{
				FieldInfo field =
					fi as FieldInfo;

				if (field.Token == token)
					return field;
			}

			return null;
		}

		/// <summary>
		/// Maps a method token taken from another row, such as an event accessor, to this type's
		/// wrapper; null when no method of this type has that token.
		/// </summary>
		internal MethodInfo GetMethod(uint token)
		{
			foreach (IMethodInfo mi in this.Methods)
			{
				MethodInfo method =
					mi as MethodInfo;

				if (method.Token == token)
					return method;
			}

			return null;
		}

		internal PropertyInfo GetProperty(uint token)
		{
			foreach (IPropertyInfo pi in this.Properties)
			{
				PropertyInfo property =
					pi as PropertyInfo;

				if (property.Token == token)
					return property;
			}

			return null;
		}

		internal EventInfo GetEvent(uint token)
		{
			foreach (IEventInfo ei in this.Events)
			{
				EventInfo evt =
					ei as EventInfo;

				if (evt.Token == token)
					return evt;
			}

			return null;
		}

		#endregion Private methods.


		//////////////////////////////////////////////////
		//
		// Factory methods.
		//

		public static TypeInfo New(MetaDataScope scope, uint token, ModuleInfo module)
		{
			// A nil token names no row, so it is rejected before any lookup.
			if (MetaDataToken.IsNilToken(token))
				throw new System.ArgumentException("Argument cannot be a nil token.", "token");

			switch (MetaDataToken.TypeFromToken(token))
			{
				case CorTokenType.mdtTypeDef:
					// TypeDef wrappers come in two classes chosen by the major version of
					// ScopeManager.FrameworkVersion: 1 selects TypeDefInfo1, any other value
					// TypeDefInfo2.
					switch (ScopeManager.FrameworkVersion.Major)
					{
						case 1:
							return new TypeDefInfo1(scope, token, module);
						default:
							return new TypeDefInfo2(scope, token, module);
					}

				case CorTokenType.mdtTypeRef:
					MetaDataTableRow mdtrRow =
						scope.FindRowByToken(token);

					// When the row's ParentInfo already holds a TypeInfo that object is returned,
					// so an already wrapped TypeRef row is not wrapped twice.
					TypeInfo ti = mdtrRow.ParentInfo as TypeInfo;
					if (ti != null)
						return ti;

					return new TypeRefInfo(scope, mdtrRow, module);

				case CorTokenType.mdtTypeSpec:
					// TypeSpec tokens get a new wrapper on every call.
					return new TypeSpecInfo(scope, token, module);

				default:
					// Any other table is rejected; the token is formatted as eight hex digits, so
					// a MethodDef token 0x06000001 appears as 0x06000001 in the message.
					throw new MetaDataException(
						@"0x{0} is not a mdtTypeDef, mdtTypeRef or mdtTypeSpec token.",
						token.ToString("x8")
						);
			}
		}


		//////////////////////////////////////////////////
		//
		// Custom attributes.
		//

		public abstract ICustomAttributeInfo[] GetCustomAttributes(bool inherited);

		public abstract bool IsDefined(string attribute, bool inherited);


		//////////////////////////////////////////////////
		//
		// Members.
		//

		public abstract IEventInfo FindEvent(EventPredicate predicate);

		public abstract IEventInfo[] FindAllEvents(EventPredicate predicate);

		public abstract IEventInfo FindLastEvent(EventPredicate predicate);

		public abstract IFieldInfo FindField(FieldPredicate predicate);

		public abstract IFieldInfo[] FindAllFields(FieldPredicate predicate);

		public abstract IFieldInfo FindLastField(FieldPredicate predicate);

		public abstract IMethodInfo FindMethod(MethodPredicate predicate);

		public abstract IMethodInfo[] FindAllMethods(MethodPredicate predicate);

		public abstract IMethodInfo FindLastMethod(MethodPredicate predicate);

		public abstract IPropertyInfo FindProperty(PropertyPredicate predicate);

		public abstract IPropertyInfo[] FindAllProperties(PropertyPredicate predicate);

		public abstract IPropertyInfo FindLastProperty(PropertyPredicate predicate);

		public abstract ITypeInfo GetGenericArgument(int index);

		public abstract ITypeInfo[] GetInterfaces();

		public abstract bool IsSubclassOf(string typeName);


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		#region Properties.

		public abstract ITypeInfo GenericDefinition
		{
			get;
		}

		public abstract bool IsGeneric
		{
			get;
		}

		public abstract bool IsGenericDefinition
		{
			get;
		}

		public abstract bool HasGenericParameters
		{
			get;
		}

		public abstract ITypeInfo[] GenericArguments
		{
			get;
		}


		public abstract string Namespace
		{
			get;
		}

		public abstract string FullName
		{
			get;
		}

		public abstract ITypeInfo BaseType
		{
			get;
		}

		public abstract ITypeInfo[] Interfaces
		{
			get;
		}

		public abstract string FullyQualifiedName
		{
			get;
		}


		public abstract bool IsNested
		{
			get;
		}

		public abstract ITypeInfo ParentType
		{
			get;
		}

		public abstract string NestedName
		{
			get;
		}


		public abstract Visibility Visibility
		{
			get;
		}


		public abstract bool IsArray
		{
			get;
		}

		public abstract bool IsByRef
		{
			get;
		}

		public abstract bool IsPointer
		{
			get;
		}


		public abstract bool HasElementType
		{
			get;
		}

		public abstract ITypeInfo ElementType
		{
			get;
		}


		public abstract bool IsClass
		{
			get;
		}

		public abstract bool IsDelegate
		{
			get;
		}

		public abstract bool IsEnum
		{
			get;
		}

		public abstract bool IsInterface
		{
			get;
		}

		public abstract bool IsValueType
		{
			get;
		}

		public abstract bool IsVBModule
		{
			get;
		}

		public abstract bool IsAbstract
		{
			get;
		}

		public abstract bool IsSealed
		{
			get;
		}


		public abstract bool IsImport
		{
			get;
		}


		public abstract IFieldInfo[] Fields
		{
			get;
		}

		public abstract IMethodInfo[] Methods
		{
			get;
		}

		public abstract IPropertyInfo[] Properties
		{
			get;
		}

		public abstract IEventInfo[] Events
		{
			get;
		}


		public abstract bool IsGenericParameter
		{
			get;
		}

		/// <summary>
		/// GenericParamInfo answers with its row's index; other subclasses supply their own value.
		/// </summary>
		public abstract int GenericParameterIndex
		{
			get;
		}

		public abstract bool DeclaresExtensionMethods
		{
			get;
		}

		#endregion Properties.
	}
}
