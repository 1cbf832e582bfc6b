/*
 * Turns a parsed source tree of code, CSS, HTML and XML elements into a mirror tree of Lite
 * objects that keep names, flags, children and source ranges. ConvertElement dispatches on runtime
 * type to type, member, statement, expression, attribute or markup converters. Those converters
 * recurse through ConvertExpression, ConvertElement and ConvertElementNodes to build each subtree,
 * then record location and fake flag. Locations resolve through a one-entry cache of the last file
 * node and its proxy, held on the instance until CleanCaches. When the project's source model
 * cache has KeepMethods off, non-type members are dropped and method, getter and setter bodies are
 * skipped.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections;
	using System.ComponentModel;

	/// <summary>
	/// Kept out of editor member lists. An instance carries the file-proxy cache from one call to
	/// the next, so converting many elements of one file needs only one proxy lookup. CleanCaches
	/// releases the cached file references once a batch of conversions is done.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class LiteConverter {
		/// <summary>
		/// RequestNamespace splits namespace names on this character after
		/// SourceModelUtils.ReplaceAccessOperators has run. A namespace named A.B.C therefore
		/// yields three nested namespace elements, one per part, with A outermost and C holding the
		/// declared children.
		/// </summary>
		const char CHAR_Separator = '.';
		/// <summary>
		/// File node from the latest GetSourceFileProxy call. It is compared by reference only.
		/// Together with _CachedFileNodeProxy it forms a one-entry cache that CleanCaches resets.
		/// </summary>
		SourceFile _CachedFileNode;
		/// <summary>
		/// Proxy looked up for _CachedFileNode. It may be null when SourceModelUtils returns
		/// something that is not a SourceFile. That null is cached too and handed out again for the
		/// same file node.
		/// </summary>
		SourceFile _CachedFileNodeProxy;

		/// <summary>
		/// Maps a CSS element kind to its converter. The casts are direct, so an element's runtime
		/// class must match the kind it reports or an InvalidCastException follows. Unlisted kinds
		/// give null, and Convert passes that null on to the caller. Name and location are not set
		/// here; Convert adds them for every non-null result.
		/// </summary>
		LiteCssElement ConvertData(BaseCssElement element) {
			switch (element.ElementType) {
				case LanguageElementType.CssAngleLiteral:
					return ConvertCssAngleLiteral((CssAngleLiteral)element);
				case LanguageElementType.CssAttributeSelector:
					return ConvertCssAttributeSelector((CssAttributeSelector)element);
				case LanguageElementType.CssCharsetDeclaration:
					return new LiteCssCharsetDeclaration((element as CssCharsetDeclaration).Charset);
				case LanguageElementType.CssColorReference:
					return ConvertCssColorReference((CssColorReference)element);
				case LanguageElementType.CssCommentTag:
					return ConvertCssCommentTag((CssCommentTag)element);
				case LanguageElementType.CssExpression:
					return ConvertCssExpression((CssExpression)element);
				case LanguageElementType.CssFrequencyLiteral:
					return ConvertCssFrequencyLiteral((CssFrequencyLiteral)element);
				case LanguageElementType.CssFunctionReference:
					return ConvertCssFunctionReference((CssFunctionReference)element);
				case LanguageElementType.CssIdentifierReference:
					return ConvertCssIdentifierReference((CssIdentifierReference)element);
				case LanguageElementType.CssImportDirective:
					return ConvertCssImportDirective((CssImportDirective)element);
				case LanguageElementType.CssLengthLiteral:
					return ConvertCssLengthLiteral((CssLengthLiteral)element);
				case LanguageElementType.CssMediaDirective:
					return ConvertCssMediaDirective((CssMediaDirective)element);
				case LanguageElementType.CssNumberLiteral:
					return ConvertCssNumberLiteral((CssNumberLiteral)element);
				case LanguageElementType.CssPageStyle:
					return ConvertCssPageStyle((CssPageStyle)element);
				case LanguageElementType.CssPercentLiteral:
					return ConvertCssPercentLiteral((CssPercentLiteral)element);
				case LanguageElementType.CssPropertyDeclaration:
					return ConvertCssPropertyDeclaration((CssPropertyDeclaration)element);
				case LanguageElementType.CssPseudoFunctionSelector:
					return ConvertCssPseudoFunctionSelector((CssPseudoFunctionSelector)element);
				case LanguageElementType.CssPseudoSelector:
					return ConvertCssPseudoSelector((CssPseudoSelector)element);
				case LanguageElementType.CssSelector:
					return ConvertCssSelector((CssSelector)element);
				case LanguageElementType.CssStringLiteral:
					return ConvertCssStringLiteral((CssStringLiteral)element);
				case LanguageElementType.CssStyleRule:
					return ConvertCssStyleRule((CssStyleRule)element);
				case LanguageElementType.CssStyleSheet:
					return ConvertCssStyleSheet((CssStyleSheet)element);
				case LanguageElementType.CssTimeLiteral:
					return ConvertCssTimeLiteral((CssTimeLiteral)element);
				case LanguageElementType.CssURI:
					return ConvertCssURI((CssURIReference)element);
				default:
					return null;
			}
		}

		/// <summary>
		/// Wrapper for every CSS element, including the nested ones reached from the converters
		/// below. Each lite CSS node therefore gets the source name and a location built from Range
		/// and NameRange after its own fields are filled. A null element or an unmapped kind
		/// returns null before any location lookup.
		/// </summary>
		IElement Convert(BaseCssElement element) {
			if (element == null)
				return null;
			LiteCssElement lite = ConvertData(element);
			if (lite == null)
				return null;
			lite.Name = element.Name;
			ConvertLocation(lite, element);
			return lite;
		}

		/// <summary>
		/// Only the comment Kind is carried over. The comment text is not copied, and the name and
		/// location come from Convert.
		/// </summary>
		LiteCssCommentTag ConvertCssCommentTag(CssCommentTag cssAngleLiteral) {
			LiteCssCommentTag lite = new LiteCssCommentTag();
			lite.Kind = cssAngleLiteral.Kind;
			return lite;
		}
		/// <summary>
		/// The unit-bearing literals (angle, frequency, length, percent and time) copy the same
		/// four fields: Unit, Value, Delimiter and Sign. Number literals copy the same fields
		/// except Unit.
		/// </summary>
		LiteCssAngleLiteral ConvertCssAngleLiteral(CssAngleLiteral cssAngleLiteral) {
			LiteCssAngleLiteral lite = new LiteCssAngleLiteral();
			lite.Unit = cssAngleLiteral.Unit;
			lite.Value = cssAngleLiteral.Value;
			lite.Delimiter = cssAngleLiteral.Delimiter;
			lite.Sign = cssAngleLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// Attribute selectors copy their comparison data first: the value, the equality type and
		/// whether the value is a string. They then share the selector type and child-chain
		/// handling with the other selector kinds through GetDataFromCssSelector.
		/// </summary>
		LiteCssAttributeSelector ConvertCssAttributeSelector(CssAttributeSelector cssAttributeSelector) {
			LiteCssAttributeSelector lite = new LiteCssAttributeSelector();
			lite.Value = cssAttributeSelector.Value;
			lite.EqualityType = cssAttributeSelector.EqualityType;
			lite.IsStringValue = cssAttributeSelector.IsStringValue;
			GetDataFromCssSelector(cssAttributeSelector, lite);
			return lite;
		}
		/// <summary>
		/// Colour references copy only Delimiter and Sign here; no colour value is read from the
		/// source element.
		/// </summary>
		LiteCssColorReference ConvertCssColorReference(CssColorReference cssColorReference) {
			LiteCssColorReference lite = new LiteCssColorReference();
			lite.Delimiter = cssColorReference.Delimiter;
			lite.Sign = cssColorReference.Sign;
			return lite;
		}
		/// <summary>
		/// The primitive value is converted through Convert, so it gets its own name and location.
		/// If the result is not a LiteCssTerm, the as-cast yields null and PrimitiveValue stays
		/// null with no parent link. Otherwise SetParent points the term back at this expression.
		/// </summary>
		LiteCssExpression ConvertCssExpression(CssExpression cssExpression) {
			LiteCssExpression lite = new LiteCssExpression();
			lite.Delimiter = cssExpression.Delimiter;
			if(cssExpression.PrimitiveValue != null) {
				lite.PrimitiveValue = Convert(cssExpression.PrimitiveValue) as LiteCssTerm;
				if(lite.PrimitiveValue != null)
					lite.PrimitiveValue.SetParent(lite);
			}
			return lite;
		}
		LiteCssFrequencyLiteral ConvertCssFrequencyLiteral(CssFrequencyLiteral cssFrequencyLiteral) {
			LiteCssFrequencyLiteral lite = new LiteCssFrequencyLiteral();
			lite.Unit = cssFrequencyLiteral.Unit;
			lite.Value = cssFrequencyLiteral.Value;
			lite.Delimiter = cssFrequencyLiteral.Delimiter;
			lite.Sign = cssFrequencyLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// Parameters are converted in source order once the count check shows there are any. Each
		/// result is cast to LiteCssTerm and handed to AddParameter as is. An unmapped or non-term
		/// parameter therefore arrives there as null; it is not skipped.
		/// </summary>
		LiteCssFunctionReference ConvertCssFunctionReference(CssFunctionReference cssFunctionReference) {
			LiteCssFunctionReference lite = new LiteCssFunctionReference();
			if(cssFunctionReference.ParametersCount > 0) {
				foreach(BaseCssElement parameter in cssFunctionReference.Parameters) {
					lite.AddParameter(Convert(parameter) as LiteCssTerm);
				}
			}
			lite.Delimiter = cssFunctionReference.Delimiter;
			lite.Sign = cssFunctionReference.Sign;
			return lite;
		}
		LiteCssIdentifierReference ConvertCssIdentifierReference(CssIdentifierReference cssIdentifierReference) {
			LiteCssIdentifierReference lite = new LiteCssIdentifierReference();
			lite.Delimiter = cssIdentifierReference.Delimiter;
			lite.Sign = cssIdentifierReference.Sign;
			return lite;
		}
		/// <summary>
		/// The count check avoids enumerating an empty media-type list. Each string is copied into
		/// the lite list in source order, and the Source string is kept unchanged.
		/// </summary>
		LiteCssImportDirective ConvertCssImportDirective(CssImportDirective cssImportDirective) {
			LiteCssImportDirective lite = new LiteCssImportDirective();
			lite.Source = cssImportDirective.Source;
			if(cssImportDirective.SupportedMediaTypesCount > 0) {
				foreach(string s in cssImportDirective.SupportedMediaTypes) {
					lite.SupportedMediaTypes.Add(s);
				}
			}
			return lite;
		}
		LiteCssLengthLiteral ConvertCssLengthLiteral(CssLengthLiteral cssLengthLiteral) {
			LiteCssLengthLiteral lite = new LiteCssLengthLiteral();
			lite.Unit = cssLengthLiteral.Unit;
			lite.Value = cssLengthLiteral.Value;
			lite.Delimiter = cssLengthLiteral.Delimiter;
			lite.Sign = cssLengthLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// Same copying pattern as the import directive, using MediaTypes. Only the strings are
		/// copied; no CSS child elements are converted.
		/// </summary>
		LiteCssMediaDirective ConvertCssMediaDirective(CssMediaDirective cssMediaDirective) {
			LiteCssMediaDirective lite = new LiteCssMediaDirective();
			if(cssMediaDirective.MediaTypesCount > 0) {
				foreach(string s in cssMediaDirective.MediaTypes) {
					lite.MediaTypes.Add(s);
				}
			}
			return lite;
		}
		/// <summary>
		/// Number literals have no Unit, so only Value, Delimiter and Sign are copied.
		/// </summary>
		LiteCssNumberLiteral ConvertCssNumberLiteral(CssNumberLiteral cssNumberLiteral) {
			LiteCssNumberLiteral lite = new LiteCssNumberLiteral();
			lite.Value = cssNumberLiteral.Value;
			lite.Delimiter = cssNumberLiteral.Delimiter;
			lite.Sign = cssNumberLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// Properties are converted one by one through Convert. A property that does not come back
		/// as a LiteCssPropertyDeclaration is passed to AddProperty as null.
		/// </summary>
		LiteCssPageStyle ConvertCssPageStyle(CssPageStyle cssPageStyle) {
			LiteCssPageStyle lite = new LiteCssPageStyle();
			if(cssPageStyle.Properties != null) {
				foreach(BaseCssElement property in cssPageStyle.Properties) {
					lite.AddProperty(Convert(property) as LiteCssPropertyDeclaration);
				}
			}
			return lite;
		}
		LiteCssPercentLiteral ConvertCssPercentLiteral(CssPercentLiteral cssPercentLiteral) {
			LiteCssPercentLiteral lite = new LiteCssPercentLiteral();
			lite.Unit = cssPercentLiteral.Unit;
			lite.Value = cssPercentLiteral.Value;
			lite.Delimiter = cssPercentLiteral.Delimiter;
			lite.Sign = cssPercentLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// IsEqual and IsImportant are set before the count check, so a declaration with zero
		/// values still keeps its flags. The values are then converted in order, each cast to
		/// LiteCssTerm.
		/// </summary>
		LiteCssPropertyDeclaration ConvertCssPropertyDeclaration(CssPropertyDeclaration cssPropertyDeclaration) {
			LiteCssPropertyDeclaration lite = new LiteCssPropertyDeclaration();
			lite.IsEqual = cssPropertyDeclaration.IsEqual;
			lite.IsImportant = cssPropertyDeclaration.IsImportant;
			if(cssPropertyDeclaration.ValuesCount < 1)
				return lite;
			foreach(BaseCssElement value in cssPropertyDeclaration.Values) {
				lite.AddValue(Convert(value) as LiteCssTerm);
			}
			return lite;
		}
		/// <summary>
		/// Pseudo-function selectors keep their Param string besides the selector data shared with
		/// the other selector kinds.
		/// </summary>
		LiteCssPseudoFunctionSelector ConvertCssPseudoFunctionSelector(CssPseudoFunctionSelector cssPseudoFunctionSelector) {
			LiteCssPseudoFunctionSelector lite = new LiteCssPseudoFunctionSelector();
			lite.Param = cssPseudoFunctionSelector.Param;
			GetDataFromCssSelector(cssPseudoFunctionSelector, lite);
			return lite;
		}
		LiteCssPseudoSelector ConvertCssPseudoSelector(CssPseudoSelector cssPseudoSelector) {
			LiteCssPseudoSelector lite = new LiteCssPseudoSelector();
			GetDataFromCssSelector(cssPseudoSelector, lite);
			return lite;
		}
		/// <summary>
		/// Plain selectors hold no data of their own beyond what GetDataFromCssSelector fills in.
		/// </summary>
		LiteCssSelector ConvertCssSelector(CssSelector cssSelector) {
			LiteCssSelector lite = new LiteCssSelector();
			GetDataFromCssSelector(cssSelector, lite);
			return lite;
		}
		/// <summary>
		/// Copies SelectorType and converts the child selector through Convert, which leads back
		/// into ConvertData. A selector whose child has a child of its own therefore becomes three
		/// nested lite selectors by recursion. A child that does not convert to a LiteCssSelector
		/// is handed to SetChildSelector as null.
		/// </summary>
		void GetDataFromCssSelector(CssSelector cssSelector, LiteCssSelector liteCssSelector) {
			liteCssSelector.SelectorType = cssSelector.SelectorType;
			if(cssSelector.ChildSelector != null) {
				LiteCssSelector childSelector = Convert(cssSelector.ChildSelector) as LiteCssSelector;
				liteCssSelector.SetChildSelector(childSelector);
			}
		}
		LiteCssStringLiteral ConvertCssStringLiteral(CssStringLiteral cssStringLiteral) {
			LiteCssStringLiteral lite = new LiteCssStringLiteral();
			lite.Value = cssStringLiteral.Value;
			lite.Delimiter = cssStringLiteral.Delimiter;
			lite.Sign = cssStringLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// Selectors are converted before properties, each in source order. SelectorCount guards
		/// the selector loop, while the property loop is guarded only by a null check on
		/// Properties.
		/// </summary>
		LiteCssStyleRule ConvertCssStyleRule(CssStyleRule cssStyleRule) {
			LiteCssStyleRule lite = new LiteCssStyleRule();
			if(cssStyleRule.SelectorCount > 0) {
				foreach(BaseCssElement baseCssElement in cssStyleRule.Selectors) {
					lite.AddSelector(Convert(baseCssElement) as LiteCssSelector);
				}
			}
			if(cssStyleRule.Properties != null) {
				foreach(BaseCssElement baseCssElement in cssStyleRule.Properties) {
					lite.AddProperty(Convert(baseCssElement) as LiteCssPropertyDeclaration);
				}
			}
			return lite;
		}
		/// <summary>
		/// An empty style sheet returns at once with an empty lite sheet. Nodes may hold objects
		/// that are not BaseCssElement; the as-cast filters those out. Converted nodes, null
		/// results included, go to AddCssElement in source order.
		/// </summary>
		LiteCssStyleSheet ConvertCssStyleSheet(CssStyleSheet cssStyleSheet) {
			LiteCssStyleSheet lite = new LiteCssStyleSheet();
			if(cssStyleSheet.NodeCount == 0)
				return lite;
			foreach(object node in cssStyleSheet.Nodes) {
				BaseCssElement element = node as BaseCssElement;
				if(element != null) {
					lite.AddCssElement(Convert(element) as LiteCssElement);
				}
			}
			return lite;
		}
		/// <summary>
		/// Like the other unit literals, Unit, Value, Delimiter and Sign are copied here.
		/// </summary>
		LiteCssTimeLiteral ConvertCssTimeLiteral(CssTimeLiteral cssTimeLiteral) {
			LiteCssTimeLiteral lite = new LiteCssTimeLiteral();
			lite.Unit = cssTimeLiteral.Unit;
			lite.Value = cssTimeLiteral.Value;
			lite.Delimiter = cssTimeLiteral.Delimiter;
			lite.Sign = cssTimeLiteral.Sign;
			return lite;
		}
		/// <summary>
		/// The URI string is copied along with Delimiter and Sign. ConvertData reaches this for the
		/// CssURI kind and casts the element to CssURIReference.
		/// </summary>
		LiteCssURIReference ConvertCssURI(CssURIReference cssURIReference) {
			LiteCssURIReference lite = new LiteCssURIReference();
			lite.URI = cssURIReference.URI;
			lite.Delimiter = cssURIReference.Delimiter;
			lite.Sign = cssURIReference.Sign;
			return lite;
		}
		/// <summary>
		/// Collects an element's direct children, detail nodes first and then ordinary nodes, and
		/// flattens extern declarations on the way. For an element with detail nodes [p] and nodes
		/// [s1, s2] the result is [p, s1, s2]. Either list may be null and is then skipped.
		/// </summary>
		NodeList GetChildren(LanguageElement element) {
			NodeList children = new NodeList();
			//Use detail nodes
			if (element.DetailNodes != null)
				AddChildren(children, element.DetailNodes);
			//Use standard nodes
			if (element.Nodes != null)
				AddChildren(children, element.Nodes);
			return children;
		}
		/// <summary>
		/// Appends nodes to children, replacing each ExternDeclaration by its own children gathered
		/// through GetChildren. Nested extern blocks therefore flatten at any depth. For nodes [A,
		/// Extern{B, C}, D] the list grows by A, B, C, D, with no entry for the extern block
		/// itself.
		/// </summary>
		void AddChildren(NodeList children, NodeList nodes) {
			int n = nodes.Count;
			for (int i = 0; i < n; i++) {
				var node = nodes[i] as LanguageElement;
				//Children of external blocks may be convert directly
				//Take children of this external block
				if (node.ElementType == LanguageElementType.ExternDeclaration) {
					// The extern block's detail nodes, if any, come before its ordinary nodes
					// here, because GetChildren uses that order.
					NodeList grandchildess = GetChildren(node);
					children.AddRange(grandchildess);
					continue;
				}
				children.Add(node);
			}
		}
		//Namespace
		void ConvertChildren(LiteNamespaceElement lite, Namespace le) {
			// Namespace children are tried in a fixed order: namespace reference, extern alias,
			// type, nested namespace, member. The first converter that returns non-null wins. When
			// the child is of another kind, the as-cast hands each Convert a null and it returns
			// null, so the cascade falls through. Children that match none of these are dropped.
			NodeList children = GetChildren(le);
			int n = children.Count;
			//Convert type
			for (int i = 0; i < n; i++) {
				var child = children[i] as LanguageElement;
				if (child == null)
					continue;
				//First offer conversion of namespace reference
				LiteNamespaceReference sref = Convert(child as NamespaceReference) as LiteNamespaceReference;
				if (sref != null) {
					lite.AddGlobal(sref);
					continue;
				}
				//First offer conversion of external alias expressions
				LiteExternAlias ext = Convert(child as ExternAlias) as LiteExternAlias;
				if (ext != null) {
					lite.AddGlobal(ext);
					continue;
				}
				//1. Try type
				LiteTypeElement type = ConvertType(child);
				if (type != null) {
					lite.AddType(type);
					continue;
				}
				//2. Try namespace
				LiteNamespaceElement nsp = RequestNamespace(child as Namespace) as LiteNamespaceElement;
				if (nsp != null) {
					lite.AddNamespace(nsp);
					continue;
				}
				//3. Try member
				LiteMemberElement member = ConvertMember(child);
				if (member != null) {
					lite.AddGlobal(member);
					continue;
				}
			}
		}
		//Type
		void ConvertChildren(LiteTypeElement lite, TypeDeclaration le) {
			// Every type child is routed through ConvertMember, which tries ConvertType first, so
			// nested types arrive here as members too. Null results are skipped; methods, fields
			// and properties give null when KeepMethods is off.
			NodeList children = GetChildren(le);
			int n = children.Count;
			for (int i = 0; i < n; i++) {
				var child = children[i] as LanguageElement;
				LiteMemberElement member = ConvertMember(child);
				if (member != null)
					lite.AddMember(member);
			}
		}
		//Expression
		void ConvertTypeArguments(LiteReferenceExpression lite, TypeReferenceExpressionCollection args) {
			// Converts each type argument of a reference expression. Results that are not type
			// references are dropped, so the lite argument list can be shorter than the source
			// list.
			if (args == null || args.Count == 0)
				return;
			int n = args.Count;
			for (int i = 0; i < n; i++) {
				LiteTypeReferenceExpression expr = ConvertExpression(args[i]) as LiteTypeReferenceExpression;
				if (expr != null)
					lite.AddTypeArgument(expr);
			}
		}
		/// <summary>
		/// TypeArity is copied before the empty check, so a reference with no listed arguments
		/// still keeps its arity. Converted arguments are attached only when lite is a simple or a
		/// qualified generic reference. For any other lite kind they are converted and then
		/// discarded.
		/// </summary>
		void ConvertTypeArguments(LiteTypeReferenceExpression lite, TypeReferenceExpression le) {
			TypeReferenceExpressionCollection args = le.TypeArguments;
			lite.TypeArity = le.TypeArity;
			if (args == null || args.Count == 0)
				return;
			int n = args.Count;
			for (int i = 0; i < n; i++) {
				LiteTypeReferenceExpression expr = ConvertExpression(args[i]) as LiteTypeReferenceExpression;
				if (expr != null) {
					if (lite is LiteSimpleGenericTypeReferenceExpression) {
						var generic = lite as LiteSimpleGenericTypeReferenceExpression;
						generic.AddTypeArgument(expr);
					} else
						if (lite is LiteQualifiedGenericTypeReferenceExpression) {
							var generic = lite as LiteQualifiedGenericTypeReferenceExpression;
							generic.AddTypeArgument(expr);
						}
				}
			}
		}
		/// <summary>
		/// Converts the ancestors held in SecondaryAncestorTypes, in order. Entries that do not
		/// come back as type references are skipped.
		/// </summary>
		void ConvertSecondaryAncestorTypes(LiteTypeElement lite, TypeDeclaration le) {
			TypeReferenceExpressionCollection bases = le.SecondaryAncestorTypes;
			if (bases == null || bases.Count == 0)
				return;
			int n = bases.Count;
			for (int i = 0; i < n; i++) {
				LiteTypeReferenceExpression expr = ConvertExpression(bases[i]) as LiteTypeReferenceExpression;
				if (expr != null)
					lite.AddSecondaryAncestor(expr);
			}
		}
		//Type Element
		void ConvertAncestorTypes(LiteTypeElement lite, TypeDeclaration le) {
			// The primary ancestor goes through Convert(TypeReferenceExpression), which returns
			// null for a missing reference. A type with no primary ancestor therefore leaves it
			// unset, and the secondary ancestors are still handled afterwards.
			LiteTypeReferenceExpression expr = Convert(le.PrimaryAncestorType) as LiteTypeReferenceExpression;
			if (expr != null)
				lite.SetPrimaryAncestor(expr);
			ConvertSecondaryAncestorTypes(lite, le);
		}
		/// <summary>
		/// Type parameters live on the GenericModifier. An element without one gives null, which
		/// ConvertTypeParameters treats as an empty list.
		/// </summary>
		TypeParameterCollection GetTypeParameters(AccessSpecifiedElement le) {
			if (le == null || le.GenericModifier == null)
				return null;
			return le.GenericModifier.TypeParameters;
		}
		/// <summary>
		/// Only method and type elements can own type parameters. For any other lite element, and
		/// for a null parameter, the call does nothing.
		/// </summary>
		void AddTypeParameter(LiteElement lite, LiteTypeParameterElement param) {
			if (lite == null || param == null)
				return;
			if (lite is LiteMethodElement) {
				(lite as LiteMethodElement).AddTypeParameter(param);
				return;
			}
			if (lite is LiteTypeElement) {
				(lite as LiteTypeElement).AddTypeParameter(param);
				return;
			}
		}
		/// <summary>
		/// Attaches expressions as plain children. ConvertImplementsAndHandles uses this when the
		/// target is not a member element.
		/// </summary>
		void AddChildrenExpressions(LiteElement lite, LiteExpression[] expressions) {
			if (lite == null || expressions == null)
				return;
			int n = expressions.Length;
			for (int i = 0; i < n; i++)
				lite.AddChild(expressions[i]);
		}
		void ConvertTypeParameters(LiteElement lite, AccessSpecifiedElement le) {
			// Reads the parameters from the generic modifier and hands them to the collection
			// overload, which returns early for null or empty.
			TypeParameterCollection parameters = GetTypeParameters(le);
			ConvertTypeParameters(lite, parameters);
		}
		void ConvertTypeParameters(LiteElement lite, TypeParameterCollection typeParameters) {
			if (typeParameters == null || typeParameters.Count == 0)
				return;
			int n = typeParameters.Count;
			// Each type parameter is converted and offered to AddTypeParameter, which ignores
			// nulls, so parameters that fail to convert are simply missing.
			for (int i = 0; i < n; i++) {
				LiteTypeParameterElement element = Convert(typeParameters[i]) as LiteTypeParameterElement;
				AddTypeParameter(lite, element);
			}
		}
		/// <summary>
		/// Accepts either parameter flavour found in template parameter lists and routes it to its
		/// own Convert overload. Anything else yields null.
		/// </summary>
		LiteTypeParameterElement ConvertTypeOrTemplateParameter(LanguageElement param) {
			if (param == null)
				return null;
			if (param is TypeParameter)
				return Convert(param as TypeParameter) as LiteTypeParameterElement;
			if (param is TemplateParameter)
				return Convert(param as TemplateParameter) as LiteTypeParameterElement;
			return null;
		}
		/// <summary>
		/// Used for template modifiers, whose parameter lists may mix type and template parameters.
		/// Converted ones are attached to the type or member in order, and failures are skipped.
		/// </summary>
		void ConvertTypeOrTemplateParameters(LiteElement lite, LanguageElementCollection parameters) {
			if (parameters == null || parameters.Count == 0)
				return;
			int n = parameters.Count;
			for (int i = 0; i < n; i++) {
				LiteTypeParameterElement element = ConvertTypeOrTemplateParameter(parameters[i]);
				if (element != null)
					AddTypeParameter(lite, element);
			}
		}
		/// <summary>
		/// Handles expressions are attached only when the lite element is a method; for other kinds
		/// they are neither converted nor kept. Implements expressions go to the member when lite
		/// is a member element and otherwise become plain children, so they are kept in both cases.
		/// </summary>
		void ConvertImplementsAndHandles(LiteElement lite, Member le) {
			LiteMemberElement member = lite as LiteMemberElement;
			if (le.HandlesExpressions != null) {
				LiteMethodElement method = member as LiteMethodElement;
				if (method != null) {
					LiteExpression[] expressions = ConvertExpressions(le.HandlesExpressions);
					if (expressions != null)
						for (int i = 0; i < expressions.Length; i++)
							method.AddHandlesExpression(expressions[i]);
				}
			}
			if (le.ImplementsExpressions != null) {
				LiteExpression[] expressions = ConvertExpressions(le.ImplementsExpressions);
				if (member != null)
					member.AddImplements(expressions);
				else
					AddChildrenExpressions(lite, expressions);
			}
		}
		/// <summary>
		/// Constraints are converted in declaration order. Any that do not come back as constraint
		/// elements are dropped.
		/// </summary>
		void ConvertTypeParameterConstraints(LiteTypeParameterElement lite, TypeParameter le) {
			TypeParameterConstraintCollection constraints = le.Constraints;
			if (constraints == null || constraints.Count == 0)
				return;
			int n = constraints.Count;
			for (int i = 0; i < n; i++) {
				LiteTypeParameterConstraintElement element = Convert(constraints[i]) as LiteTypeParameterConstraintElement;
				if (element != null)
					lite.AddConstraint(element);
			}
		}
		/// <summary>
		/// Returns null only for a null collection; an empty one gives an empty array. Expressions
		/// that do not convert are left out, so the array may be shorter than the input and
		/// positions may shift. Three arguments whose middle one has an unmapped kind give a
		/// two-element array holding the first and third.
		/// </summary>
		LiteExpression[] ConvertExpressions(ExpressionCollection arrayBounds) {
			if (arrayBounds == null)
				return null;
			ArrayList arrayList = new ArrayList();
			for (int i = 0; i < arrayBounds.Count; i++) {
				LiteExpression expr = ConvertExpression(arrayBounds[i]);
				if (expr != null)
					arrayList.Add(expr);
			}
			return (LiteExpression[])arrayList.ToArray(typeof(LiteExpression));
		}
		/// <summary>
		/// Unlike ConvertExpressions, this keeps one entry per input. An item that is not a Param
		/// reaches Convert as null and a null entry is added, so positions line up with the source
		/// parameter list.
		/// </summary>
		LiteParameterElementCollection ConvertParameters(LanguageElementCollection parameters) {
			if (parameters == null)
				return null;
			LiteParameterElementCollection liteParameters = new LiteParameterElementCollection();
			for (int i = 0; i < parameters.Count; i++) {
				liteParameters.Add(Convert(parameters[i] as Param));
			}
			return liteParameters;
		}
		/// <summary>
		/// Copies every modifier flag the access-specified element exposes, together with
		/// visibility and whether the member has a delimited block.
		/// </summary>
		void ConvertMemberFlags(LiteMemberElement lite, AccessSpecifiedElement le) {
			if (lite == null || le == null)
				return;
			lite.Visibility = le.Visibility;
			lite.IsAbstract = le.IsAbstract;
			lite.IsNew = le.IsNew;
			lite.IsOverride = le.IsOverride;
			lite.IsSealed = le.IsSealed;
			lite.IsExtern = le.IsExtern;
			lite.IsExplicitInterfaceMember = le.IsExplicitInterfaceMember;
			lite.IsReadOnly = le.IsReadOnly;
			lite.IsPartial = le.IsPartial;
			lite.IsStatic = le.IsStatic;
			lite.IsVirtual = le.IsVirtual;
			lite.IsConstVolatile = le.IsConstVolatile;
			lite.IsVolatile = le.IsVolatile;
			lite.IsWithEvents = le.IsWithEvents;
			lite.IsConst = le.IsConst;
			lite.IsDefaultVisibility = le.IsDefaultVisibility;
			lite.HasDelimitedBlock = le.HasDelimitedBlock;
		}
		/// <summary>
		/// Accessors expose only visibility and block delimitation, so the other flags keep their
		/// defaults.
		/// </summary>
		void ConvertMemberFlags(LiteMemberElement lite, Accessor le) {
			if (lite == null || le == null)
				return;
			lite.Visibility = le.Visibility;
			lite.HasDelimitedBlock = le.HasDelimitedBlock;
		}
		/// <summary>
		/// Method-only flags, including the Lib and Alias strings, are copied separately from the
		/// general member flags.
		/// </summary>
		void ConvertMethodFlags(LiteMethodElement lite, Method le) {
			if (lite == null || le == null)
				return;
			lite.IsMemberFunctionConst = le.IsMemberFunctionConst;
			lite.Lib = le.Lib;
			lite.Alias = le.Alias;
			lite.IsClassOperator = le.IsClassOperator;
			lite.IsImplicitCast = le.IsImplicitCast;
			lite.IsExplicitCast = le.IsExplicitCast;
		}
		/// <summary>
		/// A member name qualifier, when present, is converted as an expression and stored on the
		/// lite member. Without one, NameQualifier is left untouched.
		/// </summary>
		void ConvertMemberQualifier(LiteMemberElement element, AccessSpecifiedElement member) {
			if (element == null || member == null)
				return;
			if (member.NameQualifier == null)
				return;
			var name = ConvertExpression(member.NameQualifier);
			element.NameQualifier = name;
		}
		/// <summary>
		/// Skipped when NameQualifier is the same object as Qualifier, compared by reference. A
		/// qualifier is therefore not also stored as NameQualifier.
		/// </summary>
		void ConvertNameQualifier(LiteReferenceExpression element, ReferenceExpressionBase reference) {
			if (element == null || reference == null)
				return;
			if (reference.NameQualifier == null)
				return;
			if (reference.NameQualifier == reference.Qualifier)
				return;
			var name = ConvertExpression(reference.NameQualifier);
			element.NameQualifier = name;
		}
		/// <summary>
		/// Same steps as ConvertMemberQualifier, but the target is a local declaration statement.
		/// </summary>
		void ConvertNameQualifier(LiteVariableDeclarationStatement element, AccessSpecifiedElement member) {
			if (element == null || member == null)
				return;
			if (member.NameQualifier == null)
				return;
			var name = ConvertExpression(member.NameQualifier);
			element.NameQualifier = name;
		}
		/// <summary>
		/// Records a location with empty ranges. The proxy is looked up without the cache. When
		/// none is found, the element's own file node is used, and if neither is a SourceFile
		/// nothing is recorded.
		/// </summary>
		void ConvertEmptyLocation(LiteElement lite, LanguageElement le) {
			if (lite == null || le == null)
				return;
			//Take source file proxy
			SourceFile sfp = SourceModelUtils.GetSourceFileProxy(le.FileNode) as SourceFile;
			if (sfp == null)
				sfp = le.FileNode as SourceFile;
			if (sfp == null)
				return;
			lite.AddLocation(sfp, SourceRange.Empty, SourceRange.Empty);
		}
		/// <summary>
		/// Copies whether the statement body is delimited.
		/// </summary>
		void ConvertHasBlock(LiteStatement lite, DelimiterCapableBlock le) {
			if (lite == null || le == null)
				return;
			lite.HasDelimitedBlock = le.HasDelimitedBlock;
		}
		/// <summary>
		/// Default location: the element's full Range plus its NameRange.
		/// </summary>
		void ConvertLocation(LiteElement lite, LanguageElement le) {
			ConvertLocation(lite, le, le.NameRange);
		}

		/// <summary>
		/// A one-entry cache keyed by reference. Converting elements of files F1, F1, F2, F1 in
		/// that order makes three proxy lookups, because each switch of file replaces the entry.
		/// Before the first lookup both fields are null, so a null file node matches and returns
		/// null without calling SourceModelUtils.
		/// </summary>
		SourceFile GetSourceFileProxy(SourceFile fileNode) {
			if (object.ReferenceEquals(_CachedFileNode, fileNode))
				return _CachedFileNodeProxy;
			_CachedFileNode = fileNode;
			_CachedFileNodeProxy = SourceModelUtils.GetSourceFileProxy(fileNode) as SourceFile;
			return _CachedFileNodeProxy;
		}
		/// <summary>
		/// Records the element's Range with the given name range; RequestNamespace passes a
		/// narrower range for each part of a dotted name. The proxy from the cache is passed to
		/// AddLocation whether or not it is null.
		/// </summary>
		void ConvertLocation(LiteElement lite, LanguageElement le, SourceRange nameRange) {
			if (lite == null || le == null)
				return;
			SourceFile sfp = GetSourceFileProxy(le.FileNode);
			lite.AddLocation(sfp, le.Range, nameRange);
		}
		/// <summary>
		/// Location for wrapper statements. An element with an empty Range falls back to its
		/// NameRange, and the same range is used as both range and name range. The proxy is not
		/// cached here, and nothing is recorded without one.
		/// </summary>
		void ConvertFakeStatementLocation(LiteElement lite, LanguageElement le) {
			if (lite == null || le == null)
				return;
			SourceFile sfp = SourceModelUtils.GetSourceFileProxy(le.FileNode) as SourceFile;
			if (sfp == null)
				return;
			SourceRange range = le.Range;
			if (range.IsEmpty)
				range = le.NameRange;
			lite.AddLocation(sfp, range, range);
		}
		/// <summary>
		/// Mirrors IsFakeNode, so lite elements built from synthetic source nodes can be told apart
		/// from real ones.
		/// </summary>
		void ConvertFakeFlag(LiteElement lite, LanguageElement le) {
			if (lite == null || le == null)
				return;
			lite.SetFakeFlag(le.IsFakeNode);
		}
		/// <summary>
		/// Kinds that ConvertElements converts directly. Anything else is kept as a raw element,
		/// and only its children are converted later by AddConvertedElements.
		/// </summary>
		bool ElementCanBeConverted(LanguageElement le) {
			return le != null && (
					  le is Namespace ||
					  le is TypeDeclaration ||
					  le is DelegateDefinition ||
					  le is Member ||
					  ElementIsStatementToConvert(le) ||
					  le is Expression
			   );
		}
		/// <summary>
		/// Statement-like kinds that ConvertStatement handles. Variables and constants are listed
		/// here, so ConvertElementToStatement turns even a field declaration into a declaration
		/// statement.
		/// </summary>
		bool ElementIsStatementToConvert(LanguageElement le) {
			return le != null && (
					le is InitializedVariable ||
					le is InitializedVolatile ||
					le is Volatile ||
					le is Const ||
					le is ConstVolatile ||
					le is Variable ||
					le is MethodCall ||
					le is AddHandler ||
					le is RemoveHandler ||
					le is Continue ||
					le is Break ||
					le is UsingStatement ||
					le is Fixed ||
					le is With ||
					le is Lock ||
					le is ForEach ||
					le is For ||
					le is Do ||
					le is While ||
					le is Try ||
					le is Catch ||
					le is Finally ||
					le is CaseClause ||
					le is Case ||
					le is Switch ||
					le is ElseIf ||
					le is If ||
					le is Else ||
					le is NestedMethod ||
					le is YieldReturn ||
					le is YieldBreak ||
					le is Return ||
					le is Throw ||
					le is Assignment ||
					le is NamespaceReference ||
					le is OptionStatement ||
					le is Unchecked ||
					le is Checked ||
					le is UnsafeStatement ||
					IsEmptyStatement(le)
			   );
		}
		/// <summary>
		/// An empty statement is recognised as a compound statement named ";" with no nodes and no
		/// detail nodes. A block with any content is not treated as empty.
		/// </summary>
		bool IsEmptyStatement(LanguageElement element) {
			return element != null &&
					element.ElementType == LanguageElementType.CompoundStatement &&
					element.Name == ";" &&
					element.NodeCount == 0 &&
					element.DetailNodeCount == 0;
		}
		/// <summary>
		/// Reports whether an already converted child with the same name has a name range list
		/// containing this element's NameRange. nameRanges runs parallel to children and is read by
		/// index, so both must hold the same number of entries.
		/// </summary>
		bool ElementsContains(IElementCollection children, ITextRangeCollection[] nameRanges, LiteElement lite, LanguageElement element) {
			IElementCollection childrenCopy = children;
			if (childrenCopy == null || childrenCopy.Count == 0)
				return false;
			int n = childrenCopy.Count;
			for (int i = 0; i < n; i++) {
				IElement child = childrenCopy[i];
				ITextRangeCollection childNameRanges = nameRanges[i];
				if (childNameRanges != null && childNameRanges.Count != 0 && child.Name == element.Name)
					if (childNameRanges.IndexOf(element.NameRange) >= 0)
						return true;
			}
			return false;
		}
		/// <summary>
		/// Removes source elements that already have a converted counterpart in lite, and also
		/// every ConstructorInitializer. Name ranges are captured once, up front. The loop runs
		/// backward so that RemoveAt does not shift items not yet visited. With [a, b, c] where b
		/// and c match, index 2 and then index 1 are removed and a stays; a forward walk would skip
		/// c once b was gone.
		/// </summary>
		void ExcludeConvertedElements(LiteElement lite, NodeList elements) {
			if (elements == null || elements.Count == 0) return;
			IElementCollection lchildren = lite.Children;
			if (lchildren == null || lchildren.Count == 0) return;
			int n = lchildren.Count;
			ITextRangeCollection[] nameRanges = new ITextRangeCollection[n];
			for (int i = 0; i < n; i++)
				nameRanges[i] = lchildren[i].NameRanges;
			n = elements.Count;
			//Walk backward
			for (int i = n - 1; i >= 0; i--) {
				LanguageElement child = elements[i] as LanguageElement;
				if (child != null) {
					if (ElementsContains(lchildren, nameRanges, lite, child) || child is ConstructorInitializer) {
						elements.RemoveAt(i);
						continue;
					}
				}
			}
		}
		/// <summary>
		/// Member attributes are converted through ConvertElementList and cast. Items that are not
		/// attribute elements reach AddAttribute as null.
		/// </summary>
		void ConvertElementAttributes(LiteMemberElement lite, CodeElement le) {
			if (lite == null || le == null)
				return;
			NodeList attribs = le.Attributes;
			IElementCollection result = ConvertElementList(attribs);
			if (result == null)
				return;
			for (int i = 0; i < result.Count; i++)
				lite.AddAttribute(result[i] as LiteAttributeElement);
		}
		/// <summary>
		/// Same pattern for the attributes held inside an attribute section.
		/// </summary>
		void ConvertElementAttributes(LiteAttributeSectionElement lite, AttributeSection le) {
			if (lite == null || le == null)
				return;
			NodeList attributes = le.AttributeCollection;
			IElementCollection result = ConvertElementList(attributes);
			if (result == null)
				return;
			for (int i = 0; i < result.Count; i++)
				lite.AddAttribute(result[i] as LiteAttributeElement);
		}
		/// <summary>
		/// Same pattern for parameter attributes.
		/// </summary>
		void ConvertElementAttributes(LiteParameterElement lite, CodeElement param) {
			if (lite == null || param == null)
				return;
			NodeList attribs = param.Attributes;
			IElementCollection result = ConvertElementList(attribs);
			if (result == null)
				return;
			for (int i = 0; i < result.Count; i++)
				lite.AddAttribute(result[i] as LiteAttributeElement);
		}
		/// <summary>
		/// Same pattern for type parameter attributes.
		/// </summary>
		void ConvertElementAttributes(LiteTypeParameterElement lite, CodeElement param) {
			if (lite == null || param == null)
				return;
			NodeList attribs = param.Attributes;
			IElementCollection result = ConvertElementList(attribs);
			if (result == null)
				return;
			for (int i = 0; i < result.Count; i++)
				lite.AddAttribute(result[i] as LiteAttributeElement);
		}
		/// <summary>
		/// Converts the detail nodes and ordinary nodes of le into lite, with extern declarations
		/// flattened by GetChildren.
		/// </summary>
		void ConvertAllElementNodes(LiteElement lite, LanguageElement le) {
			NodeList elements = GetChildren(le);
			ConvertElementNodes(lite, le, elements);
		}
		/// <summary>
		/// Body conversion in two phases. ConvertElements first converts what it can and reports
		/// whether a local variable or using declaration was seen. AddConvertedElements then
		/// attaches the results and wraps them in a fake statement in that case.
		/// </summary>
		void ConvertElementNodes(LiteElement lite, LanguageElement le, NodeList elements) {
			if (lite == null || le == null)
				return;
			if (elements == null)
				return;
			IElementCollection convertedElements = new IElementCollection();
			bool needCreateFakeStatement = ConvertElements(convertedElements, elements);
			AddConvertedElements(lite, le, convertedElements, needCreateFakeStatement);
		}

		/// <summary>
		/// True only for variables flagged as local, not for fields or parameters.
		/// </summary>
		bool IsLocalVariable(LanguageElement element) {
			return element != null && element is BaseVariable && ((BaseVariable)element).IsLocal;
		}
		bool IsUsingDeclaration(LanguageElement element) {
			return element != null && element is NamespaceReference;
		}
		bool IsForEachDeclaration(LanguageElement element) {
			return element != null && element is ForEach;
		}
		bool IsCatchDeclaration(LanguageElement element) {
			return element != null && element is Catch;
		}
		
		/// <summary>
		/// Converts a node list into collector and returns whether any local variable or using
		/// declaration was found. Constructor initializers are skipped, and extern declarations are
		/// replaced by their converted nodes. Elements outside ElementCanBeConverted are added raw
		/// for AddConvertedElements to open up, and elements that convert to null are dropped.
		/// </summary>
		bool ConvertElements(IElementCollection collector, NodeList elements) {
			if (elements == null || collector == null)
				return false;
			bool needCreateFakeStatement = false;
			for (int i = 0, n = elements.Count; i < n; i++) {
				var child = elements[i] as LanguageElement;
				if (child == null || child is ConstructorInitializer)
					continue;
				if (child is ExternDeclaration) {
					var extDecl = (ExternDeclaration)child;
					//Take children of this external block
					ConvertElements(collector, extDecl.Nodes);
					continue;
				}
				if (ElementCanBeConverted(child)) {
					// One local or using declaration anywhere in the list sets the flag, and
					// nothing clears it again. A single such child is therefore enough to wrap the
					// whole list.
					if (IsLocalVariable(child) || IsUsingDeclaration(child)) {
						needCreateFakeStatement = true;
					}
					LiteElement lite = ConvertElement(child) as LiteElement;
					if (lite != null)
						collector.Add(lite);
				} else
					collector.Add(child);
			}
			return needCreateFakeStatement;
		}

		/// <summary>
		/// When addStatement is set and le is a Statement, every child goes under a new
		/// LiteFakeStatement that is itself a child of lite. An If whose body declares a local gets
		/// one fake statement child holding the whole body. Raw language elements do not become
		/// nodes themselves: their children are converted straight into the current parent, which
		/// hoists them one level.
		/// </summary>
		void AddConvertedElements(LiteElement lite, LanguageElement le, IElementCollection elements, bool addStatement) {
			if (lite == null || elements == null)
				return;
			LiteElement parentElement = lite;
			if (addStatement && le is Statement) {
				parentElement = new LiteFakeStatement();
				ConvertFakeStatementLocation(parentElement, le);
				parentElement.SetParent(lite);
				lite.AddChild(parentElement);
			}
			for (int i = 0, n = elements.Count; i < n; i++) {
				IElement element = elements[i];
				if (element != null) {
					if (element is LiteElement) {
						parentElement.AddChild(element as LiteElement);
					} else if (element is LanguageElement) {
						ConvertAllElementNodes(parentElement, element as LanguageElement);
					}
				}
			}
		}

		/// <summary>
		/// Parameters take only the implicit and returned-value flags from the variable.
		/// </summary>
		void ConvertLocalDeclarationFlags(LiteParameterElement param, BaseVariable var) {
			param.IsImplicit = var.IsImplicit;
			param.IsReturnedValue = var.IsReturnedValue;
		}
		/// <summary>
		/// Local declarations also get the iteration expression when the variable has one, plus the
		/// converted array name modifiers.
		/// </summary>
		void ConvertLocalDeclarationFlags(LiteVariableDeclarationStatement statement, BaseVariable var) {
			statement.IsImplicit = var.IsImplicit;
			statement.IsReturnedValue = var.IsReturnedValue;
			Expression expr = var.IterationExpression as Expression;
			if (expr != null)
				statement.IterationExpression = ConvertExpression(expr);
			ConvertModifiers(statement, var);
		}
		/// <summary>
		/// Array name modifiers are converted and set only when at least one exists.
		/// </summary>
		void ConvertModifiers(LiteVariableDeclarationStatement statement, BaseVariable var) {
			IElementCollection coll = ConvertElementList(var.ArrayNameModifiers);
			if (coll != null && coll.Count > 0)
				statement.SetModifiers(coll);
		}

		/// <summary>
		/// Maps type-like element kinds to their converters. The direct casts mean a converter that
		/// returns something other than a LiteTypeElement throws. Template modifiers use an
		/// as-cast, because they may wrap a member instead and then yield null.
		/// </summary>
		LiteTypeElement ConvertType(LanguageElement le) {
			if (le == null)
				return null;
			switch (le.ElementType) {
				case LanguageElementType.Module:
					return (LiteTypeElement)Convert(le as Module);
				case LanguageElementType.Class:
					return (LiteTypeElement)Convert(le as Class);
				case LanguageElementType.Interface:
					return (LiteTypeElement)Convert(le as Interface);
				case LanguageElementType.Enumeration:
					return (LiteTypeElement)Convert(le as Enumeration);
				case LanguageElementType.ManagedClass:
					return (LiteTypeElement)Convert(le as ManagedClass);
				case LanguageElementType.ManagedStruct:
					return (LiteTypeElement)Convert(le as ManagedStruct);
				case LanguageElementType.ValueClass:
					return (LiteTypeElement)Convert(le as ValueClass);
				case LanguageElementType.ValueStruct:
					return (LiteTypeElement)Convert(le as ValueStruct);
				case LanguageElementType.InterfaceClass:
					return (LiteTypeElement)Convert(le as InterfaceClass);
				case LanguageElementType.InterfaceStruct:
					return (LiteTypeElement)Convert(le as InterfaceStruct);
				case LanguageElementType.Union:
					return (LiteTypeElement)Convert(le as Union);
				case LanguageElementType.Struct:
					return (LiteTypeElement)Convert(le as Struct);
				case LanguageElementType.DelegateDefinition:
					return (LiteTypeElement)Convert(le as DelegateDefinition);
				case LanguageElementType.ElaboratedTypeReference:
					return (LiteTypeElement)Convert(le as ElaboratedTypeReference);
				case LanguageElementType.TemplateModifier:
					return Convert(le as TemplateModifier) as LiteTypeElement;
			}
			return null;
		}

		/// <summary>
		/// Shared body for class-like types, in this order: location, member flags, ancestors,
		/// members, type parameters, attributes. These types do not have their fake flag set here.
		/// </summary>
		void ConvertTypeInternals(LiteTypeElement element, TypeDeclaration type) {
			ConvertLocation(element, type);
			ConvertMemberFlags(element, type);
			ConvertAncestorTypes(element, type);
			ConvertChildren(element, type);
			ConvertTypeParameters(element, type);
			ConvertElementAttributes(element, type);
		}

		/// <summary>
		/// The project's source model, when it is a ProjectSourceModelCache, carries the
		/// KeepMethods switch. A null project or another model type gives null.
		/// </summary>
		ProjectSourceModelCache GetProjectSourceModelCache(IProjectElement project) {
			if (project == null)
				return null;
			return project.SourceModel as ProjectSourceModelCache;
		}

		/// <summary>
		/// Types are tried first and are kept whatever KeepMethods says. When the project has a
		/// cache with KeepMethods off, every other member kind returns null, fields and enum
		/// elements included. Several element kinds share a converter; Volatile, ImplicitVariable
		/// and Variable all use the Variable overload.
		/// </summary>
		LiteMemberElement ConvertMember(LanguageElement le) {
			if (le == null)
				return null;
			LiteMemberElement type = ConvertType(le);
			if (type != null)
				return type;
			var cache = GetProjectSourceModelCache(le.Project);
			if (cache != null && !cache.KeepMethods)
				return null;
			switch (le.ElementType) {
				case LanguageElementType.Method:
				case LanguageElementType.MethodPrototype:
					return (LiteMemberElement)Convert(le as Method);
				case LanguageElementType.Property:
					return (LiteMemberElement)Convert(le as Property);
				case LanguageElementType.Get:
					return (LiteMemberElement)Convert(le as Get);
				case LanguageElementType.Set:
					return (LiteMemberElement)Convert(le as Set);
				case LanguageElementType.Event:
					return (LiteMemberElement)Convert(le as Event);
				case LanguageElementType.EventAdd:
					return (LiteMemberElement)Convert(le as EventAdd);
				case LanguageElementType.EventRemove:
					return (LiteMemberElement)Convert(le as EventRemove);
				case LanguageElementType.InitializedVariable:
				case LanguageElementType.InitializedVolatile:
					return (LiteMemberElement)Convert(le as InitializedVariable);
				case LanguageElementType.Const:
				case LanguageElementType.ConstVolatile:
					return (LiteMemberElement)Convert(le as Const);
				case LanguageElementType.BitFieldVolatile:
					return (LiteMemberElement)Convert(le as BitFieldVolatile);
				case LanguageElementType.BitFieldVariable:
					return (LiteMemberElement)Convert(le as BitFieldVariable);
				case LanguageElementType.BitFieldConst:
					return (LiteMemberElement)Convert(le as BitFieldConst);
				case LanguageElementType.Volatile:
				case LanguageElementType.ImplicitVariable:
				case LanguageElementType.Variable:
					return (LiteMemberElement)Convert(le as Variable);
				case LanguageElementType.EnumElement:
					return (LiteMemberElement)Convert(le as EnumElement);
				case LanguageElementType.TemplateModifier:
					return Convert(le as TemplateModifier) as LiteMemberElement;
			}
			return null;
		}
		/// <summary>
		/// The type tests run in a fixed order and the first match wins. A class tested earlier
		/// therefore takes precedence over any base class tested later: ImplicitVariable comes
		/// before InitializedVariable, Const and Variable, and ElseIf before If. Reordering these
		/// checks can change which statement class comes out. The empty-statement check comes last,
		/// so it sees only elements no class test matched.
		/// </summary>
		LiteElement ConvertStatement(LanguageElement element) {
			if (element is QueryIdent)
				return (LiteElement)ConvertToStatement(element as QueryIdent);
			else if (element is ImplicitVariable)
				return (LiteElement)ConvertToStatement(element as ImplicitVariable);
			else if (element is InitializedVariable)
				return (LiteElement)ConvertToStatement(element as InitializedVariable);
			else if (element is Const) {
				return (LiteElement)ConvertToStatement(element as Const);
			} else if (element is Variable) {
				return (LiteElement)ConvertToStatement(element as Variable);
			} else if (element is MethodCall) {
				return (LiteElement)ConvertToStatement(element as MethodCall);
			} else if (element is AddHandler) {
				return (LiteElement)ConvertToStatement(element as AddHandler);
			} else if (element is RemoveHandler) {
				return (LiteElement)ConvertToStatement(element as RemoveHandler);
			} else if (element is UsingStatement) {
				return (LiteElement)ConvertToStatement(element as UsingStatement);
			} else if (element is Fixed) {
				return (LiteElement)ConvertToStatement(element as Fixed);
			} else if (element is With) {
				return (LiteElement)ConvertToStatement(element as With);
			} else if (element is Lock) {
				return (LiteElement)ConvertToStatement(element as Lock);
			} else if (element is Continue) {
				return (LiteElement)ConvertToStatement(element as Continue);
			} else if (element is Break) {
				return (LiteElement)ConvertToStatement(element as Break);
			} else if (element is ForEach) {
				return (LiteElement)ConvertToStatement(element as ForEach);
			} else if (element is For) {
				return (LiteElement)ConvertToStatement(element as For);
			} else if (element is Do) {
				return (LiteElement)ConvertToStatement(element as Do);
			} else if (element is While) {
				return (LiteElement)ConvertToStatement(element as While);
			} else if (element is Try) {
				return (LiteElement)ConvertToStatement(element as Try);
			} else if (element is Catch) {
				return (LiteElement)ConvertToStatement(element as Catch);
			} else if (element is Finally) {
				return (LiteElement)ConvertToStatement(element as Finally);
			} else if (element is CaseClause) {
				return (LiteElement)ConvertToStatement(element as CaseClause);
			} else if (element is Case) {
				return (LiteElement)ConvertToStatement(element as Case);
			} else if (element is Switch) {
				return (LiteElement)ConvertToStatement(element as Switch);
			} else if (element is ElseIf) {
				return (LiteElement)ConvertToStatement(element as ElseIf);
			} else if (element is If) {
				return (LiteElement)ConvertToStatement(element as If);
			} else if (element is Else) {
				return (LiteElement)ConvertToStatement(element as Else);
			} else if (element is Return) {
				return (LiteElement)ConvertToStatement(element as Return);
			} else if (element is YieldReturn) {
				return (LiteElement)ConvertToStatement(element as YieldReturn);
			} else if (element is YieldBreak) {
				return (LiteElement)ConvertToStatement(element as YieldBreak);
			} else if (element is Throw) {
				return (LiteElement)ConvertToStatement(element as Throw);
			} else if (element is NestedMethod) {
				return (LiteElement)ConvertToStatement(element as NestedMethod);
			} else if (element is Assignment) {
				return (LiteElement)ConvertToStatement(element as Assignment);
			} else if (element is NamespaceReference) {
				return (LiteElement)ConvertToStatement(element as NamespaceReference);
			} else if (element is OptionStatement) {
				return (LiteElement)ConvertToStatement(element as OptionStatement);
			} else if (element is Unchecked) {
				return (LiteElement)ConvertToStatement(element as Unchecked);
			} else if (element is Checked) {
				return (LiteElement)ConvertToStatement(element as Checked);
			} else if (element is UnsafeStatement) {
				return (LiteElement)ConvertToStatement(element as UnsafeStatement);
			} else if (IsEmptyStatement(element)) {
				return ConvertEmptyStatement(element as Statement);
			}
			return null;
		}
		/// <summary>
		/// An empty statement keeps its name, the ";" that identified it, and gets an ordinary
		/// location and fake flag.
		/// </summary>
		LiteStatement ConvertEmptyStatement(Statement statement) {
			if (statement == null)
				return null;
			LiteEmptyStatement liteStatement = new LiteEmptyStatement();
			liteStatement.Name = statement.Name;
			ConvertLocation(liteStatement, statement);
			ConvertFakeFlag(liteStatement, statement);
			return liteStatement;
		}
		/// <summary>
		/// Optional parameters become LiteOptionalParameterElement, with the default value
		/// expression converted when present. Others become plain parameter elements. The type is
		/// passed in already converted.
		/// </summary>
		LiteParameterElement CreateParameterElement(Param parameter, LiteTypeReferenceExpression type) {
			if (parameter == null)
				return null;
			LiteParameterElement result = null;
			if (!parameter.IsOptional)
				result = new LiteParameterElement(parameter.Name, type);
			else {
				var opt = new LiteOptionalParameterElement(parameter.Name, type);
				Expression defExpr = parameter.DefaultValueExpression;
				if (defExpr != null)
					opt.DefaultValue = ConvertExpression(defExpr);
				result = opt;
			}
			return result;
		}
		/// <summary>
		/// Picks the lite kind from the variable's role: a field element for fields, a parameter
		/// element for parameters, and a declaration statement for locals and for any other
		/// variable. The two declaration branches copy the same flags. Method and accessor
		/// converters use this for their implicit variables.
		/// </summary>
		IBaseVariable ConvertBaseVariable(BaseVariable variable) {
			if (variable == null)
				return null;
			IBaseVariable var = variable;
			LiteTypeReferenceExpression type = Convert(variable.MemberTypeReference) as LiteTypeReferenceExpression;
			IBaseVariable liteVar = null;
			if (var.IsField) {
				var field = new LiteFieldElement(variable.Name, type);
				field.IsTypeDef = variable.IsTypeDef;
				field.IsObjectCreationInit = variable.IsObjectCreationInit;
				field.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
				field.IsVolatile = variable.IsVolatile;
				field.IsWithEvents = variable.IsWithEvents;
				liteVar = field;
				ConvertModifiers(field, variable);
			} else if (var.IsParameter) {
				var param = CreateParameterElement(variable as Param, type);
				param.IsImplicit = variable.IsImplicit;
				param.IsReturnedValue = variable.IsReturnedValue;
				liteVar = param;
			} else if (var.IsLocal) {
				var local = new LiteVariableDeclarationStatement(variable.Name, type);
				local.IsImplicit = variable.IsImplicit;
				local.IsReturnedValue = variable.IsReturnedValue;
				local.IsTypeDef = variable.IsTypeDef;
				local.IsObjectCreationInit = variable.IsObjectCreationInit;
				local.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
				liteVar = local;
				ConvertModifiers(local, variable);
			} else {
				var otherVar = new LiteVariableDeclarationStatement(variable.Name, type);
				otherVar.IsImplicit = variable.IsImplicit;
				otherVar.IsReturnedValue = variable.IsReturnedValue;
				otherVar.IsTypeDef = variable.IsTypeDef;
				otherVar.IsObjectCreationInit = variable.IsObjectCreationInit;
				otherVar.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
				liteVar = otherVar;
				ConvertModifiers(otherVar, variable);
			}
			return liteVar;
		}

		//Expression
		LiteExpression ConvertExpression(Expression le) {
			// Dispatches on ElementType to the typed Convert overloads. Several kinds share one
			// converter; seven kinds, HandleSet among them, use the TypeCastExpression one.
			// Chained as-casts pick a base-class overload for derived kinds. Unlisted kinds return
			// null.
			if (le == null)
				return null;
			LiteExpression e = null;
			switch (le.ElementType) {
				//LINQ
				case LanguageElementType.AggregateExpression:
					e = (LiteExpression)Convert(le as AggregateExpression);
					break;
				case LanguageElementType.AwaitExpression:
					e = (LiteExpression)Convert(le as AwaitExpression);
					break;
				case LanguageElementType.FromExpression:
					e = (LiteExpression)Convert(le as FromExpression);
					break;
				case LanguageElementType.InExpression:
					e = (LiteExpression)Convert(le as InExpression);
					break;
				case LanguageElementType.JoinExpression:
					e = (LiteExpression)Convert(le as JoinExpression);
					break;
				case LanguageElementType.JoinIntoExpression:
					e = (LiteExpression)Convert(le as JoinIntoExpression);
					break;
				case LanguageElementType.QueryExpression:
					e = (LiteExpression)Convert(le as QueryExpression);
					break;
				case LanguageElementType.LetExpression:
					e = (LiteExpression)Convert(le as LetExpression);
					break;
				case LanguageElementType.WhereExpression:
					e = (LiteExpression)Convert(le as WhereExpression);
					break;
				case LanguageElementType.OrderingExpression:
					e = (LiteExpression)Convert(le as OrderingExpression);
					break;
				case LanguageElementType.OrderByExpression:
					e = (LiteExpression)Convert(le as OrderByExpression);
					break;
				case LanguageElementType.SelectExpression:
					e = (LiteExpression)Convert(le as SelectExpression);
					break;
				case LanguageElementType.IntoExpression:
					e = (LiteExpression)Convert(le as IntoExpression);
					break;
				case LanguageElementType.GroupByExpression:
					e = (LiteExpression)Convert(le as GroupByExpression);
					break;
				case LanguageElementType.LambdaExpression:
					e = (LiteExpression)Convert(le as LambdaExpression);
					break;
				case LanguageElementType.LambdaFunctionExpression:
					e = (LiteExpression)Convert(le as LambdaFunctionExpression);
					break;
				case LanguageElementType.ObjectInitializerExpression:
					e = (LiteExpression)Convert(le as ObjectInitializerExpression);
					break;
				case LanguageElementType.MemberInitializerExpression:
					e = (LiteExpression)Convert(le as MemberInitializerExpression);
					break;
				//1. Main expression
				case LanguageElementType.AddressOfExpression:
					e = (LiteExpression)Convert(le as AddressOfExpression);
					break;
				case LanguageElementType.AnonymousMethodExpression:
					e = (LiteExpression)Convert(le as AnonymousMethodExpression);
					break;
				case LanguageElementType.ArgumentDirectionExpression:
					e = (LiteExpression)Convert(le as ArgumentDirectionExpression);
					break;
				case LanguageElementType.ArrayCreateExpression:
					e = (LiteExpression)Convert(le as ArrayCreateExpression);
					break;
				case LanguageElementType.ArrayInitializerExpression:
					e = (LiteExpression)Convert(le as ArrayInitializerExpression);
					break;
				case LanguageElementType.ObjectCollectionInitializer:
					e = (LiteExpression)Convert(le as ObjectCollectionInitializer);
					break;
				case LanguageElementType.AssignmentExpression:
					e = (LiteExpression)Convert(le as AssignmentExpression);
					break;
				case LanguageElementType.AttributeVariableInitializer:
					e = (LiteExpression)Convert(le as AttributeVariableInitializer);
					break;
				case LanguageElementType.BaseReferenceExpression:
					e = (LiteExpression)Convert(le as BaseReferenceExpression);
					break;
				case LanguageElementType.EqualsExpression:
					e = (LiteExpression)Convert(le as EqualsExpression);
					break;
				case LanguageElementType.BinaryOperatorExpression:
					e = (LiteExpression)Convert(le as BinaryOperatorExpression);
					break;
				case LanguageElementType.CheckedExpression:
					e = (LiteExpression)Convert(le as CheckedExpression);
					break;
				case LanguageElementType.ThisReferenceExpression:
					e = (LiteExpression)Convert(le as ThisReferenceExpression);
					break;
				case LanguageElementType.MyClassExpression:
					e = (LiteExpression)Convert(le as MyClassExpression);
					break;
				case LanguageElementType.UncheckedExpression:
				case LanguageElementType.UncheckedBlock:
					e = (LiteExpression)Convert(le as UncheckedExpression);
					break;
				case LanguageElementType.ConditionalExpression:
					e = (LiteExpression)Convert(le as ConditionalExpression);
					break;
				case LanguageElementType.IfOperatorExpression:
					e = (LiteExpression)Convert(le as IfOperatorExpression);
					break;
				case LanguageElementType.ConditionalTypeCast:
					e = (LiteExpression)Convert(le as ConditionalTypeCast);
					break;
				case LanguageElementType.DefaultValueExpression:
					e = (LiteExpression)Convert(le as DefaultValueExpression);
					break;
				case LanguageElementType.Is:
					e = (LiteExpression)Convert(le as Is);
					break;
				case LanguageElementType.IsNot:
					e = (LiteExpression)Convert(le as IsNot);
					break;
				case LanguageElementType.LogicalInversion:
					e = (LiteExpression)Convert(le as LogicalInversion);
					break;
				case LanguageElementType.LogicalOperation:
					e = (LiteExpression)Convert(le as LogicalOperation);
					break;
				case LanguageElementType.ParenthesizedExpression:
					e = (LiteExpression)Convert(le as ParenthesizedExpression);
					break;
				case LanguageElementType.RelationalOperation:
					e = (LiteExpression)Convert(le as RelationalOperation);
					break;
				case LanguageElementType.ReDimExpression:
					e = (LiteExpression)Convert(le as ReDimExpression);
					break;
				case LanguageElementType.SizeOfExpression:
					e = (LiteExpression)Convert(le as SizeOfExpression);
					break;
				case LanguageElementType.TypeOfExpression:
					e = (LiteExpression)Convert(le as TypeOfExpression);
					break;
				case LanguageElementType.MemberAccessExpression:
					e = (LiteExpression)Convert(le as MemberAccessExpression);
					break;
				case LanguageElementType.NullCoalescingExpression:
					e = (LiteExpression)Convert(le as NullCoalescingExpression);
					break;
				case LanguageElementType.PrimitiveExpression:
					e = (LiteExpression)Convert(le as PrimitiveExpression);
					break;
				case LanguageElementType.TypeCastExpression:
				case LanguageElementType.HandleRelease:
				case LanguageElementType.HandleSet:
				case LanguageElementType.HandleToNew:
				case LanguageElementType.PointerRelease:
				case LanguageElementType.NewToCppInstance:
				case LanguageElementType.CppCodeExpression:
					e = (LiteExpression)Convert(le as TypeCastExpression);
					break;
				case LanguageElementType.CastTargetExpression:
					e = (LiteExpression)Convert(le as CastTargetExpression);
					break;
				case LanguageElementType.CTypeExpression:
					e = (LiteExpression)Convert(le as CTypeExpression);
					break;
				case LanguageElementType.DirectCastExpression:
					e = (LiteExpression)Convert(le as DirectCastExpression);
					break;
				case LanguageElementType.TypeCheck:
					e = (LiteExpression)Convert(le as TypeCheck);
					break;
				case LanguageElementType.TypeOfIsExpression:
					e = (LiteExpression)Convert(le as TypeOfIsExpression);
					break;
				case LanguageElementType.UnaryDecrement:
					e = (LiteExpression)Convert(le as UnaryDecrement);
					break;
				case LanguageElementType.UnaryIncrement:
					e = (LiteExpression)Convert(le as UnaryIncrement);
					break;
				case LanguageElementType.UnaryOperatorExpression:
					e = (LiteExpression)Convert(le as UnaryOperatorExpression);
					break;
				case LanguageElementType.ElementReferenceExpression:
				case LanguageElementType.DynamicElementReference:
				case LanguageElementType.AggregateElementReferenceExpression:
					e = (LiteExpression)Convert(le as ElementReferenceExpression);
					break;
				case LanguageElementType.XmlElementReferenceExpression:
					e = (LiteExpression)Convert(le as XmlElementReferenceExpression);
					break;
				case LanguageElementType.XmlAttributeReferenceExpression:
					e = (LiteExpression)Convert(le as XmlAttributeReferenceExpression);
					break;
				case LanguageElementType.QualifiedAliasExpression:
					e = (LiteExpression)Convert(le as QualifiedAliasExpression);
					break;
				case LanguageElementType.ObjectCreationExpression:
					e = (LiteExpression)Convert(le as ObjectCreationExpression);
					break;
				case LanguageElementType.IndexerExpression:
					e = (LiteExpression)Convert(le as IndexerExpression);
					break;
				case LanguageElementType.MethodReferenceExpression:
					e = (LiteExpression)Convert(le as MethodReferenceExpression);
					break;
				case LanguageElementType.PointerMethodReference:
					e = (LiteExpression)Convert(le as PointerMethodReference as MethodReferenceExpression);
					break;
				case LanguageElementType.ManagedObjectCreationExpression:
					e = (LiteExpression)Convert(le as ManagedObjectCreationExpression as ObjectCreationExpression);
					break;
				case LanguageElementType.ManagedArrayCreateExpression:
					e = (LiteExpression)Convert(le as ManagedArrayCreateExpression as ArrayCreateExpression);
					break;
				case LanguageElementType.CppQualifiedElementReference:
					e = (LiteExpression)Convert(le as CppQualifiedElementReference as QualifiedElementReference);
					break;
				case LanguageElementType.PointerElementReference:
					e = (LiteExpression)Convert(le as PointerElementReference as QualifiedElementReference);
					break;
				case LanguageElementType.MethodCallExpression:
					e = (LiteExpression)Convert(le as MethodCallExpression);
					break;
				case LanguageElementType.AggregateMethodCallExpression:
					e = (LiteExpression)Convert(le as AggregateMethodCallExpression as MethodCallExpression);
					break;
				case LanguageElementType.GetXmlNamespaceOperator:
					e = (LiteExpression)Convert(le as GetXmlNamespaceOperator);
					break;
				case LanguageElementType.TypeReference:
				case LanguageElementType.ElaboratedTypeReference:
					e = (LiteExpression)Convert(le as TypeReferenceExpression);
					break;
				case LanguageElementType.FunctionPointerTypeReference:
					e = (LiteExpression)Convert(le as FunctionPointerTypeReference);
					break;
				case LanguageElementType.QualifiedTypeReference:
					e = (LiteExpression)Convert(le as TypeReferenceExpression);
					break;
				case LanguageElementType.QualifiedMethodReference:
					e = (LiteExpression)Convert(le as QualifiedMethodReference as MethodReferenceExpression);
					break;
				case LanguageElementType.QualifiedNestedReference:
					e = (LiteExpression)Convert(le as QualifiedNestedReference as QualifiedElementReference);
					break;
				case LanguageElementType.QualifiedNestedTypeReference:
					e = (LiteExpression)Convert(le as QualifiedNestedTypeReference as TypeReferenceExpression);
					break;
				case LanguageElementType.SimpleTypeReference:
					e = (LiteExpression)Convert(le as TypeReferenceExpression);
					break;
				case LanguageElementType.Delete:
				case LanguageElementType.DeleteArray:
					e = (LiteExpression)Convert(le as DeleteExpression);
					break;
				case LanguageElementType.ComplexExpression:
					e = (LiteExpression)Convert(le as ComplexExpression);
					break;
				case LanguageElementType.XmlExpression:
					e = (LiteExpression)Convert(le as XmlExpression);
					break;
				case LanguageElementType.ShortInitializeExpression:
					e = (LiteExpression)Convert(le as ShortInitializeExpression);
					break;
			}
			// IsStatement is copied onto every non-null result here, so the specific converters do
			// not have to handle it.
			if (e != null)
				e.IsStatement = le.IsStatement;
			return e;
		}

		//LINQ
		public IAwaitExpression Convert(AwaitExpression expression) {
			// The awaited expression is converted first and passed to the constructor.
			if (expression == null)
				return null;
			LiteExpression e = ConvertExpression(expression.SourceExpression);
			LiteAwaitExpression result = new LiteAwaitExpression(e);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}

		//General
		public IElementCollection ConvertElementList(NodeList list) {
			// Never returns null: null or empty input gives an empty collection. Items that are
			// not language elements, or that convert to null, are left out, so counts can differ
			// from the input.
			IElementCollection elements = new IElementCollection();
			if (list == null || list.Count == 0)
				return elements;
			for (int i = 0; i < list.Count; i++) {
				IElement e = ConvertElement(list[i] as LanguageElement);
				if (e != null)
					elements.Add(e);
			}
			return elements;
		}

		/// <summary>
		/// Differs from ConvertElement only in checking statement kinds first. A non-local Variable
		/// goes to ConvertMember in ConvertElement and becomes a field, but here it becomes a
		/// variable declaration statement.
		/// </summary>
		public IElement ConvertElementToStatement(LanguageElement element) {
			if (ElementIsStatementToConvert(element)) {
				return ConvertStatement(element);
			}
			return ConvertElement(element);
		}
		/// <summary>
		/// Main dispatcher, tried in this order: namespace, type, elaborated type, delegate,
		/// member, attribute, attribute section, statement, expression, template modifier,
		/// namespace reference, XML node, CSS element, extern alias, then the remaining kinds. A
		/// local BaseVariable skips ConvertMember and reaches the statement check, so a local
		/// becomes a declaration statement while a field becomes a field element.
		/// </summary>
		public IElement ConvertElement(LanguageElement element) {
			if (element == null)
				return null;
			if (element is Namespace)
				return Convert(element as Namespace);
			if (element is TypeDeclaration)
				return ConvertType(element);
			if (element is ElaboratedTypeReference)
				return ConvertType(element);
			if (element is DelegateDefinition)
				return Convert(element as DelegateDefinition);
			if (element is Member) {
				bool local = element is BaseVariable && ((BaseVariable)element).IsLocal;
				// A non-local member for which ConvertMember returns null gives null right here;
				// the later cases are not tried.
				if (!local)
					return ConvertMember(element);
			}
			if (element is Attribute)
				return Convert(element as Attribute);
			if (element is AttributeSection)
				return Convert(element as AttributeSection);
			if (ElementIsStatementToConvert(element))
				return ConvertStatement(element);
			if (element is Expression)
				return ConvertExpression(element as Expression);
			if (element is TemplateModifier)
				return Convert(element as TemplateModifier);
			if (element is NamespaceReference)
				return Convert(element as NamespaceReference);
			if (element is XmlNode)
				return Convert(element as XmlNode);
			if(element is BaseCssElement)
				return Convert(element as BaseCssElement);
			if(element is ExternAlias)
				return Convert(element as ExternAlias);
			//Other
			IElement other = ConvertOtherElement(element);
			if (other != null)
				return other;
			return null;
		}

		/// <summary>
		/// Covers the two remaining kinds by ElementType; anything else gives null.
		/// </summary>
		public IElement ConvertOtherElement(IElement element) {
			if (element == null)
				return null;
			if (element.ElementType == LanguageElementType.ArrayNameModifier)
				return Convert(element as ArrayNameModifier);
			if (element.ElementType == LanguageElementType.ExternDeclaration)
				return Convert(element as ExternDeclaration);
			return null;
		}
		/// <summary>
		/// Children of the extern block are converted one by one and added as children. Null
		/// results and nodes that are not language elements are skipped.
		/// </summary>
		public IExternDeclaration Convert(ExternDeclaration externDeclaration) {
			if (externDeclaration == null)
				return null;
			LiteExternDeclaration result = new LiteExternDeclaration();
			result.HasBrackets = externDeclaration.HasBrackets;
			if (externDeclaration.Nodes != null || externDeclaration.NodeCount != 0) {
				var n = externDeclaration.NodeCount;
				for (int i = 0; i < n; i++) {
					LanguageElement child = externDeclaration.Nodes[i] as LanguageElement;
					if (child != null) {
						IElement e = ConvertElement(child);
						if (e != null)
							result.AddChild(e as LiteElement);
					}
				}
			}
			ConvertLocation(result, externDeclaration);
			ConvertFakeFlag(result, externDeclaration);
			return result;
		}
		/// <summary>
		/// Size initializers are converted with ConvertExpressions, so ones that fail to convert
		/// are left out.
		/// </summary>
		public IArrayNameModifier Convert(ArrayNameModifier expression) {
			if (expression == null)
				return null;
			LiteExpression[] initializers = ConvertExpressions(expression.SizeInitializers);
			LiteArrayNameModifier result = new LiteArrayNameModifier();
			if (initializers != null) {
				for (int i = 0; i < initializers.Length; i++) {
					result.AddSizeInitializer(initializers[i]);
				}
			}
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		//Namespace
		public INamespaceElement Convert(Namespace @namespace) {
			// Keeps the whole namespace name as one element, unlike RequestNamespace, which splits
			// dotted names.
			if (@namespace == null)
				return null;
			LiteNamespaceElement result = new LiteNamespaceElement(@namespace.Name);
			ConvertLocation(result, @namespace);
			ConvertFakeFlag(result, @namespace);
			//Children (types or namespaces)
			ConvertChildren(result, @namespace);
			return result;
		}

		/// <summary>
		/// Splits a dotted namespace name into a chain of nested namespace elements and returns the
		/// outermost one. Only the innermost receives the converted children. Each part gets a name
		/// range computed from the start of NameRange, on the assumption that the name is written
		/// on one line with one-character separators.
		/// </summary>
		public INamespaceElement RequestNamespace(Namespace @namespace) {
			if (@namespace == null)
				return null;
			//Namespace name may be capable for compose from many elements
			SourceRange nameRange = @namespace.NameRange;
			// Start of the current part. It moves past each part and the separator after it.
			SourcePoint ps = nameRange.Start;
			//Result
			LiteNamespaceElement result = null;
			LiteNamespaceElement namespaceElement = null;
			//Take name. of course it is replaced access operators
			string namespaceName = @namespace.Name;
			namespaceName = SourceModelUtils.ReplaceAccessOperators(namespaceName);
			string[] names = namespaceName.Split(CHAR_Separator);
			if (names != null && names.Length > 0) {
				int n = names.Length;
				for (int i = 0; i < n; i++) {
					string name = names[i];
					// Worked example for the name A.Bc.D starting at offset 10. A spans 10 to 11
					// and the next part starts at 12; Bc spans 12 to 14 and the next starts at 15;
					// D spans 15 to 16. All parts keep the start line.
					SourcePoint pe = new SourcePoint(ps.Line, ps.Offset + name.Length);
					SourcePoint psn = new SourcePoint(pe.Line, pe.Offset + 1);
					SourceRange range = new SourceRange(ps, pe);
					//Shift start point
					ps = psn;
					//Create ns
					LiteNamespaceElement namespaceE = new LiteNamespaceElement(name);
					ConvertLocation(namespaceE, @namespace, range);
					ConvertFakeFlag(namespaceE, @namespace);
					// Only the last part gets the namespace's children, so types declared in A.B
					// end up under B.
					if (i == n - 1) {
						//Add children to general parent
						ConvertChildren(namespaceE, @namespace);
					}
					// The first part becomes the result; each later part is added as a child of
					// the previous one, building the chain from outer to inner.
					if (namespaceElement == null) {
						result = namespaceE;
						namespaceElement = namespaceE;
					} else {
						namespaceElement.AddChild(namespaceE);
					}
					namespaceElement = namespaceE;
				}
			}
			return result;
		}
		//Types
		public IClassElement Convert(Class @class) {
			// Class, struct and the ref, value, interface and union variants share
			// ConvertTypeInternals. They differ only in the lite class that is created.
			if (@class == null)
				return null;
			LiteClassElement result = new LiteClassElement(@class.Name);
			ConvertTypeInternals(result, @class);
			return result;
		}

		public IStructElement Convert(Struct @struct) {
			if (@struct == null)
				return null;
			LiteStructElement result = new LiteStructElement(@struct.Name);
			ConvertTypeInternals(result, @struct);
			return result;
		}

		public IRefClassElement Convert(ManagedClass @class) {
			if (@class == null)
				return null;
			LiteRefClassElement result = new LiteRefClassElement(@class.Name);
			ConvertTypeInternals(result, @class);
			return result;
		}

		public IRefStructElement Convert(ManagedStruct @struct) {
			if (@struct == null)
				return null;
			LiteRefStructElement result = new LiteRefStructElement(@struct.Name);
			ConvertTypeInternals(result, @struct);
			return result;
		}

		public IValueClassElement Convert(ValueClass @class) {
			if (@class == null)
				return null;
			LiteValueClassElement result = new LiteValueClassElement(@class.Name);
			ConvertTypeInternals(result, @class);
			return result;
		}

		public IValueStructElement Convert(ValueStruct @struct) {
			if (@struct == null)
				return null;
			LiteValueStructElement result = new LiteValueStructElement(@struct.Name);
			ConvertTypeInternals(result, @struct);
			return result;
		}

		public IUnionElement Convert(Union union) {
			if (union == null)
				return null;
			LiteUnionElement result = new LiteUnionElement(union.Name);
			ConvertTypeInternals(result, union);
			return result;
		}

		public IInterfaceClassElement Convert(InterfaceClass @class) {
			if (@class == null)
				return null;
			LiteInterfaceClassElement result = new LiteInterfaceClassElement(@class.Name);
			ConvertTypeInternals(result, @class);
			return result;
		}

		public IInterfaceStructElement Convert(InterfaceStruct @struct) {
			if (@struct == null)
				return null;
			LiteInterfaceStructElement result = new LiteInterfaceStructElement(@struct.Name);
			ConvertTypeInternals(result, @struct);
			return result;
		}

		public IModuleElement Convert(Module module) {
			if (module == null)
				return null;
			LiteModuleElement result = new LiteModuleElement(module.Name);
			// Modules, interfaces and enumerations are filled step by step rather than through
			// ConvertTypeInternals. These three also set the fake flag.
			ConvertLocation(result, module);
			ConvertFakeFlag(result, module);
			ConvertMemberFlags(result, module);
			//Bases
			ConvertAncestorTypes(result, module);
			//Children
			ConvertChildren(result, module);
			//Type parameters
			ConvertTypeParameters(result, module);
			ConvertElementAttributes(result, module);
			return result;
		}
		public IInterfaceElement Convert(Interface @interface) {
			if (@interface == null)
				return null;
			LiteInterfaceElement result = new LiteInterfaceElement(@interface.Name);
			// Same steps as a module: location, fake flag, member flags, ancestors, members, type
			// parameters, attributes.
			ConvertLocation(result, @interface);
			ConvertFakeFlag(result, @interface);
			ConvertMemberFlags(result, @interface);
			//Bases
			ConvertAncestorTypes(result, @interface);
			//Children
			ConvertChildren(result, @interface);
			//Type parameters
			ConvertTypeParameters(result, @interface);
			ConvertElementAttributes(result, @interface);
			return result;
		}
		public IEnumerationElement Convert(Enumeration enumeration) {
			if (enumeration == null)
				return null;
			// Enumerations copy the underlying type and skip ancestor conversion. Enum elements
			// arrive through ConvertChildren and ConvertMember, so KeepMethods off leaves an
			// enumeration without elements.
			LiteEnumerationElement result = new LiteEnumerationElement(enumeration.Name);
			ConvertLocation(result, enumeration);
			ConvertFakeFlag(result, enumeration);
			//Underlying type
			result.UnderlyingType = enumeration.UnderlyingType;
			ConvertMemberFlags(result, enumeration);
			//Children
			ConvertChildren(result, enumeration);
			//Type parameters
			ConvertTypeParameters(result, enumeration);
			ConvertElementAttributes(result, enumeration);
			return result;
		}
		/// <summary>
		/// Delegate methods are cast to MethodPrototype. An item of another type is converted as
		/// null, and that null is passed to AddDelegateMethod.
		/// </summary>
		void ConvertDelegateMethods(LiteDelegateElement lElement, IElementCollection delegateMethods) {
			if (lElement == null)
				return;
			for (int i = 0; i < delegateMethods.Count; i++) {
				IElementModifier method = Convert(delegateMethods[i] as MethodPrototype) as IElementModifier;
				lElement.AddDelegateMethod(method);
			}
		}
		/// <summary>
		/// Implicit elements of an event may be delegate definitions or variables; other kinds are
		/// ignored. Delegates are tested first.
		/// </summary>
		void ConvertEventImplicitElements(LiteEventElement element, IElementCollection implicitElements) {
			if (element == null || implicitElements == null)
				return;
			for (int i = 0; i < implicitElements.Count; i++) {
				DelegateDefinition d = implicitElements[i] as DelegateDefinition;
				if(d != null) {
					element.AddImplicitElement(Convert(d));
				} else {
					Variable v = implicitElements[i] as Variable;
					if(v != null) {
						element.AddImplicitElement(Convert(v));
					}
				}
			}
		}
		/// <summary>
		/// The delegate's MemberTypeReference becomes its type. Type parameters, delegate methods
		/// and parameters follow, then attributes.
		/// </summary>
		public IDelegateElement Convert(DelegateDefinition @delegate) {
			if (@delegate == null)
				return null;
			LiteTypeReferenceExpression type = Convert(@delegate.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteDelegateElement result = new LiteDelegateElement(@delegate.Name, type);
			ConvertLocation(result, @delegate);
			ConvertFakeFlag(result, @delegate);
			ConvertMemberFlags(result, @delegate);
			//Type parameters
			ConvertTypeParameters(result, @delegate);
			//Delegate methods
			ConvertDelegateMethods(result, @delegate.DelegateMethods);
			//Parameters
			result.AddParameters(ConvertParameters(@delegate.Parameters));
			ConvertElementAttributes(result, @delegate);
			return result;
		}

		/// <summary>
		/// The location comes from the source expression rather than from the elaborated reference
		/// itself, while the fake flag comes from the elaborated reference.
		/// </summary>
		public IElaboratedTypeElement Convert(ElaboratedTypeReference elaborated) {
			if (elaborated == null)
				return null;
			LiteExpression e = ConvertExpression(elaborated.SourceExpression);
			LiteElaboratedTypeElement result = new LiteElaboratedTypeElement(e, elaborated.ElaboratedKind);
			ConvertLocation(result, elaborated.SourceExpression);
			ConvertFakeFlag(result, elaborated);
			ConvertElementAttributes(result, elaborated);
			return result;
		}

		/// <summary>
		/// Unwraps a template modifier to the type or member it decorates and attaches its type and
		/// template parameters. A modifier without nodes gives null.
		/// </summary>
		public IElement Convert(TemplateModifier modifier) {
			if (modifier == null || modifier.NodeCount == 0)
				return null;
			LanguageElement nestedElement = modifier.Nodes[0] as LanguageElement;
			// With two or more nodes, a fake second node replaces the first as the decorated
			// element. A real second node is ignored.
			if (modifier.NodeCount > 1) {
				LanguageElement tempNestedElement = modifier.Nodes[1] as LanguageElement;
				if (tempNestedElement != null && tempNestedElement.IsFakeNode)
					nestedElement = tempNestedElement;
			}
			if (nestedElement == null)
				return null;
			// Parameters of other kinds are filtered out before they are attached. The loop runs
			// to ParametersCount and indexes Parameters.
			LanguageElementCollection parameters = modifier.Parameters;
			LanguageElementCollection converted = new LanguageElementCollection();
			//Fill converted (if needs)
			int total = modifier.ParametersCount;
			for (int i = 0; i < total; i++) {
				LanguageElement parameter = parameters[i];
				if (parameter != null) {
					if (parameter is TypeParameter || parameter is TemplateParameter)
						converted.Add(parameter);
				}
			}
			//Handle nestedElement here. Type or member:
			LiteTypeElement liteType = ConvertType(nestedElement);
			// Types are tried before members, the same order ConvertMember uses. If neither
			// converts, the modifier gives null.
			if (liteType != null) {
				ConvertTypeOrTemplateParameters(liteType, converted);
				return liteType;
			}
			LiteMemberElement liteMember = ConvertMember(nestedElement);
			if (liteMember != null) {
				ConvertTypeOrTemplateParameters(liteMember, converted);
				return liteMember;
			}
			return null;
		}

		/// <summary>
		/// Extension-method parameters and implicitly typed lambda parameters have their own
		/// classes, the latter without a type. All other parameters go through
		/// CreateParameterElement, which also handles optional ones. Direction and the local flags
		/// are set afterwards in all three cases.
		/// </summary>
		public IParameterElement Convert(Param param) {
			if (param == null)
				return null;
			LiteTypeReferenceExpression type = Convert(param.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteParameterElement result = null;
			if (param is ExtensionMethodParam) {
				result = new LiteExtensionMethodParam(param.Name, type);
			} else if (param is LambdaImplicitlyTypedParam) {
				result = new LiteLambdaImplicitlyTypedParam(param.Name);
			} else {
				result = CreateParameterElement(param, type);
			}
			ConvertLocation(result, param);
			ConvertFakeFlag(result, param);
			result.Direction = param.Direction;
			ConvertLocalDeclarationFlags(result, param);
			ConvertElementAttributes(result, param);
			return result;
		}
		public ITypeParameter Convert(TypeParameter param) {
			if (param == null)
				return null;
			LiteTypeParameterElement result = new LiteTypeParameterElement(param.Name);
			ConvertLocation(result, param);
			ConvertFakeFlag(result, param);
			// A type reference in the first detail node becomes ConstraintReference, kept apart
			// from the Constraints list converted next.
			if (param.DetailNodeCount > 0 && param.DetailNodes[0] is TypeReferenceExpression)
				result.ConstraintReference = Convert(param.DetailNodes[0] as TypeReferenceExpression) as LiteTypeReferenceExpression;
			ConvertTypeParameterConstraints(result, param);
			ConvertElementAttributes(result, param);
			result.Direction = param.Direction;
			return result;
		}
		/// <summary>
		/// Only named, class and nested template parameters are handled; other kinds return null.
		/// The default value is converted before the kind is known.
		/// </summary>
		public ITypeParameter Convert(TemplateParameter param) {
			if (param == null)
				return null;
			string name = param.Name;
			LiteExpression defValue = ConvertExpression(param.DefaultValue);
			LiteTemplateParameterElement result = null;
			switch (param.ElementType) {
				case LanguageElementType.NamedTemplateParameter:
					result = new LiteNamedTemplateParameterElement(name, defValue);
					break;
				case LanguageElementType.ClassTemplateParameter:
					result = new LiteClassTemplateParameterElement(name, defValue);
					break;
				case LanguageElementType.NestedTemplateParameter:
					result = new LiteNestedTemplateParameterElement(name, defValue);
					break;
			}
			if (result == null)
				return null;
			// Nested template parameters also convert their own parameter list, with each item
			// cast to LiteElement.
			if (result is LiteNestedTemplateParameterElement && param is NestedTemplateParameter) {
				NestedTemplateParameter nparam = (NestedTemplateParameter)param;
				LiteNestedTemplateParameterElement nresult = (LiteNestedTemplateParameterElement)result;
				IElementCollection nchildren = ConvertElementList(nparam.Parameters);
				if (nchildren != null)
					for (int i = 0; i < nchildren.Count; i++)
						nresult.AddParameter(nchildren[i] as LiteElement);
			}
			ConvertLocation(result, param);
			ConvertFakeFlag(result, param);
			return result;
		}
		/// <summary>
		/// The new, class and struct constraints carry no data. Named constraints convert their
		/// type reference. For any other constraint kind result stays null, and null is returned.
		/// </summary>
		public ITypeParameterConstraint Convert(TypeParameterConstraint constraint) {
			if (constraint == null)
				return null;
			LiteTypeParameterConstraintElement result = null;
			if (constraint is NewTypeParameterConstraint)
				result = new LiteNewTypeParameterConstraintElement();
			else if (constraint is ClassTypeParameterConstraint)
				result = new LiteClassTypeParameterConstraintElement();
			else if (constraint is StructTypeParameterConstraint)
				result = new LiteStructTypeParameterConstraintElement();
			else if (constraint is NamedTypeParameterConstraint) {
				TypeReferenceExpression trexp = (constraint as NamedTypeParameterConstraint).TypeReference;
				LiteTypeReferenceExpression typeReference = (LiteTypeReferenceExpression)Convert(trexp);
				result = new LiteNamedTypeParameterConstraintElement(typeReference);
			}
			ConvertLocation(result, constraint);
			ConvertFakeFlag(result, constraint);
			return result;
		}
		/// <summary>
		/// The prototype flag, which is set when the source is a MethodPrototype, selects the
		/// declaration-only variant here and in the factory helpers that follow.
		/// </summary>
		LiteMethodElement CreateConstructorElement(string name, LiteConstructorInitializerElement initializer, bool prototype) {
			if (prototype)
				return new LiteConstructorPrototype(name, initializer);
			return new LiteConstructorElement(name, initializer);
		}
		LiteMethodElement CreateDestructorElement(string name, bool prototype) {
			if (prototype)
				return new LiteDestructorPrototype(name);
			return new LiteDestructorElement(name);
		}
		LiteMethodElement CreateFinalizerElement(string name, bool prototype) {
			if (prototype)
				return new LiteFinalizerPrototype(name);
			return new LiteFinalizerElement(name);
		}
		LiteMethodElement CreateFunctionElement(string name, LiteTypeReferenceExpression type, bool prototype) {
			if (prototype)
				return new LiteFunctionPrototype(name, type);
			return new LiteFunctionElement(name, type);
		}
		LiteMethodElement CreateProcedureElement(string name, bool prototype) {
			if (prototype)
				return new LiteProcedurePrototype(name);
			return new LiteProcedureElement(name);
		}
		/// <summary>
		/// Builds the lite method kind from MethodType: constructors, static type initializers,
		/// destructors, finalizers, functions with a return type, and procedures. Operators and
		/// coordinators become functions when a return type exists and procedures otherwise. An
		/// unhandled MethodType gives null. The body is converted only when the project has no
		/// cache or KeepMethods is on.
		/// </summary>
		public IMethodElement Convert(Method method) {
			if (method == null)
				return null;
			LiteMethodElement result = null;
			//Take data form method
			string methodName = method.Name;
			bool prototype = method is MethodPrototype;
			LiteConstructorInitializerElement liteInitializer;
			ComplexConstructorInitializer complexInitializer;
			switch (method.MethodType) {
				case MethodTypeEnum.Constructor:
					// A static constructor becomes a type initializer; an initializer it may have
					// is not converted.
					if (method.IsStatic) {
						result = new LiteTypeInitializerElement(methodName);
					} else {
						liteInitializer = null;
						if (method.Initializer != null) {
							// A complex initializer holds several initializers in its detail
							// nodes. Each becomes a child of the constructor, which itself is
							// created with no initializer. ConvertElements skips
							// ConstructorInitializer nodes in bodies, so body conversion does not
							// add them again.
							if (method.Initializer is ComplexConstructorInitializer) {
								result = CreateConstructorElement(methodName, null, prototype);
								complexInitializer = (ComplexConstructorInitializer)method.Initializer;
								int n = complexInitializer.DetailNodeCount;
								for (int i = 0; i < n; i++) {
									ConstructorInitializer initializerCopy = complexInitializer.DetailNodes[i] as ConstructorInitializer;
									if (initializerCopy != null) {
										liteInitializer = Convert(initializerCopy) as LiteConstructorInitializerElement;
										if (liteInitializer != null)
											result.AddChild(liteInitializer);
									}
								}
							} else {
								liteInitializer = Convert(method.Initializer) as LiteConstructorInitializerElement;
								result = CreateConstructorElement(methodName, liteInitializer, prototype);
							}
						} else {
							result = CreateConstructorElement(methodName, null, prototype);
						}
					}
					break;
				case MethodTypeEnum.Destructor:
					result = CreateDestructorElement(methodName, prototype);
					break;
				case MethodTypeEnum.Finalizer:
					result = CreateFinalizerElement(methodName, prototype);
					break;
				case MethodTypeEnum.Function:
					LiteTypeReferenceExpression type1 = Convert(method.MemberTypeReference) as LiteTypeReferenceExpression;
					result = CreateFunctionElement(methodName, type1, prototype);
					break;
				case MethodTypeEnum.Procedure:
					result = CreateProcedureElement(methodName, prototype);
					break;
				case MethodTypeEnum.Operator:
				case MethodTypeEnum.Coordinator:
					// The return type decides the shape, so an operator without a
					// MemberTypeReference becomes a procedure.
					if (method.MemberTypeReference != null) {
						LiteTypeReferenceExpression type2 = Convert(method.MemberTypeReference) as LiteTypeReferenceExpression;
						result = CreateFunctionElement(methodName, type2, prototype);
					} else {
						result = CreateProcedureElement(methodName, prototype);
					}
					break;
			}
			if (result == null)
				return null;
			ConvertLocation(result, method);
			ConvertFakeFlag(result, method);
			//Take implicit variable
			if (method.HasImplicitVariable) {
				// The implicit variable is parented to the method before it is stored, so it can
				// reach its owner.
				IBaseVariable var = ConvertBaseVariable(method.ImplicitVariable);
				IElementModifier elementModifier = var as IElementModifier;
				if (elementModifier != null)
					elementModifier.SetParent(result);
				result.ImplicitVariable = var;
			}
			ConvertMemberFlags(result, method);
			ConvertMethodFlags(result, method);
			ConvertMemberQualifier(result, method);
			//Add parameters
			result.AddParameters(ConvertParameters(method.Parameters));
			//Type parameters
			ConvertTypeParameters(result, method);
			ConvertImplementsAndHandles(result, method);

			//Contents by default must be arrange but sometime we need if may be slow when method has a lot of body
			ProjectSourceModelCache cache = GetProjectSourceModelCache(method.Project);
			// The getter and setter converters use the same KeepMethods check. The event accessor
			// converters convert their bodies without it.
			if (method.Project == null || cache == null || cache.KeepMethods)
				ConvertElementNodes(result, method, method.Nodes);
			ConvertElementAttributes(result, method);
			return result;
		}
		/// <summary>
		/// The first node, when present, is taken as the initializer's expression. Arguments are
		/// converted separately, and those that fail are left out.
		/// </summary>
		public IConstructorInitializerElement Convert(ConstructorInitializer initializer) {
			if (initializer == null)
				return null;
			LiteExpression expr = null;
			if (initializer.NodeCount > 0)
				expr = ConvertExpression(initializer.Nodes[0] as Expression);
			LiteConstructorInitializerElement result = new LiteConstructorInitializerElement(expr, initializer.Target);
			ConvertLocation(result, initializer);
			ConvertFakeFlag(result, initializer);
			//Add arguments
			LiteExpression[] arguments = ConvertExpressions(initializer.Arguments);
			if (arguments != null) {
				for (int i = 0; i < arguments.Length; i++)
					result.AddArgument(arguments[i]);
			}
			return result;
		}
		/// <summary>
		/// Indexed properties become indexer elements with converted parameters. Getter and setter
		/// go through Convert(Get) and Convert(Set), which need this property as their parent. The
		/// initializer is converted even when absent, because ConvertExpression returns null for
		/// null.
		/// </summary>
		public IPropertyElement Convert(Property property) {
			if (property == null)
				return null;
			LitePropertyElement result = null;
			LiteTypeReferenceExpression propertyType = Convert(property.MemberTypeReference) as LiteTypeReferenceExpression;
			//Add parameters
			if (property.IsIndexed) {
				LiteIndexerPropertyElement indexedResult = new LiteIndexerPropertyElement(property.Name, propertyType);
				indexedResult.AddParameters(ConvertParameters(property.Parameters));
				result = indexedResult;
			} else {
				result = new LitePropertyElement(property.Name, propertyType);
			}
			ConvertLocation(result, property);
			ConvertFakeFlag(result, property);
			ConvertImplementsAndHandles(result, property);
			//Create get element
			if (property.Getter != null)
				result.GetMethod = Convert(property.Getter);
			//Create set element
			if (property.Setter != null)
				result.SetMethod = Convert(property.Setter);
			result.IsAutoImplemented = property.IsAutoImplemented;
			result.Initializer = ConvertExpression(property.Initializer);
			ConvertMemberFlags(result, property);
			ConvertMemberQualifier(result, property);
			ConvertElementAttributes(result, property);
			return result;
		}
		public IMethodElement Convert(Get getter) {
			if (getter == null)
				return null;
			Property parentProperty = getter.Parent as Property;
			if (parentProperty == null)
				return null;
			//Get informative data
			string setName = string.Format("get_{0}", parentProperty.Name);
			// Accessor names are built from the property name, so a property Count gives
			// get_Count. The getter becomes a function when its type converts to a type reference
			// and a procedure otherwise.
			LiteTypeReferenceExpression propType = null;
			IHasType hasType = getter;
			if (hasType != null && hasType.Type is TypeReferenceExpression)
				propType = Convert(hasType.Type as TypeReferenceExpression) as LiteTypeReferenceExpression;
			LiteMethodElement result = null;
			if (propType == null)
				result = new LiteProcedureElement(setName);
			else
				result = new LiteFunctionElement(setName, propType);

			ConvertLocation(result, getter);
			ConvertFakeFlag(result, getter);
			if (getter.HasImplicitVariable) {
				IBaseVariable variable = ConvertBaseVariable(getter.ImplicitVariable);
				result.ImplicitVariable = variable;
			}
			// Parameters come from Param detail nodes when any exist; otherwise they come from the
			// getter's own Parameters list.
			LanguageElementCollection setParams = GetGetterParameters(getter);
			if (setParams != null && setParams.Count > 0) {
				LiteParameterElementCollection setLiteParameters = ConvertParameters(setParams);
				result.SetParameters(setLiteParameters);
			}
			ConvertMemberFlags(result, getter);

			ProjectSourceModelCache cache = GetProjectSourceModelCache(getter.Project);
			if (getter.Project == null || cache == null || cache.KeepMethods)
				ConvertElementNodes(result, getter, getter.Nodes);
			ConvertElementAttributes(result, getter);
			return result;
		}
		/// <summary>
		/// Filters the element's detail nodes down to Param instances with ElementTypeFilter.
		/// Returns an empty collection when there are none, and null only for a null element.
		/// </summary>
		LanguageElementCollection GetElementParametersCore(LanguageElement element) {
			if (element == null)
				return null;
			LanguageElementCollection setParams = new LanguageElementCollection();
			ElementTypeFilter filter = new ElementTypeFilter(typeof(Param));
			IElementCollection detailNodes = new IElementCollection();
			detailNodes.AddRange(element.DetailNodes);
			detailNodes = filter.Apply(detailNodes);
			if (detailNodes != null && detailNodes.Count > 0) {
				foreach (Param p in detailNodes)
					setParams.Add(p);
			}
			return setParams;
		}
		/// <summary>
		/// Parameters from detail nodes take precedence; the accessor's own Parameters list is the
		/// fallback. The setter and getter variants below follow the same rule.
		/// </summary>
		LanguageElementCollection GetEventAccessorParameters(EventAccessor accessor) {
			if (accessor == null)
				return null;
			LanguageElementCollection parameters = GetElementParametersCore(accessor);
			if (parameters == null || parameters.Count == 0)
				parameters = accessor.Parameters;
			return parameters;
		}
		LanguageElementCollection GetSetterParameters(Set setter) {
			if (setter == null)
				return null;
			LanguageElementCollection setParams = GetElementParametersCore(setter);
			if (setParams == null || setParams.Count == 0)
				setParams = setter.Parameters;
			return setParams;
		}
		LanguageElementCollection GetGetterParameters(Get getter) {
			if (getter == null)
				return null;
			LanguageElementCollection setParams = GetElementParametersCore(getter);
			if (setParams == null || setParams.Count == 0)
				setParams = getter.Parameters;
			return setParams;
		}
		/// <summary>
		/// Setters always become procedures, named set_ plus the property name, for example
		/// set_Count.
		/// </summary>
		public IMethodElement Convert(Set setter) {
			if (setter == null)
				return null;
			Property parentProperty = setter.Parent as Property;
			if (parentProperty == null)
				return null;
			string setName = string.Format("set_{0}", parentProperty.Name);
			LiteMethodElement result = new LiteProcedureElement(setName);
			ConvertLocation(result, setter);
			ConvertFakeFlag(result, setter);

			if (setter.HasImplicitVariable) {
				IBaseVariable variable = ConvertBaseVariable(setter.ImplicitVariable);
				result.ImplicitVariable = variable;
			}
			LanguageElementCollection setParams = GetSetterParameters(setter);
			if (setParams != null && setParams.Count > 0) {
				LiteParameterElementCollection setLiteParameters = ConvertParameters(setParams);
				result.SetParameters(setLiteParameters);
			}
			ConvertMemberFlags(result, setter);

			ProjectSourceModelCache cache = GetProjectSourceModelCache(setter.Project);
			if (setter.Project == null || cache == null || cache.KeepMethods)
				ConvertElementNodes(result, setter, setter.Nodes);
			ConvertElementAttributes(result, setter);
			return result;
		}
		/// <summary>
		/// Event parameters are read through a cast to MemberWithParameters. The add, remove and
		/// raise accessors become procedures named add_, remove_ and raise_ plus the event name.
		/// Implicit elements, flags, qualifier and attributes follow.
		/// </summary>
		public IEventElement Convert(Event @event) {
			if (@event == null)
				return null;
			LiteTypeReferenceExpression eventType = Convert(@event.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteEventElement result = new LiteEventElement(@event.Name, eventType);
			ConvertLocation(result, @event);
			ConvertFakeFlag(result, @event);
			ConvertImplementsAndHandles(result, @event);

			//Add parameters
			LanguageElementCollection eventParams = ((MemberWithParameters)@event).Parameters;
			if (eventParams != null && eventParams.Count > 0)
			{
				LiteParameterElementCollection eventLiteParameters = ConvertParameters(eventParams);
				result.SetParameters(eventLiteParameters);
			}

			if (@event.Initializer != null)
				result.Initializer = ConvertExpression(@event.Initializer);
			if (@event.Adder != null)
				result.AddMethod = Convert(@event.Adder);
			if (@event.Remover != null)
				result.RemoveMethod = Convert(@event.Remover);
			if (@event.Raise != null)
				result.RaiseMethod = Convert(@event.Raise);
			ConvertEventImplicitElements(result, @event.ImplicitElements);
			ConvertMemberFlags(result, @event);
			ConvertMemberQualifier(result, @event);
			ConvertElementAttributes(result, @event);
			return result;
		}
		/// <summary>
		/// Requires the parent to be an Event; otherwise null. The body is converted without the
		/// KeepMethods check used for property accessors.
		/// </summary>
		public IMethodElement Convert(EventAdd adder) {
			if (adder == null)
				return null;
			Event parentEvent = adder.Parent as Event;
			if (parentEvent == null)
				return null;
			//Get informative data
			string setName = string.Format("add_{0}", parentEvent.Name);
			LiteMethodElement result = new LiteProcedureElement(setName);
			ConvertLocation(result, adder);
			ConvertFakeFlag(result, adder);
			if (adder.HasImplicitVariable) {
				IBaseVariable variable = ConvertBaseVariable(adder.ImplicitVariable);
				result.ImplicitVariable = variable;
			}
			LanguageElementCollection setParams = GetEventAccessorParameters(adder);
			if (setParams != null && setParams.Count > 0) {
				LiteParameterElementCollection setLiteParameters = ConvertParameters(setParams);
				result.SetParameters(setLiteParameters);
			}
			ConvertMemberFlags(result, adder);
			ConvertElementNodes(result, adder, adder.Nodes);
			ConvertElementAttributes(result, adder);
			return result;
		}
		/// <summary>
		/// Same shape as the add accessor, named raise_ plus the event name.
		/// </summary>
		public IMethodElement Convert(EventRaise raise) {
			if (raise == null)
				return null;
			Event parentEvent = raise.Parent as Event;
			if (parentEvent == null)
				return null;
			//Get informative data
			string setName = string.Format("raise_{0}", parentEvent.Name);
			LiteMethodElement result = new LiteProcedureElement(setName);
			ConvertLocation(result, raise);
			ConvertFakeFlag(result, raise);
			if (raise.HasImplicitVariable) {
				IBaseVariable variable = ConvertBaseVariable(raise.ImplicitVariable);
				result.ImplicitVariable = variable;
			}
			LanguageElementCollection setParams = GetEventAccessorParameters(raise);
			if (setParams != null && setParams.Count > 0) {
				LiteParameterElementCollection setLiteParameters = ConvertParameters(setParams);
				result.SetParameters(setLiteParameters);
			}
			ConvertMemberFlags(result, raise);
			ConvertElementNodes(result, raise, raise.Nodes);
			ConvertElementAttributes(result, raise);
			return result;
		}
		/// <summary>
		/// Same shape as the add accessor, named remove_ plus the event name.
		/// </summary>
		public IMethodElement Convert(EventRemove remover) {
			if (remover == null)
				return null;
			Event parentEvent = remover.Parent as Event;
			if (parentEvent == null)
				return null;
			//Get informative data
			string setName = string.Format("remove_{0}", parentEvent.Name);
			LiteMethodElement result = new LiteProcedureElement(setName);
			ConvertLocation(result, remover);
			ConvertFakeFlag(result, remover);
			if (remover.HasImplicitVariable) {
				IBaseVariable variable = ConvertBaseVariable(remover.ImplicitVariable);
				result.ImplicitVariable = variable;
			}
			LanguageElementCollection setParams = GetEventAccessorParameters(remover);
			if (setParams != null && setParams.Count > 0) {
				LiteParameterElementCollection setLiteParameters = ConvertParameters(setParams);
				result.SetParameters(setLiteParameters);
			}
			ConvertMemberFlags(result, remover);
			ConvertElementNodes(result, remover, remover.Nodes);
			ConvertElementAttributes(result, remover);
			return result;
		}
		/// <summary>
		/// Size and type are each converted only when present. No member flags or attributes are
		/// copied for bit fields.
		/// </summary>
		public IElement Convert(BitFieldVariable bitField) {
			if (bitField == null)
				return null;
			LiteExpression size = null;
			LiteTypeReferenceExpression type = null;
			if (bitField.BitFieldSize != null)
				size = ConvertExpression(bitField.BitFieldSize);
			if (bitField.MemberTypeReference != null)
				type = Convert(bitField.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteBitFieldVariable result = new LiteBitFieldVariable(bitField.Name, type, size);
			ConvertLocation(result, bitField);
			ConvertFakeFlag(result, bitField);
			return result;
		}
		/// <summary>
		/// Volatile variant of the bit field conversion, with the same null handling.
		/// </summary>
		public IElement Convert(BitFieldVolatile bitField) {
			if (bitField == null)
				return null;
			LiteExpression size = null;
			LiteTypeReferenceExpression type = null;
			if (bitField.BitFieldSize != null)
				size = ConvertExpression(bitField.BitFieldSize);
			if (bitField.MemberTypeReference != null)
				type = Convert(bitField.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteBitFieldVolatile result = new LiteBitFieldVolatile(bitField.Name, type, size);
			ConvertLocation(result, bitField);
			ConvertFakeFlag(result, bitField);
			return result;
		}
		/// <summary>
		/// The const variant also converts its value expression and passes it to the constructor.
		/// </summary>
		public IElement Convert(BitFieldConst bitField) {
			if (bitField == null)
				return null;
			LiteExpression size = null;
			LiteTypeReferenceExpression type = null;
			LiteExpression expr = null;
			if (bitField.BitFieldSize != null)
				size = ConvertExpression(bitField.BitFieldSize);
			if (bitField.MemberTypeReference != null)
				type = Convert(bitField.MemberTypeReference) as LiteTypeReferenceExpression;
			if (bitField.Expression != null)
				expr = ConvertExpression(bitField.Expression);
			LiteBitFieldConst result = new LiteBitFieldConst(bitField.Name, type, expr, size);
			ConvertLocation(result, bitField);
			ConvertFakeFlag(result, bitField);
			return result;
		}
		public IFieldElement Convert(Variable variable) {
			if (variable == null)
				return null;
			LiteTypeReferenceExpression type = Convert(variable.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteFieldElement result = null;
			//Variable may be with invisible tag '<%@'
			if (variable.IsAspxTag) {
				// Fields from an ASPX tag keep a link to their source node and convert its child
				// nodes. Const fields that carry an initializer become const field elements with
				// the converted value; everything else is a plain field.
				LiteAspxFieldElement aspxField = new LiteAspxFieldElement(variable.Name, type);
				aspxField.NodeLink = variable;
				aspxField.IsRunAtServer = variable.IsRunAtServer;
				ConvertElementNodes(aspxField, variable, variable.Nodes);
				result = aspxField;
			} else if (variable.IsConst && variable is InitializedVariable) {
				var expr = ConvertExpression((variable as InitializedVariable).Expression);
				result = new LiteConstFieldElement(variable.Name, type, expr);
			} else {
				result = new LiteFieldElement(variable.Name, type);
			}
			ConvertModifiers(result, variable);
			result.IsTypeDef = variable.IsTypeDef;
			result.IsObjectCreationInit = variable.IsObjectCreationInit;
			result.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
			result.IsVolatile = variable.IsVolatile;
			result.IsWithEvents = variable.IsWithEvents;
			ConvertLocation(result, variable);
			ConvertFakeFlag(result, variable);
			ConvertMemberFlags(result, variable);
			ConvertMemberQualifier(result, variable);
			ConvertElementAttributes(result, variable);
			return result;
		}
		/// <summary>
		/// Const initialized variables become const fields and the rest initialized fields. Both
		/// receive the converted initializer, which may be null.
		/// </summary>
		public IFieldElement Convert(InitializedVariable variable) {
			if (variable == null)
				return null;
			LiteTypeReferenceExpression type = Convert(variable.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteExpression expr = ConvertExpression(variable.Expression);
			LiteInitializedFieldElement result = null;
			if (variable.IsConst)
				result = new LiteConstFieldElement(variable.Name, type, expr);
			else
				result = new LiteInitializedFieldElement(variable.Name, type, expr);
			result.IsTypeDef = variable.IsTypeDef;
			result.IsObjectCreationInit = variable.IsObjectCreationInit;
			result.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
			ConvertModifiers(result, variable);
			ConvertLocation(result, variable);
			ConvertFakeFlag(result, variable);
			ConvertMemberFlags(result, variable);
			ConvertMemberQualifier(result, variable);
			ConvertElementAttributes(result, variable);
			return result;
		}
		/// <summary>
		/// Field overload of the array-modifier copy; nothing is set when there are no modifiers.
		/// </summary>
		void ConvertModifiers(LiteFieldElement element, BaseVariable var) {
			if (var == null || element == null)
				return;
			IElementCollection coll = ConvertElementList(var.ArrayNameModifiers);
			if (coll == null || coll.Count == 0)
				return;
			element.SetModifiers(coll);
		}
		/// <summary>
		/// Enum elements use the two-argument constructor only when a value expression converted to
		/// non-null.
		/// </summary>
		public IEnumElement Convert(EnumElement element) {
			if (element == null)
				return null;
			LiteExpression initializer = null;
			if (element.ValueExpression != null)
				initializer = ConvertExpression(element.ValueExpression);
			LiteEnumElement result = null;
			if (initializer == null)
				result = new LiteEnumElement(element.Name);
			else
				result = new LiteEnumElement(element.Name, initializer);
			ConvertMemberFlags(result, element);
			ConvertLocation(result, element);
			ConvertFakeFlag(result, element);
			ConvertElementAttributes(result, element);
			return result;
		}
		/// <summary>
		/// Constants convert their Value expression as the initializer.
		/// </summary>
		public IFieldElement Convert(Const @const) {
			if (@const == null)
				return null;
			LiteTypeReferenceExpression type = Convert(@const.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteExpression initializer = ConvertExpression(@const.Value);
			LiteConstFieldElement result = new LiteConstFieldElement(@const.Name, type, initializer);
			ConvertLocation(result, @const);
			ConvertFakeFlag(result, @const);
			ConvertMemberFlags(result, @const);
			ConvertMemberQualifier(result, @const);
			ConvertElementAttributes(result, @const);
			return result;
		}
		//Statements
		public IVariableDeclarationStatement ConvertToStatement(QueryIdent ident) {
			// Query identifiers convert their type and initializer only when present, then set the
			// name qualifier and local flags like other declarations.
			if (ident == null)
				return null;
			LiteTypeReferenceExpression type = null;
			if (ident.MemberTypeReference != null)
				type = Convert(ident.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteExpression initializer = null;
			if (ident.Expression != null)
				initializer = ConvertExpression(ident.Expression);
			var result = new LiteQueryIdent(type, ident.Name, initializer);
			ConvertLocation(result, ident);
			ConvertFakeFlag(result, ident);
			ConvertNameQualifier(result, ident);
			ConvertLocalDeclarationFlags(result, ident);
			return result;
		}
		/// <summary>
		/// Option statements keep their state and type.
		/// </summary>
		public IStatement ConvertToStatement(OptionStatement optionStatement) {
			if (optionStatement == null)
				return null;
			OptionState state = optionStatement.State;
			OptionType type = optionStatement.Type;
			LiteOptionStatement result = new LiteOptionStatement(state, type);
			ConvertLocation(result, optionStatement);
			ConvertFakeFlag(result, optionStatement);
			return result;
		}
		public IVariableDeclarationStatement ConvertToStatement(ImplicitVariable variable) {
			if (variable == null)
				return null;
			// An implicit variable without an expression is handled as a plain Variable, otherwise
			// as an InitializedVariable.
			if (variable.Expression == null) {
				return ConvertToStatement((Variable)variable);
			} else {
				return ConvertToStatement((InitializedVariable)variable);
			}
		}
		public IVariableDeclarationStatement ConvertToStatement(Variable variable) {
			if (variable == null)
				return null;
			LiteTypeReferenceExpression type = Convert(variable.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteVariableDeclarationStatement result = null;
			// Implicit variables still get an implicit-variable statement here, with a null
			// initializer.
			if(variable is ImplicitVariable)
				result = new LiteImplicitVariableStatement(variable.Name, type, null);
			else
				result = new LiteVariableDeclarationStatement(variable.Name, type);
			result.IsTypeDef = variable.IsTypeDef;
			ConvertLocation(result, variable);
			ConvertFakeFlag(result, variable);
			ConvertNameQualifier(result, variable);
			ConvertLocalDeclarationFlags(result, variable);
			return result;
		}
		public IVariableDeclarationStatement ConvertToStatement(InitializedVariable variable) {
			if (variable == null)
				return null;
			LiteTypeReferenceExpression type = Convert(variable.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteExpression expr = ConvertExpression(variable.Expression);
			LiteInitializedVariableStatement result = null;
			// Const takes precedence over implicit when choosing the statement class.
			if (variable.IsConst)
				result = new LiteConstDeclarationStatement(variable.Name, type, expr);
			else if(variable is ImplicitVariable)
				result = new LiteImplicitVariableStatement(variable.Name, type, expr);
			else
				result = new LiteInitializedVariableStatement(variable.Name, type, expr);
			
			result.IsTypeDef = variable.IsTypeDef;
			result.IsObjectCreationInit = variable.IsObjectCreationInit;
			result.IsFixedSizeBuffer = variable.IsFixedSizeBuffer;
			ConvertLocation(result, variable);
			ConvertFakeFlag(result, variable);
			ConvertNameQualifier(result, variable);
			ConvertLocalDeclarationFlags(result, variable);
			return result;
		}
		/// <summary>
		/// The converted qualifier identifies the call target. Arguments that fail to convert are
		/// left out.
		/// </summary>
		public IMethodCallStatement ConvertToStatement(MethodCall methodCall) {
			if (methodCall == null)
				return null;
			LiteExpression qualifierExpression = ConvertExpression(methodCall.Qualifier);
			LiteMethodCallStatement result = new LiteMethodCallStatement(qualifierExpression);
			ConvertHasBlock(result, methodCall);
			ConvertLocation(result, methodCall);
			ConvertFakeFlag(result, methodCall);
			//Add arguments
			LiteExpression[] arguments = ConvertExpressions(methodCall.Arguments);
			if (arguments != null) {
				for (int i = 0; i < arguments.Length; i++)
					result.AddArgument(arguments[i]);
			}
			return result;
		}
		/// <summary>
		/// Const statements copy array name modifiers but not the local declaration flags.
		/// </summary>
		public IVariableDeclarationStatement ConvertToStatement(Const @const) {
			if (@const == null)
				return null;
			LiteTypeReferenceExpression type = Convert(@const.MemberTypeReference) as LiteTypeReferenceExpression;
			LiteExpression initializer = ConvertExpression(@const.Value);
			LiteConstDeclarationStatement result = new LiteConstDeclarationStatement(@const.Name, type, initializer);
			ConvertLocation(result, @const);
			ConvertFakeFlag(result, @const);
			ConvertNameQualifier(result, @const);
			ConvertModifiers(result, @const);
			return result;
		}
		/// <summary>
		/// Initializers are converted through ConvertElement and kept only when they come back as
		/// lite elements. The body follows.
		/// </summary>
		public IUsingStatement ConvertToStatement(UsingStatement st) {
			if (st == null)
				return null;
			LiteUsingStatement result = new LiteUsingStatement();
			if (st.Initializers != null) {
				var initializers = st.Initializers;
				int n = st.Initializers.Count;
				for (int i = 0; i < n; i++) {
					LiteElement liteElement = ConvertElement(initializers[i]) as LiteElement;
					if (liteElement != null)
						result.AddInitializer(liteElement);
				}
			}
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		/// <summary>
		/// Checked, unchecked and unsafe blocks carry only block delimitation, location, fake flag
		/// and body.
		/// </summary>
		public IUncheckedStatement ConvertToStatement(Unchecked st) {
			if (st == null)
				return null;
			LiteUncheckedStatement result = new LiteUncheckedStatement();
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		public ICheckedStatement ConvertToStatement(Checked st) {
			if (st == null)
				return null;
			LiteCheckedStatement result = new LiteCheckedStatement();
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		public IUnsafeStatement ConvertToStatement(UnsafeStatement st) {
			if (st == null)
				return null;
			LiteUnsafeStatement result = new LiteUnsafeStatement();
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		/// <summary>
		/// Declarations in the detail nodes become initializers; only variable declaration
		/// statements are kept.
		/// </summary>
		public IFixedStatement ConvertToStatement(Fixed st) {
			if (st == null)
				return null;
			LiteFixedStatement result = new LiteFixedStatement();
			if (st.DetailNodeCount > 0) {
				for (int i = 0, n = st.DetailNodeCount; i < n; i++) {
					LanguageElement child = st.DetailNodes[i] as LanguageElement;
					if (child != null) {
						LiteVariableDeclarationStatement convertedChild = ConvertElement(child) as LiteVariableDeclarationStatement;
						if (convertedChild != null)
							result.AddInitializer(convertedChild);
					}
				}
			}
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		/// <summary>
		/// With, lock, do and while each convert one expression for the constructor, then the body.
		/// </summary>
		public IWithStatement ConvertToStatement(With with) {
			if (with == null)
				return null;
			LiteExpression expr = ConvertExpression(with.Expression);
			LiteWithStatement result = new LiteWithStatement(expr);
			ConvertHasBlock(result, with);
			ConvertLocation(result, with);
			ConvertFakeFlag(result, with);
			ConvertElementNodes(result, with, with.Nodes);
			return result;
		}
		public ILockStatement ConvertToStatement(Lock lockSt) {
			if (lockSt == null)
				return null;
			LiteExpression expr = ConvertExpression(lockSt.Expression);
			LiteLockStatement result = new LiteLockStatement(expr);
			ConvertHasBlock(result, lockSt);
			ConvertLocation(result, lockSt);
			ConvertFakeFlag(result, lockSt);
			ConvertElementNodes(result, lockSt, lockSt.Nodes);
			return result;
		}
		public IDoStatement ConvertToStatement(Do doSt) {
			if (doSt == null)
				return null;
			LiteExpression condition = ConvertExpression(doSt.Condition);
			LiteDoStatement result = new LiteDoStatement(condition);
			ConvertHasBlock(result, doSt);
			ConvertLocation(result, doSt);
			ConvertFakeFlag(result, doSt);
			ConvertElementNodes(result, doSt, doSt.Nodes);
			return result;
		}
		public IWhileStatement ConvertToStatement(While whileSt) {
			if (whileSt == null)
				return null;
			LiteExpression condition = ConvertExpression(whileSt.Condition);
			LiteWhileStatement result = new LiteWhileStatement(condition);
			ConvertHasBlock(result, whileSt);
			ConvertLocation(result, whileSt);
			ConvertFakeFlag(result, whileSt);
			ConvertElementNodes(result, whileSt, whileSt.Nodes);
			return result;
		}
		/// <summary>
		/// Continue and break carry only location and fake flag.
		/// </summary>
		public IContinueStatement ConvertToStatement(Continue st) {
			if (st == null)
				return null;
			LiteContinueStatement result = new LiteContinueStatement();
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			return result;
		}
		public IBreakStatement ConvertToStatement(Break st) {
			if (st == null)
				return null;
			LiteBreakStatement result = new LiteBreakStatement();
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			return result;
		}

		/// <summary>
		/// The first detail node is either the iteration variable or an expression, and only one of
		/// the two is set. An expression is added as a child of the statement rather than passed to
		/// the constructor.
		/// </summary>
		public IForEachStatement ConvertToStatement(ForEach foreachSt) {
			if (foreachSt == null)
				return null;
			LiteVariableDeclarationStatement iterationVariable = null;
			if (foreachSt.DetailNodeCount > 0 && foreachSt.DetailNodes[0] is Variable)
				iterationVariable = ConvertElement(foreachSt.DetailNodes[0] as Variable) as LiteVariableDeclarationStatement;
			LiteExpression iterationExpression = null;
			if (foreachSt.DetailNodeCount > 0 && foreachSt.DetailNodes[0] is Expression)
				iterationExpression = ConvertExpression(foreachSt.DetailNodes[0] as Expression);
			LiteExpression collection = ConvertExpression(foreachSt.Expression);
			LiteExpression nextExpression = ConvertExpression(foreachSt.NextExpression);
			LiteForEachStatement result = new LiteForEachStatement(iterationVariable, collection, nextExpression);
			ConvertHasBlock(result, foreachSt);
			ConvertLocation(result, foreachSt);
			ConvertFakeFlag(result, foreachSt);
			//Parent for iteration expression.
			if (iterationExpression != null)
				result.AddChild(iterationExpression);
			ConvertElementNodes(result, foreachSt, foreachSt.Nodes);
			return result;
		}
		/// <summary>
		/// For loops convert initializers, the condition, the to and step expressions, the next
		/// expressions and the incrementors. Unlike ConvertExpressions, the next-expression and
		/// incrementor loops pass null results on to their Add methods.
		/// </summary>
		public IForStatement ConvertToStatement(For forSt) {
			if (forSt == null)
				return null;
			LiteForStatement result = new LiteForStatement();
			result.Initializers = ConvertElementList(forSt.Initializers);
			result.Condition = ConvertExpression(forSt.Condition);
			result.ToExpression = ConvertExpression(forSt.ToExpression);
			result.StepExpression = ConvertExpression(forSt.StepExpression);
			//Next expressions
			if (forSt.NextExpressionList != null) {
				for (int i = 0, n = forSt.NextExpressionList.Count; i < n; i++) {
					LanguageElement child = forSt.NextExpressionList[i] as LanguageElement;
					if (child != null) {
						LiteExpression convertedChild = ConvertElement(child) as LiteExpression;
						result.AddNextExpression(convertedChild);
					}
				}
			}
			//Incrementors
			if (forSt.Incrementors != null) {
				for (int i = 0, n = forSt.Incrementors.Count; i < n; i++) {
					LiteExpression convertedChild = ConvertElement(forSt.Incrementors[i]) as LiteExpression;
					result.AddIncrementor(convertedChild);
				}
			}
			ConvertHasBlock(result, forSt);
			ConvertLocation(result, forSt);
			ConvertFakeFlag(result, forSt);
			ConvertElementNodes(result, forSt, forSt.Nodes);
			return result;
		}
		/// <summary>
		/// If, else-if and else convert their condition, when they have one, and then the body.
		/// </summary>
		public IIfStatement ConvertToStatement(If ifSt) {
			if (ifSt == null)
				return null;
			LiteExpression condition = ConvertExpression(ifSt.Condition as Expression);
			LiteIfStatement result = new LiteIfStatement(condition);
			ConvertHasBlock(result, ifSt);
			ConvertLocation(result, ifSt);
			ConvertFakeFlag(result, ifSt);
			ConvertElementNodes(result, ifSt, ifSt.Nodes);
			return result;
		}
		public IElseIfStatement ConvertToStatement(ElseIf st) {
			if (st == null)
				return null;
			LiteExpression condition = ConvertExpression(st.Condition as Expression);
			LiteElseIfStatement result = new LiteElseIfStatement(condition);
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		public IElseStatement ConvertToStatement(Else st) {
			if (st == null)
				return null;
			LiteElseStatement result = new LiteElseStatement();
			ConvertHasBlock(result, st);
			ConvertLocation(result, st);
			ConvertFakeFlag(result, st);
			ConvertElementNodes(result, st, st.Nodes);
			return result;
		}
		/// <summary>
		/// The first detail node is converted as the caught element. An optional condition is
		/// converted through ConvertElement and set separately.
		/// </summary>
		public ICatchStatement ConvertToStatement(Catch catchSt) {
			if (catchSt == null) 
				return null;
			LiteElement caughtElement = null;
			if (catchSt.DetailNodeCount > 0)
				caughtElement = ConvertElement(catchSt.DetailNodes[0] as LanguageElement) as LiteElement;
			LiteCatchStatement result = new LiteCatchStatement(caughtElement);
			//Process condition
			LanguageElement conditionElement = catchSt.Condition;
			if (conditionElement != null) {
				LiteElement conditionLiteElement = ConvertElement(conditionElement) as LiteElement;
				result.SetCondition(conditionLiteElement);
			}
			ConvertHasBlock(result, catchSt);
			ConvertLocation(result, catchSt);
			ConvertFakeFlag(result, catchSt);
			ConvertElementNodes(result, catchSt, catchSt.Nodes);
			return result;
		}
		public IFinallyStatement ConvertToStatement(Finally finallySt) {
			if (finallySt == null) 
				return null;
			LiteFinallyStatement result = new LiteFinallyStatement();
			ConvertHasBlock(result, finallySt);
			ConvertLocation(result, finallySt);
			ConvertFakeFlag(result, finallySt);
			ConvertElementNodes(result, finallySt, finallySt.Nodes);
			return result;
		}
		public ITryStatement ConvertToStatement(Try trySt) {
			if (trySt == null) return null;
			LiteTryStatement result = new LiteTryStatement();
			ConvertHasBlock(result, trySt);
			ConvertLocation(result, trySt);
			ConvertFakeFlag(result, trySt);
			ConvertElementNodes(result, trySt, trySt.Nodes);
			return result;
		}
		/// <summary>
		/// Start and end expressions are converted when present; either may be null.
		/// </summary>
		public ICaseClauseStatement ConvertToStatement(CaseClause caseClause) {
			if (caseClause == null) 
				return null;
		    LiteExpression start = (caseClause.StartExpression != null) ? ConvertExpression(caseClause.StartExpression) : null;
		    LiteExpression end = (caseClause.EndExpression != null) ? ConvertExpression(caseClause.EndExpression) : null;
			LiteCaseClauseStatement result = new LiteCaseClauseStatement(start, end);
			ConvertLocation(result, caseClause);
			ConvertFakeFlag(result, caseClause);
			return result;
		}
		/// <summary>
		/// Never returns null. Clauses that are not CaseClause, or that fail to convert, are
		/// skipped.
		/// </summary>
		LiteCaseClauseCollection ConvertCaseClauseCollection(NodeList clauses) {
			LiteCaseClauseCollection result = new LiteCaseClauseCollection();
			if (clauses == null) return result;
			for (int i = 0; i < clauses.Count; i++) {
				LiteCaseClauseStatement item = ConvertToStatement(clauses[i] as CaseClause) as LiteCaseClauseStatement;
				if (item != null)
					result.Add(item);
			}
			return result;
		}
		public ICaseClausesList ConvertToStatement(CaseClausesList clausesList) {
			if (clausesList == null)
				return null;
			LiteCaseClauseCollection clauses = ConvertCaseClauseCollection(clausesList.Clauses);
			LiteCaseClausesList result = new LiteCaseClausesList(clauses);
			ConvertLocation(result, clausesList);
			ConvertFakeFlag(result, clausesList);
			return result;
		}
		/// <summary>
		/// A case with an expression uses it directly; otherwise its clause list is converted. The
		/// body goes through ConvertElements with addStatement false, so locals declared in a case
		/// are never wrapped in a fake statement.
		/// </summary>
		public ICaseStatement ConvertToStatement(Case caseSt) {
			if (caseSt == null) return null;
			LiteCaseStatement result = null;
			if (caseSt.Expression != null) {
				LiteExpression expr = ConvertExpression(caseSt.Expression);
				result = new LiteCaseStatement(expr);
			} else {
				LiteCaseClausesList clauses = ConvertToStatement(caseSt.CaseClauses) as LiteCaseClausesList;
				result = new LiteCaseStatement(clauses);
			}
			if(result != null)
				result.IsDefault = caseSt.IsDefault;
			ConvertLocation(result, caseSt);
			ConvertFakeFlag(result, caseSt);
			IElementCollection convertedElements = new IElementCollection();
			ConvertElements(convertedElements, caseSt.Nodes);
			AddConvertedElements(result, caseSt, convertedElements, false);
			return result;
		}
		/// <summary>
		/// Only Case nodes are converted; other switch nodes are ignored. The switch has no
		/// ConvertElementNodes call of its own.
		/// </summary>
		public ISwitchStatement ConvertToStatement(Switch switchSt) {
			if (switchSt == null) return null;
			LiteExpression expr = ConvertExpression(switchSt.Expression);
			LiteSwitchStatement result = new LiteSwitchStatement(expr);
			for (int i = 0; i < switchSt.NodeCount; i++) {
			    Case caseSt = switchSt.Nodes[i] as Case;
			    if(caseSt != null) {
			        LiteCaseStatement item = ConvertToStatement(caseSt) as LiteCaseStatement;
			        if(item != null)
			            result.AddCaseStatement(item);
			    }
        	}
			ConvertLocation(result, switchSt);
			ConvertFakeFlag(result, switchSt);
			return result;
		}
		/// <summary>
		/// A return without an expression becomes an empty return statement, a different class from
		/// one that returns a value.
		/// </summary>
		LiteReturnStatementBase GetLiteReturnStatement(Return returnStatement) {
			var liteExpression = returnStatement.Expression;
			if (liteExpression == null)
				return new LiteEmptyReturnStatement();
			var literExpr = ConvertExpression(liteExpression);
			var result = new LiteReturnStatement(literExpr);
			return result;
		}
		/// <summary>
		/// A throw without an expression still uses LiteThrowStatement, with a null expression.
		/// </summary>
		LiteThrowStatement GetLiteThrowStatement(Throw throwStatement) {
			var liteExpression = throwStatement.Expression;
			var literExpr = liteExpression != null ? ConvertExpression(liteExpression) : null;
			return new LiteThrowStatement(literExpr);
		}
		public IReturnStatement ConvertToStatement(Return returnStatement) {
			if (returnStatement == null)
				return null;
			LiteReturnStatementBase result = GetLiteReturnStatement(returnStatement);
			ConvertLocation(result, returnStatement);
			ConvertFakeFlag(result, returnStatement);
			return result;
		}
		public IThrowStatement ConvertToStatement(Throw throwStatement) {
			if (throwStatement == null)
				return null;
			LiteThrowStatement result = GetLiteThrowStatement(throwStatement);
			ConvertLocation(result, throwStatement);
			ConvertFakeFlag(result, throwStatement);
			return result;
		}
		/// <summary>
		/// Yield return converts its expression, while yield break carries no data.
		/// </summary>
		public IYieldReturnStatement ConvertToStatement(YieldReturn yieldStatement) {
			if (yieldStatement == null)
				return null;
			var liteExpression = ConvertExpression(yieldStatement.Expression);
			var result = new LiteYieldReturnStatement(liteExpression);
			ConvertLocation(result, yieldStatement);
			ConvertFakeFlag(result, yieldStatement);
			return result;
		}
		public IYieldBreakStatement ConvertToStatement(YieldBreak yieldStatement) {
			if (yieldStatement == null)
				return null;
			var result = new LiteYieldBreakStatement();
			ConvertLocation(result, yieldStatement);
			ConvertFakeFlag(result, yieldStatement);
			return result;
		}
		/// <summary>
		/// Nested methods become fake statements whose children are the nested method's converted
		/// nodes, located by ConvertFakeStatementLocation.
		/// </summary>
		public IStatement ConvertToStatement(NestedMethod nested) {
			if (nested == null)
				return null;
			LiteFakeStatement result = new LiteFakeStatement();
			ConvertFakeStatementLocation(result, nested);
			ConvertFakeFlag(result, nested);
			ConvertElementNodes(result, nested, nested.Nodes);
			return result;
		}
		/// <summary>
		/// Add and remove handler statements convert both the target expression and the address
		/// expression.
		/// </summary>
		public IAddHandlerStatement ConvertToStatement(AddHandler addHandler) {
			if (addHandler == null)
				return null;
			LiteExpression expression = ConvertExpression(addHandler.Expression);
			LiteExpression addressExpression = ConvertExpression(addHandler.AddressExpression);
			LiteAddHandlerStatement result = new LiteAddHandlerStatement(expression, addressExpression);
			ConvertLocation(result, addHandler);
			ConvertFakeFlag(result, addHandler);
			return result;
		}
		public IRemoveHandlerStatement ConvertToStatement(RemoveHandler removeHandler) {
			if (removeHandler == null)
				return null;
			LiteExpression expression = ConvertExpression(removeHandler.Expression);
			LiteExpression addressExpression = ConvertExpression(removeHandler.AddressExpression);
			LiteRemoveHandlerStatement result = new LiteRemoveHandlerStatement(expression, addressExpression);
			ConvertLocation(result, removeHandler);
			ConvertFakeFlag(result, removeHandler);
			return result;
		}
		/// <summary>
		/// Both sides are converted only when present, and the assignment operator is copied as is.
		/// </summary>
		public IStatement ConvertToStatement(Assignment assignment) {
			if (assignment == null)
				return null;
			LiteExpression left = null;
			if (assignment.LeftSide != null)
				left = ConvertExpression(assignment.LeftSide);
			LiteExpression right = null;
			if (assignment.Expression != null)
				right = ConvertExpression(assignment.Expression);
			LiteAssignmentStatement result = new LiteAssignmentStatement(left, assignment.AssignmentOperator, right);
			ConvertLocation(result, assignment);
			ConvertFakeFlag(result, assignment);
			return result;
		}
		/// <summary>
		/// Using declarations wrap the converted namespace reference in a statement.
		/// </summary>
		public IStatement ConvertToStatement(NamespaceReference reference) {
			if (reference == null)
				return null;
			LiteNamespaceReference convertedReference = null;
			if (reference != null)
				convertedReference = Convert(reference) as LiteNamespaceReference;
			LiteUsingDeclarationStatement result = new LiteUsingDeclarationStatement(convertedReference);
			ConvertLocation(result, reference);
			ConvertFakeFlag(result, reference);
			return result;
		}
		/// <summary>
		/// XML namespace references keep their prefix and namespace name. Aliases need two detail
		/// nodes, an element reference and then an expression, and plain references need one. With
		/// no matching shape result stays null, the location calls do nothing, and null is
		/// returned.
		/// </summary>
		public INamespaceReference Convert(NamespaceReference reference) {
			if (reference == null)
				return null;
			LiteElementReferenceExpression lienElement = null;
			LiteExpression lienExpression = null;
			LiteNamespaceReference result = null;
			int n = reference.DetailNodeCount;
			if (reference.ElementType == LanguageElementType.XmlNamespaceReference) {
				if (reference.DetailNodeCount > 0)
					lienExpression = ConvertExpression(reference.DetailNodes[0] as Expression);
				XmlNamespaceReference xmlReference = reference as XmlNamespaceReference;
				if(xmlReference == null)
					return null;
				string prefix = xmlReference.Name;
				string nsName = xmlReference.NamespaceName;
				result = new LiteXmlNamespaceReference(prefix, nsName, lienExpression);
			} else if (reference.IsAlias && n >= 2) {
				lienElement = ConvertExpression(reference.DetailNodes[0] as Expression) as LiteElementReferenceExpression;
				lienExpression = ConvertExpression(reference.DetailNodes[1] as Expression);
				result = new LiteAliasReference(lienElement, lienExpression);
			} else if (n >= 1) {
				lienExpression = ConvertExpression(reference.DetailNodes[0] as Expression);
				result = new LiteNamespaceReference(reference.Name, lienExpression);
			}
			ConvertLocation(result, reference);
			ConvertFakeFlag(result, reference);
			return result;
		}
		/// <summary>
		/// Extern aliases keep only their name.
		/// </summary>
		public IExternAlias Convert(ExternAlias alias) {
			if(alias == null)
				return null;
			LiteExternAlias result = new LiteExternAlias(alias.Name);
			ConvertLocation(result, alias);
			ConvertFakeFlag(result, alias);
			return result;
		}
		/// <summary>
		/// HasTargetNode is read through the interface cast. Attributes inside the section are
		/// converted through ConvertElementAttributes.
		/// </summary>
		public IAttributeSectionElement Convert(AttributeSection attrSection) {
			if (attrSection == null)
				return null;
			LiteAttributeSectionElement result = new LiteAttributeSectionElement();
			result.HasTargetNode = ((IAttributeSectionElement)attrSection).HasTargetNode;
			ConvertLocation(result, attrSection);
			ConvertFakeFlag(result, attrSection);
			ConvertElementAttributes(result, attrSection);
			return result;
		}
		/// <summary>
		/// The qualifier is converted when present. Arguments that fail to convert are left out.
		/// </summary>
		public IAttributeElement Convert(Attribute attr) {
			if (attr == null)
				return null;
			LiteExpression qualifier = null;
			if (attr.Qualifier != null)
				qualifier = ConvertExpression(attr.Qualifier);
			LiteAttributeElement result = new LiteAttributeElement(attr.Name, qualifier);
			result.HasTargetNode = ((IAttributeElement)attr).HasTargetNode;
			ConvertLocation(result, attr);
			ConvertFakeFlag(result, attr);
			//Add arguments
			LiteExpression[] arguments = ConvertExpressions(attr.Arguments);
			if (arguments != null) {
				for (int i = 0; i < arguments.Length; i++)
					result.AddArgument(arguments[i]);
			}
			return result;
		}
		/// <summary>
		/// Address-of wraps its single converted operand.
		/// </summary>
		public IAddressOfExpression Convert(AddressOfExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteAddressOfExpression result = new LiteAddressOfExpression(expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Parameters come first, then the body through ConvertElementNodes.
		/// </summary>
		public IAnonymousMethodExpression Convert(AnonymousMethodExpression expression) {
			if (expression == null)
				return null;
			LiteAnonymousMethodExpression result = new LiteAnonymousMethodExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			result.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(result, expression, expression.Nodes);
			return result;
		}
		/// <summary>
		/// Shared steps for a query clause: location, fake flag and converted detail nodes.
		/// </summary>
		void ConvertBaseSqlExpression(LiteElement lite, QueryExpressionBase expression) {
			ConvertLocation(lite, expression);
			ConvertFakeFlag(lite, expression);
			ConvertElementNodes(lite, expression, expression.DetailNodes);
		}
		/// <summary>
		/// Each in-expression of the from clause is converted and added in order.
		/// </summary>
		public IExpression Convert(FromExpression expression) {
			if (expression == null)
				return null;
			LiteFromExpression result = new LiteFromExpression();
			LiteExpression[] exprs = ConvertExpressions(expression.InExpressions);
			if (exprs != null) {
				for (int i = 0; i < exprs.Length; i++) {
					result.AddInExpression(exprs[i]);
				}
			}
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Aggregate clauses add in-expressions one at a time, but hand over the query operator
		/// array and the into-element collection whole.
		/// </summary>
		public IExpression Convert(AggregateExpression expression) {
			if (expression == null)
				return null;
			LiteAggregateExpression result = new LiteAggregateExpression();
			LiteExpression[] inExpressions = ConvertExpressions(expression.InExpressions);
			if (inExpressions != null) {
				for (int i = 0; i < inExpressions.Length; i++) {
					result.AddInExpression(inExpressions[i]);
				}
			}
			LiteExpression[] queryOperators = ConvertExpressions(expression.QueryOperators);
			result.AddQueryOperators(queryOperators);
			IElementCollection intoElements = ConvertElementList(expression.IntoElements);
			result.AddIntoElements(intoElements);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// The query identifier is converted through ConvertElement and kept only when it is a
		/// LiteQueryIdent.
		/// </summary>
		public IExpression Convert(InExpression expression) {
			if (expression == null)
				return null;
			LiteQueryIdent queryIdent = ConvertElement(expression.QueryIdent) as LiteQueryIdent;
			LiteExpression producedExpression = ConvertExpression(expression.Expression);
			LiteInExpression result = new LiteInExpression(queryIdent, producedExpression);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Shared by join and group join: the in-expression, the join expressions and the equals
		/// expressions are converted, then location and fake flag are set.
		/// </summary>
		void ConvertJoinExpressionBase(JoinExpressionBase expression, LiteJoinExpression lite) {
			if (expression == null || lite == null)
				return;
			LiteInExpression inExpression = ConvertExpression(expression.InExpression) as LiteInExpression;
			LiteExpression[] joinExpressions = ConvertExpressions(expression.JoinExpressions);
			LiteExpression[] equalsExpressions = ConvertExpressions(expression.EqualsExpressions);
			lite.SetInExpression(inExpression);
			if (joinExpressions != null)
				for (int i = 0; i < joinExpressions.Length; i++)
					lite.AddJoinExpression(joinExpressions[i]);
			if (equalsExpressions != null)
				for (int i = 0; i < equalsExpressions.Length; i++)
					lite.AddEqualsExpression(equalsExpressions[i]);
			ConvertLocation(lite, expression);
			ConvertFakeFlag(lite, expression);
		}
		public IExpression Convert(JoinExpression expression) {
			if (expression == null)
				return null;
			LiteJoinExpression result = new LiteJoinExpression();
			ConvertJoinExpressionBase(expression, result);
			return result;
		}
		/// <summary>
		/// Group joins add their into elements after the shared join data.
		/// </summary>
		public IExpression Convert(JoinIntoExpression expression) {
			if (expression == null)
				return null;
			LiteJoinIntoExpression result = new LiteJoinIntoExpression();
			ConvertJoinExpressionBase(expression, result);
			IElementCollection intoElements = ConvertElementList(expression.IntoElements);
			if (intoElements != null)
				for (int i = 0; i < intoElements.Count; i++)
					result.AddIntoElement(intoElements[i] as LiteElement);
			return result;
		}
		/// <summary>
		/// The translation is converted only when this query is not itself a translation. Detail
		/// nodes become children.
		/// </summary>
		public IExpression Convert(QueryExpression expression) {
			if (expression == null)
				return null;
			LiteQueryExpression result = new LiteQueryExpression();
			if (!expression.IsTranslation) {
				Expression translation = expression.Translation;
				LiteExpression expr = ConvertExpression(translation);
				result.Translation = expr;
			}
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertElementNodes(result, expression, expression.DetailNodes);
			return result;
		}
		/// <summary>
		/// Let declarations are converted through ConvertLanguageElements.
		/// </summary>
		public IExpression Convert(LetExpression expression) {
			if (expression == null)
				return null;
			LiteElementCollection declarations = ConvertLanguageElements(expression.Declarations);
			LiteLetExpression result = new LiteLetExpression();
			if (declarations != null)
				for (int i = 0; i < declarations.Count; i++)
					result.AddDeclaration(declarations[i]);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Where, ordering and order-by convert their expressions; ordering also keeps its sort
		/// order value.
		/// </summary>
		public IExpression Convert(WhereExpression expression) {
			if (expression == null)
				return null;
			LiteExpression whereClause = this.ConvertExpression(expression.WhereClause);
			LiteWhereExpression result = new LiteWhereExpression(whereClause);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IExpression Convert(OrderingExpression expression) {
			if (expression == null)
				return null;
			LiteExpression ordering = this.ConvertExpression(expression.Ordering);
			LiteOrderingExpression result = new LiteOrderingExpression(expression.Order, ordering);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IExpression Convert(OrderByExpression expression) {
			if (expression == null)
				return null;
			LiteOrderByExpression result = new LiteOrderByExpression();
			LiteExpression[] orderings = ConvertExpressions(expression.Orderings);
			if (orderings != null) {
				for (int i = 0; i < orderings.Length; i++)
					result.AddOrdering(orderings[i]);
			}
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Group-by converts three lists, the group, by and into elements, and adds each through
		/// its own method.
		/// </summary>
		public IExpression Convert(GroupByExpression expression) {
			if (expression == null)
				return null;
			LiteElementCollection module = ConvertLanguageElements(expression.GroupList);
			LiteElementCollection startPoint = ConvertLanguageElements(expression.ByList);
			LiteElementCollection intoElements = ConvertLanguageElements(expression.IntoElements);
			LiteGroupByExpression result = new LiteGroupByExpression();
			if (module != null)
				for (int i = 0; i < module.Count; i++)
					result.AddGroupElement(module[i]);
			if (startPoint != null)
				for (int i = 0; i < startPoint.Count; i++)
					result.AddByElement(startPoint[i]);
			if (intoElements != null)
				for (int i = 0; i < intoElements.Count; i++)
					result.AddIntoElement(intoElements[i]);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// ReDim converts its target expression and its modifiers.
		/// </summary>
		public IExpression Convert(ReDimExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteElementCollection modifiers = ConvertLanguageElements(expression.Modifiers);
			LiteReDimExpression result = new LiteReDimExpression();
			result.SetExpression(expr);
			if (modifiers != null)
				for (int i = 0; i < modifiers.Count; i++)
					result.AddModifier(modifiers[i]);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IExpression Convert(SelectExpression expression) {
			if (expression == null)
				return null;
			LiteElementCollection returnedElements = ConvertLanguageElements(expression.ReturnedElements);
			LiteSelectExpression result = new LiteSelectExpression();
			if (returnedElements != null)
				for (int i = 0; i < returnedElements.Count; i++)
					result.AddReturnedElement(returnedElements[i]);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Returns null only for null input. Items that do not convert to a LiteElement are left
		/// out.
		/// </summary>
		LiteElementCollection ConvertLanguageElements(LanguageElementCollection coll) {
			if (coll == null)
				return null;
			LiteElementCollection converted = new LiteElementCollection();
			for(int i = 0; i < coll.Count; i++) {
				LiteElement e = ConvertElement(coll[i]) as LiteElement;
				if (e != null)
					converted.Add(e);
			}
			return converted;
		}
		/// <summary>
		/// The into target is kept only when it converts to a LiteQueryIdent.
		/// </summary>
		public IExpression Convert(IntoExpression expression) {
			if (expression == null)
				return null;
			LiteQueryIdent intoTarget = ConvertElement(expression.IntoTarget) as LiteQueryIdent;
			LiteIntoExpression result = new LiteIntoExpression(intoTarget);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Lambdas convert their parameters and body. The function variant also converts an
		/// explicit type when one is given.
		/// </summary>
		public IAnonymousMethodExpression Convert(LambdaExpression expression) {
			if (expression == null)
				return null;
			LiteLambdaExpression result = new LiteLambdaExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			result.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(result, expression, expression.Nodes);
			return result;
		}
		public IAnonymousMethodExpression Convert(LambdaFunctionExpression expression) {
			if (expression == null)
				return null;
			LiteLambdaFunctionExpression result = new LiteLambdaFunctionExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			result.AddParameters(ConvertParameters(expression.Parameters));
			ConvertElementNodes(result, expression, expression.Nodes);
			if (expression.Type != null)
				result.Type = Convert(expression.Type) as LiteTypeReferenceExpression;
			return result;
		}
		/// <summary>
		/// Direction is copied and the inner expression is converted.
		/// </summary>
		public IArgumentDirectionExpression Convert(ArgumentDirectionExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteArgumentDirectionExpression result = new LiteArgumentDirectionExpression(expression.Direction, expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Base type and initializer are converted. One dimension is added per source dimension,
		/// null results included.
		/// </summary>
		public IArrayCreateExpression Convert(ArrayCreateExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.BaseType) as LiteTypeReferenceExpression;
			LiteArrayInitializerExpression initializer = ConvertExpression(expression.Initializer) as LiteArrayInitializerExpression;
			LiteArrayCreateExpression result = new LiteArrayCreateExpression(typeReference, initializer);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			if (expression.Dimensions != null) {
				for (int i = 0, n = expression.Dimensions.Count; i < n; i++) {
					LiteExpression initializerReference = ConvertExpression(expression.Dimensions[i]);
					result.AddDimension(initializerReference);
				}
			}
			return result;
		}
		/// <summary>
		/// Each initializer is converted and added in order, null results included.
		/// </summary>
		public IArrayInitializerExpression Convert(ArrayInitializerExpression expression) {
			if (expression == null)
				return null;
			LiteArrayInitializerExpression result = new LiteArrayInitializerExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			if (expression.Initializers != null) {
				for (int i = 0, n = expression.Initializers.Count; i < n; i++) {
					LiteExpression initializerReference = ConvertExpression(expression.Initializers[i]);
					result.AddInitializer(initializerReference);
				}
			}
			return result;
		}
		public IObjectInitializerExpression Convert(ObjectCollectionInitializer expression) {
			if (expression == null)
				return null;
			LiteObjectCollectionInitializer result = new LiteObjectCollectionInitializer();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			if (expression.Initializers != null) {
				for (int i = 0, n = expression.Initializers.Count; i < n; i++) {
					LiteExpression initializerReference = ConvertExpression(expression.Initializers[i]);
					result.AddInitializer(initializerReference);
				}
			}
			return result;
		}
		/// <summary>
		/// Both sides and the operator are converted. Several of the binary converters below follow
		/// the same left-then-right pattern.
		/// </summary>
		public IAssignmentExpression Convert(AssignmentExpression expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			AssignmentOperatorType assignmentOp = expression.AssignmentOperator;
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteAssignmentExpression result = new LiteAssignmentExpression(leftOp, assignmentOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IAttributeVariableInitializer Convert(AttributeVariableInitializer expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteAttributeVariableInitializer result = new LiteAttributeVariableInitializer(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IBaseReferenceExpression Convert(BaseReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteBaseReferenceExpression result = new LiteBaseReferenceExpression(expression.Name);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IThisReferenceExpression Convert(ThisReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteThisReferenceExpression result = new LiteThisReferenceExpression(expression.Name);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IMyClassExpression Convert(MyClassExpression expression) {
			if (expression == null)
				return null;
			LiteMyClassExpression result = new LiteMyClassExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IEqualsExpression Convert(EqualsExpression expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteEqualsExpression result = new LiteEqualsExpression(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Binary, logical and relational operations set the first name range to the whole
		/// expression range.
		/// </summary>
		public IBinaryOperatorExpression Convert(BinaryOperatorExpression expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteBinaryOperatorExpression result = new LiteBinaryOperatorExpression(leftOp, rightOp);
			BinaryOperatorType binaryOp = expression.BinaryOperator;
			result.SetFirstNameRange(((LanguageElement)expression).Range);
			result.BinaryOperator = binaryOp;
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ICheckedExpression Convert(CheckedExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteCheckedExpression result = new LiteCheckedExpression(expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IUncheckedExpression Convert(UncheckedExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteUncheckedExpression result = new LiteUncheckedExpression(expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IConditionalExpression Convert(ConditionalExpression expression) {
			if (expression == null)
				return null;
			LiteExpression condition = ConvertExpression(expression.Condition);
			LiteExpression truePart = ConvertExpression(expression.TrueExpression);
			LiteExpression falsePart = ConvertExpression(expression.FalseExpression);
			LiteConditionalExpression result = new LiteConditionalExpression(condition, truePart, falsePart);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// This form converts only the condition and the false part; no true part is read.
		/// </summary>
		public IConditionalExpression Convert(IfOperatorExpression expression) {
			if (expression == null)
				return null;
			LiteExpression condition = ConvertExpression(expression.Condition);
			LiteExpression falsePart = ConvertExpression(expression.FalseExpression);
			LiteIfOperatorExpression result = new LiteIfOperatorExpression(condition, falsePart);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// IsIfOperator is copied alongside both sides.
		/// </summary>
		public IConditionalTypeCast Convert(ConditionalTypeCast expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteConditionalTypeCast result = new LiteConditionalTypeCast(leftOp, rightOp);
			result.IsIfOperator = expression.IsIfOperator;
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IDefaultValueExpression Convert(DefaultValueExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeRef = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteDefaultValueExpression result = new LiteDefaultValueExpression(typeRef);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IIsExpression Convert(Is expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteIsExpression result = new LiteIsExpression(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IIsNotExpression Convert(IsNot expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteIsNotExpression result = new LiteIsNotExpression(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Inversion, increment, decrement and unary operators pass IsPostOperator to tell prefix
		/// from postfix.
		/// </summary>
		public ILogicalInversionExpression Convert(LogicalInversion expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteLogicalInversionExpression result = new LiteLogicalInversionExpression(expr, expression.IsPostOperator);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ILogicalOperationExpression Convert(LogicalOperation expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LogicalOperator logicalOp = expression.LogicalOperator;
			LiteLogicalOperationExpression result = new LiteLogicalOperationExpression(leftOp, logicalOp, rightOp);
			result.SetFirstNameRange(((LanguageElement)expression).Range);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IParenthesizedExpression Convert(ParenthesizedExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteParenthesizedExpression result = new LiteParenthesizedExpression(expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IRelationalOperationExpression Convert(RelationalOperation expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			RelationalOperator relationalOp = expression.RelationalOperator;
			LiteRelationalOperationExpression result = new LiteRelationalOperationExpression(leftOp, relationalOp, rightOp);
			result.SetFirstNameRange(((LanguageElement)expression).Range);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ISizeOfExpression Convert(SizeOfExpression expression) {
			if (expression == null)
				return null;
			LiteExpression typeExpr = ConvertExpression(expression.TypeReference);
			LiteSizeOfExpression result = new LiteSizeOfExpression(typeExpr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ITypeOfExpression Convert(TypeOfExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeRef = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteTypeOfExpression result = new LiteTypeOfExpression(typeRef);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Member access expressions carry only location and fake flag.
		/// </summary>
		public IMemberAccessExpression Convert(MemberAccessExpression expression) {
			if (expression == null)
				return null;
			LiteMemberAccessExpression result = new LiteMemberAccessExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public INullCoalescingExpression Convert(NullCoalescingExpression expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteNullCoalescingExpression result = new LiteNullCoalescingExpression(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Selects the literal class from PrimitiveType. A Bool becomes a true literal only when
		/// TestValue is a boxed true; a null or non-bool value gives a false literal. Strings keep
		/// the verbatim flag, and other types keep the raw value.
		/// </summary>
		LitePrimitiveExpressionBase GetLitePrimitiveExpression(PrimitiveExpression expression) {
			PrimitiveType type = expression.PrimitiveType;
			object val = expression.TestValue;
			switch (type) {
				case PrimitiveType.Null:
					return new LiteNullPrimitiveExpression();
				case PrimitiveType.Bool:
					if (val != null && (val is bool) && (bool)val)
						return new LiteTruePrimitiveExpression();
					return new LiteFalsePrimitiveExpression();
				case PrimitiveType.String:
					return new LiteStringPrimitiveExpression(type) { Value = val, IsVerbatimString = expression.IsVerbatimStringLiteral };
				default:
					return new LitePrimitiveExpression(type) { Value = val };
			}
		}
		public IPrimitiveExpression Convert(PrimitiveExpression expression) {
			if (expression == null)
				return null;
			LitePrimitiveExpressionBase result = GetLitePrimitiveExpression(expression);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ITypeCastExpression Convert(TypeCastExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteExpression target = ConvertExpression(expression.Target);
			LiteTypeCastExpression result = new LiteTypeCastExpression(typeReference, target);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ICastTargetExpression Convert(CastTargetExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteExpression target = ConvertExpression(expression.Target);
			LiteCastTargetExpression result = new LiteCastTargetExpression(typeReference, target);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ICTypeExpression Convert(CTypeExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteExpression target = ConvertExpression(expression.Target);
			LiteCTypeExpression result = new LiteCTypeExpression(typeReference, target);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IDirectCastExpression Convert(DirectCastExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteExpression target = ConvertExpression(expression.Target);
			LiteDirectCastExpression result = new LiteDirectCastExpression(typeReference, target);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ITypeCheckExpression Convert(TypeCheck expression) {
			if (expression == null)
				return null;
			LiteExpression leftOp = ConvertExpression(expression.LeftSide);
			LiteExpression rightOp = ConvertExpression(expression.RightSide);
			LiteTypeCheckExpression result = new LiteTypeCheckExpression(leftOp, rightOp);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public ITypeOfIsExpression Convert(TypeOfIsExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteTypeReferenceExpression typeReference = ConvertExpression(expression.TypeReference) as LiteTypeReferenceExpression;
			LiteTypeOfIsExpression result = new LiteTypeOfIsExpression(expr, typeReference);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IUnaryDecrementExpression Convert(UnaryDecrement expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteUnaryDecrementExpression result = new LiteUnaryDecrementExpression(expr, expression.IsPostOperator);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IUnaryIncrementExpression Convert(UnaryIncrement expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteUnaryIncrementExpression result = new LiteUnaryIncrementExpression(expr, expression.IsPostOperator);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		public IUnaryOperatorExpression Convert(UnaryOperatorExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			LiteUnaryOperatorExpression result = new LiteUnaryOperatorExpression(expr, expression.IsPostOperator, expression.UnaryOperator);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Derived reference kinds are dispatched to their own overloads first, so only plain
		/// references build a LiteElementReferenceExpression here.
		/// </summary>
		public IElementReferenceExpression Convert(ElementReferenceExpression expression) {
			if (expression == null)
				return null;
			if (expression is QualifiedElementReference)
				return Convert(expression as QualifiedElementReference);
			if (expression is QualifiedAliasExpression)
				return Convert(expression as QualifiedAliasExpression);
			if (expression is TypedElementReferenceExpression)
				return Convert(expression as TypedElementReferenceExpression);
			if (expression is XmlAttributeReferenceExpression)
				return Convert(expression as XmlAttributeReferenceExpression);
			if (expression is XmlElementReferenceExpression)
				return Convert(expression as XmlElementReferenceExpression);
			if (expression is AggregateElementReferenceExpression)
				return Convert(expression as AggregateElementReferenceExpression);
			LiteElementReferenceExpression result = new LiteElementReferenceExpression(expression.Name, expression.IsModified);
			InitializeLiteElementReferenceExpression(result, expression);
			return result;
		}
		/// <summary>
		/// Shared setup: multiplication-operator flag, name qualifier, location, fake flag and type
		/// arguments.
		/// </summary>
		void InitializeLiteElementReferenceExpression(LiteElementReferenceExpression element, ElementReferenceExpression expression) {
			element.IsMulOperator = expression.IsMulOperator;
			ConvertNameQualifier(element, expression as ReferenceExpressionBase);
			ConvertLocation(element, expression);
			ConvertFakeFlag(element, expression);
			ConvertTypeArguments(element, expression.TypeArguments);
		}
		/// <summary>
		/// Aggregate references use the same setup as plain references.
		/// </summary>
		public IElementReferenceExpression Convert(AggregateElementReferenceExpression expression) {
			LiteAggregateElementReferenceExpression element = new LiteAggregateElementReferenceExpression(expression.Name, expression.IsModified);
			InitializeLiteElementReferenceExpression(element, expression);
			return element;
		}
		/// <summary>
		/// XML attribute and element references convert their qualifier. The element variant also
		/// keeps its reference type.
		/// </summary>
		public IElementReferenceExpression Convert(XmlAttributeReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteXmlAttributeReferenceExpression result = new LiteXmlAttributeReferenceExpression(qualifier, expression.Name);
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}
		public IElementReferenceExpression Convert(XmlElementReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteXmlElementReferenceExpression result = new LiteXmlElementReferenceExpression(qualifier, expression.Name, expression.XmlReferenceType);
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}
		/// <summary>
		/// ElementType picks the lite subclass for C++ qualified, pointer and nested references;
		/// other kinds use the general class.
		/// </summary>
		public IQualifiedElementReferenceExpression Convert(QualifiedElementReference expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteQualifiedElementReferenceExpression result;
			if (expression.ElementType == LanguageElementType.CppQualifiedElementReference) { //Managed extentions
				result = new LiteCppQualifiedElementReferenceExpression(qualifier, expression.Name, expression.IsModified);
			} else if (expression.ElementType == LanguageElementType.PointerElementReference) {
				result = new LitePointerElementReference(qualifier, expression.Name, expression.IsModified);
			} else if (expression.ElementType == LanguageElementType.QualifiedNestedReference) { //System.Reflection.Emit.TypeBuilder.FullName
				result = new LiteQualifiedNestedReference(qualifier, expression.Name, expression.IsModified);
			} else {
				result = new LiteQualifiedElementReferenceExpression(qualifier, expression.Name, expression.IsModified);
			}
			result.IsMulOperator = expression.IsMulOperator;
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}

		/// <summary>
		/// Typed references keep their type character alongside the name and the modified flag.
		/// </summary>
		public ITypedElementReferenceExpression Convert(TypedElementReferenceExpression expression) {
			if (expression == null)
				return null;
			char typeCharacter = expression.TypeCharacter;
			string name = expression.Name;
			bool isModified = expression.IsModified;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteTypedElementReferenceExpression result = new LiteTypedElementReferenceExpression(name, isModified, typeCharacter);
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}
		/// <summary>
		/// Global aliases use a dedicated class that takes no name.
		/// </summary>
		public IQualifiedAliasExpression Convert(QualifiedAliasExpression expression) {
			if (expression == null)
				return null;
			QualifiedAliasExpression lExpr = expression;
			LiteQualifiedAliasExpression result = null;
			if (lExpr.IsGlobal)
				result = new LiteGlobalQualifiedAliasExpression(lExpr.IsModified);
			else
				result = new LiteQualifiedAliasExpression(lExpr.Name, lExpr.IsModified);
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}

		/// <summary>
		/// Object type, arguments and an optional object initializer are converted. The initializer
		/// is kept only when it is a LiteObjectInitializerExpression.
		/// </summary>
		public IObjectCreationExpression Convert(ObjectCreationExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression objectType = ConvertExpression(expression.ObjectType) as LiteTypeReferenceExpression;
			LiteObjectCreationExpression result = new LiteObjectCreationExpression(objectType);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			LiteExpression[] expressions = ConvertExpressions(expression.Arguments);
			if (expressions != null) {
				for (int i = 0; i < expressions.Length; i++)
					result.AddArgument(expressions[i]);
			}
			if (expression.ObjectInitializer != null)
				result.SetObjectInitializer(ConvertExpression(expression.ObjectInitializer) as LiteObjectInitializerExpression);
			return result;
		}
		public IExpression Convert(ObjectInitializerExpression expression) {
			if (expression == null)
				return null;
			LiteObjectInitializerExpression result = new LiteObjectInitializerExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			LiteExpression[] initializers = ConvertExpressions(expression.Initializers);
			if (initializers != null) {
				for (int i = 0; i < initializers.Length; i++)
					result.AddInitializer(initializers[i]);
			}
			return result;
		}
		/// <summary>
		/// Member initializers keep the member name and the converted value.
		/// </summary>
		public IExpression Convert(MemberInitializerExpression expression) {
			if (expression == null)
				return null;
			LiteExpression val = ConvertExpression(expression.Value);
			LiteMemberInitializerExpression result = new LiteMemberInitializerExpression(expression.Name, val);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Indexers convert their qualifier and arguments.
		/// </summary>
		public IIndexerExpression Convert(IndexerExpression expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteIndexerExpression result = new LiteIndexerExpression(qualifier);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			LiteExpression[] expressions = ConvertExpressions(expression.Arguments);
			if (expressions != null) {
				for (int i = 0; i < expressions.Length; i++)
					result.AddArgument(expressions[i]);
			}
			return result;
		}
		/// <summary>
		/// Method references keep the name, the converted qualifier, the name qualifier and the
		/// type arguments.
		/// </summary>
		public IMethodReferenceExpression Convert(MethodReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteMethodReferenceExpression result = new LiteMethodReferenceExpression(qualifier, expression.Name);
			ConvertNameQualifier(result, expression as ReferenceExpressionBase);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertTypeArguments(result, expression.TypeArguments);
			return result;
		}

		public IFunctionPointerTypeReference Convert(FunctionPointerTypeReference expression) {
			if (expression == null)
				return null;
			LiteFunctionPointerTypeReference result = CreateFunctionPointerTypeReference(expression);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}

		public IMethodCallExpression Convert(GetXmlNamespaceOperator expression) {
			if (expression == null)
				return null;
			LiteGetXmlNamespaceOperator result = new LiteGetXmlNamespaceOperator();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertArguments(expression, result);
			return result;
		}
		/// <summary>
		/// Arguments are converted with ConvertExpressions, so those that fail are left out.
		/// </summary>
		void ConvertArguments(MethodCallExpression methodCallExp, LiteMethodCallExpression liteMethodCall) {
			if (methodCallExp == null || liteMethodCall == null)
				return;
			ExpressionCollection argsColl = methodCallExp.Arguments;
			if (argsColl == null)
				return;
			LiteExpression[] arguments = ConvertExpressions(argsColl);
			if (arguments == null)
				return;
			for (int i = 0; i < arguments.Length; i++)
				liteMethodCall.AddArgument(arguments[i]);
		}
		/// <summary>
		/// Aggregate method calls get their own lite class, and both kinds share argument
		/// conversion.
		/// </summary>
		public IMethodCallExpression Convert(MethodCallExpression expression) {
			if (expression == null)
				return null;
			LiteExpression qualifier = ConvertExpression(expression.Qualifier);
			LiteMethodCallExpression result = null;
			if (expression is AggregateMethodCallExpression)
				result = new LiteAggregateMethodCallExpression(qualifier);
			else
				result = new LiteMethodCallExpression(qualifier);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertArguments(expression, result);
			return result;
		}
		void ConvertArguments(ShortInitializeExpression shortInit, LiteShortInitializeExpression liteShortInit) {
			if (shortInit == null || liteShortInit == null)
				return;
			ExpressionCollection argsColl = shortInit.Arguments;
			if (argsColl == null)
				return;
			LiteExpression[] arguments = ConvertExpressions(argsColl);
			if (arguments == null)
				return;
			for (int i = 0; i < arguments.Length; i++)
				liteShortInit.AddArgument(arguments[i]);
		}
		public IShortInitializeExpression Convert(ShortInitializeExpression expression) {
			if (expression == null)
				return null;
			LiteShortInitializeExpression result = new LiteShortInitializeExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertArguments(expression, result);
			return result;
		}
		/// <summary>
		/// Rank is narrowed to ushort. When array bounds exist, the converted bounds are kept; an
		/// int[,] without bounds gives rank 2 and no bound list.
		/// </summary>
		LiteTypeReferenceExpression CreateArrayTypeReference(TypeReferenceExpression expression) {
			LiteTypeReferenceExpression result;
			LiteTypeReferenceExpression baseType = (LiteTypeReferenceExpression)Convert(expression.BaseType);
			if (expression.ArrayBounds != null && expression.ArrayBounds.Count > 0) {
				LiteExpression[] arrayBounds = ConvertExpressions(expression.ArrayBounds);
				result = new LiteArrayTypeReferenceExpression(baseType, (ushort)expression.Rank, arrayBounds);
			} else {
				result = new LiteArrayTypeReferenceExpression(baseType, (ushort)expression.Rank);
			}
			return result;
		}
		/// <summary>
		/// Pointer or reference types with no base type become simple references by name.
		/// </summary>
		LiteTypeReferenceExpression CreatePointerTypeReference(TypeReferenceExpression expression) {
			LiteTypeReferenceExpression result;
			if (expression.BaseType == null)
				result = new LiteSimpleTypeReferenceExpression(expression.Name);
			else {
				LiteTypeReferenceExpression baseType = (LiteTypeReferenceExpression)Convert(expression.BaseType);
				var pointer = new LitePointerTypeReferenceExpression(baseType);
				result = pointer;
			}
			return result;
		}
		/// <summary>
		/// Unqualified generics become simple generic references. Qualified ones convert BaseType
		/// and, when that fails, keep the converted Qualifier as source. Arguments and arity are
		/// then added by ConvertTypeArguments.
		/// </summary>
		LiteTypeReferenceExpression CreateGenericTypeReference(TypeReferenceExpression expression) {
			LiteTypeReferenceExpression result;
			if (expression.Qualifier == null) {
				result = new LiteSimpleGenericTypeReferenceExpression(expression.Name);
				ConvertTypeArguments(result, expression);
			} else {
				LiteTypeReferenceExpression baseType = (LiteTypeReferenceExpression)Convert(expression.BaseType);
				var queal = new LiteQualifiedGenericTypeReferenceExpression(expression.Name, baseType);
				if (baseType == null)
					queal.SetSource(ConvertExpression(expression.Qualifier));
				result = queal;
				ConvertTypeArguments(result, expression);
			}
			return result;
		}
		/// <summary>
		/// Same simple or qualified split for non-generic types; only qualified references record
		/// IsNullable.
		/// </summary>
		LiteTypeReferenceExpression CreateTypeReference(TypeReferenceExpression expression) {
			if (expression == null)
				return null;
			LiteTypeReferenceExpression result;
			if (expression.Qualifier == null) {
				result = new LiteSimpleTypeReferenceExpression(expression.Name);
			} else {
				LiteTypeReferenceExpression baseType = (LiteTypeReferenceExpression)Convert(expression.BaseType);
				var qual = new LiteQualifiedTypeReferenceExpression(expression.Name, baseType);
				if (baseType == null)
					qual.SetSource(ConvertExpression(expression.Qualifier));
				qual.IsNullable = expression.IsNullable;
				result = qual;
			}
			return result;
		}
		/// <summary>
		/// Reference types are grouped with pointers here, so both build pointer references.
		/// </summary>
		bool IsPointerTypeRef(TypeReferenceExpression typeRef) {
			if (typeRef == null)
				return false;
			return typeRef.IsPointerType || typeRef.IsReferenceType;
		}
		/// <summary>
		/// Expects a FunctionPointerTypeReference at runtime. The return type and parameters are
		/// converted. Parameters come from ConvertParameters, so entries that are not Param appear
		/// as null.
		/// </summary>
		LiteFunctionPointerTypeReference CreateFunctionPointerTypeReference(TypeReferenceExpression expression) {
			if (expression == null)
				return null;
			FunctionPointerTypeReference fixedExpression = expression as FunctionPointerTypeReference;
			LiteFunctionPointerTypeReference result = new LiteFunctionPointerTypeReference();
			result.SetReturnType(ConvertExpression(fixedExpression.ReturnType) as LiteTypeReferenceExpression);
			if (fixedExpression.ParametersCount > 0) {
				LiteParameterElementCollection parameters = ConvertParameters(fixedExpression.Parameters);
				for (int i = 0; i < parameters.Count; i++) {
					result.AddParameter(parameters[i] as IElement);
				}
			}
			return result;
		}
		/// <summary>
		/// Elaborated references are first unwrapped to their source type reference. Dynamic types
		/// return at once, without name qualifier, type properties or location. The checks run in
		/// order: array, pointer, generic, function pointer. A type that is both an array and
		/// generic is therefore built as an array, with its BaseType converted separately.
		/// </summary>
		public ITypeReferenceExpression Convert(TypeReferenceExpression expression) {
			if (expression == null)
				return null;
			var elaborated = expression as ElaboratedTypeReference;
			if (elaborated != null)
				expression = elaborated.SourceExpression as TypeReferenceExpression;
			if (expression == null)
				return null;
			LiteTypeReferenceExpression result = null;
			if (expression.IsDynamic)
				return new LiteDynamicTypeReferenceExpression();
			else if (expression.IsArrayType) {
				result = CreateArrayTypeReference(expression);
			} else if (IsPointerTypeRef(expression)) {
				result = CreatePointerTypeReference(expression);
			} else if (expression.IsGeneric) {
				result = CreateGenericTypeReference(expression);
			} else if (expression.ElementType == LanguageElementType.FunctionPointerTypeReference) {
				result = CreateFunctionPointerTypeReference(expression);
			} else {
				result = CreateTypeReference(expression);
			}
			// NameQualifier and the type properties are set on every non-dynamic result.
			result.NameQualifier = ConvertExpression(expression.NameQualifier);
			result.SetTypeProperties(expression);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Unlike most converters here, a delete whose operand fails to convert returns null.
		/// </summary>
		public IDeleteExpression Convert(DeleteExpression expression) {
			if (expression == null)
				return null;
			LiteExpression expr = ConvertExpression(expression.Expression);
			if (expr == null) return null;
			LiteDeleteExpression result = new LiteDeleteExpression(expr);
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// Sub-expressions are added in order, and failures are left out.
		/// </summary>
		public IComplexExpression Convert(ComplexExpression expression) {
			if (expression == null)
				return null;
			LiteComplexExpression result = new LiteComplexExpression();
			LiteExpression[] expressions = ConvertExpressions(expression.Expressions);
			if (expressions != null && expressions.Length > 0) {
				for (int i = 0; i < expressions.Length; i++)
					result.AddExpression(expressions[i]);
			}
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			return result;
		}
		/// <summary>
		/// XML literals keep only their location and converted child nodes.
		/// </summary>
		public IXmlExpression Convert(XmlExpression expression) {
			if (expression == null)
				return null;
			LiteXmlExpression result = new LiteXmlExpression();
			ConvertLocation(result, expression);
			ConvertFakeFlag(result, expression);
			ConvertElementNodes(result, expression, expression.Nodes);
			return result;
		}
		/// <summary>
		/// Dispatches markup nodes by ElementType. Plain XML elements and unlisted kinds give null.
		/// </summary>
		public IXmlNode Convert(XmlNode xmlNode) {
			if (xmlNode == null)
				return null;
			switch (xmlNode.ElementType) {
				case LanguageElementType.XmlNode:
					return Convert(xmlNode as BaseXmlNode) as LiteXmlNode;
				case LanguageElementType.HtmlElement:
				case LanguageElementType.HtmlTextElement:
					return Convert(xmlNode as HtmlElement);
				case LanguageElementType.AspCodeEmbedding:
					return Convert(xmlNode as AspCodeEmbedding);
				case LanguageElementType.HtmlAttribute:
					return Convert(xmlNode as HtmlAttribute);
				case LanguageElementType.HtmlScriptDefinition:
					return Convert(xmlNode as HtmlScriptDefinition);
				case LanguageElementType.AspDirective:
					return Convert(xmlNode as AspDirective);
				case LanguageElementType.HtmlStyleDefinition:
					return Convert(xmlNode as HtmlStyleDefinition);
				case LanguageElementType.XmlElement:
					return null;
			}
			return null;
		}

		/// <summary>
		/// Attributes that fail to convert are skipped.
		/// </summary>
		void ConvertHtmlAttributes(HtmlElement element, LiteHtmlElement lite) {
			if (element == null || lite == null)
				return;
			HtmlAttributeCollection attributes = element.Attributes;
			if (attributes == null || attributes.Count == 0)
				return;
			foreach (HtmlAttribute attr in attributes) {
				IHtmlAttribute convertedAttr = Convert(attr);
				if (convertedAttr != null)
					lite.AddAttribute(convertedAttr);
			}
		}
		/// <summary>
		/// Shared by the HTML element kinds: name, attributes, location, fake flag, then child
		/// nodes.
		/// </summary>
		void ConvertHtmlElement(HtmlElement element, LiteHtmlElement lite) {
			if (element == null || lite == null)
				return;
			lite.Name = element.Name;
			ConvertHtmlAttributes(element, lite);
			ConvertLocation(lite, element);
			ConvertFakeFlag(lite, element);
			ConvertElementNodes(lite, element, element.Nodes);
		}
		public IAspDirective Convert(AspDirective element) {
			if (element == null)
				return null;
			LiteAspDirective result = new LiteAspDirective();
			ConvertHtmlElement(element, result);
			return result;
		}
		/// <summary>
		/// Script definitions add the language, script text and code range after the shared element
		/// data.
		/// </summary>
		public IHtmlScriptDefinition Convert(HtmlScriptDefinition element) {
			if (element == null)
				return null;
			LiteHtmlScriptDefinition result = new LiteHtmlScriptDefinition();
			ConvertHtmlElement(element, result);
			result.Language = element.Language;
			result.ScriptText = element.ScriptText;
			result.CodeRange = ((IHtmlScriptDefinition)element).CodeRange;
			return result;
		}
		/// <summary>
		/// Style definitions add the style text and its range.
		/// </summary>
		public IHtmlStyleDefinition Convert(HtmlStyleDefinition element) {
			if (element == null)
				return null;
			LiteHtmlStyleDefinition result = new LiteHtmlStyleDefinition();
			ConvertHtmlElement(element, result);
			result.StyleText = element.StyleText;
			result.TextRange = element.TextRange;
			return result;
		}
		public IHtmlElement Convert(HtmlElement element) {
			if (element == null)
				return null;
			LiteHtmlElement result = new LiteHtmlElement();
			ConvertHtmlElement(element, result);
			return result;
		}
		/// <summary>
		/// ASP code embeddings carry only location and fake flag.
		/// </summary>
		public IAspCodeEmbedding Convert(AspCodeEmbedding element) {
			if (element == null)
				return null;
			LiteAspCodeEmbedding result = new LiteAspCodeEmbedding();
			ConvertLocation(result, element);
			ConvertFakeFlag(result, element);
			return result;
		}
		/// <summary>
		/// The inline expression, the raw value and the value range are kept.
		/// </summary>
		public IHtmlAttribute Convert(HtmlAttribute element) {
			if (element == null)
				return null;
			LiteExpression attributeExpression = ConvertExpression(element.InlineExpression);
			LiteHtmlAttribute result = new LiteHtmlAttribute(element.Name, attributeExpression, element.Value);
			result.SetValueRange(element.ValueRange);
			ConvertLocation(result, element);
			ConvertFakeFlag(result, element);
			return result;
		}
		/// <summary>
		/// Dispatches on XmlNodeType; other node types give null.
		/// </summary>
		public IBaseXmlNode Convert(BaseXmlNode xmlNode) {
			if (xmlNode == null)
				return null;
			XmlNodeType nodeType = xmlNode.XmlNodeType;
			switch (nodeType) {
				case XmlNodeType.Attribute:
					return Convert(xmlNode as XmlAttributeDeclaration) as LiteBaseXmlNode;
				case XmlNodeType.AttributeList:
					return Convert(xmlNode as XmlAttributeListDeclaration) as LiteBaseXmlNode;
				case XmlNodeType.NewExternalIDPublicLink:
					return Convert(xmlNode as NewExternalIDPublicLink) as LiteBaseXmlNode;
				case XmlNodeType.NewExternalIDSystemLink:
					return Convert(xmlNode as NewExternalIDSystemLink) as LiteBaseXmlNode;
			}
			return null;
		}
		public IBaseXmlNode Convert(XmlAttributeDeclaration xmlNode) {
			if (xmlNode == null)
				return null;
			LiteXmlAttributeDeclaration result = new LiteXmlAttributeDeclaration();
			ConvertLocation(result, xmlNode);
			ConvertFakeFlag(result, xmlNode);
			return result;
		}
		public IBaseXmlNode Convert(XmlAttributeListDeclaration xmlNode) {
			if (xmlNode == null)
				return null;
			LiteXmlAttributeListDeclaration result = new LiteXmlAttributeListDeclaration();
			ConvertLocation(result, xmlNode);
			ConvertFakeFlag(result, xmlNode);
			return result;
		}
		public IBaseXmlNode Convert(NewExternalIDPublicLink xmlNode) {
			if (xmlNode == null)
				return null;
			LiteNewExternalPublicLink result = new LiteNewExternalPublicLink();
			ConvertLocation(result, xmlNode);
			ConvertFakeFlag(result, xmlNode);
			return result;
		}
		public IBaseXmlNode Convert(NewExternalIDSystemLink xmlNode) {
			if (xmlNode == null)
				return null;
			LiteNewExternalIDSystemLink result = new LiteNewExternalIDSystemLink();
			ConvertLocation(result, xmlNode);
			ConvertFakeFlag(result, xmlNode);
			return result;
		}
		/// <summary>
		/// Drops the cached file node and proxy. The next location lookup then queries
		/// SourceModelUtils afresh, and the converter no longer holds the last file.
		/// </summary>
		public void CleanCaches() {
			_CachedFileNode = null;
			_CachedFileNodeProxy = null;
		}
	}
}
