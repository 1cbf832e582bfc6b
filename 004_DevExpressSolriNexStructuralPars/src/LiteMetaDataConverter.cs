/*
 * Converts reflection-style metadata (ITypeInfo, IMemberInfo and related interfaces) into a tree
 * of lightweight elements: namespaces, types, members, parameters, attributes and type references.
 * The public entry points BuildType, BuildTypes, BuildNamespace, BuildNamespaceChildren and
 * BuildTypeChildren pass each type to the private BuildType dispatcher. That dispatcher picks a
 * New* builder by the kind of type, and each builder calls a Create* factory and then fills in
 * type parameters, base types, access modifiers and attributes. Type references come from
 * NewTypeReference, which recurses through parent types for nesting, splits generic arguments
 * between a type and its parent, and unwraps arrays. Every name goes through Intern, and the
 * optional string storage passed to the constructor is the converter's only instance state.
 */
using System;
using System.Collections;

using DevExpress.ZenmeRix.MetaData;
using DevExpress.SolriNex.Core;



namespace DevExpress.SolriNex.StructuralParser {
  /// <summary>
  /// Stateless apart from the optional string storage, so one instance can convert many types in
  /// sequence; elements it builds are attached to caller-supplied collectors or returned to the
  /// caller.
  /// </summary>
  internal class LiteMetaDataConverter {
    /// <summary>
    /// Name of the hidden backing field that the runtime emits in every enum; IsHiddenEnumElement
    /// filters it out so it never appears as an enum element.
    /// </summary>
    private const string STR_EnumValue = "value__";
    /// <summary>
    /// Separator used by GetAttributes to split an attribute's full type name into its qualifying
    /// part and its last segment.
    /// </summary>
    private const string STR_Separator = ".";
    private const string STR_SystemVoid = "System.Void";
    /// <summary>
    /// Null when the parameterless constructor is used, in which case Intern returns names
    /// unchanged instead of sharing them through the storage.
    /// </summary>
    private GlobalStringStorage _Strings;
    public LiteMetaDataConverter() : this(null) {
    }
    public LiteMetaDataConverter(GlobalStringStorage storage) {
      _Strings = storage;
    }
    /// <summary>
    /// Every name placed on a built element goes through here, so when a storage is supplied, equal
    /// names are handed to its InternString rather than kept as separate strings.
    /// </summary>
    private string Intern(string s) {
      if(_Strings == null)
        return s;
      return _Strings.InternString(s);
    }
    /// <summary>
    /// Short name of a type, with any by-ref suffix and signature part removed; a null type yields
    /// an empty string rather than null, so callers can pass it straight to element constructors.
    /// </summary>
    private string GetName(ITypeInfo typeInfo) {
      if(typeInfo == null)
        return string.Empty;
      string handledName = MetaDataUtils.RemoveByRefSuffix(typeInfo.Name);
      // Visitor fails without next code
      handledName = SourceModelUtils.RemoveSignaturePart(handledName);
      return Intern(handledName);
    }
    /// <summary>
    /// Unlike GetName, this prefers the full name and falls back to the short name only when the
    /// full name is null or empty; it is used for generic or nested types that have no parent
    /// reference to qualify them.
    /// </summary>
    private string GetTypeRefName(ITypeInfo typeInfo) {
      if(typeInfo == null)
        return string.Empty;
      string handledName = typeInfo.FullName;
      if(handledName == null || handledName.Length == 0)
        handledName = typeInfo.Name;
      handledName = MetaDataUtils.RemoveByRefSuffix(handledName);
      // Visitor fails without next code
      handledName = SourceModelUtils.RemoveSignaturePart(handledName);
      return Intern(handledName);
    }
    /// <summary>
    /// Member names are not by-ref, so only the signature part is removed here, not a by-ref
    /// suffix.
    /// </summary>
    private string GetName(IMemberInfo memberInfo) {
      if(memberInfo == null)
        return string.Empty;
      string handledName = memberInfo.Name;
      // Visitor fails without next code
      handledName = SourceModelUtils.RemoveSignaturePart(handledName);
      return Intern(handledName);
    }
    /// <summary>
    /// Takes a raw full name rather than a type; null or empty gives an empty string, otherwise the
    /// by-ref suffix is stripped before interning.
    /// </summary>
    private string GetSimpleTypeName(string typeName) {
      if(typeName == null || typeName == string.Empty)
        return string.Empty;
      typeName = MetaDataUtils.RemoveByRefSuffix(typeName);
      return Intern(typeName);
    }
    /// <summary>
    /// Flattens an array type into a list ordered from the outermost type down to its innermost
    /// element type, by recursing through ElementType. For example, an array of arrays of int gives
    /// [outer array, inner array, int]. By-ref wrappers are walked through but not added, so the
    /// last entry is the element type.
    /// </summary>
    private void GetTypeInfoList(ArrayList types, ITypeInfo typeInfo) {
      // Accumulates only valid types
      if(!typeInfo.IsByRef)
        types.Add(typeInfo);
      if(!typeInfo.HasElementType || typeInfo.ElementType == null)
        return;
      GetTypeInfoList(types, typeInfo.ElementType);
    }
    /// <summary>
    /// The metadata variance value is compared as an integer: 1 maps to Covariant, 2 to
    /// Contravariant, and anything else, including a null info, to Unspecified.
    /// </summary>
    private TypeParameterDirection GetTypeParameterDirection(IGenericParamInfo info) {
      if(info == null)
        return TypeParameterDirection.Unspecified;
      switch((int)info.TypeParameterDirection) {
        case 0x01:
          return TypeParameterDirection.Covariant;
        case 0x02:
          return TypeParameterDirection.Contravariant;
        default:
          return TypeParameterDirection.Unspecified;
      }
    }
    private LiteMetaDataMethodElement CreateConstructor(string name) {
      LiteMetaDataConstructorElement result = new LiteMetaDataConstructorElement(name);
      return result;
    }
    private LiteMetaDataMethodElement CreateProcedure(string name) {
      LiteMetaDataProcedureElement result = new LiteMetaDataProcedureElement(name);
      return result;
    }
    private LiteMetaDataMethodElement CreateFunction(string name, LiteMetaDataTypeReferenceExpression type) {
      LiteMetaDataFunctionElement result = new LiteMetaDataFunctionElement(name, type);
      return result;
    }
    private LiteMetaDataMethodElement CreateDestructor(string name) {
      LiteMetaDataDestructorElement result = new LiteMetaDataDestructorElement(name);
      return result;
    }
    private LiteMetaDataNamespaceElement CreateNamespace(string name) {
      return new LiteMetaDataNamespaceElement(name);
    }
    private LiteMetaDataDelegateElement CreateDelegate(string name, LiteMetaDataTypeReferenceExpression type) {
      return new LiteMetaDataDelegateElement(name, type);
    }
    private LiteMetaDataTypeParameterElement CreateTypeParameter(string name) {
      return new LiteMetaDataTypeParameterElement(name);
    }
    private LiteMetaDataEnumerationElement CreateEnumeration(string name) {
      return new LiteMetaDataEnumerationElement(name);
    }
    private LiteMetaDataInterfaceElement CreateInterface(string name) {
      return new LiteMetaDataInterfaceElement(name);
    }
    private LiteMetaDataClassElement CreateClass(string name) {
      return new LiteMetaDataClassElement(name);
    }
    private LiteMetaDataModuleElement CreateModule(string name) {
      return new LiteMetaDataModuleElement(name);
    }
    private LiteMetaDataStructElement CreateStruct(string name) {
      return new LiteMetaDataStructElement(name);
    }
    private LiteMetaDataEnumElement CreateEnumElement(string name) {
      return new LiteMetaDataEnumElement(name);
    }
    /// <summary>
    /// A constant field gets the const element subtype, which carries the field's value; any other
    /// field keeps only its name and type.
    /// </summary>
    private LiteMetaDataFieldElement CreateField(string name, LiteMetaDataTypeReferenceExpression type, bool isConst, object value) {
      if(isConst) {
        return new LiteMetaDataFieldConstElement(name, type, value);
      } else {
        return new LiteMetaDataFieldElement(name, type);
      }
    }
    private LiteMetaDataEventElement CreateEvent(string name, LiteMetaDataTypeReferenceExpression type) {
      return new LiteMetaDataEventElement(name, type);
    }
    private LiteMetaDataPropertyElement CreateProperty(string name, LiteMetaDataTypeReferenceExpression type) {
      return CreateProperty(name, type, false);
    }
    /// <summary>
    /// Chooses the indexer subtype when the caller detected parameters; only that subtype accepts
    /// parameters later through SetParameters.
    /// </summary>
    private LiteMetaDataPropertyElement CreateProperty(string name, LiteMetaDataTypeReferenceExpression type, bool isIndexer) {
      if(isIndexer) {
        return new LiteMetaDataIndexerPropertyElement(name, type);
      } else {
        return new LiteMetaDataPropertyElement(name, type);
      }
    }
    /// <summary>
    /// Any method type outside the four named cases is built as a function, the same as Function.
    /// </summary>
    private LiteMetaDataMethodElement CreateMethod(MethodTypeEnum methodType, string name, LiteMetaDataTypeReferenceExpression type) {
      MethodTypeEnum mt = methodType;
      switch(mt) {
        case MethodTypeEnum.Constructor:
          return CreateConstructor(name);
        case MethodTypeEnum.Destructor:
          return CreateDestructor(name);
        case MethodTypeEnum.Procedure:
          return CreateProcedure(name);
        case MethodTypeEnum.Function:
          return CreateFunction(name, type);
        default:
          return CreateFunction(name, type);
      }
    }
    private LiteMetaDataParameterElement CreateParameter(string name, LiteMetaDataTypeReferenceExpression type) {
      return new LiteMetaDataParameterElement(name, type);
    }
    /// <summary>
    /// Builds the optional-parameter subtype from the name and type only; the expression argument
    /// is not passed to the new element.
    /// </summary>
    private LiteMetaDataParameterElement CreateOptionalParameter(string name, LiteMetaDataTypeReferenceExpression type, LiteExpression expression) {
      LiteMetaDataOptionalParameterElement result = new LiteMetaDataOptionalParameterElement(name, type);
      return result;
    }
    private LiteMetaDataAttributeElement CreateAttribute(string name, LiteMetaDataTypeReferenceExpression typeRef) {
      return new LiteMetaDataAttributeElement(name, typeRef);
    }
    private LiteMetaDataTypeReferenceExpression CreateSimpleTypeReferenceExpression(string name) {
      return new LiteMetaDataSimpleTypeReferenceExpression(name);
    }
    /// <summary>
    /// Type arguments are added in array order, so the reference lists them in the same order as
    /// the metadata.
    /// </summary>
    private LiteMetaDataTypeReferenceExpression CreateSimpleGenericTypeReferenceExpression(string name, LiteMetaDataTypeReferenceExpression[] typeArguments) {
      LiteMetaDataSimpleGenericTypeReferenceExpression result = new LiteMetaDataSimpleGenericTypeReferenceExpression(name);
      for(int i = 0; i < typeArguments.Length; i++)
        result.AddTypeArgument(typeArguments[i]);
      return result;
    }
    private LiteMetaDataTypeReferenceExpression CreateQualifiedTypeReferenceExpression(string name, LiteMetaDataTypeReferenceExpression source) {
      return new LiteMetaDataQualifiedTypeReferenceExpression(name, source);
    }
    private LiteMetaDataTypeReferenceExpression CreateQualifiedGenericTypeReferenceExpression(string name, LiteMetaDataTypeReferenceExpression source, LiteMetaDataTypeReferenceExpression[] typeArguments) {
      LiteMetaDataTypeReferenceExpression result = new LiteMetaDataQualifiedGenericTypeReferenceExpression(name, source);
      for(int i = 0; i < typeArguments.Length; i++)
        result.AddTypeArgument(typeArguments[i]);
      return result;
    }
    private LiteMetaDataTypeReferenceExpression CreateArrayTypeReferenceExpression(LiteMetaDataTypeReferenceExpression type, ushort rank) {
      return new LiteMetaDataArrayTypeReferenceExpression(type, rank);
    }
    /// <summary>
    /// Looks up the assembly by name in the shared AssemblyReferenceManager and stores the returned
    /// cookie on the reference; a type with no assembly leaves the reference's cookie unchanged.
    /// </summary>
    private void SetTypeAssemblyCookie(LiteMetaDataTypeReferenceExpression typeRef, ITypeInfo type) {
      IAssemblyInfo assembly = type.Assembly;
      if(assembly == null)
        return;
      int cookie = AssemblyReferenceManager.Instance.GetAssemblyModelCookie(assembly.Name);
      typeRef.TypeAssemblyCookie = cookie;
    }
    /// <summary>
    /// Used only for generic constraints: it always builds a simple reference from the full name
    /// (or the short name for a generic parameter) and does not descend into nesting, generics or
    /// arrays the way NewTypeReference does.
    /// </summary>
    private LiteMetaDataTypeReferenceExpression CreateTypeReference(ITypeInfo type) {
      if(type == null)
        return null;
      string typeName = null;
      if(type.IsGenericParameter)
        typeName = GetName(type);
      else
        typeName = GetSimpleTypeName(type.FullName);
      LiteMetaDataTypeReferenceExpression result = CreateSimpleTypeReferenceExpression(typeName);
      SetTypeAssemblyCookie(result, type);
      return result;
    }
    /// <summary>
    /// Counts dimensions from the text of the last bracket group in the type name. For example,
    /// "Int32[,]" gives the substring "[,]" with one comma, so the rank is 2; "Int32[]" has no
    /// comma and gives 1. A null type, an empty name or a name with no bracket also gives 1.
    /// </summary>
    private ushort GetArrayRank(ITypeInfo type) {
      if(type == null)
        return 1;
      string name = type.Name;
      if(name == null || name.Length == 0)
        return 1;
      int start = name.LastIndexOf("[");
      if(start < 0)
        return 1;
      name = name.Substring(start);
      ushort result = 1;
      for(int i = 0; i < name.Length; i++) {
        if(name[i] == ',')
          result++;
      }
      return result;
    }
    /// <summary>
    /// Rebuilds an array reference from the list made by GetTypeInfoList. The last entry is turned
    /// into the base reference, then each earlier entry wraps it in an array of that entry's rank,
    /// in list order. For [A, B, E] the result is Array(Array(E, rank of A), rank of B). A
    /// single-entry list is a plain reference.
    /// </summary>
    private LiteMetaDataTypeReferenceExpression NewTypeReference(ArrayList types) {
      if(types == null || types.Count == 0)
        return null;
      if(types.Count == 1) {
        ITypeInfo type = (ITypeInfo)types[0];
        return NewTypeReference(type);
      }
      LiteMetaDataTypeReferenceExpression result = null;
      ITypeInfo typeInfo = (ITypeInfo)types[types.Count - 1]; // The last type is always [body] one
      result = NewTypeReference(typeInfo);
      for(int i = 0; i < types.Count - 1; i++) {
        // Fill type array dimentions
        ushort rank = GetArrayRank((ITypeInfo)types[i]);
        LiteMetaDataTypeReferenceExpression arrayType = CreateArrayTypeReferenceExpression(result, rank);
        result = arrayType;
      }
      return result;
    }
    /// <summary>
    /// Matches by name only, so a type argument whose name equals any of the parent reference's
    /// argument names is treated as belonging to the parent.
    /// </summary>
    private bool IsArgumentToExclude(string argumentName, ITypeReferenceExpressionCollection argumentsToExclude) {
      if(argumentsToExclude == null || string.IsNullOrEmpty(argumentName))
        return false;
      foreach(ITypeReferenceExpression itr in argumentsToExclude) {
        if(itr.Name == argumentName)
          return true;
      }
      return false;
    }
    /// <summary>
    /// Builds references for the given type arguments, dropping those that match the parent
    /// reference's arguments and any that convert to null; the result is empty rather than null
    /// when everything is dropped, and null only for a null input.
    /// </summary>
    private LiteMetaDataTypeReferenceExpression[] NewTypeReferences(ITypeInfo[] types, LiteMetaDataTypeReferenceExpression baseTypeForElementsToExclude) {
      if(types == null)
        return null;
      ArrayList argumentArray = new ArrayList();
      int resultCount = types.Length;
      ITypeReferenceExpressionCollection argumentsToExclude = null;
      if(baseTypeForElementsToExclude != null)
        argumentsToExclude = baseTypeForElementsToExclude.TypeArguments;
      for(int j = 0; j < resultCount; j++) {
        ITypeInfo argumentInfo = types[j];
        if(!IsArgumentToExclude(argumentInfo.Name, argumentsToExclude)) {
          LiteMetaDataTypeReferenceExpression argumentType = NewTypeReference(argumentInfo);
          if(argumentType != null)
            argumentArray.Add(argumentType);
        }
      }
      return (LiteMetaDataTypeReferenceExpression[])argumentArray.ToArray(typeof(LiteMetaDataTypeReferenceExpression));
    }
    /// <summary>
    /// Metadata flagged as dynamic becomes a dynamic reference no matter what the type info says;
    /// otherwise this is the ordinary conversion.
    /// </summary>
    private LiteMetaDataTypeReferenceExpression NewTypeReference(ITypeInfo typeInfo, bool isDynamic) {
		  if (isDynamic)
			  return new LiteMetaDataDynamicTypeReferenceExpression();

      return NewTypeReference(typeInfo);
    }
    internal ITypeInfo[] GetGenericArguments(ITypeInfo type) {
      if(type == null)
        return new ITypeInfo[0];
      return GetGenericArguments(type, type.GenericArguments);
    }
    /// <summary>
    /// Splits the flattened generic argument list between a type and the type that encloses it.
    /// With 3 arguments on the type and 2 on its parent, 3 - 2 = 1 slot is copied, namely
    /// genericArguments[2], so only the type's own arguments are returned. The genericArguments
    /// array is indexed on the assumption that it is at least as long as the type's own
    /// GenericArguments.
    /// </summary>
    internal ITypeInfo[] GetGenericArguments(ITypeInfo type, ITypeInfo[] genericArguments) {
      if(type == null)
        return new ITypeInfo[0];
      ITypeInfo[] typeParameters = type.GenericArguments;
      int typeParametersCount = typeParameters == null ? 0 : typeParameters.Length;
      ITypeInfo parentType = type.ParentType;
      ITypeInfo[] parentTypeParameters = parentType == null ? null : parentType.GenericArguments;
      int parentTypeParametersCount = parentTypeParameters == null ? 0 : parentTypeParameters.Length;
      int myTypeParametersLength = typeParametersCount - parentTypeParametersCount;
      ITypeInfo[] realTypeArguments = new ITypeInfo[myTypeParametersLength];
      for(int i = 0; i < myTypeParametersLength; i++)
        realTypeArguments[i] = genericArguments[parentTypeParametersCount + i];
      return realTypeArguments;
    }
    internal LiteMetaDataTypeReferenceExpression NewTypeReference(ITypeInfo typeInfo) {
      if(typeInfo == null)
        return null;
      return NewTypeReference(typeInfo, typeInfo.GenericArguments);
    }
    /// <summary>
    /// The genericArguments array is passed unchanged down the parent chain, so each level takes
    /// its own slice through GetGenericArguments.
    /// </summary>
    internal LiteMetaDataTypeReferenceExpression NewTypeReference(ITypeInfo typeInfo, ITypeInfo[] genericArguments) {
      if(typeInfo == null)
        return null;
      if(!typeInfo.IsArray) {
        LiteMetaDataTypeReferenceExpression result = null;
        LiteMetaDataTypeReferenceExpression baseTypeReference;
        // A pointer becomes a pointer reference wrapping the converted BaseType of the pointer
        // type info.
        if(typeInfo.IsPointer) {
            baseTypeReference = NewTypeReference(typeInfo.BaseType);
            return new LiteMetaDataPointerTypeReferenceExpression(baseTypeReference);
        }
        // The simple case: neither generic nor nested, so a flat name is enough. Generic
        // parameters use their short name, such as T, since they have no meaningful full name.
        if(!typeInfo.IsGeneric && !typeInfo.IsNested) {
          if(typeInfo.IsGenericParameter)
            result = CreateSimpleTypeReferenceExpression(GetName(typeInfo));
          else
            result = CreateSimpleTypeReferenceExpression(GetSimpleTypeName(typeInfo.FullName));
          SetTypeAssemblyCookie(result, typeInfo);
          return result;
        }
        // For nested or generic types, the enclosing type is converted first, with the same
        // argument array, so it can qualify this type and so its type arguments can be excluded
        // from this one's.
        LiteMetaDataTypeReferenceExpression source = NewTypeReference(typeInfo.ParentType, genericArguments);
        LiteMetaDataTypeReferenceExpression[] typeArguments = NewTypeReferences(GetGenericArguments(typeInfo, genericArguments), source);
        // A generic type keeps generic form only if at least one argument remains after exclusion.
        // A qualified reference uses the short name because the source supplies the qualification;
        // without a source, the full reference name is used.
        if(typeInfo.IsGeneric && typeArguments != null && typeArguments.Length > 0) {
          if(source != null)
            result = CreateQualifiedGenericTypeReferenceExpression(GetName(typeInfo), source, typeArguments);
          else
            result = CreateSimpleGenericTypeReferenceExpression(GetTypeRefName(typeInfo), typeArguments);
      } else if(source != null)
          result = CreateQualifiedTypeReferenceExpression(GetName(typeInfo), source);
        else
          result = CreateSimpleTypeReferenceExpression(GetTypeRefName(typeInfo));
        SetTypeAssemblyCookie(result, typeInfo);
      return result;
      } else {
        // Arrays go through the flatten-then-wrap path so that jagged and multi-dimensional arrays
        // keep each level's rank.
        if(typeInfo.HasElementType) {
        ArrayList types = new ArrayList();
          GetTypeInfoList(types, typeInfo); // Filling the list
          return NewTypeReference(types);
        } else // Should never happen
          return null;
    }
    }
    private void SetParameters(LiteMetaDataMethodElement element, LiteParameterElementCollection parameters) {
      if(element == null || parameters==null)
        return;
      element.Parameters = parameters;
    }
    /// <summary>
    /// Indexer parameters are converted with the same GetParameters used for methods; null element
    /// or parameters leave the indexer unchanged.
    /// </summary>
    private void SetParameters(LiteMetaDataIndexerPropertyElement element, IParameterInfo[] parameters) {
      if(element == null || parameters == null)
        return;
      element.SetParameters(GetParameters(parameters));
    }
    private void SetSignature(LiteMetaDataMemberElement member, IMemberInfo metaMethod) {
    }
    /// <summary>
    /// Returns null, not an empty collection, when there are no parameters, and callers treat that
    /// as "leave Parameters unset". Parameters whose conversion fails, so that NewParameter returns
    /// null, are left out, and the remaining ones keep their order.
    /// </summary>
    private LiteParameterElementCollection GetParameters(IParameterInfo[] parameters) {
      if(parameters == null || parameters.Length == 0)
        return null;
      LiteParameterElementCollection result = new LiteParameterElementCollection();
      for(int i = 0; i < parameters.Length; i++) {
        LiteMetaDataParameterElement paramLite = NewParameter(parameters[i]);
        if(paramLite != null)
          result.Add(paramLite);
      }
      return result;
    }
    /// <summary>
    /// Traced outcomes: a by-ref parameter marked both in and out, or marked neither, gives InOut,
    /// and one marked only out gives Out. A non-by-ref params array gives Params, and every other
    /// parameter gives In.
    /// </summary>
    private ArgumentDirection GetParamDirection(IParameterInfo param) {
      if(MetaDataUtils.IsByRefType(param.Type)) {
        if(param.IsIn && param.IsOut)
          return ArgumentDirection.InOut;
        else if(param.IsOut)
          return ArgumentDirection.Out;
        else
          return ArgumentDirection.InOut;
      } else {
        if(param.IsParamArray)
          return ArgumentDirection.Params;
      }
      return ArgumentDirection.In;
    }
    /// <summary>
    /// A type with an element type, such as an array or by-ref, is never treated as void even if
    /// its name would match.
    /// </summary>
    private bool IsVoidType(ITypeInfo type) {
      // Should fail when HasElemenType == TRUE
      if(type == null || type.HasElementType)
        return false;
      return type.FullName == STR_SystemVoid;
    }
    /// <summary>
    /// The return type is converted before the method kind is chosen, so functions and procedures
    /// both carry it when present.
    /// </summary>
    internal LiteMetaDataMethodElement NewMethod(IMethodInfo method) {
      LiteMetaDataTypeReferenceExpression typeReference = null;
      ITypeInfo returnType = method.ReturnType;
      if(returnType != null)
        typeReference = NewTypeReference(returnType, method.IsDynamic);
      string name = GetName(method);
      ITypeInfo parent = method.ParentType;
      // Constructor metadata names are replaced by the declaring type's short name, so a
      // constructor element is named like its class.
      if (method.IsConstructor) {
        if (parent != null)
          // Get type name from the type itself
		      name = GetName(parent);
      }
      // Kind selection: constructors first; otherwise a non-null, non-void return makes a
      // function, and everything else, including a missing return type, stays a procedure.
      MethodTypeEnum methodType = MethodTypeEnum.Procedure;
      if(method.IsConstructor)
		    methodType = MethodTypeEnum.Constructor;
	    else if(returnType != null && !IsVoidType(returnType)) // Subroutine test
	      methodType = MethodTypeEnum.Function;
      LiteMetaDataMethodElement result = CreateMethod(methodType, name, typeReference);

      result.SetExtension(method.IsExtensionMethod);
      // Operator flags are set only for static methods: any name starting with "op_" is a class
      // operator, and op_Implicit and op_Explicit also mark the cast kind.
      if(method.IsStatic) {
        string mName = method.Name;
        result.IsClassOperator = (mName != null && mName.StartsWith("op_"));
        result.IsImplicitCast = (mName == "op_Implicit");
        result.IsExplicitCast = (mName == "op_Explicit");
      }
      // The parent type is passed so that generic parameters inherited from the declaring type are
      // not repeated as the method's own type parameters.
      SetTypeParameters(result, method, parent);
      SetAccessModifiers(result, method);
      SetAttributes(result, method);
      SetParameters(result, GetParameters(method.Parameters));
      SetSignature(result, method); // For overloads
      return result;
		}
    /// <summary>
    /// Accessors are converted as full method elements, but only when the property reports the
    /// matching CanRead or CanWrite and the accessor exists.
    /// </summary>
    internal LiteMetaDataPropertyElement NewProperty(IPropertyInfo property) {
      LiteMetaDataTypeReferenceExpression propertyTypeReference = null;
		  if (property.Type != null)
		    propertyTypeReference = NewTypeReference(property.Type, property.IsDynamic);
      LiteMetaDataMethodElement getMethod = null;
      LiteMetaDataMethodElement setMethod = null;
      if (property.CanRead && property.GetMethod != null)
        getMethod = NewMethod(property.GetMethod);
      if (property.CanWrite && property.SetMethod != null)
        setMethod = NewMethod(property.SetMethod);
      IParameterInfo[] parameters = property.Parameters;
      // Any declared parameter makes the property an indexer; an empty parameter array does not.
      bool isIndexer = parameters != null && parameters.Length > 0;
      LiteMetaDataPropertyElement result = CreateProperty(property.Name, propertyTypeReference, isIndexer);
      if (isIndexer)
        SetParameters(result as LiteMetaDataIndexerPropertyElement, parameters);
      SetAttributes(result, property);
      SetSignature(result, property);
      result.GetMethod = getMethod;
      result.SetMethod = setMethod;
      // Properties have no visibility of their own in metadata, so modifiers come from the getter,
      // or from the setter when there is no getter. Attributes are applied twice, from the
      // property and then from that accessor.
      IMethodInfo resMethod = property.GetMethod == null ? property.SetMethod : property.GetMethod;
      SetAccessModifiers(result, resMethod);
      SetAttributes(result, resMethod);
      return result;
    }
    /// <summary>
    /// A null field gives null, which BuildMember and its callers simply skip.
    /// </summary>
    internal LiteMetaDataFieldElement NewField(IFieldInfo field) {
      if(field == null)
        return null;
      LiteMetaDataTypeReferenceExpression typeReference  = null;
      if(field.Type != null)
        typeReference = NewTypeReference(field.Type, field.IsDynamic);
      LiteMetaDataFieldElement result = CreateField(field.Name, typeReference, field.IsConst, field.Value);
      SetAccessModifiers(result, field);
      SetAttributes(result, field);
      SetSignature(result, field);
			return result;
		}
    /// <summary>
    /// Private fields of an enum and the runtime's backing field are hidden, leaving only the
    /// enum's named values.
    /// </summary>
    private bool IsHiddenEnumElement(IFieldInfo field) {
      return field.Visibility == Visibility.Private || field.Name == STR_EnumValue;
    }
    private LiteMetaDataEnumElement NewEnumElement(IFieldInfo field) {
      if(IsHiddenEnumElement(field))
        return null;
      LiteMetaDataEnumElement result = CreateEnumElement(field.Name);
      SetAccessModifiers(result, field);
      SetAttributes(result, field);
      return result;
    }
    /// <summary>
    /// Any exception while converting the type, creating the element or reading its direction or
    /// attributes is caught, and the parameter is then reported as null, so GetParameters leaves it
    /// out instead of failing the whole method.
    /// </summary>
    private LiteMetaDataParameterElement NewParameter(IParameterInfo param) {
      LiteMetaDataTypeReferenceExpression typeReference = null;
      try {
      if(param.Type != null)
		    typeReference = NewTypeReference(param.Type, param.IsDynamic);
      LiteMetaDataParameterElement result = null;
				if(!param.IsOptional) {
        result = CreateParameter(param.Name, typeReference);
				} else {
          result = CreateOptionalParameter(param.Name, typeReference, null);
        }
        result.Direction = GetParamDirection(param);
    SetAttributes(result, param);
        return result;
      }
      catch {

      }
      return null;
			}

