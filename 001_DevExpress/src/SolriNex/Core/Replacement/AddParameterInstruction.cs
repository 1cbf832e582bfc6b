/*
 * Adds a new parameter to a method declaration and a matching argument at a call site of that
 * method, returning each edit as a zero-length FileChange insertion (the doc comment is replaced
 * whole). GetChangesForTarget sends a target either down the reference path, which picks an
 * argument slot and a value to pass, or down the declaration path, which inserts the parameter
 * text and a param tag in the XML doc comment. Both paths place commas with GetElementPosition and
 * AddCommaIfNeeded, based on the existing list length and the zero-based index. The index, type,
 * name, direction and default expressions set in Initialize are shared by every path. Outside
 * preview mode, inserted names and values are wrapped by GenerateMultiLinkTag.
 */
using System;
using System.Collections.Generic;
using StructuralParser = DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
	public partial class AddParameterInstruction : FormatInstruction {
		/// <summary>
		/// Group names passed to GenerateMultiLinkTag: inserted argument values share one group,
		/// and parameter names in the signature, the doc tag and positional call sites share the
		/// other.
		/// </summary>
		protected const string STR_ArgumentsGroup  = "arguments";
		protected const string STR_ParametersGroup = "parameters";
		/// <summary>
		/// Zero-based slot in the declaration's parameter list; it is also used as the param tag
		/// slot in the doc comment and as the starting point for the argument slot at call sites.
		/// </summary>
		private int                             _ParamIndex;
		private StructuralParser.ArgumentDirection                 _Direction;
		private StructuralParser.TypeReferenceExpression           _ParamType;
		private string                          _ParamName;
		/// <summary>
		/// Optional expressions: the parameter one also makes the new parameter optional, and the
		/// argument one is the value passed at call sites. Either is used only when all its
		/// unqualified names resolve at the insertion point.
		/// </summary>
		private StructuralParser.Expression                        _DefaultArgumentExpression;
		private StructuralParser.Expression                        _DefaultParameterExpression;

		/// <summary>
		/// Leaves every field at its default and does not set ProcessReferences, so Initialize must
		/// run before any change is computed, since most methods dereference _ParamType.
		/// </summary>
		public AddParameterInstruction(bool forPreview): base(forPreview) {
		}
		public AddParameterInstruction(int paramIndex, string paramType, string paramName, bool forPreview) : this(paramIndex, StructuralParser.ArgumentDirection.None, paramType, paramName, forPreview) {
		}
		public AddParameterInstruction(int paramIndex, StructuralParser.ArgumentDirection direction, string paramType, string paramName, bool forPreview) : this(paramIndex, direction, paramType, paramName, null, null, forPreview) {
		}
		/// <summary>
		/// Turns the type name string into a TypeReferenceExpression and enables processing of
		/// references, so call sites get arguments as well as the declaration getting the
		/// parameter.
		/// </summary>
		public AddParameterInstruction(int paramIndex, StructuralParser.ArgumentDirection direction, string paramType, string paramName, StructuralParser.Expression defaultParameterExpression, StructuralParser.Expression defaultArgumentExpression, bool forPreview): base(forPreview) {
			ProcessReferences = true;
			Initialize(paramIndex, direction, new StructuralParser.TypeReferenceExpression(paramType), paramName,  defaultParameterExpression, defaultArgumentExpression);
		}
		public AddParameterInstruction(int paramIndex, StructuralParser.ArgumentDirection direction, StructuralParser.TypeReferenceExpression paramType, string paramName,  StructuralParser.Expression defaultParameterExpression, StructuralParser.Expression defaultArgumentExpression, bool forPreview): base(forPreview) {
			ProcessReferences = true;
			Initialize(paramIndex, direction, paramType, paramName, defaultParameterExpression, defaultArgumentExpression);
		}
		public int ParamIndex {
			get {
				return _ParamIndex;
			}
		}
		public StructuralParser.TypeReferenceExpression ParamType {
			get {
				return _ParamType;
			}
		}
		public string ParamTypeName {
			get {
				return _ParamType.Name;
			}
		}
		public string ParamName {
			get {
				return _ParamName;
			}
		}
		public StructuralParser.ArgumentDirection ParamDirection {
			get {
				return _Direction;
			}
		}
		public StructuralParser.Expression DefaultParameterExpression {
			get {
				return _DefaultParameterExpression;
			}
		}
		public StructuralParser.Expression DefaultArgumentExpression {
			get {
				return _DefaultArgumentExpression;
			}
		}
		#region ElementPosition
		enum ElementPosition {
			Single,
			Left,
			Right
		}
		#endregion
		/// <summary>
		/// Maps the list length and insertion index to a comma strategy: an empty list gives Single
		/// (no comma), an index at or past the end gives Right (", x" after the last element), and
		/// anything else gives Left ("x, " before the element at that index). For example, with 3
		/// parameters, index 1 gives Left and index 3 gives Right.
		/// </summary>
		private ElementPosition GetElementPosition(int elementsCount, int index) {
			if (elementsCount == 0)
				return ElementPosition.Single;
			if (index >= elementsCount)
				return ElementPosition.Right;
			return ElementPosition.Left;
		}
		/// <summary>
		/// The new parameter needs a default when one was supplied explicitly, or when any
		/// parameter before its slot already has a default value. For example, with (int a, int b =
		/// 0) and index 2, b has a default, so the result is true. Index 0 or an empty list gives
		/// false, because nothing precedes the slot.
		/// </summary>
		private bool ShouldBeDefaultParameter(StructuralParser.LanguageElementCollection parameters, int paramIndex, ElementPosition paramPos) {
			if (_DefaultParameterExpression != null)
				return true;
			if (parameters == null || parameters.Count == 0)
				return false;
			if (paramIndex <= 0)
				return false;
			for (int i = 0; i < parameters.Count; i++) {
				if (i < paramIndex || (i == paramIndex && paramPos == ElementPosition.Right)) {
					StructuralParser.Param param = parameters[i] as StructuralParser.Param;
					if (param != null && !SolriNex.StrUtil.IsNullOrEmpty(param.DefaultValue))
						return true;
				} else
					break;
			}
			return false;
		}
		/// <summary>
		/// Sets typeParameter when the type name resolves to a type parameter from the method, and
		/// returns generated default-value text for the type name.
		/// </summary>
		private string GetDefaultValue(StructuralParser.IMethodElement method, StructuralParser.SourceTreeResolver resolver, out StructuralParser.ITypeParameter typeParameter) {
			typeParameter = resolver.ResolveFirst(method, _ParamType.Name) as StructuralParser.ITypeParameter;
			return StructuralParser.CodeAnalysis.DefaultValueGenerator.GenerateDefaultValueForType(method, _ParamType.Name);
		}
		private string AddCommaIfNeeded(string expansion, ElementPosition pos) {
			return AddCommaIfNeeded(null, expansion, pos);
		}
		/// <summary>
		/// For Single, the value is wrapped in parentheses when the scope is a bare element
		/// reference or its parens range is a point (no parens written), so the inserted text forms
		/// the whole argument list. Without a scope, Single returns the text unchanged.
		/// </summary>
		private string AddCommaIfNeeded(StructuralParser.IElement scope, string expansion, ElementPosition pos) {
			if (pos == ElementPosition.Single) {
				if (scope != null) {
					StructuralParser.IHasParens parametrized = scope.ToLanguageElement() as StructuralParser.IHasParens;
					if (scope is StructuralParser.ElementReferenceExpression || (parametrized != null && parametrized.ParensRange.IsPoint))
						return String.Format("({0})", expansion);
				}
				return expansion;
			}
			if(pos == ElementPosition.Left)
				return String.Format("{0}{1} ", expansion, ",");
			return String.Format("{0} {1}", ",", expansion);
		}
		/// <summary>
		/// Builds the argument text in order: an empty value for null, then the link tag, then
		/// "name := value" when the slot follows named arguments, then a ref/out-style direction
		/// wrapper generated in the reference's language, and finally comma or paren placement.
		/// </summary>
		private string GetNewArgumentExpansion(StructuralParser.IElement reference, string defaultValue, bool useLinksTag, ElementPosition pos, string name, bool isNamed, Propagation propagation) {
			if (defaultValue == null)
				defaultValue = string.Empty;
			if(useLinksTag)
				defaultValue = GenerateMultiLinkTag(STR_ArgumentsGroup, defaultValue, propagation);
			if (isNamed && !SolriNex.StrUtil.IsNullOrEmpty(name))
				defaultValue = GenerateInitializer(name, defaultValue);
			if (_Direction != StructuralParser.ArgumentDirection.None) {
				StructuralParser.ArgumentDirectionExpression expression = new StructuralParser.ArgumentDirectionExpression(_Direction, new StructuralParser.ElementReferenceExpression(defaultValue));
				string languageID = SolriNex.Language.GetLanguageID(reference);
				defaultValue = SolriNex.Language.GenerateElement(expression, languageID);
			}
			return AddCommaIfNeeded(reference, defaultValue, pos);
		}
		/// <summary>
		/// Encodes a named argument as an attribute-style initializer with a ":=" token.
		/// SnippetExpression keeps the already tagged value text verbatim, and the whole element is
		/// generated without an explicit language.
		/// </summary>
		private string GenerateInitializer(string name, string defaultValue) {
			StructuralParser.Token token = new StructuralParser.Token(0, 0, 0, 0, 0, ":=");
			StructuralParser.Expression init = new StructuralParser.ElementReferenceExpression(name);
			StructuralParser.Expression date = new StructuralParser.SnippetExpression(defaultValue);
			StructuralParser.AttributeVariableInitializer exp = new StructuralParser.AttributeVariableInitializer(init, token, date);
			return SolriNex.Language.GenerateElement(exp);
		}
		/// <summary>
		/// Inside the list, the insertion goes at the start of the parameter currently at that
		/// index, matching a Left expansion "type name, ". Otherwise it goes one column before the
		/// end of the parens range, which puts a Right or Single expansion before the closing
		/// parenthesis.
		/// </summary>
		private StructuralParser.SourcePoint GetParameterLocation(StructuralParser.Method method, int paramIndex) {
			if (method == null)
				return StructuralParser.SourcePoint.Empty; ;
			if (method.Parameters.Count > 0 && paramIndex >= 0 && paramIndex <= method.Parameters.Count - 1) {
				StructuralParser.Param param = method.GetParameter(paramIndex);
				return param.Range.Start;
			} else {
				StructuralParser.SourcePoint start = method.ParensRange.End;
				return start.OffsetPoint(0, -1);
			}
		}
		/// <summary>
		/// Reads the argument list through whichever argument-bearing interface the element
		/// implements, checked in this order. A short-form initialized variable is handled through
		/// its initializer expression. Any other element yields a new empty collection rather than
		/// null.
		/// </summary>
		private StructuralParser.IExpressionCollection GetArguments(StructuralParser.IElement element) {
			if (element is StructuralParser.IWithArguments)
				return ((StructuralParser.IWithArguments)element).Args;
			else if (element is StructuralParser.IHasArguments)
				return ((StructuralParser.IHasArguments)element).Arguments;
			else if (element is StructuralParser.IObjectCreationExpression)
				return ((StructuralParser.IObjectCreationExpression)element).Arguments;
			else if (element is StructuralParser.IConstructorInitializerElement)
				return (element as StructuralParser.IConstructorInitializerElement).Arguments;
			else if (element is StructuralParser.InitializedVariable && (element as StructuralParser.InitializedVariable).IsShortInitialize) {
				StructuralParser.Expression expression = (element as StructuralParser.InitializedVariable).Expression;
				if (expression is StructuralParser.IHasArguments)
					return ((StructuralParser.IHasArguments)expression).Arguments;
			}
			return new StructuralParser.ExpressionCollection();
		}
		
		/// <summary>
		/// Translates the parameter index into an argument slot. For an extension method whose
		/// argument count differs from its parameter count and whose index is above 0, the receiver
		/// is not among the arguments, so the index drops by one. The index is then capped at the
		/// argument count. If a named argument comes before the slot, the insertion moves to the
		/// first named argument and isNamed is set. For example, with arguments (1, y: 2) and slot
		/// 2, the result is 1 and isNamed is true.
		/// </summary>
		private int GetArgumentPosition(StructuralParser.IExpressionCollection arguments, int paramIndex, StructuralParser.IMethodElement method, out bool isNamed) {
			isNamed = false;
			if (arguments == null || arguments.Count == 0)
				return 0;
			if (method == null)
				return 0;
			bool isExtMethod = method.IsExtensionMethod();
			int paramCount = method.Parameters.Count;
			int argCount = arguments.Count;
			bool shouldSkipExtMethodParam = isExtMethod && (paramCount != argCount && paramIndex > 0);
			if (shouldSkipExtMethodParam)
				paramIndex--;
			
			if (paramIndex > argCount)
				paramIndex = argCount;
			int index = GetFirstNamedArgumentNumber(arguments);
			if (index < 0 || paramIndex <= index)
				return paramIndex;
			isNamed = true;
			return index;
		}
		/// <summary>
		/// Returns the zero-based index of the first named argument, or -1 for a null or empty list
		/// or when no argument is named.
		/// </summary>
		private int GetFirstNamedArgumentNumber(StructuralParser.IExpressionCollection arguments) {
			if (arguments == null || arguments.Count == 0)
				return -1;
			for (int i = arguments.Count, j = 0; j < i; j++) {
				if (ArgumentIsNamed(arguments[j]))
					return j;
			}
			return -1;
		}
		/// <summary>
		/// For a named argument, the location is the start of its name rather than of the whole
		/// initializer, so new text lands before "name". A null argument, an argument that is not
		/// an expression, or one whose language element is not an Expression yields an empty point.
		/// </summary>
		private StructuralParser.SourcePoint GetArgumentLocation(StructuralParser.IElement arg) {
			if (arg == null)
				return StructuralParser.SourcePoint.Empty;
			StructuralParser.IExpression arg2 = arg as StructuralParser.IExpression;
			if (arg2 == null)
				return StructuralParser.SourcePoint.Empty;
			StructuralParser.Expression langArg = arg.ToLanguageElement() as StructuralParser.Expression;
			if (langArg == null)
				return StructuralParser.SourcePoint.Empty;
			if (langArg is StructuralParser.AttributeVariableInitializer) {
				StructuralParser.AttributeVariableInitializer init = (StructuralParser.AttributeVariableInitializer)langArg;
				if (init.LeftSide != null)
					return init.LeftSide.Range.Start;
			}
			return langArg.Range.Start;
		}
		/// <summary>
		/// An index inside the argument list inserts at that argument's start. Otherwise, with
		/// parens written, the text goes one column before the closing parenthesis. With only a
		/// point parens range, it goes at that point, where the Single expansion adds its own
		/// parentheses.
		/// </summary>
		private StructuralParser.SourcePoint GetArgumentLocation(StructuralParser.IElement reference, int argIndex) {
			StructuralParser.IExpressionCollection arguments = GetArguments(reference);
			int argCount = arguments != null ? arguments.Count : 0;
			if (arguments != null && argCount > 0 && argIndex >= 0 && argIndex <= argCount - 1) {
				StructuralParser.IElement arg = arguments[argIndex];
				return GetArgumentLocation(arg);
			}
			StructuralParser.IHasParens parametrized = (reference.ToLanguageElement() as StructuralParser.IHasParens);
			if(parametrized == null) {
				// Elements without parens: append after the last argument, or for a bare reference
				// after the reference itself, where AddCommaIfNeeded's "(...)" goes.
				if (argCount > 0) {
					StructuralParser.IExpression lastArg = arguments[argCount - 1];
					if (lastArg != null)
						return lastArg.FirstRange.End;
				}
				else if (reference is StructuralParser.IElementReferenceExpression) {
					StructuralParser.IElementReferenceExpression exp = (StructuralParser.IElementReferenceExpression)reference;
					return exp.FirstRange.End;
				}
				return StructuralParser.SourcePoint.Empty;
			}
			if (parametrized.ParensRange.IsPoint)
				return parametrized.ParensRange.Start;
			StructuralParser.SourcePoint paramRangeEnd = parametrized.ParensRange.End;
			// An empty end point means no location, and GetChangesForReference then produces no
			// change for this reference.
			if (paramRangeEnd.IsEmpty)
				return StructuralParser.SourcePoint.Empty;
			return paramRangeEnd.OffsetPoint(0, -1);
		}
		/// <summary>
		/// For a generic parameter type, finds the concrete type that the declaration the reference
		/// resolves to uses for that type parameter, converts it to the language's simple name when
		/// it is built in or strips its namespace otherwise, and generates a default value for it.
		/// An empty string means the type could not be inferred.
		/// </summary>
		private string GetDefaultValueViaInferring(StructuralParser.SourceTreeResolver resolver, StructuralParser.IMethodElement method, StructuralParser.IElement reference, StructuralParser.ITypeParameter typeParameter) {
			StructuralParser.ITypeReferenceExpression paramType = GetTypeParameterType(resolver, method, reference, typeParameter);
			if (paramType == null)
				return string.Empty;
			string fullName = paramType.FullSignature;
			if (SolriNex.Language.IsBuiltInType(fullName))
				fullName = SolriNex.Language.GetSimpleTypeName(fullName);
			else
				fullName = SolriNex.Source.StripNamespace(fullName);
			return StructuralParser.CodeAnalysis.DefaultValueGenerator.GenerateDefaultValueForType(reference, fullName);
		}
		/// <summary>
		/// First tries the return type: if the method is a generic function whose return type
		/// resolves to the same type parameter, it uses the resolved declaration's return type.
		/// Otherwise it scans the parameters in order and returns the type of the resolved
		/// declaration's parameter at the first position whose own type resolves to that type
		/// parameter. It gives null when the declaration has fewer parameters or nothing matches.
		/// </summary>
		private StructuralParser.ITypeReferenceExpression GetTypeParameterType(StructuralParser.SourceTreeResolver resolver, StructuralParser.IMethodElement method, StructuralParser.IElement reference, StructuralParser.ITypeParameter typeParameter) {
			if (method == null || reference == null || typeParameter == null)
				return null;
			StructuralParser.IMethodElement methodDeclaration = SolriNex.Source.GetDeclaration(reference) as StructuralParser.IMethodElement;
			if (methodDeclaration == null)
				return null;
			if (method.MethodType == StructuralParser.MethodTypeEnum.GenericFunction) {
				StructuralParser.ITypeParameter helper = resolver.FindFirstDeclaration(method.Type) as StructuralParser.ITypeParameter;
				if (StructuralParser.SourceModelUtils.DeclarationsMatch(resolver, helper, typeParameter))
					return methodDeclaration.Type;
			}
			if (method.Parameters.Count == 0)
				return null;
			for (int i = method.Parameters.Count, j = 0; j < i; j++) {
				if (j >= methodDeclaration.Parameters.Count)
					return null;
				StructuralParser.Param methodParam = method.Parameters[j] as StructuralParser.Param;
				StructuralParser.ITypeParameter helperParam = resolver.FindFirstDeclaration(methodParam.MemberTypeReference) as StructuralParser.ITypeParameter;
				if (StructuralParser.SourceModelUtils.DeclarationsMatch(resolver, helperParam, typeParameter)) {
					StructuralParser.IParameterElement refParam = methodDeclaration.Parameters[j];
					return refParam.Type;
				}
			}
			return null;
		}
		/// <summary>
		/// Generates code in the language of the element being edited and falls back to the active
		/// language when the element's language ID is empty. Either argument being null gives an
		/// empty string.
		/// </summary>
		private string GenerateElement(StructuralParser.Expression element, StructuralParser.IElement elementInTree) {
			if (element == null || elementInTree == null)
				return string.Empty;
			string languageID = SolriNex.Language.GetLanguageID(elementInTree);
			if (string.IsNullOrEmpty(languageID))
				languageID = SolriNex.Language.Active;
			return SolriNex.Language.GenerateElement(element, languageID);
		}
		private StructuralParser.Expression GetDefaultValueForParameter(StructuralParser.SourceTreeResolver resolver, StructuralParser.IElement start) {
			return GetDefaultValue(resolver, start, _DefaultParameterExpression);
		}
		private StructuralParser.Expression GetDefaultValueForArgument(StructuralParser.SourceTreeResolver resolver, StructuralParser.IElement start) {
			return GetDefaultValue(resolver, start, _DefaultArgumentExpression);
		}
		/// <summary>
		/// Picks the value in three tiers: a clone of the supplied expression when it resolves from
		/// start, then the default initializer for the parameter's type name at start, and finally
		/// the default initializer for System.Object. The clone keeps the stored expression out of
		/// the tree it is inserted into.
		/// </summary>
		private StructuralParser.Expression GetDefaultValue(StructuralParser.SourceTreeResolver resolver, StructuralParser.IElement start, StructuralParser.Expression defaultExpression) {
			if (defaultExpression != null && CanUseAsDefaultValue(resolver, start, defaultExpression))
				return defaultExpression.Clone() as StructuralParser.Expression;
			var typeSource = StructuralParser.CodeAnalysis.DefaultValueGenerator.GetDefaultInitializerForType(start, _ParamType.Name);
			if (typeSource != null)
				return typeSource;
			return StructuralParser.CodeAnalysis.DefaultValueGenerator.GetDefaultInitializerForType("System.Object");
		}
		/// <summary>
		/// Every name the expression starts a reference with resolves from the start element.
		/// </summary>
		private bool CanUseAsDefaultValue(StructuralParser.SourceTreeResolver resolver, StructuralParser.IElement start, StructuralParser.Expression expression) {
			// Qualified references are skipped, because only their leftmost part must resolve from
			// start. That part is itself enumerated as an unqualified reference.
			foreach (StructuralParser.ReferenceExpressionBase reference in new StructuralParser.ElementEnumerable(expression, typeof(StructuralParser.ReferenceExpressionBase), true))
				if (reference.Qualifier == null && resolver.ResolveFirst(start, reference.Name) == null)
					return false;
			return true;
		}
		/// <summary>
		/// An argument wrapped in a direction expression (ref/out) is unwrapped first, so a named
		/// argument passed by reference still counts as named.
		/// </summary>
		private bool ArgumentIsNamed(StructuralParser.IExpression arg) {
			if (arg == null)
				return false;
			if (arg is StructuralParser.IArgumentDirectionExpression)
				arg = ((StructuralParser.IArgumentDirectionExpression)arg).Expression;
			return arg is StructuralParser.IAttributeVariableInitializer;
		}
		/// <summary>
		/// Builds the new parameter with its type simplified for the target file, its direction,
		/// optional status and, when needed, a default value. It generates the text, adds commas
		/// and adds one insertion at the computed point. It returns false, adding nothing, on any
		/// null input or when no insertion point is found, and the caller then skips the doc
		/// comment.
		/// </summary>
		private bool IntroduceParameter(StructuralParser.SourceTreeResolver resolver, FileChangeCollection changes, StructuralParser.Method method, string paramName) {
			if (resolver == null || changes == null || method == null || method.FileNode == null)
				return false;
			if (!ForPreview)
				paramName = GenerateMultiLinkTag(STR_ParametersGroup, paramName, Propagation.Weak);
			StructuralParser.Param param = new StructuralParser.Param(paramName);
			StructuralParser.TypeReferenceExpression typeReference = this._ParamType.Clone() as StructuralParser.TypeReferenceExpression;
			typeReference = StructuralParser.SourceModelUtils.SimplifyTypeReference(method.FileNode, typeReference);
			param.MemberTypeReference = typeReference;
			param.Direction = _Direction;
			if (_DefaultParameterExpression != null)
				param.IsOptional = true;
			// The index already counts an extension method's "this" parameter, as the call sites
			// and the doc comment take it.
			int paramIndex = _ParamIndex;
			var paramPos = GetElementPosition(method.Parameters.Count, paramIndex);
			if (ShouldBeDefaultParameter(method.Parameters, paramIndex, paramPos))
				param.DefaultValueExpression = GetDefaultValueForParameter(resolver, method);
			string expansion = SolriNex.Language.GenerateElement(param);
			expansion = AddCommaIfNeeded(expansion, paramPos);
			StructuralParser.SourcePoint paramLocation = this.GetParameterLocation(method, paramIndex);
			if (paramLocation.IsEmpty)
				return false;
			StructuralParser.SourceRange insertRange = new StructuralParser.SourceRange(paramLocation, paramLocation);
			changes.Add(new FileChange(method.FileNode.Name, insertRange, expansion));
			return true;
		}
		/// <summary>
		/// Returns a copy so that inserting the param tag does not alter the member's own doc
		/// comment, which is still needed for its original range.
		/// </summary>
		private static StructuralParser.XmlDocComment GetMemberDocComment(StructuralParser.Member member) {
			if (member == null)
				return null;
			if (member.DocComment == null)
				return null;
			return member.DocComment.Clone() as StructuralParser.XmlDocComment;
		}
		private static StructuralParser.XmlElement GetNewXmlElement(string paramName) {
			StructuralParser.XmlElement element = new StructuralParser.XmlElement("param");
			StructuralParser.XmlAttribute attribute = new StructuralParser.XmlAttribute("name");
			attribute.Value = paramName;
			element.AddDetailNode(attribute);
			return element;
		}
		/// <summary>
		/// Counts param tags in order. If one already has the plain parameter name, nothing is
		/// added. If it reaches the tag whose count equals the index first, the new tag is inserted
		/// before it. If neither happens, the tag is appended. For example, with tags a and b,
		/// index 1 and name x, the tag goes before b, while index 5 appends it.
		/// </summary>
		private static void GetNewXmlDocComment(StructuralParser.XmlDocComment memberDocComment, StructuralParser.XmlElement element, int paramIndex, string paramName) {
			bool inserted = false;
			int ind = -1;
			for (int i = 0; i < memberDocComment.NodeCount; i++) {
				StructuralParser.XmlElement xmlElem = memberDocComment.Nodes[i] as StructuralParser.XmlElement;
				if (xmlElem != null && xmlElem.Name == "param") {
					ind++;
					StructuralParser.XmlAttribute nameAttr = xmlElem.GetAttribute("name");
					if (nameAttr != null && nameAttr.Value == paramName) {
						inserted = true;
						break;
					} else if (paramIndex == ind) {
						inserted = true;
						memberDocComment.InsertNode(i, element);
						break;
					}
				}
			}
			if (!inserted)
				memberDocComment.AddNode(element);
		}
		private static string GetXmlCommentCode(StructuralParser.XmlDocComment memberDocComment) {
			string xmlCommentCode = SolriNex.Language.GenerateElement(memberDocComment);
			return SolriNex.StrUtil.RemoveTrailingLineTerminator(xmlCommentCode);
		}
		/// <summary>
		/// The doc tag shows the tagged name, while duplicate matching uses the plain name. An
		/// empty range means the method has no doc comment, so no change is made. The replaced
		/// range is also registered with AddFormatRange.
		/// </summary>
		private void InsertXmlDocComment(FileChangeCollection changes, StructuralParser.Method method, string paramName) {
			if (method == null || changes == null || method.FileNode == null || string.IsNullOrEmpty(paramName))
				return;
			string paramNameExpansion = !ForPreview ? GenerateMultiLinkTag(STR_ParametersGroup, paramName, Propagation.Weak) : paramName;
			StructuralParser.SourceRange insertRange;
			string expansion = GetNewXmlDocCommentExpansion(method, paramName, paramNameExpansion, _ParamIndex, out insertRange);
			if (insertRange.IsEmpty || expansion == null)
				return;
			string fileName = method.FileNode.Name;
			FileChange change = new FileChange(fileName, insertRange, expansion);
			changes.Add(change);
			AddFormatRange(fileName, insertRange);
		}
		/// <summary>
		/// A null type throws at once, because ParamTypeName and every default-value path read
		/// _ParamType.Name.
		/// </summary>
		protected void Initialize(int paramIndex, StructuralParser.ArgumentDirection direction, StructuralParser.TypeReferenceExpression paramType, string paramName, StructuralParser.Expression defaultParameterExpression, StructuralParser.Expression defaultArgumentExpression) {
			if (paramType == null)
				throw new NullReferenceException("The value of paramType is null.");
			this._ParamIndex   = paramIndex;
			this._Direction    = direction;
			this._ParamType    = paramType;
			this._ParamName    = paramName;
			this._DefaultParameterExpression = defaultParameterExpression;
			this._DefaultArgumentExpression = defaultArgumentExpression;
		}
		/// <summary>
		/// Null or empty text returns empty without tags. Otherwise the propagation name and the
		/// group are passed as the two tag values.
		/// </summary>
		protected virtual string GenerateMultiLinkTag(string propagationGroup, string value, Propagation propagation) {
			string propagationTag = string.Empty;
			if (string.IsNullOrEmpty(value))
				return propagationTag;
			return SolriNex.StrUtil.AddMultiLinkTagsToText(value, new string[] { propagation.ToString(), propagationGroup });
		}
		/// <summary>
		/// The parameter is added only when the target is itself a method element whose language
		/// element is a Method. The name is first made unique inside that method. The doc comment
		/// is updated only after the parameter insertion succeeds.
		/// </summary>
		protected virtual FileChangeCollection GetChangesForDeclaration(StructuralParser.SourceTreeResolver resolver, StructuralParser.IMethodElement declaration, StructuralParser.IElement target) {
			FileChangeCollection changes = new FileChangeCollection();
			StructuralParser.IMethodElement methodDecl = target as StructuralParser.IMethodElement;
			if (methodDecl == null)
				return changes;
			StructuralParser.Method method = methodDecl.ToLanguageElement() as StructuralParser.Method;
			if (method == null)
				return changes;
			string paramName = _ParamName;
			paramName = GetUniqueParamName(method, paramName);
			if (!IntroduceParameter(resolver, changes, method, paramName))
				return changes;
			InsertXmlDocComment(changes, method, paramName);
			return changes;
		}
		/// <summary>
		/// Method elements are left to the declaration path, so a target yields changes from at
		/// most one of the two paths. The argument goes into the reference's source file at a
		/// zero-length range.
		/// </summary>
		protected virtual FileChangeCollection GetChangesForReference(StructuralParser.SourceTreeResolver resolver, StructuralParser.IMethodElement method, StructuralParser.IElement reference) {
			FileChangeCollection changes = new FileChangeCollection();
			if (reference is StructuralParser.IMethodElement || !IsValidMethodReference(reference))
				return changes;
			StructuralParser.IExpressionCollection arguments = GetArguments(reference);
			int argCount = arguments != null ? arguments.Count : 0;
			bool isNamed;
			int argIndex = GetArgumentPosition(arguments, _ParamIndex, method, out isNamed);
			StructuralParser.SourceFile referenceFile = StructuralParser.SourceModelUtils.GetSourceFileProxy(reference);
			StructuralParser.SourcePoint argLocation = GetArgumentLocation(reference, argIndex);
			if (argLocation.IsEmpty)
				return changes;
			var argPos = GetElementPosition(argCount, argIndex);
			// When the parameter type resolves to a type parameter of the method, the inferred
			// concrete default replaces the plain default (if inference yields text), and the
			// value's link tag uses Escalation instead of Weak.
			StructuralParser.ITypeParameter typeParameter = resolver.ResolveFirst(method, _ParamType.Name) as StructuralParser.ITypeParameter;
			StructuralParser.Expression defaultValue = GetDefaultValueForArgument(resolver, reference);
			bool converToEscalation = typeParameter != null;
			string expansion = GenerateElement(defaultValue, reference);
			if (typeParameter != null) {
				string inferedParamValue = GetDefaultValueViaInferring(resolver, method, reference, typeParameter);
				if (!SolriNex.StrUtil.IsNullOrEmpty(inferedParamValue))
					expansion = inferedParamValue;
			}
			Propagation propagation = converToEscalation ? Propagation.Escalation : Propagation.Weak;
			string name = _ParamName;
			// The name is made unique in the method's scope, which is the same helper
			// GetUniqueParamName uses by default, so a named argument matches the declared
			// parameter. A named argument's name is left untagged because it sits inside the
			// initializer text.
			name = StructuralParser.NameCollision.GetUniqueNameInsideScope(method, name);
			if (!ForPreview && !isNamed)
				name = GenerateMultiLinkTag(STR_ParametersGroup, name, Propagation.Weak);
			string arg = GetNewArgumentExpansion(reference, expansion, !ForPreview, argPos, name, isNamed, propagation);
			changes.Add(new FileChange(referenceFile.Name, new StructuralParser.SourceRange(argLocation, argLocation), arg));
			return changes;
		}
		protected virtual string GetUniqueParamName(StructuralParser.Method method, string paramName) {
			return StructuralParser.NameCollision.GetUniqueNameInsideScope(method, paramName);
		}
		/// <summary>
		/// Null input, or a declaration that is not a method element, gives an empty collection.
		/// The reference path runs before the declaration path, and for any single target only one
		/// of them produces changes.
		/// </summary>
		public override FileChangeCollection GetChangesForTarget(StructuralParser.SourceTreeResolver resolver, StructuralParser.IElement declaration, StructuralParser.IElement target) {
			FileChangeCollection changes = new FileChangeCollection();
			if (resolver == null || target == null || declaration == null)
				return changes;
			StructuralParser.IMethodElement methodDeclaration = declaration as StructuralParser.IMethodElement;
			if (methodDeclaration == null)
				return changes;
			changes.AddRange(GetChangesForReference(resolver, methodDeclaration, target));
			changes.AddRange(GetChangesForDeclaration(resolver, methodDeclaration, target));
			return changes;
		}
		/// <summary>
		/// Works on a cloned doc comment, regenerates it with the new param tag and reports the
		/// original comment's range as the range to replace. It returns an empty string with an
		/// empty range when there is no method, no name or no doc comment. The range is set only
		/// when the generated text is not empty.
		/// </summary>
		public static string GetNewXmlDocCommentExpansion(StructuralParser.Member method, string paramName, string paramNameExpansion, int paramIndex, out StructuralParser.SourceRange insertionRange) {
			insertionRange = StructuralParser.SourceRange.Empty;
			if (method == null || string.IsNullOrEmpty(paramName))
				return string.Empty;
			if (string.IsNullOrEmpty(paramNameExpansion))
				paramNameExpansion = paramName;
			StructuralParser.XmlDocComment docComment = GetMemberDocComment(method);
			if (docComment == null)
				return string.Empty;
			StructuralParser.SourceRange docCommentRange = docComment.Range;
			StructuralParser.XmlElement xmlElement = GetNewXmlElement(paramNameExpansion);
			GetNewXmlDocComment(docComment, xmlElement, paramIndex, paramName);
			string documentationText = GetXmlCommentCode(docComment);
			if (!string.IsNullOrEmpty(documentationText))
				insertionRange = docCommentRange;
			return documentationText;
		}
	}
}
