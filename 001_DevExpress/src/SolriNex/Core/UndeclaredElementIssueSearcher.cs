/*
 * Reports an "Undeclared element" error at the first name range of each reference in the checked
 * scope that resolution left without a declaration. CheckCodeIssues resolves the scope once
 * through the event arguments, then walks the resolved references and drops those whose lack of a
 * declaration is expected: qualified aliases, global references, empty type names, alias names of
 * namespace references, XML namespace forms, Visual Basic My.Computer, My.Application and
 * My.Project chains, named attribute argument names, aggregate elements, some Visual Basic indexer
 * arguments and undocumented C# keyword expressions. Unresolved attribute and constructor
 * initializer references are added as well.
 */
using DevExpress.SolriNex.StructuralParser;
using System;
using System.Runtime.Remoting;

namespace DevExpress.SolriNex.Core
{
    public class UndeclaredElementIssueSearcher : BaseCodeIssueSearcher
    {
        static void AddUndeclaredElementError(CheckCodeIssuesEventArgs ea, IElement element)
        {
            ea.AddError(element.FirstNameRange, "Undeclared element");
        }

        /// <summary>
        /// A null collection reports nothing.
        /// </summary>
        static void AddUndeclaredElementError(CheckCodeIssuesEventArgs ea, IElementCollection elements)
        {
            if (elements == null)
                return;
            foreach (IElement element in elements)
                AddUndeclaredElementError(ea, element);
        }

        /// <summary>
        /// The scope argument is only tested for null; the references come from ea.ResolveScope,
        /// and a null resolve result yields null, which the caller treats as nothing to report.
        /// </summary>
        static IElementCollection GetUndeclaredElements(CheckCodeIssuesEventArgs ea, IElement scope)
        {
            if (scope == null)
                return null;
            ScopeResolveResult resolved = ea.ResolveScope();

            if (resolved == null)
                return null;

            return GetUndeclaredElements(resolved, resolved.References);
        }

        static bool IsGlobalReferenceExpression(IReferenceExpression expression)
        {
            return SourceModelUtils.IsGlobalReferenceExpression(expression);
        }

        static bool IsEmptyTypeReference(IReferenceExpression expression)
        {
            if (expression == null)
                return false;
            ITypeReferenceExpression typeReference = expression as ITypeReferenceExpression;
            if (typeReference == null)
                return false;
            return String.IsNullOrEmpty(typeReference.Name);
        }

        static bool IsAliasNameExpression(IReferenceExpression expression)
        {
            if (expression == null)
                return false;

            INamespaceReference namespaceReference = expression.Parent as INamespaceReference;
            if (namespaceReference == null)
                return false;
            
            // Only the name expression of an alias namespace reference is exempt; other references
            // under the same namespace reference are still checked.
            if (namespaceReference.IsAlias && namespaceReference.NameExpression == expression)
                return true;
            
            return false;
        }

        static bool IsXmlNamespaceReference(IReferenceExpression expression)
        {

            if (expression == null) return false;
            INamespaceReference nameSpaceReference = expression.Parent as INamespaceReference;
            // Any reference whose direct parent is an XML namespace reference is exempt.
            if (nameSpaceReference != null && nameSpaceReference is IXmlNamespaceReference)
            {
                return true;
            }
            return false;
        }

        static bool IsXmlNamespaceOperator(IReferenceExpression expression)
        {
            if (expression == null) return false;
            IGetXmlNamespaceOperator nsOperator = expression.Parent as IGetXmlNamespaceOperator;

            return !(nsOperator == null);
        }

        /// <summary>
        /// Visual Basic only: compares the two leftmost names of the chain, so
        /// My.Computer.FileSystem is exempt because first is My and second is Computer, while
        /// My.Settings is not.
        /// </summary>
        static bool IsGeneratedCodeReference(IReferenceExpression expression)
        {
            if (!ParserServices.IsInVisualBasic(expression))
                return false;
            IExpression firstElement;
            IExpression secondElement;
            GetStartElements(expression, out firstElement, out secondElement);
            return firstElement != null && secondElement != null &&
                firstElement.Name == "My" &&
                (
                    secondElement.Name == "Computer" ||
                    secondElement.Name == "Application" ||
                    secondElement.Name == "Project"
                );
        }