    /// <summary>
    /// Modifiers are first taken from the event (public, plus static) and then, when an add
    /// accessor exists, overwritten by that accessor's modifiers; attributes also come from the add
    /// accessor, not the event.
    /// </summary>
    private LiteMetaDataEventElement NewEvent(IEventInfo aEvent) {
      LiteMetaDataTypeReferenceExpression eventType = NewTypeReference(aEvent.Type);
      LiteMetaDataEventElement result = CreateEvent(aEvent.Name, eventType);
      SetAccessModifiers(result, aEvent);
      if(aEvent.AddMethod != null) {
        SetAccessModifiers(result, aEvent.AddMethod);
        SetAttributes(result, aEvent.AddMethod);
        result.AddMethod = NewMethod(aEvent.AddMethod);
      }
      if(aEvent.RemoveMethod != null) {
        result.RemoveMethod = NewMethod(aEvent.RemoveMethod);
      }
      return result;
    }
    /// <summary>
    /// Maps metadata visibility to element visibility: Public to Public, APublic to
    /// InternalProtected, Private to Private, Protected to Protected and AFamily to Internal. Any
    /// other value stays Default.
    /// </summary>
    private MemberVisibility GetMemberVisibility(Visibility visibility) {
      MemberVisibility result = MemberVisibility.Default;
      if(visibility == Visibility.Public)
        result = MemberVisibility.Public;
      else if(visibility == Visibility.APublic)
        result = MemberVisibility.InternalProtected;
      else if(visibility == Visibility.Private)
        result = MemberVisibility.Private;
      else if(visibility == Visibility.Protected)
        result = MemberVisibility.Protected;
      else if(visibility == Visibility.AFamily)
		    result = MemberVisibility.Internal;
      return result;
    }

