/*
 * Reports unused variables, fields and parameters by feeding IBaseVariable declarations into the
 * base class walk. Most of the code is the exclusion list in CanCheckUnusedDeclaration. It skips
 * non-private fields, catch variables, setter, arglist, anonymous-method, delegate and extension
 * parameters, and parameters of override, virtual, explicit-interface, abstract, extern or
 * event-handler members. It also skips loop variables, IDisposable objects created in using
 * statements and Machine.Specifications test fields. Locals are searched only within their
 * enclosing method, property or event; other declarations are searched within their file.
 */
using System;
using System.Linq;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
    public class UnusedLocalIssueSearcher : UnusedElementIssueSearcher {
        /// <summary>
        /// The full type name passed to ITypeElement.Is when deciding whether the object in a using
        /// statement is disposable.
        /// </summary>
        const string STR_SystemIDisposable = "System.IDisposable";

        /// <summary>
        /// True only when the element is the exception variable of its immediate parent catch
        /// clause.
        /// </summary>
        bool IsCatchVariable(IElement element) {
            if (element == null)
                return false;

            ICatchStatement catchStatement = element.Parent as ICatchStatement;
            if (catchStatement == null)
                return false;
            return (catchStatement != null) && (catchStatement.ExceptionVariable == element);
        }

        /// <summary>
        /// True for any parameter whose direct parent is an anonymous method expression.
        /// </summary>
        bool IsAnonymousMethodParameter(IElement element) {
            if (element == null)
                return false;
            IParameterElement parameter = element as IParameterElement;
            if (parameter == null)
                return false;
            // Time to check for anonymous method parameter
            IAnonymousMethodExpression anonMethod = element.Parent as IAnonymousMethodExpression;
            return anonMethod != null;
        }

        /// <summary>
        /// Arglist parameters are excluded; an element that is not a parameter gives false.
        /// </summary>
        bool IsArglistParameter(IElement element) {
            IParameterElement param = element as IParameterElement;
            if (param == null)
                return false;
            return param.IsArgList;
        }

        /// <summary>
        /// Matches a parameter of a method that belongs to a property and whose name starts with
        /// set_, ignoring case. For example, the parameter of set_Count qualifies.
        /// </summary>
        bool IsSetParameter(IElement element) {
            if (element == null)
                return false;
            IParameterElement param = element as IParameterElement;
            if (param == null)
                return false;
            IMethodElement method = param.Parent as IMethodElement;
            if (method == null)
                return false;
            if (method.ParentProperty == null)
                return false;
            string name = method.Name;
            if (string.IsNullOrEmpty(name))
                return false;
            return name.StartsWith("set_", StringComparison.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// True when the member lists Implements entries. Otherwise, including when member is null,
        /// the answer comes from SourceModelUtils.
        /// </summary>
        bool IsInterfaceImplementedMember(IMemberElement member) {
            if ((member != null) && (member.Implements != null) && (member.Implements.Count > 0))
                return true;
            return SourceModelUtils.IsInterfaceImplementedMember(member);
        }

        /// <summary>
        /// True when the declaration is in its parent for statement's initializer list, as i is in
        /// for (int i = 0; ...).
        /// </summary>
        bool IsForLoopIterator(IElement declaration) {
            if (declaration == null)
                return false;
            IForStatement forStatement = declaration.Parent as IForStatement;
            if (forStatement == null)
                return false;
            IElementCollection iterators = forStatement.Initializers;
            if (iterators == null)
                return false;
            return iterators.Contains(declaration);
        }

        /// <summary>
        /// True when the declaration is the loop variable of its parent foreach.
        /// </summary>
        bool IsForEachLoopIterator(IElement declaration) {
            if (declaration == null)
                return false;
            IForEachStatement forEachStatement = declaration.Parent as IForEachStatement;
            if (forEachStatement == null)
                return false;
            IBaseVariable iterator = forEachStatement.LoopVariable;
            if (iterator == null)
                return false;
            return iterator == declaration;
        }

        /// <summary>
        /// Locals are searched only inside the enclosing method, property or event. Everything
        /// else, including declarations that are not variables, is searched in its first file.
        /// </summary>
        protected override IElement GetSearchScope(IElement scope, IElement declaration)
        {
            IBaseVariable baseVar = declaration as IBaseVariable;
            if (baseVar == null)
                return declaration.FirstFile;

            if (baseVar.IsLocal)
                return declaration.ParentMethodOrPropertyOrEvent;
            return declaration.FirstFile;
        }

        /// <summary>
        /// Only IBaseVariable is given to the base filter.
        /// </summary>
        protected override Type[] GetDeclarationTypes() {
            return new Type[] { typeof(IBaseVariable) };
        }

        /// <summary>
        /// Each test that matches returns false, so the declaration is skipped rather than
        /// reported. The method returns true only when no test applies.
        /// </summary>
        protected override bool CanCheckUnusedDeclaration(ScopeResolveResult resolveResult, IElement declaration) {
            if (declaration == null)
                return false;

            // Only private fields are checked
            IFieldElement field = declaration as IFieldElement;
            if ((field != null) && (field.Visibility != MemberVisibility.Private))
                return false;

            IElement parent = declaration.Parent;

            // Delegate parameters can't be removed
            if (parent is IDelegateElement)
                return false;

            if (string.IsNullOrEmpty(declaration.Name))
                return false;

            // Catch variable
            if (IsCatchVariable(declaration))
                return false;

            // Setter method parameter
            if (IsSetParameter(declaration))
                return false;

            // Arglist parameter
            if (IsArglistParameter(declaration))
                return false;

            // Anonymous method parameter
            if (IsAnonymousMethodParameter(declaration))
                return false;

            // Check is method element
            IWithParameters paramScope = parent as IWithParameters;
            // The parent is cast two ways because later tests need either a member with parameters
            // or any member.
            IMemberElement memberScope = parent as IMemberElement;

            if ((memberScope != null) && memberScope.IsExplicitInterfaceMember)
                return false;

            if (memberScope is IEventElement)
                return false;

            // Members with parameters that are abstract or extern, or that have an Iterator
            // ancestor, keep all their declarations.
            if ((paramScope != null) && (memberScope != null)) {
                if (memberScope.IsAbstract || memberScope.IsExtern || 
                    (memberScope.GetParent(LanguageElementType.Iterator)) != null) {
                    return false;
                }
            }

            // Excludes parameters of override, virtual or explicit interface members, and of
            // methods the resolver recognises as event handlers.
            if ((declaration is IParameterElement) && (memberScope != null)) {
                if (memberScope.IsOverride || memberScope.IsVirtual || memberScope.IsExplicitInterfaceMember)
                    return false;

                if (IsEventHandler(resolveResult, memberScope))
                    return false;
            }

            // Check is extension parameter
            if (declaration is IExtensionMethodParam)
                return false;

            if (HasDllImportAttribute(memberScope))
                return false;

            if (IsInterfaceImplementedMember(memberScope))
                return false;

            if (IsForLoopIterator(declaration))
                return false;

            if (IsForEachLoopIterator(declaration))
                return false;

            if (IsIDisposableInUsingStatement(declaration))
                return false;

            if (IsMSpecTestElement(declaration, resolveResult))
                return false;   // 140395: [CQCore] "Unused local" warning in unit test covered with "establish" keyword
            return true;
        }

        /// <summary>
        /// Full type names compared case-sensitively with a field's resolved type. The backtick
        /// suffix is CLR notation for a generic type with one type parameter.
        /// </summary>
        string[] STR_MachineSpecificationElements = new string[] {
            "Machine.Specifications.It", 
            "Machine.Specifications.Behaves_like`1", 
            "Machine.Specifications.Establish",
            "Machine.Specifications.Because",
            "Machine.Specifications.Cleanup",
            };

        /// <summary>
        /// Matches a private or protected field whose initializer is an anonymous method or lambda
        /// and whose declared type resolves to one of the listed names. An example is a field of
        /// type Establish set to a lambda.
        /// </summary>
        bool IsMSpecTestElement(IElement declaration, ScopeResolveResult resolveResult) {

            IFieldElement field = declaration as IFieldElement;
            if (field == null)
                return false;
            if (field.Expression == null)
                return false;

            if ((field.Visibility != MemberVisibility.Private) && (field.Visibility != MemberVisibility.Protected))
                return false;

            bool lambda = (field.Expression is IAnonymousMethodExpression) || (field.Expression is ILambdaExpression);
            if (!lambda)
                return false;

            ITypeReferenceExpression typeRef = field.Type;
            ITypeElement type = resolveResult.Resolver.GetDeclaration(typeRef) as ITypeElement;
            if (type == null)
                return false;
            string typeFullName = type.FullName;
            if (string.IsNullOrEmpty(typeFullName))
                return false;
            
            foreach(string specTypeFullName in STR_MachineSpecificationElements) {
                if (string.Compare(typeFullName, specTypeFullName, false) == 0)
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Excludes a variable declared in a using statement when it is initialised with new of an
        /// IDisposable type. The declaration may be the declaration statement itself or sit inside
        /// one. Example: in using (var r = new StreamReader(p)), r resolves to StreamReader, which
        /// implements IDisposable, so it is not reported.
        /// </summary>
        bool IsIDisposableInUsingStatement(IElement declaration) {
            if (declaration == null)
                return false;

            // Using block
            IUsingStatement usingStatement = declaration.GetParent(LanguageElementType.Using) as IUsingStatement;
            if (usingStatement == null)
                return false;

            IVariableDeclarationStatement variable = declaration as IVariableDeclarationStatement;
            if (variable == null)
                variable = declaration.GetParent(LanguageElementType.VariableDeclaration) as IVariableDeclarationStatement;

            if (variable == null)
                return false;

            IExpression expr = GetExpression(variable);

            // Test expression
            if (!(expr is IObjectCreationExpression))
                return false;

            // Type of created object should be IDisposable
            return IsValidIDisposableType(variable);
        }

        /// <summary>
        /// Strips any number of enclosing parentheses, so ((new Foo())) yields the new expression.
        /// </summary>
        IExpression GetExpression(IVariableDeclarationStatement variable) {
            if (variable == null)
                return null;
            IExpression expr = variable.Expression;
            while (expr is IParenthesizedExpression)
                expr = (expr as IParenthesizedExpression).Expression;

            return expr;
        }

        /// <summary>
        /// For var declarations the type comes from the new expression's object type, because the
        /// declared type is implicit. Otherwise the declared type is used.
        /// </summary>
        bool IsValidIDisposableType(IVariableDeclarationStatement variable) {

            if (variable == null)
                return false;

            ITypeReferenceExpression type = null;
            if (variable is IImplicitVariable) {    // Implicit variable ("var" keyword in C# 3.0)
                IObjectCreationExpression newObj = variable.Expression as IObjectCreationExpression;
                if (newObj != null)
                    type = newObj.ObjectType;
            }
            else    // Normal / fixed variable
                type = variable.Type;

            return IsValidIDisposableType(type);
        }

        /// <summary>
        /// Resolves the type through the global ParserServices resolver; a type that does not
        /// resolve counts as not disposable.
        /// </summary>
        bool IsValidIDisposableType(ITypeReferenceExpression type) {
            if (type == null)
                return false;

            ITypeElement te = ParserServices.SourceTreeResolver.ResolveType(type) as ITypeElement;
            if (te == null)
                return false;

            return te.Is(STR_SystemIDisposable);
        }

        /// <summary>
        /// Parameters get their own label. Everything else, including null, uses the base name.
        /// </summary>
        protected override string GetIssueName(IElement element)
        {
            if (element == null)
                return base.GetIssueName(element);
            IParameterElement param = element as IParameterElement;
            if (param != null)
                return "Unused parameter";
            return base.GetIssueName(element);
        }
    }
}
