using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Diagnostics;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
namespace DevExpress.SolriNex.StructuralParser
{
	/// <summary>
	/// Exposes methods designed to resolve expressions to their respective element declarations.
	/// </summary>
	public partial class SourceTreeResolver : ISourceTreeResolver
	{
		/// <summary>
		/// Allows searching for declarations of given types starting at a certain characterwise positioned element.
		/// Note that additional test is performed to ensure that the element is not a typeless declarion.
		/// </summary>
		/// <param name="start">Declares where the search starts.</param>
		/// <param name="typeName">The name of the type being searched for (this your be a simple name, qualified name, or a full name.</param>
		/// <param name="breakOnFirstFound">Tells whether or not the method should return after the first searched type is resolved.</param>
		/// <returns></returns>
		public IElementCollection ResolveTypes(IElement start, string typeName, bool breakOnFirstFound)
		{
			// An empty collection, never null, is returned on null start or empty name.
			IElementCollection coll = new IElementCollection();
			if(start == null || String.IsNullOrEmpty(typeName))
				return coll;
			bool languageIsCaseSensitive = IsLanguageCaseSensitive(start);
			// A type declaration whose own name equals the requested name yields an empty result,
			// so a type never resolves to itself from inside its own declaration header.
			if(LiteModelUtils.IsTypeDeclaration(start) && (LiteModelUtils.NamesMatch(LiteModelUtils.GetSignaturePart(start), typeName, languageIsCaseSensitive)))
				return coll;
			IProjectElement proj = GetProject(start);
			IElement generic = null;
			string languageID = LanguageService.GetLanguageID(start);
			// The language-specific short name is turned into a full name first, so primitive
			// keywords and qualified names take the same path below.
			string fullName = LanguageService.GetFullTypeName(typeName, languageID);
			if (proj != null)
			{
				// Primitive types go through the core-type lookup rather than the alias and
				// namespace search; their result is added at the end, after any search results.
				if (PrimitiveTypeUtils.IsPrimitiveType(fullName))
					generic = ResolveCoreType(start, fullName);
				else
				{
					IElementCollection retType = FindAliasesOrTypesOrNamespaces(start, fullName, breakOnFirstFound);
					if(retType != null)
						coll.AddRange(retType);
				}
			}
			// NOTE: the assembly hasn't been resolved, so we do not know whether
			// the fullName exists in the referenced assembly or not. It's the best thing to do.
			else
			{
				// Without a project the search still runs, since whether the name exists in a
				// referenced assembly cannot be known here.
				IElementCollection retType = FindAliasesOrTypesOrNamespaces(start, fullName, breakOnFirstFound);
				if(retType != null)
					coll.AddRange(retType);
			}
			if (generic != null)
				coll.Add(generic);
			return coll;
		}
		/// <summary>
		/// Resolves list of the given type's bases types
		/// If at least one base type unresolved - GenericType will be assigned
		/// to BaseType property of MemberClass 
		/// </summary>
		/// <param name="element">Class which bases are about to be resolved.</param>
		/// <param name="simpleNames">List of base simple names (without namespace information)</param>
		/// <returns>Default element</returns>
		public ArrayList ResolveBaseTypesList(IElement element, StringCollection simpleNames)
		{
			ArrayList retValue = new ArrayList();
			// Null or empty input gives an empty list, never null.
			if(element == null || simpleNames == null || simpleNames.Count == 0)
				return retValue;
			for (int i = 0; i < simpleNames.Count; i++)
			{
				string baseilClass = simpleNames[i];
				// Empty names and base names that do not resolve to a type element are skipped, so
				// the result can be shorter than the input and indexes do not line up with it.
				if(baseilClass == null || baseilClass.Length == 0)
					continue;
				ITypeElement item = ResolveType(element, baseilClass) as ITypeElement;
				if (item == null)
				{
					continue;
				}
				retValue.Add(item);
			}
			return retValue;
		}


		/// <summary>
		/// Resolves list of the given type's bases types
		/// If at least one base type unresolved - GenericType will be assigned
		/// to BaseType property of MemberClass 
		/// </summary>
		/// <param name="element">Class which bases are about to be resolved.</param>
		/// <param name="bases">List of the element's bases (type reference expressions)</param>
		/// <returns>Default element</returns>
		public ArrayList ResolveBaseTypesList(IElement element, ITypeReferenceExpression[] bases)
		{
			ArrayList retValue = new ArrayList();
			// Null references and unresolved bases are dropped silently, so callers cannot tell
			// from the count which base failed.
			if(element == null || bases == null || bases.Length == 0)
				return retValue;
			int len = bases.Length;
			for(int i = 0; i < len; i++)
			{
				ITypeReferenceExpression reference = bases[i];
				if(reference == null)
					continue;
				IElement type = ResolveExpression(reference);
				if(type == null)
					continue;
				retValue.Add(type);
			}
			return retValue;
		}
		public ArrayList ResolveBaseTypesList(IElement element, ITypeReferenceExpressionCollection bases)
		{
			if(bases == null)
				return new ArrayList();
			// Copies into an array so the collection overload shares the array overload's
			// filtering; a null collection yields an empty list.
			ITypeReferenceExpression[] references = new ITypeReferenceExpression[bases.Count];
			for(int i = 0; i < bases.Count; i++)
				references[i] = bases[i];
			return ResolveBaseTypesList(element, references);
		}
		private IElement TryResolveMethodGroupType(IExpression expression)
		{
			if(expression == null)
				return null;
			// A delegate type is looked up only when the expression resolves as a method group;
			// otherwise null lets the caller fall back to ordinary resolution.
			IElement resolvedExpression = ResolveMethodGroup(expression);
			if (resolvedExpression == null)
				return null;
			return MemberWithParametersSearcher.FindDelegateInContext(this, expression);
		}
		/// <summary>
		/// Platform-independent resolve expression method.
		/// Resolves member that your type reference points to.
		/// </summary>
		/// <param name="expression">element reference expression.</param>
		/// <returns>Resolved type</returns>
		public IElement Resolve(IElementReferenceExpression expression)
		{
			return Resolve(expression, true);
		}

