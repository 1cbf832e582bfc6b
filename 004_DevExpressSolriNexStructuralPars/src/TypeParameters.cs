namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type parameter of a generic type or method (T in List&lt;T&gt;), with its variance
	/// (Direction) and constraints (where T : ...), which are its detail nodes.
	/// </summary>
	public class TypeParameter : CodeElement {
		private TypeParameterConstraintCollection _Constraints = new TypeParameterConstraintCollection();
		public TypeParameter(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeParameter; }
		}
		public TypeParameterDirection Direction { get; set; }
		public TypeParameterConstraintCollection Constraints {
			get { return _Constraints; }
		}
		public void AddConstraint(TypeParameterConstraint constraint) {
			AddDetailNodeTo(_Constraints, constraint);
		}
		protected override void CopyLists() {
			base.CopyLists();
			_Constraints = CopyList(_Constraints);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_Constraints, oldNode, newNode);
		}
	}
	public class TypeParameterCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new TypeParameterCollection();
		}
		public new TypeParameter this[int index] {
			get { return (TypeParameter)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// A constraint on a type parameter.
	/// </summary>
	public abstract class TypeParameterConstraint : LanguageElement {
	}
	public class TypeParameterConstraintCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new TypeParameterConstraintCollection();
		}
		public new TypeParameterConstraint this[int index] {
			get { return (TypeParameterConstraint)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// new().
	/// </summary>
	public class NewTypeParameterConstraint : TypeParameterConstraint {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NewTypeParameterConstraint; }
		}
	}
	/// <summary>
	/// class: a reference type.
	/// </summary>
	public class ClassTypeParameterConstraint : TypeParameterConstraint {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ClassTypeParameterConstraint; }
		}
	}
	/// <summary>
	/// struct: a value type.
	/// </summary>
	public class StructTypeParameterConstraint : TypeParameterConstraint {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.StructTypeParameterConstraint; }
		}
	}
	/// <summary>
	/// A base type or interface the type argument must derive from; a detail node.
	/// </summary>
	public class NamedTypeParameterConstraint : TypeParameterConstraint {
		private TypeReferenceExpression _TypeReference;
		public NamedTypeParameterConstraint(TypeReferenceExpression typeReference) {
			TypeReference = typeReference;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamedTypeParameterConstraint; }
		}
		public TypeReferenceExpression TypeReference {
			get { return _TypeReference; }
			set { SetDetail(ref _TypeReference, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_TypeReference = Replaced(_TypeReference, oldNode, newNode);
		}
	}
	/// <summary>
	/// The type parameter list of a generic declaration (&lt;K, V&gt;); the parameters are its
	/// detail nodes.
	/// </summary>
	public class GenericModifier : LanguageElement {
		private TypeParameterCollection _TypeParameters = new TypeParameterCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.GenericModifier; }
		}
		public TypeParameterCollection TypeParameters {
			get { return _TypeParameters; }
		}
		public void AddTypeParameter(TypeParameter typeParameter) {
			AddDetailNodeTo(_TypeParameters, typeParameter);
		}
		protected override void CopyLists() {
			_TypeParameters = CopyList(_TypeParameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_TypeParameters, oldNode, newNode);
		}
	}
	/// <summary>
	/// template&lt;Parameters&gt; before a C++ declaration: the declaration is its first node,
	/// the parameters its detail nodes.
	/// </summary>
	public class TemplateModifier : LanguageElement {
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TemplateModifier; }
		}
		public LanguageElementCollection Parameters {
			get { return _Parameters; }
		}
		public int ParametersCount {
			get { return _Parameters.Count; }
		}
		public void AddParameter(LanguageElement parameter) {
			AddDetailNodeTo(_Parameters, parameter);
		}
		protected override void CopyLists() {
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
	/// <summary>
	/// A parameter of a C++ template, with the value it takes when none is given (DefaultValue,
	/// a detail node).
	/// </summary>
	public abstract class TemplateParameter : LanguageElement {
		private Expression _DefaultValue;
		protected TemplateParameter(string name) {
			Name = name;
		}
		public Expression DefaultValue {
			get { return _DefaultValue; }
			set { SetDetail(ref _DefaultValue, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_DefaultValue = Replaced(_DefaultValue, oldNode, newNode);
		}
	}
	/// <summary>
	/// A template parameter that is a value (int N).
	/// </summary>
	public class NamedTemplateParameter : TemplateParameter {
		public NamedTemplateParameter(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamedTemplateParameter; }
		}
	}
	/// <summary>
	/// A template parameter that is a type (class T, typename T).
	/// </summary>
	public class ClassTemplateParameter : TemplateParameter {
		public ClassTemplateParameter(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ClassTemplateParameter; }
		}
	}
	/// <summary>
	/// A template parameter that is a template itself (template&lt;Parameters&gt; class T).
	/// </summary>
	public class NestedTemplateParameter : TemplateParameter {
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		public NestedTemplateParameter(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NestedTemplateParameter; }
		}
		public LanguageElementCollection Parameters {
			get { return _Parameters; }
		}
		public void AddParameter(TemplateParameter parameter) {
			AddDetailNodeTo(_Parameters, parameter);
		}
		protected override void CopyLists() {
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
}
