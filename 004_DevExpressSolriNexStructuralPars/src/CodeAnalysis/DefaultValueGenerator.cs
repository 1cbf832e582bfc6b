#pragma warning disable 1591
using System;
using System.Collections;

using DevExpress.SolriNex.Diagnostics.General;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
  /// <summary>
  /// Provides an API for generating a value expression representing a default
  /// value for the specified type.
  /// </summary>
  public class DefaultValueGenerator {
    #region Constructors
    /// <summary>
    /// Static-only API; the private constructor keeps callers from creating instances.
    /// </summary>
    private DefaultValueGenerator() { }
    #endregion

    #region Consts
    private const string STR_SystemIntPtr = "System.IntPtr";
    private const string STR_IntPtrZero   = "System.IntPtr.Zero";
    private const string STR_System       = "System";
    private const string STR_Dot          = ".";
    #endregion

    #region static fields
    /// <summary>
    /// Keys are lower-case, so lookups must lower-case the name first; the values are never read.
    /// </summary>
    private static Hashtable _DefaultNames;
    private static Hashtable _EmptyNames;

    #endregion

    #region static .ctor
    /// <summary>
    /// Both tables are filled once here and only read afterwards.
    /// </summary>
    static DefaultValueGenerator() {
      _DefaultNames = new Hashtable();
      _DefaultNames.Add("default", "default");
      _DefaultNames.Add("empty", "empty");
      _DefaultNames.Add("zero", "zero");
      _DefaultNames.Add("none", "none");
      _DefaultNames.Add("undefined", "undefined");
      _DefaultNames.Add("minvalue", "minvalue");

      _EmptyNames = new Hashtable();
      _EmptyNames.Add("count", "count");
      _EmptyNames.Add("length", "length");
    }
    #endregion

    /// <summary>
    /// Strips every element-type level, so int[][] or int** reduces to the innermost int.
    /// </summary>
    private static TypeReferenceExpression GetBaseType(TypeReferenceExpression expression) {
      TypeReferenceExpression baseExp = expression;
      while (baseExp != null && baseExp.HasElementType)
        baseExp = baseExp.BaseType;
      return baseExp;
    }

    /// <summary>
    /// Searches referenced assemblies in list order and returns the first match, so a name defined
    /// in two assemblies resolves to whichever comes first.
    /// </summary>
    private static ITypeElement FindTypeInAssemblies(IElement start, string typeName) {
      AssemblyReferenceCollection assemblies = AssemblyReferenceManager.Instance.Assemblies;
      if (assemblies == null || assemblies.Count == 0) return null;
      bool caseSensitive = ParserServices.IsCaseSensitiveLanguage(start);
      string fullName = GetFullTypeName(typeName);
      int count = assemblies.Count;
      for (int i = 0; i < count; ++i) {
        ITypeElement type = assemblies[i].FindElementByFullName(fullName, true, caseSensitive, true) as ITypeElement;
        if (type != null)
          return type;
      }
      return null;
    }

    private static IElement ResolveType(string typeName) {
      return ResolveType(null, typeName);
    }

    /// <summary>
    /// With no start element there is no source scope to search, so only referenced assemblies are
    /// consulted.
    /// </summary>
    private static ITypeElement ResolveType(IElement start, string typeName) {
      if (start == null) return FindTypeInAssemblies(start, typeName);
      if (!ParserServices.HasSourceTreeResolver)
        return null;
      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
      return resolver.ResolveType(start, typeName) as ITypeElement;
    }

    /// <summary>
    /// Compared case-insensitively through the lower-cased key, so "Count", "COUNT" and "count" all
    /// match.
    /// </summary>
    private static bool HasInEmptyNames(string name) {
      if(_EmptyNames == null || name == null)
        return false;
      return _EmptyNames.ContainsKey(name.ToLower());
    }

    /// <summary>
    /// Only integral types qualify; a Count or Length of Double or Decimal is not treated as an
    /// emptiness member.
    /// </summary>
    private static bool TypeIsNumbered(string typeName) {
      if(typeName == null || typeName.Length == 0)
        return false;

      return typeName == "System.Byte"   || typeName == "System.SByte" ||
             typeName == "System.Int16"  || typeName == "System.UInt16" ||
             typeName == "System.Int32"  || typeName == "System.UInt32" ||
             typeName == "System.Int64"  || typeName == "System.UInt64";
    }

    /// <summary>
    /// An emptiness member must be instance, public or protected, named Count or Length in any
    /// case, and of an integral type.
    /// </summary>
    private static bool MemberCanBeEmpty(IMemberElement member) {
      if(member == null || member.IsStatic)
        return false;
      if(member.Visibility != MemberVisibility.Public && member.Visibility != MemberVisibility.Protected)
        return false;
      if(!HasInEmptyNames(member.Name))
        return false;

      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
      IElement type = resolver.ResolveElementType(member);
      if (type == null)
        return false;
      return TypeIsNumbered(type.FullName);
    }

    private delegate bool MemberCheckProc(IMemberElement member);
    /// <summary>
    /// Returns the first property or field in declaration order that passes proc; methods and other
    /// members are skipped.
    /// </summary>
    private static IMemberElement GetPropertyOrField(ITypeElement type, MemberCheckProc proc) {
      if (type == null)
        return null;
      IMemberElementCollection members = type.Members;
      if (members == null)
        return null;
      int count = members.Count;
      for (int k = 0; k < count; ++k) {
        IMemberElement member = members[k];
        if (!(member is IPropertyElement || member is IFieldElement))
          continue;
        if (proc(member))
          return member;
      }
      return null;
    }

    private static IMemberElement GetDefaultPropertyOrField(ITypeElement type) {
      return GetPropertyOrField(type, new MemberCheckProc(MemberCanBeDefault));
    }

    private static IMemberElement GetEmptyPropertyOrField(ITypeElement type) {
      return GetPropertyOrField(type, new MemberCheckProc(MemberCanBeEmpty));
    }

    private static bool EnumElementCanBeDefault(IEnumElement element) {
      if(element == null)
        return false;
      string name = element.Name;
      // A member named "Default", "Empty", "None" and so on, in any case, is taken as the enum's
      // default.
      return name != null && name != string.Empty && _DefaultNames != null && _DefaultNames.ContainsKey(name.ToLower());
    }

    /// <summary>
    /// Picks the member with the smallest numeric primitive value, whatever integral type it is
    /// boxed as.
    /// </summary>
    private static bool EnumsHaveValue(IElementCollection enums, out IEnumElement minElement) {
      minElement = null;
      decimal min = 0;
      int count = enums.Count;
      for (int i = 0; i < count; ++i) {
        IEnumElement element = enums[i] as IEnumElement;
        if (!(element != null && element.ValueExpression != null))
          continue;
        if (!(element.ValueExpression is PrimitiveExpression))
          continue;
        PrimitiveExpression value = (PrimitiveExpression)element.ValueExpression;
        // Only members whose value is a non-null number that is not a null literal pass this
        // filter.
        decimal current;
        if (value.PrimitiveValue == null || value.IsNullLiteral || !decimal.TryParse(value.PrimitiveValue.ToString(), out current))
          continue;
        // The minElement null test lets the first candidate win even when its value is above the
        // initial min of 0.
        if (minElement == null || min > current) {
          min = current;
          minElement = element;
        }
      }
      return minElement != null;
    }

    /// <summary>
    /// Priority: first member with a default-like name, then the member with the smallest literal
    /// value, then the first declared member.
    /// </summary>
    private static IEnumElement GetDefaultEnumElement(IEnumerationElement type) {
      if(type == null)
        return null;
      IElementCollection enumValues = type.Children;
      if(enumValues == null)
        return null;

      IEnumElement first = null;
      int count = enumValues.Count;
      for(int i = 0; i < count; ++i) {
        IEnumElement val = enumValues[i] as IEnumElement;
        if(val == null)
          continue;
        if(first == null)
          first = val;
        if (EnumElementCanBeDefault(val))
          return val;
      }
      IEnumElement minElement;
      if(EnumsHaveValue(enumValues, out minElement))
        return minElement;
      return first;
    }
    #region object creation
    private static PrimitiveExpression GetPrimitiveExpression(object obj) {
      if (obj == null) {
        return null;
      }
      // The value is set after construction, so any value handling in the constructor sees null.
      PrimitiveExpression result = new PrimitiveExpression(null);
      result.PrimitiveValue = obj;
      return result;
    }

    private static ObjectCreationExpression GetObjectCreationExpression(string typeName) {
      if (typeName == null || typeName.Length == 0) {
        return null;
      }
      // Prefers the active language's builder so the syntax suits the language; the fallback
      // builds a neutral object creation node.
      if (ParserServices.HasLanguageService) {
        ElementBuilder creator = ParserServices.LanguageService.GetActiveElementBuilder();
        return creator.BuildManagedObjectCreationExpression(typeName, new string[0]);
      }
      TypeReferenceExpression tre = new TypeReferenceExpression(typeName);
      return new ObjectCreationExpression(tre);
    }
    #endregion

    /// <summary>
    /// True only when every bit of flag is set in options.
    /// </summary>
    private static bool OntionsContain(InitialzeOptions options, InitialzeOptions flag) {
      return (options & flag) == flag;
    }

    #region initiaizers
    private static Expression GetInitializerForPrimitiveType(string fullName, InitialzeOptions options) {
      if (fullName == null || fullName.Length == 0) {
        return null;
      }
      object defValue = PrimitiveTypeUtils.GetDefaultValue(fullName);
      // A type with no primitive default, such as String, gets the null expression.
      if (defValue == null) {
        return GetNullExpression();
      }
      PrimitiveExpression expression = GetPrimitiveExpression(defValue);
      // UseLiteralInitializer keeps the raw literal, such as 0; otherwise the language service
      // builds its own default form.
      if (OntionsContain(options, InitialzeOptions.UseLiteralInitializer)) {
        return expression;
      }
      return ParserServices.LanguageService.GetDefaultValueExpression(expression);
    }

    private static Expression GetInitializerForEnumType(ITypeElement type, string sourceName) {
      Expression result = GetNullExpression();
      IEnumerationElement enumType = type as IEnumerationElement;
      if(enumType == null)
        return result;
      IEnumElement value = GetDefaultEnumElement(enumType);
      if (value == null)
        return result;
      // Produces a qualified reference such as TypeName.None.
      return GetDefaultMemberReference(sourceName, value.Name);
    }

    private static Expression GetInitializerForValueType(string sourceName) {
      return GetObjectCreationExpression(sourceName);
    }
      
    /// <summary>
    /// Returns null when UseNullInitializer is set or no name can be found; otherwise a "new
    /// TypeName()" expression.
    /// </summary>
    private static Expression GetEmptyInitializerForReferenceType(ITypeElement type, string sourceName,InitialzeOptions options) {
      // WARNING! DO NOT CHANGE arguments order
      if (type != null) {
        // When a type is given but no name, the name is generated from the type's declaration.
        if (sourceName == null || sourceName.Length == 0) {
           sourceName = GetSourceNameFromType(type);
        }
      }
      Expression result = GetNullExpression();
      if (sourceName == null || sourceName.Length == 0 || (OntionsContain(options, InitialzeOptions.UseNullInitializer))) {
        return result;
      }
      return GetObjectCreationExpression(sourceName);
    }
      
    private static Expression GetDefaultMemberReference(string qualifierName, string memberName) {
      if (ParserServices.HasLanguageService) {
        ElementBuilder builder = ParserServices.LanguageService.GetActiveElementBuilder();
        if (builder != null)
          return builder.BuildMemberAccessReference(qualifierName, memberName, MemberAccesOperatorType.Dot);
      }
      Expression expr = new TypeReferenceExpression(qualifierName);
      return new QualifiedElementReference(expr, memberName, SourceRange.Empty);
    }

    /// <summary>
    /// Order matters: built-in types, then enums, then a static default member, then structs;
    /// anything else gets the reference-type initializer computed first.
    /// </summary>
    private static Expression GetInitializerForTypeDeclaration(ITypeElement type, string sourceName, InitialzeOptions options) {
      Expression result = GetEmptyInitializerForReferenceType(type, sourceName, options);
      if(type == null)
        return result;
      if(sourceName == null || sourceName.Length == 0)
        sourceName = GetSourceNameFromType(type);

      if (IsBuiltInType(type.FullName))
        return GetInitializerForPrimitiveType(type.FullName, options);
      if (IsEnum(type))
        return GetInitializerForEnumType(type, sourceName);

      IMemberElement defMemberElement = GetDefaultPropertyOrField(type);
      if (defMemberElement != null)
        return GetDefaultMemberReference(sourceName, defMemberElement.Name);
      if (IsValueType(type))
        return GetInitializerForValueType(sourceName);
      return result;
    }
    private static Expression GetInitializerForTypeParameter(IElement param, InitialzeOptions options) {
      Expression exp = null;
      if (ParserServices.HasLanguageService) {
        // The language service may supply a type-parameter default; without one, the parameter
        // name is passed to the reference-type path.
        exp = ParserServices.LanguageService.GetTypeParameterInitializer(param.Name);
      }
      if (exp == null) {
        exp = GetEmptyInitializerForReferenceType(null, param.Name, options);
      }
      return exp;
    }

    /// <summary>
    /// Builds a one-element array initializer whose element is the base type's default, with
    /// reference types as null.
    /// </summary>
    private static Expression GetInitializerForArtrayType(TypeReferenceExpression type) {
      Expression result = GetNullExpression();
      ProjectElement project = ParserServices.SourceModelService.ActiveProject;
      // When an active project exists, only projects with native compile options get an
      // initializer; others get null.
      if (project != null && !project.HasNativeCompileOptions) {
        return result;
      }
      // Get the base type (type declaration)
      TypeReferenceExpression baseType = GetBaseType(type);
      Expression firstElement = GetDefaultInitializerForType(baseType, InitialzeOptions.UseNullInitializer);
      return new ArrayInitializerExpression(new ExpressionCollection() { firstElement });
    }

    private static Expression GetInitializerForType(IElement type, string sourceName, InitialzeOptions options) {
      // Computed first so a null type, or a type that is neither ITypeElement nor ITypeParameter,
      // still gets a result.
      Expression result = GetEmptyInitializerForReferenceType(type as ITypeElement, sourceName, options);
      if(type == null)
        return result;
      if (type is ITypeElement) {
        ITypeElement itype = (ITypeElement)type;
        // Type parameters resolve as ITypeElement too, so they are checked before a type
        // declaration is assumed.
        if (itype.IsTypeParameter) {
          result = GetInitializerForTypeParameter(itype, options);
        } else {
          result = GetInitializerForTypeDeclaration(type as ITypeElement, sourceName, options);
        }
      } else if (type is ITypeParameter) {
        result = GetInitializerForTypeParameter(type as ITypeParameter, options);
      }
      return result;
    }
    #endregion
      
    /// <summary>
    /// Wrapped in parentheses so the check stays grouped when joined with the emptiness test by ||.
    /// </summary>
    private static Expression GetNullCheck(string valueName) {
      Expression expr = null;
      if (ParserServices.HasLanguageService) {
        expr = ParserServices.LanguageService.GetNullCheck(valueName);
        if (expr != null) {
          return new ParenthesizedExpression(expr);
        }
      }
      ElementReferenceExpression er = new ElementReferenceExpression(valueName);
      Expression nullExpr = GetNullExpression();
      expr = new RelationalOperation(er, RelationalOperator.Equality, nullExpr);
      return new ParenthesizedExpression(expr);
    }

    /// <summary>
    /// Only one level of pointer or reference is removed, so a string* resolves as string.
    /// </summary>
    private static TypeReferenceExpression StripFromFirstModifier(TypeReferenceExpression type) {
      if (type == null)
        return null;
      if (type.IsPointerType || type.IsReferenceType)
        return type.BaseType;
      return type;
    }

    private static bool NeedCheckForEmptyValue(TypeReferenceExpression type, out string emptyMemberName) {
      emptyMemberName = null;
      if (type == null)
        return false;
      // Arrays are checked with Length without resolving the type.
      if (type.IsArrayType) {
        // Native C++ array has can not be empty
        if (ParserServices.HasLanguageService && ParserServices.LanguageService.IsCPlusPlus && type.GCType == GCReferenceType.None) {
          return false;
        }
        emptyMemberName = "Length";
        return true;
      }
      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
      type = StripFromFirstModifier(type);
      ITypeElement resolvedType = resolver.ResolveType(type) as ITypeElement;
      if (resolvedType != null) 
        if (resolvedType.Is("System.String") || resolvedType.Is("System.Array")) {
          IMemberElement emptyMember = GetEmptyPropertyOrField(resolvedType);
          if(emptyMember == null)
            return false;
          emptyMemberName = emptyMember.Name;
          return emptyMemberName != null && emptyMemberName.Length > 0;
        }
      return false;
    }

    private static MemberAccesOperatorType GetMemberAccesOperatorType(TypeReferenceExpression type) {
      MemberAccesOperatorType result = MemberAccesOperatorType.None;
      if (type == null) {
        return result;
      }
      // A pointer or other element-typed reference, and any resolved reference type, is accessed
      // with the arrow operator; value types use None.
      if (type.HasElementType) {
        result = MemberAccesOperatorType.Arrow;
      } else {
        ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
        if (resolver == null) {
          return result;
        }
        ITypeElement resolvedType = resolver.ResolveType(type) as ITypeElement;
        if (IsReferenceType(resolvedType)) {
          result = MemberAccesOperatorType.Arrow;
        }
      }
      return result;
    }

    /// <summary>
    /// Builds a parenthesized "(value.Member == 0)" check, using the access operator chosen by the
    /// value's type.
    /// </summary>
    private static Expression GetCheckForEmptyValue(string valueName, TypeReferenceExpression valueType, string emptyMemberName) {
      if (valueName == null || emptyMemberName == null || emptyMemberName.Length == 0) {
        return null;
      }
      MemberAccesOperatorType accessType = GetMemberAccesOperatorType(valueType);
      ElementBuilder creator = ParserServices.LanguageService.GetActiveElementBuilder();
      Expression exp1 = creator.BuildMemberAccessReference(valueName, emptyMemberName, accessType);
      PrimitiveExpression exp2 = new PrimitiveExpression(null);
      exp2.PrimitiveValue = 0;
      exp2.PrimitiveType = PrimitiveType.Int32;
      Expression expression = new RelationalOperation(exp1, RelationalOperator.Equality, exp2);
      return new ParenthesizedExpression(expression);
    }

    /// <summary>
    /// Falls back to the bare type name when no type reference can be built.
    /// </summary>
    private static string GetSourceNameFromType(ITypeElement type) {
      TypeReferenceExpression tre = SourceModelUtils.CreateTypeReference(type);
      if(tre == null)
        return type.Name;
      return GenerateSignature(tre);
    }

    #region language element access
    /// <summary>
    /// Generates a source representation of the specified object. 
    /// </summary>
    /// <remarks>
    /// Supports only specific parsers: the underlying language service must implement the ILanguageSupport interface.
    /// </remarks>
    /// <param name="type"></param>
    /// <returns></returns>
    private static string GenerateSignature(TypeReferenceExpression type) {
      if (type == null) {
        return string.Empty;
      }
      return GenerateElement(type);
    }

    /// <summary>
    /// Generates a source representation of the specified language element. 
    /// </summary>
    /// <remarks>
    /// Supports only specific parsers: the underlying language service must implement the ILanguageSupport interface.
    /// </remarks>
    /// <param name="element"></param>
    /// <returns></returns>
    private static string GenerateElement(LanguageElement element) {
      return ParserServices.GenerateElement(element);
    }

    /// <summary>
    /// Returns a full name for the specified simple type name. 
    /// </summary>
    /// <remarks>
    /// Supports only specific parsers: the underlying language service must implement the ILanguageSupport interface.
    /// </remarks>
    /// <param name="simpleName">A simple type name.</param>
    /// <returns>A full name for the specified simple type name.</returns>
    public static string GetFullTypeName(string simpleName) {
      return ParserServices.GetFullTypeName(simpleName);
    }

    /// <summary>
    /// Returns a simple name for the specified full type name. 
    /// </summary>
    /// <remarks>
    /// Supports only specific parsers: the underlying language service must implement the ILanguageSupport interface.
    /// </remarks>
    /// <param name="fullName">A full type name.</param>
    /// <returns>A simple name for the specified full type name.</returns>
    public static string GetSimpleTypeName(string fullName) {
      return ParserServices.GetSimpleTypeName(fullName);
    }

    /// <summary>
    /// Identifies the standard/built-in type. 
    /// </summary>
    /// <remarks>
    /// Supports only specific parsers: the underlying language service must implement the ILanguageSupport interface.
    /// </remarks>
    /// <param name="typeName">A standard/built-in type name, for example, System.Int32.</param>
    /// <returns>true, if the specified type is the standard/built-in type; otherwise, false.</returns>
    public static bool IsBuiltInType(string typeName) {
      return ParserServices.IsBuiltInType(typeName);
    }
    #endregion

      #region Type checking API
      /// <summary>
      /// Determines whether the specified type is reference type.
      /// </summary>
      /// <param name="fullName">Can be short or full name of the type.</param>
      /// <returns></returns>
    public static bool IsReferenceType(string fullName) {
      return IsReferenceType(null, fullName);
    }

    public static bool IsReferenceType(LanguageElement start, string typeName) {
        bool couldMakeResolving;
        return IsReferenceType(start, typeName, out couldMakeResolving);
    }

    /// <summary>
    /// Determines whether the specified type is reference type.
    /// </summary>
    /// <param name="start"></param>
    /// <param name="typeName"></param>
    /// <param name="couldMakeResolving">couldMakeResolving == true if the specified type can resolved in source tree</param>
    /// <returns></returns>
    public static bool IsReferenceType(LanguageElement start, string typeName,out bool couldMakeResolving) {
      couldMakeResolving = false;
      if (typeName == null || typeName.Length == 0) {
        return false;
      }
      // couldMakeResolving tells a non-reference type apart from a type that could not be found;
      // in both cases the result is false.
      ITypeElement type = ResolveType(start, typeName);
      couldMakeResolving = type != null;
      return IsReferenceType(type);
    }

    /// <summary>
    /// Determines whether the specified type is value type.
    /// </summary>
    /// <param name="fullName">Can be short or full name of the type.</param>
    /// <returns></returns>
    public static bool IsValueType(string fullName) {
      return IsValueType(null, fullName);
    }

    public static bool IsValueType(LanguageElement start, string typeName) {
      if (typeName == null || typeName.Length == 0) {
        return false;
      }
      ITypeElement type = ResolveType(start, typeName);
      return IsValueType(type);
    }

    /// <summary>
    /// Determines whether the specified type is sealed.
    /// </summary>
    /// <param name="fullName">Can be short or full name of the type.</param>
    /// <returns></returns>
    public static bool IsSealedType(string fullName) {
      return IsSealedType(null, fullName);
    }

    public static bool IsSealedType(LanguageElement start, string typeName) {
      if (typeName == null || typeName.Length == 0) {
        return false;
      }
      ITypeElement type = ResolveType(start, typeName);
      return IsSealedType(type);
    }

    public static bool IsEnum(ITypeElement type) {
      return type != null && type is IEnumerationElement;
    }
    public static bool IsStructure(ITypeElement type) {
      return type != null && type is IStructElement;
    }
    public static bool IsValueType(ITypeElement type) {
      return IsEnum(type) || IsStructure(type);
    }
    public static bool IsSealedType(ITypeElement type) {
      return type != null && type.IsSealed;
    }
    /// <summary>
    /// Any resolved type that is not an enum or a struct counts as a reference type, including
    /// interfaces and delegates.
    /// </summary>
    public static bool IsReferenceType(ITypeElement type) {
      return type != null && !IsValueType(type);
    }
    #endregion

      #region default member
    /// <summary>
    /// Determines whether a member can serve as the default value of its parent type. 
    /// </summary>
    /// <param name="member">Declaration element to check. </param>
    /// <returns>true, if a member is a static public or protected member of its parent type with a default-like name; otherwise, false.</returns>
    public static bool MemberCanBeDefault(IMemberElement member) {
      if(member == null || !member.IsStatic)
        return false;
      if(member.Visibility != MemberVisibility.Public && member.Visibility != MemberVisibility.Protected)
        return false;

      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;

      // A default member must be of its own parent type, such as a static Empty field of type Foo
      // declared inside Foo.
      if(!TypeComparer.TypesAreEqual(resolver, member, member.ParentType))
        return false;
      string name = member.Name;
      return name != null && name != string.Empty && _DefaultNames != null && _DefaultNames.ContainsKey(name.ToLower());
    }
      #endregion

    #region Default Value API

    #region GetNullExpression
    /// <summary>
    /// Returns an expression representing the platform-specific null watchValue  that can be used to set a watchValue of any reference type variable or field.
    /// </summary>
    /// <returns>An expression representing the platform-specific null watchValue.</returns>
    public static Expression GetNullExpression() {
      if (ParserServices.HasLanguageService) {
        return ParserServices.LanguageService.GetNullReferenceExpression();
      } else {
        Expression exp = new PrimitiveExpression(null);
        ((PrimitiveExpression)exp).PrimitiveType = PrimitiveType.Null;
        return exp;
      }
    }
    #endregion
    #region GetDefaultWatchValueExpression
    #region primitive
    /// <summary>
    /// Returns an expression representing the default value for the specified type.
    /// </summary>
    /// <param name="fullName">The type's short or full name, for example, Int32, System.Int32, string, or System.String.</param>
    /// <returns>An expression representing the default value for the specified type.</returns>
    public static Expression GetDefaultInitializerForType(string fullName) {
      return GetDefaultInitializerForType(fullName, InitialzeOptions.UseNullInitializer);

    }
    public static Expression GetDefaultInitializerForType(string fullName, InitialzeOptions options) {
      return GetDefaultInitializerForType((IElement)null, fullName, options);
    }
    #endregion
    #region full
    /// <summary>
    /// Returns an expression representing the default value for the specified type.
    /// </summary>
    /// <param name="start">The element from which a search for the specified type is performed. </param>
    /// <param name="typeName">The type's short or full name, for example, Int32, System.Int32, string, or System.String.</param>
    /// <returns>An expression representing the default value for the specified type.</returns>
    public static Expression GetDefaultInitializerForType(IElement start, string typeName) {
      return GetDefaultInitializerForType(start, typeName, InitialzeOptions.UseNullInitializer);
    }
    public static Expression GetDefaultInitializerForType(IElement start, string typeName, InitialzeOptions options) {
      // A null or empty typeName gets the null expression.
      Expression result = GetNullExpression();
      if (typeName == null || typeName == string.Empty)
        return result;
      // The fallback when the type cannot be resolved, so unknown names still get "new Name()"
      // unless UseNullInitializer is set.
      result = GetEmptyInitializerForReferenceType(null, typeName, options);
      // Built-in names bypass resolution only when there is no start scope; with a scope, a local
      // type of the same name could hide the built-in one.
      if (start == null && IsBuiltInType(typeName))
        return GetInitializerForPrimitiveType(GetFullTypeName(typeName), options);
      ITypeElement type = ResolveType(start, typeName);
      if (type == null)
        return result;
      return GetInitializerForType(type, typeName, options);
    }
    #endregion
    #region TypeReferenceExpression
    /// <summary>
    /// Returns an expression representing the default value for the specified type reference.
    /// </summary>
    /// <param name="type">The type reference.</param>
    /// <returns>An expression representing the default value for the specified type reference.</returns>
    public static Expression GetDefaultInitializerForType(TypeReferenceExpression type) {
      return GetDefaultInitializerForType(type, InitialzeOptions.UseNullInitializer);
    }
    public static Expression GetDefaultInitializerForType(TypeReferenceExpression type, InitialzeOptions options) {
      Expression result = GetNullExpression();
      if (type == null) {
        return result;
      }
      // The generated signature is used as the source text for the type name in the expressions
      // built below.
      string typeName = GenerateSignature(type);
      result = GetEmptyInitializerForReferenceType(null, typeName, options);
      // Arrays take their own path, before the resolver is needed.
      if (type.IsArrayType) {
        return GetInitializerForArtrayType(type);
      }
      if (!ParserServices.HasSourceTreeResolver)
        return result;
      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
      IElement resType = resolver.FindFirstElementDeclaration(type);
      return GetInitializerForType(resType, typeName, options);
    }
    #endregion
    #region type element
    /// <summary>
    /// Returns an expression representing the default value for the specified type.
    /// </summary>
    /// <param name="type">The type declaration element.</param>
    /// <returns>An expression representing the default value for the specified type.</returns>
    public static Expression GetDefaultInitializerForType(ITypeElement type) {
      return GetDefaultInitializerForType(type, InitialzeOptions.UseNullInitializer);
    }
    public static Expression GetDefaultInitializerForType(ITypeElement type, InitialzeOptions options) {
      // An empty name makes the name be generated from the type declaration.
      return GetInitializerForTypeDeclaration(type, string.Empty, options);
    }
    #endregion
    #endregion
    #region GenerateDefaultWatchValueForType
    #region primitive
    /// <summary>
    /// Generates the default value for the specified type.
    /// </summary>
    /// <param name="fullName">The type's short or full name, for example, Int32, System.Int32, string, or System.String.</param>
    /// <returns>A string representing the default value for the specified type.</returns>
    public static string GenerateDefaultValueForType(string fullName) {
      return GenerateDefaultValueForType(fullName, InitialzeOptions.UseNullInitializer);
    }
    public static string GenerateDefaultValueForType(string fullName, InitialzeOptions options) {
      return GenerateDefaultValueForType((IElement)null, fullName, options);
    }
    #endregion
    #region full
    /// <summary>
    /// Generates the default value for the specified type.
    /// </summary>
    /// <param name="start">The element from which a search for the specified type is performed. </param>
    /// <param name="typeName">The type's short or full name, for example, Int32, System.Int32, string, or System.String.</param>
    /// <returns>A string representing the default value for the specified type.</returns>
    public static string GenerateDefaultValueForType(IElement start, string typeName) {
      return GenerateDefaultValueForType(start, typeName, InitialzeOptions.UseNullInitializer);
    }
    public static string GenerateDefaultValueForType(IElement start, string typeName, InitialzeOptions options) {
      Expression exp = GetDefaultInitializerForType(start, typeName, options);
      return GenerateElement(exp);
    }
    #endregion
    #region TypeReferenceExpression
    /// <summary>
    /// Generates the default value for the specified type.
    /// </summary>
    /// <param name="type">The type reference.</param>
    /// <returns>A string representing the default value for the specified type.</returns>
    public static string GenerateDefaultValueForType(TypeReferenceExpression type) {
      return GenerateDefaultValueForType(type, InitialzeOptions.UseNullInitializer);
    }
    public static string GenerateDefaultValueForType(TypeReferenceExpression type, InitialzeOptions options) {
      Expression exp = GetDefaultInitializerForType(type, options);
      return GenerateElement(exp);
    }
    #endregion
    #region type element
    /// <summary>
    /// Generates the default value for the specified type.
    /// </summary>
    /// <param name="type">The type declaration element.</param>
    /// <returns>A string representing the default value for the specified type.</returns>
    public static string GenerateDefaultValueForType(ITypeElement type) {
      return GenerateDefaultValueForType(type, InitialzeOptions.UseNullInitializer);
    }
    public static string GenerateDefaultValueForType(ITypeElement type, InitialzeOptions options) {
      Expression exp = GetDefaultInitializerForType(type, options);
      return GenerateElement(exp);
    }
    #endregion
    #endregion
    #region GetEmptyExpressionCheck
    /// <summary>
    /// Returns an expression representing null check for the specified value.
    /// </summary>
    /// <param name="valueName">A name of a value to check.</param>
    /// <param name="type">A value type.</param>
    /// <param name="hasEmptyCheck">Indicates whether an empty check will be performed.</param>
    /// <returns>An expression representing null check for the specified value.</returns>
    public static Expression GetEmptyExpressionCheck(string valueName, TypeReferenceExpression type) {
      bool dummy;
      return GetEmptyExpressionCheck(valueName, type, out dummy);
    }
    /// <summary>
    /// Builds "(x == null)", or "(x == null) || (x.Length == 0)" when an emptiness check applies;
    /// hasEmptyCheck reports which one was built.
    /// </summary>
    public static Expression GetEmptyExpressionCheck(string valueName, TypeReferenceExpression type, out bool hasEmptyCheck) {
      hasEmptyCheck = false;
      Expression nullCheck = GetNullCheck(valueName);
      Expression emptyExpr = null;
      string emptyMemberName;
      // A failure while building the emptiness part is logged and reduces the result to the plain
      // null check.
      try {
          if(NeedCheckForEmptyValue(type, out emptyMemberName))
            emptyExpr = GetCheckForEmptyValue(valueName, type, emptyMemberName);
      }
      catch(Exception e) {
          Log.SendException("Exception is thrown in DefaultValueGenerator", e);
          emptyExpr = null;
      }

      Expression result = nullCheck;
      if (emptyExpr != null) {
        hasEmptyCheck = true;
        result = new LogicalOperation(result, LogicalOperator.ShortCircuitOr, emptyExpr);
      }
      return result.Simplify();
    }
    #endregion
    #endregion
  }
}
