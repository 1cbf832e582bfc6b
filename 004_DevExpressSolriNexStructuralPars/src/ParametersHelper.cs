/*
 * Works out which local variables a selected source range inside a method, accessor, property or
 * anonymous method needs as parameters, and with which direction (In, Ref or Out). It also builds
 * a call expression that passes those locals. The public CalculateRequiredParameters checks the
 * target and range, collects locals and the names used in the range, then calls the private
 * overload. That overload brackets all resolver work between BeginResolve and EndResolve and asks
 * GetRequiredParameter for each local. GetRequiredParameter computes a VariableUsageInfo, applies
 * the rules for locals declared before the range, and falls back to the rules for locals declared
 * inside it. Separate helpers test pin_ptr and interior_ptr types and collect optional parameters.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.ZenmeRix.Base.Extensions;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser {
  public class ParametersHelper {
    const string STR_PINPTR = "pin_ptr";
    const string STR_INTERIORPTR = "interior_ptr";
    /// <summary>
    /// The private constructor blocks instances; every member is static.
    /// </summary>
    private ParametersHelper() {
    }
    /// <summary>
    /// These variables have no written type, so their parameter type has to come from the resolved
    /// type instead of MemberTypeReference.
    /// </summary>
    static bool IsImplicitlyTyped(BaseVariable variable) {
      return variable is ImplicitVariable || variable is LambdaImplicitlyTypedParam || variable is QueryIdent;
    }
    /// <summary>
    /// Returns null unless the resolved element is a type or a type reference. The reference is
    /// cloned and the copy is parented under start, so it can be simplified against start's file
    /// while the original stays detached.
    /// </summary>
    static TypeReferenceExpression GetSimpleTypeRef(LanguageElement start, IElement element) {
      TypeReferenceExpression typeRef = null;
      if(element is ITypeElement)
        typeRef = SourceModelUtils.CreateTypeReferenceExpression(element);
      if(element is ITypeReferenceExpression)
        typeRef = SourceModelUtils.CreateTypeReferenceExpression(element);
      if(typeRef == null)
        return null;
      TypeReferenceExpression typeRefCopy = typeRef.Clone() as TypeReferenceExpression;
      typeRefCopy.SetParent(start);
      SourceFile fileNode = start.FileNode;
      return GetSimpleTypeRef(fileNode, typeRefCopy);
    }
    static TypeReferenceExpression GetSimpleTypeRef(SourceFile fileNode, TypeReferenceExpression typeRef) {
      if (typeRef == null)
        return null;
      return SourceModelUtils.SimplifyTypeReference(fileNode, typeRef);
    }
    /// <summary>
    /// Picks the type in this order: the simplified resolved type for implicitly typed variables,
    /// then a clone of the declared type, then a new reference built from the type name text. The
    /// clone matters because CreateParameter adds the result to the new Param as a detail node.
    /// </summary>
    static TypeReferenceExpression GetParameterTypeFromVariable(VariableUsageInfo info) {
      if (info == null)
        return null;
      TypeReferenceExpression result = null;
      BaseVariable v = info.Variable;
      if (IsImplicitlyTyped(v))
        return GetSimpleTypeRef(v, info.ResolvedType);
      if (v.MemberTypeReference != null)
        result = v.MemberTypeReference.Clone() as TypeReferenceExpression;
      else
        result = new TypeReferenceExpression(info.TypeName);
      return result;
    }
    /// <summary>
    /// Applies only to locals declared outside the range in languages without implicit pointers.
    /// There a value-type local whose type is not a pointer, an array or a built-in type is wrapped
    /// in a reference type, so changes made inside the extracted code reach the caller's variable.
    /// Built-in types such as int keep their plain type.
    /// </summary>
    static TypeReferenceExpression GetParameterType(VariableUsageInfo info) {
      TypeReferenceExpression result = GetParameterTypeFromVariable(info);
      if (result == null)
        return null;
      if (!info.IsDeclaredInsideRange) {
        BaseVariable v = info.Variable;
        if (!ParserServices.SupportsImplicitPointers(v)) {
          string languageID = ParserServices.LanguageService.GetLanguageID(v);
          if(info.IsValueType && !result.IsPointerType && !result.IsArrayType && !ParserServices.IsBuiltInType(result.FullSignature, languageID))
            result = SourceModelUtils.CreateReferenceType(result);
        }
      }
      return result;
    }
    static Param CreateParameter(VariableUsageInfo info, ArgumentDirection direction) {
      // Callers have already rejected a null info, so only a missing variable is checked here.
      if (info.Variable == null)
        return null;
      TypeReferenceExpression type = GetParameterType(info);
      Param result = new Param(info.Name);
      SetParameterFlags(result, info.Variable);
      result.MemberTypeReference = type;
      result.AddDetailNode(type);
      result.Direction = direction;
      return result;
    }
    /// <summary>
    /// Copies every storage and modifier flag, so the parameter keeps qualifiers such as const or
    /// volatile from the variable it replaces.
    /// </summary>
    static void SetParameterFlags(Param parameter, BaseVariable variable) {
      if ((parameter == null) || (variable == null))
        return;
      parameter.IsConst = variable.IsConst;
      parameter.IsConstVolatile = variable.IsConstVolatile;
      parameter.IsAuto = variable.IsAuto;
      parameter.IsRegister = variable.IsRegister;
      parameter.IsVolatile = variable.IsVolatile;
      parameter.IsStatic = variable.IsStatic;
      parameter.IsMutable = variable.IsMutable;
      parameter.IsInline = variable.IsInline;
      parameter.IsVirtual = variable.IsVirtual;
      parameter.IsExplicit = variable.IsExplicit;
      parameter.IsFriend = variable.IsFriend;
      parameter.IsTypeDef = variable.IsTypeDef;
    }
    /// <summary>
    /// Decides the direction for a local declared before the range and used inside it, or returns
    /// null when no parameter is needed. It starts from In and changes the direction step by step,
    /// so the order of the blocks below matters. For example, an initialized non-parameter local
    /// that is modified inside the range and read after it, whose first reference inside is not a
    /// reassignment, passes the 116 block as Out and skips the later blocks because it is
    /// initialized.
    /// </summary>
    static Param GetParamFromOutsideLocal(VariableUsageInfo info) {
      if (info == null)
        return null;
      if (!info.IsDeclaredBeforeRange)
        return null;
      if (!info.IsUsedInsideRange)
        return null;
      Param result = CreateParameter(info, ArgumentDirection.In);
      Param param = info.Variable as Param;
      // An existing ref or out parameter keeps its own direction. When the range contains
      // return-flow breaks the result is settled here: Ref turns into Out when the first reference
      // before the range reassigns, and into In when the range never modifies the variable.
      if (param!=null) {
        if (param.IsReferenceParam || param.IsOutParam) {
          result.Direction = param.Direction;
          if (info.HasReturnFlowBreaks) {
            if ((info.FirstReferenceBeforeIsReassignment) && (result.Direction == ArgumentDirection.Ref)) {
              result.Direction = ArgumentDirection.Out;
              if (!info.IsModifiedInsideRange)
                result.Direction = ArgumentDirection.In;
            }
            return result;
          }
        }
      }
      // A local that is only read inside the range is passed In. This also downgrades an inherited
      // Ref whose first earlier reference is a reassignment.
      if (!info.IsModifiedInsideRange) {
        if ((info.FirstReferenceBeforeIsReassignment) && (result.Direction == ArgumentDirection.Ref))
          result.Direction = ArgumentDirection.In;
        return result;
      }
      // The value written inside has to reach later code or the next loop iteration. The direction
      // becomes Ref when the first inside reference reassigns. It falls back to In outside a loop
      // when the first reference after the range reassigns, because that later write would
      // overwrite the value anyway.
      if (info.IsUsedAfterRange || info.IsRangeEnclosedInLoop) {
        result.Direction = ArgumentDirection.Out;
        if (info.FirstReferenceInsideIsReassignment)
          result.Direction = ArgumentDirection.Ref;
        if (!info.IsRangeEnclosedInLoop && info.FirstReferenceAfterIsReassignment)
          result.Direction = ArgumentDirection.In;
      }
      if (param!=null) {
        // A parameter passed In whose first use inside the range overwrites it would never be
        // read, so none is needed.
        if (info.FirstReferenceInsideIsReassignment && result.Direction == ArgumentDirection.In)
          return null;
        return result;
      }
      if (info.Variable.IsImplicit) {
        if (info.FirstReferenceInsideIsReassignment)
          result.Direction = ArgumentDirection.Ref;
        else
          result.Direction = ArgumentDirection.Out;
        return result;
      }
      // An uninitialized local that is never written before the range has no incoming value. An In
      // parameter is dropped, and Out becomes Ref.
      if (!info.IsInitialized && !info.IsModifiedBeforeRange) {
        if (result.Direction == ArgumentDirection.In)
          return null;
        if (result.Direction == ArgumentDirection.Out)
          result.Direction = ArgumentDirection.Ref;
      }
      if ((!info.IsInitialized) && (!info.FirstReferenceBeforeIsReassignment)) {
        result.Direction = ArgumentDirection.Ref;
        // In languages without out parameters the direction turns back to Out when the first
        // inside reference is not a reassignment.
        if (!info.FirstReferenceInsideIsReassignment && !ParserServices.SupportsOutParameters(info.Variable)) {
          result.Direction = ArgumentDirection.Out;
        }
      }
      return result;
    }
    /// <summary>
    /// A local declared inside the range but used after it must be handed back to the caller, so it
    /// becomes a Ref parameter. It is dropped when the first later reference reassigns it, because
    /// that write discards the inside value.
    /// </summary>
    static Param GetParamFromInsideLocal(VariableUsageInfo info) {
      if (info == null)
        return null;
      if (!info.IsDeclaredInsideRange)
        return null;
      if (!info.IsUsedAfterRange)
        return null;
      if (info.IsInitialized || info.IsModifiedInsideRange || info.IsUsedInsideRange) {
        if (!info.FirstReferenceAfterIsReassignment)
          return CreateParameter(info, ArgumentDirection.Ref); 
      }
      return null;
    }
    static bool IsFunctionPointerTypeDef(IElement declaration) {
      if (declaration == null)
        return false;
      IFieldElement fieldDeclaration = declaration as IFieldElement;
      if (fieldDeclaration == null)
        return false;
      if (!fieldDeclaration.IsTypeDef)
        return false;
      ITypeReferenceExpression fieldDeclarationType = fieldDeclaration.Type;
      if (fieldDeclarationType == null)
        return false;
      return fieldDeclarationType.ElementType == LanguageElementType.FunctionPointerType;
    }
    /// <summary>
    /// Returns true only for a function-pointer typedef. Otherwise it returns false, and type holds
    /// the type declaration that was found, or null.
    /// </summary>
    static bool HasFunctionPointerType(ISourceTreeResolver resolver, IElement element, out IElement type) {
      type = null;
      if ((resolver == null) || (element == null))
        return false;
      ITypeReferenceExpression typeReference = null;
      IHasType hasTypeReference = element as IHasType;
      if (hasTypeReference!=null)
        typeReference = hasTypeReference.Type;
      IElement typeDeclaration = resolver.FindFirstDeclaration(typeReference);
      if (typeDeclaration == null)
        return false;
      if (IsFunctionPointerTypeDef(typeDeclaration))
        return true;
      type = typeDeclaration;
      return false;
    }
    /// <summary>
    /// A function-pointer typedef is never treated as a value type. In every other case type is
    /// overwritten with the resolved element type.
    /// </summary>
    static bool ElementHasValueType(ISourceTreeResolver resolver, IElement element, out IElement type) {
      type = null;
      if ((resolver == null) || (element == null))
        return false;
      if (HasFunctionPointerType(resolver, element, out type))
        return false;
      type = resolver.ResolveElementType(element);
      return IsValueType(type);
    }
    /// <summary>
    /// Without implicit pointers, anything that is not a pointer or array counts as a value type,
    /// including an unresolved (null) type. With implicit pointers, only struct declarations do.
    /// </summary>
    static bool IsValueType(IElement type) {
      bool supportsImplicitPointers = ParserServices.SupportsImplicitPointers(type);
      if (type==null)
        return !supportsImplicitPointers;
      if (type is ITypeReferenceExpression) {
        ITypeReferenceExpression name = (ITypeReferenceExpression)type;
        if (name.IsPointerType || name.IsArrayType)
          return false;
      }
      if (!supportsImplicitPointers)
        return true;
      return type is IStructElement;
    }
    static Param GetRequiredParameter(ISourceTreeResolver resolver, BaseVariable local, LanguageElementCollection references, NodesSelection selection) {
      if ((local == null) || (selection == null))
        return null;
      IElement valueType;
      bool hasValueType = ElementHasValueType(resolver, local, out valueType);
      // ResolvedType is stored after Calculate because GetParameterTypeFromVariable reads it for
      // implicitly typed variables.
      VariableUsageInfo info = VariableUsageInfo.Calculate(resolver, local, references, selection, hasValueType);
      info.ResolvedType = valueType;
      Param result = GetParamFromOutsideLocal(info);
      if(result != null)
        return result;
      result = GetParamFromInsideLocal(info);
      return result;
    }
    static bool IsForeachInitalizerDeclaration(BaseVariable local) {
      ForEach parent = local.Parent as ForEach;
      if (parent == null)
        return false;
      return parent.LoopVariable == local;
    }
    /// <summary>
    /// A null usedLocals lets every local through, otherwise only locals whose names appear in the
    /// range are kept. A null referencesHash lets VariableUsageInfo find references itself. With a
    /// hash, locals that are missing from it or have no references are skipped.
    /// </summary>
    static void CalculateRequiredParameters(LanguageElementCollection list, LanguageElementCollection locals, Hashtable referencesHash, NodesSelection selection, Hashtable usedLocals, out LanguageElement callingSide) {
      callingSide = null;
      if ((list == null) || (locals == null) || (selection == null))
        return;
      ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
      resolver.BeginResolve();
      try {
        // The call has no target expression; only its arguments are built here, one per added
        // parameter, in the order of the locals.
        callingSide = new MethodCallExpression((Expression)null);
        for (int i = 0; i < locals.Count; i++) {
          BaseVariable local = locals[i] as BaseVariable;
          if (local!=null) {
            if ((usedLocals == null) || (usedLocals.ContainsKey(local.Name))) {
              LanguageElementCollection references = null;
              if ((referencesHash != null) && (referencesHash.ContainsKey(local)))
                references = referencesHash[local] as LanguageElementCollection;
              if ((referencesHash == null) || ((references != null) && (references.Count > 0))) {
                Param param = GetRequiredParameter(resolver, local, references, selection);
                // A name that is already in the list is skipped, so the first local with that name
                // wins.
                if ((param != null) && (SourceModelUtils.FindElement(list, param.Name) == null)) {
                  // A foreach loop variable is always passed In, whatever the usage rules chose.
                  if (IsForeachInitalizerDeclaration(local))
                    param.Direction = ArgumentDirection.In;
                  list.Add(param);
                  Expression paramUsage = new ElementReferenceExpression(local.Name);
                  if (param.Direction != ArgumentDirection.In)
                    paramUsage = new ArgumentDirectionExpression(param.Direction, paramUsage);
                  ((MethodCallExpression)callingSide).AddArgument(paramUsage);
                }
              }
            }
          }
        }
      }
      finally {
        // EndResolve runs even when an exception is thrown, keeping it paired with BeginResolve.
        resolver.EndResolve();
      }
    }
    /// <summary>
    /// Returns true as soon as one variable declared before the range is used or modified inside
    /// it.
    /// </summary>
    static bool ContainsLocalReferences(System.Collections.Generic.IEnumerable<BaseVariable> variables, NodesSelection selection) {
      if(variables == null || selection == null)
        return false;
      foreach(BaseVariable variable in variables) {
        if(variable == null)
          continue;
        VariableUsageInfo info = VariableUsageInfo.Calculate(variable, selection);
        if(info.IsDeclaredBeforeRange && (info.IsUsedInsideRange || info.IsModifiedInsideRange))
          return true;
      }
      return false;
    }
    /// <summary>
    /// Maps the name of each element that LocalNameFilter accepts within the range to the first
    /// such element. Keys are compared case-sensitively or not, depending on the target's language.
    /// </summary>
    static Hashtable GetPossibleUsedLocalsHash(LanguageElement target, SourceRange range) {
      bool caseSensitive = ParserServices.LanguageService.IsLanguageCaseSensitive(target);
      Hashtable hash = HashtableUtils.CreateHashtable(caseSensitive);
      LocalNameFilter localNameFilter = new LocalNameFilter(range);
      ElementEnumerable elementEnumerable = new ElementEnumerable(target, localNameFilter, true);
      foreach (LanguageElement element in elementEnumerable) {
        if (!hash.ContainsKey(element.Name))
          hash.Add(element.Name, element);
      }
      return hash;
    }
    public static LanguageElementCollection CalculateRequiredParameters(LanguageElement target, SourceRange range) {
      LanguageElement callingSide;
      return CalculateRequiredParameters(target, range, out callingSide);
    }
    public static LanguageElementCollection CalculateRequiredParameters(LanguageElement target, SourceRange range, out LanguageElement callingSide) {
      return CalculateRequiredParameters(target, range, null, null, out callingSide);
    }
    public static LanguageElementCollection CalculateRequiredParameters(LanguageElement target, SourceRange range, LanguageElementCollection locals, Hashtable referencesHash) {
      LanguageElement callingSide;
      return CalculateRequiredParameters(target, range, locals, referencesHash, out callingSide);
    }
    /// <summary>
    /// Returns an empty list, never null, when the target is null, the range is empty, the target
    /// is not a method, accessor, property or anonymous method, or the range lies outside the
    /// target. Without given locals, all local declarations of the target are used.
    /// </summary>
    public static LanguageElementCollection CalculateRequiredParameters(LanguageElement target, SourceRange range, LanguageElementCollection locals, Hashtable referencesHash, out LanguageElement callingSide) {
      callingSide = null;
      LanguageElementCollection list = new LanguageElementCollection();
      if ((target == null) || (range == SourceRange.Empty))
        return list;
      if (!(target is Method) && !(target is Accessor) && !(target is Property) && !(target is AnonymousMethodExpression))
        return list;
      if (!target.Range.Contains(range))
        return list;
      LanguageElementCollection localsCopy = locals;
      if (localsCopy == null) {
        ArrayList localsList = SourceModelUtils.CollectLocalDeclarations(target);
        localsCopy = new LanguageElementCollection();
        localsCopy.AddRange(localsList);
      }
      Hashtable selectedLocals = GetPossibleUsedLocalsHash(target, range);
      NodesSelection selection = NodesSelection.Get(target, range);
      CalculateRequiredParameters(list, localsCopy, referencesHash, selection, selectedLocals, out callingSide);
      return list;
    }
    public static bool ContainsLocalReferences(LanguageElement scope, SourceRange range, System.Collections.Generic.IEnumerable<BaseVariable> variables) {
      if((scope == null) || (range == SourceRange.Empty))
        return false;
      if(!scope.Range.Contains(range))
        return false;
      NodesSelection selection = NodesSelection.Get(scope, range);
      return ContainsLocalReferences(variables, selection);
    }
    /// <summary>
    /// Unlike CalculateRequiredParameters, anonymous methods are not accepted as targets here.
    /// </summary>
    public static bool ContainsLocalReferences(LanguageElement target, SourceRange range) {
      if ((target == null) || (range == SourceRange.Empty))
        return false;
      if (!(target is Method) && !(target is Accessor) && !(target is Property))
        return false;
      if (!target.Range.Contains(range))
        return false;
      ArrayList localsList = SourceModelUtils.CollectLocalDeclarations(target);
      System.Collections.Generic.IEnumerable<BaseVariable> variables = null;
      if(localsList != null)
        variables = ArrayEx.Convert<object, BaseVariable>(localsList.ToArray());
      NodesSelection selection = NodesSelection.Get(target, range);
      return ContainsLocalReferences(variables, selection);
    }
   /// <summary>
   /// Any type other than pin_ptr is returned as the same instance. For a pin_ptr, a new
   /// interior_ptr is built with deep-cloned type arguments and an empty range, so
   /// pin_ptr&lt;int&gt; becomes interior_ptr&lt;int&gt;.
   /// </summary>
   public static TypeReferenceExpression ConvertPinToInteriorPtr(TypeReferenceExpression type)
   {
      if(type == null)
         return null;
      if(!IsPinPtrPointer(type))
         return type;
      TypeReferenceExpressionCollection typeArguments = type.TypeArguments;
      if(typeArguments != null)
         typeArguments = typeArguments.DeepClone() as TypeReferenceExpressionCollection;
      TypeReferenceExpression result = new TypeReferenceExpression(STR_INTERIORPTR, typeArguments, SourceRange.Empty);
      return result;
   }
   /// <summary>
   /// Recognizes a name written with its argument list, such as "pin_ptr&lt;int&gt;", or a generic
   /// whose name is exactly "pin_ptr" (case-sensitive).
   /// </summary>
   public static bool IsPinPtrPointer(TypeReferenceExpression type) {
      if(type == null)
        return false;
      string name = type.Name;
      if(string.IsNullOrEmpty(name))
        return false;
      if(name.StartsWith("pin_ptr<"))
        return true;
      if(!type.IsGeneric)
        return false;
      return (string.Compare(name, STR_PINPTR, false) == 0);
    }
    public static bool IsInteriorPtrPointer(TypeReferenceExpression type) {
      if(type == null)
        return false;
      string name = type.Name;
      if(string.IsNullOrEmpty(name))
        return false;
      if(name.StartsWith("interior_ptr<"))
        return true;
      if(!type.IsGeneric)
        return false;
      return (string.Compare(name, STR_INTERIORPTR, false) == 0);
    }
    public static bool HasPinPtrPointers(MemberWithParameters member) {
      if(member == null)
        return false;
      return HasPinPtrPointers(member.MemberTypeReference, member.Parameters);
    }
    /// <summary>
    /// Checks the return type first, then each parameter type in order.
    /// </summary>
    public static bool HasPinPtrPointers(TypeReferenceExpression type, LanguageElementCollection parameters) {
      if((type == null) && (parameters == null))
        return false;
      if(IsPinPtrPointer(type))
        return true;
      if(parameters == null)
        return false;
      foreach(Param param in parameters) {
        if(IsPinPtrPointer(param.MemberTypeReference))
          return true;
      }
      return false;
    }
    /// <summary>
    /// Returns null when the element or its parameter list is null; otherwise a list, possibly
    /// empty, of optional parameters in declaration order.
    /// </summary>
    public static IElementCollection GetOptionalParameters(IWithParameters element) {
      if((element == null) || (element.Parameters == null))
        return null;
      IElementCollection result = new IElementCollection();
      IParameterElementCollection parameters = element.Parameters;
      foreach(IParameterElement parameter in parameters) {
        if(parameter.IsOptional)
          result.Add(parameter);
      }
      return result;
    }
  }
}
