/*
 * Defines the syntax-tree nodes for unary, cast, type-test and binary operator expressions. Each
 * class reports its kind through ElementType. Operands are stored through SetDetail, both in
 * constructors and in setters. When a child node is swapped, OnNodeReplaced passes each operand
 * slot through Replaced. Subclasses of ExpressionWithOperand, TypeCastExpression and
 * BinaryOperatorExpression reuse their base's operand storage and differ only in ElementType and,
 * in a few cases, an extra flag. LogicalOperation also converts its LogicalOperator to and from
 * BinaryOperatorType, so callers that only know binary operators can read it.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An expression made of one operand (AddressOf x, checked(x), ...): the operand is
	/// Expression, a detail node.
	/// </summary>
	public abstract class ExpressionWithOperand : Expression {
		/// <summary>
		/// Backing field for the single operand. It is written through SetDetail in the setter, or
		/// directly by OnNodeReplaced.
		/// </summary>
		private Expression _Expression;
		protected ExpressionWithOperand(Expression expression) {
			// The constructor assigns through the property rather than the field, so the first
			// operand goes through SetDetail just like any later assignment.
			Expression = expression;
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		/// <summary>
		/// Writes the field directly instead of using the setter, so SetDetail is not run again for
		/// the node that Replaced returns for this slot.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// AddressOf Method (Visual Basic) or &amp;x (C++).
	/// </summary>
	public class AddressOfExpression : ExpressionWithOperand {
		/// <summary>
		/// Has no state of its own; the operand lives in ExpressionWithOperand.Expression, and only
		/// ElementType tells this node apart from the other one-operand nodes.
		/// </summary>
		public AddressOfExpression(Expression expression)
			: base(expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AddressOfExpression; }
		}
	}
	/// <summary>
	/// delete x (C++).
	/// </summary>
	public class DeleteExpression : ExpressionWithOperand {
		public DeleteExpression(Expression expression)
			: base(expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DeleteExpression; }
		}
	}
	/// <summary>
	/// checked(x).
	/// </summary>
	public class CheckedExpression : ExpressionWithOperand {
		public CheckedExpression(Expression expression)
			: base(expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CheckedExpression; }
		}
	}
	/// <summary>
	/// unchecked(x).
	/// </summary>
	public class UncheckedExpression : ExpressionWithOperand {
		public UncheckedExpression(Expression expression)
			: base(expression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UncheckedExpression; }
		}
	}
	/// <summary>
	/// typeof(Type).
	/// </summary>
	public class TypeOfExpression : Expression {
		/// <summary>
		/// Typed as TypeReferenceExpression, so typeof accepts only a type reference as its
		/// operand.
		/// </summary>
		private TypeReferenceExpression _TypeReference;
		public TypeOfExpression(TypeReferenceExpression typeReference) {
			TypeReference = typeReference;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeOfExpression; }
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
	/// sizeof(Type).
	/// </summary>
	public class SizeOfExpression : Expression {
		/// <summary>
		/// Unlike typeof and default, this slot is typed as a plain Expression, so any expression
		/// can be stored as the sizeof operand despite the field's name.
		/// </summary>
		private Expression _TypeReference;
		public SizeOfExpression(Expression typeReference) {
			TypeReference = typeReference;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SizeOfExpression; }
		}
		public Expression TypeReference {
			get { return _TypeReference; }
			set { SetDetail(ref _TypeReference, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// The single slot is passed through Replaced, so a replacement that targets the
			// operand lands here.
			_TypeReference = Replaced(_TypeReference, oldNode, newNode);
		}
	}
	/// <summary>
	/// default(Type).
	/// </summary>
	public class DefaultValueExpression : Expression {
		private TypeReferenceExpression _TypeReference;
		public DefaultValueExpression(TypeReferenceExpression typeReference) {
			TypeReference = typeReference;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DefaultValueExpression; }
		}
		public TypeReferenceExpression TypeReference {
			get { return _TypeReference; }
			set { SetDetail(ref _TypeReference, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// Same pattern as the other single-slot nodes: the field is updated directly from
			// Replaced without going through SetDetail.
			_TypeReference = Replaced(_TypeReference, oldNode, newNode);
		}
	}
	/// <summary>
	/// (Type)target.
	/// </summary>
	public class TypeCastExpression : Expression {
		/// <summary>
		/// The cast keeps two detail slots: the type being cast to and the expression being cast.
		/// </summary>
		private TypeReferenceExpression _TypeReference;
		private Expression _Target;
		public TypeCastExpression(TypeReferenceExpression typeReference, Expression target) {
			// The type is set before the target, so both slots go through SetDetail in that order
			// during construction.
			TypeReference = typeReference;
			Target = target;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeCastExpression; }
		}
		public TypeReferenceExpression TypeReference {
			get { return _TypeReference; }
			set { SetDetail(ref _TypeReference, value); }
		}
		public Expression Target {
			get { return _Target; }
			set { SetDetail(ref _Target, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// Both slots are passed through Replaced, so the old node is checked against the type
			// reference and against the target.
			_TypeReference = Replaced(_TypeReference, oldNode, newNode);
			_Target = Replaced(_Target, oldNode, newNode);
		}
	}
	/// <summary>
	/// CType(target, Type) (Visual Basic).
	/// </summary>
	public class CTypeExpression : TypeCastExpression {
		/// <summary>
		/// Arguments are passed type first and target second, even though the Visual Basic text
		/// writes the target first; storage and replacement come entirely from TypeCastExpression.
		/// </summary>
		public CTypeExpression(TypeReferenceExpression typeReference, Expression target)
			: base(typeReference, target) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CTypeExpression; }
		}
	}
	/// <summary>
	/// DirectCast(target, Type) (Visual Basic).
	/// </summary>
	public class DirectCastExpression : TypeCastExpression {
		/// <summary>
		/// Like CTypeExpression, this only changes ElementType; the type and target slots are
		/// inherited.
		/// </summary>
		public DirectCastExpression(TypeReferenceExpression typeReference, Expression target)
			: base(typeReference, target) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DirectCastExpression; }
		}
	}
	/// <summary>
	/// A cast of the target written as a call (C++ static_cast&lt;Type&gt;(target), ...).
	/// </summary>
	public class CastTargetExpression : TypeCastExpression {
		/// <summary>
		/// Another TypeCastExpression subclass that differs only in ElementType, so code that
		/// checks for TypeCastExpression also matches this node.
		/// </summary>
		public CastTargetExpression(TypeReferenceExpression typeReference, Expression target)
			: base(typeReference, target) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CastTargetExpression; }
		}
	}
	/// <summary>
	/// TypeOf x Is Type (Visual Basic).
	/// </summary>
	public class TypeOfIsExpression : Expression {
		private Expression _Expression;
		private TypeReferenceExpression _TypeReference;
		/// <summary>
		/// The tested expression is stored before the type reference; both go through SetDetail.
		/// </summary>
		public TypeOfIsExpression(Expression expression, TypeReferenceExpression typeReference) {
			Expression = expression;
			TypeReference = typeReference;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeOfIsExpression; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		public TypeReferenceExpression TypeReference {
			get { return _TypeReference; }
			set { SetDetail(ref _TypeReference, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// Each slot is passed through Replaced, so a swap can hit either the tested expression
			// or the type reference.
			_Expression = Replaced(_Expression, oldNode, newNode);
			_TypeReference = Replaced(_TypeReference, oldNode, newNode);
		}
	}
	/// <summary>
	/// !x, Not x.
	/// </summary>
	public class LogicalInversion : ExpressionWithOperand {
		/// <summary>
		/// The operand goes to the base class; isPostOperator is just stored, and the auto-property
		/// below lets it be changed later.
		/// </summary>
		public LogicalInversion(Expression expression, bool isPostOperator)
			: base(expression) {
			IsPostOperator = isPostOperator;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LogicalInversion; }
		}
		public bool IsPostOperator { get; set; }
	}
	/// <summary>
	/// If(x, y) (Visual Basic): x when it is not Nothing, else y.
	/// </summary>
	public class IfOperatorExpression : Expression {
		/// <summary>
		/// Holds the first operand of If(x, y); the second is kept in _FalseExpression.
		/// </summary>
		private Expression _Condition;
		private Expression _FalseExpression;
		public IfOperatorExpression(Expression condition, Expression falseExpression) {
			Condition = condition;
			FalseExpression = falseExpression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.IfOperatorExpression; }
		}
		public Expression Condition {
			get { return _Condition; }
			set { SetDetail(ref _Condition, value); }
		}
		public Expression FalseExpression {
			get { return _FalseExpression; }
			set { SetDetail(ref _FalseExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// The same old/new pair is offered to both slots, so either operand can be replaced.
			_Condition = Replaced(_Condition, oldNode, newNode);
			_FalseExpression = Replaced(_FalseExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// x ?? y.
	/// </summary>
	public class NullCoalescingExpression : BinaryOperatorExpression {
		/// <summary>
		/// The left and right sides are held by BinaryOperatorExpression; this class only supplies
		/// its ElementType.
		/// </summary>
		public NullCoalescingExpression(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NullCoalescingExpression; }
		}
	}
	/// <summary>
	/// x Is y (Visual Basic reference equality).
	/// </summary>
	public class Is : BinaryOperatorExpression {
		/// <summary>
		/// Reference equality in Visual Basic; both sides come from the base binary node.
		/// </summary>
		public Is(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Is; }
		}
	}
	/// <summary>
	/// x IsNot y (Visual Basic).
	/// </summary>
	public class IsNot : BinaryOperatorExpression {
		public IsNot(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.IsNot; }
		}
	}
	/// <summary>
	/// x is Type.
	/// </summary>
	public class TypeCheck : BinaryOperatorExpression {
		/// <summary>
		/// The right side is typed as a plain Expression, not a TypeReferenceExpression, so any
		/// expression can stand there.
		/// </summary>
		public TypeCheck(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeCheck; }
		}
	}
	/// <summary>
	/// x as Type; TryCast(x, Type) in Visual Basic.
	/// </summary>
	public class ConditionalTypeCast : BinaryOperatorExpression {
		public ConditionalTypeCast(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ConditionalTypeCast; }
		}
		/// <summary>
		/// Not set by the constructor, so it starts false and must be set afterwards when needed.
		/// </summary>
		public bool IsIfOperator { get; set; }
	}
	/// <summary>
	/// x &amp;&amp; y, x Or y, ...: a binary operation on truth values. It stands for the binary
	/// operator of the same meaning (GetBinaryOperatorType), and back (GetLogicalOperatorType).
	/// </summary>
	public class LogicalOperation : BinaryOperatorExpression {
		/// <summary>
		/// Set only in the constructor and exposed without a setter, so the operator of a node
		/// never changes.
		/// </summary>
		private LogicalOperator _LogicalOperator;
		public LogicalOperation(Expression leftSide, LogicalOperator logicalOperator, Expression rightSide)
			: base(leftSide, rightSide) {
			_LogicalOperator = logicalOperator;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LogicalOperation; }
		}
		public LogicalOperator LogicalOperator {
			get { return _LogicalOperator; }
		}
		/// <summary>
		/// Computed on every read from the logical operator rather than stored; for example,
		/// ShortCircuitAnd yields BooleanAnd.
		/// </summary>
		public override BinaryOperatorType BinaryOperator {
			get { return GetBinaryOperatorType(_LogicalOperator); }
		}
		/// <summary>
		/// And and Or map to the bitwise operators, and ShortCircuitAnd and ShortCircuitOr map to
		/// the Boolean ones. Every other LogicalOperator value, ExclusiveOr included, falls to the
		/// default and returns ExclusiveOr.
		/// </summary>
		public static BinaryOperatorType GetBinaryOperatorType(LogicalOperator logicalOperator) {
			switch(logicalOperator) {
				case LogicalOperator.And:
					return BinaryOperatorType.BitwiseAnd;
				case LogicalOperator.Or:
					return BinaryOperatorType.BitwiseOr;
				case LogicalOperator.ShortCircuitAnd:
					return BinaryOperatorType.BooleanAnd;
				case LogicalOperator.ShortCircuitOr:
					return BinaryOperatorType.BooleanOr;
				default:
					return BinaryOperatorType.ExclusiveOr;
			}
		}
		/// <summary>
		/// The inverse of GetBinaryOperatorType. For And, Or, ShortCircuitAnd, ShortCircuitOr and
		/// ExclusiveOr, a round trip through both methods returns the value it started from. Every
		/// other BinaryOperatorType value falls to ExclusiveOr, so the result does not show whether
		/// the input had a logical counterpart.
		/// </summary>
		public static LogicalOperator GetLogicalOperatorType(BinaryOperatorType binaryOperator) {
			switch(binaryOperator) {
				case BinaryOperatorType.BitwiseAnd:
					return LogicalOperator.And;
				case BinaryOperatorType.BitwiseOr:
					return LogicalOperator.Or;
				case BinaryOperatorType.BooleanAnd:
					return LogicalOperator.ShortCircuitAnd;
				case BinaryOperatorType.BooleanOr:
					return LogicalOperator.ShortCircuitOr;
				default:
					return LogicalOperator.ExclusiveOr;
			}
		}
	}
}
