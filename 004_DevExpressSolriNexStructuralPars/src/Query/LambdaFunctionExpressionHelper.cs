/*
 * Creates lambda function expressions with distinct source ranges: each call bumps a static
 * counter and passes its new value as both range arguments, so the first call gets (1, 1).
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    internal sealed class LambdaFunctionExpressionHelper {
        static int _CurrentLambdaFunctionIndex = 0;
        internal static LambdaFunctionExpression CreateLambdaFunction() {
            _CurrentLambdaFunctionIndex++;
            SourceRange range = new SourceRange(_CurrentLambdaFunctionIndex, _CurrentLambdaFunctionIndex);
            LambdaFunctionExpression result = new LambdaFunctionExpression();
            result.SetRange(range);
            return result;
        }
    }
}
