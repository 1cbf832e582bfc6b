using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    public partial class RefactoringServices {
        /// <summary>
        /// The call the reference is an argument of (through its ref or out wrapper); null when it is none.
        /// </summary>
        static IElement GetParentMethodCall(IElement reference) {
            if (reference == null)
                return null;
            IElement argument = reference.Parent is IArgumentDirectionExpression ? reference.Parent : reference;
            IWithArguments call = argument.Parent as IWithArguments;
            if (call == null || call.Args == null || call.Args.IndexOf(argument as IExpression) < 0)
                return null;
            return argument.Parent;
        }
        public bool ReferenceIsPassedAsAnArgument(ScopeResolveResult resolveResult, IElement reference) {
            return GetParentMethodCall(reference) != null;
        }
        /// <summary>
        /// The reference is an argument whose parameter is passed in one of the directions.
        /// </summary>
        bool ReferenceIsPassedAsAnArgumentWithTheSpecifiedDirection(ScopeResolveResult resolveResult, IElement reference, ArgumentDirection[] directions) {
            IElement call = GetParentMethodCall(reference);
            if (call == null)
                return false;
            IParameterElement parameter = GetCorrespondingParameter(resolveResult, reference, call);
            return parameter != null && Array.IndexOf(directions, parameter.Direction) >= 0;
        }
    }
}