        /// <summary>
        /// Follows Source links from the expression to the leftmost reference of the chain. For
        /// A.B.C, C's source is B and B's source is A, so first becomes A and second becomes A's
        /// parent, expected to be B. If the expression's source is not a reference, first and
        /// second both stay null.
        /// </summary>
        static void GetStartElements(IReferenceExpression expression, out IExpression first, out IExpression second)
        {
            first = null;
            second = null;
            if (expression == null)
                return;
            IExpression source = expression.Source;
            IReferenceExpression refSource = source as IReferenceExpression;
            IReferenceExpression founded = null;
            while (refSource != null)
            {
                founded = refSource;
                source = refSource.Source;
                refSource = source as IReferenceExpression;
            }
            first = founded;
            if (founded != null && founded != expression)
                second = founded.Parent as IExpression;
        }

        /// <summary>
        /// Exempts the left-hand name of a named attribute argument, such as Name in [Attr(Name =
        /// 1)]; the value side is still checked.
        /// </summary>
        static bool IsAttributeVariableInitializerName(IReferenceExpression expression)
        {
            if (expression == null)
                return false;
            IAttributeVariableInitializer attributeVariableInit = expression.Parent as IAttributeVariableInitializer;
            return attributeVariableInit != null && attributeVariableInit.LeftSide == expression;
        }

        /// <summary>
        /// True when the expression is itself an AggregateElement or sits directly inside an
        /// AggregateExpression.
        /// </summary>
        static bool IsAggregateElement(IReferenceExpression expression)
        {
            if (expression == null)
                return false;
            if (expression.ElementType == LanguageElementType.AggregateElement)
                return true;
            IExpression parentExp = expression.Parent as IExpression;
            if (parentExp == null)
                return false;
            if (parentExp.ElementType == LanguageElementType.AggregateExpression)
                return true;
            return false;
        }

        /// <summary>
        /// Runs only for Visual Basic code and looks at the nearest enclosing indexer; an
        /// expression whose first name range lies within one of the indexer's argument ranges is
        /// exempt.
        /// </summary>
        static bool IsInsideBasicIndexerExpression(IReferenceExpression expression)
        {
            if (expression == null)
                return false;
            bool isCS = ParserServices.IsInVisualBasic(expression);
            if (!isCS)
                return false;
            IIndexerExpression indexer = expression.GetParent(LanguageElementType.Indexer) as IIndexerExpression;
            if (indexer == null)
                return false;

            SourceRange expressionRange = expression.FirstNameRange;

            IExpressionCollection arguments = indexer.Arguments;
            foreach (IExpression argument in arguments)
            {
                SourceRange argumentRange = argument.FirstNameRange;
                if (argumentRange.Contains(expressionRange))
                    return true;
            }

            return indexer != null;
        }

        /// <summary>
        /// A reference is reported only if its declaration is null and none of the exemptions below
        /// match; the tests run in a fixed order and the first match skips the reference. A
        /// reference that is not an expression is added only when it is an attribute or a
        /// constructor initializer.
        /// </summary>
        static IElementCollection GetUndeclaredElements(ScopeResolveResult resolved, ResolvedReferenceCollection references)
        {
            IElementCollection elements = new IElementCollection();
            foreach (ResolvedReference reference in references)
            {
                if (reference.Declaration != null)
                    continue;
                // A null here is passed on to the exemption helpers; most of them test for null
                // and return false.
                IExpression expression = reference.Reference as IExpression;
                if (expression is IQualifiedAliasExpression)
                    continue;

                IReferenceExpression reExpression = expression as IReferenceExpression;
                if (IsGlobalReferenceExpression(reExpression))
                    continue;

                if (IsEmptyTypeReference(reExpression))
                    continue;

                if (IsAliasNameExpression(reExpression))
                    continue;
                
                if(IsXmlNamespaceReference(reExpression))
                    continue;

                if (IsXmlNamespaceOperator(reExpression))
                    continue;

                if (IsGeneratedCodeReference(reExpression))
                    continue;

                if (IsAttributeVariableInitializerName(reExpression))
                    continue;

                if (IsAggregateElement(reExpression))
                    continue;

                if (IsInsideBasicIndexerExpression(reExpression))
                    continue;

                if (SourceModelUtils.IsCSharpUndokumentedKeywordExpression(reExpression))
                    continue;

                // The expression itself is reported, so the error lands on its first name range.
                if (expression != null)
                    elements.Add(expression);

                if (reference.Reference is IAttributeElement)
                    elements.Add(reference.Reference);
                if (reference.Reference is IConstructorInitializerElement)
                    elements.Add(reference.Reference);
            }
            return elements;
        }

        /// <summary>
        /// A null scope reports nothing; otherwise every remaining reference is reported in the
        /// order the resolve result lists them.
        /// </summary>
        public override void CheckCodeIssues(CheckCodeIssuesEventArgs ea)
        {
            IElement scope = ea.Scope;
            if (scope == null)
                return;

            AddUndeclaredElementError(ea, GetUndeclaredElements(ea, scope));
        }
    }
}
