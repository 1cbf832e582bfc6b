using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An attribute of an HTML or ASP.NET element: name="value". Code in the value (&lt;%= ... %&gt;,
	/// an event handler's script) is parsed into InlineExpression or ScriptCode.
	/// </summary>
	public class HtmlAttribute : XmlAttribute {
		private Expression _InlineExpression;
		private LanguageElementCollection _ScriptCode;
		public HtmlAttribute() {
		}
		public HtmlAttribute(string name, string value) {
			Name = name;
			Value = value;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.HtmlAttribute; } }
		public Expression InlineExpression {
			get { return _InlineExpression; }
			set { SetDetail(ref _InlineExpression, value); }
		}
		/// <summary>
		/// The statements of script code in the value, parented here; null when there is none.
		/// </summary>
		public LanguageElementCollection ScriptCode { get { return _ScriptCode; } }
		public void AddScriptCode(LanguageElement element) {
			if(element == null)
				return;
			if(_ScriptCode == null)
				_ScriptCode = new LanguageElementCollection();
			_ScriptCode.Add(element);
			AddDetailNode(element);
		}
		protected override void CopyLists() {
			_ScriptCode = CopyList(_ScriptCode);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_InlineExpression = Replaced(_InlineExpression, oldNode, newNode);
			ReplaceInList(_ScriptCode, oldNode, newNode);
		}
	}
	/// <summary>
	/// The attributes of an element in the order written; by name they are found ignoring case, as
	/// HTML names are.
	/// </summary>
	public class HtmlAttributeCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new HtmlAttributeCollection();
		}
		public new HtmlAttribute this[int index] {
			get { return (HtmlAttribute)base[index]; }
			set { base[index] = value; }
		}
		/// <summary>
		/// The first attribute of the name; null when the element has none.
		/// </summary>
		public HtmlAttribute this[string name] {
			get {
				for(int i = 0; i < Count; i++) {
					HtmlAttribute attribute = this[i];
					if(string.Equals(attribute.Name, name, StringComparison.OrdinalIgnoreCase))
						return attribute;
				}
				return null;
			}
		}
	}
	/// <summary>
	/// An HTML, XAML or ASP.NET element: its attributes are detail nodes, its content its nodes.
	/// </summary>
	public class HtmlElement : XmlNode {
		private HtmlAttributeCollection _Attributes = new HtmlAttributeCollection();
		public override LanguageElementType ElementType { get { return LanguageElementType.HtmlElement; } }
		/// <summary>
		/// The tag the element's name stands for (case ignored); Other for any tag not listed.
		/// </summary>
		public HtmlElementType HtmlElementType {
			get {
				HtmlElementType result;
				if(Name != null && Enum.TryParse(Name, true, out result))
					return result;
				return HtmlElementType.Other;
			}
		}
		public HtmlAttributeCollection Attributes { get { return _Attributes; } }
		public void AddAttribute(HtmlAttribute attribute) {
			AddDetailNodeTo(_Attributes, attribute);
		}
		/// <summary>
		/// The element is closed by a tag of its own (&lt;/name&gt;), whose name stands at
		/// CloseTagNameRange.
		/// </summary>
		public bool HasCloseTag { get { return !CloseTagNameRange.IsEmpty; } }
		public SourceRange CloseTagNameRange { get; set; }
		protected override void CopyLists() {
			_Attributes = CopyList(_Attributes);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Attributes, oldNode, newNode);
		}
	}
	/// <summary>
	/// The HTML tags that tools look for.
	/// </summary>
	public enum HtmlElementType {
		Other,
		Html,
	}
	/// <summary>
	/// &lt;script&gt;: the code it holds, in Language, is parsed into its nodes.
	/// </summary>
	public class HtmlScriptDefinition : HtmlElement, IHtmlScriptDefinition {
		public override LanguageElementType ElementType { get { return LanguageElementType.HtmlScriptDefinition; } }
		public DotNetLanguageType Language { get; set; }
		public string ScriptText { get; set; }
		/// <summary>
		/// Where the script's code stands in the file.
		/// </summary>
		public SourceRange CodeRange { get; set; }
		TextRange IHtmlScriptDefinition.CodeRange { get { return new TextRange(CodeRange.Start, CodeRange.End); } }
	}
	/// <summary>
	/// &lt;style&gt;: the style sheet text it holds and where it stands.
	/// </summary>
	public class HtmlStyleDefinition : HtmlElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.HtmlStyleDefinition; } }
		public string StyleText { get; set; }
		public TextRange TextRange { get; set; }
	}
	/// <summary>
	/// An ASP.NET directive: &lt;%@ Page ... %&gt;; its settings are its attributes.
	/// </summary>
	public class AspDirective : HtmlElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.AspDirective; } }
	}
	/// <summary>
	/// &lt;%@ Register tagprefix=... %&gt;: a tag prefix for user controls (src) or for the
	/// controls of a namespace and assembly.
	/// </summary>
	public class RegisterDirective : AspDirective {
		public override LanguageElementType ElementType { get { return LanguageElementType.RegisterDirective; } }
	}
	/// <summary>
	/// Code embedded in a page: &lt;% ... %&gt;; the code is its nodes.
	/// </summary>
	public class AspCodeEmbedding : HtmlElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.AspCodeEmbedding; } }
	}
	/// <summary>
	/// &lt;%@ Page ... %&gt;: the directive of an ASP.NET page (Language, Inherits, CodeFile, ...).
	/// </summary>
	public class PageDirective : AspDirective {
		public override LanguageElementType ElementType { get { return LanguageElementType.PageDirective; } }
	}
	/// <summary>
	/// A server control of a page (&lt;asp:Button runat="server"&gt;): its name is TagPrefix:TagName.
	/// </summary>
	public class ServerControlElement : HtmlElement {
		public string TagPrefix { get; set; }
		public string TagName { get; set; }
		public SourceRange TagNameRange { get; set; }
	}
	/// <summary>
	/// @model Type (Razor): the type of the page's model.
	/// </summary>
	public class RazorModelDirective : HtmlElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.RazorModel; } }
		public string Model { get; set; }
	}
	/// <summary>
	/// @inherits Type (Razor): the class the page derives from, in Model.
	/// </summary>
	public class RazorInheritsDirective : HtmlElement {
		public override LanguageElementType ElementType { get { return LanguageElementType.RazorInherits; } }
		public string Model { get; set; }
	}
}
