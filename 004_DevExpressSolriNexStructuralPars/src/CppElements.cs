namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A C++ variable declared volatile.
	/// </summary>
	public class Volatile : Variable {
		public Volatile(string type, string name)
			: base(type, name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Volatile; }
		}
	}
	/// <summary>
	/// A C++ volatile variable declared with its initial value.
	/// </summary>
	public class InitializedVolatile : InitializedVariable {
		public InitializedVolatile(string type, string name, Expression expression)
			: base(type, name, expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.InitializedVolatile; }
		}
	}
	/// <summary>
	/// A C++ constant declared const volatile.
	/// </summary>
	public class ConstVolatile : Const {
		public ConstVolatile(string type, string name, Expression value)
			: base(type, name, value) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ConstVolatile; }
		}
	}
	/// <summary>
	/// A C++ bit field (int flags : 3): BitFieldSize is the number of bits, a detail node.
	/// </summary>
	public class BitFieldVariable : Variable {
		private Expression _BitFieldSize;
		public BitFieldVariable(string type, string name, Expression bitFieldSize)
			: base(type, name) {
			BitFieldSize = bitFieldSize;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.BitFieldVariable; }
		}
		public Expression BitFieldSize {
			get { return _BitFieldSize; }
			set { SetDetail(ref _BitFieldSize, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_BitFieldSize = Replaced(_BitFieldSize, oldNode, newNode);
		}
	}
	public class BitFieldVolatile : BitFieldVariable {
		public BitFieldVolatile(string type, string name, Expression bitFieldSize)
			: base(type, name, bitFieldSize) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.BitFieldVolatile; }
		}
	}
	/// <summary>
	/// A C++ constant bit field with its value (Expression).
	/// </summary>
	public class BitFieldConst : Const {
		private Expression _BitFieldSize;
		public BitFieldConst(string type, string name, Expression value, Expression bitFieldSize)
			: base(type, name, value) {
			BitFieldSize = bitFieldSize;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.BitFieldConst; }
		}
		public Expression BitFieldSize {
			get { return _BitFieldSize; }
			set { SetDetail(ref _BitFieldSize, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_BitFieldSize = Replaced(_BitFieldSize, oldNode, newNode);
		}
	}
	/// <summary>
	/// A C++ elaborated type specifier (class Foo): the kind and the type it names
	/// (SourceExpression, a detail node).
	/// </summary>
	public class ElaboratedTypeReference : TypeReferenceExpression {
		private Expression _SourceExpression;
		public ElaboratedTypeReference(ElaboratedKind elaboratedKind, Expression sourceExpression)
			: base(sourceExpression == null ? string.Empty : sourceExpression.Name) {
			ElaboratedKind = elaboratedKind;
			SourceExpression = sourceExpression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ElaboratedTypeReference; }
		}
		public ElaboratedKind ElaboratedKind { get; private set; }
		public Expression SourceExpression {
			get { return _SourceExpression; }
			set { SetDetail(ref _SourceExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_SourceExpression = Replaced(_SourceExpression, oldNode, newNode);
		}
	}
}
