namespace DevExpress.SolriNex.StructuralParser.Languages {
	/// <summary>
	/// Inverts a condition of the full tree as any language writes it: a negation is dropped, a
	/// comparison takes the opposite operator, Is and IsNot swap, and and/or follow De Morgan's
	/// laws; any other expression is negated (in parentheses when it is an operation). A language's
	/// parser may give an inverter of its own (IExpressionInverter).
	/// </summary>
	public class ExpressionInverterBase : IExpressionInverter {
		public virtual Expression Invert(Expression expression) {
			return DefaultInvert(expression);
		}
		static Expression Copy(Expression expression) {
			return expression == null ? null : expression.Clone();
		}
		static RelationalOperator Opposite(RelationalOperator relationalOperator) {
			switch (relationalOperator) {
				case RelationalOperator.Equality: return RelationalOperator.Inequality;
				case RelationalOperator.Inequality: return RelationalOperator.Equality;
				case RelationalOperator.LessThan: return RelationalOperator.GreaterOrEqual;
				case RelationalOperator.GreaterOrEqual: return RelationalOperator.LessThan;
				case RelationalOperator.GreaterThan: return RelationalOperator.LessOrEqual;
				default: return RelationalOperator.GreaterThan;
			}
		}
		static Expression Negate(Expression expression) {
			Expression operand = Copy(expression);
			if (operand is BinaryOperatorExpression || operand is ConditionalExpression)
				operand = new ParenthesizedExpression(operand);
			return new LogicalInversion(operand, false);
		}
		/// <summary>
		/// The inverted condition, built of copies: the expression given stays as it is.
		/// </summary>
		public static Expression DefaultInvert(Expression expression) {
			if (expression == null)
				return null;
			LogicalInversion inversion = expression as LogicalInversion;
			if (inversion != null)
				return Copy(inversion.Expression);
			ParenthesizedExpression parenthesized = expression as ParenthesizedExpression;
			if (parenthesized != null && parenthesized.Expression != null)
				return new ParenthesizedExpression(DefaultInvert(parenthesized.Expression));
			RelationalOperation relation = expression as RelationalOperation;
			if (relation != null)
				return new RelationalOperation(Copy(relation.LeftSide), Opposite(relation.RelationalOperator), Copy(relation.RightSide));
			Is isExpression = expression as Is;
			if (isExpression != null)
				return new IsNot(Copy(isExpression.LeftSide), Copy(isExpression.RightSide));
			IsNot isNot = expression as IsNot;
			if (isNot != null)
				return new Is(Copy(isNot.LeftSide), Copy(isNot.RightSide));
			LogicalOperation logical = expression as LogicalOperation;
			if (logical != null) {
				LogicalOperator dual;
				switch (logical.LogicalOperator) {
					case LogicalOperator.And: dual = LogicalOperator.Or; break;
					case LogicalOperator.Or: dual = LogicalOperator.And; break;
					case LogicalOperator.ShortCircuitAnd: dual = LogicalOperator.ShortCircuitOr; break;
					case LogicalOperator.ShortCircuitOr: dual = LogicalOperator.ShortCircuitAnd; break;
					default: return Negate(expression);
				}
				return new LogicalOperation(InvertOperand(logical.LeftSide), dual, InvertOperand(logical.RightSide));
			}
			return Negate(expression);
		}
		static Expression InvertOperand(Expression operand) {
			Expression inverted = DefaultInvert(operand);
			if (inverted is LogicalOperation)
				return new ParenthesizedExpression(inverted);
			return inverted;
		}
	}
}