    /// <summary>
    /// A type that is both abstract and sealed is reported as static, which is how static classes
    /// are encoded in metadata; such a type also keeps its abstract and sealed flags.
    /// </summary>
    private void SetAccessModifiers(LiteMetaDataMemberElement element, ITypeInfo type) {
      element.Visibility = GetMemberVisibility(type.Visibility);
      element.IsAbstract = type.IsAbstract;
      element.IsSealed = type.IsSealed;
      element.IsStatic = type.IsAbstract && type.IsSealed;
		}
    /// <summary>
    /// Virtual requires a new slot and override requires reusing a slot, both only for
    /// hide-by-signature virtual methods; a final method is reported as sealed.
    /// </summary>
    private void SetAccessModifiers(LiteMetaDataMemberElement element, IMethodInfo method) {
      element.Visibility = GetMemberVisibility(method.Visibility);
      element.IsAbstract = method.IsAbstract;
      element.IsVirtual = (method.IsVirtual && method.IsHideBySig && method.IsNewSlot);
      element.IsOverride = (method.IsVirtual && method.IsHideBySig && !method.IsNewSlot);
      element.IsStatic = method.IsStatic;
      element.IsExtern = method.IsExtern;
      element.IsSealed = method.IsFinal;
		}
    /// <summary>
    /// An init-only field, one that can be assigned only during construction, is reported as
    /// read-only.
    /// </summary>
    private void SetAccessModifiers(LiteMetaDataMemberElement element, IFieldInfo field) {
      element.Visibility = GetMemberVisibility(field.Visibility);
      element.IsStatic = field.IsStatic;
      element.IsReadOnly = field.IsInitOnly;
		}
    private void SetAccessModifiers(LiteMetaDataMemberElement element, IEventInfo aEvent) {
      element.Visibility = GetMemberVisibility(Visibility.Public); // Event are always public in C#
      element.IsStatic = aEvent.IsStatic;
    }
    /// <summary>
    /// Always returns a collection, empty when there are no attributes, and skips null entries and
    /// entries without a type. For each attribute, the converted type's name is cut at its last dot
    /// and kept as the qualifying reference, while the element's name comes from GetName(type). For
    /// example, "System.ObsoleteAttribute" gives the reference name "System", and a name with no
    /// dot gives a null reference.
    /// </summary>
    private LiteAttributeElementCollection GetAttributes(IAttributeSupporter meta) {
			ICustomAttributeInfo[] attributes = meta.GetCustomAttributes(false);
      if(attributes == null || attributes.Length == 0)
        return new LiteAttributeElementCollection();
      LiteAttributeElementCollection result = new LiteAttributeElementCollection();
      for(int i = attributes.Length, j = 0; j < i; j++) {
        ICustomAttributeInfo a = attributes[j];
        if(a == null || a.Type == null)
          continue;
        ITypeInfo type = a.Type;
        LiteMetaDataTypeReferenceExpression typeRef = NewTypeReference(type);
        string typeRefName = typeRef.Name;
      if(typeRefName.Contains(STR_Separator)) {
        int index = typeRefName.LastIndexOf(STR_Separator);
          typeRefName = typeRefName.Remove(index);
          typeRefName = Intern(typeRefName);
          typeRef.Name = typeRefName;
        }
        else
          typeRef = null;
        LiteMetaDataAttributeElement element = CreateAttribute(GetName(type), typeRef);
        result.Add(element);
      }
      return result;
    }
    /// <summary>
    /// Builds the qualifier chain System, then Runtime, then InteropServices by hand, so the added
    /// attribute has the same shape as ones read from metadata.
    /// </summary>
    private LiteMetaDataAttributeElement CreateComImportAttribute() {
      LiteMetaDataSimpleTypeReferenceExpression systemReference = new LiteMetaDataSimpleTypeReferenceExpression("System");
      LiteMetaDataQualifiedTypeReferenceExpression runtimeReference = new LiteMetaDataQualifiedTypeReferenceExpression("Runtime", systemReference);
      LiteMetaDataQualifiedTypeReferenceExpression interopServicesReference = new LiteMetaDataQualifiedTypeReferenceExpression("InteropServices", runtimeReference);
      return CreateAttribute("ComImportAttribute", interopServicesReference);
    }
    private void SetAttributes(LiteMetaDataMemberElement element, IAttributeSupporter meta) {
      SetAttributes(element, meta, false);
    }
    /// <summary>
    /// Because of the early return, the extra COM import attribute is appended only when the type
    /// already has at least one attribute of its own.
    /// </summary>
    private void SetAttributes(LiteMetaDataMemberElement element, IAttributeSupporter meta, bool isImport) {
      LiteAttributeElementCollection attributes = GetAttributes(meta);
      if(attributes == null || attributes.Count == 0)
        return;
      if(isImport)
        attributes.Add(CreateComImportAttribute());
      element.AddAttributes(attributes);
    }
    private void SetAttributes(LiteMetaDataParameterElement element, IAttributeSupporter meta) {
      LiteAttributeElementCollection attributes = GetAttributes(meta);
      if(attributes == null || attributes.Count == 0)
        return;
      element.AddAttributes(attributes);
    }
    /// <summary>
    /// A match is removed from the list before returning, so each inherited parameter excludes at
    /// most one same-named parameter; a second parameter with the same name is kept.
    /// </summary>
    private bool HasInExcludedParams(ArrayList excludedParams, string paramName) {
      if(excludedParams == null || paramName == null || paramName.Length == 0)
        return false;
      for(int i = 0; i < excludedParams.Count; i++) {
        ITypeInfo excludedParam = excludedParams[i] as ITypeInfo;
        if(excludedParam == null)
          continue;
        if(excludedParam.Name == paramName) {
          excludedParams.RemoveAt(i);
          return true;
        }
      }
      return false;
    }
    /// <summary>
    /// A type parameter that matches an inherited parent parameter gives null and is skipped.
    /// Otherwise its variance and constraints are copied, and both are skipped when the info is not
    /// an IGenericParamInfo.
    /// </summary>
    private LiteMetaDataTypeParameterElement GetTypeParameterFromTypeInfo(ITypeInfo info, ArrayList excludedParams) {
      if(info == null || HasInExcludedParams(excludedParams, info.Name))
        return null;
      LiteMetaDataTypeParameterElement typeParam = CreateTypeParameter(GetName(info));
      IGenericParamInfo genericInfo = info as IGenericParamInfo;
      typeParam.Direction = GetTypeParameterDirection(genericInfo);
      ConvertTypeParameterConstraints(typeParam,genericInfo);
      return typeParam;
    }

