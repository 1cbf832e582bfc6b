namespace DevExpress.SolriNex.StructuralParser.Languages {
	/// <summary>
	/// Turns a condition into its opposite; a language's inverter derives from it to write the opposite its own
	/// way. The default: a negation loses its !, a comparison takes the opposite operator, an and or an or of two
	/// conditions becomes the or or the and of their opposites, anything else is negated with !.
	/// </summary>
	public abstract class ExpressionInverterBase : IExpressionInverter {
		public virtual Expression Invert(Expression expression) {
			return DefaultInvert(expression);
		}
		/// <summary>
		/// The opposite of the expression, built of copies of its parts (the expression itself is left as it is).
		/// </summary>
		public static Expression DefaultInvert(Expression expression) {
			if(expression == null)
				return null;
			ParenthesizedExpression parenthesized = expression as ParenthesizedExpression;
			if(parenthesized != null && parenthesized.Expression != null)
				return Parenthesize(DefaultInvert(parenthesized.Expression));
			LogicalInversion inversion = expression as LogicalInversion;
			if(inversion != null && inversion.Expression != null)
				return inversion.Expression.Clone();
			RelationalOperation comparison = expression as RelationalOperation;
			if(comparison != null)
				return new RelationalOperation(comparison.LeftSide.Clone(), GetOpposite(comparison.RelationalOperator), comparison.RightSide.Clone());
			LogicalOperation operation = expression as LogicalOperation;
			if(operation != null && operation.LogicalOperator != LogicalOperator.ExclusiveOr)
				return new LogicalOperation(Parenthesize(DefaultInvert(operation.LeftSide)), GetOpposite(operation.LogicalOperator), Parenthesize(DefaultInvert(operation.RightSide)));
			return new LogicalInversion(Parenthesize(expression.Clone()), false);
		}
		static Expression Parenthesize(Expression expression) {
			if(expression is BinaryOperatorExpression)
				return new ParenthesizedExpression(expression);
			return expression;
		}
		static RelationalOperator GetOpposite(RelationalOperator relationalOperator) {
			switch(relationalOperator) {
				case RelationalOperator.Equality:
					return RelationalOperator.Inequality;
				case RelationalOperator.Inequality:
					return RelationalOperator.Equality;
				case RelationalOperator.LessThan:
					return RelationalOperator.GreaterOrEqual;
				case RelationalOperator.LessOrEqual:
					return RelationalOperator.GreaterThan;
				case RelationalOperator.GreaterThan:
					return RelationalOperator.LessOrEqual;
				default:
					return RelationalOperator.LessThan;
			}
		}
		static LogicalOperator GetOpposite(LogicalOperator logicalOperator) {
			switch(logicalOperator) {
				case LogicalOperator.And:
					return LogicalOperator.Or;
				case LogicalOperator.Or:
					return LogicalOperator.And;
				case LogicalOperator.ShortCircuitAnd:
					return LogicalOperator.ShortCircuitOr;
				default:
					return LogicalOperator.ShortCircuitAnd;
			}
		}
	}
}
