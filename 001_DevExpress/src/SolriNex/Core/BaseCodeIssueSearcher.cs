/*
 * Provides the shared base for code issue searchers: each subclass implements CheckCodeIssues, and
 * can call protected helpers that test whether an element holds any statements beyond throws,
 * whether a thrown exception's type resolves to a declaration outside referenced assemblies,
 * whether an element's project is case sensitive, whether a method is InitializeComponent, and
 * whether a member carries the interop DllImport attribute. The HasCode overloads all funnel into
 * the collection overload, passing a null resolve result and ignoreThrow true where those are
 * omitted. IsUserException looks up the thrown type either through a supplied scope resolve result
 * or through the global source tree resolver.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public abstract class BaseCodeIssueSearcher
    {
        /// <summary>
        /// Implementations report what they find through the event arguments, as the subclasses do
        /// with AddSmell and AddError.
        /// </summary>
        public abstract void CheckCodeIssues(CheckCodeIssuesEventArgs ea);

        private const string STR_InitializeComponent = "InitializeComponent";

        /// <summary>
        /// Unwraps any depth of parentheses, so throw (new X()) is treated like throw new X(); only
        /// an object creation yields a type reference, so rethrowing a variable or a method result
        /// gives null.
        /// </summary>
        private ITypeReferenceExpression GetExceptionTypeReference(IExpression throwExp)
        {
            if (throwExp == null)
                return null;
            while (throwExp is IParenthesizedExpression)
                throwExp = (throwExp as IParenthesizedExpression).Expression;

            IObjectCreationExpression creationExpression = throwExp as IObjectCreationExpression;
            if (creationExpression != null)
                return creationExpression.ObjectType;
            else
                return null;
        }

        protected bool HasCode(IElement element)
        {
            return HasCode(element, true);
        }

        protected bool HasCode(ScopeResolveResult resolveResult, IElement element)
        {
            return HasCode(resolveResult, element, true);
        }

        protected bool HasCode(IElement element, bool ignoreThrow)
        {
            return HasCode(null, element, ignoreThrow);
        }

        /// <summary>
        /// A null element counts as having no code; otherwise only the element's code children
        /// decide.
        /// </summary>
        protected bool HasCode(ScopeResolveResult resolveResult, IElement element, bool ignoreThrow)
        {
            if (element == null)
                return false;

            IElementCollection elements = element.CodeChildren;
            return HasCode(resolveResult, elements, ignoreThrow);
        }

        /// <summary>
        /// Scans the children in order and stops at the first one that counts as code: with
        /// ignoreThrow true only a non-throw element counts, so a body made only of throw
        /// statements gives false; with ignoreThrow false the first child of any kind gives true. A
        /// null or empty collection gives false.
        /// </summary>
        protected bool HasCode(ScopeResolveResult resolveResult, IElementCollection children, bool ignoreThrow)
        {
            if (children == null || children.Count == 0)
                return false;

            foreach (IElement element in children)
            {
                IThrowStatement throwStatement = element as IThrowStatement;
                if (throwStatement == null)
                    return true;
                if (ignoreThrow == false)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// True only when the thrown expression is an object creation whose type resolves to a
        /// declaration that is not in a referenced assembly.
        /// </summary>
        protected bool IsUserException(ScopeResolveResult resolveResult, IExpression throwExp)
        {
            if (throwExp == null)
                return false;

            ITypeReferenceExpression typeRef = GetExceptionTypeReference(throwExp);
            if (typeRef == null)
                return false;
            IElement element = null;
            // With a resolve result the type is looked up in its reference-to-declaration map, and
            // a missing map leaves element null so the result is false; without one the type
            // reference is resolved on demand through the parser's source tree resolver.
            if (resolveResult != null)
            {
                ReferenceDeclarationMapping referenceMap = resolveResult.GetReferenceDeclarationMapping();
                if (referenceMap != null)
                    element = referenceMap[typeRef];
            }
            else
            {
                ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
                element = typeRef.Resolve(resolver);
            }
            return element != null && !element.InReferencedAssembly;
        }

        protected bool IsUserException(ScopeResolveResult resolveResult, IThrowStatement throwStatement)
        {
            return throwStatement != null && IsUserException(resolveResult, throwStatement.Expression);
        }
        
        /// <summary>
        /// A null element, or one with no project, is treated as not case sensitive.
        /// </summary>
        protected bool IsCaseSensitive(IElement element)
        {
            if (element == null)
                return false;
            IProjectElement project = element.Project;
            if (project == null)
                return false;
            return project.IsCaseSensitive(element);
        }

        protected bool IsInitializeComponent(IElement declaration)
        {
            IMethodElement method = declaration as IMethodElement;
            return method != null && method.IsInitializeComponent();
        }
        /// <summary>
        /// Matches the short name DllImport first and then resolves the attribute's declaration to
        /// confirm its full type name, so a different attribute type that is also named DllImport
        /// is not counted. A null member or attribute collection gives false.
        /// </summary>
        protected bool HasDllImportAttribute(IMemberElement member)
        {
            if (member == null)
                return false;
            IAttributeElementCollection attributes = member.Attributes;
            if (attributes == null)
                return false;

            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            foreach (IAttributeElement attributeElement in attributes)
            {
                if (attributeElement.Name == "DllImport")
                {
                    ITypeElement attributeType = resolver.FindAttributeDeclaration(attributeElement) as ITypeElement;
                    if (attributeType != null && attributeType.FullName == "System.Runtime.InteropServices.DllImportAttribute")
                        return true;
                }
            }
            return false;
        }
    }
}