		public IElement Resolve(IElementReferenceExpression expression, bool resolveMethodGroup)
		{
			if (expression == null)
				return null;
			if (resolveMethodGroup)
			{
				// Method-group resolution comes first, so an expression naming a method group
				// resolves to a delegate type rather than to the method's return type.
				IElement newMethodGroup = TryResolveMethodGroupType(expression);
				if (newMethodGroup != null)
					return newMethodGroup;
			}
			IElement ownerTypeReference;
			IElementCollection elements = FindDeclarationForQualifiedExpression(expression, null, out ownerTypeReference, resolveMethodGroup);
			// NOTE: At the parse time we can't know whether a method resides with a module or a class.
			// For this reason we find all visible methods. But we can't be sure whether this expression,
			// represents a normal reference, or a method call, or a method group.
			// This is just a single place where we handle such scenarios.
			if ((elements == null || elements.Count == 0))
			{
				// Extension methods are tried only when a qualifying owner type was found, and
				// only if method groups are allowed or the language permits calls without
				// parentheses.
				if((ownerTypeReference != null)
					&& (resolveMethodGroup || ParserServices.SupportsParenslessCalls(expression)))
					elements = FindExtensionMethodDeclarations(expression, null, true, resolveMethodGroup);
			}
			if ((elements == null || elements.Count == 0))
			{
				// With no declaration found, an arglist expression is given one last chance before
				// returning null.
				if(SourceModelUtils.IsArglistExpression(expression))
					return ResolveArglistExpression(expression);
				return null;
			}
			// Only the first declaration is used when several match; overload choice is not made
			// here.
			IElement element = elements[0];
			return ResolveElementType(element);
		}
		/// <summary>
		/// Resolves element variable type by the first declaration (which is in possibly different namespaces).
		/// </summary>
		/// <param name="start">Element reference.</param>
		/// <param name="fullName">FullName of the searched type.</param>
		/// <returns>ArrayList of resolved elements</returns>
		public ArrayList Resolve(IElement start, string fullName)
		{
			return Resolve(start, fullName, false);
		}
		/// <summary>
		/// Resolves element variable type by the first declaration (which is in possibly different namespaces).
		/// </summary>
		/// <param name="start">Element reference.</param>
		/// <param name="fullName">FullName of the searched type.</param>
		/// <param name="isNamespace">Searching namespace or member.</param>
		/// <returns>ArrayList of resolved elements</returns>
		public ArrayList Resolve(IElement start, string fullName, bool isNamespace)
		{
			// Null or empty names return null, unlike the empty lists returned by the base-list
			// methods.
			if(fullName == null || fullName == String.Empty)
				return null;
			fullName = SourceModelUtils.ReplaceAccessOperators(fullName);
			IElementCollection coll = new IElementCollection();
			// Each dotted part is looked up inside the results of the previous part; for "A.B.C"
			// the first part searches from start, then B inside A's matches, then C inside B's.
			string[] parts = fullName.Split('.');
			string currName = string.Empty;
			for(int i = 0; i < parts.Length; i++)
			{
				currName = parts[i];
				if(i == 0)
					coll = FindDeclarations(start, start as IExpression, null, currName, isNamespace);
				else
					coll = FindDeclarationsInContext(coll, start as IExpression, null, currName);
			}
			ArrayList retValue = null;
			if(coll != null)
				retValue = new ArrayList(coll);
			// The part-by-part walk fails for names it cannot reach by scope, so the whole full
			// name is tried as a last step.
			if(retValue == null || retValue.Count == 0)
				retValue = ResolveUsingFullName(start, fullName);
			return retValue;
		}
		/// <summary>
		/// Finds implementation of a given method prototype.
		/// </summary>
		/// <param name="prototype">Prototype Object of type IMethodPrototypeElement.</param>
		/// <returns>Realization Object of type IMethodElement</returns>
		public IMethodElement FindRealization(IMethodPrototypeElement prototype)
		{
			// Always returns null whatever the prototype.
			if(prototype == null)
				return null;
			return null;
		}

		/// <summary>
		/// Resolve attribute is intended to find attribute declaration either
		/// with or without a special suffix (like Attribute).  The selection of the
		/// declaration depends on search options.
		/// </summary>
		/// <param name="attribute"></param>
		/// <param name="name"></param>
		/// <returns></returns>
		private ITypeElement FindAttributeDeclaration(IAttributeElement attribute, string name)
		{
			IElementCollection coll = null;
			IExpression qualifier = attribute.Qualifier;
			// A qualified attribute is looked up inside the declarations of its qualifier; an
			// unqualified one is looked up from the attribute's own scope.
			if(qualifier == null)
			{
				coll = FindDeclarations(attribute, null, null, name);
				if(coll == null || coll.Count == 0)
					return null;
			}
			else
			{
				IElementCollection qualifierCollection = FindDeclarationForExpression(qualifier, false);
				coll = FindDeclarationsInContext(qualifierCollection, qualifier, null, name);
				if(coll == null || coll.Count == 0)
					return null;
			}
			return GetAttributeDeclaration(coll);
		}
		/// <summary>
		/// Gets a declaration of an element found after finding attribute declaration.
		/// </summary>
		/// <param name="coll">The result of searching for attribute declaration.</param>
		/// <returns>An element declaration so given attribute might be attachted to it.</returns>
		private ITypeElement GetAttributeDeclaration(IElementCollection coll)
		{
			if(coll == null || coll.Count == 0)
				return null;
			ITypeElement attributeClass = coll[0] as ITypeElement;
			// The first match is accepted only if it derives from System.Attribute; other matches
			// are not tried.
			if(attributeClass == null || !attributeClass.Is(this, "System.Attribute"))
				return null;
			return attributeClass;
		}

