/*
 * Compares members by signature text and parameter lists, and finds the method that fits a
 * delegate. SignaturesMatch compares the signature text, then requires equal parameter counts with
 * identical types and the same const-ness. For an event it falls back to the parameters of the
 * event's delegate type. FindMatchingMethod takes a looser path: DelegateParametersMatch lets In
 * parameters match through an implicit reference conversion, and TypesMatch compares the return
 * types. An empty parameter list also covers a single unnamed void parameter.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.SolriNex.Text;

namespace DevExpress.SolriNex.StructuralParser {
  public sealed class SignatureHelper {
    /// <summary>
    /// Only const-ness is compared here; ParameterTypesMatch compares the types themselves
    /// separately. A missing type counts as a mismatch.
    /// </summary>
    static bool CheckTypeModifiers(IParameterElement first, IParameterElement second) {
      if ((first == null) || (second == null))
        return false;
      ITypeReferenceExpression typeOfFirst = first.Type;
      ITypeReferenceExpression typeOfSecond = second.Type;
      if ((typeOfFirst == null) || (typeOfSecond == null))
        return false;
      return typeOfFirst.IsConst == typeOfSecond.IsConst;
    }
    /// <summary>
    /// Keeps the text after the last dot, so "IFoo.Bar" becomes "Bar". Null or empty input gives an
    /// empty string.
    /// </summary>
    static string IgnoreInterfaceName(string name) {
      if (StringUtils.IsNullOrEmpty(name))
        return string.Empty;
      int idx = name.LastIndexOf(".");
      if (idx < 0)
        return name;
      return name.Substring(idx + 1);
    }
    /// <summary>
    /// An unnamed parameter that is untyped or of type void counts as empty, which makes a lone
    /// void parameter equal an empty list.
    /// </summary>
    static bool IsParameterEmpty(IParameterElement parameter) {
      if (parameter == null)
        return true;
      return ((parameter.Name == null) || (parameter.Name.Length == 0)) && ((parameter.Type == null) || (parameter.Type.Name == "void"));
    }
    static int ParameterCount(IParameterElementCollection parameters) {
      if (parameters != null)
        return parameters.Count;
      return 0;
    }
    /// <summary>
    /// In parameters accept an implicit reference conversion; all other parameters need equal
    /// types. In both calls the second type is passed to TypeComparer first.
    /// </summary>
    public static bool IsDelegateConversion(ISourceTreeResolver resolver, ITypeReferenceExpression firstTypeRef, ITypeReferenceExpression secondTypeRef, bool hasImplicitRefConversion) {
      if ((resolver == null) || (firstTypeRef == null) || (secondTypeRef == null))
        return false;
      if (hasImplicitRefConversion)
        return TypeComparer.HasImplicitReferenceConversion(resolver, secondTypeRef, firstTypeRef);
      return TypeComparer.TypesAreEqual(resolver, secondTypeRef, firstTypeRef);
    }
    /// <summary>
    /// Walks as many entries as firstParams has; callers have already checked that the counts are
    /// equal. Differing directions are allowed only for a params array in first against an In
    /// parameter in second.
    /// </summary>
    static bool DelegateParameterTypesMatch(ISourceTreeResolver resolver, IElement start, IParameterElementCollection firstParams, IParameterElementCollection secondParams) {
      if ((firstParams == null) || (secondParams == null))
        return false;
      int count = firstParams.Count;
      for (int i = 0; i < count; i++) {
        IParameterElement firstParam = firstParams[i];
        IParameterElement secondParam = secondParams[i];
        if ((firstParam == null) || (secondParam == null))
          return false;
        if (firstParam.Direction != secondParam.Direction) {
          if ((firstParam.Direction != ArgumentDirection.ParamArray) || (secondParam.Direction != ArgumentDirection.In))
            return false;
        }
        bool hasImplicitRefConversion = firstParam.Direction == ArgumentDirection.In;
        ITypeReferenceExpression firstType = LiteModelUtils.GetElementType(firstParam);
        ITypeReferenceExpression secondType = LiteModelUtils.GetElementType(secondParam);
        if ((firstType == null) || (secondType == null))
          return false;
        if (!IsDelegateConversion(resolver, firstType, secondType, hasImplicitRefConversion))
          return false;
      }
      return true;
    }
    static bool ParameterTypesMatch(ISourceTreeResolver resolver, IParameterElementCollection firstParams, IParameterElementCollection secondParams) {
      if ((firstParams == null) || (secondParams == null))
        return false;
      int count = firstParams.Count;
      for (int i = 0; i < count; i++) {
        IParameterElement firstParam = firstParams[i];
        IParameterElement secondParam = secondParams[i];
        if ((firstParam == null) || (secondParam == null))
          return false;
        if (!CheckTypeModifiers(firstParam, secondParam))
          return false;
        if (!TypeComparer.TypesAreEqual(resolver, firstParam, secondParam))
          return false;
      }
      return true;
    }
    /// <summary>
    /// Returns a copy without the first parameter, which for an extension method is the extended
    /// instance. The original collection is left unchanged.
    /// </summary>
    static IParameterElementCollection RemoveFirstParameter(IParameterElementCollection parameters) {
      if ((parameters == null) || (parameters.Count == 0))
        return new LiteParameterElementCollection();
      LiteParameterElementCollection updated = new LiteParameterElementCollection();
      updated.AddRange(parameters);
      updated.RemoveAt(0);
      return updated;
    }
    public static bool IsParameterListEmpty(IParameterElementCollection parameters) {
      if ((parameters == null) || (parameters.Count == 0))
        return true;
      if (parameters.Count != 1)
        return false;
      return IsParameterEmpty(parameters[0]);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DelegateParametersMatch(ISourceTreeResolver resolver, IElement start, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters)")]
    public static bool DelegateParametersMatch(ISourceTreeResolver resolver, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters, ITypeParameterCollection typeParameters) {
      return DelegateParametersMatch(resolver, null, firstParameters, secondParameters);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DelegateParametersMatch(ISourceTreeResolver resolver, IElement start, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters)")]
    public static bool DelegateParametersMatch(ISourceTreeResolver resolver, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters) {
      return DelegateParametersMatch(resolver, null, firstParameters, secondParameters);
    }
    /// <summary>
    /// An empty first list matches an empty second list. It also matches a non-empty second list in
    /// Visual Basic or when the strict option is off at start. A non-empty first list needs the
    /// same count and delegate-compatible types.
    /// </summary>
    public static bool DelegateParametersMatch(ISourceTreeResolver resolver, IElement start, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters) {
      if (resolver == null)
        return false;
      if (IsParameterListEmpty(firstParameters)) {
        if (IsParameterListEmpty(secondParameters))
          return true;
        if (ParserServices.IsInVisualBasic(start) || SourceModelUtils.IsStrictOptionOff(start))
          return true;
        return false;
      }
      if (ParameterCount(firstParameters) != ParameterCount(secondParameters))
        return false;
      return DelegateParameterTypesMatch(resolver, start, firstParameters, secondParameters);
    }
    public static bool ParametersMatch(ISourceTreeResolver resolver, IParameterElementCollection firstParameters, IParameterElementCollection secondParameters) {
      if (resolver == null)
        return false;
      if (IsParameterListEmpty(firstParameters) && IsParameterListEmpty(secondParameters))
        return true;
      if (ParameterCount(firstParameters) != ParameterCount(secondParameters))
        return false;
      return ParameterTypesMatch(resolver, firstParameters, secondParameters);
    }
    public static bool SignaturesMatch(ISourceTreeResolver resolver, IWithParameters first, IWithParameters second) {
      return SignaturesMatch(resolver, first, second, false);
    }
    /// <summary>
    /// The parameters are compared only after the signature text matches exactly; with
    /// ignoreInterfaceName the text before the last dot is dropped first. For an event whose type
    /// resolves to a delegate, the delegate's parameters get a second chance against second's
    /// parameters.
    /// </summary>
    public static bool SignaturesMatch(ISourceTreeResolver resolver, IWithParameters first, IWithParameters second, bool ignoreInterfaceName) {
      if ((first == null) || (second == null))
        return false;
      IElement firstElement = first as IElement;
      IElement secondElement = second as IElement;
      if ((firstElement == null) || (secondElement == null))
        return false;
      string firstSignature = LiteModelUtils.GetSignaturePart(firstElement, true, false);
      string secondSignature = LiteModelUtils.GetSignaturePart(secondElement, true, false);
      if (ignoreInterfaceName) {
        firstSignature = IgnoreInterfaceName(firstSignature);
        secondSignature = IgnoreInterfaceName(secondSignature);
      }
      if (firstSignature != secondSignature)
        return false;
      if (ParametersMatch(resolver, first.Parameters, second.Parameters))
        return true;
      IEventElement firstEvent = first as IEventElement;
      if (firstEvent != null) {
        IDelegateElement firstEventType = resolver.ResolveExpression(firstEvent.Type) as IDelegateElement;
        if (firstEventType != null)
          return ParametersMatch(resolver, firstEventType.Parameters, second.Parameters);
      }
      return false;
    }
    /// <summary>
    /// Two null types match. A void type matches only void or a null type. Otherwise first must
    /// convert to second by an implicit reference conversion, so a void method fits a void delegate
    /// but an int method does not.
    /// </summary>
    public static bool TypesMatch(ISourceTreeResolver resolver, IElement first, IElement second) {
      if ((first == null) || (second == null))
        return false;
      ITypeReferenceExpression firstType = LiteModelUtils.GetElementType(first);
      ITypeReferenceExpression secondType = LiteModelUtils.GetElementType(second);
      if ((firstType == null) && (secondType == null))
        return true;
      bool firstIsVoid = ElementFilters.IsVoidTypeRef(firstType);
      bool secondIsVoid = ElementFilters.IsVoidTypeRef(secondType);
      if (firstIsVoid) {
        if (secondType != null)
          return secondIsVoid;
        return true;
      }
      if (secondIsVoid) {
        if (firstType != null)
          return firstIsVoid;
        return true;
      }
      return TypeComparer.HasImplicitReferenceConversion(resolver, firstType, secondType);
    }
    /// <summary>
    /// Returns the first method in collection order whose parameters and return type fit the
    /// delegate, or null. Non-method elements are skipped. For extension methods the extended
    /// instance is dropped only when extension is true.
    /// </summary>
    public static IMethodElement FindMatchingMethod(ISourceTreeResolver resolver, IElement start, IElementCollection methods, IDelegateElement delegateType, bool extension) {
      if ((resolver == null) || (methods == null) || (delegateType == null))
        return null;
      foreach (IElement element in methods) {
        IMethodElement method = element as IMethodElement;
        if (method != null) {
          IParameterElementCollection parms = method.Parameters;
          if (method.IsExtensionMethod()) {
            if (extension)
              parms = RemoveFirstParameter(parms);
          }
          if (DelegateParametersMatch(resolver, start, parms, delegateType.Parameters)) {
            if (TypesMatch(resolver, method, delegateType))
              return method;
          }
        }
      }
      return null;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use IsParameterListEmpty instead.")]
    public static bool IsEmptyParameterList(IParameterElementCollection firstParameters) {
      return IsParameterListEmpty(firstParameters);
    }
  }
}