    /// <summary>
    /// Each constraint type becomes a named constraint through CreateTypeReference; constraints
    /// that convert to null are skipped.
    /// </summary>
    private void ConvertTypeParameterConstraints(LiteMetaDataTypeParameterElement liteTypeParameter, IGenericParamInfo genericParamInfo) {
      if (liteTypeParameter == null || genericParamInfo == null || genericParamInfo.GenericParamConstraints == null)
        return;
      LiteMetaDataTypeReferenceExpression liteExpression;
      LiteMetaDataNamedTypeParameterConstraintElement liteConstraint;
      foreach (ITypeInfo constraint in genericParamInfo.GenericParamConstraints) {
        liteExpression = CreateTypeReference(constraint);
        if (liteExpression != null) {
          liteConstraint = new LiteMetaDataNamedTypeParameterConstraintElement(liteExpression);
          liteTypeParameter.AddConstraint(liteConstraint);
        }
      }
    }

    /// <summary>
    /// Returns a fresh list each time, because HasInExcludedParams removes entries from it while
    /// the type parameters are being matched.
    /// </summary>
    private ArrayList GetParamsToExclude(ITypeInfo info) {
      ArrayList result = new ArrayList();
      if(info == null || info.GenericArguments == null || info.GenericArguments.Length == 0)
        return result;
      for(int i = info.GenericArguments.Length, j = 0; j < i; j++) {
        result.Add(info.GenericArguments[j]);
      }
      return result;
    }
    /// <summary>
    /// Metadata lists a nested type's or method's parameters together with those of its declaring
    /// type, so the parent's arguments are used as an exclusion list and only the member's own
    /// parameters are kept.
    /// </summary>
    private LiteTypeParameterCollection GetTypeParameters(IGenericsSupporter generic, ITypeInfo parent) {
      if(generic == null || !generic.IsGeneric)
        return null;
      ArrayList excludedParams = GetParamsToExclude(parent);
      ITypeInfo[] typeParameters = generic.GenericArguments;
      LiteTypeParameterCollection result = new LiteTypeParameterCollection();
      for(int i = 0; i < typeParameters.Length; i++) {
        LiteMetaDataTypeParameterElement param = GetTypeParameterFromTypeInfo(typeParameters[i], excludedParams);
        if(param != null)
          result.Add(param);
      }
      return result;
    }
    /// <summary>
    /// An empty result leaves the element's TypeParameters unassigned instead of setting an empty
    /// collection.
    /// </summary>
    private void SetTypeParameters(LiteMetaDataMethodElement element, IGenericsSupporter generic, ITypeInfo parent) {
      if(element == null || !generic.IsGeneric)
        return;
      LiteTypeParameterCollection typeParameters = GetTypeParameters(generic, parent);
      if(typeParameters == null || typeParameters.Count == 0)
        return;
      element.TypeParameters = typeParameters;
    }
    private void SetTypeParameters(LiteMetaDataTypeElement element, IGenericsSupporter generic, ITypeInfo parent) {
      if(element == null || !generic.IsGeneric)
        return;
      LiteTypeParameterCollection typeParameters = GetTypeParameters(generic, parent);
      if(typeParameters == null || typeParameters.Count == 0)
        return;
      element.TypeParameters = typeParameters;
    }
    /// <summary>
    /// The base type becomes the primary ancestor and each implemented interface a secondary
    /// ancestor, in metadata order.
    /// </summary>
    private void SetBaseTypes(LiteMetaDataTypeElement element, ITypeInfo type) {
      if(element == null | type == null)
        return;
      ITypeInfo baseType = type.BaseType;
      if (baseType != null) {
        element.PrimaryAncestor = NewTypeReference(baseType);
				}
      if(type.Interfaces != null && type.Interfaces.Length > 0) {
        ITypeInfo[] interfaces = type.Interfaces;
        for(int i = interfaces.Length, j = 0; j < i; j++) {
          ITypeInfo interfaceInfo = interfaces[j];
          LiteMetaDataTypeReferenceExpression ancestor = NewTypeReference(interfaceInfo);
          element.AddSecondaryAncestor(ancestor);
        }
      }
		}
    private LiteMetaDataClassElement NewClass(ITypeInfo type) {
      LiteMetaDataClassElement result = CreateClass(GetName(type));
      SetTypeParameters(result, type, type.ParentType);
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      // Classes and interfaces pass their import flag, so imported COM types also get a
      // ComImportAttribute element.
      SetAttributes(result, type, type.IsImport);
      return result;
		}
    private LiteMetaDataModuleElement NewModule(ITypeInfo type) {
      LiteMetaDataModuleElement result = CreateModule(GetName(type));
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      SetAttributes(result, type);
      return result;
		}
    private LiteMetaDataStructElement NewStruct(ITypeInfo type) {
      LiteMetaDataStructElement result = CreateStruct(GetName(type));
      SetTypeParameters(result, type, type.ParentType);
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      SetAttributes(result, type);
      return result;
		}
    private LiteMetaDataInterfaceElement NewInterface(ITypeInfo type) {
      LiteMetaDataInterfaceElement result = CreateInterface(GetName(type));
      SetTypeParameters(result, type, type.ParentType);
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      SetAttributes(result, type, type.IsImport);
      return result;
		}
    private LiteMetaDataEnumerationElement NewEnumeration(ITypeInfo type) {
      LiteMetaDataEnumerationElement result = CreateEnumeration(GetName(type));
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      SetAttributes(result, type);
      return result;
		}
    private bool CheckInvokeMethod(IMethodInfo method) {
      return method != null && string.Compare(method.Name, "Invoke") == 0;
		}
    /// <summary>
    /// A delegate's signature comes from its method named Invoke. Without one, the return type
    /// stays System.Void and there are no parameters, and an Invoke with a null return type also
    /// keeps System.Void.
    /// </summary>
    private LiteMetaDataDelegateElement NewDelegate(ITypeInfo type) {
      if(type == null)
        return null;
      LiteMetaDataTypeReferenceExpression returnType = CreateSimpleTypeReferenceExpression(STR_SystemVoid);
      LiteParameterElementCollection parameters = null;
      MethodPredicate method = new MethodPredicate(CheckInvokeMethod);
      IMethodInfo invokeMethod = type.FindMethod(method);
      if(invokeMethod != null) {
        if(invokeMethod.ReturnType != null)
          returnType = NewTypeReference(invokeMethod.ReturnType);
        parameters = GetParameters(invokeMethod.Parameters);
      }
      LiteMetaDataDelegateElement result = CreateDelegate(GetName(type), returnType);
      if(parameters != null)
        result.Parameters = parameters;
      SetTypeParameters(result, type, type.ParentType);
      SetBaseTypes(result, type);
      SetAccessModifiers(result, type);
      SetAttributes(result, type);
      return result;
		}
    /// <summary>
    /// Types carrying TypeIdentifierAttribute give null, and the Build* callers drop them. The test
    /// order matters: enums and structs are both value types, and delegates are also classes, so
    /// enum, module and delegate have to be tested before the broader struct and class tests.
    /// Anything unmatched is built as a class.
    /// </summary>
    internal LiteMetaDataTypeElement BuildType(ITypeInfo type) {
      if (type.IsDefined("System.Runtime.InteropServices.TypeIdentifierAttribute", false))
        return null; 
      if(type.IsEnum)
        return NewEnumeration(type);
      if(type.IsInterface)
        return NewInterface(type);
      if(type.IsVBModule)
        return NewModule(type);
      if(type.IsValueType)
        return NewStruct(type);
      if(type.IsDelegate)
        return NewDelegate(type);
      if(type.IsClass)
        return NewClass(type);

		return NewClass(type);
	}