		/// <summary>
		/// Resolves attribute declaration trying to find out declaration
		/// either with or without a special suffix.
		/// </summary>
		/// <param name="element">An instance of an element.</param>
		/// <returns>Attribute Declaration if found otherwise null.</returns>
		public IElement FindAttributeDeclaration(IElement element)
		{
			if((element == null) || !(element is IAttributeElement))
				return null;
			IAttributeElement attribute = (IAttributeElement)element;
			// Names are tried in order: as written, then with the suffix added when absent, then
			// with the suffix always added; each later attempt runs only when its name differs
			// from the first.
			string name = FormAttributeName(attribute, AttributeSyffixAppendOptions.DoNotAppend);
			ITypeElement declaration = FindAttributeDeclaration(attribute, name);
			if(declaration != null) return declaration;

			string altName = FormAttributeName(attribute, AttributeSyffixAppendOptions.AppendIfAbsent);
			// Skips a second identical search when the name already carries the suffix.
			if(altName != name)
			{
				declaration = FindAttributeDeclaration(attribute, altName);
				if(declaration != null) return declaration;
			}

			string mustName = FormAttributeName(attribute, AttributeSyffixAppendOptions.Always);
			if(mustName == name)
				return null;
			return FindAttributeDeclaration(attribute, mustName);
		}
		/// <summary>
		/// Filters found members by their parameters.
		/// </summary>
		/// <param name="members">Found members.</param>
		/// <param name="arguments">Arguments.</param>
		/// <returns>All suitable members if exist, null otherwise.</returns>
		public IElementCollection FilterMembers(IElementCollection members, IExpressionCollection arguments)
		{
			// Passing null as start and true as the last flag; the four-argument overload does the
			// real filtering.
			return FilterMembers(null, members, arguments);
		}
		/// <summary>
		/// Filters found members by their parameters.
		/// </summary>
		/// <param name="start">The current element.</param>
		/// <param name="members">Found members.</param>
		/// <param name="arguments">Arguments.</param>
		/// <returns>All suitable members if exist, null otherwise.</returns>
		public IElementCollection FilterMembers(IElement start, IElementCollection members, IExpressionCollection arguments)
		{
			return FilterMembers(start, members, arguments, true);
		}

		public IElement Resolve(IAddressOfExpression expression)
		{
			if(expression == null)
				return null;
			IExpression innerExpression = expression.Expression;
			if(innerExpression == null)
				return null;
			IElement resolvedInnerValue = ResolveExpression(innerExpression);
			// In languages without implicit pointers, taking an address yields a pointer type
			// reference to the operand's type, carrying its const and volatile flags.
			if(!ParserServices.SupportsImplicitPointers(expression))
			{
				ITypeReferenceExpression returnValue = LiteModelUtils.CreateTypeReferenceExpression(resolvedInnerValue, true, false);
				SetConstVolatileProperties(returnValue as LitePointerTypeReferenceExpression, innerExpression);
				return returnValue;
			}
			else
                if (DefaultValueGenerator.IsValueType(resolvedInnerValue as ITypeElement))
				return LiteModelUtils.CreateTypeReferenceExpression(resolvedInnerValue, true, false);
			return resolvedInnerValue;
		}
		private void SetConstVolatileProperties(LitePointerTypeReferenceExpression pointerExp, IExpression innerExpression)
		{
			if(pointerExp == null || innerExpression == null)
				return;
			BaseVariable referenceVar = GetDeclaration(innerExpression) as BaseVariable;
			if(referenceVar == null)
				return;
			// The checks return at the first flag found, so a variable marked const and volatile
			// sets only IsConst; both are set only through IsConstVolatile alone.
			if(referenceVar.IsConst)
			{
				pointerExp.IsConst = true;
				return;
			}
			if(referenceVar.IsVolatile)
			{
				pointerExp.IsVolatile = true;
				return;
			}
			if(referenceVar.IsConstVolatile)
			{
				pointerExp.IsConst = true;
				pointerExp.IsVolatile = true;
			}
		}
		private bool IsImplicitArrayType(ITypeReferenceExpression typeRef)
		{
			if(typeRef == null)
				return false;
			// An element type with no base type marks an array whose element type is to be
			// inferred from its initializer.
			return (typeRef.HasElementType && typeRef.BaseType == null);
		}
		private ITypeReferenceExpression GetBestCommonType(IExpressionCollection expressions)
		{
			if(expressions == null || expressions.Count == 0)
				return null;
			// The first element seeds the candidate type; each later element replaces it when the
			// candidate converts implicitly to that element's type. For int and long elements the
			// result is long.
			IElement baseTypeElement = ResolveExpression(expressions[0]);
			if(baseTypeElement == null)
				return null;
			IElement currElement;
			foreach(IExpression item in expressions)
			{
				currElement = ResolveExpression(item);
				// Any element that does not resolve, or whose type converts in neither direction,
				// makes the whole inference fail with null.
				if(currElement == null)
					return null;
                if (TypeComparer.HasImplicitConversion(this, baseTypeElement, item, currElement))
					baseTypeElement = currElement;
                else
                    if (!TypeComparer.HasImplicitConversion(this, currElement, item, baseTypeElement))
						return null;
			}
			return TypeInferenceHelper.ConvertToTypeReference(baseTypeElement);
		}

