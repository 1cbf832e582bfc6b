/*
 * Reports methods, properties and events that have no references. It reuses the base walk and
 * eligibility rules, searches within the declaration's file and labels each finding "Unused
 * member".
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
    public class UnusedPrivateMethodIssueSearcher : UnusedElementIssueSearcher {
        const string STR_ShouldSerialize = "ShouldSerialize";
        const string STR_Reset = "Reset";

        bool IsShouldSerializeMethod(IMethodElement method) {
            if ((method == null) || string.IsNullOrEmpty(method.Name))
                return false;
            return method.Name.StartsWith(STR_ShouldSerialize, StringComparison.InvariantCultureIgnoreCase);
        }

        bool IsResetMethod(IMethodElement method) {
            if ((method == null) || string.IsNullOrEmpty(method.Name))
                return false;
            return method.Name.StartsWith(STR_Reset, StringComparison.InvariantCultureIgnoreCase);
        }

        bool IsEntryPoint(IMethodElement method) {
            if (method == null)
                return false;

            return method.IsMainProcedure();
        }

        bool HasHandlesClause(IElement declaration) {

            if (declaration == null)
                return false;

            IMethodElement method = declaration as IMethodElement;
            if (method == null)
                return false;

            IExpressionCollection handlesClause = method.HandlesExpressions;
            return (handlesClause != null) && (handlesClause.Count > 0);
        }


        /// <summary>
        /// Every declaration is searched across its first file, whatever the check scope. The other
        /// files of a partial type are still reached through the base fallback.
        /// </summary>
        protected override IElement GetSearchScope(IElement scope, IElement declaration) {
            return declaration.FirstFile;
        }


        /// <summary>
        /// These three kinds pass the base filter. Eligibility is not narrowed here, so the base
        /// CanCheckUnusedDeclaration accepts every match.
        /// </summary>
        protected override Type[] GetDeclarationTypes() {
            return new Type[] { 
                typeof(IMethodElement), typeof(IPropertyElement), typeof(IEventElement) };
        }

        /// <summary>
        /// Applies to every element, since GetIssueName is not overridden here.
        /// </summary>
        protected override string IssueName {
            get { return "Unused member"; }
        }
    }
}
