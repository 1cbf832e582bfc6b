using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of a parsed style sheet; LiteConverter turns each kind into its lite form.
	/// </summary>
	public abstract class BaseCssElement : LanguageElement {
		/// <summary>
		/// Adds the element to the list and parents it here as a node.
		/// </summary>
		protected void AddTo(LanguageElementCollection list, BaseCssElement element) {
			if(element == null)
				return;
			list.Add(element);
			AddNode(element);
		}
		protected static StringCollection CopyStrings(StringCollection strings) {
			StringCollection result = new StringCollection();
			foreach(string s in strings)
				result.Add(s);
			return result;
		}
	}
	/// <summary>
	/// A value of a property declaration (12px, red, url(...)), with the separator and the sign
	/// written before it.
	/// </summary>
	public abstract class CssTerm : BaseCssElement {
		public ExpressionDelimiter Delimiter { get; set; }
		public PrecedingSign Sign { get; set; }
	}
	public class CssNumberLiteral : CssTerm {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssNumberLiteral; } }
		public object Value { get; set; }
	}
	/// <summary>
	/// A number with a unit (12px, 90deg, 50%).
	/// </summary>
	public abstract class CssMeasuredNumber : CssNumberLiteral {
		public CssMeasureUnit Unit { get; set; }
	}
	public class CssAngleLiteral : CssMeasuredNumber {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssAngleLiteral; } }
	}
	public class CssFrequencyLiteral : CssMeasuredNumber {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssFrequencyLiteral; } }
	}
	public class CssLengthLiteral : CssMeasuredNumber {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssLengthLiteral; } }
	}
	public class CssTimeLiteral : CssMeasuredNumber {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssTimeLiteral; } }
	}
	public class CssPercentLiteral : CssMeasuredNumber {
		public CssPercentLiteral() {
			Unit = CssMeasureUnit.Percent;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPercentLiteral; } }
	}
	public class CssStringLiteral : CssTerm {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssStringLiteral; } }
		public string Value { get; set; }
	}
	/// <summary>
	/// A colour written by name or number; the name is the element's name.
	/// </summary>
	public class CssColorReference : CssTerm {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssColorReference; } }
	}
	public class CssIdentifierReference : CssTerm {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssIdentifierReference; } }
	}
	/// <summary>
	/// url(...).
	/// </summary>
	public class CssURIReference : CssTerm {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssURI; } }
		public string URI { get; set; }
	}
	/// <summary>
	/// A function value (rgb(1, 2, 3)); its parameters are terms, parented here.
	/// </summary>
	public class CssFunctionReference : CssTerm {
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssFunctionReference; } }
		public LanguageElementCollection Parameters { get { return _Parameters; } }
		public int ParametersCount { get { return _Parameters.Count; } }
		public void AddParameter(CssTerm parameter) {
			AddTo(_Parameters, parameter);
		}
		protected override void CopyLists() {
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
	/// <summary>
	/// An expression value (expression(...)), with the term it stands on.
	/// </summary>
	public class CssExpression : BaseCssElement {
		private CssTerm _PrimitiveValue;
		public override LanguageElementType ElementType { get { return LanguageElementType.CssExpression; } }
		public ExpressionDelimiter Delimiter { get; set; }
		public CssTerm PrimitiveValue {
			get { return _PrimitiveValue; }
			set { SetDetail(ref _PrimitiveValue, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_PrimitiveValue = Replaced(_PrimitiveValue, oldNode, newNode);
		}
	}
	/// <summary>
	/// A simple selector (p, .name, #name); a selector that follows it in a chain ("a b") is its
	/// child selector.
	/// </summary>
	public class CssSelector : BaseCssElement {
		private CssSelector _ChildSelector;
		public override LanguageElementType ElementType { get { return LanguageElementType.CssSelector; } }
		public CssSelectorType SelectorType { get; set; }
		public CssSelector ChildSelector {
			get { return _ChildSelector; }
			set { SetDetail(ref _ChildSelector, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_ChildSelector = Replaced(_ChildSelector, oldNode, newNode);
		}
	}
	/// <summary>
	/// [name], [name=value], ...
	/// </summary>
	public class CssAttributeSelector : CssSelector {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssAttributeSelector; } }
		public string Value { get; set; }
		public AttributeSelectorEqualityType EqualityType { get; set; }
		/// <summary>
		/// The value is written as a quoted string rather than an identifier.
		/// </summary>
		public bool IsStringValue { get; set; }
	}
	/// <summary>
	/// :name.
	/// </summary>
	public class CssPseudoSelector : CssSelector {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPseudoSelector; } }
	}
	/// <summary>
	/// :name(param).
	/// </summary>
	public class CssPseudoFunctionSelector : CssPseudoSelector {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPseudoFunctionSelector; } }
		public string Param { get; set; }
	}
	/// <summary>
	/// name: values [!important]; the name is the property's name.
	/// </summary>
	public class CssPropertyDeclaration : BaseCssElement {
		private LanguageElementCollection _Values = new LanguageElementCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPropertyDeclaration; } }
		/// <summary>
		/// The name and the values are separated by "=" rather than ":".
		/// </summary>
		public bool IsEqual { get; set; }
		public bool IsImportant { get; set; }
		public LanguageElementCollection Values { get { return _Values; } }
		public int ValuesCount { get { return _Values.Count; } }
		public void AddValue(CssTerm value) {
			AddTo(_Values, value);
		}
		protected override void CopyLists() {
			_Values = CopyList(_Values);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Values, oldNode, newNode);
		}
	}
	/// <summary>
	/// @page { declarations }; a style rule adds the selectors before the block.
	/// </summary>
	public class CssPageStyle : BaseCssElement {
		private LanguageElementCollection _Properties = new LanguageElementCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPageStyle; } }
		public LanguageElementCollection Properties { get { return _Properties; } }
		public void AddProperty(CssPropertyDeclaration property) {
			AddTo(_Properties, property);
		}
		protected override void CopyLists() {
			_Properties = CopyList(_Properties);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Properties, oldNode, newNode);
		}
	}
	/// <summary>
	/// selectors { declarations }.
	/// </summary>
	public class CssStyleRule : CssPageStyle {
		private LanguageElementCollection _Selectors = new LanguageElementCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssStyleRule; } }
		public LanguageElementCollection Selectors { get { return _Selectors; } }
		public int SelectorCount { get { return _Selectors.Count; } }
		public void AddSelector(CssSelector selector) {
			AddTo(_Selectors, selector);
		}
		protected override void CopyLists() {
			base.CopyLists();
			_Selectors = CopyList(_Selectors);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_Selectors, oldNode, newNode);
		}
	}
	/// <summary>
	/// A style sheet: its rules and directives are its nodes.
	/// </summary>
	public class CssStyleSheet : BaseCssElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssStyleSheet; } }
	}
	/// <summary>
	/// @media types { ... }.
	/// </summary>
	public class CssMediaDirective : BaseCssElement {
		private StringCollection _MediaTypes = new StringCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssMediaDirective; } }
		public StringCollection MediaTypes { get { return _MediaTypes; } }
		public int MediaTypesCount { get { return _MediaTypes.Count; } }
		protected override void CopyLists() {
			_MediaTypes = CopyStrings(_MediaTypes);
		}
	}
	/// <summary>
	/// @import source types;.
	/// </summary>
	public class CssImportDirective : BaseCssElement {
		private StringCollection _SupportedMediaTypes = new StringCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.CssImportDirective; } }
		public string Source { get; set; }
		public StringCollection SupportedMediaTypes { get { return _SupportedMediaTypes; } }
		public int SupportedMediaTypesCount { get { return _SupportedMediaTypes.Count; } }
		protected override void CopyLists() {
			_SupportedMediaTypes = CopyStrings(_SupportedMediaTypes);
		}
	}
	/// <summary>
	/// @charset "name";.
	/// </summary>
	public class CssCharsetDeclaration : BaseCssElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssCharsetDeclaration; } }
		public string Charset { get; set; }
	}
	/// <summary>
	/// An HTML comment tag (&lt;!-- or --&gt;) around the rules of a style sheet.
	/// </summary>
	public class CssCommentTag : BaseCssElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.CssCommentTag; } }
		public CommentTagKind Kind { get; set; }
	}
}
