namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference by name, qualified or not: the qualifier (a.b: a) is the first node when set
	/// through Qualifier.
	/// </summary>
	public abstract partial class ReferenceExpressionBase : Expression {
		private Expression _Qualifier;
		private TypeReferenceExpressionCollection _TypeArguments = new TypeReferenceExpressionCollection();
		protected ReferenceExpressionBase() {
		}
		protected ReferenceExpressionBase(string name, SourceRange nameRange) {
			Name = name;
			NameRange = nameRange;
		}
		/// <summary>
		/// Keeps the qualifier without making it a node; the caller adds it where it belongs.
		/// </summary>
		protected ReferenceExpressionBase(Expression qualifier, string name, SourceRange nameRange)
			: this(name, nameRange) {
			_Qualifier = qualifier;
		}
		public Expression Qualifier {
			get { return _Qualifier; }
			set {
				Expression old = _Qualifier;
				_Qualifier = value;
				if(old != null && old.Parent == this)
					ReplaceNode(old, value);
				else if(value != null)
					InsertNode(0, value);
			}
		}
		protected override Expression PreviousInChain {
			get { return Qualifier; }
		}
		/// <summary>
		/// A qualified reference to the same name, without a qualifier yet.
		/// </summary>
		public QualifiedElementReference CreateQualifiedElementReference() {
			QualifiedElementReference result = new QualifiedElementReference(Name);
			result.NameRange = NameRange;
			result.SetRange(Range);
			return result;
		}
		/// <summary>
		/// The reference is written to (an assignment's target, a ref argument).
		/// </summary>
		public bool IsModified { get; set; }
		/// <summary>
		/// The reference is the operand of a C++ * (dereference).
		/// </summary>
		public bool IsMulOperator { get; set; }
		/// <summary>
		/// The type arguments of a generic reference (List&lt;int&gt;); detail nodes.
		/// </summary>
		public TypeReferenceExpressionCollection TypeArguments {
			get { return _TypeArguments; }
			set {
				for(int i = 0; i < _TypeArguments.Count; i++)
					RemoveDetailNode(_TypeArguments[i]);
				_TypeArguments = new TypeReferenceExpressionCollection();
				AddDetailNodes(_TypeArguments, value);
			}
		}
		public void AddTypeArgument(TypeReferenceExpression typeArgument) {
			AddDetailNodeTo(_TypeArguments, typeArgument);
		}
		public bool IsGeneric {
			get { return _TypeArguments.Count > 0; }
		}
		/// <summary>
		/// The qualifier written before the name where it is not the Qualifier node itself (a
		/// member's interface in an explicit implementation); not a node.
		/// </summary>
		public Expression NameQualifier { get; set; }
		/// <summary>
		/// The name with its qualifiers and type arguments: System.Collections.Generic.List&lt;int&gt;.
		/// </summary>
		public string FullSignature {
			get {
				string result = Name;
				ReferenceExpressionBase qualifier = Qualifier as ReferenceExpressionBase;
				if(qualifier != null)
					result = qualifier.FullSignature + "." + result;
				if(!IsGeneric)
					return result;
				string[] arguments = new string[_TypeArguments.Count];
				for(int i = 0; i < arguments.Length; i++)
					arguments[i] = _TypeArguments[i].FullSignature;
				return result + "<" + string.Join(",", arguments) + ">";
			}
		}
		protected override void CopyLists() {
			_TypeArguments = CopyList(_TypeArguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Qualifier = Replaced(_Qualifier, oldNode, newNode);
			ReplaceInList(_TypeArguments, oldNode, newNode);
		}
	}
	public class ElementReferenceExpression : ReferenceExpressionBase, IElementReferenceExpression {
		public ElementReferenceExpression(string name)
			: this(name, SourceRange.Empty) {
		}
		public ElementReferenceExpression(string name, SourceRange nameRange)
			: base(name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ElementReferenceExpression; }
		}
		/// <summary>
		/// What the reference names is changed through it without being assigned: a member reached
		/// through it is written to (x.Field = 1 changes x when x is a value).
		/// </summary>
		public bool IsIndirectlyModified {
			get {
				LanguageElement current = this;
				for(ReferenceExpressionBase outer = Parent as ReferenceExpressionBase; outer != null && outer.Qualifier == current; outer = outer.Parent as ReferenceExpressionBase) {
					if(outer.IsModified)
						return true;
					current = outer;
				}
				return false;
			}
		}
	}
	/// <summary>
	/// A reference through a qualifier (qualifier.Name).
	/// </summary>
	public class QualifiedElementReference : ElementReferenceExpression {
		public QualifiedElementReference(string name)
			: base(name) {
		}
		public QualifiedElementReference(string name, SourceRange nameRange)
			: base(name, nameRange) {
		}
		public QualifiedElementReference(Expression qualifier, string name, SourceRange nameRange)
			: base(name, nameRange) {
			Qualifier = qualifier;
		}
	}
	/// <summary>
	/// The method a call names, with its qualifier and type arguments.
	/// </summary>
	public class MethodReferenceExpression : ReferenceExpressionBase, IMethodReferenceExpression {
		public MethodReferenceExpression(Expression qualifier, string name)
			: this(qualifier, name, SourceRange.Empty) {
		}
		public MethodReferenceExpression(string name, SourceRange nameRange)
			: this(null, name, nameRange) {
		}
		public MethodReferenceExpression(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodReferenceExpression; }
		}
	}
	/// <summary>
	/// A reference to a type by its name.
	/// </summary>
	public partial class TypeReferenceExpression : ReferenceExpressionBase {
		private TypeReferenceExpression _BaseType;
		private ExpressionCollection _ArrayBounds = new ExpressionCollection();
		/// <summary>
		/// The reference is a type argument of a generic reference (the int of List&lt;int&gt;).
		/// </summary>
		public bool IsTypeArgument {
			get {
				ReferenceExpressionBase generic = Parent as ReferenceExpressionBase;
				return generic != null && generic.TypeArguments.Contains(this);
			}
		}
		public TypeReferenceExpression(string name)
			: base(name, SourceRange.Empty) {
		}
		public TypeReferenceExpression(string name, SourceRange nameRange)
			: base(name, nameRange) {
		}
		/// <summary>
		/// A type reached through a qualifier (its namespace or outer type): qualifier.Name.
		/// </summary>
		public TypeReferenceExpression(string name, SourceRange nameRange, TypeReferenceExpression qualifier)
			: base(name, nameRange) {
			Qualifier = qualifier;
		}
		/// <summary>
		/// A generic type with its type arguments: Name&lt;typeArguments&gt;.
		/// </summary>
		public TypeReferenceExpression(string name, TypeReferenceExpressionCollection typeArguments, SourceRange nameRange)
			: base(name, nameRange) {
			if(typeArguments != null)
				TypeArguments = typeArguments;
		}
		/// <summary>
		/// An array of baseType with the rank given (int[,] for rank 2).
		/// </summary>
		public TypeReferenceExpression(TypeReferenceExpression baseType, int rank)
			: this(baseType, TypeReferenceType.Array) {
			Rank = rank;
		}
		/// <summary>
		/// A type made from baseType: an array, a pointer (int*), ...
		/// </summary>
		public TypeReferenceExpression(TypeReferenceExpression baseType, TypeReferenceType typeReferenceType)
			: base(baseType == null ? string.Empty : baseType.Name, SourceRange.Empty) {
			BaseType = baseType;
			TypeReferenceType = typeReferenceType;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeReferenceExpression; }
		}
		/// <summary>
		/// The type an array, pointer or nullable type is made of, or the outer type of a nested
		/// one; a detail node.
		/// </summary>
		public TypeReferenceExpression BaseType {
			get { return _BaseType; }
			set { SetDetail(ref _BaseType, value); }
		}
		public void SetBaseTypeAfterCreation(TypeReferenceExpression baseType) {
			BaseType = baseType;
		}
		public bool HasElementType {
			get { return _BaseType != null; }
		}
		public TypeReferenceType TypeReferenceType { get; set; }
		public int Rank { get; set; }
		/// <summary>
		/// The sizes written in an array type (int[5]); detail nodes.
		/// </summary>
		public ExpressionCollection ArrayBounds {
			get { return _ArrayBounds; }
		}
		public void AddArrayBound(Expression bound) {
			AddDetailNodeTo(_ArrayBounds, bound);
		}
		public bool IsArrayType {
			get { return TypeReferenceType == TypeReferenceType.Array; }
		}
		public bool IsPointerType {
			get { return TypeReferenceType == TypeReferenceType.Pointer || TypeReferenceType == TypeReferenceType.PointerType; }
		}
		/// <summary>
		/// A handle to a managed object (C++/CLI T^).
		/// </summary>
		public bool IsReferenceType {
			get { return TypeReferenceType == TypeReferenceType.Managed; }
		}
		public bool IsNullable { get; set; }
		public bool IsDynamic { get; set; }
		/// <summary>
		/// The number of type parameters an unbound generic type has (List&lt;&gt; has 1).
		/// </summary>
		public int TypeArity { get; set; }
		/// <summary>
		/// Takes the kind of reference, rank, nullability and arity of the type given.
		/// </summary>
		public void SetTypeProperties(ITypeReferenceExpression type) {
			if(type == null)
				return;
			TypeReferenceType = type.TypeReferenceType;
			Rank = type.Rank;
			IsNullable = type.IsNullable;
			IsDynamic = type.IsDynamic;
			TypeArity = type.TypeArity;
		}
		protected override void CopyLists() {
			base.CopyLists();
			_ArrayBounds = CopyList(_ArrayBounds);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_BaseType = Replaced(_BaseType, oldNode, newNode);
			ReplaceInList(_ArrayBounds, oldNode, newNode);
		}
	}
	public partial class TypeReferenceExpressionCollection : LanguageElementCollectionBase {
		public new TypeReferenceExpression this[int index] {
			get { return (TypeReferenceExpression)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// Walks qualified chains (a.b.c).
	/// </summary>
	public static class QualifiedExpressionHelper {
		/// <summary>
		/// The innermost qualifier of a chain (a in a.b.c); the element itself when unqualified.
		/// </summary>
		public static LanguageElement GetStartElement(LanguageElement element) {
			ReferenceExpressionBase reference = element as ReferenceExpressionBase;
			while(reference != null && reference.Qualifier != null) {
				element = reference.Qualifier;
				reference = element as ReferenceExpressionBase;
			}
			return element;
		}
		/// <summary>
		/// The chain is names only (a.b.c): every part is a plain element or type reference without
		/// type arguments, with no call, indexer, this or base in it.
		/// </summary>
		public static bool HasCleanReferences(IElement element) {
			if(element == null)
				return false;
			for(IElement current = element; current != null; ) {
				ReferenceExpressionBase reference = current as ReferenceExpressionBase;
				if(reference != null) {
					if(!(reference is ElementReferenceExpression || reference is TypeReferenceExpression) || reference.IsGeneric)
						return false;
					current = reference.Qualifier;
					continue;
				}
				if(!(current is IElementReferenceExpression || current is ITypeReferenceExpression))
					return false;
				IGenericExpression generic = current as IGenericExpression;
				if(generic != null && generic.IsGeneric)
					return false;
				IWithSource withSource = current as IWithSource;
				current = withSource == null ? null : withSource.Source;
			}
			return true;
		}
	}
	/// <summary>
	/// Qualifier::Name (C++).
	/// </summary>
	public class CppQualifiedElementReference : QualifiedElementReference {
		public CppQualifiedElementReference(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CppQualifiedElementReference; }
		}
	}
	/// <summary>
	/// Qualifier-&gt;Name (C++).
	/// </summary>
	public class PointerElementReference : QualifiedElementReference {
		public PointerElementReference(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.PointerElementReference; }
		}
	}
	/// <summary>
	/// A nested name reached through its outer type (C++ Outer::Inner).
	/// </summary>
	public class QualifiedNestedReference : QualifiedElementReference {
		public QualifiedNestedReference(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QualifiedNestedReference; }
		}
	}
	/// <summary>
	/// Qualifier.@name: an attribute of an XML value (Visual Basic).
	/// </summary>
	public class XmlAttributeReferenceExpression : QualifiedElementReference {
		public XmlAttributeReferenceExpression(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlAttributeReferenceExpression; }
		}
	}
	/// <summary>
	/// Qualifier.&lt;name&gt;: the child elements of an XML value by name (Visual Basic).
	/// </summary>
	public class XmlElementReferenceExpression : QualifiedElementReference {
		public XmlElementReferenceExpression(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlElementReferenceExpression; }
		}
		/// <summary>
		/// Child elements (element.&lt;name&gt;) or descendants (element...&lt;name&gt;).
		/// </summary>
		public XmlReferenceType XmlReferenceType { get; set; }
	}
	/// <summary>
	/// A reference to the result of an Aggregate clause (Visual Basic queries).
	/// </summary>
	public class AggregateElementReferenceExpression : ElementReferenceExpression {
		public AggregateElementReferenceExpression()
			: base(string.Empty) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AggregateElementReferenceExpression; }
		}
	}
	/// <summary>
	/// A name with a type character (Visual Basic count%, name$).
	/// </summary>
	public class TypedElementReferenceExpression : ElementReferenceExpression {
		public TypedElementReferenceExpression(string name, char typeCharacter, SourceRange nameRange)
			: base(name, nameRange) {
			TypeCharacter = typeCharacter;
		}
		public char TypeCharacter { get; private set; }
	}
	/// <summary>
	/// alias::Name, global::Name (C#).
	/// </summary>
	public class QualifiedAliasExpression : ElementReferenceExpression {
		public QualifiedAliasExpression(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QualifiedAliasExpression; }
		}
		/// <summary>
		/// The alias is global::.
		/// </summary>
		public bool IsGlobal { get; set; }
	}
	/// <summary>
	/// .Name inside a With block (Visual Basic): the member of the With expression.
	/// </summary>
	public class MemberAccessExpression : Expression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MemberAccessExpression; }
		}
	}
	/// <summary>
	/// Qualifier.Method named in a call.
	/// </summary>
	public class QualifiedMethodReference : MethodReferenceExpression {
		public QualifiedMethodReference(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QualifiedMethodReference; }
		}
	}
	/// <summary>
	/// Qualifier-&gt;Method named in a call (C++).
	/// </summary>
	public class PointerMethodReference : MethodReferenceExpression {
		public PointerMethodReference(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.PointerMethodReference; }
		}
	}
	/// <summary>
	/// A nested type named through its outer type (C++ Outer::Inner).
	/// </summary>
	public class QualifiedNestedTypeReference : TypeReferenceExpression {
		public QualifiedNestedTypeReference(string name, SourceRange nameRange)
			: base(name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QualifiedNestedTypeReference; }
		}
	}
}