		/// <summary>
		/// Fields of an enum become enum elements, which may be null when hidden; other member
		/// kinds map to their builders, and unknown kinds give null.
		/// </summary>
		private LiteMetaDataMemberElement BuildMember(IMemberInfo member) {
      if(member == null)
        return null;
      if(member is IFieldInfo) {
        IFieldInfo field = (IFieldInfo) member;
        ITypeInfo parentType = field.ParentType;
        if(parentType.IsEnum)
          return NewEnumElement(field);
        return NewField(field);
      } else if(member is IMethodInfo) {
        return NewMethod((IMethodInfo)member);
      } else if(member is IPropertyInfo) {
        return NewProperty((IPropertyInfo)member);
      } else if(member is IEventInfo) {
        return NewEvent((IEventInfo)member);
      }
      return null;
		}
    /// <summary>
    /// Keeps the text after the last dot, so "System.Collections.Generic" gives "Generic"; a name
    /// with no dot is returned as is.
    /// </summary>
    private string GetSimpleName(string name) {
      if(name == null || name.Length == 0)
      return string.Empty;
      int index = name.LastIndexOf('.');
      if(index < 0)
        return name;
      return name.Substring(index + 1);
		}
    /// <summary>
    /// Each namespace element is named by the last segment of its full name; names that reduce to
    /// empty are skipped.
    /// </summary>
    private LiteElementCollection BuildNameSpaces(string[] namespaces) {
      LiteElementCollection result = new LiteElementCollection();
      if(namespaces == null || namespaces.Length == 0)
        return result;
      string shortNS;
      for(int i = 0; i < namespaces.Length; i++) {
        shortNS = GetSimpleName(namespaces[i]);
        if(shortNS == null || shortNS.Length == 0)
          continue;
        result.Add(CreateNamespace(shortNS));
      }
      return result;
	}
    /// <summary>
    /// Builds detached type elements without placing them in any collector; types that BuildType
    /// rejects are left out.
    /// </summary>
    private LiteElementCollection BuildTypes(ITypeInfo[] types) {
      LiteElementCollection result = new LiteElementCollection();
      if(types == null || types.Length == 0)
        return result;
      for(int i = types.Length, j = 0; j < i; j++) {
        LiteMetaDataTypeElement newType = BuildType(types[j]);
        if(newType != null)
          result.Add(newType);
      }
      return result;
	}
    private LiteElementCollection BuildMembers(IMemberInfo[] members) {
      LiteElementCollection result = new LiteElementCollection();
      if(members == null || members.Length == 0)
        return result;
      for(int i = members.Length, j = 0; j < i; j++) {
        LiteMetaDataMemberElement member = BuildMember(members[j]);
        if(member != null)
          result.Add(member);
      }
      return result;
    }
    /// <summary>
    /// Reuses an element already in the collector under the type's full name and sets the out flag,
    /// so the caller knows the element is already part of the tree; otherwise a new detached
    /// element is built.
    /// </summary>
    private LiteMetaDataTypeElement RequestType(IElementCollection collector, ITypeInfo type, out bool returnFromCollector) {
      returnFromCollector = false;
      string fullName = MetaDataUtils.GetFullTypeName(type);
      LiteElement result = LiteModelUtils.FindElementByFullName(collector, fullName, false) as LiteElement;
      if(result != null) {
        returnFromCollector = true;
        return result as LiteMetaDataTypeElement;
      }
      return BuildType(type);
    }
    /// <summary>
    /// Walks outward from a nested type, adding each element as a member of its enclosing type. The
    /// walk stops after attaching to a parent found in the collector, so existing parts of the tree
    /// are reused rather than duplicated. It returns the outermost element built, and nameSpace
    /// ends as the namespace of the last parent visited.
    /// </summary>
    private LiteMetaDataTypeElement BuildParentTypesChain(IElementCollection collector, ITypeInfo type, LiteMetaDataTypeElement element, out string nameSpace) {
      nameSpace = null;
      if(element == null || collector == null)
        return null;
      // An element that already has a parent is already placed, so no chain is built.
      if(element.Parent != null)
        return element;

      ITypeInfo parent = type.ParentType;
      LiteMetaDataTypeElement current = element;
      while(parent != null) {
        nameSpace = parent.Namespace;
        bool returnFromCollector;
        LiteMetaDataTypeElement newType = RequestType(collector, parent, out returnFromCollector);
        if(newType == null)
          break;
        newType.AddMember(current);
        if(returnFromCollector) // CollectExisting elements
          break;
        current = newType;
        parent = parent.ParentType;
      }
      return current;
    }
    /// <summary>
    /// Keys the member children by signature; when two children share a signature, only the first
    /// is kept.
    /// </summary>
    private Hashtable HashChildren(LiteMetaDataTypeElement parent) {
      IElementCollection children = parent.Children;
      if(children == null)
        return null;
      Hashtable result = new Hashtable();
      for(int i = children.Count, j = 0; j < i; j++) {
        IElement child = children[j];
        if(child == null)
          continue;
        if(!(child is IMemberElement))
          continue;
        string signature = SignatureBuilder.GetSignature(child);
        if(!result.ContainsKey(signature))
          result.Add(signature, child);
      }
      return result;
    }
    /// <summary>
    /// Only member elements are added; other entries in the collection are skipped.
    /// </summary>
    private void AddMembers(LiteMetaDataTypeElement parent, LiteElementCollection members) {
      if(parent == null || members == null)
        return;
      for(int i = members.Count, j = 0; j < i; j++) {
        LiteMetaDataMemberElement child = members[j] as LiteMetaDataMemberElement;
        if(child == null)
          continue;
        parent.AddMember(child);
      }
    }
    private void AddNamespaces(LiteMetaDataNamespaceElement parent, LiteElementCollection namespaces) {
      if(parent == null || namespaces == null)
        return;
      for(int i = 0; i < namespaces.Count; i++) {
        LiteMetaDataNamespaceElement child = namespaces[i] as LiteMetaDataNamespaceElement;
        if(child == null)
          continue;
        parent.AddChild(child);
      }
    }
    private void AddTypes(LiteMetaDataNamespaceElement parent, LiteElementCollection types) {
      if(parent == null || types == null)
        return;
      for(int i = 0; i < types.Count; i++) {
        LiteMetaDataTypeElement child = types[i] as LiteMetaDataTypeElement;
        if(child == null)
          continue;
        parent.AddChild(child);
      }
    }
    /// <summary>
    /// Makes sure the namespace and each child namespace exist in the collector, then builds and
    /// places every type there. It returns the requested namespace element, or null for a null
    /// collector or name.
    /// </summary>
    public LiteMetaDataNamespaceElement BuildNamespace(LiteElementCollection collector, string fullName, ITypeInfo[] types, string[] childNamespaces) {
      if(collector == null || fullName == null)
        return null;
      LiteMetaDataNamespaceElement root = LiteModelUtils.RequestMetaDataNamespace(collector, fullName);
      if(childNamespaces != null) {
        for(int i = 0; i < childNamespaces.Length; i++)
        LiteModelUtils.RequestMetaDataNamespace(collector, childNamespaces[i]);
      }
      if(types != null) {
        BuildTypes(collector, types);
    }
      return root;
    }