		private IElement ResolveImplicitArrayType(IArrayCreateExpression expression)
		{
			if(expression == null)
				return null;
			IArrayInitializerExpression initExp = expression.Initializer;
			if(initExp == null)
				return null;
			IExpressionCollection initializers = initExp.Initializers;
			TypeInference typeInference = new TypeInference();
			ITypeReferenceExpression bestCommonType = GetBestCommonType(initializers);
			return CreateArrayTypeRef(expression, bestCommonType);
		}

		private IElement CreateArrayTypeRef(IArrayCreateExpression expression, IElement baseType)
		{
			if(expression == null || baseType == null)
				return null;
			// Rank defaults to 1 when no dimensions are written, as in an array built from an
			// initializer alone; otherwise rank equals the number of dimension expressions.
			ushort rankValue = 1;
			IExpressionCollection dims = expression.Dimensions;
			if(dims != null && dims.Count > 0)
				rankValue = Convert.ToUInt16(dims.Count);
			LiteTypeReferenceExpression typeRef = LiteModelUtils.CreateTypeReferenceExpression(baseType) as LiteTypeReferenceExpression;
			if(typeRef == null)
				return null;
			// The type reference is cloned before wrapping so that setting the array's parent does
			// not move the shared reference from its own tree.
			typeRef = typeRef.Clone() as LiteTypeReferenceExpression;
			if(typeRef == null)
				return null;
			LiteArrayTypeReferenceExpression returnValue = new LiteArrayTypeReferenceExpression(typeRef, rankValue);
			if(returnValue != null)
				returnValue.SetParent(expression);
			return returnValue;
		}
		public IElement Resolve(IArrayCreateExpression expression)
		{
			if(expression == null)
				return null;
			IExpression baseType = expression.BaseType;
			if(baseType == null)
				return null;
			if(baseType is ITypeReferenceExpression)
			{
				ITypeReferenceExpression typeRef = (ITypeReferenceExpression)baseType;
				// An array or nullable base type with no dimension list already is the full type
				// and is returned as is; with dimensions it is wrapped as an array of that type.
				if(typeRef.HasElementType || typeRef.IsNullable)
				{
					if(IsImplicitArrayType(typeRef))
						return ResolveImplicitArrayType(expression);
					if(expression.Dimensions == null || expression.Dimensions.Count == 0)
						return typeRef;
				}
			}
			return CreateArrayTypeRef(expression, baseType);
		}
		public IElement Resolve(IArgumentDirectionExpression expression)
		{
			if(expression == null)
				return null;
			IExpression innerExpression = expression.Expression;
			if(innerExpression == null)
				return null;
			return ResolveExpression(innerExpression);
		}
		/// <summary>
		/// Resolves the type of the assignment.
		/// </summary>
		/// <param name="expression">Assignment expression.</param>
		/// <returns>The type of the left part of the assignment.</returns>
		public IElement Resolve(IAssignmentExpression expression)
		{
			if (expression == null)
				return null;
			IExpression leftSide = expression.LeftSide;
			if (leftSide == null)
				return null;
			return ResolveExpression(leftSide);
		}
		/// <summary>
		/// Resolves checked expression.
		/// </summary>
		/// <param name="expression">Checked expression.</param>
		/// <returns>The type of inner expression.</returns>
		public IElement Resolve(ICheckedExpression expression)
		{
			if (expression == null)
				return null;
			IExpression innerExpression = expression.Expression;
			if (innerExpression == null)
				return null;
			return ResolveExpression(innerExpression);
		}
		public IElement Resolve(IDefaultValueExpression expression)
		{
			if (expression == null)
				return null;
			ITypeReferenceExpression innerExpression = expression.TypeReference;
			if (innerExpression == null)
				return null;
			return ResolveExpression(innerExpression);
		}
		public IElement Resolve(IArrayInitializerExpression expression)
		{
			return ResolveArrayInitializer(expression);
		}
		public IElement Resolve(IAnonymousMethodExpression expression)
		{
			return ResolveLambdaType(expression);
		}
		public IElement Resolve(ILambdaExpression expression)
		{
			return ResolveLambdaType(expression);
		}
		/// <summary>
		/// Resolves "conditional expression (such as "<condition>?2:3;")" to the type that is common to the returned values.
		/// </summary>
		/// <param name="expression">Conditional expression.</param>
		/// <returns>Element that is a common type of the condition results.</returns>
		public IElement Resolve(IConditionalExpression expression)
		{
			if (expression == null)
				return null;
			IExpression trueExpression = expression.TrueExpression;
			IElement typeFromTrue = null;
			if (trueExpression != null)
				typeFromTrue = ResolveExpression(trueExpression);
			IExpression falseExpression = expression.FalseExpression;
			IElement typeFromFalse = null;
			if (falseExpression != null)
				typeFromFalse = ResolveExpression(falseExpression);
			// A branch that does not resolve is ignored, so the other branch's type is the result.
			if (typeFromTrue == null)
				return typeFromFalse;
			if (typeFromFalse == null)
				return typeFromTrue;
            // When the true branch converts implicitly to the false branch's type, the false type
            // wins; when neither converts, the true type is returned rather than null.
            if (TypeComparer.HasImplicitConversion(this, typeFromTrue, trueExpression, typeFromFalse))
				return typeFromFalse;
            if (TypeComparer.HasImplicitConversion(this, typeFromFalse, falseExpression, typeFromTrue))
				return typeFromTrue;
			return typeFromTrue;
		}
		public IElement Resolve(IUncheckedExpression expression)
		{
			if (expression == null)
				return null;
			IExpression innerExpression = expression.Expression;
			if (innerExpression == null)
				return null;
			return ResolveExpression(innerExpression);
		}

