namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A namespace declaration: its types and nested namespaces are its nodes. A dotted name
	/// (A.B) stands for nested namespaces.
	/// </summary>
	public class Namespace : LanguageElement {
		public Namespace(string name) {
			Name = name;
		}
		/// <summary>
		/// The document that held the namespace closes: the namespace leaves its parent.
		/// </summary>
		public void Dispose() {
			if(Parent != null)
				Parent.RemoveNode(this);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Namespace; }
		}
	}
	/// <summary>
	/// A class.
	/// </summary>
	public class Class : TypeDeclaration {
		public Class(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Class; }
		}
	}
	/// <summary>
	/// A structure (struct, Structure).
	/// </summary>
	public class Struct : TypeDeclaration {
		public Struct(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Struct; }
		}
	}
	public class Interface : TypeDeclaration {
		public Interface(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Interface; }
		}
	}
	/// <summary>
	/// A Visual Basic module: a type whose members are shared and reached without its name.
	/// </summary>
	public class Module : TypeDeclaration {
		public Module(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Module; }
		}
	}
	/// <summary>
	/// An enum: its elements are its nodes; UnderlyingType is the integral type written after the
	/// name, null when none is.
	/// </summary>
	public class Enumeration : TypeDeclaration {
		public Enumeration(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Enumeration; }
		}
		public string UnderlyingType { get; set; }
	}
	/// <summary>
	/// An element of an enum, with the value written for it (ValueExpression, a detail node).
	/// </summary>
	public class EnumElement : Member {
		private Expression _ValueExpression;
		public EnumElement(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.EnumElement; }
		}
		public Expression ValueExpression {
			get { return _ValueExpression; }
			set { SetDetail(ref _ValueExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_ValueExpression = Replaced(_ValueExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// ref class (C++/CLI): a class of managed objects.
	/// </summary>
	public class ManagedClass : Class {
		public ManagedClass(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ManagedClass; }
		}
	}
	/// <summary>
	/// ref struct (C++/CLI).
	/// </summary>
	public class ManagedStruct : Struct {
		public ManagedStruct(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ManagedStruct; }
		}
	}
	/// <summary>
	/// value class (C++/CLI).
	/// </summary>
	public class ValueClass : Class {
		public ValueClass(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ValueClass; }
		}
	}
	/// <summary>
	/// value struct (C++/CLI).
	/// </summary>
	public class ValueStruct : Struct {
		public ValueStruct(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ValueStruct; }
		}
	}
	/// <summary>
	/// interface class (C++/CLI).
	/// </summary>
	public class InterfaceClass : Interface {
		public InterfaceClass(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.InterfaceClass; }
		}
	}
	/// <summary>
	/// interface struct (C++/CLI).
	/// </summary>
	public class InterfaceStruct : Interface {
		public InterfaceStruct(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.InterfaceStruct; }
		}
	}
	/// <summary>
	/// union (C++).
	/// </summary>
	public class Union : TypeDeclaration {
		public Union(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Union; }
		}
	}
}
