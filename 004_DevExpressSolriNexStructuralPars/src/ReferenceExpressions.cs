namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference by name, qualified or not: the qualifier (a.b: a) is the first node when set
	/// through Qualifier.
	/// </summary>
	public abstract class ReferenceExpressionBase : Expression {
		private Expression _Qualifier;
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
		/// <summary>
		/// Root unless this reference qualifies the reference it stands in.
		/// </summary>
		public ExpressionLevel Level {
			get {
				ReferenceExpressionBase parent = Parent as ReferenceExpressionBase;
				return parent != null && parent.Qualifier == this ? ExpressionLevel.Qualifier : ExpressionLevel.Root;
			}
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
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Qualifier = Replaced(_Qualifier, oldNode, newNode);
		}
	}
	public class ElementReferenceExpression : ReferenceExpressionBase {
		public ElementReferenceExpression(string name)
			: this(name, SourceRange.Empty) {
		}
		public ElementReferenceExpression(string name, SourceRange nameRange)
			: base(name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ElementReferenceExpression; }
		}
	}
	/// <summary>
	/// A reference through a qualifier (qualifier.Name).
	/// </summary>
	public class QualifiedElementReference : ElementReferenceExpression {
		public QualifiedElementReference(string name)
			: base(name) {
		}
		public QualifiedElementReference(Expression qualifier, string name, SourceRange nameRange)
			: base(name, nameRange) {
			Qualifier = qualifier;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QualifiedElementReferenceExpression; }
		}
	}
	/// <summary>
	/// The method a call names, with its qualifier and type arguments.
	/// </summary>
	public class MethodReferenceExpression : ReferenceExpressionBase {
		private TypeReferenceExpressionCollection _TypeArguments = new TypeReferenceExpressionCollection();
		public MethodReferenceExpression(Expression qualifier, string name, SourceRange nameRange)
			: base(qualifier, name, nameRange) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodReferenceExpression; }
		}
		public TypeReferenceExpressionCollection TypeArguments {
			get { return _TypeArguments; }
		}
		protected override void CopyLists() {
			_TypeArguments = CopyList(_TypeArguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_TypeArguments, oldNode, newNode);
		}
	}
	/// <summary>
	/// A reference to a type by its name.
	/// </summary>
	public class TypeReferenceExpression : ReferenceExpressionBase {
		public TypeReferenceExpression(string name)
			: base(name, SourceRange.Empty) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeReferenceExpression; }
		}
	}
	public class TypeReferenceExpressionCollection : LanguageElementCollectionBase {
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
	}
}
