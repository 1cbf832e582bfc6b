/*
 * Rewrites the type references in sourceClone so that they still resolve in a new context, using
 * what the matching references in source resolve to. ProcessInnerTypes qualifies references to
 * types nested in the source's enclosing type with their outer type names.
 * ResolveShortTypesToFullTypesIfNeeded replaces clone references that fail to resolve under
 * targetType with full references. Both public methods pair source and clone references by index,
 * so the two trees must list their references in the same order. A lazily created resolver is
 * shared through a static field, and each public method clears it in a finally block.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  [EditorBrowsable(EditorBrowsableState.Never)]
  internal sealed class MemberHelper {
    /// <summary>
    /// Built on first use by the Resolver getter and reset to null when either public method exits,
    /// so each public call starts with a new resolver.
    /// </summary>
    static ISourceTreeResolver _Resolver;
    
    private MemberHelper() { }
    /// <summary>
    /// Walks outward from nestedType through its parents, at each step giving the current reference
    /// a BaseType named after the parent, and stops once a parent matches type. Example: Inner
    /// nested in Mid, nested in Outer, with type Outer, turns Inner into Outer.Mid.Inner. If
    /// nestedType already matches type, nothing changes.
    /// </summary>
    static void AddQualifierToReference(TypeReferenceExpression reference, TypeDeclaration type, TypeDeclaration nestedType) {
      TypeReferenceExpression currentReference = reference;
      if (SourceModelUtils.DeclarationsMatch(Resolver, type, nestedType))
        return;
      LanguageElement currentParent = nestedType;
      while (currentParent.Parent != null) {

        currentParent = currentParent.Parent;
        // The reference kind is read before BaseType is assigned and is written back afterwards,
        // so the existing reference keeps its kind.
        TypeReferenceType referenceType = currentReference.TypeReferenceType;
        currentReference.BaseType = new TypeReferenceExpression(currentParent.Name);
        currentReference.TypeReferenceType = referenceType;
        if (SourceModelUtils.DeclarationsMatch(Resolver, currentParent, type))
          break;
        
        // Descends into the base just created, so the next parent name is attached to its left.
        currentReference = currentReference.BaseType;
      }
    }
    /// <summary>
    /// Follows BaseType while the reference has an element type, returning the innermost reference
    /// that has none.
    /// </summary>
    static TypeReferenceExpression StripFromModifiers(TypeReferenceExpression type) {
      TypeReferenceExpression result = type;
      while (result.HasElementType && result.BaseType != null)
        result = result.BaseType;
      return result;
    }
    /// <summary>
    /// Matches with DeclarationsMatch rather than reference equality and returns the first match,
    /// or null when nothing matches.
    /// </summary>
    static LanguageElement FindElement(LanguageElementCollection elements, LanguageElement element) {
      for (int i = 0; i < elements.Count; i++) 
        if (SourceModelUtils.DeclarationsMatch(Resolver, elements[i], element))
          return elements[i];
      return null;
    }
    static bool ContainsElement(LanguageElementCollection elements, LanguageElement element) {
      return FindElement(elements, element) != null;
    }
    static void RemoveElement(LanguageElementCollection elements, LanguageElement element) {
      LanguageElement found = FindElement(elements, element);
      if (found == null)
        return;
      elements.Remove(found);
    }
    static LanguageElementCollection GetTypeReferenceExpressions(LanguageElement element, bool stripFromModifiers) {
      LanguageElementCollection result = new LanguageElementCollection();
      // The enumeration order of these references is what lets the public methods pair source and
      // clone references at the same index.
      IEnumerable references = new ElementEnumerable(element, LanguageElementType.TypeReferenceExpression, true);
      foreach (TypeReferenceExpression typeReference in references) {
        if (stripFromModifiers)
          result.Add(StripFromModifiers(typeReference));
        else
          result.Add(typeReference);
      }
      return result;
    }
    static TypeDeclaration GetType(TypeReferenceExpression typeRef) {
      if (typeRef == null)
        return null;
      // A reference that does not resolve to a type element gives null, and its reference is then
      // left untouched.
      ITypeElement resultType = Resolver.ResolveType(typeRef) as ITypeElement;
      if (resultType == null)
        return null;
      return LanguageElementRestorer.ConvertToLanguageElement(resultType) as TypeDeclaration;
    }
    static LanguageElementCollection GetNestedTypes(TypeDeclaration type) {
      if (type == null)
        return null;
      LanguageElementCollection nestedTypes = SourceModelUtils.GetTypes(type, true);
      if (nestedTypes == null || nestedTypes.Count == 0)
        return nestedTypes;
      // Removes type itself from the list, so a reference to the enclosing type is not treated as
      // a nested one.
      RemoveElement(nestedTypes, type);
      return nestedTypes;
    }
    public static bool ProcessInnerTypes(LanguageElement source, LanguageElement sourceClone) {
      try {
        TypeDeclaration langType = source.GetParentClassInterfaceStructOrModule() as TypeDeclaration;
        LanguageElementCollection nestedTypes = GetNestedTypes(langType);
        // Returns true with no changes when source is outside a type or the type has no nested
        // types.
        if (langType == null || nestedTypes == null || nestedTypes.Count == 0)
          return true;
        // Returns false without touching the clone for members in a language that reports a serial
        // member order.
        if (source is Member && SolriNex.Language.HasSerialMembersOrder())
          return false;
        LanguageElementCollection refs = GetTypeReferenceExpressions(source, true);
        LanguageElementCollection cloneRefs = GetTypeReferenceExpressions(sourceClone, true);
        for (int i = 0; i < refs.Count; i++) {
          // Source references with no clone reference at the same index are skipped.
          if (i < cloneRefs.Count) {
            TypeReferenceExpression type = refs[i] as TypeReferenceExpression;
            TypeReferenceExpression cloneType = cloneRefs[i] as TypeReferenceExpression;
            TypeDeclaration containsType = GetType(type);
            // Only references that resolve to one of langType's nested types get qualified, and
            // the change is made on the clone's reference.
            if (containsType != null && ContainsElement(nestedTypes, containsType)) {
              AddQualifierToReference(cloneType, langType, containsType);
            }
          }
        }
        return true;
      }
      finally {
        _Resolver = null;
      }
    }
    public static void ResolveShortTypesToFullTypesIfNeeded(LanguageElement targetType, LanguageElement source, LanguageElement sourceClone) {
      try {
        LanguageElementCollection refs = GetTypeReferenceExpressions(source, false);
        LanguageElementCollection cloneRefs = GetTypeReferenceExpressions(sourceClone, false);
        for (int i = 0; i < refs.Count; i++) {
          if (i < cloneRefs.Count) {
            TypeReferenceExpression type = refs[i] as TypeReferenceExpression;
            TypeReferenceExpression cloneType = cloneRefs[i] as TypeReferenceExpression;
            // Type arguments are skipped here, because the generic loop below handles those inside
            // a replaced reference.
            if (type.IsTypeArgument == false) {
              ITypeElement unqiualifiedElement = Resolver.ResolveType(type) as ITypeElement;
              if (unqiualifiedElement != null) {
                // A copy is parented to targetType to test whether the name resolves in the target
                // context without moving cloneType itself.
                TypeReferenceExpression qualifiedType = cloneType.Clone() as TypeReferenceExpression;
                qualifiedType.SetParent(targetType);
                ITypeElement qualifiedElement = Resolver.ResolveType(qualifiedType) as ITypeElement;
                if (qualifiedElement == null) {
                  // The replacement is built from the element that the source reference resolved
                  // to.
                  TypeReferenceExpression newReference = SourceModelUtils.CreateTypeReference(unqiualifiedElement);
                  LanguageElement cloneTypeParent = cloneType.Parent;
                  if (cloneTypeParent != null) {
                    ObjectCreationExpression objectCreation = cloneTypeParent as ObjectCreationExpression;
                    // When cloneType is the created type of an object creation, it is assigned
                    // through ObjectType; any other parent swaps the node with ReplaceDetailNode.
                    if (objectCreation != null && objectCreation.ObjectType == cloneType)
                      (cloneTypeParent as ObjectCreationExpression).ObjectType = newReference;
                    else
                      cloneTypeParent.ReplaceDetailNode(cloneType, newReference);
                  }
                  // Fix generic parameters
                  TypeReferenceExpressionCollection cloneTypeArguments = newReference.TypeArguments;
                  // Each type argument of the new reference that does not resolve under targetType
                  // is rebuilt from the source reference's type argument at the same index j.
                  int cloneTypeArgumentsCount = cloneTypeArguments.Count;
                  if (cloneType.IsGeneric && cloneTypeArgumentsCount > 0) {
                    for (int j = 0; j < cloneTypeArgumentsCount; j++) {
                      TypeReferenceExpression cloneTypeArgument = cloneTypeArguments[j];
                      TypeReferenceExpression qualifiedArgumentType = cloneTypeArgument.Clone() as TypeReferenceExpression;
                      qualifiedArgumentType.SetParent(targetType);
                      ITypeElement qualifiedArgumentElement = Resolver.ResolveType(qualifiedArgumentType) as ITypeElement;
                      if (qualifiedArgumentElement == null) {
                        TypeReferenceExpression originalArgumentType = type.TypeArguments[j];
                        qualifiedArgumentElement = Resolver.ResolveType(originalArgumentType) as ITypeElement;
                        if (qualifiedArgumentElement != null) {
                          // Removing and then inserting at j keeps the argument in its original
                          // position.
                          newReference.TypeArguments.RemoveAt(j);
                          newReference.TypeArguments.Insert(j, SourceModelUtils.CreateTypeReference(qualifiedArgumentElement));
                        }
                      }
                    }
                  }
                }
              }
            }
          }
        }
      }
      finally {
        _Resolver = null;
      }
    }
    /// <summary>
    /// Creates the SourceTreeResolver only when the cached field is null.
    /// </summary>
    static ISourceTreeResolver Resolver {
      get {
        if (_Resolver == null)
          _Resolver = new SourceTreeResolver();
        return _Resolver;
      }
    }
  }
}
