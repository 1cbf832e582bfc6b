/*
 * Rebuilds a tree of concrete LanguageElement nodes from a tree of interface-based IElement inputs
 * by recursive conversion. ConvertElement is the entry point. It tries namespace, type, statement,
 * member and expression conversion in turn, and each converter returns null when the element is
 * not its kind. Converters reach child elements by calling back into ConvertElement,
 * ConvertExpression, ConvertExpressions or ConvertElementList, so one call converts a whole
 * subtree. Most converters end with ConvertLocation and ConvertFakeFlag, so the new node takes the
 * source range, name range and fake flag of its input. The class keeps no state, and every member
 * is static.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public sealed class LanguageElementConverter {
		const string STR_Void = "void";
		/// <summary>
		/// ExcludeValueParameter drops any parameter whose name equals this text. The match is an
		/// exact, case-sensitive string comparison, so "Value" or "_value" is kept.
		/// </summary>
		const string STR_Value = "value";
		/// <summary>
		/// With a private constructor and a sealed class, no instance can exist, and every caller
		/// goes through the static members.
		/// </summary>
		private LanguageElementConverter() { }
		/// <summary>
		/// Copies the primary ancestor, then appends each secondary ancestor in index order, each
		/// one rebuilt through BuildTypeReference. A null type or element does nothing. A null
		/// SecondaryAncestors collection returns after the primary ancestor is set, so the
		/// secondary list stays as it was. ConvertTypeElements calls this for every type kind
		/// except modules.
		/// </summary>
		static void SetBaseTypes(TypeDeclaration type, ITypeElement element) {
			if (type == null || element == null) return;
			if (element.PrimaryAncestor != null)
				type.PrimaryAncestorType = BuildTypeReference(element.PrimaryAncestor);
			if (element.SecondaryAncestors == null) return;
			int count = element.SecondaryAncestors.Count;
			for (int i = 0; i < count; i++) {
				ITypeReferenceExpression secondary = element.SecondaryAncestors[i];
				type.AddSecondaryAncestorType(BuildTypeReference(secondary));
			}
		}
		/// <summary>
		/// Starts the target from a new AccessSpecifiers instance, then copies visibility and each
		/// modifier flag one to one from the member. This overload also copies IsDefaultVisibility,
		/// IsExtern and IsReadOnly, which the Accessor overload below does not. Classes, members,
		/// variables, enum elements and type declarations all reach this overload. Null arguments
		/// leave the target untouched.
		/// </summary>
		static void SetAccessModifiers(AccessSpecifiedElement access, IMemberElement member) {
			if (access == null || member == null) return;
			access.SetAccessSpecifiers(new AccessSpecifiers());
			access.SetVisibility(member.Visibility);
			access.IsDefaultVisibility = member.IsDefaultVisibility;
			access.IsAbstract = member.IsAbstract;
			access.IsNew = member.IsNew;
			access.IsOverride = member.IsOverride;
			access.IsSealed = member.IsSealed;
			access.IsStatic = member.IsStatic;
			access.IsVirtual = member.IsVirtual;
			access.IsExtern = member.IsExtern;
			access.IsReadOnly = member.IsReadOnly;
		}
		/// <summary>
		/// Accessor overload, used for the Get and Set nodes of a property. It assigns Visibility
		/// directly and copies only the abstract, new, override, sealed, static and virtual flags.
		/// It creates no new AccessSpecifiers, so any other specifier state on the accessor stays
		/// as constructed.
		/// </summary>
		static void SetAccessModifiers(Accessor access, IMemberElement member) {
			if (access == null || member == null) return;
			access.Visibility = member.Visibility;
			access.IsAbstract = member.IsAbstract;
			access.IsNew = member.IsNew;
			access.IsOverride = member.IsOverride;
			access.IsSealed = member.IsSealed;
			access.IsStatic = member.IsStatic;
			access.IsVirtual = member.IsVirtual;
		}
		/// <summary>
		/// Builds a new TypeReferenceExpression from the given type and attaches it twice: as the
		/// member's MemberTypeReference and as a detail node, so it also appears among the member's
		/// detail children. The parameter is the interface type, so an already built
		/// TypeReferenceExpression can be passed, as the variable-declaration converter does, and
		/// it is then rebuilt through BuildTypeReference. If either argument is null, nothing
		/// changes.
		/// </summary>
		static void SetTypeReference(Member member, ITypeReferenceExpression type) {
			if (type == null || member == null) return;
			TypeReferenceExpression typeReference = BuildTypeReference(type);
			if (type == null) return;
			member.MemberTypeReference = typeReference;
			member.AddDetailNode(typeReference);
		}
		static void SetAttributes(Member member, LanguageElementCollection attributes) {
			if (member == null || attributes == null) return;
			member.SetAttributes(attributes);
		}
		/// <summary>
		/// Sets the parameter list and also adds the same elements as detail nodes of the member. A
		/// null collection is skipped. An empty collection is still passed on, which matters
		/// because GetParameters returns empty rather than null.
		/// </summary>
		static void SetParameters(MemberWithParameters member, LanguageElementCollection parameters) {
			if (member == null || parameters == null) return;
			member.SetParameters(parameters);
			member.AddDetailNodes(parameters);
		}
		/// <summary>
		/// Converts each CodeChildren entry through ConvertElement and keeps the source order. Null
		/// children and children that no converter recognises are dropped, so the result can be
		/// shorter than the source list. The element must be non-null because CodeChildren is read
		/// without a check.
		/// </summary>
		static LanguageElementCollection BuildChildren(IElement element) {
			IElementCollection children = element.CodeChildren;
			int count = children.Count;
			LanguageElementCollection languageElements = new LanguageElementCollection();
			for (int i = 0; i < count; i++) {
				IElement child = children[i];
				if (child == null) continue;
				LanguageElement languageElement = ConvertElement(child);
				if (languageElement != null)
					languageElements.Add(languageElement);
			}
			return languageElements;
		}
		/// <summary>
		/// Always returns a collection, empty when the input is null. Each source attribute yields
		/// one AttributeSection in index order. No result filtering happens here, unlike
		/// ConvertElementList.
		/// </summary>
		static LanguageElementCollection GetAttributes(IAttributeElementCollection attributes) {
			LanguageElementCollection languageElements = new LanguageElementCollection();
			if (attributes == null) return languageElements;
			for (int i = 0; i < attributes.Count; i++)
				languageElements.Add(BuildAttribute(attributes[i]));
			return languageElements;
		}
		/// <summary>
		/// Never returns null: a null input gives an empty collection. Each parameter is built by
		/// BuildParameter in index order. BuildParameters below instead returns null for a null
		/// input and skips null results.
		/// </summary>
		static LanguageElementCollection GetParameters(IParameterElementCollection parameters) {
			LanguageElementCollection languageElements = new LanguageElementCollection();
			if (parameters == null) return languageElements;
			for (int i = 0; i < parameters.Count; i++)
				languageElements.Add(BuildParameter(parameters[i]));
			return languageElements;
		}
		/// <summary>
		/// Returns empty text for null or empty input and returns the name unchanged when no
		/// language service is registered. Only names the service reports as built-in are mapped
		/// through the service's GetSimpleTypeName. Every other name passes through untouched.
		/// </summary>
		static string GetSimpleTypeName(string typeName) {
			if (typeName == null || typeName == string.Empty)
				return string.Empty;
			if (!ParserServices.HasLanguageService) return typeName;
			ILanguageService service = ParserServices.LanguageService;
			if (service.IsBuiltInType(typeName))
				return service.GetSimpleTypeName(typeName);
			return typeName;
		}
		/// <summary>
		/// Returns a new collection, so the input is not modified. Entries that are not Param and
		/// any Param named "value" are left out, and the order of the rest is kept. Example:
		/// parameters (index, value) become (index). BuildProperty uses this on a property's
		/// parameter list.
		/// </summary>
		static LanguageElementCollection ExcludeValueParameter(LanguageElementCollection parameters) {
			LanguageElementCollection result = new LanguageElementCollection();
			for (int i = 0; i < parameters.Count; i++) {
				Param parameter = parameters[i] as Param;
				if (parameter == null) continue;
				if (parameter.Name == STR_Value) continue;
				result.Add(parameter);
			}
			return result;
		}
		/// <summary>
		/// Copies only the name into a new Namespace. It does not convert children and does not set
		/// location or fake flag. For any element that is not a namespace it returns null, so
		/// ConvertElement moves on to the next kind.
		/// </summary>
		static LanguageElement ConvertNamespace(IElement element) {
			if (element == null || element.ElementType != LanguageElementType.Namespace) return null;
			Namespace @namespace = new Namespace(element.Name);
			return @namespace;
		}
		/// <summary>
		/// The order of attempts decides which node type an element becomes. Namespaces and types
		/// are tried first. Next, elements that implement IStatement go to ConvertStatement, so an
		/// element that is both a statement and a member kind becomes a statement node rather than
		/// a member. Then members, statements again, and expressions are tried. The result is null
		/// when nothing matches, and callers such as BuildChildren and ConvertElementList drop such
		/// elements.
		/// </summary>
		public static LanguageElement ConvertElement(IElement element) {
			if (element == null) return null;
			LanguageElement converted = null;
			converted = ConvertNamespace(element);
			if (converted != null) return converted;
			converted = ConvertType(element);
			if (converted != null) return converted;
			IStatement statement = element as IStatement;
			if (statement != null) {
				converted = ConvertStatement(element);
				if (converted != null) return converted;
			}
			converted = ConvertMember(element);
			if (converted != null) return converted;
			// The second ConvertStatement call reaches elements that do not implement IStatement
			// but do match one of the interfaces ConvertStatement tests, such as a query
			// identifier. For IStatement elements this repeats the earlier attempt, which already
			// returned null.
			converted = ConvertStatement(element);
			if (converted != null) return converted;
			converted = ConvertExpression(element);
			if (converted != null) return converted;
			return null;
		}
		static LanguageElementCollection ConvertParameters(IParameterElementCollection parameters) {
			return GetParameters(parameters);
		}
		/// <summary>
		/// Arguments that fail to convert are dropped by ConvertExpressions, so the resulting
		/// argument count can be smaller than the source's. A null argument collection leaves the
		/// call with no added arguments.
		/// </summary>
		static void ConvertArguments(IMethodCallExpression methodCallExp, MethodCallExpression methodCall) {
			if (methodCallExp == null || methodCall == null) return;
			ExpressionCollection expressions = ConvertExpressions(methodCallExp.Arguments);
			if (expressions == null) return;
			methodCall.AddArguments(expressions);
		}
		/// <summary>
		/// Same as the method-call overload, but the collection from ConvertExpressions goes to
		/// AddArguments without a null test.
		/// </summary>
		static void ConvertArguments(IShortInitializeExpression shortInit, ShortInitializeExpression leShortInit) {
			if (shortInit == null || leShortInit == null) return;
			ExpressionCollection expressions = ConvertExpressions(shortInit.Arguments);
			leShortInit.AddArguments(expressions);
		}
		/// <summary>
		/// Only elements implementing IWithSource have a source. For anything else, or when the
		/// source fails to convert, the result is null. The method-call converter relies on this.
		/// </summary>
		static Expression ConvertSource(IElement element) {
			if (element == null) return null;
			IWithSource source = element as IWithSource;
			if (source != null)
				return ConvertExpression(source.Source);
			return null;
		}
		/// <summary>
		/// Dispatches on the element's reported ElementType, not on its runtime interfaces. Each
		/// case casts with "as", so an element whose ElementType names a kind it does not implement
		/// reaches its Convert overload as null and yields null. Any IElement is accepted:
		/// non-expressions and unlisted element types return null. The static type of each "as"
		/// cast selects the Convert overload at compile time.
		/// </summary>
		static Expression ConvertExpression(IElement element) {
			IExpression expression = element as IExpression;
			if (expression == null) return null;
			Expression le = null;
			switch (expression.ElementType) {
				case LanguageElementType.AggregateExp:
					le = Convert(expression as IAggregateExpression);
					break;
				case LanguageElementType.FromExp:
					le = Convert(expression as IFromExpression);
					break;
				case LanguageElementType.InExp:
					le = Convert(expression as IInExpression);
					break;
				case LanguageElementType.JoinExp:
					le = Convert(expression as IJoinExpression);
					break;
				case LanguageElementType.JoinIntoExp:
					le = Convert(expression as IJoinIntoExpression);
					break;
				case LanguageElementType.QueryExp:
					le = Convert(expression as IQueryExpression);
					break;
				case LanguageElementType.LetExp:
					le = Convert(expression as ILetExpression);
					break;
				case LanguageElementType.WhereExp:
					le = Convert(expression as IWhereExpression);
					break;
				case LanguageElementType.OrderingExp:
					le = Convert(expression as IOrderingExpression);
					break;
				case LanguageElementType.OrderByExp:
					le = Convert(expression as IOrderByExpression);
					break;
				case LanguageElementType.SelectExp:
					le = Convert(expression as ISelectExpression);
					break;
				case LanguageElementType.IntoExp:
					le = Convert(expression as IIntoExpression);
					break;
				case LanguageElementType.GroupByExp:
					le = Convert(expression as IGroupByExpression);
					break;
				case LanguageElementType.Lambda:
					le = Convert(expression as ILambdaExpression);
					break;
				case LanguageElementType.AnonymousMethodExp:
					le = Convert(expression as IAnonymousMethodExpression);
					break;
				case LanguageElementType.ObjectInitializerExp:
					le = Convert(expression as IObjectInitializerExpression);
					break;
				case LanguageElementType.MemberInitializerExp:
					le = Convert(expression as IMemberInitializerExpression);
					break;
				case LanguageElementType.AddressOfExp:
					le = Convert(expression as IAddressOfExpression);
					break;
				// Both anonymous-method element types share one converter. That converter decides
				// between typed lambda, lambda and anonymous method by the element's interfaces,
				// not by its element type.
				case LanguageElementType.AnonymousMethodExp2:
					le = Convert(expression as IAnonymousMethodExpression);
					break;
				case LanguageElementType.ArgDirExp:
					le = Convert(expression as IArgumentDirectionExpression);
					break;
				case LanguageElementType.ArrayCreateExp:
					le = Convert(expression as IArrayCreateExpression);
					break;
				case LanguageElementType.ArrayInitializerExp:
					le = Convert(expression as IArrayInitializerExpression);
					break;
				// Goes to the same converter as ObjectInitializerExp. That converter checks the
				// element type again and builds an ObjectCollectionInitializer for this kind.
				case LanguageElementType.ObjectCollectionInitializer:
					le = Convert(expression as IObjectInitializerExpression);
					break;
				case LanguageElementType.AssignmentExp:
					le = Convert(expression as IAssignmentExpression);
					break;
				case LanguageElementType.AttributeVariableInitializer:
					le = Convert(expression as IAttributeVariableInitializer);
					break;
				case LanguageElementType.BaseReferenceExp:
					le = Convert(expression as IBaseReferenceExpression);
					break;
				case LanguageElementType.EqualsExp:
					le = Convert(expression as IEqualsExpression);
					break;
				case LanguageElementType.BinaryOperatorExp:
					le = Convert(expression as IBinaryOperatorExpression);
					break;
				case LanguageElementType.CheckedExp:
					le = Convert(expression as ICheckedExpression);
					break;
				case LanguageElementType.ThisReferenceExp:
					le = Convert(expression as IThisReferenceExpression);
					break;
				case LanguageElementType.Unchecked:
				case LanguageElementType.UncheckedExp:
					le = Convert(expression as IUncheckedExpression);
					break;
				case LanguageElementType.ConditionalExp:
					le = Convert(expression as IConditionalExpression);
					break;
				case LanguageElementType.IfOpExp:
					le = Convert(expression as IIfOperatorExpression);	
					break;
				case LanguageElementType.ConditionalTypeCast:
					le = Convert(expression as IConditionalTypeCast);
					break;
				case LanguageElementType.DefaultValueExp:
					le = Convert(expression as IDefaultValueExpression);
					break;
				case LanguageElementType.IsExp:
					le = Convert(expression as IIsExpression);
					break;
				case LanguageElementType.IsNotExp:
					le = Convert(expression as IIsNotExpression);
					break;
				case LanguageElementType.LogicalInvExp:
					le = Convert(expression as ILogicalInversionExpression);
					break;
				case LanguageElementType.LogicalOperationExp:
					le = Convert(expression as ILogicalOperationExpression);
					break;
				case LanguageElementType.ParenthesizedExp:
					le = Convert(expression as IParenthesizedExpression);
					break;
				case LanguageElementType.RelationalOperationExp:
					le = Convert(expression as IRelationalOperationExpression);
					break;
				case LanguageElementType.ReDimExp:
					le = Convert(expression as IReDimExpression);
					break;
				case LanguageElementType.SizeOfExp:
					le = Convert(expression as ISizeOfExpression);
					break;
				case LanguageElementType.TypeOfExp:
					le = Convert(expression as ITypeOfExpression);
					break;
				case LanguageElementType.MemberAccessExp:
					le = Convert(expression as IMemberAccessExpression);
					break;
				case LanguageElementType.NullCoalescingExp:
					le = Convert(expression as INullCoalescingExpression);
					break;
				case LanguageElementType.PrimitiveExp:
					le = Convert(expression as IPrimitiveExpression);
					break;
				// Seven element kinds, covering casts, conversions and iterator access, all become
				// a TypeCastExpression. They are told apart only by the source element, not by the
				// node built.
				case LanguageElementType.TypeCastExp:
				case LanguageElementType.ConvertExp:
				case LanguageElementType.Int2IntExp:
				case LanguageElementType.Long2IntExp:
				case LanguageElementType.Ptr2LongExp:
				case LanguageElementType.GetIteratorExp:
				case LanguageElementType.StringToCharExp:
					le = Convert(expression as ITypeCastExpression);
					break;
				case LanguageElementType.CastTargetExp:
					le = Convert(expression as ICastTargetExpression);
					break;
				case LanguageElementType.CTypeExp:
					le = Convert(expression as ICTypeExpression);
					break;
				case LanguageElementType.DirectCastExp:
					le = Convert(expression as IDirectCastExpression);
					break;
				case LanguageElementType.TypeCheckExp:
					le = Convert(expression as ITypeCheckExpression);
					break;
				case LanguageElementType.TypeOfIsExp:
					le = Convert(expression as ITypeOfIsExpression);
					break;
				case LanguageElementType.UnaryDecExp:
					le = Convert(expression as IUnaryDecrementExpression);
					break;
				case LanguageElementType.UnaryIncExp:
					le = Convert(expression as IUnaryIncrementExpression);
					break;
				case LanguageElementType.UnaryOperatorExp:
					le = Convert(expression as IUnaryOperatorExpression);
					break;
				// These three kinds all enter Convert(IElementReferenceExpression). It then picks
				// a more specific converter by runtime interface, or by the aggregate element
				// type.
				case LanguageElementType.ElementRefExp:
				case LanguageElementType.MacroRefExp:
				case LanguageElementType.AggregateElementReferenceExpression:
					le = Convert(expression as IElementReferenceExpression);
					break;
				case LanguageElementType.XmlElementReferenceExpression:
					le = Convert(expression as IXmlElementReferenceExpression);
					break;
				case LanguageElementType.XmlAttributeReferenceExpression:
					le = Convert(expression as IXmlAttributeReferenceExpression);
					break;
				case LanguageElementType.QualifiedAliasExp:
					le = Convert(expression as IQualifiedAliasExpression);
					break;
				case LanguageElementType.ObjectCreateExp:
					le = Convert(expression as IObjectCreationExpression);
					break;
				case LanguageElementType.IndexerExp:
					le = Convert(expression as IIndexerExpression);
					break;
				case LanguageElementType.MethodRefExp:
					le = Convert(expression as IMethodReferenceExpression);
					break;
				case LanguageElementType.AnonymousMethodStart:
					le = Convert(expression as IMethodReferenceExpression);
					break;
				// New and NewArray reuse the object-creation and array-creation converters. They
				// produce the same node types as ObjectCreateExp and ArrayCreateExp.
				case LanguageElementType.New:
					le = Convert(expression as IObjectCreationExpression);
					break;
				case LanguageElementType.NewArray:
					le = Convert(expression as IArrayCreateExpression);
					break;
				// Both kinds go through the qualified-reference converter, which reads ElementType
				// again to build a CppQualifiedElementReference or a PointerElementReference
				// subclass.
				case LanguageElementType.CppQualifiedElementReferenceExpression:
					le = Convert(expression as IQualifiedElementReferenceExpression);
					break;
				case LanguageElementType.PointerElementReference:
					le = Convert(expression as IQualifiedElementReferenceExpression);
					break;
				case LanguageElementType.MethodCallExp:
					le = Convert(expression as IMethodCallExpression);
					break;
				// The aggregate kind shares the method-call converter, which switches to
				// AggregateMethodCallExpression by checking ElementType itself.
				case LanguageElementType.AggregateMethodCallExpression:
					le = Convert(expression as IMethodCallExpression);
					break;
				case LanguageElementType.GetXmlNamespaceOperator:
					le = Convert(expression as IGetXmlNamespaceOperator);
					break;
				// TypeRef, MacroTypeRef, ArrayTypeRef, QualifiedTypeRef and PtrRefTypeRef all end
				// in BuildTypeReference. Array rank, pointer and generic details therefore come
				// from the type element's own properties, not from which case matched.
				case LanguageElementType.TypeRef:
				case LanguageElementType.MacroTypeRef:
					le = Convert(expression as ITypeReferenceExpression);
					break;
				case LanguageElementType.FunctionPointerTypeReference:
					le = Convert(expression as IFunctionPointerTypeReference);
					break;
				case LanguageElementType.ArrayTypeRef:
					le = Convert(expression as ITypeReferenceExpression);
					break;
				case LanguageElementType.MethodCheckExp:
					le = Convert(expression as IMethodReferenceExpression);
					break;
				case LanguageElementType.QualifiedNestedReference:
					le = Convert(expression as IQualifiedNestedReference);
					break;
				case LanguageElementType.QualifiedElementReferenceExpression:
					le = Convert(expression as IQualifiedElementReferenceExpression);
					break;
				case LanguageElementType.QualifiedTypeRef:
					le = Convert(expression as ITypeReferenceExpression);
					break;
				case LanguageElementType.PtrRefTypeRef:
					le = Convert(expression as ITypeReferenceExpression);
					break;
				case LanguageElementType.DeleteArrayExp:
					le = Convert(expression as IDeleteExpression);
					break;
				case LanguageElementType.ComplexExp:
					le = Convert(expression as IComplexExpression);
					break;
				case LanguageElementType.XmlExp:
					le = Convert(expression as IXmlExpression);
					break;
				case LanguageElementType.ShortInitializeExp:
					le = Convert(expression as IShortInitializeExpression);
					break;
			}
			// The statement flag is copied once here for every successful conversion, so the
			// individual converters do not set it. A null result is returned as is.
			if(le != null)
				le.IsStatement = expression.IsStatement;
			return le;
		}
		/// <summary>
		/// Recursive: the base type is built first, and it decides the constructor. An array type
		/// with a base is built from the base and Rank, with no name passed. Any other type with a
		/// base is built by name, and the base is attached afterwards. A type without a base is
		/// built by name alone. Example: for int[,] the inner "int" is built first, then the outer
		/// reference wraps it with rank 2. Type arguments are built only for generic types.
		/// </summary>
		static TypeReferenceExpression BuildTypeReference(ITypeReferenceExpression type) {
			if (type == null) return null;
			TypeReferenceExpression baseTypeReference = BuildTypeReference(type.BaseType);
			TypeReferenceExpression typeReference = null;
			if (baseTypeReference != null)
				if (type.IsArrayType) {
					typeReference = new TypeReferenceExpression(baseTypeReference, type.Rank);
				}
				else {
					typeReference = new TypeReferenceExpression(type.Name);
					typeReference.SetBaseTypeAfterCreation(baseTypeReference);
				}
			else
				typeReference = new TypeReferenceExpression(type.Name);
			// The pointer check comes before the reference check, so if a type reports both,
			// TypeReferenceType ends as Managed. Neither branch resets a value when its flag is
			// false.
			if (type.IsPointerType)
				typeReference.TypeReferenceType = TypeReferenceType.Pointer;
			if (type.IsReferenceType)
				typeReference.TypeReferenceType = TypeReferenceType.Managed;
			// Only ever sets IsNullable to true. A non-nullable source leaves whatever the
			// constructor gave.
			if (type.IsNullable)
				typeReference.IsNullable = true;
			if (type.IsGeneric) {
				if (typeReference != null)
					typeReference.TypeArguments = BuildTypeReferences(type.TypeArguments);
			}
			return typeReference;
		}
		/// <summary>
		/// Returns a new empty collection for null or empty input, never null. Otherwise each entry
		/// is built through BuildTypeReference in index order.
		/// </summary>
		static TypeReferenceExpressionCollection BuildTypeReferences(ITypeReferenceExpressionCollection typeRefs) {
			if (typeRefs == null || typeRefs.Count == 0) return new TypeReferenceExpressionCollection();
			TypeReferenceExpressionCollection typeReferences = new TypeReferenceExpressionCollection();
			int typeCount = typeRefs.Count;
			for (int i = 0; i < typeCount; i++) {
				typeReferences.Add(BuildTypeReference(typeRefs[i]));
			}
			return typeReferences;
		}
		/// <summary>
		/// Adds surrounding double quotes only when the text contains a backslash. Any other text
		/// is returned unchanged without quotes. Example: the three characters a\b become the five
		/// characters "a\b", while abc stays abc. Null is returned as null.
		/// </summary>
		static string FixEscapedString(string escapedString) {
			if (escapedString == null) return escapedString;
			if (escapedString.Contains("\\")) {
				return "\"" + escapedString + "\"";
			}
			return escapedString;
		}
		/// <summary>
		/// Always wraps the text as @"...". Inner quote characters are not doubled. A null argument
		/// concatenates as empty text, giving @"".
		/// </summary>
		static string FixVerbatimString(string verbatimString) {
			return "@\"" + verbatimString + "\"";
		}
		/// <summary>
		/// The node text comes from Value.ToString(), or empty text when Value is null. String
		/// literals are wrapped by the verbatim or escaped helper, depending on IsVerbatimString.
		/// The original value object and PrimitiveType are stored next to the text. Example:
		/// integer 42 gives text "42", PrimitiveValue 42 and a null Name, while a verbatim string
		/// C:\x gives @"C:\x".
		/// </summary>
		static PrimitiveExpression Convert(IPrimitiveExpression expression) {
			if (expression == null) return null;
			object value = expression.Value;
			string primitiveValue = value == null ? string.Empty : value.ToString();
			if (expression.PrimitiveType == PrimitiveType.String) {
				if (expression.IsVerbatimString)
					primitiveValue = FixVerbatimString(primitiveValue);
				else
					primitiveValue = FixEscapedString(primitiveValue);
			}
			PrimitiveExpression primitive = new PrimitiveExpression(primitiveValue, expression.FirstRange);
			primitive.IsVerbatimStringLiteral = expression.IsVerbatimString;
			// After construction, Name is cleared for every non-string primitive. Only string
			// literals keep the text in Name.
			if (expression.PrimitiveType != PrimitiveType.String)
				primitive.Name = null;
			primitive.PrimitiveValue = value;
			primitive.PrimitiveType = expression.PrimitiveType;
			ConvertLocation(primitive, expression);
			ConvertFakeFlag(primitive, expression);
			return primitive;
		}
		static TypeReferenceExpression Convert(ITypeReferenceExpression type) {
			return BuildTypeReference(type);
		}
		/// <summary>
		/// Returns null for a null input, which differs from an empty result. Expressions that fail
		/// to convert are skipped, so the output can be shorter than the input. Several callers
		/// pass the result straight to an Add method, so those calls may receive null.
		/// </summary>
		static ExpressionCollection ConvertExpressions(IExpressionCollection expressions) {
			if (expressions == null) return null;
			ExpressionCollection le = new ExpressionCollection();
			for (int i = 0; i < expressions.Count; i++) {
				Expression liteExpression = ConvertExpression(expressions[i]);
				if (liteExpression == null) continue;
				le.Add(liteExpression);
			}
			return le;
		}
		/// <summary>
		/// Takes a non-generic ICollection. The foreach casts every item to IElement, so an item of
		/// another type raises InvalidCastException. Null items and items with no converter are
		/// skipped. The method always returns a collection, empty for a null or empty input.
		/// </summary>
		static LanguageElementCollection ConvertElementList(System.Collections.ICollection list) {
			LanguageElementCollection elements = new LanguageElementCollection();
			if (list == null || list.Count == 0)
				return elements;
			foreach (IElement element in list) {
				LanguageElement result = ConvertElement(element);
				if (result == null) continue;
				elements.Add(result);
			}
			return elements;
		}
		/// <summary>
		/// Converts CodeChildren and adds the results as regular child nodes. Lambdas, anonymous
		/// methods and XML expressions get their bodies from this.
		/// </summary>
		static void ConvertElementNodes(LanguageElement le, IElement element) {
			if (le == null || element == null) return;
			LanguageElementCollection collection = ConvertElementList(element.CodeChildren);
			if (collection != null)
				le.AddNodes(collection);
		}
		/// <summary>
		/// The in-expressions, query operators and into elements of an aggregate clause are
		/// converted into three separate lists and attached in that order.
		/// </summary>
		static AggregateExpression Convert(IAggregateExpression expression) {
			if (expression == null) return null;
			AggregateExpression le = new AggregateExpression();
			ExpressionCollection inExpressions = ConvertExpressions(expression.InExpressions);
			le.AddInExpressions(inExpressions);
			ExpressionCollection queryOperators = ConvertExpressions(expression.QueryOperators);
			le.AddQueryOperators(queryOperators);
			LanguageElementCollection intoElements = ConvertElementList(expression.IntoElements);
			le.AddIntoElements(intoElements);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static FromExpression Convert(IFromExpression expression) {
			if (expression == null) return null;
			FromExpression le = new FromExpression();
			ExpressionCollection inExpressions = ConvertExpressions(expression.InExpressions);
			le.AddInExpressions(inExpressions);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The query identifier goes through ConvertElement, which routes an IQueryIdent to
		/// ConvertToStatement. The "as" cast gives null if the conversion yields any other node
		/// type.
		/// </summary>
		static InExpression Convert(IInExpression expression) {
			if (expression == null) return null;
			QueryIdent left = ConvertElement(expression.QueryIdent) as QueryIdent;
			Expression right = ConvertExpression(expression.Expression);
			InExpression le = new InExpression(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Shared by plain and into-joins. It sets the in-expression, the join expressions and the
		/// equals expressions, then location and fake flag, so the two callers only add what
		/// differs. The in-expression is cast with "as" and becomes null if it converts to anything
		/// other than InExpression.
		/// </summary>
		static void ConvertJoinExpressionBase(IJoinExpression expression, JoinExpressionBase le) {
			if (expression == null || le == null) return;
			InExpression inExpression = ConvertExpression(expression.InExpression) as InExpression;
			ExpressionCollection joinExpressions = ConvertExpressions(expression.JoinExpressions);
			ExpressionCollection equalsExpressions = ConvertExpressions(expression.EqualsExpressions);
			le.SetInExpression(inExpression);
			le.AddJoinExpressions(joinExpressions);
			le.AddEqualsExpressions(equalsExpressions);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
		}
		static JoinExpression Convert(IJoinExpression expression) {
			if (expression == null) return null;
			JoinExpression le = new JoinExpression();
			ConvertJoinExpressionBase(expression, le);
			return le;
		}
		/// <summary>
		/// The base join data is applied first, then the into elements. The into elements come from
		/// ConvertElementList, so the collection is never null.
		/// </summary>
		static JoinIntoExpression Convert(IJoinIntoExpression expression) {
			if (expression == null) return null;
			JoinIntoExpression le = new JoinIntoExpression();
			ConvertJoinExpressionBase(expression, le);
			LanguageElementCollection intoElements = ConvertElementList(expression.IntoElements);
			le.AddIntoElements(intoElements);
			return le;
		}
		/// <summary>
		/// The translation is optional. IsTranslation is set to true only when the source has one,
		/// even if converting it yields null. CodeChildren are attached as detail nodes, not as
		/// regular child nodes.
		/// </summary>
		static QueryExpression Convert(IQueryExpression expression) {
			if (expression == null) return null;
			QueryExpression le = new QueryExpression();
			if (expression.Translation != null) {
				IExpression liteTranslation = expression.Translation;
				Expression leTranslation = ConvertExpression(liteTranslation);
				le.Translation = leTranslation;
				le.IsTranslation = true;
			}
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			LanguageElementCollection collection = ConvertElementList(expression.CodeChildren);
			le.AddDetailNodes(collection);
			return le;
		}
		static LetExpression Convert(ILetExpression expression) {
			if (expression == null) return null;
			LanguageElementCollection declarations = ConvertElementList(expression.Declarations);
			LetExpression le = new LetExpression();
			le.AddDeclarations(declarations);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static WhereExpression Convert(IWhereExpression expression) {
			if (expression == null) return null;
			Expression whereClause = ConvertExpression(expression.WhereClause);
			WhereExpression le = new WhereExpression(whereClause);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static OrderingExpression Convert(IOrderingExpression expression) {
			if (expression == null) return null;
			Expression ordering = ConvertExpression(expression.Ordering);
			OrderingExpression le = new OrderingExpression(expression.Order, ordering);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static OrderByExpression Convert(IOrderByExpression expression) {
			if (expression == null) return null;
			OrderByExpression le = new OrderByExpression();
			le.AddOrderings(ConvertExpressions(expression.Orderings) as System.Collections.Generic.IEnumerable<IElement>);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static SelectExpression Convert(ISelectExpression expression) {
			if (expression == null) return null;
			LanguageElementCollection returnedElements = ConvertElementList(expression.ReturnedElements);
			SelectExpression le = new SelectExpression();
			le.AddReturnedElements(returnedElements);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static IntoExpression Convert(IIntoExpression expression) {
			if (expression == null) return null;
			QueryIdent intoTarget = ConvertElement(expression.IntoTarget) as QueryIdent;
			IntoExpression le = new IntoExpression(intoTarget);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static GroupByExpression Convert(IGroupByExpression expression) {
			if (expression == null) return null;
			LanguageElementCollection group = ConvertElementList(expression.GroupList);
			LanguageElementCollection by = ConvertElementList(expression.ByList);
			LanguageElementCollection into = ConvertElementList(expression.IntoElements);
			GroupByExpression le = new GroupByExpression();
			le.AddGroupElements(group);
			le.AddByElements(by);
			le.AddIntoElements(into);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Parameters come from ConvertParameters, which never returns null, and the body comes
		/// from the element's CodeChildren. The LambdaExpression is returned through its
		/// AnonymousMethodExpression base type.
		/// </summary>
		static AnonymousMethodExpression ConvertLambdaExpression(ILambdaExpression expression) {
			if (expression == null) return null;
			LambdaExpression le = new LambdaExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			le.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(le, expression);
			return le;
		}
		static AnonymousMethodExpression ConvertAnonymousMethodExpression(IAnonymousMethodExpression expression) {
			if (expression == null) return null;
			AnonymousMethodExpression le = new AnonymousMethodExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			le.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(le, expression);
			return le;
		}
		/// <summary>
		/// Returns null unless the element also implements IHasType with a non-null Type. This lets
		/// Convert fall through to the plain lambda or anonymous-method forms. When it succeeds,
		/// the declared type is converted after parameters and body are added.
		/// </summary>
		static AnonymousMethodExpression ConvertLambdaFunction(IAnonymousMethodExpression expression) {
			if (expression == null) return null;
			IHasType hasType = expression as IHasType;
			if (hasType == null || hasType.Type == null) return null;
			LambdaFunctionExpression le = new LambdaFunctionExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			le.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(le, expression);
			if (hasType.Type != null) {
				TypeReferenceExpression typeRef = Convert(hasType.Type);
				le.SetType(typeRef);
			}
			return le;
		}
		/// <summary>
		/// Tries three forms in a fixed order: typed lambda function, then lambda, then plain
		/// anonymous method. A typed element that is also an ILambdaExpression therefore becomes a
		/// LambdaFunctionExpression. For a non-null input the last attempt only returns null when
		/// given null, so a result always comes back.
		/// </summary>
		static AnonymousMethodExpression Convert(IAnonymousMethodExpression expression) {
			if (expression == null) return null;
			AnonymousMethodExpression le = ConvertLambdaFunction(expression);
			if (le != null) return le;
			ILambdaExpression lambdaExpression = expression as ILambdaExpression;
			if (lambdaExpression != null) {
				le = ConvertLambdaExpression(lambdaExpression);
				if (le != null) return le;
			}
			le = ConvertAnonymousMethodExpression(expression);
			if (le != null) return le;
			return null;
		}
		/// <summary>
		/// The node subclass is chosen by ElementType. For ObjectCollectionInitializer the first
		/// instance is replaced before any data is set. Initializers that fail to convert are
		/// dropped by ConvertExpressions.
		/// </summary>
		static ObjectInitializerExpression Convert(IObjectInitializerExpression expression) {
			if (expression == null) return null;
			ObjectInitializerExpression leInit = new ObjectInitializerExpression();
			if (expression.ElementType == LanguageElementType.ObjectCollectionInitializer)
				leInit = new ObjectCollectionInitializer();
			ConvertLocation(leInit, expression);
			ConvertFakeFlag(leInit, expression);
			ExpressionCollection initializers = ConvertExpressions(expression.Initializers);
			leInit.AddInitializers(initializers);
			return leInit;
		}
		/// <summary>
		/// Keeps the member name as text and converts only the assigned value, which is null if the
		/// value fails to convert.
		/// </summary>
		static MemberInitializerExpression Convert(IMemberInitializerExpression expression) {
			if (expression == null) return null;
			Expression value = ConvertExpression(expression.Value);
			MemberInitializerExpression le = new MemberInitializerExpression(expression.Name, value);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static AddressOfExpression Convert(IAddressOfExpression expression) {
			if (expression == null) return null;
			Expression exp = ConvertExpression(expression.Expression);
			AddressOfExpression le = new AddressOfExpression(exp);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ArgumentDirectionExpression Convert(IArgumentDirectionExpression expression) {
			if (expression == null) return null;
			Expression exp = ConvertExpression(expression.Expression);
			ArgumentDirectionExpression le = new ArgumentDirectionExpression(expression.Direction, exp);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The base type and initializer are converted and cast with "as". Either becomes null if
		/// conversion yields a different node type. Dimensions is null when the source has no
		/// dimension collection.
		/// </summary>
		static ArrayCreateExpression Convert(IArrayCreateExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression baseType = ConvertExpression(expression.BaseType) as TypeReferenceExpression;
			ArrayInitializerExpression initializer = ConvertExpression(expression.Initializer) as ArrayInitializerExpression;
			ExpressionCollection dimensions = ConvertExpressions(expression.Dimensions);
			ArrayCreateExpression le = new ArrayCreateExpression(baseType, dimensions, initializer);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ArrayInitializerExpression Convert(IArrayInitializerExpression expression) {
			if (expression == null) return null;
			ArrayInitializerExpression le = new ArrayInitializerExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ExpressionCollection initializers = ConvertExpressions(expression.Initializers);
			le.AddInitializers(initializers);
			return le;
		}
		/// <summary>
		/// The constructor gets empty operator text, and the operator kind is set through
		/// AssignmentOperator afterwards. Example: for x += 1 the kind is carried by the enum
		/// value, not by text.
		/// </summary>
		static AssignmentExpression Convert(IAssignmentExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			AssignmentOperatorType op = expression.AssignmentOperatorType;
			Expression right = ConvertExpression(expression.RightSide);
			AssignmentExpression le = new AssignmentExpression(left, string.Empty, right);
			le.AssignmentOperator = op;
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Built from left and right sides only, with null operator text.
		/// </summary>
		static AttributeVariableInitializer Convert(IAttributeVariableInitializer expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			AttributeVariableInitializer le = new AttributeVariableInitializer(left, null, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static BaseReferenceExpression Convert(IBaseReferenceExpression expression) {
			if (expression == null) return null;
			BaseReferenceExpression le = new BaseReferenceExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ThisReferenceExpression Convert(IThisReferenceExpression expression) {
			if (expression == null) return null;
			ThisReferenceExpression le = new ThisReferenceExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static MyClassExpression Convert(IMyClassExpression expression) {
			if (expression == null) return null;
			MyClassExpression le = new MyClassExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static EqualsExpression Convert(IEqualsExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			EqualsExpression le = new EqualsExpression(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Both operands are converted first, and the operator kind is assigned after construction.
		/// </summary>
		static BinaryOperatorExpression Convert(IBinaryOperatorExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			BinaryOperatorExpression le = new BinaryOperatorExpression(left, right);
			BinaryOperatorType op = expression.BinaryOperator;
			le.BinaryOperator = op;
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static CheckedExpression Convert(ICheckedExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			CheckedExpression le = new CheckedExpression(innerExpression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static UncheckedExpression Convert(IUncheckedExpression expression)  {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			UncheckedExpression le = new UncheckedExpression(innerExpression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ConditionalExpression Convert(IConditionalExpression expression) {
			if (expression == null) return null;
			Expression condition = ConvertExpression(expression.Condition);
			Expression trueExpression = ConvertExpression(expression.TrueExpression);
			Expression falseExpression = ConvertExpression(expression.FalseExpression);
			ConditionalExpression le = new ConditionalExpression(condition, trueExpression, falseExpression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static IfOperatorExpression Convert(IIfOperatorExpression expression) {
			if (expression == null) return null;
			Expression test = ConvertExpression(expression.Condition);
			Expression trueExpression = ConvertExpression(expression.FalseExpression);
			IfOperatorExpression le = new IfOperatorExpression(test, trueExpression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Besides both sides, copies IsIfOperator, which marks the source form of the cast.
		/// </summary>
		static ConditionalTypeCast Convert(IConditionalTypeCast expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			ConditionalTypeCast le = new ConditionalTypeCast(left, right);
			le.IsIfOperator = expression.IsIfOperator;
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static DefaultValueExpression Convert(IDefaultValueExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeRef = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			DefaultValueExpression le = new DefaultValueExpression(typeRef);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static Is Convert(IIsExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			Is le = new Is(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static IsNot Convert(IIsNotExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			IsNot le = new IsNot(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// IsPostOperator is passed to the constructor, so the node records whether the operator
		/// followed its operand.
		/// </summary>
		static LogicalInversion Convert(ILogicalInversionExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			LogicalInversion le = new LogicalInversion(innerExpression, expression.IsPostOperator);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static LogicalOperation Convert(ILogicalOperationExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			LogicalOperator op = expression.LogicalOperator;
			LogicalOperation le = new LogicalOperation(left, op, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ParenthesizedExpression Convert(IParenthesizedExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			ParenthesizedExpression le = new ParenthesizedExpression(innerExpression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static RelationalOperation Convert(IRelationalOperationExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			RelationalOperator op = expression.RelationalOperator;
			RelationalOperation le = new RelationalOperation(left, op, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The target expression is assigned through a property, and the modifiers are converted as
		/// an element list. ConvertElementList never returns null, so AddModifiers always gets a
		/// collection.
		/// </summary>
		static ReDimExpression Convert(IReDimExpression expression) {
			if (expression == null) return null;
			Expression exp = ConvertExpression(expression.Expression);
			LanguageElementCollection modifiers = ConvertElementList(expression.Modifiers);
			ReDimExpression le = new ReDimExpression();
			le.Expression = exp;
			le.AddModifiers(modifiers);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static SizeOfExpression Convert(ISizeOfExpression expression) {
			if (expression == null) return null;
			Expression typeReference = ConvertExpression(expression.TypeReference);
			SizeOfExpression le = new SizeOfExpression(typeReference);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static TypeOfExpression Convert(ITypeOfExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			TypeOfExpression le = new TypeOfExpression(typeReference);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static MemberAccessExpression Convert(IMemberAccessExpression expression) {
			if (expression == null) return null;
			MemberAccessExpression le = new MemberAccessExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static NullCoalescingExpression Convert(INullCoalescingExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			NullCoalescingExpression le = new NullCoalescingExpression(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The type is converted and cast with "as", so it becomes null if conversion does not
		/// yield a TypeReferenceExpression. The cast operand is converted independently. The three
		/// cast converters below follow the same pattern.
		/// </summary>
		static TypeCastExpression Convert(ITypeCastExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			Expression target = ConvertExpression(expression.Target);
			TypeCastExpression le = new TypeCastExpression(typeReference, target);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static CastTargetExpression Convert(ICastTargetExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			Expression target = ConvertExpression(expression.Target);
			CastTargetExpression le = new CastTargetExpression(typeReference, target);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static CTypeExpression Convert(ICTypeExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			Expression target = ConvertExpression(expression.Target);
			CTypeExpression le = new CTypeExpression(typeReference, target);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static DirectCastExpression Convert(IDirectCastExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			Expression target = ConvertExpression(expression.Target);
			DirectCastExpression le = new DirectCastExpression(typeReference, target);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static TypeCheck Convert(ITypeCheckExpression expression) {
			if (expression == null) return null;
			Expression left = ConvertExpression(expression.LeftSide);
			Expression right = ConvertExpression(expression.RightSide);
			TypeCheck le = new TypeCheck(left, right);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The tested expression comes first and the type second, matching the constructor's
		/// argument order, which is the reverse of the cast converters above.
		/// </summary>
		static TypeOfIsExpression Convert(ITypeOfIsExpression expression) {
			if (expression == null) return null;
			Expression target = ConvertExpression(expression.Expression);
			TypeReferenceExpression typeRef = ConvertExpression(expression.TypeReference) as TypeReferenceExpression;
			TypeOfIsExpression le = new TypeOfIsExpression(target, typeRef);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// IsPostOperator separates the postfix and prefix forms. Example: i-- sets it, --i does
		/// not.
		/// </summary>
		static UnaryDecrement Convert(IUnaryDecrementExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			UnaryDecrement le = new UnaryDecrement(innerExpression, expression.IsPostOperator);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static UnaryIncrement Convert(IUnaryIncrementExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			UnaryIncrement le = new UnaryIncrement(innerExpression, expression.IsPostOperator);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Maps an operator kind to its token text. None and any unlisted value give empty text.
		/// Multiply and Multiplication both give "*". Example: Negation gives "-", BitwiseNot gives
		/// "~".
		/// </summary>
		static string GetUnaryOperatorText(UnaryOperatorType unaryOperator) {
			switch (unaryOperator) {
				case UnaryOperatorType.None:
					return string.Empty;
				case UnaryOperatorType.Decrement:
					return "--";
				case UnaryOperatorType.Increment:
					return "++";
				case UnaryOperatorType.Negation:
					return "-";
				case UnaryOperatorType.Plus:
					return "+";
				case UnaryOperatorType.Not:
					return "!";
				case UnaryOperatorType.AddressOf:
					return "&";
				case UnaryOperatorType.BitwiseNot:
					return "~";
				case UnaryOperatorType.Multiply:
					return "*";
				case UnaryOperatorType.Multiplication:
					return "*";
				default:
					return string.Empty;
			}
		}
		/// <summary>
		/// The operator kind, operand and postfix flag go to the constructor. OperatorText is
		/// filled afterwards from GetUnaryOperatorText.
		/// </summary>
		static UnaryOperatorExpression Convert(IUnaryOperatorExpression expression) {
			if (expression == null) return null;
			Expression innerExpression = ConvertExpression(expression.Expression);
			UnaryOperatorExpression le = new UnaryOperatorExpression(expression.UnaryOperator, innerExpression, expression.IsPostOperator);
			le.OperatorText = GetUnaryOperatorText(expression.UnaryOperator);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// Chooses a converter by runtime interface in a fixed order: qualified, alias, typed, XML
		/// attribute, XML element. An aggregate element type is checked after those, and a plain
		/// reference is built last. When an element implements several of these interfaces, the
		/// earliest test wins.
		/// </summary>
		static ElementReferenceExpression Convert(IElementReferenceExpression expression) {
			if (expression == null) return null;
			if (expression is IQualifiedElementReferenceExpression) {
				return Convert(expression as IQualifiedElementReferenceExpression);
			}
			if (expression is IQualifiedAliasExpression) {
				return Convert(expression as IQualifiedAliasExpression);
			}
			if (expression is ITypedElementReferenceExpression) {
				return Convert(expression as ITypedElementReferenceExpression);
			}
			if (expression is IXmlAttributeReferenceExpression) {
				return Convert(expression as IXmlAttributeReferenceExpression);
			}
			if (expression is IXmlElementReferenceExpression) {
				return Convert(expression as IXmlElementReferenceExpression);
			}
			if (expression.ElementType == LanguageElementType.AggregateElementReferenceExpression) {
				return ConvertAggregateElementReferenceExpression(expression);
			}
			ElementReferenceExpression le = new ElementReferenceExpression(expression.Name);
			le.IsModified = expression.IsModified;
			InitializeLanguageElementReferenceExpression(le, expression);
			return le;
		}
		/// <summary>
		/// Skips a missing qualifier. It also skips when the qualifier is the same object as the
		/// element's Source, compared by reference, so an expression already converted as the
		/// source is not converted a second time. Example: if Source and NameQualifier are the same
		/// instance, only the source conversion happens.
		/// </summary>
		static void ConvertNameQualifier(ReferenceExpressionBase element, IReferenceExpression reference) {
			if (element == null || reference == null) return;
			if (reference.NameQualifier == null)
				return;
			if (reference is IWithSource && ((IWithSource)reference).Source == reference.NameQualifier)
				return;
			Expression convertedExpression = ConvertExpression(reference.NameQualifier);
			element.NameQualifier = convertedExpression;
		}
		/// <summary>
		/// Each type argument is converted through ConvertExpression and cast with "as". A result
		/// that is not a TypeReferenceExpression is passed to AddTypeArgument as null. Null or
		/// empty input adds nothing.
		/// </summary>
		static void ConvertTypeArguments(ReferenceExpressionBase le, ITypeReferenceExpressionCollection args) {
			if (args == null || args.Count == 0) return;
			for (int i = 0; i < args.Count; i++) {
				TypeReferenceExpression argLE = ConvertExpression(args[i]) as TypeReferenceExpression;
				le.AddTypeArgument(argLE);
			}
		}
		/// <summary>
		/// Common tail for plain and aggregate element references: multiply-operator flag, name
		/// qualifier, location, fake flag, then type arguments.
		/// </summary>
		static void InitializeLanguageElementReferenceExpression(ElementReferenceExpression element, IElementReferenceExpression expression) {
			element.IsMulOperator = expression.IsMulOperator;
			ConvertNameQualifier(element, expression);
			ConvertLocation(element, expression);
			ConvertFakeFlag(element, expression);
			ConvertTypeArguments(element, expression.TypeArguments);
		}
		/// <summary>
		/// The constructor takes no arguments, so the name and modified flag are assigned as
		/// properties before the shared initialization.
		/// </summary>
		static AggregateElementReferenceExpression ConvertAggregateElementReferenceExpression(IElementReferenceExpression expression) {
			AggregateElementReferenceExpression le = new AggregateElementReferenceExpression();
			le.Name = expression.Name;
			le.IsModified = expression.IsModified;
			InitializeLanguageElementReferenceExpression(le, expression);
			return le;
		}
		/// <summary>
		/// The source is converted first and passed to the constructor together with the name and
		/// the name's own range. The qualifier, location, fake flag and type arguments follow as
		/// for other references.
		/// </summary>
		static XmlAttributeReferenceExpression Convert(IXmlAttributeReferenceExpression expression) {
			if (expression == null) return null;
			Expression source = null;
			IWithSource sourceExp = expression;
			if (sourceExp != null)
				source = ConvertExpression(sourceExp.Source);
			XmlAttributeReferenceExpression le = new XmlAttributeReferenceExpression(source, expression.Name, expression.FirstNameRange);
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		static XmlElementReferenceExpression Convert(IXmlElementReferenceExpression expression) {
			if (expression == null) return null;
			Expression source = null;
			IWithSource sourceExp = expression;
			if (sourceExp != null)
				source = ConvertExpression(sourceExp.Source);
			XmlElementReferenceExpression le = new XmlElementReferenceExpression(source, expression.Name, expression.FirstNameRange);
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		/// <summary>
		/// The source is converted before the node exists because every subclass constructor needs
		/// it. ElementType picks the subclass: CppQualifiedElementReference,
		/// PointerElementReference, QualifiedNestedReference, or QualifiedElementReference for any
		/// other kind.
		/// </summary>
		static QualifiedElementReference Convert(IQualifiedElementReferenceExpression expression) {
			if (expression == null) return null;
			Expression source = null;
			IWithSource sourceExp = expression;
			if (sourceExp != null)
				source = ConvertExpression(sourceExp.Source);
			QualifiedElementReference le = null;
			if (expression.ElementType == LanguageElementType.CppQualifiedElementReferenceExpression) {
				le = new CppQualifiedElementReference(source, expression.Name, expression.FirstNameRange);
			} else if (expression.ElementType == LanguageElementType.PointerElementReference) {
				le = new PointerElementReference(source, expression.Name, expression.FirstNameRange);
			} else if (expression.ElementType == LanguageElementType.QualifiedNestedReference) {
				le = new QualifiedNestedReference(source, expression.Name, expression.FirstNameRange);
			} else {
				le = new QualifiedElementReference(source, expression.Name, expression.FirstNameRange);
			}
			le.IsModified = expression.IsModified;
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		/// <summary>
		/// Built with SourceRange.Empty and the type character. The real name and element ranges
		/// are applied by ConvertLocation afterwards.
		/// </summary>
		static TypedElementReferenceExpression Convert(ITypedElementReferenceExpression expression) {
			if (expression == null) return null;
			char typeCharacter = expression.TypeCharacter;
			string name = expression.Name;
			bool isModified = expression.IsModified;
			TypedElementReferenceExpression le = new TypedElementReferenceExpression(name, typeCharacter, SourceRange.Empty);
			le.IsModified = isModified;
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		/// <summary>
		/// Copies the global flag, which marks an alias qualified from the global namespace,
		/// alongside the name and modified flag.
		/// </summary>
		static QualifiedAliasExpression Convert(IQualifiedAliasExpression expression) {
			if (expression == null) return null;
			QualifiedAliasExpression le = new QualifiedAliasExpression(expression.Name);
			le.IsGlobal = expression.IsGlobal;
			le.IsModified = expression.IsModified;
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		/// <summary>
		/// The created type is cast with "as", so it becomes null if it does not convert to a
		/// TypeReferenceExpression. Arguments that fail to convert are dropped. An object
		/// initializer is attached only when the source has one, and only if it converts to an
		/// ObjectInitializerExpression.
		/// </summary>
		static ObjectCreationExpression Convert(IObjectCreationExpression expression) {
			if (expression == null) return null;
			TypeReferenceExpression obj = ConvertExpression(expression.ObjectType) as TypeReferenceExpression;
			ObjectCreationExpression le = new ObjectCreationExpression(obj);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ExpressionCollection arguments = ConvertExpressions(expression.Arguments);
			le.AddArguments(arguments);
			if (expression.ObjectInitializer != null) {
				le.ObjectInitializer = ConvertExpression(expression.ObjectInitializer) as ObjectInitializerExpression;
			}
			return le;
		}
		/// <summary>
		/// The indexed source is converted first, then the index arguments.
		/// </summary>
		static IndexerExpression Convert(IIndexerExpression expression) {
			if (expression == null) return null;
			Expression source = null;
			IWithSource sourceExp = expression;
			if (sourceExp != null)
				source = ConvertExpression(sourceExp.Source);
			IndexerExpression le = new IndexerExpression(source);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ExpressionCollection arguments = ConvertExpressions(expression.Arguments);
			le.AddArguments(arguments);
			return le;
		}
		static MethodReferenceExpression Convert(IMethodReferenceExpression expression) {
			if (expression == null) return null;
			Expression source = null;
			IWithSource sourceExp = expression;
			if (sourceExp != null)
				source = ConvertExpression(sourceExp.Source);
			MethodReferenceExpression le = new MethodReferenceExpression(source, expression.Name);
			ConvertNameQualifier(le, expression);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertTypeArguments(le, expression.TypeArguments);
			return le;
		}
		static GetXmlNamespaceOperator Convert(IGetXmlNamespaceOperator expression) {
			if (expression == null) return null;
			GetXmlNamespaceOperator le = new GetXmlNamespaceOperator();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertArguments(expression, le);
			return le;
		}
		/// <summary>
		/// The aggregate subclass is built only from a source that converted to a
		/// MethodCallExpression. Any other source reaches its constructor as null. Arguments are
		/// added last through ConvertArguments.
		/// </summary>
		static MethodCallExpression Convert(IMethodCallExpression expression) {
			if (expression == null) return null;
			Expression source = ConvertSource(expression);
			MethodCallExpression le = null;
			if (expression.ElementType == LanguageElementType.AggregateMethodCallExpression) {
				le = new AggregateMethodCallExpression(source as MethodCallExpression);
			} else {
				le = new MethodCallExpression(source);
			}
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertArguments(expression, le);
			return le;
		}
		static ShortInitializeExpression Convert(IShortInitializeExpression expression) {
			if (expression == null) return null;
			ShortInitializeExpression le = new ShortInitializeExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertArguments(expression, le);
			return le;
		}
		/// <summary>
		/// Unlike the other converters, returns null when the inner expression does not convert, so
		/// the whole delete expression disappears from the result.
		/// </summary>
		static DeleteExpression Convert(IDeleteExpression expression) {
			if (expression == null) return null;
			Expression exp = ConvertExpression(expression.Expression);
			if (exp == null) return null;
			DeleteExpression le = new DeleteExpression(exp);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		static ComplexExpression Convert(IComplexExpression expression) {
			if (expression == null) return null;
			ComplexExpression le = new ComplexExpression();
			ExpressionCollection expressions = ConvertExpressions(expression.Expressions);
			le.AddExpressions(expressions);
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			return le;
		}
		/// <summary>
		/// The XML content is converted from the element's CodeChildren and added as child nodes.
		/// </summary>
		static XmlExpression Convert(IXmlExpression expression) {
			if (expression == null) return null;
			XmlExpression le = new XmlExpression();
			ConvertLocation(le, expression);
			ConvertFakeFlag(le, expression);
			ConvertElementNodes(le, expression);
			return le;
		}
		/// <summary>
		/// Handles only the member kinds listed. Type kinds and everything else return null here,
		/// because ConvertType and the statement converters cover them.
		/// </summary>
		static LanguageElement ConvertMember(IElement element) {
			if (element == null) return null;
			switch (element.ElementType) {
				case LanguageElementType.Method:
					return BuildMethod(element as IMethodElement);
				case LanguageElementType.Property:
					return BuildProperty(element as IPropertyElement);
				case LanguageElementType.Event:
					return BuildEvent(element as IEventElement);
				case LanguageElementType.Local:
				case LanguageElementType.LocalConst:
				case LanguageElementType.Variable:
					return ConvertVariable(element as IElement);
				case LanguageElementType.EnumElement:
					return BuildEnumElement(element as IEnumElement);
			}
			return null;
		}
		/// <summary>
		/// Requires an IFieldElement and returns null otherwise. LocalConst is checked before
		/// IsConst, so a local constant becomes an InitializedVariable that keeps its initializer,
		/// while any other constant field becomes a Const. Every remaining field becomes a plain
		/// Variable.
		/// </summary>
		static LanguageElement ConvertVariable(IElement element) {
			if (element == null) return null;
			IFieldElement field = element as IFieldElement;
			if (field != null) {
				if (element.ElementType == LanguageElementType.LocalConst)
					return BuildInitializedVariable(field);
				if (field.IsConst)
					return BuildConst(field);
				return BuildVariable(field);
			}
			return null;
		}
		/// <summary>
		/// Walks Children, not CodeChildren, and keeps only IMemberElement entries that
		/// ConvertMember accepts. ConvertMember has no case for classes, structs, interfaces,
		/// enumerations or modules, so nested types are not added here.
		/// </summary>
		static LanguageElementCollection BuildMembers(IElement element) {
			IElementCollection children = element.Children;
			int count = children.Count;
			LanguageElementCollection members = new LanguageElementCollection();
			for (int i = 0; i < count; i++) {
				IElement member = children[i];
				if (member == null) continue;
				if (!(member is IMemberElement)) continue;
				LanguageElement newMember = ConvertMember(member);
				if (newMember != null)
					members.Add(newMember);
			}
			return members;
		}
		/// <summary>
		/// The member's body is converted from its CodeChildren by BuildChildren and attached as
		/// regular child nodes.
		/// </summary>
		static void ConvertMemberChildren(LanguageElement node, IMemberElement member) {
			LanguageElementCollection children = BuildChildren(member);
			node.AddNodes(children);
		}
		/// <summary>
		/// Every method is constructed with the type text "void" and MethodType Void. The kind is
		/// then chosen in priority order: constructor, destructor, then Function when a return type
		/// exists. Example: a non-constructor with return type int becomes Function. The return
		/// type node, access, parameters, attributes and body are attached in that order.
		/// </summary>
		static LanguageElement BuildMethod(IMethodElement element) {
			if (element == null) return null;
			string converType = "void";
			Method method = new Method(converType, element.Name);
			method.MethodType = MethodTypeEnum.Void;
			if (element.IsConstructor) {
				method.MethodType = MethodTypeEnum.Constructor;
			} else if (element.IsDestructor) {
				method.MethodType = MethodTypeEnum.Destructor;
			} else if (element.Type != null) {
				method.MethodType = MethodTypeEnum.Function;
			}
			SetTypeReference(method, element.Type);
			SetAccessModifiers(method, element);
			SetParameters(method, GetParameters(element.Parameters));
			SetAttributes(method, GetAttributes(element.Attributes));
			ConvertMemberChildren(method, element);
			return method;
		}
		/// <summary>
		/// The getter and setter become Get and Set child nodes carrying only their own access
		/// modifiers; accessor bodies are not converted here. Parameters are built only when
		/// present and go through ExcludeValueParameter before being set.
		/// </summary>
		static LanguageElement BuildProperty(IPropertyElement element) {
			if (element == null) return null;
			string convertType = "void";
			Property property = new Property(convertType, element.Name);
			SetTypeReference(property, element.Type);
			SetAccessModifiers(property, element);
			if (element.GetMethod != null) {
				Get getter = new Get();
				SetAccessModifiers(getter, element.GetMethod);
				property.AddNode(getter);
			}
			if (element.SetMethod != null) {
				Set setter = new Set();
				SetAccessModifiers(setter, element.SetMethod);
				property.AddNode(setter);
			}
			if (element.Parameters != null) {
				LanguageElementCollection parameters = BuildParameters(element.Parameters);
				SetParameters(property, ExcludeValueParameter(parameters));
			}
			return property;
		}
		static LanguageElement BuildEvent(IEventElement element) {
			if (element == null) return null;
			Event leEvent = new Event(element.Name);
			SetTypeReference(leEvent, element.Type);
			SetAccessModifiers(leEvent, element);
			return leEvent;
		}
		/// <summary>
		/// Keeps only the name, type and access. No initializer expression is converted for a const
		/// field.
		/// </summary>
		static LanguageElement BuildConst(IFieldElement element) {
			if (element == null) return null;
			Const leConst = new Const(element.Name);
			SetTypeReference(leConst, element.Type);
			SetAccessModifiers(leConst, element);
			return leConst;
		}
		/// <summary>
		/// Built with empty type text and the name. The initializer, when it converts, is stored
		/// both as Expression and as a detail node.
		/// </summary>
		static LanguageElement BuildInitializedVariable(IFieldElement element) {
			if (element == null) return null;
			InitializedVariable variable = new InitializedVariable(string.Empty, element.Name);
			SetTypeReference(variable, element.Type);
			SetAccessModifiers(variable, element);
			Expression initExp = ConvertExpression(element.Expression);
			if (initExp != null) {
				variable.Expression = initExp;
				variable.AddDetailNode(initExp);
			}
			return variable;
		}
		static LanguageElement BuildVariable(IFieldElement element) {
			if (element == null) return null;
			Variable variable = new Variable(element.Name);
			SetTypeReference(variable, element.Type);
			SetAccessModifiers(variable, element);
			return variable;
		}
		static LanguageElement BuildEnumElement(IEnumElement element) {
			if (element == null) return null;
			EnumElement enumElement = new EnumElement(element.Name);
			SetAccessModifiers(enumElement, element);
			return enumElement;
		}
		/// <summary>
		/// Wraps each attribute in its own AttributeSection holding exactly that one attribute. The
		/// qualifier goes through ConvertElement and is kept only if it is an Expression. The
		/// arguments come from ConvertExpressions and can be null.
		/// </summary>
		static AttributeSection BuildAttribute(IAttributeElement element) {
			if (element == null) return null;
			Attribute attribute = new Attribute();
			attribute.Name = element.Name;
			attribute.Qualifier = ConvertElement(element.Qualifier) as Expression;
			attribute.Arguments = ConvertExpressions(element.Arguments);
			return new AttributeSection() {
				AttributeCollection = { attribute }
			};
		}
		/// <summary>
		/// Built with type text "void", then the real type, direction and optional flag are
		/// applied. Visibility is always set to Public.
		/// </summary>
		static Param BuildParameter(IParameterElement element) {
			if (element == null) return null;
			string convertType = "void";
			Param param = new Param(convertType, element.Name);
			SetTypeReference(param, element.Type);
			param.Direction = element.Direction;
			param.IsOptional = element.IsOptional;
			param.SetVisibility(MemberVisibility.Public);
			return param;
		}
		/// <summary>
		/// Returns null for a null input, unlike GetParameters, and skips null results from
		/// BuildParameter.
		/// </summary>
		static LanguageElementCollection BuildParameters(IParameterElementCollection parameters) {
			if (parameters == null) return null;
			LanguageElementCollection leParameters = new LanguageElementCollection();
			int count = parameters.Count;
			for (int i = 0; i < count; i++) {
				Param param = BuildParameter(parameters[i]);
				if (param == null) continue;
				leParameters.Add(param);
			}
			return leParameters;
		}
		/// <summary>
		/// Tests interfaces in a fixed order, and the first match wins. IQueryIdent is tested
		/// before IVariableDeclarationStatement, IElseIfStatement before IIfStatement, and
		/// ICaseClauseStatement before ICaseStatement. An element implementing several of these
		/// therefore takes the earlier conversion. It returns null when none match.
		/// </summary>
		static LanguageElement ConvertStatement(IElement element) {
			if ((element as IQueryIdent) != null) {
				return ConvertToStatement(element as IQueryIdent);
			} else if (element is IVariableDeclarationStatement) {
				return ConvertToStatement(element as IVariableDeclarationStatement);
			} else if (element is IArrayNameModifier) {
				return ConvertToStatement(element as IArrayNameModifier);
			} else if (element is IMethodCallStatement) {
				return ConvertToStatement(element as IMethodCallStatement);
			} else if (element is IAddHandlerStatement) {
				return ConvertToStatement(element as IAddHandlerStatement);
			} else if (element is IRemoveHandlerStatement) {
				return ConvertToStatement(element as IRemoveHandlerStatement);
			} else if (element is IUsingStatement) {
				return ConvertToStatement(element as IUsingStatement);
			} else if (element is IFixedStatement) {
				return ConvertToStatement(element as IFixedStatement);
			} else if (element is IWithStatement) {
				return ConvertToStatement(element as IWithStatement);
			} else if (element is ILockStatement) {
				return ConvertToStatement(element as ILockStatement);
			} else if (element is IContinueStatement) {
				return ConvertToStatement(element as IContinueStatement);
			} else if (element is IBreakStatement) {
				return ConvertToStatement(element as IBreakStatement);
			} else if (element is IForEachStatement) {
				return ConvertToStatement(element as IForEachStatement);
			} else if (element is IForStatement) {
				return ConvertToStatement(element as IForStatement);
			} else if (element is IDoStatement) {  
				return ConvertToStatement(element as IDoStatement);
			} else if (element is IWhileStatement) {
				return ConvertToStatement(element as IWhileStatement);
			} else if (element is ITryStatement) {
				return ConvertToStatement(element as ITryStatement);
			} else if (element is ICatchStatement) {
				return ConvertToStatement(element as ICatchStatement);
			} else if (element is IFinallyStatement) {
				return ConvertToStatement(element as IFinallyStatement);
			} else if (element is ICaseClauseStatement) {
				return ConvertToStatement(element as ICaseClauseStatement);
			} else if (element is ICaseStatement) {
				return ConvertToStatement(element as ICaseStatement);
			} else if (element is ICaseClausesList) {
				return ConvertToStatement(element as ICaseClausesList);
			} else if (element is ISwitchStatement) {
				return ConvertToStatement(element as ISwitchStatement);
			} else if (element is IElseIfStatement) {
				return ConvertToStatement(element as IElseIfStatement);
			} else if (element is IIfStatement) {
				return ConvertToStatement(element as IIfStatement);
			} else if (element is IElseStatement) {
				return ConvertToStatement(element as IElseStatement);
			} else if (element is IReturnStatement) {
				return ConvertToStatement(element as IReturnStatement);
			} else if (element is IYieldReturnStatement) {
				return ConvertToStatement(element as IYieldReturnStatement);
			} else if (element is IYieldBreakStatement) {
				return ConvertToStatement(element as IYieldBreakStatement);
			} else if (element is IThrowStatement) {
				return ConvertToStatement(element as IThrowStatement);
			} else if (element is IAssignmentStatement) {
				return ConvertToStatement(element as IAssignmentStatement);
			} else if (element is IUncheckedStatement) {
				return ConvertToStatement(element as IUncheckedStatement);
			} else if (element is ICheckedStatement) {
				return ConvertToStatement(element as ICheckedStatement);
			}
			return null;
		}
		/// <summary>
		/// Uses the element's FirstNameRange as the name range.
		/// </summary>
		public static void ConvertLocation(LanguageElement languageElement, IElement liteElement) {
			if (languageElement == null || liteElement == null) return;
			ConvertLocation(languageElement, liteElement, liteElement.FirstNameRange);
		}
		/// <summary>
		/// Sets the name range, then the node range from FirstRange, falling back to the name range
		/// when FirstRange is empty. Example: an element with an empty FirstRange whose name spans
		/// the word Foo gets that same span as both range and name range.
		/// </summary>
		public static void ConvertLocation(LanguageElement languageElement, IElement liteElement, SourceRange nameRange) {
			if (languageElement == null || liteElement == null) return;
			languageElement.NameRange = nameRange;
			TextRange en = liteElement.FirstRange;
			if(en.IsEmpty) en = nameRange;
			languageElement.SetRange(en);
		}
		/// <summary>
		/// Marks the new node as fake exactly when the source element is a fake node.
		/// </summary>
		static void ConvertFakeFlag(LanguageElement languageElement, IElement liteElement) {
			if (languageElement == null || liteElement == null) return;
			languageElement.SetFakeFlag(liteElement.IsFakeNode);
		}
		/// <summary>
		/// Variable-declaration overload. Unlike the reference overload, it converts any non-null
		/// qualifier without comparing it to a source expression.
		/// </summary>
		static void ConvertNameQualifier(AccessSpecifiedElement element, IVariableDeclarationStatement variable) {
			if (element == null || variable == null) return;
			if (variable.NameQualifier == null)
				return;
			Expression convertedExpression = ConvertExpression(variable.NameQualifier);
			element.NameQualifier = convertedExpression;
		}
		/// <summary>
		/// The statement is cast to IHasArrayNameModifier with "as" and read at once, so it must
		/// implement that interface. Modifiers that are not an IElementCollection give an empty
		/// list. Only converted entries that are ArrayNameModifier are attached.
		/// </summary>
		static void ConvertModifiers(BaseVariable variable, IVariableDeclarationStatement liteStatement) {
			LanguageElementCollection modifiers = ConvertElementList((liteStatement as IHasArrayNameModifier).Modifiers as IElementCollection);
			if (modifiers == null || modifiers.Count <= 0) return;
			foreach (LanguageElement modifier in modifiers) {
				ArrayNameModifier le = modifier as ArrayNameModifier;
				if(le != null)
					variable.AddArrayNameModifier(le);
			}
		}
		/// <summary>
		/// Copies the implicit and returned-value flags, then attaches the array-name modifiers.
		/// </summary>
		static void ConvertLocalDeclarationFlags(BaseVariable variable, IVariableDeclarationStatement liteStatement) {
			variable.IsImplicit = liteStatement.IsImplicit;
			variable.IsReturnedValue = liteStatement.IsReturnedValue;
			ConvertModifiers(variable, liteStatement);
		}
		/// <summary>
		/// Chooses the node class. An IImplicitVariable becomes ImplicitVariable and its type text
		/// is not used. A const declaration becomes Const even when the initializer is null. Any
		/// other declaration becomes InitializedVariable when it has an initializer and Variable
		/// when it has none. Example: int x = 5 gives InitializedVariable("int", "x", 5).
		/// </summary>
		static Variable GetNewVariable(IVariableDeclarationStatement liteVariable, Expression initializerExpression, string typeReferenceName, string variableName) {
			if (!(liteVariable is IImplicitVariable)) {
				if (!liteVariable.IsConst) {
					if (initializerExpression == null)
						return new Variable(typeReferenceName, variableName);
					else
						return new InitializedVariable(typeReferenceName, variableName, initializerExpression);
				} else {
					return new Const(typeReferenceName, variableName, initializerExpression);
				}
			} else {
				return new ImplicitVariable(variableName, initializerExpression);
			}
		}
		/// <summary>
		/// Links consecutive Variable entries in both directions. Entries that are not a Variable
		/// are passed over without breaking the chain, so A, X, B links A with B. With fewer than
		/// two entries nothing changes.
		/// </summary>
		static void SetPreviousNextVariables(LanguageElementCollection initializers) {
			if (initializers.Count > 1) {
				Variable prevVariable = null;
				foreach (LanguageElement initializer in initializers) {
					Variable variable = initializer as Variable;
					if (variable != null) {
						if (prevVariable != null) {
							variable.SetPreviousVariable(prevVariable);
							prevVariable.SetNextVariable(variable);
						}
						prevVariable = variable;
					}
				}
			}
		}
		/// <summary>
		/// Block children that are expressions are wrapped with Statement.FromExpression, so the
		/// block holds statement nodes. Every other child goes through ConvertElement. Children
		/// that convert to null are not added.
		/// </summary>
		static void AddElementNodes(LanguageElement languageElement, System.Collections.Generic.IEnumerable<IElement> elements) {
			if (languageElement == null || elements == null) return;
			foreach (IElement element in elements) {
				IExpression expression = element as IExpression;
				LanguageElement languageElement1 = null;
				if (expression != null) {
					Expression leExp = ConvertExpression(expression);
					Statement leStatement = Statement.FromExpression(leExp);
					languageElement1 = leStatement;
				} else languageElement1 = ConvertElement(element);
				if (languageElement1 != null)
					languageElement.AddNode(languageElement1);
			}
		}
		/// <summary>
		/// Tries For, then Do, then While, and uses the first kind that GetParent returns a parent
		/// for. If none is found, the kind stays None.
		/// </summary>
		static DevExpress.SolriNex.StructuralParser.VB.ContinueKind GetContinueKind(IContinueStatement liteContinueStatement) {
			DevExpress.SolriNex.StructuralParser.VB.ContinueKind kind = DevExpress.SolriNex.StructuralParser.VB.ContinueKind.None;
			IElement liteParent = liteContinueStatement.GetParent(LanguageElementType.For);
			if (liteParent != null) {
				kind = DevExpress.SolriNex.StructuralParser.VB.ContinueKind.For;
			} else {
				liteParent = liteContinueStatement.GetParent(LanguageElementType.Do);
				if (liteParent != null) {
					kind = DevExpress.SolriNex.StructuralParser.VB.ContinueKind.Do;
				} else {
					liteParent = liteContinueStatement.GetParent(LanguageElementType.While);
					if (liteParent != null) {
						kind = DevExpress.SolriNex.StructuralParser.VB.ContinueKind.While;
					}
				}
			}
			return kind;
		}
		/// <summary>
		/// The optional type is hard-cast, so a type that converts to another node type throws
		/// InvalidCastException. The qualifier text is the type's name, or empty when there is no
		/// type. The identifier then receives the same qualifier and local-declaration flag
		/// handling as a variable declaration.
		/// </summary>
		static QueryIdent ConvertToStatement(IQueryIdent liteIdent) {
			if (liteIdent == null) return null;
			TypeReferenceExpression typeReference = null;
			if (liteIdent.Type != null) {
				typeReference = (TypeReferenceExpression)ConvertElement(liteIdent.Type);
			}
			Expression initializerExpression = null;
			if (liteIdent.Expression != null) {
				initializerExpression = ConvertExpression(liteIdent.Expression);
			}
			string qualifier = typeReference != null ? typeReference.Name : string.Empty;
			string name = liteIdent.Name;
			QueryIdent le = new QueryIdent(qualifier, name, initializerExpression);
			ConvertLocation(le, liteIdent);
			ConvertFakeFlag(le, liteIdent);
			ConvertNameQualifier(le, liteIdent);
			ConvertLocalDeclarationFlags(le, liteIdent);
			return le;
		}
		/// <summary>
		/// The declared type is converted and hard-cast, and its Name is read at once, so the
		/// declaration must have a type that converts to a TypeReferenceExpression. GetNewVariable
		/// picks the node class. SetTypeReference then rebuilds the type node from the converted
		/// one before the flags are copied.
		/// </summary>
		static Variable ConvertToStatement(IVariableDeclarationStatement liteVariable) {
			if (liteVariable == null) return null;
			TypeReferenceExpression typeRef = (TypeReferenceExpression)ConvertExpression(liteVariable.Type);
			Expression exp = ConvertExpression(liteVariable.Expression);
			Variable le = GetNewVariable(liteVariable, exp, typeRef.Name, liteVariable.Name);
			SetTypeReference(le, typeRef);
			le.IsTypeDef = liteVariable.IsTypeDef;
			le.IsObjectCreationInit = liteVariable.IsObjectCreationInit;
			ConvertLocation(le, liteVariable);
			ConvertFakeFlag(le, liteVariable);
			ConvertNameQualifier(le, liteVariable);
			ConvertLocalDeclarationFlags(le, liteVariable);
			return le;
		}
		/// <summary>
		/// The source is converted first. Arguments that convert are added one by one in order, and
		/// a null argument collection adds none.
		/// </summary>
		static MethodCall ConvertToStatement(IMethodCallStatement liteMethodCallStatement) {
			if (liteMethodCallStatement == null) return null;
			Expression exp = ConvertExpression(liteMethodCallStatement.Source);
			MethodCall le = new MethodCall(exp);
			ConvertLocation(le, liteMethodCallStatement);
			ConvertFakeFlag(le, liteMethodCallStatement);
			ExpressionCollection arguments = ConvertExpressions(liteMethodCallStatement.Arguments);
			if (arguments != null) {
				for (int i = 0; i < arguments.Count; i++)
					le.AddArgument(arguments[i]);
			}
			return le;
		}
		/// <summary>
		/// Keeps the event expression and the handler address expression as two separate operands.
		/// </summary>
		static AddHandler ConvertToStatement(IAddHandlerStatement liteAddHandler) {
			if (liteAddHandler == null) return null;
			Expression expression1 = ConvertExpression(liteAddHandler.Expression);
			Expression expression2 = ConvertExpression(liteAddHandler.AddressExpression);
			AddHandler le = new AddHandler(expression1, expression2);
			ConvertLocation(le, liteAddHandler);
			ConvertFakeFlag(le, liteAddHandler);
			return le;
		}
		static RemoveHandler ConvertToStatement(IRemoveHandlerStatement liteRemoveHandler) {
			if (liteRemoveHandler == null) return null;
			Expression expression1 = ConvertExpression(liteRemoveHandler.Expression);
			Expression expression2 = ConvertExpression(liteRemoveHandler.AddressExpression);
			RemoveHandler le = new RemoveHandler(expression1, expression2);
			ConvertLocation(le, liteRemoveHandler);
			ConvertFakeFlag(le, liteRemoveHandler);
			return le;
		}
		/// <summary>
		/// The initializers are converted as a list, attached, and then linked to each other as
		/// previous and next variables. The body comes from GetBlockChildren.
		/// </summary>
		static UsingStatement ConvertToStatement(IUsingStatement liteUsingStatement) {
			if (liteUsingStatement == null) return null;
			UsingStatement le = new UsingStatement();
			LanguageElementCollection initializers = ConvertElementList(liteUsingStatement.Initializers);
			le.AddInitializers(initializers);
			SetPreviousNextVariables(initializers);
			ConvertLocation(le, liteUsingStatement);
			ConvertFakeFlag(le, liteUsingStatement);
			AddElementNodes(le, liteUsingStatement.GetBlockChildren());
			return le;
		}
		static Fixed ConvertToStatement(IFixedStatement liteFixedStatement) {
			if (liteFixedStatement == null) return null;
			LanguageElementCollection initializers = ConvertElementList(liteFixedStatement.Initializers);
			Fixed le = new Fixed(initializers);
			SetPreviousNextVariables(initializers);
			ConvertLocation(le, liteFixedStatement);
			ConvertFakeFlag(le, liteFixedStatement);
			AddElementNodes(le, liteFixedStatement.GetBlockChildren());
			return le;
		}
		static With ConvertToStatement(IWithStatement liteWithStatement) {
			if (liteWithStatement == null) return null;
			Expression expression = ConvertExpression(liteWithStatement.Expression);
			With le = new With();
			le.Expression = expression;
			ConvertLocation(le, liteWithStatement);
			ConvertFakeFlag(le, liteWithStatement);
			AddElementNodes(le, liteWithStatement.GetBlockChildren());
			return le;
		}
		static Lock ConvertToStatement(ILockStatement liteLockStatement) {
			if (liteLockStatement == null) return null;
			Expression expression = ConvertExpression(liteLockStatement.Expression);
			Lock le = new Lock(expression);
			ConvertLocation(le, liteLockStatement);
			ConvertFakeFlag(le, liteLockStatement);
			AddElementNodes(le, liteLockStatement.GetBlockChildren());
			return le;
		}
		/// <summary>
		/// Always builds a VBContinue, whose kind is found from the enclosing loop by
		/// GetContinueKind.
		/// </summary>
		static Continue ConvertToStatement(IContinueStatement liteContinueStatement) {
			if (liteContinueStatement == null) return null;
			DevExpress.SolriNex.StructuralParser.VB.ContinueKind kind = GetContinueKind(liteContinueStatement);
			DevExpress.SolriNex.StructuralParser.VB.VBContinue le = new DevExpress.SolriNex.StructuralParser.VB.VBContinue(kind);
			ConvertLocation(le, liteContinueStatement);
			ConvertFakeFlag(le, liteContinueStatement);
			return le;
		}
		/// <summary>
		/// The rank is the number of size initializers, or 1 when the source has no size
		/// collection. Example: two size expressions give rank 2. An empty but non-null collection
		/// gives rank 0.
		/// </summary>
		static ArrayNameModifier ConvertToStatement(IArrayNameModifier liteArrayNameModifier) {
			if (liteArrayNameModifier == null) return null;
			ExpressionCollection sizeInitializers = ConvertExpressions(liteArrayNameModifier.SizeInitializers);
			int rank = sizeInitializers == null ? 1 : sizeInitializers.Count;
			ExpressionCollection initializers = new ExpressionCollection();
			initializers.AddRange(sizeInitializers);
			ArrayNameModifier le = new ArrayNameModifier(rank, initializers);
			ConvertLocation(le, liteArrayNameModifier);
			ConvertFakeFlag(le, liteArrayNameModifier);
			return le;
		}
		static Break ConvertToStatement(IBreakStatement liteBreakStatement) {
			if (liteBreakStatement == null) return null;
			Break le = new Break();
			ConvertLocation(le, liteBreakStatement);
			ConvertFakeFlag(le, liteBreakStatement);
			return le;
		}
		/// <summary>
		/// The loop variable is hard-cast to BaseVariable, so it must convert to a variable node.
		/// The expression and the next expression are converted separately before the body is
		/// added.
		/// </summary>
		static ForEach ConvertToStatement(IForEachStatement liteForeachStatement) {
			if (liteForeachStatement == null) return null;
			BaseVariable loopVariable = (BaseVariable)ConvertElement(liteForeachStatement.LoopVariable);
			Expression expression1 = ConvertExpression(liteForeachStatement.Expression);
			Expression expression2 = ConvertExpression(liteForeachStatement.NextExpression);
			ForEach le = new ForEach(loopVariable, expression1, expression2);
			ConvertLocation(le, liteForeachStatement);
			ConvertFakeFlag(le, liteForeachStatement);
			AddElementNodes(le, liteForeachStatement.GetBlockChildren());
			return le;
		}
		/// <summary>
		/// A VBFor is built when a ToExpression exists, and a plain For otherwise. The
		/// initializers, condition, to, step, next expressions, incrementors and body are then
		/// filled in, whichever class was chosen.
		/// </summary>
		static For ConvertToStatement(IForStatement liteForStatement) {
			if (liteForStatement == null) return null;
			For le = liteForStatement.ToExpression == null ? new For() : new DevExpress.SolriNex.StructuralParser.VB.VBFor();
			LanguageElementCollection collections = ConvertElementList(liteForStatement.Initializers);
			le.AddInitializers(collections);
			Expression condition = ConvertExpression(liteForStatement.Condition);
			le.Condition = condition;
			Expression toExpression = ConvertExpression(liteForStatement.ToExpression);
			le.ToExpression = toExpression;
			Expression stepExpression = ConvertExpression(liteForStatement.StepExpression);
			le.StepExpression = stepExpression;
			LanguageElementCollection nextVariables = ConvertElementList(liteForStatement.NextExpressions);
			le.AddNextExpressions(nextVariables);
			LanguageElementCollection incrementors = ConvertElementList(liteForStatement.Incrementors);
			le.AddIncrementors(incrementors);
			ConvertLocation(le, liteForStatement);
			ConvertFakeFlag(le, liteForStatement);
			AddElementNodes(le, liteForStatement.GetBlockChildren());
			return le;
		}
		static Do ConvertToStatement(IDoStatement liteDoStatement) {
			if (liteDoStatement == null) return null;
			Expression condition = ConvertExpression(liteDoStatement.Condition);
			Do le = new Do(condition);
			ConvertLocation(le, liteDoStatement);
			ConvertFakeFlag(le, liteDoStatement);
			AddElementNodes(le, liteDoStatement.GetBlockChildren());
			return le;
		}
		static While ConvertToStatement(IWhileStatement liteWhileStatement) {
			if (liteWhileStatement == null) return null;
			Expression condition = ConvertExpression(liteWhileStatement.Condition);
			While le = new While();
			le.Condition = condition;
			ConvertLocation(le, liteWhileStatement);
			ConvertFakeFlag(le, liteWhileStatement);
			AddElementNodes(le, liteWhileStatement.GetBlockChildren());
			return le;
		}
		static Try ConvertToStatement(ITryStatement liteTryStatement) {
			if (liteTryStatement == null) return null;
			Try le = new Try();
			ConvertLocation(le, liteTryStatement);
			ConvertFakeFlag(le, liteTryStatement);
			AddElementNodes(le, liteTryStatement.GetBlockChildren());
			return le;
		}
		/// <summary>
		/// The exception variable is passed to the constructor and also added as a detail node. The
		/// filter condition goes through ConvertElement.
		/// </summary>
		static Catch ConvertToStatement(ICatchStatement liteCatchStatement) {
			if (liteCatchStatement == null) return null;
			LanguageElement exceptionVariable = ConvertElement(liteCatchStatement.ExceptionVariable);
			LanguageElement condition = ConvertElement(liteCatchStatement.Condition);
			Catch le = new Catch(exceptionVariable, condition);
			le.AddDetailNode(exceptionVariable);
			ConvertLocation(le, liteCatchStatement);
			ConvertFakeFlag(le, liteCatchStatement);
			AddElementNodes(le, liteCatchStatement.GetBlockChildren());
			return le;
		}
		static Finally ConvertToStatement(IFinallyStatement liteFinallyStatement) {
			if (liteFinallyStatement == null) return null;
			Finally le = new Finally();
			ConvertLocation(le, liteFinallyStatement);
			ConvertFakeFlag(le, liteFinallyStatement);
			AddElementNodes(le, liteFinallyStatement.GetBlockChildren());
			return le;
		}
		static CaseClausesList ConvertToStatement(ICaseClausesList liteCaseClausesList) {
			if (liteCaseClausesList == null) return null;
			LanguageElementCollection clauses = ConvertElementList(liteCaseClausesList.Clauses);
			CaseClausesList le = new CaseClausesList(clauses);
			ConvertLocation(le, liteCaseClausesList);
			ConvertFakeFlag(le, liteCaseClausesList);
			return le;
		}
		static CaseClause ConvertToStatement(ICaseClauseStatement liteCaseClauseStatement) {
			if (liteCaseClauseStatement == null) return null;
			Expression startExpression = ConvertExpression(liteCaseClauseStatement.StartExpression);
			Expression endExpression = ConvertExpression(liteCaseClauseStatement.EndExpression);
			CaseClause le = new CaseClause(startExpression, endExpression);
			ConvertLocation(le, liteCaseClauseStatement);
			ConvertFakeFlag(le, liteCaseClauseStatement);
			return le;
		}
		/// <summary>
		/// The clause list is hard-cast, so the CaseClauses element must convert to CaseClausesList
		/// or be null. IsDefault marks the default case.
		/// </summary>
		static Case ConvertToStatement(ICaseStatement liteCaseStatement) {
			if (liteCaseStatement == null) return null;
			Expression expression = ConvertExpression(liteCaseStatement.Expression);
			CaseClausesList clauses = (CaseClausesList)ConvertElement(liteCaseStatement.CaseClauses);
			Case le = new Case();
			le.Expression = expression;
			le.AddCaseClauses(clauses);
			le.IsDefault = liteCaseStatement.IsDefault;
			ConvertLocation(le, liteCaseStatement);
			ConvertFakeFlag(le, liteCaseStatement);
			AddElementNodes(le, liteCaseStatement.GetBlockChildren());
			return le;
		}
		/// <summary>
		/// The cases come from CaseStatements, not from block children, so the switch node itself
		/// gets no body nodes here.
		/// </summary>
		static Switch ConvertToStatement(ISwitchStatement liteSwitchStatement) {
			if (liteSwitchStatement == null) return null;
			Expression expression = ConvertExpression(liteSwitchStatement.Expression);
			Switch le = new Switch();
			le.Expression = expression;
			LanguageElementCollection cases = ConvertElementList(liteSwitchStatement.CaseStatements);
			le.AddCaseStatements(cases);
			ConvertLocation(le, liteSwitchStatement);
			ConvertFakeFlag(le, liteSwitchStatement);
			return le;
		}
		static ElseIf ConvertToStatement(IElseIfStatement liteElseIfStatement) {
			if (liteElseIfStatement == null) return null;
			Expression expression = ConvertExpression(liteElseIfStatement.Condition);
			ElseIf le = new ElseIf();
			le.Expression = expression;
			ConvertLocation(le, liteElseIfStatement);
			ConvertFakeFlag(le, liteElseIfStatement);
			AddElementNodes(le, liteElseIfStatement.GetBlockChildren());
			return le;
		}
		static DevExpress.SolriNex.StructuralParser.If ConvertToStatement(IIfStatement liteIfStatement) {
			if (liteIfStatement == null) return null;
			Expression expression = ConvertExpression(liteIfStatement.Condition);
			DevExpress.SolriNex.StructuralParser.If le = new DevExpress.SolriNex.StructuralParser.If();
			le.Expression = expression;
			ConvertLocation(le, liteIfStatement);
			ConvertFakeFlag(le, liteIfStatement);
			AddElementNodes(le, liteIfStatement.GetBlockChildren());
			return le;
		}
		static Else ConvertToStatement(IElseStatement liteElseStatement) {
			if (liteElseStatement == null) return null;
			Else le = new Else();
			ConvertLocation(le, liteElseStatement);
			ConvertFakeFlag(le, liteElseStatement);
			AddElementNodes(le, liteElseStatement.GetBlockChildren());
			return le;
		}
		static Return ConvertToStatement(IReturnStatement liteReturnStatement) {
			if (liteReturnStatement == null) return null;
			Expression expression = ConvertExpression(liteReturnStatement.Expression);
			Return le = new Return(expression);
			ConvertLocation(le, liteReturnStatement);
			ConvertFakeFlag(le, liteReturnStatement);
			return le;
		}
		static YieldReturn ConvertToStatement(IYieldReturnStatement liteYieldStatement) {
			if (liteYieldStatement == null) return null;
			Expression expression = ConvertExpression(liteYieldStatement.Expression);
			YieldReturn le = new YieldReturn();
			le.Expression = expression;
			ConvertLocation(le, liteYieldStatement);
			ConvertFakeFlag(le, liteYieldStatement);
			return le;
		}
		static YieldBreak ConvertToStatement(IYieldBreakStatement liteYieldStatement) {
			if (liteYieldStatement == null) return null;
			YieldBreak le = new YieldBreak();
			ConvertLocation(le, liteYieldStatement);
			ConvertFakeFlag(le, liteYieldStatement);
			return le;
		}
		static Throw ConvertToStatement(IThrowStatement liteThrowStatement) {
			if (liteThrowStatement == null) return null;
			Expression expression = ConvertExpression(liteThrowStatement.Expression);
			Throw le = new Throw();
			le.Expression = expression;
			ConvertLocation(le, liteThrowStatement);
			ConvertFakeFlag(le, liteThrowStatement);
			return le;
		}
		static Assignment ConvertToStatement(IAssignmentStatement liteAssignmentStatement) {
			if (liteAssignmentStatement == null) return null;
			Expression leftSide = ConvertExpression(liteAssignmentStatement.LeftSide);
			Expression rightSide = ConvertExpression(liteAssignmentStatement.Expression);
			Assignment le = new Assignment();
			le.SetLeftSide(leftSide);
			le.SetExpression(rightSide);
			le.AssignmentOperator = liteAssignmentStatement.AssignmentOperator;
			ConvertLocation(le, liteAssignmentStatement);
			ConvertFakeFlag(le, liteAssignmentStatement);
			return le;
		}
		/// <summary>
		/// Takes only the first entry of AllChildren and converts that entry's children as the
		/// body. If there are no children, it returns null, and ConvertElement then goes on to try
		/// the remaining converters.
		/// </summary>
		static Checked ConvertToStatement(ICheckedStatement liteCheckedStatement) {
			if (liteCheckedStatement == null) return null;
			Checked le = new Checked();
			ConvertLocation(le, liteCheckedStatement);
			ConvertFakeFlag(le, liteCheckedStatement);
			System.Collections.Generic.List<IElement> children = new System.Collections.Generic.List<IElement>(liteCheckedStatement.AllChildren);
			if (children.Count <= 0) return null;
			AddElementNodes(le, children[0].AllChildren);
			return le;
		}
		static Unchecked ConvertToStatement(IUncheckedStatement liteUncheckedStatement) {
			if (liteUncheckedStatement == null) return null;
			Unchecked le = new Unchecked();
			ConvertLocation(le, liteUncheckedStatement);
			ConvertFakeFlag(le, liteUncheckedStatement);
			// Unlike the checked converter, uses AllChildren of the statement itself as the body.
			AddElementNodes(le, liteUncheckedStatement.AllChildren);
			return le;
		}
		/// <summary>
		/// Dispatches on ElementType to the five type kinds and returns null for anything else.
		/// ConvertElement calls this right after namespaces.
		/// </summary>
		static LanguageElement ConvertType(IElement element) {
			if (element == null) return null;
			switch (element.ElementType) {
				case LanguageElementType.Module:
					return BuildModule(element as IModuleElement);
				case LanguageElementType.Class:
					return BuildClass(element as IClassElement);
				case LanguageElementType.Enumeration:
					return BuildEnumeration(element as IEnumerationElement);
				case LanguageElementType.Interface:
					return BuildInterface(element as IInterfaceElement);
				case LanguageElementType.Struct:
					return BuildStruct(element as IStructElement);
			}
			return null;
		}
		static void ConvertTypeElements(TypeDeclaration typeDecl, ITypeElement element) {
			ConvertTypeElements(typeDecl, element, true);
		}
		/// <summary>
		/// Applies base types when requested, then access modifiers, location and members, in that
		/// order. Type declarations do not get the fake flag.
		/// </summary>
		static void ConvertTypeElements(TypeDeclaration typeDecl, ITypeElement element, bool setBaseTypes) {
			if (setBaseTypes)
				SetBaseTypes(typeDecl, element);
			SetAccessModifiers(typeDecl, element);
			ConvertLocation(typeDecl, element);
			ConvertTypeMembers(typeDecl, element);
		}
		/// <summary>
		/// Members come from BuildMembers. Only member kinds are added, so nested types are not
		/// attached.
		/// </summary>
		static void ConvertTypeMembers(TypeDeclaration typeDeclaration, ITypeElement typeElement) {
			LanguageElementCollection members = BuildMembers(typeElement);
			if (typeDeclaration != null && members != null)
				typeDeclaration.AddNodes(members);
		}
		static LanguageElement BuildClass(IClassElement element) {
			if (element == null) return null;
			Class leClass = new Class(element.Name);
			ConvertTypeElements(leClass, element);
			return leClass;
		}
		/// <summary>
		/// Passes false, so base types are not applied to modules. Access, location and members are
		/// handled as for other types.
		/// </summary>
		static LanguageElement BuildModule(IModuleElement element) {
			if (element == null) return null;
			Module leModule = new Module(element.Name);
			ConvertTypeElements(leModule, element, false);
			return leModule;
		}
		static LanguageElement BuildInterface(IInterfaceElement element) {
			if (element == null) return null;
			Interface leInterface = new Interface(element.Name);
			ConvertTypeElements(leInterface, element);
			return leInterface;
		}
		static LanguageElement BuildEnumeration(IEnumerationElement element) {
			if (element == null) return null;
			Enumeration enumeration = new Enumeration(element.Name);
			ConvertTypeElements(enumeration, element);
			return enumeration;
		}
		static LanguageElement BuildStruct(IStructElement element) {
			if (element == null) return null;
			Struct leStruct = new Struct(element.Name);
			ConvertTypeElements(leStruct, element);
			return leStruct;
		}
	}
}
