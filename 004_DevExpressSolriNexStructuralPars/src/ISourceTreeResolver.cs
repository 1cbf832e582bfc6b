/*
 * Declares the resolver's operations: turning expressions and names into the declarations and
 * types they denote, finding declarations, constructors, methods and prototypes, and walking base
 * types. BeginResolve and EndResolve mark the start and end of a resolve. GetResolvingCache
 * returns the IResolvingCache that holds results between those two calls. Resolve has one overload
 * for each expression kind, so C# picks among them by the static type of the argument at compile
 * time. The System.Collections using supplies ArrayList, which the name-based Resolve overloads
 * return.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Resolves names and types in the source tree; SourceTreeResolver is its implementation. The
    /// analyses hand it on to the rules that resolve references.
    /// </summary>
    public interface ISourceTreeResolver {
        /// <summary>
        /// A type can be resolved from a parsed type reference, or from a start element plus a type
        /// name.
        /// </summary>
        IElement ResolveType(ITypeReferenceExpression typeRef);
        IElement ResolveType(IElement start, string typeName);
        ISourceTreeResolverOptions Options { get; }
        /// <summary>
        /// Returns the cache that the IResolvingCache contract ties to the current BeginResolve and
        /// EndResolve pair.
        /// </summary>
        IResolvingCache GetResolvingCache();
        /// <summary>
        /// Call these in this order around a resolve, so that found results are cached only between
        /// them.
        /// </summary>
        void BeginResolve();
        void EndResolve();
        IElementCollection FilterExplicitDeclarationsIfNeeded(IElementCollection declarations, IExpression active);
        IElementCollection FindAllElementDeclarations(IElement element);
        IElement FindAttributeDeclaration(IElement element);
        /// <summary>
        /// In every overload the argument list is passed separately. The overloads differ in what
        /// names the type: a creation expression, a type, a constructor initializer, a start
        /// element with a type, or a method reference.
        /// </summary>
        IElementCollection FindConstructors(IObjectCreationExpression element, IExpressionCollection arguments);
        IElementCollection FindConstructors(ITypeElement type, IExpressionCollection arguments);
        IElementCollection FindConstructors(IConstructorInitializerElement element, IExpressionCollection arguments);
        IElementCollection FindConstructors(IElement start, ITypeElement type, IExpressionCollection arguments);
        IElementCollection FindConstructors(IMethodReferenceExpression reference, IExpressionCollection arguments);
        IElement FindFieldDeclaration(IElement element);
        IElement FindFirstDeclaration(IExpression expression);
        IElement FindFirstElementDeclaration(IElement element);
        IElement FindLocalDeclaration(IElement element);
        IElement FindLocalDeclaration(IElement start, string name);
        /// <summary>
        /// The overloads add flags in a fixed order: ignoreInterfaceName, then
        /// checkExplicitMembers. The longest form also takes an implementedMemberName before both
        /// flags. FindMatchingMember returns one element instead of a collection.
        /// </summary>
        IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member);
        IElement FindMatchingMember(IElementCollection members, IMemberElement member);
        IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, bool ignoreInterfaceName);
        IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, bool ignoreInterfaceName, bool checkExplicitMembers);
        IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, string implementedMemberName, bool ignoreInterfaceName, bool checkExplicitMembers);
        /// <summary>
        /// The overloads widen the reference from IMethodReferenceExpression to any IExpression and
        /// add searchOnlyInCurrentClass and filterByArguments. One form takes no argument list at
        /// all.
        /// </summary>
        IElementCollection FindMethodDeclarations(IMethodReferenceExpression element, IExpressionCollection arguments);
        IElementCollection FindMethodDeclarations(IMethodReferenceExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass);
        IElementCollection FindMethodDeclarations(IExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass);
        IElementCollection FindMethodDeclarations(IExpression element, bool searchOnlyInCurrentClass);
        IElementCollection FindMethodDeclarations(IExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass, bool filterByArguments);
        /// <summary>
        /// There is a pair for fields, starting from a variable, and a pair for methods. The
        /// singular form returns one element, and the plural form returns an array.
        /// </summary>
        IFieldElement FindPrototype(IBaseVariable variable);
        IMethodPrototypeElement FindPrototype(IMethodElement method);
        IFieldElement[] FindPrototypes(IBaseVariable variable);
        IMethodPrototypeElement[] FindPrototypes(IMethodElement method);
        IElement FindTypeOrNamespace(IElement element);
        IMemberElement GetBaseMember(IMemberElement target);
        IElement GetDeclaration(IElement element);
        bool IsAttributeMemberAssignment(IExpression expression);
        bool IsDeclarationOverriden(IElement declaration, IElement target);
        bool IsImplicitVariableReference(IElement reference);
        bool IsTypeReference(IElement type, IElement start);
        /// <summary>
        /// Because C# binds these overloads at compile time, the argument's declared interface
        /// type, not its runtime type, decides which one runs. ResolveExpression is the form that
        /// accepts any IExpression.
        /// </summary>
        IElement Resolve(IMethodCallExpression expression);
        IElement Resolve(IIsNotExpression expression);
        IElement Resolve(IMemberAccessExpression expression);
        IElement Resolve(IQueryExpression expression);
        IElement Resolve(IMemberInitializerExpression expression);
        IElement Resolve(IXmlNode expression);
        IElement Resolve(IXmlExpression expression);
        IElement Resolve(IXmlElementReferenceExpression expression);
        IElement Resolve(IXmlAttributeReferenceExpression expression);
        IElement Resolve(IGetXmlNamespaceOperator expression);
        IElement Resolve(IAwaitExpression expression);
        IElement Resolve(IElementReferenceExpression expression);
        /// <summary>
        /// ResolveExpression takes the same resolveMethodGroup flag. The IResolvingCache lookups
        /// for resolved elements also take it, so results are stored separately for each value of
        /// the flag.
        /// </summary>
        IElement Resolve(IElementReferenceExpression expression, bool resolveMethodGroup);
        /// <summary>
        /// The name-based forms return an untyped ArrayList, while the ResolveFirst forms below
        /// return a single IElement. Each has a variant with an isNamespace flag.
        /// </summary>
        ArrayList Resolve(IElement start, string fullName);
        ArrayList Resolve(IElement start, string fullName, bool isNamespace);
        IElement Resolve(IAddressOfExpression expression);
        IElement Resolve(IArrayCreateExpression expression);
        IElement Resolve(IArgumentDirectionExpression expression);
        IElement Resolve(IAssignmentExpression expression);
        IElement Resolve(ICheckedExpression expression);
        IElement Resolve(IDefaultValueExpression expression);
        IElement Resolve(IArrayInitializerExpression expression);
        IElement Resolve(IAnonymousMethodExpression expression);
        IElement Resolve(ILambdaExpression expression);
        IElement Resolve(IConditionalExpression expression);
        IElement Resolve(IUncheckedExpression expression);
        IElement Resolve(ILogicalInversionExpression expression);
        IElement Resolve(ILogicalOperationExpression expression);
        IElement Resolve(IRelationalOperationExpression expression);
        IElement Resolve(IParenthesizedExpression expression);
        IElement Resolve(IObjectCreationExpression expression);
        IElement Resolve(ITypeCastExpression expression);
        IElement Resolve(IConditionalTypeCast expression);
        IElement Resolve(ITypeCheckExpression expression);
        IElement Resolve(ITypeReferenceExpression expression);
        /// <summary>
        /// Takes a start element and a PrimitiveType instead of an expression.
        /// Resolve(IPrimitiveExpression) below is the form that takes a literal.
        /// </summary>
        IElement Resolve(IElement start, PrimitiveType type);
        IElement Resolve(IPrimitiveExpression expression);
        IElement Resolve(IThisReferenceExpression expression);
        IElement Resolve(IBaseReferenceExpression expression);
        IElement Resolve(IIndexerExpression expression);
        IElement Resolve(ITypeOfIsExpression expression);
        IElement Resolve(ISizeOfExpression expression);
        IElement Resolve(IUnaryOperatorExpression expression);
        IElement Resolve(IBinaryOperatorExpression expression);
        IElement Resolve(ITypeOfExpression expression);
        IElement Resolve(IMethodReferenceExpression expression);
        /// <summary>
        /// Both base-type methods return arrays of type elements rather than element collections.
        /// </summary>
        ITypeElement[] ResolveAllBaseTypes(ITypeElement type);
        ITypeElement[] ResolveBaseTypes(ITypeElement type);
        IElement ResolveElementType(IElement element);
        /// <summary>
        /// The single-argument form passes no resolveMethodGroup flag, and the second form takes it
        /// explicitly.
        /// </summary>
        IElement ResolveExpression(IExpression expression);
        IElement ResolveExpression(IExpression expression, bool resolveMethodGroup);
        IElement ResolveFirst(IElement start, string fullName);
        IElement ResolveFirst(IElement start, string fullName, bool isNamespace);
        IElement ResolveNullable(ITypeReferenceExpression typeRef);
        /// <summary>
        /// Each of these needs a start element and returns a system type as an ITypeElement.
        /// </summary>
        ITypeElement ResolveSystemArray(IElement start);
        ITypeElement ResolveSystemDelegateType(IElement start);
        ITypeElement ResolveSystemObject(IElement start);
    }
}
