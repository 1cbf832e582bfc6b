/*
 * Accepts members whose parameter list can take the number of supplied arguments, allowing for
 * optional parameters and a trailing params array.
 */
using EnvDTE;
using DevExpress.SolriNex.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser {
	public class ParamsCountFilter : ElementFilterBase {
		IExpressionCollection _Arguments;
		public ParamsCountFilter(IExpressionCollection arguments) {
			_Arguments = arguments;
		}
		bool HasParamsArray(IParameterElementCollection parameters) {
			if (parameters == null || parameters.Count == 0)
				return false;
			IParameterElement param = parameters[parameters.Count - 1];
			return param.IsParamArray;
		}
		bool HasOptionalParameters(IParameterElementCollection parameters, out int optionalParamsCount) {
			optionalParamsCount = 0;
			if (parameters == null || parameters.Count == 0)
				return false;
			int count = parameters.Count;
			for (int i = 0; i < count; i++) {
				IParameterElement param = parameters[i];
				if ((param != null) && param.IsOptional)
					optionalParamsCount += 1;
			}
			return optionalParamsCount > 0;
		}
		/// <summary>
		/// The accepted range runs from the required count (parameters minus optional ones) up to
		/// the parameter count; a params array in the last position removes the upper bound and
		/// lowers the minimum by one, because it may receive nothing. Example: (int a, int b = 0)
		/// takes 1 or 2 arguments; (string f, params object[] a) takes 1 or more.
		/// </summary>
		bool CompareParametersCount(IParameterElementCollection parameters, IExpressionCollection arguments) {
			if (SignatureHelper.IsParameterListEmpty(parameters))
				if (arguments == null || arguments.Count == 0)
					return true;
			// A null or entry-less list that got past the first check is rejected, because
			// arguments were supplied or the list itself is null.
			if (parameters == null || arguments == null)
				return false;
			if (parameters.Count == 0)
				return false;
			bool hasParamArray = HasParamsArray(parameters);
			int optionalParamsCount; 
			bool hasOptionalParams = HasOptionalParameters(parameters, out optionalParamsCount);
			int parametersCount = parameters.Count;
			int argumentsCount = arguments.Count;
			int minParametersCount = hasOptionalParams ? (parametersCount - optionalParamsCount) : parametersCount;
			if (hasParamArray)
				return arguments.Count >= minParametersCount - 1;
			return (argumentsCount >= minParametersCount) && (!(argumentsCount > parametersCount));
		}
		public override bool Apply(IElement element) {
			if (element == null)
				return false;
			if (!(element is IWithParameters))
				return false;
			IWithParameters member = (IWithParameters)element;
			return CompareParametersCount(member.Parameters, _Arguments);
		}
	}
}