		/// <summary>
		/// Resolves "LogicalInversion expression" (such as "!true") - just "(...)".
		/// </summary>
		/// <param name="expression">Logical inversion expression.</param>
		/// <returns>Element being inverted.</returns>
		public IElement Resolve(ILogicalInversionExpression expression)
		{
			if (expression == null)
				return null;
			// A user-defined operator overload takes precedence; without one, the operand's type
			// is returned, or bool if there is no operand.
			IElement returnValue = ResolveUnaryOperatorExpression(expression);
			if (returnValue != null)
				return returnValue;
			IExpression innerExpression = expression.Expression;
			if (innerExpression == null)
				return Resolve(expression, PrimitiveType.Bool);
			return ResolveExpression(innerExpression);
		}

		/// <summary>
		/// Resolves "logical operation expressions" (such as "1&&false").
		/// </summary>
		/// <param name="expression">Logical operation expression.</param>
		/// <returns>Left operand.</returns>
		public IElement Resolve(ILogicalOperationExpression expression)
		{
			if (expression == null)
				return null;
			// A user-defined operator takes precedence; otherwise the left operand's type is used,
			// or bool when it is missing.
			IElement returnValue = ResolveBinaryOperatorExpression(expression);
			if (returnValue != null)
				return returnValue;
			IExpression leftSide = expression.LeftSide;
			if (leftSide == null)
				return Resolve(expression, PrimitiveType.Bool);
			return ResolveExpression(leftSide);
		}

		/// <summary>
		/// Resolves "relational expressions", such as "a<b".
		/// </summary>
		/// <param name="expression">Relational expression.</param>
		/// <returns>Operation result type.</returns>
		public IElement Resolve(IRelationalOperationExpression expression)
		{
			if (expression == null)
				return null;
			// Without a user-defined operator, a relational expression is always bool.
			IElement returnValue = ResolveBinaryOperatorExpression(expression);
			if (returnValue != null)
				return returnValue;
			return Resolve(expression, PrimitiveType.Bool);
		}
		/// <summary>
		/// Returns the denoted expression type.
		/// </summary>
		/// <param name="expression">ParenthesizedExpression expression.</param>
		/// <returns>Expression type.</returns>
		public IElement Resolve(IParenthesizedExpression expression)
		{
			if (expression == null)
				return null;
			IExpression innerExpression = expression.Expression;
			if (innerExpression == null)
				return null;
			IElement innerElement = ResolveExpression(innerExpression);
			return ResolveElementType(innerElement);
		}

		private LiteMemberElement GetAnonymousTypeMember(IExpression expression)
		{
			if (expression == null)
				return null;
			string name = expression.Name;
			IElement memberType = null;
			// For a named initializer the member type comes from its value; for a bare expression,
			// as in a projection of an existing member, from the expression itself, and the name
			// is taken from the expression in both cases.
			IMemberInitializerExpression mie = expression as IMemberInitializerExpression;
			if (mie != null)
			{
				IExpression initExp = mie.Value;
				if (initExp != null)
					memberType = ResolveExpression(initExp);
			}
			else
				memberType = ResolveExpression(expression);
			LiteTypeReferenceExpression typeRef = LiteModelUtils.CreateTypeReferenceExpression(memberType) as LiteTypeReferenceExpression;
			LiteTypeReferenceExpressionWrapper wrapper = new LiteTypeReferenceExpressionWrapper(typeRef);
			// The resolved type is stored on the wrapper so that later lookups need not resolve
			// the initializer again.
			wrapper.ResolvedType = memberType;
			return new LitePropertyElement(name, wrapper) { Visibility = MemberVisibility.Default };
		}

		private IElement GetParentForObjectInitializer(IObjectInitializerExpression init)
		{
			if (init == null)
				return null;
			// An anonymous type inside a member variable initializer is parented to that
			// initializer; otherwise to the object initializer.
			IElement possibleParent = init.GetParent(LanguageElementType.MemberVariableInitializer);
			if (possibleParent != null)
				return possibleParent;
			return init;
		}
		private IElement ResolveAnonymousType(IObjectInitializerExpression init)
		{
			if (init == null)
				return null;
			LiteAnonymousTypeElement type = new LiteAnonymousTypeElement();
			IElement parentElement = GetParentForObjectInitializer(init);
			type.SetParent(parentElement);
			IExpressionCollection initializers = init.Initializers;
			// Null initializers are skipped, so the anonymous type may have fewer members than
			// initializers.
			int len = initializers.Count;
			for (int i = 0; i < len; i++)
			{
				IExpression item = initializers[i];
				if (item == null)
					continue;
				LiteMemberElement member = GetAnonymousTypeMember(item);
				if (member == null)
					continue;
				type.AddMember(member);
			}
			return type;
		}

