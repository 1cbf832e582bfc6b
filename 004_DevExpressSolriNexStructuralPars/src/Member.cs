using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A declaration with a type: a method, a type, a variable or a parameter. The type reference
	/// is a detail node; MemberType is its name.
	/// </summary>
	public abstract partial class Member : AccessSpecifiedElement {
		private TypeReferenceExpression _MemberTypeReference;
		private ExpressionCollection _HandlesExpressions;
		private ExpressionCollection _ImplementsExpressions;
		public TypeReferenceExpression MemberTypeReference {
			get { return _MemberTypeReference; }
			set { SetDetail(ref _MemberTypeReference, value); }
		}
		public void SetMemberTypeReference(TypeReferenceExpression type) {
			MemberTypeReference = type;
		}
		/// <summary>
		/// The variables declared in the member: its parameters and locals, nested ones included.
		/// </summary>
		public IEnumerable AllVariables {
			get { return new ElementEnumerable(this, typeof(BaseVariable), true); }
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
		/// Whether the declared type is the given one (false when no type is given); a variable,
		/// parameter or accessor answers IHasType with these.
		/// </summary>
		public bool Is(string fullTypeName) {
			ITypeReferenceExpression type = MemberTypeReference as ITypeReferenceExpression;
			return type != null && type.Is(fullTypeName);
		}
		public bool Is(ITypeElement typeElement) {
			ITypeReferenceExpression type = MemberTypeReference as ITypeReferenceExpression;
			return type != null && type.Is(typeElement);
		}
		public bool Is(System.Type systemType) {
			ITypeReferenceExpression type = MemberTypeReference as ITypeReferenceExpression;
			return type != null && type.Is(systemType);
		}
		public bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			ITypeReferenceExpression type = MemberTypeReference as ITypeReferenceExpression;
			return type != null && type.Is(resolver, fullTypeName);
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
		int ParameterCount { get; }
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
		/// <summary>
		/// The parameter at the index, in order of declaration.
		/// </summary>
		public Param GetParameter(int index) {
			return _Parameters[index] as Param;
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
	public partial class Method : MemberWithParameters {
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
		const string STR_ExtensionAttribute = "Extension";
		/// <summary>
		/// A method is an extension method when it is static and either its first parameter
		/// extends a type (this T x) or it carries the Extension attribute (Basic's
		/// &lt;Extension()&gt;). The resolver may be null: the attribute is then known by name.
		/// </summary>
		public static bool CheckExtensionMethod(ISourceTreeResolver resolver, IMethodElement method) {
			if(method == null || !method.IsStatic || method.Parameters == null || method.Parameters.Count == 0)
				return false;
			if(method.Parameters[0] is IExtensionMethodParam)
				return true;
			IAttributeElementCollection attributes = method.Attributes;
			if(attributes == null)
				return false;
			for(int i = 0; i < attributes.Count; i++) {
				IAttributeElement attribute = attributes[i];
				string name = attribute == null ? null : attribute.Name;
				if(name == null)
					continue;
				int dot = name.LastIndexOf('.');
				if(dot >= 0)
					name = name.Substring(dot + 1);
				if(name == STR_ExtensionAttribute || name == STR_ExtensionAttribute + "Attribute")
					return true;
			}
			return false;
		}
		private ConstructorInitializer _Initializer;
		/// <summary>
		/// A constructor's : base(...) or : this(...), or C++'s member initializer list
		/// (ComplexConstructorInitializer); a detail node.
		/// </summary>
		public ConstructorInitializer Initializer {
			get { return _Initializer; }
			set { SetDetail(ref _Initializer, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Initializer = Replaced(_Initializer, oldNode, newNode);
		}
	}
	public partial class TypeDeclaration : Member {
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
			AddDetailNodeTo(_SecondaryAncestorTypes, type);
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
	public abstract partial class BaseVariable : Member, IBaseVariable {
		private Expression _IterationExpression;
		private LanguageElementCollection _ArrayNameModifiers;
		public bool IsParameter {
			get { return this is Param; }
		}
		/// <summary>
		/// Declared in a type, outside its members.
		/// </summary>
		public bool IsField {
			get { return Parent is TypeDeclaration; }
		}
		/// <summary>
		/// Declared in the body of a method, accessor or lambda.
		/// </summary>
		public bool IsLocal {
			get { return !IsParameter && !IsField && GetParentCodeBlock() != null; }
		}
		/// <summary>
		/// The type is not written but taken from the initializer (var x = ...).
		/// </summary>
		public virtual bool IsImplicit {
			get { return _IsImplicit; }
			set { _IsImplicit = value; }
		}
		private bool _IsImplicit;
		/// <summary>
		/// The variable that holds the value a function returns (a Visual Basic function's name).
		/// </summary>
		public bool IsReturnedValue { get; set; }
		/// <summary>
		/// Declared As New (Visual Basic): it is initialized with a new object of its type.
		/// </summary>
		public bool IsObjectCreationInit { get; set; }
		public bool IsFixedSizeBuffer { get; set; }
		/// <summary>
		/// A field made for a server control of an ASP.NET page (runat="server").
		/// </summary>
		public bool IsAspxTag { get; set; }
		public bool IsRunAtServer { get; set; }
		/// <summary>
		/// The C++ storage and declaration specifiers.
		/// </summary>
		public bool IsAuto { get; set; }
		public bool IsRegister { get; set; }
		public bool IsMutable { get; set; }
		public bool IsInline { get; set; }
		public bool IsExplicit { get; set; }
		public bool IsFriend { get; set; }
		public bool IsTypeDef { get; set; }
		/// <summary>
		/// The collection a foreach variable runs over; a detail node.
		/// </summary>
		public Expression IterationExpression {
			get { return _IterationExpression; }
			set { SetDetail(ref _IterationExpression, value); }
		}
		/// <summary>
		/// The (bounds) written after the name (Dim a(5) As Integer); detail nodes.
		/// </summary>
		public LanguageElementCollection ArrayNameModifiers {
			get { return _ArrayNameModifiers; }
		}
		public void AddArrayNameModifier(ArrayNameModifier modifier) {
			if(modifier == null)
				return;
			if(_ArrayNameModifiers == null)
				_ArrayNameModifiers = new LanguageElementCollection();
			_ArrayNameModifiers.Add(modifier);
			AddDetailNode(modifier);
		}
		public string FullTypeName {
			get { return MemberTypeReference == null ? MemberType : MemberTypeReference.FullSignature; }
		}
		public bool StartsAfter(SourcePoint point) {
			return point < Range.Start;
		}
		public bool EndsBefore(SourcePoint point) {
			return Range.End < point;
		}
		/// <summary>
		/// The body the variable is declared in: its block statement, or the method, accessor or
		/// lambda whose body holds it; null outside a body.
		/// </summary>
		public LanguageElement GetParentCodeBlock() {
			for(LanguageElement parent = Parent; parent != null; parent = parent.Parent)
				if(parent is Statement || parent is Method || parent is Accessor || parent is LambdaExpression)
					return parent;
			return null;
		}
		public LanguageElement GetParentMethodOrPropertyAccessor() {
			for(LanguageElement parent = Parent; parent != null; parent = parent.Parent)
				if(parent is Method || parent is Get || parent is Set)
					return parent;
			return null;
		}
		public LanguageElement GetParentMethodOrEventAccessor() {
			for(LanguageElement parent = Parent; parent != null; parent = parent.Parent)
				if(parent is Method || parent is EventAccessor)
					return parent;
			return null;
		}
		/// <summary>
		/// The references to the variable by its name in the body it is declared in, after its
		/// declaration.
		/// </summary>
		public ArrayList References {
			get {
				ArrayList result = new ArrayList();
				LanguageElement scope = IsParameter ? Parent : GetParentCodeBlock();
				if(scope != null)
					CollectReferences(scope, result);
				return result;
			}
		}
		void CollectReferences(LanguageElement node, ArrayList result) {
			ReferenceExpressionBase reference = node as ReferenceExpressionBase;
			if(reference != null && reference.Qualifier == null && !(reference is TypeReferenceExpression)
				&& reference.Name == Name && !StartsAfter(reference.Range.Start))
				result.Add(reference);
			foreach(IElement child in node.AllChildren) {
				LanguageElement element = child as LanguageElement;
				if(element != null && element != this)
					CollectReferences(element, result);
			}
		}
		public bool HasUsedReferences() {
			return References.Count > 0;
		}
		protected override void CopyLists() {
			base.CopyLists();
			_ArrayNameModifiers = CopyList(_ArrayNameModifiers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_IterationExpression = Replaced(_IterationExpression, oldNode, newNode);
			ReplaceInList(_ArrayNameModifiers, oldNode, newNode);
		}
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
		/// <summary>
		/// The variables declared with it in one statement (int a, b;), in order.
		/// </summary>
		public Variable PreviousVariable { get; private set; }
		public Variable NextVariable { get; private set; }
		public void SetPreviousVariable(Variable variable) {
			PreviousVariable = variable;
		}
		public void SetNextVariable(Variable variable) {
			NextVariable = variable;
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
		/// <summary>
		/// The variable is initialized by a bare constructor call that names no type (As New T(...), new(...)).
		/// </summary>
		public bool IsShortInitialize {
			get { return Expression is IShortInitializeExpression; }
		}
	}
	/// <summary>
	/// A variable whose type comes from its initializer (var x = Expression).
	/// </summary>
	public class ImplicitVariable : InitializedVariable {
		public ImplicitVariable(string name, Expression expression)
			: base(name, expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ImplicitVariable; }
		}
		public override bool IsImplicit {
			get { return true; }
		}
	}
	/// <summary>
	/// A parameter; In unless Direction says otherwise.
	/// </summary>
	public class Param : BaseVariable, IParameterElement {
		private ArgumentDirection _Direction = ArgumentDirection.In;
		private Expression _DefaultValueExpression;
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
		/// <summary>
		/// The value an optional parameter takes when no argument is given; a detail node.
		/// </summary>
		public Expression DefaultValueExpression {
			get { return _DefaultValueExpression; }
			set { SetDetail(ref _DefaultValueExpression, value); }
		}
		/// <summary>
		/// The code of the default value as the active language writes it; null when there is none.
		/// </summary>
		public string DefaultValue {
			get { return _DefaultValueExpression == null ? null : ParserServices.GenerateElement(_DefaultValueExpression); }
		}
		public bool IsParamArray { get { return _Direction == ArgumentDirection.ParamArray; } }
		public bool IsArgList { get { return _Direction == ArgumentDirection.ArgList; } }
		/// <summary>
		/// The name of the parameter's type.
		/// </summary>
		public string ParamType {
			get { return MemberType; }
		}
		ITypeReferenceExpression IHasType.Type { get { return MemberTypeReference as ITypeReferenceExpression; } }
		void IParameterModifier.SetType(ITypeReferenceExpression type) {
			MemberTypeReference = type as TypeReferenceExpression;
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_DefaultValueExpression = Replaced(_DefaultValueExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// A lambda parameter given without a type (x => ...); its type may be set once inferred.
	/// </summary>
	/// <summary>
	/// The parameter an extension method extends its type by (this T x).
	/// </summary>
	public class ExtensionMethodParam : Param {
		public ExtensionMethodParam(string type, string name)
			: base(type, name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExtensionMethodParam; }
		}
	}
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
