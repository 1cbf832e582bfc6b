namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An attribute ([Serializable], &lt;Obsolete("...")&gt;): its qualifier and arguments are
	/// detail nodes. It stands in an AttributeSection.
	/// </summary>
	public class Attribute : LanguageElement, IAttributeElement, IHasArguments {
		private Expression _Qualifier;
		private ExpressionCollection _Arguments = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Attribute; }
		}
		public Expression Qualifier {
			get { return _Qualifier; }
			set { SetDetail(ref _Qualifier, value); }
		}
		public ExpressionCollection Arguments {
			get { return _Arguments; }
			set {
				for(int i = 0; i < _Arguments.Count; i++)
					RemoveDetailNode(_Arguments[i]);
				_Arguments = new ExpressionCollection();
				AddDetailNodes(_Arguments, value);
			}
		}
		public void AddArgument(Expression argument) {
			AddDetailNodeTo(_Arguments, argument);
		}
		/// <summary>
		/// The section the attribute stands in names a target (assembly:, return:).
		/// </summary>
		public bool HasTargetNode {
			get {
				AttributeSection section = Parent as AttributeSection;
				return section != null && section.HasTargetNode;
			}
		}
		IExpression IAttributeElement.Qualifier {
			get { return _Qualifier as IExpression; }
		}
		IExpressionCollection IAttributeElement.Arguments {
			get { return _Arguments as IExpressionCollection; }
		}
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Qualifier = Replaced(_Qualifier, oldNode, newNode);
			ReplaceInList(_Arguments, oldNode, newNode);
		}
	}
	/// <summary>
	/// [target: attributes]: the attributes written in one pair of brackets, their nodes.
	/// </summary>
	public class AttributeSection : LanguageElement, IAttributeSectionElement {
		private AttributeCollection _AttributeCollection;
		public AttributeSection() {
			_AttributeCollection = new AttributeCollection(this);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AttributeSection; }
		}
		public AttributeCollection AttributeCollection {
			get { return _AttributeCollection; }
		}
		/// <summary>
		/// The target the section names (assembly, module, return, ...); null when it names none.
		/// </summary>
		public LanguageElement TargetNode { get; set; }
		public bool HasTargetNode {
			get { return TargetNode != null; }
		}
		IAttributeElementCollection IAttributeSectionElement.Attributes {
			get { return _AttributeCollection; }
		}
		public override BaseElement Clone(ElementCloneOptions options) {
			AttributeSection clone = (AttributeSection)base.Clone(options);
			AttributeCollection attributes = new AttributeCollection(clone);
			for(int i = 0; i < clone.NodeCount; i++)
				if(clone.Nodes[i] is Attribute)
					attributes.AddWithoutParenting((Attribute)clone.Nodes[i]);
			clone._AttributeCollection = attributes;
			return clone;
		}
	}
	/// <summary>
	/// The attributes of a section; adding one makes it a node of the section.
	/// </summary>
	public class AttributeCollection : LanguageElementCollectionBase, IAttributeElementCollection {
		private readonly AttributeSection _Section;
		public AttributeCollection() {
		}
		public AttributeCollection(AttributeSection section) {
			_Section = section;
		}
		protected override NodeList CreateInstance() {
			return new AttributeCollection();
		}
		public new Attribute this[int index] {
			get { return (Attribute)base[index]; }
		}
		public void Add(Attribute attribute) {
			if(attribute == null)
				return;
			base.Add(attribute);
			if(_Section != null)
				_Section.AddNode(attribute);
		}
		internal void AddWithoutParenting(Attribute attribute) {
			base.Add(attribute);
		}
		IAttributeElement IAttributeElementCollection.this[int index] {
			get { return this[index]; }
		}
		int IAttributeElementCollection.IndexOf(IAttributeElement attribute) {
			return IndexOf(attribute);
		}
	}
	/// <summary>
	/// : base(Arguments) or : this(Arguments) after a constructor's parameters; the arguments are
	/// detail nodes.
	/// </summary>
	public class ConstructorInitializer : LanguageElement, IHasArguments {
		private ExpressionCollection _Arguments = new ExpressionCollection();
		public ConstructorInitializer(InitializerTarget target) {
			Target = target;
		}
		protected ConstructorInitializer() {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ConstructorInitializer; }
		}
		public InitializerTarget Target { get; private set; }
		public ExpressionCollection Arguments {
			get { return _Arguments; }
		}
		public void AddArguments(ExpressionCollection arguments) {
			AddDetailNodes(_Arguments, arguments);
		}
		public void AddArgument(Expression argument) {
			AddDetailNodeTo(_Arguments, argument);
		}
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Arguments, oldNode, newNode);
		}
	}
	/// <summary>
	/// using Name; or using Alias = Name; (Imports in Visual Basic): the namespace expression is
	/// the detail node, after the alias name for an alias.
	/// </summary>
	public class NamespaceReference : LanguageElement {
		public NamespaceReference(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamespaceReference; }
		}
		public bool IsAlias { get; set; }
	}
	/// <summary>
	/// Imports &lt;xmlns:prefix="NamespaceName"&gt; (Visual Basic); the name is the prefix.
	/// </summary>
	public class XmlNamespaceReference : NamespaceReference {
		public XmlNamespaceReference(string prefix, string namespaceName)
			: base(prefix) {
			NamespaceName = namespaceName;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlNamespaceReference; }
		}
		public string NamespaceName { get; private set; }
	}
	/// <summary>
	/// A method declared without a body (an interface member, a C++ prototype, a delegate's
	/// Invoke).
	/// </summary>
	public class MethodPrototype : Method {
		public MethodPrototype(string type, string name)
			: base(type, name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodPrototype; }
		}
	}
	/// <summary>
	/// A delegate type: its return type and parameters, and the methods the compiler gives it
	/// (Invoke, BeginInvoke, EndInvoke) as prototypes.
	/// </summary>
	public class DelegateDefinition : MemberWithParameters {
		private IElementCollection _DelegateMethods = new IElementCollection();
		public DelegateDefinition(string type, string name) {
			Name = name;
			if(!string.IsNullOrEmpty(type))
				MemberType = type;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DelegateDefinition; }
		}
		public IElementCollection DelegateMethods {
			get { return _DelegateMethods; }
		}
		public void AddDelegateMethod(MethodPrototype method) {
			if(method != null)
				_DelegateMethods.Add(method);
		}
		public override bool IsTypeDeclaration {
			get { return true; }
		}
	}
}