		private IElement ResolveMethodCallTypeCast(IMethodCallExpression expression)
		{
			if (expression == null)
				return null;
			IReferenceExpression reference = expression.Source as IReferenceExpression;
			if (reference == null)
				return null;
			// Treating a call such as a built-in type name with an argument as a cast applies only
			// in languages that support root members.
			if (!ParserServices.SupportsRootMembers(expression))
				return null;
			if (ParserServices.IsBuiltInType(reference))
			{
				string fullName = ParserServices.GetFullTypeName(reference);
				return ResolveType(expression, fullName);
			}
			return null;
		}
		public IElement Resolve(IObjectCreationExpression expression)
		{
			if (expression == null)
				return null;
			IExpression objectType = expression.ObjectType;
			// A creation expression with no type but an object initializer creates an anonymous
			// type.
			if (objectType == null)
			{
				IObjectInitializerExpression initExp = expression.ObjectInitializer;
				if (initExp != null)
					return ResolveAnonymousType(initExp);
				return null;
			}
			IElement valueType = ResolveExpression(objectType);
			if (valueType == null)
				return null;
			bool useSmartPointers = true;
			// In C++, only managed creation expressions and model-built elements use smart
			// pointers; native creation yields a plain pointer.
			if (ParserServices.IsInCPlusPlus(expression) && !(expression is ManagedObjectCreationExpression) && !(expression is LiteElement))
				useSmartPointers = false;
			if (!ParserServices.SupportsImplicitPointers(expression))
				return LiteModelUtils.CreateTypeReferenceExpression(valueType, true, useSmartPointers);
			return valueType;
		}
		/// <summary>
		/// Resolves TypeCast expression.
		/// </summary>
		/// <param name="expression">A type cast expression.</param>
		/// <returns>The target type of the cast.</returns>
		public IElement Resolve(ITypeCastExpression expression)
		{
			if (expression == null)
				return null;
			IExpression typeRef = expression.TypeReference;
			if (typeRef == null)
				return null;
			return ResolveExpression(typeRef);
		}
		/// <summary>
		/// Resolves "Conditional cast expression" (such as "a as T"): - T.
		/// </summary>
		/// <param name="expression">Conditional (IIs) type cast expression.</param>
		/// <returns>Type reference expression.</returns>
		public IElement Resolve(IConditionalTypeCast expression)
		{
			if (expression == null)
				return null;
			IExpression typeExp = expression.RightSide;
			if (typeExp == null)
				return null;
			return ResolveExpression(typeExp);
		}
		/// <summary>
		/// Resolves "type check expressions" (such as "a is int": - Boolean.
		/// </summary>
		/// <param name="expression">Type check expression.</param>
		/// <returns>Boolean type element.</returns>
		public IElement Resolve(ITypeCheckExpression expression)
		{
			if (expression == null)
				return null;
			return Resolve(expression, PrimitiveType.Bool);
		}

		/// <summary>
		/// Resolves type referecce expression.
		/// </summary>
		/// <param name="expression">A type reference expression.</param>
		/// <returns>Resolved type element.</returns>
		public IElement Resolve(ITypeReferenceExpression expression)
		{
			if (expression == null)
				return null;
			// Dynamic and anonymous type references are answered before any name lookup, since
			// they have no declaration to find.
			if (expression.IsDynamic)
				return DynamicTypeElement;

			IAnonymousTypeReferenceExpression anonymous = expression as IAnonymousTypeReferenceExpression;

			if (anonymous != null)
				return anonymous.AnonymousType;

			// The resolve point may itself hold an anonymous type, which then wins over the name.
			IElement resolvePoint = GetResolvePoint(expression);
			anonymous = resolvePoint as IAnonymousTypeReferenceExpression;

			if (anonymous != null)
				return anonymous.AnonymousType;

			IExpression typeReferenceSource = expression.Source;

			if (typeReferenceSource == null)
			{
				IElement retElement = ResolveType(resolvePoint, LiteModelUtils.GetSignaturePart(expression));
				if (retElement == null)
					retElement = FindFirstElementDeclaration(expression);
				// A name resolving to something other than a type or namespace is accepted only
				// when it stands for a type definition field and maps to a real type; otherwise
				// null.
				if (!ElementFilters.IsTypeOrNamespace(retElement))
				{
					IElement realRetElement = ResolveTypeDefField(retElement);
					if (realRetElement != null)
						retElement = realRetElement;
					else
						return null;
				}
				return GenericElementActivator.ActivateGenericElementIfNeeded(this, retElement, expression);
			}
			else
				if (SourceModelUtils.IsGlobalReferenceExpression(typeReferenceSource as IReferenceExpression))
				{
					IElement retElement = FindElementByFullName(resolvePoint, LiteModelUtils.GetSignaturePart(expression));
					if (retElement != null && ElementFilters.IsTypeOrNamespace(retElement))
						return GenericElementActivator.ActivateGenericElementIfNeeded(this, retElement, expression);
					return null;
				}
				else
					if (typeReferenceSource is IQualifiedAliasExpression)
					{
						IElementCollection decls = FindExpressionDeclarationInAlias(typeReferenceSource as IQualifiedAliasExpression, expression);
						if (decls != null && decls.Count > 0)
							return decls[0];
					}
			// Array and nullable references describe themselves, so they are returned without
			// looking up the source.
			if (expression.HasElementType || expression.IsNullable)
				return expression;
			IElement sourceElement = ResolveExpression(typeReferenceSource);
			if (sourceElement != null)
			{
				string expressionName = LiteModelUtils.GetSignaturePart(expression);
				IElementCollection decls = FindDeclarationsInContext(sourceElement, expression, null, expressionName, false, false);
				if (decls != null && decls.Count > 0)
					return GenericElementActivator.ActivateGenericElementIfNeeded(this, decls[0], expression);
				else
				{
					// When the source is a namespace and no member is found in context, the joined
					// full name is tried, which can reach types in referenced assemblies.
					if (sourceElement is INamespaceElement)
					{
						INamespaceElement namespaceElement = (INamespaceElement)sourceElement;
						IElement retElement = FindElementByFullName(expression, GetFullName(namespaceElement.FullName, expressionName));
						if (retElement != null)
							return GenericElementActivator.ActivateGenericElementIfNeeded(this, retElement, expression);
					}
				}
			}
			// As a last step a qualifier made only of plain references is looked up by its full
			// signature, then as a type name; a type definition field found that way is turned
			// into its real type.
			if (QualifiedExpressionHelper.HasCleanReferences(expression))
			{
				IElement retElement = FindElementByFullName(resolvePoint, ((IReferenceExpression)expression).FullSignature);
				if (retElement != null)
					return GenericElementActivator.ActivateGenericElementIfNeeded(this, retElement, expression);
				else
				{
					retElement = ResolveType(resolvePoint, ((IReferenceExpression)expression).FullSignature);
					if (retElement != null)
					{
						retElement = GenericElementActivator.ActivateGenericElementIfNeeded(this, retElement, expression);
						if (retElement is IFieldElement)
						{
							IElement type = CreateTypeForTypeDef(retElement as IFieldElement);
							if (type != null)
								return type;
						}
						return retElement;
					}
				}
			}
			return null;
		}