    /// <summary>
    /// Unlike BuildNamespace, this attaches detached namespace and type elements directly under the
    /// given element rather than placing them through a collector.
    /// </summary>
    public void BuildNamespaceChildren(LiteMetaDataNamespaceElement element, ITypeInfo[] types, string[] childNamespaces) {
      if(element == null || (types == null && childNamespaces == null))
        return;
      LiteElementCollection namespaces = BuildNameSpaces(childNamespaces);
      if(namespaces != null)
        AddNamespaces(element, namespaces);
      LiteElementCollection contents = BuildTypes(types);
      if(contents != null)
        AddTypes(element, contents);
    }

    /// <summary>
    /// Members and nested types are both added through AddMembers, which keeps only entries that
    /// are member elements.
    /// </summary>
    public void BuildTypeChildren(LiteMetaDataTypeElement element, IMemberInfo[] members, ITypeInfo[] nestedTypes) {
      if(element == null)
        return;
      if(members != null && members.Length > 0) {
        LiteElementCollection newMembers = BuildMembers(members);
        if(newMembers != null)
          AddMembers(element, newMembers);
      }
      if(nestedTypes != null && nestedTypes.Length > 0) {
        LiteElementCollection newTypes = BuildTypes(nestedTypes);
        if(newTypes != null)
          AddMembers(element, newTypes);
      }
    }

