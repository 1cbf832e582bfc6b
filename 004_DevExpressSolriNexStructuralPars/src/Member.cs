namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A declaration with a type: a method, a type, a variable or a parameter. The type reference
	/// is a detail node; MemberType is its name.
	/// </summary>
	public abstract class Member : AccessSpecifiedElement {
		private TypeReferenceExpression _MemberTypeReference;
		private ExpressionCollection _HandlesExpressions;
		private ExpressionCollection _ImplementsExpressions;
		public TypeReferenceExpression MemberTypeReference {
			get { return _MemberTypeReference; }
			set { SetDetail(ref _MemberTypeReference, value); }
		}
		/// <summary>
		/// The name of the declared type; null when no type is given. Setting it sets the type
		/// reference (null removes it).
		/// </summary>
		public string MemberType {
			get { return _MemberTypeReference == null ? null : _MemberTypeReference.Name; }
			set { MemberTypeReference = value == null ? null : new TypeReferenceExpression(value); }
		}
		/// <summary>
		/// Where the declared type is written; empty when no type is given.
		/// </summary>
		public SourceRange TypeRange {
			get { return _MemberTypeReference == null ? SourceRange.Empty : _MemberTypeReference.Range; }
		}
		/// <summary>
		/// The events of a Handles clause (Visual Basic); null when there is none.
		/// </summary>
		public ExpressionCollection HandlesExpressions {
			get { return _HandlesExpressions; }
		}
		/// <summary>
		/// The interface members of an Implements clause (Visual Basic); null when there is none.
		/// </summary>
		public ExpressionCollection ImplementsExpressions {
			get { return _ImplementsExpressions; }
		}
		public void AddHandlesExpression(Expression expression) {
			AddClause(ref _HandlesExpressions, expression);
		}
		public void AddImplementsExpression(Expression expression) {
			AddClause(ref _ImplementsExpressions, expression);
		}
		void AddClause(ref ExpressionCollection clause, Expression expression) {
			if(expression == null)
				return;
			if(clause == null)
				clause = new ExpressionCollection();
			clause.Add(expression);
			AddDetailNode(expression);
		}
		protected override void CopyLists() {
			base.CopyLists();
			_HandlesExpressions = CopyList(_HandlesExpressions);
			_ImplementsExpressions = CopyList(_ImplementsExpressions);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_MemberTypeReference = Replaced(_MemberTypeReference, oldNode, newNode);
			ReplaceInList(_HandlesExpressions, oldNode, newNode);
			ReplaceInList(_ImplementsExpressions, oldNode, newNode);
		}
	}
	/// <summary>
	/// A declaration with a parameter list (a method, a delegate, an indexer).
	/// </summary>
	public interface IHasParameters {
		LanguageElementCollection Parameters { get; }
	}
	/// <summary>
	/// A member with a parameter list (a method, a property with parameters, an event, an
	/// accessor); the parameters are detail nodes.
	/// </summary>
	public abstract class MemberWithParameters : Member, IHasParameters {
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		public LanguageElementCollection Parameters {
			get { return _Parameters; }
		}
		public int ParameterCount {
			get { return _Parameters.Count; }
		}
		public void AddParameter(Param parameter) {
			_Parameters.Add(parameter);
			AddDetailNode(parameter);
		}
		/// <summary>
		/// Takes the list as the parameters; the caller adds them as detail nodes (AddDetailNodes).
		/// </summary>
		public void SetParameters(LanguageElementCollection parameters) {
			_Parameters = new LanguageElementCollection();
			if(parameters != null)
				_Parameters.AddRange(parameters);
		}
		/// <summary>
		/// The first node of the kind (the get accessor of a property, ...); null when there is none.
		/// </summary>
		protected T FindNode<T>() where T : LanguageElement {
			for(int i = 0; i < NodeCount; i++) {
				T node = Nodes[i] as T;
				if(node != null)
					return node;
			}
			return null;
		}
		protected override void CopyLists() {
			base.CopyLists();
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
	/// <summary>
	/// A method: its parameters are detail nodes, its body its nodes. A Visual Basic function has
	/// an implicit variable of its own name that holds the value it returns.
	/// </summary>
	public class Method : MemberWithParameters {
		public Method() {
		}
		public Method(string type, string name) {
			Name = name;
			if(!string.IsNullOrEmpty(type))
				MemberType = type;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Method; }
		}
		public MethodTypeEnum MethodType { get; set; }
		public bool IsConstructor {
			get { return MethodType == MethodTypeEnum.Constructor; }
		}
		public bool IsDestructor {
			get { return MethodType == MethodTypeEnum.Destructor; }
		}
		/// <summary>
		/// A C++ member function declared const.
		/// </summary>
		public bool IsMemberFunctionConst { get; set; }
		/// <summary>
		/// The library and the entry point name of a Visual Basic Declare statement.
		/// </summary>
		public string Lib { get; set; }
		public string Alias { get; set; }
		public bool IsClassOperator { get; set; }
		public bool IsImplicitCast { get; set; }
		public bool IsExplicitCast { get; set; }
		public BaseVariable ImplicitVariable { get; set; }
		public bool HasImplicitVariable {
			get { return ImplicitVariable != null; }
		}
	}
	public class TypeDeclaration : Member {
		private TypeReferenceExpression _PrimaryAncestorType;
		private TypeReferenceExpressionCollection _SecondaryAncestorTypes = new TypeReferenceExpressionCollection();
		public TypeDeclaration() {
		}
		public TypeDeclaration(string name) {
			Name = name;
		}
		/// <summary>
		/// The base class (or the first type of the base list); a detail node.
		/// </summary>
		public TypeReferenceExpression PrimaryAncestorType {
			get { return _PrimaryAncestorType; }
			set { SetDetail(ref _PrimaryAncestorType, value); }
		}
		/// <summary>
		/// The other types of the base list (the interfaces), in source order.
		/// </summary>
		public TypeReferenceExpressionCollection SecondaryAncestorTypes {
			get { return _SecondaryAncestorTypes; }
		}
		public void AddSecondaryAncestorType(TypeReferenceExpression type) {
			if(type == null)
				return;
			_SecondaryAncestorTypes.Add(type);
			AddDetailNode(type);
		}
		protected override void CopyLists() {
			base.CopyLists();
			_SecondaryAncestorTypes = CopyList(_SecondaryAncestorTypes);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_PrimaryAncestorType = Replaced(_PrimaryAncestorType, oldNode, newNode);
			ReplaceInList(_SecondaryAncestorTypes, oldNode, newNode);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Type; }
		}
		public override bool IsTypeDeclaration {
			get { return true; }
		}
	}
	/// <summary>
	/// A variable, field or parameter.
	/// </summary>
	public abstract class BaseVariable : Member, IBaseVariable {
	}
	public class Variable : BaseVariable {
		public Variable() {
		}
		public Variable(string name) {
			Name = name;
		}
		public Variable(string type, string name) {
			Name = name;
			if(!string.IsNullOrEmpty(type))
				MemberType = type;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Variable; }
		}
	}
	/// <summary>
	/// A variable declared with its initial value (int x = Expression).
	/// </summary>
	public abstract class InitializedValue : Variable {
		private Expression _Expression;
		protected InitializedValue() {
		}
		protected InitializedValue(string type, string name)
			: base(type, name) {
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	public class InitializedVariable : InitializedValue {
		public InitializedVariable(string name, Expression expression) {
			Name = name;
			Expression = expression;
		}
		public InitializedVariable(string type, string name)
			: base(type, name) {
		}
		public InitializedVariable(string type, string name, Expression expression)
			: base(type, name) {
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.InitializedVariable; }
		}
	}
	/// <summary>
	/// A variable whose type comes from its initializer (var x = Expression).
	/// </summary>
	public class ImplicitVariable : Variable {
		private Expression _Expression;
		public ImplicitVariable(string name, Expression expression) {
			Name = name;
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ImplicitVariable; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// A parameter; In unless Direction says otherwise.
	/// </summary>
	public class Param : BaseVariable, IParameterElement {
		private ArgumentDirection _Direction = ArgumentDirection.In;
		public Param(string name) {
			Name = name;
		}
		public Param(string type, string name) {
			Name = name;
			if(!string.IsNullOrEmpty(type))
				MemberType = type;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Parameter; }
		}
		public ArgumentDirection Direction {
			get { return _Direction; }
			set { _Direction = value; }
		}
		public bool IsOutParam { get { return _Direction == ArgumentDirection.Out; } }
		public bool IsReferenceParam { get { return _Direction == ArgumentDirection.Ref; } }
		/// <summary>
		/// The method that declares this parameter; null for a lambda's.
		/// </summary>
		public Method GetParentMethod() {
			return Parent as Method;
		}
		public bool IsOptional { get; set; }
		public bool IsParamArray { get { return false; } }
		public bool IsArgList { get { return false; } }
		public virtual bool IsImplicit { get { return false; } }
		public bool IsReturnedValue { get { return false; } }
		ITypeReferenceExpression IHasType.Type { get { return MemberTypeReference as ITypeReferenceExpression; } }
		void IParameterModifier.SetType(ITypeReferenceExpression type) {
			MemberTypeReference = type as TypeReferenceExpression;
		}
	}
	/// <summary>
	/// A lambda parameter given without a type (x => ...); its type may be set once inferred.
	/// </summary>
	public class LambdaImplicitlyTypedParam : Param {
		public LambdaImplicitlyTypedParam(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaImplicitlyTypedParam; }
		}
		public override bool IsImplicit { get { return true; } }
	}
	public class ParameterCollection : LanguageElementCollectionBase, IParameterElementCollection {
		public new Param this[int index] {
			get { return (Param)base[index]; }
			set { base[index] = value; }
		}
		IParameterElement IParameterElementCollection.this[int index] {
			get { return this[index]; }
		}
		int IParameterElementCollection.IndexOf(IParameterElement e) {
			return IndexOf(e);
		}
	}
}