		public IElement Resolve(IElement start, PrimitiveType type)
		{
			if (start == null)
				return null;
			string typeName = PrimitiveTypeUtils.GetFullTypeName(type);
			return ResolveCoreType(start, typeName);
		}
		public IElement Resolve(IPrimitiveExpression expression)
		{
			if (expression == null)
				return null;
			IElement primitiveType = Resolve(expression, expression.PrimitiveType);
			return ResolveLanguagePointerType(expression, primitiveType);
		}
		/// <summary>
		/// Resolutes "this reference expressions"
		/// </summary>
		/// <param name="expression">IThisReferenceExpression element.</param>
		/// <returns>Type which resides in the current method context.</returns>
		public IElement Resolve(IThisReferenceExpression expression)
		{
			if (expression == null)
				return null;
			IElement thisType = FindThisType(expression);
			if (thisType == null)
				return null;
			IGenericElement generic = thisType as IGenericElement;
			// An activated generic or a non-generic type is returned as is; an open generic is
			// activated with its own type parameters, so "this" inside a generic class has the
			// type with those parameters.
			if (generic == null || generic.IsActivatedGeneric || generic.TypeParameters == null)
				return thisType;
			LiteTypeReferenceExpressionCollection typeRefs = new LiteTypeReferenceExpressionCollection();
			for (int i = 0; i < generic.TypeParameters.Count; i++)
			{
				IElement typeParameterRef = CreateTypeParameterType(generic.TypeParameters[i]);
				// Type parameters that cannot be turned into references are skipped, which can
				// leave fewer arguments than parameters.
				if (typeParameterRef == null)
					continue;
				ITypeReferenceExpression typeParamRef = LiteModelUtils.CreateTypeReferenceExpression(typeParameterRef);
				if (typeParamRef == null)
					continue;
				IElementModifier elModifier = typeParamRef as IElementModifier;
				if (elModifier != null)
					elModifier.SetParent(expression);
				typeRefs.Add(typeParamRef);
			}
			return GenericElementActivator.ActivateGenericElementIfNeeded(thisType, typeRefs);
		}
		/// <summary>
		/// Resolves the element's base type.
		/// </summary>
		/// <param name="expression">The base reference expression.</param>
		/// <returns>Base type.</returns>
		public IElement Resolve(IBaseReferenceExpression expression)
		{
			if (expression == null)
				return null;
			return FindBaseType(expression);
		}
		private bool TryToResolveEnumerableIndexer(IElement start, IElement sourceElement, IExpressionCollection arguments, out IElement result)
		{
			result = null;
			// Applies only in Visual Basic, for a single argument of type System.Int32 on an
			// enumerable source.
			if (start == null || sourceElement == null || arguments == null || (arguments.Count != 1))
				return false;
			ITypeElement sourceType = sourceElement as ITypeElement;
			if (sourceType == null)
				return false;
			if (!IsInVisualBasic(start))
				return false;
			IExpression firstExp = arguments[0];
			if (firstExp == null)
				return false;
			ITypeElement firstType = ResolveExpression(firstExp) as ITypeElement;
			if ((firstType == null) || !firstType.Is("System.Int32"))
				return false;
			if (sourceType.Is(this, "System.Collections.Generic.IEnumerable`1"))
			{
				// The element type comes from the single activated type parameter; a non-generic
				// enumerable yields System.Object.
				if ((sourceType.TypeParameters == null) || (sourceType.TypeParameters.Count != 1))
					return false;
				ITypeParameter param = sourceType.TypeParameters[0];
				if ((param == null) || (param.ActivatedType == null))
					return false;
				result = ResolveExpression(param.ActivatedType);
				return true;
			}
			else
				if (sourceType.Is(this, "System.Collections.IEnumerable"))
				{
					result = ResolveSystemObject(start);
					return true;
				}
			return false;
		}
		/// <summary>
		/// Resolves index expressions (such as "Strings[1]").
		/// </summary>
		/// <param name="expression">Index expression.</param>
		/// <returns>Element pointed by the indexer expression.</returns>
		public IElement Resolve(IIndexerExpression expression)
		{
			if (expression == null)
				return null;
			IExpression source = expression.Source;
			if (source == null)
				return null;
			IElement sourceElement = ResolveExpression(source);
			if (sourceElement == null)
				return null;
			IElement indexerMember = FindIndexerDeclaration(sourceElement, expression);
			// A declared indexer takes precedence; without one, indexing a pointer yields its
			// pointed-to type.
			if (indexerMember != null)
				return ResolveElementType(indexerMember);
			if (IsPointer(sourceElement))
			{
				ITypeReferenceExpression typeRef = sourceElement as ITypeReferenceExpression;
				if (typeRef != null)
					return ResolveExpression(typeRef.BaseType);
			}
			return null;
		}
		/// <summary>
		/// Resolves "typeof and is" expressions.
		/// </summary>
		/// <param name="expression">typeof or is expression.</param>
		/// <returns>Boolean type.</returns>
		public IElement Resolve(ITypeOfIsExpression expression)
		{
			if (expression == null)
				return null;
			return Resolve(expression, PrimitiveType.Bool);
		}
		/// <summary>
		/// Resolves SizeOf expressions.
		/// </summary>
		/// <param name="expression">SizeOf expression.</param>
		/// <returns>Link to Int type.</returns>
		public IElement Resolve(ISizeOfExpression expression)
		{
			if (expression == null)
				return null;
			return Resolve(expression, PrimitiveType.Int);
		}
		/// <summary>
		/// Resolves unary operators expressions (such as "count++ or index--")
		/// </summary>
		/// <param name="expression">Unary operator expression.</param>
		/// <returns>Operator result.</returns>
		public IElement Resolve(IUnaryOperatorExpression expression)
		{
			if (expression == null)
				return null;

			IExpression innerExpression = expression.Expression;
			if (innerExpression == null)
				return null;

			IElement currentValueType = ResolveExpression(innerExpression);
			IElement innerValueType = ResolveElementType(currentValueType);
			// A user-defined operator's result replaces the operand type.
			IElement retValueType = ResolveUnaryOperatorExpression(expression, innerValueType);
			if (retValueType != null)
				innerValueType = retValueType;
			ITypeReferenceExpression typeRef = innerValueType as ITypeReferenceExpression;
			// Operators other than increment and decrement on a complex pointer yield the
			// pointed-to type, as with dereference; increment and decrement keep the pointer type.
			if (typeRef != null && IsComplexPointer(typeRef) && !(expression is IUnaryIncrementExpression) && !(expression is IUnaryDecrementExpression))
				innerValueType = ResolveType(typeRef.BaseType);
			if (expression is IUnaryIncrementExpression || expression is IUnaryDecrementExpression)
				return innerValueType;

			return ChooseAppropriateType(expression, innerValueType);
		}
		/// <summary>
		/// Resolves "Binary expressions" (such as "true + false").
		/// </summary>
		/// <param name="expression">Binary expression.</param>
		/// <returns>Containing operands' values.</returns>
		public IElement Resolve(IBinaryOperatorExpression expression)
		{
			if (expression == null)
				return null;
			IElement returnValue = ResolveBinaryOperatorExpression(expression);
			return ResolveLanguagePointerType(expression, returnValue);
		}
		/// <summary>
		/// Returns a type expression corresponding to the given expression or null.
		/// </summary>
		/// <param name="expression">A typeof expression.</param>
		/// <returns>An instance of a type expression or null.</returns>
		public IElement Resolve(ITypeOfExpression expression)
		{
			if (expression == null)
				return null;
			return ResolveCoreType(expression, STR_SystemType);
		}
		/// <summary>
		/// Resolves mixed name expression.
		/// </summary>
		/// <param name="expression">Mixed name expression.</param>
		/// <returns>Mixed name tail element.</returns>
		public IElement Resolve(IMethodReferenceExpression expression)
		{
			if (expression == null)
				return null;
			IExpression source = expression.Source;
			// An unqualified method reference is resolved by its name from the expression's scope;
			// a qualified one uses its first declaration.
			if (source == null)
				return ResolveFirst(expression, LiteModelUtils.GetSignaturePart(expression));
			IElement declarationElement = FindFirstDeclaration(expression);
			return ResolveElementType(declarationElement);
		}