    /// <summary>
    /// Builds the type, then for a nested type builds or reuses its chain of enclosing types. A
    /// non-empty namespace on the type itself takes precedence over the one found on the parents.
    /// Only an outermost element that has no parent yet is placed into the collector under that
    /// namespace. The returned value is the requested type, not the outermost one.
    /// </summary>
    public LiteMetaDataTypeElement BuildType(IElementCollection collector, ITypeInfo type) {
      if(collector == null || type == null)
        return null;
      LiteMetaDataTypeElement result = BuildType(type);
      if(result == null)
        return null;
      string nameSpace = null;
      string fullName = type.Namespace;
      LiteMetaDataTypeElement topType = result;
      if(type.IsNested) {
        topType = BuildParentTypesChain(collector, type, result, out nameSpace);
        if(fullName != null && fullName.Length > 0)
          nameSpace = fullName;
      } else
        nameSpace = fullName;
      if(nameSpace != null && topType.Parent == null)
        LiteModelUtils.PlaceElementToCollector(collector, nameSpace, topType);
      return result;
    }
    /// <summary>
    /// Each type is built and placed one at a time, so a later nested type can find enclosing types
    /// placed by earlier iterations; null results are left out of the returned array.
    /// </summary>
    public LiteElement[] BuildTypes(LiteElementCollection collector, ITypeInfo[] types) {
      if(collector == null || types == null)
        return new LiteElement[0];
      ArrayList list = new ArrayList();
      for(int i = types.Length, j = 0; j < i; j++) {
        LiteMetaDataTypeElement newType = BuildType(collector, types[j]);
        if(newType != null)
          list.Add(newType);
      }
      return (LiteElement[]) list.ToArray(typeof(LiteElement));
    }
  }
}
