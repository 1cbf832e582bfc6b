using DevExpress.SolriNex.StructuralParser.Languages;

namespace DevExpress.SolriNex.StructuralParser {
	public abstract partial class Expression {
		/// <summary>
		/// The condition with the opposite meaning (ExpressionInverterBase); this expression stays as
		/// it is.
		/// </summary>
		public Expression Invert() {
			return ExpressionInverterBase.DefaultInvert(this);
		}
		static bool IsPrimary(Expression expression) {
			return expression is ReferenceExpressionBase || expression is PrimitiveExpression || expression is ParenthesizedExpression
				|| expression is MethodCallExpression || expression is IndexerExpression;
		}
		/// <summary>
		/// The expression written more simply, with the same meaning: a double negation is dropped,
		/// a negated condition in parentheses is inverted (!(a == b) gives a != b) and parentheses
		/// around a single operand go. Built of copies; this expression stays as it is.
		/// </summary>
		public Expression Simplify() {
			ParenthesizedExpression parenthesized = this as ParenthesizedExpression;
			if (parenthesized != null && parenthesized.Expression != null) {
				Expression inner = parenthesized.Expression.Simplify();
				return IsPrimary(inner) ? inner : new ParenthesizedExpression(inner);
			}
			LogicalInversion inversion = this as LogicalInversion;
			if (inversion != null && inversion.Expression != null) {
				Expression operand = inversion.Expression;
				while (operand is ParenthesizedExpression && ((ParenthesizedExpression)operand).Expression != null)
					operand = ((ParenthesizedExpression)operand).Expression;
				if (operand is LogicalInversion || operand is RelationalOperation || operand is DevExpress.SolriNex.StructuralParser.Is || operand is IsNot)
					return ExpressionInverterBase.DefaultInvert(operand).Simplify();
				return new LogicalInversion(inversion.Expression.Simplify(), inversion.IsPostOperator);
			}
			return Clone();
		}
	}
}
