/*
 * Accepts members whose parameter directions match how the arguments are passed, position by
 * position.
 */
using EnvDTE;
using DevExpress.SolriNex.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser {
	public class ParamsDirectionFilter : ElementFilterBase {
		IExpressionCollection _Arguments;
		public ParamsDirectionFilter(IExpressionCollection arguments) {
			_Arguments = arguments;
		}
		ArgumentDirection GetParamDirection(IParameterElement param) {
			if (param == null)
				return ArgumentDirection.adDefault;
			return param.Direction;
		}
		ArgumentDirection GetExpressionDirection(IExpression expression) {
			if (expression == null)
				return ArgumentDirection.adDefault;
			if (!(expression is IArgumentDirectionExpression))
				return ArgumentDirection.adDefault;
			IArgumentDirectionExpression directed = expression as IArgumentDirectionExpression;
			return directed.Direction;
		}
		/// <summary>
		/// Checks positions in order and accepts as soon as it reaches a params array, optional or
		/// arglist parameter, so nothing after that point is checked. An argument that isn't a
		/// direction expression counts as default direction. Arguments are indexed by position, so
		/// each checked parameter needs an argument; in ParamsCountAndDirectionFilter the count
		/// check runs first.
		/// </summary>
		bool CompareParamDirections(IParameterElementCollection parameters, IExpressionCollection arguments) {
			if (SignatureHelper.IsParameterListEmpty(parameters))
				return true;
			int cnt = parameters.Count;
			for (int i = 0; i < cnt; i++) {
				IParameterElement param = parameters[i];
				if (param.IsParamArray || param.IsOptional || param.IsArgList)
					return true;
				ArgumentDirection paramArgumentDirection = GetParamDirection(param);
				ArgumentDirection expressionArgumentDirection = GetExpressionDirection(arguments[i]);
				if (expressionArgumentDirection != paramArgumentDirection)
					return false;
			}
			return true;
		}
		public override bool Apply(IElement element) {
			if (element == null)
				return false;
			if (!(element is IWithParameters))
				return false;
			IWithParameters member = (IWithParameters)element;
			return CompareParamDirections(member.Parameters, _Arguments);
		}
	}
}
