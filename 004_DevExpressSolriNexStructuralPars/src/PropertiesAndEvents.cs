namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A property: its get and set accessors are its nodes, the parameters of an indexed property
	/// (Item(index), this[index]) its detail nodes.
	/// </summary>
	public class Property : MemberWithParameters {
		private Expression _Initializer;
		public Property(string type, string name) {
			Name = name;
			if(!string.IsNullOrEmpty(type))
				MemberType = type;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Property; }
		}
		public Get Getter {
			get { return FindNode<Get>(); }
		}
		public Set Setter {
			get { return FindNode<Set>(); }
		}
		public bool IsIndexed {
			get { return ParameterCount > 0; }
		}
		/// <summary>
		/// Declared without accessor bodies (int Count { get; set; }); the compiler gives it a
		/// field.
		/// </summary>
		public bool IsAutoImplemented { get; set; }
		/// <summary>
		/// The value an auto-implemented property starts with; a detail node.
		/// </summary>
		public Expression Initializer {
			get { return _Initializer; }
			set { SetDetail(ref _Initializer, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Initializer = Replaced(_Initializer, oldNode, newNode);
		}
	}
	/// <summary>
	/// An accessor of a property or event: its body is its nodes. The implicit variable is the
	/// value a set or add accessor receives (value).
	/// </summary>
	public abstract class Accessor : MemberWithParameters, IHasType {
		public BaseVariable ImplicitVariable { get; set; }
		public bool HasImplicitVariable {
			get { return ImplicitVariable != null; }
		}
		ITypeReferenceExpression IHasType.Type {
			get { return MemberTypeReference as ITypeReferenceExpression; }
		}
	}
	public class Get : PropertyAccessor {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Get; }
		}
	}
	public class Set : PropertyAccessor {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Set; }
		}
	}
	/// <summary>
	/// An accessor of an event (add, remove, raise).
	/// </summary>
	public abstract class EventAccessor : Accessor {
	}
	public class EventAdd : EventAccessor {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.EventAdd; }
		}
	}
	public class EventRemove : EventAccessor {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.EventRemove; }
		}
	}
	public class EventRaise : EventAccessor {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Raise; }
		}
	}
	/// <summary>
	/// An event: its accessors are its nodes. A Visual Basic event declared with parameters has
	/// implicit elements (the delegate type and the backing field the compiler makes for it).
	/// </summary>
	public class Event : MemberWithParameters {
		private Expression _Initializer;
		private IElementCollection _ImplicitElements;
		public Event(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Event; }
		}
		public EventAdd Adder {
			get { return FindNode<EventAdd>(); }
		}
		public EventRemove Remover {
			get { return FindNode<EventRemove>(); }
		}
		public EventRaise Raise {
			get { return FindNode<EventRaise>(); }
		}
		/// <summary>
		/// The handler an event field starts with (event EventHandler Changed = ...); a detail
		/// node.
		/// </summary>
		public Expression Initializer {
			get { return _Initializer; }
			set { SetDetail(ref _Initializer, value); }
		}
		public IElementCollection ImplicitElements {
			get { return _ImplicitElements; }
		}
		public void AddImplicitElement(IElement element) {
			if(element == null)
				return;
			if(_ImplicitElements == null)
				_ImplicitElements = new IElementCollection();
			_ImplicitElements.Add(element);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Initializer = Replaced(_Initializer, oldNode, newNode);
		}
	}
	/// <summary>
	/// A constant: a variable whose value (Value, a detail node) is fixed.
	/// </summary>
	public class Const : InitializedValue {
		public Const(string name) {
			Name = name;
		}
		public Const(string type, string name, Expression value)
			: base(type, name) {
			Expression = value;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Const; }
		}
		public Expression Value {
			get { return Expression; }
			set { Expression = value; }
		}
	}
}
