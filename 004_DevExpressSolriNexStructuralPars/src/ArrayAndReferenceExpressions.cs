/*
 * Defines expression nodes for this and base references, indexers, array creation, initializers,
 * and Visual Basic array declarations and ReDim, across several languages. The classes keep their
 * parts (qualifier, arguments, dimensions, initializers) as detail nodes: single parts are
 * assigned through SetDetail and lists are filled through AddDetailNodes. Each class with a part
 * list rebuilds that list in CopyLists. In OnNodeReplaced it swaps an old part for a new one in
 * its fields and lists, so these two overrides have to name every part field the class keeps.
 * Several subclasses change only ElementType, and that value is what tells them apart from their
 * bases.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// this (Me in Visual Basic): the instance a member runs on.
	/// </summary>
	public partial class ThisReferenceExpression : ReferenceExpressionBase {
		/// <summary>
		/// The name is fixed as this, and the source range starts empty. Subclasses pass their own
		/// keyword through the protected constructor.
		/// </summary>
		public ThisReferenceExpression()
			: this("this") {
		}
		protected ThisReferenceExpression(string name)
			: base(name, SourceRange.Empty) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ThisReferenceExpression; }
		}
	}
	/// <summary>
	/// MyClass (Visual Basic): this instance, seen as of the declaring class.
	/// </summary>
	public class MyClassExpression : ThisReferenceExpression {
		/// <summary>
		/// MyClass reuses the this-reference shape with its own name and element type, so a type
		/// test for ThisReferenceExpression also matches it. Code that must tell the two apart has
		/// to use ElementType.
		/// </summary>
		public MyClassExpression()
			: base("MyClass") {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MyClassExpression; }
		}
	}
	/// <summary>
	/// base (MyBase in Visual Basic).
	/// </summary>
	public class BaseReferenceExpression : ReferenceExpressionBase {
		/// <summary>
		/// base derives from ReferenceExpressionBase directly rather than from
		/// ThisReferenceExpression, so a type test for this-references doesn't match it.
		/// </summary>
		public BaseReferenceExpression()
			: base("base", SourceRange.Empty) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.BaseReferenceExpression; }
		}
	}
	/// <summary>
	/// Qualifier[Arguments].
	/// </summary>
	public class IndexerExpression : Expression, IHasArguments {
		private Expression _Qualifier;
		private ExpressionCollection _Arguments = new ExpressionCollection();
		/// <summary>
		/// The qualifier goes through the property so it is attached by SetDetail like any later
		/// assignment. Arguments start empty and are added afterward.
		/// </summary>
		public IndexerExpression(Expression qualifier) {
			Qualifier = qualifier;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.IndexerExpression; }
		}
		public Expression Qualifier {
			get { return _Qualifier; }
			set { SetDetail(ref _Qualifier, value); }
		}
		public ExpressionCollection Arguments {
			get { return _Arguments; }
		}
		/// <summary>
		/// AddArguments takes a whole collection and AddArgument a single expression. Both add into
		/// the node's own list rather than keeping what is passed.
		/// </summary>
		public void AddArguments(ExpressionCollection arguments) {
			AddDetailNodes(_Arguments, arguments);
		}
		public void AddArgument(Expression argument) {
			AddDetailNodeTo(_Arguments, argument);
		}
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		/// <summary>
		/// Both the qualifier and each argument are checked, so a replaced node is swapped wherever
		/// it sits among the parts.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Qualifier = Replaced(_Qualifier, oldNode, newNode);
			ReplaceInList(_Arguments, oldNode, newNode);
		}
	}
	/// <summary>
	/// Expressions that stand together as one (a C++ comma expression).
	/// </summary>
	public class ComplexExpression : Expression {
		/// <summary>
		/// ComplexExpression has no constructor that takes parts; its expressions arrive through
		/// AddExpressions after creation.
		/// </summary>
		private ExpressionCollection _Expressions = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ComplexExpression; }
		}
		public ExpressionCollection Expressions {
			get { return _Expressions; }
		}
		public void AddExpressions(ExpressionCollection expressions) {
			AddDetailNodes(_Expressions, expressions);
		}
		protected override void CopyLists() {
			_Expressions = CopyList(_Expressions);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Expressions, oldNode, newNode);
		}
	}
	/// <summary>
	/// { a, b, c } giving the elements of an array.
	/// </summary>
	public class ArrayInitializerExpression : Expression {
		private ExpressionCollection _Initializers = new ExpressionCollection();
		public ArrayInitializerExpression() {
		}
		/// <summary>
		/// The collection passed in isn't kept: its expressions are added to this node's own list.
		/// </summary>
		public ArrayInitializerExpression(ExpressionCollection initializers) {
			AddInitializers(initializers);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ArrayInitializerExpression; }
		}
		public ExpressionCollection Initializers {
			get { return _Initializers; }
		}
		public void AddInitializers(ExpressionCollection initializers) {
			AddDetailNodes(_Initializers, initializers);
		}
		protected override void CopyLists() {
			_Initializers = CopyList(_Initializers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Initializers, oldNode, newNode);
		}
	}
	/// <summary>
	/// new BaseType[Dimensions] Initializer.
	/// </summary>
	/// <summary>
	/// gcnew array&lt;T&gt;(n) (C++/CLI): an array of the managed heap.
	/// </summary>
	public class ManagedArrayCreateExpression : ArrayCreateExpression {
		/// <summary>
		/// Takes the same parts as ArrayCreateExpression and differs only in ElementType, which
		/// marks the gcnew form.
		/// </summary>
		public ManagedArrayCreateExpression(TypeReferenceExpression baseType, ExpressionCollection dimensions, ArrayInitializerExpression initializer)
			: base(baseType, dimensions, initializer) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ManagedArrayCreateExpression; }
		}
	}
	public class ArrayCreateExpression : Expression {
		private TypeReferenceExpression _BaseType;
		private ExpressionCollection _Dimensions = new ExpressionCollection();
		private ArrayInitializerExpression _Initializer;
		/// <summary>
		/// Dimensions are added into this node's own list rather than kept. The base type and
		/// initializer go through their properties so both are attached as detail nodes. For new
		/// int[3] { 1, 2, 3 }, baseType is int, dimensions holds the single 3, and the initializer
		/// holds 1, 2, 3.
		/// </summary>
		public ArrayCreateExpression(TypeReferenceExpression baseType, ExpressionCollection dimensions, ArrayInitializerExpression initializer) {
			BaseType = baseType;
			AddDetailNodes(_Dimensions, dimensions);
			Initializer = initializer;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ArrayCreateExpression; }
		}
		public TypeReferenceExpression BaseType {
			get { return _BaseType; }
			set { SetDetail(ref _BaseType, value); }
		}
		public ExpressionCollection Dimensions {
			get { return _Dimensions; }
		}
		public ArrayInitializerExpression Initializer {
			get { return _Initializer; }
			set { SetDetail(ref _Initializer, value); }
		}
		protected override void CopyLists() {
			_Dimensions = CopyList(_Dimensions);
		}
		/// <summary>
		/// The base type, the initializer and each dimension are all checked. A new part field has
		/// to be added here and, if it is a list, to CopyLists as well.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_BaseType = Replaced(_BaseType, oldNode, newNode);
			_Initializer = Replaced(_Initializer, oldNode, newNode);
			ReplaceInList(_Dimensions, oldNode, newNode);
		}
	}
	/// <summary>
	/// The (size, ...) after a variable's name that makes it an array (Dim a(5) As Integer).
	/// </summary>
	public class ArrayNameModifier : LanguageElement {
		private int _Rank;
		private ExpressionCollection _SizeInitializers = new ExpressionCollection();
		/// <summary>
		/// Rank is stored as given and is never compared with the number of size expressions added.
		/// </summary>
		public ArrayNameModifier(int rank, ExpressionCollection sizeInitializers) {
			_Rank = rank;
			AddDetailNodes(_SizeInitializers, sizeInitializers);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ArrayNameModifier; }
		}
		public int Rank {
			get { return _Rank; }
		}
		public ExpressionCollection SizeInitializers {
			get { return _SizeInitializers; }
		}
		protected override void CopyLists() {
			_SizeInitializers = CopyList(_SizeInitializers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_SizeInitializers, oldNode, newNode);
		}
	}
	/// <summary>
	/// ReDim Expression(bounds) (Visual Basic): the new bounds are its modifiers.
	/// </summary>
	public class ReDimExpression : Expression {
		private Expression _Expression;
		private LanguageElementCollection _Modifiers = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ReDimExpression; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		public LanguageElementCollection Modifiers {
			get { return _Modifiers; }
		}
		public void AddModifiers(LanguageElementCollection modifiers) {
			AddDetailNodes(_Modifiers, modifiers);
		}
		protected override void CopyLists() {
			_Modifiers = CopyList(_Modifiers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
			ReplaceInList(_Modifiers, oldNode, newNode);
		}
	}
	/// <summary>
	/// A collection initializer: new List { a, b }.
	/// </summary>
	public class ObjectCollectionInitializer : ObjectInitializerExpression {
		/// <summary>
		/// Adds no parts of its own; only ElementType sets it apart from the object initializer it
		/// extends.
		/// </summary>
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ObjectCollectionInitializer; }
		}
	}
	/// <summary>
	/// An XML literal (Visual Basic): its XML is its nodes.
	/// </summary>
	public class XmlExpression : Expression {
		/// <summary>
		/// Keeps no part fields of its own, so it overrides neither CopyLists nor OnNodeReplaced.
		/// </summary>
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlExpression; }
		}
	}
	/// <summary>
	/// { a, b } initializing a variable without new (C++ aggregate, Visual Basic {1, 2}); the
	/// values are detail nodes.
	/// </summary>
	public class ShortInitializeExpression : Expression, IHasArguments {
		/// <summary>
		/// Handles arguments the same way IndexerExpression does, but with no qualifier: values are
		/// added after creation and swapped in place on replacement.
		/// </summary>
		private ExpressionCollection _Arguments = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ShortInitializeExpression; }
		}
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
	/// gcnew Type(...) (C++/CLI): the creation of a managed object.
	/// </summary>
	public class ManagedObjectCreationExpression : ObjectCreationExpression {
		/// <summary>
		/// Passes the type straight to ObjectCreationExpression; only ElementType marks the gcnew
		/// form.
		/// </summary>
		public ManagedObjectCreationExpression(TypeReferenceExpression objectType)
			: base(objectType) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ManagedObjectCreationExpression; }
		}
	}
}