		private IElement ResolveArglistExpression(IElementReferenceExpression expression)
		{
			if (expression == null)
				return null;
			IMethodElement method = expression.ParentMethod;
			if (method == null)
				return null;
			IParameterElementCollection ps = method.Parameters;
			if (ps == null || ps.Count == 0)
				return null;
			// Any parameter marked as an argument list makes the expression a
			// System.RuntimeArgumentHandle; otherwise null.
			foreach (IParameterElement p in ps)
				if (p != null && p.IsArgList)
					return ResolveCoreType(expression, "System.RuntimeArgumentHandle");
			return null;
		}
		private IElement ResolveMakerefExpression(IMethodCallExpression expression)
		{
			if (expression == null)
				return null;
			IExpressionCollection args = expression.Arguments;
			// Exactly one argument is required, and it must resolve to some type before the result
			// is given.
			if (args == null || args.Count != 1)
				return null;
			IExpression ex = args[0];
			if (ex == null)
				return null;
			IElement type = ResolveExpression(ex);
			if (type == null)
				return null;
			return ResolveCoreType(expression, STR_SystemTypedReference);
		}
		private IElement ResolveReftypeExpression(IMethodCallExpression expression)
		{
			if (expression == null)
				return null;
			IExpressionCollection args = expression.Arguments;
			if (args == null || args.Count != 1)
				return null;
			IExpression ex = args[0];
			if (ex == null)
				return null;
			ITypeElement argsType = ResolveExpression(ex) as ITypeElement;
			// Only an argument whose type is exactly the typed-reference type yields System.Type.
			if (argsType == null || argsType.FullName != STR_SystemTypedReference)
				return null;
			return ResolveCoreType(expression, STR_SystemType);
		}
	}
}
