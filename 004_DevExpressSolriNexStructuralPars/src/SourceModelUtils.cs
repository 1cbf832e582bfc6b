/*
 * Provides static helpers over the parsed source tree, grouped by task. Files are classified by
 * extension, elements are found and matched by signature part or dotted location under each
 * language's case rules, and types, members, comments, local declarations, assignments and the
 * nodes a range covers are collected. Type references are built from declarations or other
 * references and then simplified. Override text is produced by cloning a member, correcting its
 * types inside the target type and generating code. ASP.NET MVC controllers, actions and views are
 * located from action-call literals or from a file's path under Views. The only static data is a
 * read-only character table for CleanUpName, and many methods need ParserServices' resolver and
 * language service to be available.
 */
namespace DevExpress.SolriNex.StructuralParser
{
    using System;
    using System.IO;
    using System.Reflection;
    using System.Xml;
    using System.Collections;
    using System.Collections.Generic;
    using System.Globalization;

    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.PlugInCore;
    using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
    using ComponentModel = System.ComponentModel;
    using System.Xml.Serialization;

    /// <summary>
    ///     The SourceModelUtils class provides static methods that
    ///     offer a greater level of abstracion if you're manipulating 
    ///     the 2005 SourceModel.
    /// </summary>
    public sealed class SourceModelUtils
    {
        /// <summary>
        /// The only separator used when splitting or joining dotted names in FindElementByFullName,
        /// FindTypeOrNamespace and RequestNamespace; a language's own access operator such as :: is
        /// not recognized there.
        /// </summary>
        private const char CHAR_Separator = '.';
        /// <summary>
        /// Joins a base name to its generic arity in signature parts, so a name Map with two type
        /// parameters becomes Map`2; RemoveSignaturePart cuts a name at its first occurrence.
        /// </summary>
        private const char CHAR_AccentChar = '`';
        /// <summary>
        /// The two brackets, the two parentheses and the at sign are the characters
        /// BuildCleanUpNameTable marks for CleanUpName to strip; the brackets and parentheses also
        /// mark a name as an array type name in IsArrayTypeName.
        /// </summary>
        private const char CHAR_OpenBracket = '[';
        private const char CHAR_CloseBracket = ']';
        private const char CHAR_OpenParen = '(';
        private const char CHAR_CloseParen = ')';
        private const char CHAR_At = '@';
        /// <summary>
        /// Separates a XAML prefix from a local name, as in x:Class or xmlns:x; the XAML helpers
        /// below split or join names on it.
        /// </summary>
        private const char CHAR_XamlSeparator = ':';
        /// <summary>
        /// Short attribute name compared with each attribute of an action method; the comparison
        /// ignores case only in case-insensitive languages, and the longer ActionNameAttribute
        /// spelling is not matched.
        /// </summary>
        private const string STR_ActionNameAttribute = "ActionName";
        private const string STR_XamlExtension = ".xaml";
        /// <summary>
        /// Local name that GetXamlClassQualifiedName joins to the prefix of the XAML language
        /// namespace.
        /// </summary>
        private const string STR_XamlClass = "Class";

        /// <summary>
        /// XAML language namespace that GetXamlNamesQualifier and GetXamlClassQualifiedName look
        /// up, by exact value, among the file's xmlns attributes.
        /// </summary>
        private const string STR_XMLnsSchemasMicrosoftWinFX2006Xaml = "http://schemas.microsoft.com/winfx/2006/xaml";

        /// <summary>
        /// Suffix appended to a controller name taken from a view path or a link, and removed from
        /// a controller class name to find its Views subfolder.
        /// </summary>
        private const string STR_Controller = "Controller";
        /// <summary>
        /// Method names that IsActionUsing accepts as calls naming an action;
        /// GetActionArgumentIndex maps each one to the position of its action-name argument.
        /// </summary>
        private const string STR_Action = "Action";
        private const string STR_ActionLink = "ActionLink";
        private const string STR_RenderAction = "RenderAction";
        private const string STR_BeginForm = "BeginForm";

        /// <summary>
        /// Full name that a type must descend from to count as an MVC controller in
        /// GetControllerAction and IsMvcControllerClass.
        /// </summary>
        private const string STR_SystemWebMvcController = "System.Web.Mvc.Controller";
        /// <summary>
        /// Types searched by full name in the project's assemblies by GetMvcActionUsingMethods; all
        /// but UrlHelper are treated as holding extension methods, whose leading this parameter
        /// shifts the action parameter index by one.
        /// </summary>
        private const string STR_SystemWebMvcHtmlLinkExtensions = "System.Web.Mvc.Html.LinkExtensions";
        private const string STR_SystemWebMvcHtmlChildActionExtensions = "System.Web.Mvc.Html.ChildActionExtensions";
        private const string STR_SystemWebMvcAjaxExtensions = "System.Web.Mvc.Ajax.AjaxExtensions";
        private const string STR_SystemWebMvcHtmlFormExtensions = "System.Web.Mvc.Html.FormExtensions";
        private const string STR_SystemWebMvcUrlHelper = "System.Web.Mvc.UrlHelper";

        private const string STR_NameSeparator = ".";
        /// <summary>
        /// Prefix for the class name of a page with no code file; GetAspxPageClassName joins it
        /// directly to the file name.
        /// </summary>
        private const string STR_FakeAspTypePrefix ="ASP.";
        /// <summary>
        /// Names of the undocumented C# keyword expressions; IsCSharpUndokumentedKeywordExpression
        /// compares an expression's name with them by exact string equality.
        /// </summary>
        private const string STR_Makeref = "__makeref";
        private const string STR_Refvalue = "__refvalue";
        private const string STR_Reftype = "__reftype";
        private const string STR_Arglist = "__arglist";

        /// <summary>
        /// CleanUpName looks up only characters whose code is below this size; any character at or
        /// above it is always kept.
        /// </summary>
        private const int INT_CleanUpTableSize = 256;
        /// <summary>
        /// Built once during type initialization by BuildCleanUpNameTable; an entry is true when
        /// the character with that code must be stripped from a name, and the table is never
        /// written afterwards.
        /// </summary>
        static readonly bool[] g_CleanUpNameTable = BuildCleanUpNameTable();

        /// <summary>
        /// Private so the class cannot be instantiated; every member is static.
        /// </summary>
        private SourceModelUtils()
        {
        }

        /// <summary>
        /// Enumerates the file's HTML elements and directives and returns the value of the first
        /// codefile attribute found, or null when the file is null or no element has one;
        /// AspxHasNoCodeFile takes a non-empty result as proof of a code file.
        /// </summary>
        private static string GetAspCodeFileAttributeValue(SourceFile file)
        {
            if (file == null)
                return null;
            ElementEnumerable htmlNodes = new ElementEnumerable(
                file, 
                LanguageElementType.HtmlElement, 
                LanguageElementType.Directive, 
                true);
            foreach (HtmlElement htmlElement in htmlNodes)
            {
                HtmlAttribute attr = htmlElement.Attributes["codefile"];
                if (attr != null)
                    return attr.Value;
            }
            return null;
        }

        /// <summary>
        /// Returns the extension with its leading dot, as Path.GetExtension gives it, or an empty
        /// string when the file or its name is null, so the extension tests below never receive
        /// null from here.
        /// </summary>
        private static string GetFileExtension(ISourceFile file)
        {
            if (file == null || file.Name == null)
                return String.Empty;
            string name = file.Name;
            return Path.GetExtension(name);
        }

        /// <summary>
        /// Case-insensitive test for the two Razor extensions; a null extension compares unequal
        /// and yields false.
        /// </summary>
        private static Boolean IsRazorFile(string ext)
        {
            if (String.Compare(ext, ".cshtml", true) == 0)
                return true;
            if (String.Compare(ext, ".vbhtml", true) == 0)
                return true;
            return false;
        }

        /// <summary>
        /// Only the .js extension counts, compared without regard to case.
        /// </summary>
        private static Boolean IsJavaScriptFileExtension(string extension)
        {
            if (String.IsNullOrEmpty(extension))
                return false;
            if (String.Compare(extension, ".js", true) == 0)
                return true;
            return false;
        }

        /// <summary>
        /// Web form pages, user controls, master pages and Razor views all count as ASP.NET pages
        /// here; IsAspxFile and GetViewFiles rely on this wider set.
        /// </summary>
        private static Boolean IsAspxFileExtension(string extension)
        {
            if (String.IsNullOrEmpty(extension))
                return false;
            if (String.Compare(extension, ".aspx", true) == 0)
                return true;
            if (String.Compare(extension, ".ascx", true) == 0)
                return true;
            if (String.Compare(extension, ".master", true) == 0)
                return true;
            if (IsRazorFile(extension))
                return true;
            return false;
        }

        /// <summary>
        /// testExt must include the leading dot, as in .css; a file without an extension never
        /// matches, and the comparison ignores case.
        /// </summary>
        private static Boolean CheckExtension(SourceFile file, string testExt)
        {
            if (file == null || file.Name == null)
                return false;
            string name = file.Name;
            string ext = Path.GetExtension(name);
            if (ext == null || ext.Length == 0)
                return false;
            if (String.Compare(ext, testExt, true) == 0)
                return true;
            return false;
        }

        /// <summary>
        /// Requires both the element type tag and the runtime type of a primitive expression before
        /// its primitive type is checked, so only string literals pass.
        /// </summary>
        private static bool IsStringLiteral(IElement element)
        {
            if (element == null)
                return false;
            if (element.ElementType != LanguageElementType.PrimitiveExpression)
                return false;
            PrimitiveExpression literal = element as PrimitiveExpression;
            if (literal == null)
                return false;
            return literal.PrimitiveType == PrimitiveType.String;
        }

        /// <summary>
        /// True when any ancestor is an ASP.NET code embedding; the element itself is not tested,
        /// unlike IsInsideAspCodeEmbedding.
        /// </summary>
        private static bool InsideAspCodeEmbedding(IElement element)
        {
            if (element == null)
                return false;
            return element.GetParent(LanguageElementType.AspCodeEmbedding) != null;
        }

        /// <summary>
        /// Decides whether an action-using call names only an action, with the controller taken
        /// from the view's path, or names both an action and a controller. The argument at
        /// actionArgumentIndex must be a string literal, and the call is short unless the next
        /// argument is also a string literal. With ActionLink and index 1, ActionLink('Home',
        /// 'Index') is short, ActionLink('Home', 'Index', 'Account') is full, and a route-values
        /// object after the action keeps it short.
        /// </summary>
        static bool IsShortCall(IExpressionCollection arguments, int actionArgumentIndex)
        {
            int count = arguments.Count;
            if (count <= actionArgumentIndex)
                return false;
            IPrimitiveExpression firstArg = arguments[actionArgumentIndex] as IPrimitiveExpression;
            if (firstArg == null || firstArg.PrimitiveType != PrimitiveType.String)
                return false;
            // Nothing follows the action literal, so no controller literal can be present.
            if (count == actionArgumentIndex + 1)
                return true;
            IPrimitiveExpression secondArg = arguments[actionArgumentIndex + 1] as IPrimitiveExpression;
            if (secondArg != null && secondArg.PrimitiveType == PrimitiveType.String)
                return false;
            return true;
        }

        /// <summary>
        /// Reads the action from the literal at actionNameArgumentIndex and the controller from the
        /// literal right after it. With the Controller check type the active element must be the
        /// controller literal, with Action it must be the action literal, and with None no position
        /// test is made; if the test fails or either argument is not a string literal, both outputs
        /// stay empty.
        /// </summary>
        static void GetControllerAndActionFromFullActionUsing(IElement activeElement, IExpressionCollection arguments,
            int actionNameArgumentIndex,
            MvcCaretPositionCheckType checkType,
            out string controllerName, out string actionName)
        {
            controllerName = String.Empty;
            actionName = String.Empty;
            // A full call needs at least actionNameArgumentIndex + 2 arguments; with index 0 and a
            // single argument this returns at once.
            if (arguments.Count <= actionNameArgumentIndex + 1)
                return;
            IPrimitiveExpression secondLiteral = arguments[actionNameArgumentIndex + 1] as IPrimitiveExpression;
            IPrimitiveExpression firstLiteral = arguments[actionNameArgumentIndex] as IPrimitiveExpression;
            if (checkType == MvcCaretPositionCheckType.Controller)
            {
                if (activeElement != secondLiteral)
                    return;
            }
            else if (checkType == MvcCaretPositionCheckType.Action)
            {
                if (activeElement != firstLiteral)
                    return;
            }
            if (!IsStringLiteral(secondLiteral) ||
                !IsStringLiteral(firstLiteral))
                return;
            controllerName = secondLiteral.Value as String;
            actionName = firstLiteral.Value as String;
        }

        /// <summary>
        /// Reads the action from the literal at actionNameArgumentIndex and takes the controller
        /// from the file's folder under Views. Only the Action check type tests the caret position,
        /// because a short call has no controller literal for the Controller check to compare
        /// against.
        /// </summary>
        static void GetControllerAndActionFromShortActionUsing(IElement activeElement, IExpressionCollection arguments,
            int actionNameArgumentIndex,
            MvcCaretPositionCheckType checkType,
            out string controllerName, out string actionName)
        {
            controllerName = String.Empty;
            actionName = String.Empty;
            if (arguments.Count < (actionNameArgumentIndex + 1))
                return;
            IPrimitiveExpression firstLiteral = arguments[actionNameArgumentIndex] as IPrimitiveExpression;
            if (checkType == MvcCaretPositionCheckType.Action && activeElement != firstLiteral)
                return;
            if (!IsStringLiteral(firstLiteral))
                return;
            actionName = firstLiteral.Value as String;
            // The controller name comes without the Controller suffix;
            // GetMvcControllerAndActionInfo appends it afterwards.
            controllerName = GetControllerNameFromPath(activeElement);
        }

        /// <summary>
        /// Finds the call holding the active element, either the element itself or its nearest
        /// enclosing method call or reference expression, and hands its arguments to the short or
        /// full reading. Calls whose name GetActionArgumentIndex does not know are ignored, and
        /// whenever a caret check is requested the active element must itself be a primitive
        /// expression.
        /// </summary>
        static void GetControllerAndActionFromLink(IElement activeElement,
            MvcCaretPositionCheckType checkType,
            out string controllerName, out string actionName)
        {
            controllerName = String.Empty;
            actionName = String.Empty;
            IWithArguments methodInvocation = activeElement as IWithArguments;
            if (methodInvocation == null)
                methodInvocation = activeElement.GetParent(LanguageElementType.MethodCallExpression, LanguageElementType.ReferenceExpression) as IWithArguments;
            if (methodInvocation == null)
                return;
            string methodName = (methodInvocation as IElement).Name;

            int actionArgumentIndex = GetActionArgumentIndex(methodName);
            if (actionArgumentIndex == -1)
                return;
            // A caret check only applies when the caret is on a literal; with None any element
            // inside the call is accepted.
            if (checkType != MvcCaretPositionCheckType.None && !(activeElement is PrimitiveExpression))
                return;
            IExpressionCollection arguments = methodInvocation.Args;
            if (arguments == null)
                return;
            bool isShortCall = IsShortCall(arguments, actionArgumentIndex);
            if (isShortCall)
                GetControllerAndActionFromShortActionUsing(activeElement, arguments, actionArgumentIndex, checkType, out controllerName, out actionName);
            else
                GetControllerAndActionFromFullActionUsing(activeElement, arguments, actionArgumentIndex, checkType, out controllerName, out actionName);
        }

        /// <summary>
        /// An action here is a public method whose declared return type resolves to a type whose
        /// full name is exactly System.Web.Mvc.ActionResult; a method declared to return a derived
        /// result type does not match, and an unresolved return type gives false.
        /// </summary>
        static bool IsControllerViewMethod(IMethodElement parentingMethod)
        {
            if (parentingMethod == null)
                return false;
            if (parentingMethod.Visibility != MemberVisibility.Public)
                return false;
            ITypeReferenceExpression typeExpression = parentingMethod.Type;
            if (typeExpression == null)
                return false;
            ITypeElement type = typeExpression.GetDeclaration(false) as ITypeElement;
            if (type == null)
                return false;
            return String.Compare(type.FullName, "System.Web.Mvc.ActionResult", false) == 0;
        }

        /// <summary>
        /// Scans the type's own members in order and returns the first method whose name, or whose
        /// ActionName attribute value, equals actionName under a case-sensitive comparison and
        /// which passes IsControllerViewMethod; null when none qualifies.
        /// </summary>
        static IMethodElement FindControllerAction(ITypeElement possibleControllerType, string actionName)
        {
            if (possibleControllerType == null || String.IsNullOrEmpty(actionName))
                return null;
            IMemberElementCollection members = possibleControllerType.Members;
            if (members == null || members.Count == 0)
                return null;
            foreach (IMemberElement member in members)
            {
                IMethodElement method = member as IMethodElement;
                if (method == null)
                    continue;
                if (String.IsNullOrEmpty(method.Name))
                    continue;
                string attributeName = GetActionNameFromAttribute(method);
                if (String.Compare(method.Name, actionName) == 0 ||
                    String.Compare(attributeName, actionName) == 0)
                {
                    if (IsControllerViewMethod(method))
                        return method;
                }
            }
            return null;
        }

        /// <summary>
        /// Tries each candidate that has a first file and descends from the MVC controller base,
        /// searching its own members and then its base chain recursively; the first action found
        /// wins. A candidate without a first file is skipped, and because the base type passes
        /// through the same filter, the walk up the chain also stops at the first base without one.
        /// </summary>
        static IMethodElement GetControllerAction(List<ITypeElement> possibleControllerTypes, string actionName)
        {
            if (possibleControllerTypes == null)
                return null;
            foreach (ITypeElement possibleControllerType in possibleControllerTypes)
                if (possibleControllerType.FirstFile != null && possibleControllerType.DescendsFrom(STR_SystemWebMvcController))
                {
                    IMethodElement result = FindControllerAction(possibleControllerType, actionName);
                    if (result != null)
                        return result;
                    // A fresh resolver is created for each candidate whose own members hold no
                    // match.
                    SourceTreeResolver resolver = new SourceTreeResolver();
                    ITypeElement baseType = possibleControllerType.GetBaseType(resolver);
                    if (baseType != null)
                    {
                        IMethodElement actionFromBaseType = GetControllerAction(new List<ITypeElement>() { baseType }, actionName);
                        if (actionFromBaseType != null)
                            return actionFromBaseType;
                    }
                }
            return null;
        }

        /// <summary>
        /// Maps a controller class to its views folder next to the project file: for class
        /// AccountController in project C:\Web\Web.csproj the result is C:\Web\Views\Account. Only
        /// the first occurrence of Controller in the class name is removed, wherever it stands, and
        /// a class name without it gives an empty string.
        /// </summary>
        static string GetViewPath(ITypeElement parentingClass)
        {
            if (parentingClass == null || parentingClass.Project == null)
                return String.Empty;
            ProjectElement project = parentingClass.Project as ProjectElement;
            string controllerName = parentingClass.Name;
            int controllerInName = controllerName.IndexOf(STR_Controller);
            if (controllerInName == -1)
                return String.Empty;
            string viewPath = parentingClass.Name.Remove(controllerInName, STR_Controller.Length);
            string projectPath = Path.GetDirectoryName(project.FilePath);
            viewPath = Path.Combine("Views", viewPath);
            return Path.Combine(projectPath, viewPath);
        }

        /// <summary>
        /// Returns the value of the first ActionName attribute that has exactly one primitive
        /// argument with a non-null value, converted with Convert.ToString; attributes with another
        /// argument count are passed over, and an empty string means no usable attribute.
        /// </summary>
        static string GetActionNameFromAttribute(IMethodElement method)
        {
            if (method == null || method.Attributes == null || method.Attributes.Count == 0)
                return String.Empty;
            for (int i = 0; i < method.Attributes.Count; i++)
            {
                IAttributeElement attribute = method.Attributes[i];
                if (attribute == null || String.IsNullOrEmpty(attribute.Name))
                    continue;
                if (String.Compare(attribute.Name, STR_ActionNameAttribute, !ParserServices.IsCaseSensitiveLanguage(method)) != 0)
                    continue;
                if (attribute.Arguments == null || attribute.Arguments.Count != 1)
                    continue;
                IPrimitiveExpression name = attribute.Arguments[0] as IPrimitiveExpression;
                if (name == null || name.Value == null)
                    continue;
                return Convert.ToString(name.Value);
            }
            return String.Empty;
        }

        /// <summary>
        /// Lists the project's view files for an action. The view name is the ActionName attribute
        /// value if present, else the method name, and each file in viewPath matching name.* with
        /// an ASP.NET or Razor extension that the project knows as a disk file is returned in the
        /// order Directory.GetFiles reports them. For action Index both Index.cshtml and
        /// Index.Mobile.cshtml match. Directory.GetFiles throws for a missing folder, so
        /// GetMvcActionViewFilename checks Directory.Exists first.
        /// </summary>
        static List<SourceFile> GetViewFiles(string viewPath, IMethodElement parentingMethod)
        {
            List<SourceFile> result = new List<SourceFile>();
            if (String.IsNullOrEmpty(viewPath) || parentingMethod == null)
                return result;
            string methodName = GetActionNameFromAttribute(parentingMethod);
            if (String.IsNullOrEmpty(methodName))
                methodName = parentingMethod.Name;
            string aspxFiles = String.Format("{0}.*", methodName);
            string[] resultFiles = Directory.GetFiles(viewPath, aspxFiles);
            if (resultFiles == null || resultFiles.Length == 0)
                return result;
            for (int i = 0; i < resultFiles.Length; i++)
            {
                string filename = resultFiles[i];
                string extension = Path.GetExtension(filename);
                if (!IsAspxFileExtension(extension))
                    continue;
                // Files on disk that the project does not contain are dropped.
                SourceFile resultFile = parentingMethod.Project.FindDiskFile(filename) as SourceFile;
                if (resultFile != null)
                    result.Add(resultFile);
            }
            return result;
        }

        // Returns type and its base types.
        private static ITypeElement[] GetTypesToCheck(ISourceTreeResolver resolver, IElement node)
        {
            // The type checked is the one enclosing node, not node itself, followed by every base
            // type the resolver reports; an empty array makes CheckCanBeStatic answer false.
            if (resolver == null || node == null)
                return new ITypeElement[0];
            ITypeElement type = node.ParentType;
            if (type == null)
                return new ITypeElement[0];

            ArrayList types = new ArrayList();
            types.Add(type);
            ITypeElement[] baseTypes = resolver.ResolveAllBaseTypes(type);
            if (baseTypes != null
                && baseTypes.Length > 0)
            {
                types.AddRange(baseTypes);
            }

            return (ITypeElement[])types.ToArray(typeof(ITypeElement)); 
        }

        /// <summary>
        /// No enclosing type means false and no references at all means true; otherwise the first
        /// reference that BreaksStaticModifier reports ends the loop with false.
        /// </summary>
        private static bool CheckCanBeStatic(IElement scope, ITypeElement[] types, ResolvedReferenceCollection references, ReferenceDeclarationMapping referenceDeclarationMapping)
        {
            if (types == null || types.Length == 0)
                return false;
            if (references == null || references.Count == 0)
                return true;

            for (int processIndex = references.Count, index = 0;
                index < processIndex; index++)
            {
                if (BreaksStaticModifier(scope, types, references, index, referenceDeclarationMapping))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Returns true only for a reference that needs an instance. Its declaration must be a
        /// non-static member that is not a type, a local, a constant field or the scope itself,
        /// reached either without a source expression or through a source that the collection
        /// reports as a type reference to one of the checked types. Every other case returns false,
        /// so an unresolved reference never blocks the static modifier.
        /// </summary>
        static bool BreaksStaticModifier(IElement scope, ITypeElement[] types, ResolvedReferenceCollection references, int index, ReferenceDeclarationMapping referenceDeclarationMapping)
        {
            ResolvedReference resolvedReference = references[index];
            if (types == null || resolvedReference == null)
                return false;

            IElement referenceElement = resolvedReference.Reference;
            IElement declaration = resolvedReference.Declaration;
            if (!ElementFilters.IsMember(declaration))
                return false;
            if (ElementFilters.IsType(declaration))
                return false;
            if (ElementFilters.IsLocal(declaration))
                return false;

            IMemberElement member = declaration as IMemberElement;
            if (member == null || member.IsStatic)
                return false;
            if (member == scope)
                return false;

            // A member with the scope's full name and the same parameter count may be the scope
            // under another element, as in a recursive call; if the reference resolves to the
            // scope, through the cached mapping when one is given or else through a fresh lookup
            // that also accepts an equal full name, the reference does not break the static
            // modifier.
            if (member.FullName == scope.FullName)
            {
                IWithParameters scopeWithParameters = scope as IWithParameters;
                IWithParameters memberWithParameters = member as IWithParameters;
                // When either side has no parameter list, a same-named member is treated as not
                // breaking.
                if (scopeWithParameters == null || memberWithParameters == null)
                    return false;
                if (scopeWithParameters.Parameters.Count == memberWithParameters.Parameters.Count)
                {
                    IElement resolvedDeclaration = null;
                    if (referenceElement != null)
                    {
                        if (referenceDeclarationMapping != null)
                        {
                            resolvedDeclaration = referenceDeclarationMapping[referenceElement];
                            if (resolvedDeclaration == scope)
                                return false;
                        }
                        else
                        {
                            resolvedDeclaration = referenceElement.GetDeclaration(false);
                            if (resolvedDeclaration == scope ||
                                (resolvedDeclaration != null && resolvedDeclaration.FullName == scope.FullName))
                                return false;
                        }
                    }
                }
            }

            IFieldElement field = member as IFieldElement;
            if (field != null && field.IsConst)
                return false;

            // Only reference expressions can break the modifier; other reference kinds fall
            // through to false here.
            IReferenceExpression reference = referenceElement as IReferenceExpression;
            if (reference == null)
                return false;

            // Reached through some other instance expression, the member does not need this
            // instance, so the reference does not block the modifier.
            if (reference.Source != null && !references.IsTypeReference(types, reference.Source))
                return false;

            return true;
        }

        /// <summary>
        /// For a declaration in a switch's default section returns the switch statement itself, so
        /// the declaration's scope spans every section; in any other position, including a default
        /// section whose parent is not a Switch, the direct parent is returned.
        /// </summary>
        static IElement GetParentOfCase(IElement element)
        {
            if (element == null)
                return null;
            IElement parent = element.Parent;
            if (parent == null || parent.ElementType != LanguageElementType.Default)
                return element.Parent;
            parent = parent.Parent;
            if (parent == null || parent.ElementType != LanguageElementType.Switch)
                return element.Parent;
            return parent;
        }

        /// <summary>
        /// Climbs to the nearest enclosing query node, so a query identifier is scoped to the whole
        /// query; without one the direct parent is returned.
        /// </summary>
        static IElement GetParentOfQueryIdent(IElement ident)
        {
            if (ident == null)
                return null;
            IElement parent = ident.Parent;
            while (parent != null && parent.ElementType != LanguageElementType.QueryNode)
                parent = parent.Parent;
            if (parent != null && parent.ElementType == LanguageElementType.QueryNode)
                return parent;
            return ident.Parent;
        }

        /// <summary>
        /// An element without a project element is treated as case-insensitive, so the NamesMatch
        /// overloads that call this compare such names ignoring case.
        /// </summary>
        static bool IsCaseSensitive(LanguageElement element)
        {
            if (element == null)
                return false;

            ProjectElement project = element.Project as ProjectElement;
            if (project == null)
                return false;

            return project.IsCaseSensitive(element);
        }

        static bool NameIsComposite(string name)
        {
            return (name != null && name.IndexOf(CHAR_Separator) > -1);
        }

        /// <summary>
        /// Looks for the reference's name among the fields of scope and then of each enclosing
        /// type, moving outward; the loop ends at the first ancestor that is not a type
        /// declaration, such as a namespace, or at null.
        /// </summary>
        static LanguageElement FindFieldDeclaration(LanguageElement scope, LanguageElement reference)
        {
            if (scope == null || reference == null)
                return null;
            while (scope is TypeDeclaration)
            {
                LanguageElement field = FindFieldInType(scope, reference);
                if (field != null)
                    return field;
                scope = scope.GetParentClassInterfaceStructOrModule();
            }
            return null;
        }

        /// <summary>
        /// Only direct children of the type are examined, so variables inside members are not
        /// found; names are compared by signature part under each variable's project case rule.
        /// </summary>
        static LanguageElement FindFieldInType(LanguageElement scope, LanguageElement reference)
        {
            if (scope == null || reference == null)
                return null;
            if (!(scope is TypeDeclaration))
                return null;

            return FindLocalDeclarationInNodes(scope.Nodes, GetSignaturePart(reference));
        }

        /// <summary>
        /// Only accessors and methods can hold an implicit variable; any other scope, including
        /// null, gives null.
        /// </summary>
        static LanguageElement FindImplicitLocalDeclaration(LanguageElement scope, string name)
        {
            if (scope is Accessor)
                return FindAccessorImplicitLocalDeclaration(scope as Accessor, name);
            if (scope is Method)
                return FindMethodImplicitLocalDeclaration((Method)scope, name);
            return null;
        }

        /// <summary>
        /// Returns the first direct child that is a variable and whose signature part matches name,
        /// under that variable's project case rule.
        /// </summary>
        static LanguageElement FindLocalDeclarationInNodes(NodeList nodes, string name)
        {
            for (int processIndex = nodes.Count, index = 0; index < processIndex; index++)
            {
                BaseVariable variable = nodes[index] as BaseVariable;
                if (variable != null && NamesMatch(variable, name))
                    return variable;
            }
            return null;
        }

        /// <summary>
        /// Returns the accessor's implicit variable only when it exists and its name matches; the
        /// method overload below does the same for methods.
        /// </summary>
        static LanguageElement FindAccessorImplicitLocalDeclaration(Accessor accessor, string name)
        {
            if (accessor == null)
                return null;
            if (!accessor.HasImplicitVariable)
                return null;
            if (NamesMatch(accessor.ImplicitVariable, name))
                return accessor.ImplicitVariable;
            return null;
        }

        static LanguageElement FindMethodImplicitLocalDeclaration(Method method, string name)
        {
            if (method == null)
                return null;
            if (!method.HasImplicitVariable)
                return null;
            if (NamesMatch(method.ImplicitVariable, name))
                return method.ImplicitVariable;
            return null;
        }

        /// <summary>
        /// Non-recursive form: only direct children that pass the filter are collected, and element
        /// itself is never added.
        /// </summary>
        static void CollectElements(LanguageElementCollection list, LanguageElement element, IElementFilter filter)
        {
            CollectElements(list, element, false, filter);
        }

        /// <summary>
        /// In the recursive form the start element itself is added when it passes, and descent
        /// continues only through children that pass, so a match nested inside a child that fails
        /// the filter is not reached. For GetTypes(classElement, true) the class itself comes
        /// first, followed by its nested types in depth-first order.
        /// </summary>
        static void CollectElements(LanguageElementCollection list, LanguageElement element, bool findRecursive, IElementFilter filter)
        {
            if (list == null || element == null)
                return;

            if (findRecursive && filter.Apply(element))
                list.Add(element);
            for (int processCount = element.NodeCount, index = 0; index < processCount; index++)
            {
                LanguageElement child = element.Nodes[index] as LanguageElement;
                if (filter.Apply(child))
                {
                    if (!findRecursive)
                        list.Add(child);
                    if (findRecursive)
                        CollectElements(list, child, findRecursive, filter);
                }
            }
        }

        /// <summary>
        /// Adds each direct child that is a variable, then every local declaration found beneath it
        /// through CollectLocalDeclarations, so each variable precedes the declarations nested
        /// inside it.
        /// </summary>
        static ArrayList GetLocalDeclarationsFromNodeList(NodeList nodes)
        {
            ArrayList result = new ArrayList();
            for  (int index=0; index < nodes.Count; index++)
            {
                LanguageElement detailElement = nodes[index] as LanguageElement;
                if (detailElement == null)
                    continue;
                if (detailElement is BaseVariable)
                    result.Add(detailElement);
                result.AddRange(CollectLocalDeclarations(detailElement));
            }
            return result;
        }

        /// <summary>
        /// Finds statements and expressions that assign to local through an unqualified name. Each
        /// Assignment or AssignmentExpression whose left side is a simple reference matching
        /// local's name is added, and every node is then searched recursively, so assignments
        /// nested in expressions and blocks are found too. Matching is by name only, under the left
        /// side's case rule.
        /// </summary>
        static ArrayList CollectAssignmentsInNodes(NodeList nodes, LanguageElement local)
        {
            ArrayList result = new ArrayList();
            if (local == null)
                return result;

            for  (int index=0; index < nodes.Count; index++)
            {
                LanguageElement element = nodes[index] as LanguageElement;
                LanguageElement leftSide = null;
                if (element is Assignment)
                    leftSide = (element as Assignment).LeftSide;
                else if (element is AssignmentExpression)
                    leftSide = (element as AssignmentExpression).LeftSide;

                // A qualified left side such as this.x or obj.x is never counted.
                if (leftSide != null && leftSide is ElementReferenceExpression)
                {
                    ElementReferenceExpression name = leftSide as ElementReferenceExpression;
                    if (name.Qualifier == null && NamesMatch(name, local))
                        result.Add(element);
                }
                result.AddRange(CollectAssignments(element, local));
            }
            return result;
        }

        /// <summary>
        /// Detail nodes are searched before child nodes, so the result lists assignments in that
        /// order; a null current or local gives an empty list.
        /// </summary>
        static ArrayList CollectAssignments(LanguageElement current, LanguageElement local)
        {
            ArrayList result = new ArrayList();
            if (current == null || local == null)
                return result;

            result.AddRange(CollectAssignmentsInNodes(current.DetailNodes, local));
            result.AddRange(CollectAssignmentsInNodes(current.Nodes, local));
            return result;
        }

        /// <summary>
        /// Tells whether range partly or wholly covers node. A node that encloses the range counts
        /// only when its range equals it; otherwise the node counts when it straddles the start of
        /// the range, straddles its end, or lies wholly inside, and a node that only touches the
        /// range at an end does not count. For range 10 to 20, nodes 5 to 15, 15 to 25, 12 to 18
        /// and 10 to 20 are affected, while 5 to 25 and 20 to 30 are not.
        /// </summary>
        static bool NodeIsAffectedByRange(LanguageElement node, SourceRange range)
        {
            if (node == null || range == SourceRange.Empty)
                return false;

            if (((IDocumentElement)node).Contains(range))
            {
                if (node.Range == range)
                    return true;
            }
            else
            {
                if (node.Range.End <= range.Start)
                    return false;
                if (node.Range.Start >= range.End)
                    return false;
                if (((IDocumentElement)node).Contains(range.Start) &&
                    node.Range.End < range.End)
                    return true;
                if (((IDocumentElement)node).Contains(range.End) &&
                    node.Range.Start > range.Start)
                    return true;
                if (range.Contains(node.Range))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// With zero parameters the base name is returned unchanged; otherwise the count follows a
        /// backtick, so List with 1 gives List`1.
        /// </summary>
        static string FormSignaturePart(string baseName, int paramsCount)
        {
            if (paramsCount == 0)
                return baseName;
            return String.Format("{0}{1}{2}", baseName, CHAR_AccentChar, paramsCount);
        }

        /// <summary>
        /// Text of the file's open document, or an empty string when there is no file or no
        /// document; FilterSourceFiles uses it so open files are searched in their current text.
        /// </summary>
        static string GetOpenedFileNodeText(SourceFile fileNode)
        {
            if (fileNode == null)
                return String.Empty;

            IDocument doc = fileNode.Document;
            if (doc == null)
                return String.Empty;
            return doc.Text;
        }

        /// <summary>
        /// Builds a new type reference tree mirroring an existing one. A base type reported by the
        /// source is converted first and wrapped again, as an array of the same rank or as a named
        /// reference over it. Without one, resolve decides whether the type is rebuilt from its
        /// resolved declaration, which yields a fully qualified reference, or copied by name with
        /// its dynamic flag. Type properties are then copied from the source, and generic arguments
        /// are converted with the same resolve flag.
        /// </summary>
        static TypeReferenceExpression CreateTypeReference(ITypeReferenceExpression type, bool resolve)
        {
            if (type == null)
                return null;

            TypeReferenceExpression baseDeclaration = CreateTypeReferenceExpression(type.BaseType, resolve);
            TypeReferenceExpression result = null;
            if (baseDeclaration != null)
            {
                if (type.IsArrayType)
                    result = new TypeReferenceExpression(baseDeclaration, type.Rank);
                else
                    result = new TypeReferenceExpression(type.Name, SourceRange.Empty, baseDeclaration);
            }
            else if (resolve)
            {
                ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
                // When the type cannot be resolved the method falls back to the bare name, just as
                // when resolve is false.
                ITypeElement resolvedRealType = resolver.ResolveType(type) as ITypeElement;
                if (resolvedRealType != null)
                {
                    result = CreateTypeReference(resolvedRealType);
                }
                else
                {
                    result = new TypeReferenceExpression(type.Name);
                    SetIsDynamicPropertyIfAppropriate(type, result);
                }
            }
            else
            {
                result = new TypeReferenceExpression(type.Name);
                SetIsDynamicPropertyIfAppropriate(type, result);
            }

            // Runs for every branch, including the one built from the resolved declaration.
            result.SetTypeProperties(type);

            if (!type.IsGeneric)
                return result;

            result.TypeArguments = CreateTypeReferences(type.TypeArguments, resolve);
            return result;
        }

        /// <summary>
        /// Copies the dynamic flag to the new reference: from the source's resolve point when the
        /// source has one and that point is a type reference, otherwise from the source itself;
        /// when the resolve point is not a type reference the flag is left as it was.
        /// </summary>
        private static void SetIsDynamicPropertyIfAppropriate(ITypeReferenceExpression realType, TypeReferenceExpression newType)
        {
            IHasResolvePoint hasResolvePoint = realType as IHasResolvePoint;
            if (hasResolvePoint != null)
            {
                ITypeReferenceExpression resolvePoint = hasResolvePoint.ResolvePoint as ITypeReferenceExpression;
                if (resolvePoint != null)
                    newType.IsDynamic = resolvePoint.IsDynamic;
            }
            else
                newType.IsDynamic = realType.IsDynamic;
        }

        /// <summary>
        /// Always returns a collection, empty for null or empty input; each entry is converted by
        /// CreateTypeReference with the same resolve flag.
        /// </summary>
        static TypeReferenceExpressionCollection CreateTypeReferences(ITypeReferenceExpressionCollection typeRefs, bool resolve)
        {
            if (typeRefs == null || typeRefs.Count == 0)
                return new TypeReferenceExpressionCollection();

            TypeReferenceExpressionCollection result = new TypeReferenceExpressionCollection();
            for (int processCount = typeRefs.Count, i = 0;
                i < processCount; i++)
            {
                result.Add(CreateTypeReference(typeRefs[i], resolve));
            }

            return result;
        }

        /// <summary>
        /// Obtains a language element for a member. A member that already is a language element is
        /// only cast, giving null when it is not access-specified; any other member is converted by
        /// LanguageElementRestorer and, if that yields nothing, built by ElementConverter. A
        /// restored element of the wrong kind returns null without trying the builder.
        /// </summary>
        static AccessSpecifiedElement GetAccessSpecifiedElement(IMemberElement member)
        {
            if (member == null)
                return null;
            if (member is LanguageElement)
                return member as AccessSpecifiedElement;

            LanguageElement result = LanguageElementRestorer.ConvertToLanguageElement(member);
            if (result != null)
                return result as AccessSpecifiedElement;
            result = ElementConverter.Build(member);
            if (result != null)
                return result as AccessSpecifiedElement;
            return null;
        }

        /// <summary>
        /// Empties the bodies of a method, of a property's getter and setter, and of an event's
        /// adder and remover, so the clone keeps only its signature; other member kinds are left
        /// untouched.
        /// </summary>
        static void PrepareMember(AccessSpecifiedElement member)
        {
            if (member is Method)
            {
                member.RemoveAllNodes();
            }
            else if (member is Property)
            {
                Property property = (Property)member;
                if (property.Getter != null)
                    property.Getter.RemoveAllNodes();
                if (property.Setter != null)
                    property.Setter.RemoveAllNodes();
            }
            else if (member is Event)
            {
                Event element = (Event)member;
                if (element.Adder != null)
                    element.Adder.RemoveAllNodes();
                if (element.Remover != null)
                    element.Remover.RemoveAllNodes();
            }
        }

        /// <summary>
        /// Turns a cloned member into an override: its body is emptied, override is set, and
        /// abstract and virtual are cleared. For methods only, when callBase is set, the active
        /// element builder adds a call to the base method passing the parameters, with
        /// beforeCallBase and afterCallBase placed around it. PrepareMember runs first, so the base
        /// call goes into an empty body.
        /// </summary>
        static void OverrideMember(AccessSpecifiedElement member, bool callBase, string beforeCallBase, string afterCallBase)
        {
            if (member == null)
                return;

            PrepareMember(member);

            member.IsOverride = true;
            if (member.IsAbstract)
                member.IsAbstract = false;
            if (member.IsVirtual)
                member.IsVirtual = false;

            if (callBase && member is Method)
            {
                Method overridenMethod = (Method)member;
                ElementBuilder builder = ParserServices.LanguageService.GetActiveElementBuilder();
                builder.AddBaseMethodCall(member, member.Name,
                    builder.GetSnippetExpressions(overridenMethod.Parameters), beforeCallBase, afterCallBase);
            }
        }

        /// <summary>
        /// A member counts as overloaded when the type has more than one member with its name.
        /// </summary>
        static bool IsOverloadedMember(ITypeElement type, AccessSpecifiedElement element)
        {
            if (type == null || element == null)
                return false;

            IElementCollection members = LiteModelUtils.FindMembers(type, element.Name);
            return (members != null && members.Count > 1);
        }

        /// <summary>
        /// Builds a qualified reference for a namespace, prefixing parent namespaces until stop is
        /// reached. For namespace C inside B inside A, stop A gives B.C, and no stop gives A.B.C
        /// when A's parent is not a namespace. Passing the namespace itself as stop gives just its
        /// own name.
        /// </summary>
        static TypeReferenceExpression CreateTypeReference(INamespaceElement nameSpace, IElement stop)
        {
            if (nameSpace == null)
                return null;

            TypeReferenceExpression parent = null;
            IElement parentSpace = nameSpace.Parent;
            if (parentSpace != stop && nameSpace != stop)
                parent = CreateTypeReference(parentSpace as INamespaceElement, stop);
            if (parent != null)
                return new TypeReferenceExpression(nameSpace.Name, SourceRange.Empty, parent);

            return new TypeReferenceExpression(nameSpace.Name);
        }

        /// <summary>
        /// Climbs from first until one of the two contains the other and returns the containing
        /// one; null when either is null or first runs out of parents.
        /// </summary>
        static IElement GetCommonParent(IElement first, IElement second)
        {
            if (first == null || second == null)
                return null;
            if (second.IsParentedBy(first))
                return first;
            if (first.IsParentedBy(second))
                return second;
            return GetCommonParent(first.Parent, second);
        }

        /// <summary>
        /// Returns the element itself when it is a type or namespace, else its enclosing type, else
        /// its enclosing namespace, which may be null.
        /// </summary>
        static IElement GetTypeOrNamespace(IElement element)
        {
            if (element == null)
                return null;
            if (element is ITypeElement || element is INamespaceElement)
                return element;
            IElement result = element.ParentType;
            if (result == null)
                result = element.ParentNamespace;
            return result;
        }

        /// <summary>
        /// Collects the locations of the type and namespace declarations enclosing the reference,
        /// innermost first, each prefixed with the project's root namespace and the type access
        /// operator when the project uses one, and finally the root namespace itself. A location
        /// equal to the reference's full signature is skipped. For a reference inside class Outer
        /// with location N.Outer in namespace N, root namespace R and operator '.', the names are
        /// R.N.Outer, R.N and R.
        /// </summary>
        static string[] GetParentTypesOrNamespaces(TypeReferenceExpression type)
        {
            List<string> names = new List<string>();
            if (type == null)
                return names.ToArray();

            ProjectElement project = ((LanguageElement)type).Project as ProjectElement;
            LanguageElement element = type;
            string fullTypeName = type.FullSignature;
            while (element != null)
            {
                element = element.GetParent(
                    LanguageElementType.ClassTypeDeclaration,
                    LanguageElementType.EnumTypeDeclaration,
                    LanguageElementType.InterfaceTypeDeclaration,
                    LanguageElementType.Namespace,
                    LanguageElementType.DelegateTypeDeclaration,
                    LanguageElementType.StructTypeDeclaration,
                    LanguageElementType.UnionTypeDeclaration,
                    LanguageElementType.Module);
                if (element != null)
                {
                    string elementName = element.Location;
                    if ((project != null) && project.SupportsRootNamespace && !String.IsNullOrEmpty(project.RootNamespace))
                        elementName = project.RootNamespace + ParserServices.LanguageService.TypeAccessOperator + elementName;
                    if (String.Compare(fullTypeName, elementName, false) != 0)
                        names.Add(elementName);
                }
            }

            if ((project != null) && project.SupportsRootNamespace && !String.IsNullOrEmpty(project.RootNamespace))
                names.Add(project.RootNamespace);

            return names.ToArray();
        }

        /// <summary>
        /// Looks up the reference's text, as generated in its language, among the collected using
        /// names and enclosing locations.
        /// </summary>
        static bool ContainsInReferences(Hashtable nspReferences, TypeReferenceExpression type)
        {
            string signature = ParserServices.LanguageService.GenerateElement(type);
            return nspReferences.ContainsKey(signature);
        }

        /// <summary>
        /// Walks from the whole reference outward through its qualifiers and returns the first one
        /// whose text is among the collected names, stopping as soon as the part just checked
        /// resolves to a namespace. So N.Outer.Inner with using N yields N, while
        /// System.Collections.Hashtable with only using System yields null, because
        /// System.Collections is a namespace and the walk ends there.
        /// </summary>
        static TypeReferenceExpression GetReferenceToDelete(Hashtable nspReferences, TypeReferenceExpression type)
        {
            TypeReferenceExpression target = type;
            TypeReferenceExpression candidate = null;
            while (target != null)
            {
                if ((candidate != null) && (candidate.GetDeclaration() is INamespaceElement))
                    return null;
                if (ContainsInReferences(nspReferences, target))
                    return target;
                candidate = target;
                target = target.Qualifier as TypeReferenceExpression;
            }
            return null;
        }

        /// <summary>
        /// Removes qualifier from its parent reference in place and restores the parent's reference
        /// kind afterwards; type, the working clone, is returned whether or not anything was
        /// removed.
        /// </summary>
        static TypeReferenceExpression DeleteQualifier(TypeReferenceExpression type, TypeReferenceExpression qualifier)
        {
            TypeReferenceExpression parent = qualifier.Parent as TypeReferenceExpression;
            if (parent == null)
                return type;

            TypeReferenceType refType = parent.TypeReferenceType;
            parent.RemoveDetailNode(qualifier);
            parent.TypeReferenceType = refType;

            return type;
        }

        /// <summary>
        /// Moves to the qualifier while the current node reports an element type, then asks the
        /// language service whether the generated text of the node reached names a built-in type;
        /// when it does, that node is handed back through builtInQualifier.
        /// </summary>
        static bool IsBuiltInType(TypeReferenceExpression type, out TypeReferenceExpression builtInQualifier)
        {
            builtInQualifier = null;

            TypeReferenceExpression target = type;
            while (target != null)
            {
                if (!target.HasElementType)
                    break;
                target = target.Qualifier as TypeReferenceExpression;
            }

            if (target == null)
                return false;

            String signature = ParserServices.LanguageService.GenerateElement(target);
            if (ParserServices.LanguageService.IsBuiltInType(signature))
            {
                builtInQualifier = target;
                return true;
            }

            return false;
        }

        /// <summary>
        /// When the built-in node is the whole reference, a new reference carrying the language's
        /// simple type name is returned; otherwise that name replaces the node inside its parent,
        /// keeping the parent's reference kind, and the modified clone is returned. False means no
        /// built-in type was found or the node has no parent reference.
        /// </summary>
        static bool TransformToBuiltInType(TypeReferenceExpression type, out TypeReferenceExpression simpleType)
        {
            simpleType = null;

            // Cloning first keeps the caller's reference unchanged by the replacement below.
            type = type.Clone() as TypeReferenceExpression;
            TypeReferenceExpression qualifier;
            if (!IsBuiltInType(type, out qualifier))
                return false;

            string language = ParserServices.LanguageService.GetLanguageID(type);
            string simpleName = ParserServices.LanguageService.GetSimpleTypeName(qualifier.FullSignature, language);
            TypeReferenceExpression alt = new TypeReferenceExpression(simpleName, SourceRange.Empty);

            if (type == qualifier)
            {
                simpleType = alt;
                return true;
            }

            TypeReferenceExpression parent = qualifier.Parent as TypeReferenceExpression;
            if (parent == null)
                return false;

            TypeReferenceType refType = parent.TypeReferenceType;
            parent.ReplaceDetailNode(qualifier, alt);
            parent.TypeReferenceType = refType;
            simpleType = type;
            return true;
        }

        /// <summary>
        /// Prefers the given file and falls back to the file holding the type reference; a null
        /// type leaves the given file as it is.
        /// </summary>
        static SourceFile ValidateFileNode(SourceFile fileNode, TypeReferenceExpression type)
        {
            if (type == null)
                return fileNode;
            if (fileNode != null)
                return fileNode;
            return type.FileNode;
        }

        /// <summary>
        /// Adds each using name of the file as both key and value; names already present are
        /// skipped so Hashtable.Add does not throw on duplicates. fileNode must not be null.
        /// </summary>
        static void CollectNamespaceReferences(Hashtable namespaceReferences, SourceFile fileNode, TypeReferenceExpression type)
        {
            if (fileNode.UsingList == null || fileNode.UsingList.Count == 0)
                return;

            for (int index = 0; index < fileNode.UsingList.Count; index++)
            {
                string name = (string)fileNode.UsingList.GetByIndex(index);
                if (!namespaceReferences.ContainsKey(name))
                    namespaceReferences.Add(name, name);
            }
        }

        /// <summary>
        /// Adds the enclosing type and namespace locations with the same duplicate guard as
        /// CollectNamespaceReferences.
        /// </summary>
        static void CollectParentTypesOrNamespaces(Hashtable namespaceReferences, TypeReferenceExpression type)
        {
            string[] names = GetParentTypesOrNamespaces(type);
            if (names == null)
                return;
            for (int i = 0; i < names.Length; i++)
            {
                string name = names[i];
                if (!namespaceReferences.ContainsKey(name))
                    namespaceReferences.Add(name, name);
            }
        }

        /// <summary>
        /// Removes one qualifier made redundant by a using or by an enclosing type or namespace.
        /// Element-type wrappers are skipped with GetInnerType before the qualifier walk. Returns
        /// the original reference when nothing can be removed, or the clone with the qualifier
        /// removed, so callers detect a change by reference identity.
        /// </summary>
        static TypeReferenceExpression DeleteRedundantQualifier(SourceFile fileNode, TypeReferenceExpression type)
        {
            if (type == null)
                return type;

            SourceFile validFileNode = ValidateFileNode(fileNode, type);
            if (validFileNode == null)
                return type;

            Hashtable namespaceReferences = new Hashtable();
            CollectNamespaceReferences(namespaceReferences, validFileNode, type);
            CollectParentTypesOrNamespaces(namespaceReferences, type);

            TypeReferenceExpression target = type.Clone() as TypeReferenceExpression;
            // The clone gets the original's parent so that resolving its qualifiers during the
            // walk sees the same usings and enclosing scopes.
            target.SetParent(type.Parent);
            TypeReferenceExpression inner = GetInnerType(target) as TypeReferenceExpression;
            if (inner == null)
                return type;

            TypeReferenceExpression nspQualifier = GetReferenceToDelete(namespaceReferences, inner);
            if (nspQualifier == null)
                return type;

            return DeleteQualifier(target, nspQualifier);
        }

        /// <summary>
        /// True when the active type already has a constructor whose parameters match
        /// constructor's. For parameterless pairs the static flag must also agree, so a static
        /// constructor does not count as the instance default constructor an ancestor declares.
        /// </summary>
        private static bool ConstructorIsExist(IElementCollection activeTypeConstructors, IMethodElement constructor)
        {
            if (activeTypeConstructors == null || constructor == null)
                return false;
            bool isStatic = constructor.IsStatic;
            foreach (IElement element in activeTypeConstructors)
            {
                IMethodElement activeConstructor = element as IMethodElement;
                if (activeConstructor == null)
                    continue;
                IParameterElementCollection parameters = activeConstructor.Parameters;
                if (SignatureHelper.ParametersMatch(ParserServices.SourceTreeResolver, parameters, constructor.Parameters))
                    if (parameters.Count != 0 || isStatic == activeConstructor.IsStatic)
                        return true;
            }
            return false;
        }

        /// <summary>
        /// True when any constructor in the collection takes at least one parameter; entries that
        /// are not methods are skipped.
        /// </summary>
        private static bool ParameterizedConstructorExist(IElementCollection activeTypeConstructors)
        {
            if (activeTypeConstructors == null)
                return false;
            foreach (IElement element in activeTypeConstructors)
            {
                IMethodElement activeConstructor = element as IMethodElement;
                if (activeConstructor == null)
                    continue;
                IParameterElementCollection parameters = activeConstructor.Parameters;
                if (parameters.Count != 0)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Lists ancestor constructors the active type does not yet match. A default ancestor
        /// constructor is left out only when skipDefaultConstructor is set and the active type
        /// declares no parameterized constructor, and with breakOnFirstFound the first addition
        /// ends the loop. Afterwards, if no default ancestor constructor was seen, the active type
        /// has none and the ancestor list holds no parameterized one either, the first constructor
        /// of System.Object among the ancestor's base types is added, even when
        /// skipDefaultConstructor is set.
        /// </summary>
        private static IElementCollection GetMissingConstructors(ITypeElement ancestorType,
            IElementCollection ancestorTypeConstructors,
            IElementCollection activeTypeConstructors,
            bool breakOnFirstFound,
            bool skipDefaultConstructor)
        {
            IElementCollection result = new IElementCollection();
            if (ancestorTypeConstructors == null || activeTypeConstructors == null)
                return result;

            // Default constructors seen count here even when the active type already matches them;
            // with breakOnFirstFound, entries after the break are never examined.
            bool foundDefaultConstructor = false;
            bool paramedConstructorExist = ParameterizedConstructorExist(activeTypeConstructors);
            foreach (IElement element in ancestorTypeConstructors)
            {
                IMethodElement ancestorConstructor = element as IMethodElement;
                if (ancestorConstructor == null)
                    continue;
                bool isDefaultConstructor = IsDefaultConstructor(ancestorConstructor);
                if (isDefaultConstructor)
                    foundDefaultConstructor = true;
                if (ConstructorIsExist(activeTypeConstructors, ancestorConstructor))
                    continue;
                if (!skipDefaultConstructor || !isDefaultConstructor || paramedConstructorExist)
                {
                    result.Add(ancestorConstructor);
                    if (breakOnFirstFound)
                        break;
                }
            }
            if (!foundDefaultConstructor && !HasDefaultConstructor(activeTypeConstructors) && !ParameterizedConstructorExist(ancestorTypeConstructors))
            {
                ITypeElement[] ancestorTypes = ancestorType.GetBaseTypes();
                // Searches from the last base type backwards and takes only System.Object; when it
                // is not among them nothing is added.
                for (int i = ancestorTypes.Length - 1; i >= 0; i--)
                {
                    ITypeElement ancestor = ancestorTypes[i];
                    if (ancestor != null && ancestor.FullName == "System.Object")
                    {
                        IElementCollection ancestorConstructors = GetConstructors(ancestor, true);
                        if (ancestorConstructors == null || ancestorConstructors.Count <= 0)
                            break;
                        result.Add(ancestorConstructors[0]);
                        break;
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// The collection must not be null; any entry passing IsDefaultConstructor makes the result
        /// true.
        /// </summary>
        private static bool HasDefaultConstructor(IElementCollection activeTypeConstructors)
        {
            foreach (IElement activeConstructor in activeTypeConstructors)
                if (IsDefaultConstructor(activeConstructor))
                    return true;
            return false;
        }

        /// <summary>
        /// This method builds a full name based on the first and second input parameters.
        /// </summary>
        /// <param name="first">The base name.</param>
        /// <param name="second">Name to be appended to the base name.</param>
        public static string GetFullName(string first, string second)
        {
            // Always joins with a dot regardless of language, so A and B give A.B; a null part
            // contributes nothing, so a null first gives .B.
            return first + STR_NameSeparator + second;
        }

        /// <summary>
        /// This method determines whether the .aspx file has no code behind. 
        /// </summary>
        /// <remarks>
        /// SolriNex will generate the .aspx.cs/.aspx.vb virtual file unless the file has code behind. 
        /// If the file has the virtual class (.aspx.cs/.aspx.vb) then the AspPageLanguage property returns the language from Page directive.
        /// </remarks>
        /// <param name="fileNode">The aspx source file element.</param>
        /// <returns>True - if file has no code file, otherwise - false.</returns>
        public static bool AspxHasNoCodeFile(SourceFile fileNode)
        {
            // A page counts as having no code file only when its code-behind file name is empty
            // and no element carries a codefile attribute; a null file gives false.
            if (fileNode == null)
                return false;
            return (String.IsNullOrEmpty(fileNode.CodeBehindFileName) && String.IsNullOrEmpty(GetAspCodeFileAttributeValue(fileNode)));
        }

        /// <summary>
        /// This method determines the type name of the Asp.net page.
        /// </summary>
        /// <param name="fileNode">The aspx file name.</param>
        /// <returns>The Asp.net page class name.</returns>
        public static String GetAspxPageClassName(SourceFile fileNode)
        {
            // A page with no code file gets ASP. plus its file name. Otherwise the page's base
            // type is used, with as many leading characters removed as the root namespace has when
            // the project uses one; an empty base type gives an empty string.
            if (fileNode == null)
                return String.Empty;
            if (AspxHasNoCodeFile(fileNode))
                return STR_FakeAspTypePrefix + fileNode.Name;
            string result = fileNode.AspPageBaseType;
            if (string.IsNullOrEmpty(result))
                return string.Empty;
            string rootNamespace = GetRootNamespaceName(fileNode);
            if (!string.IsNullOrEmpty(rootNamespace))
                result = result.Remove(0, rootNamespace.Length);
            return result;
        }

        /// <summary>
        /// This method determines whether the namespace has been specified in the active project.
        /// </summary>
        /// <param name="element">Current element.</param>
        /// <returns>The root namespace name.</returns>
        public static string GetRootNamespaceName(IElement element)
        {
            // Returns null for a null element, an element without a project element, or a project
            // that does not support a root namespace; otherwise whatever RootNamespace holds,
            // which may be empty.
            if (element == null)
                return null;
            ProjectElement project = element.Project as ProjectElement;
            if (project == null)
                return null;
            if (!project.SupportsRootNamespace)
                return null;
            return project.RootNamespace;
        }

        /// <summary>
        /// This method determines whether the active file is a .aspx.cs/.aspx.vb file.
        /// </summary>
        /// <param name="file">The current file.</param>
        /// <returns>True - if the current file is aspx code behind, otherwise - false.</returns>
        public static Boolean IsAspxCodeBehind(SourceFile file)
        {
            // A case-sensitive search for .aspx. anywhere in the name: Default.aspx.cs matches,
            // while Default.ASPX.cs and a plain Default.aspx do not.
            if (file == null)
                return false;
            string name = file.Name;
            return (name != null && name.Contains(".aspx."));
        }

        /// <summary>
        /// This method determines whether the file is an XAML file. It not based on its containg xaml code. 
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is xaml, otherwise - false</returns>
        public static Boolean IsXamlFile(SourceFile file)
        {
            // Decides by extension alone, ignoring case.
            return CheckExtension(file, STR_XamlExtension);
        }


        /// <summary>
        /// This method determines whether the file is a CSS file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is CSS, otherwise - false</returns>
        public static Boolean IsCssFile(SourceFile file)
        {
            return CheckExtension(file, ".css");
        }

        /// <summary>
        /// This method determines whether the file is a HTML file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is HTML, otherwise - false</returns>
        public static Boolean IsHtmlFile(SourceFile file)
        {
            // Either .html or .htm, compared without regard to case.
            return (CheckExtension(file, ".html") || CheckExtension(file, ".htm"));
        }

        /// <summary>
        /// This method determines whether the file is a XML Schema file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is XML Schema file, otherwise - false</returns>
        public static Boolean IsXsdFile(SourceFile file)
        {
            return CheckExtension(file, ".xsd");
        }

        /// <summary>
        /// This method determines whether the file is a .NET Resources file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is .NET Resources, otherwise - false</returns>
        public static Boolean IsResXFile(SourceFile file)
        {
            return CheckExtension(file, ".resx");
        }

        /// <summary>
        /// This method determines whether the file is a Web Service Description (WSDL) file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is WSDL file, otherwise - false</returns>
        public static Boolean IsWsdlFile(SourceFile file)
        {
            return CheckExtension(file, ".wsdl");
        }

        /// <summary>
        /// This method determines whether the file is an ASP.NET page file.
        /// It is checked by file name extension first and only if failed files DotNetLanguage field will be checked.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is an ASP.NET page, otherwise - false</returns>
        public static Boolean IsAspxFile(ISourceFile file)
        {
            // GetFileExtension returns an empty string for a null file, which no extension test
            // accepts. A file whose extension is not an ASP.NET one still counts when it is a
            // SourceFile whose page language is anything but Unknown.
            string extension = GetFileExtension(file);
            if (IsAspxFileExtension(extension))
                return true;
            SourceFile targetSourceFile = file as SourceFile;
            if (targetSourceFile != null)
            {
                DotNetLanguageType language = targetSourceFile.AspPageLanguage;
                // unfortunate, but simple check is possible only
                if (language != DotNetLanguageType.Unknown)
                    return true;
            }

            return false;
        }

        /// <summary>
        /// This method determines whether the file is a JavaScript file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is JavaScript file, otherwise - false</returns>
        public static Boolean IsJavaScriptFile(SourceFile file)
        {
            // A null file gives false before the extension is read; only .js, compared ignoring
            // case, counts.
            if (file == null)
                return false;
            string extension = GetFileExtension(file);
            return IsJavaScriptFileExtension(extension);
        }

        /// <summary>
        /// This method determines the code language of a Razor file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>The language of code in the Razor file, otherwise - an empty string</returns>
        public static String GetRazorLanguage(ISourceFile file)
        {
            // Returns CSharp for .cshtml and Basic for .vbhtml, ignoring case; any other or
            // missing extension gives an empty string.
            string extension = GetFileExtension(file);
            if (extension == null || extension.Length == 0)
                return String.Empty;

            if (String.Compare(extension, ".cshtml", true) == 0)
                return "CSharp";
            if (String.Compare(extension, ".vbhtml", true) == 0)
                return "Basic";
            return String.Empty;
        }

        /// <summary>
        /// This method determines whether the file is a Razor file.
        /// </summary>
        /// <param name="file">The source file.</param>
        /// <returns>True - if the current file is Razor, otherwise - false</returns>
        public static Boolean IsRazorFile(ISourceFile file)
        {
            // Same two extensions as GetRazorLanguage; null files and files without an extension
            // give false.
            string extension = GetFileExtension(file);
            if (extension == null || extension.Length == 0)
                return false;

            return IsRazorFile(extension);
        }

        /// <summary>
        /// This method determines whether a string matches another string.
        /// If the language is case-insensitive, the strings will be compared without regard to case.
        /// </summary>
        /// <remarks>
        /// This method can be applied to any valid identifier such as a class or method name, 
        /// namespace, etc.
        /// </remarks>
        /// <param name="caseSensitive">Is the language case sensitive?</param>
        /// <param name="srcName">This is the source name.</param>
        /// <param name="dstName">This is the name being compared.</param>
        /// <returns>True - if the names match or false if their names don't match.</returns>
        static public bool NamesMatch(string srcName, string dstName, bool caseSensitive)
        {
            // Uses the invariant culture, so results do not depend on the current culture; two
            // nulls match, while null against a non-null name does not.
            return (String.Compare(srcName, dstName, !caseSensitive, CultureInfo.InvariantCulture) == 0);
        }

        /// <summary>
        /// This method determines whether an active element 
        /// name matches a specified name.
        /// </summary>
        /// <remarks>
        /// This method handles everything, so you don't need to
        /// check your source language or do any special tricks.
        /// </remarks>
        /// <param name="element">The element being compared 
        /// with a specified name.</param>
        /// <param name="name">The name to compare with the 
        /// specified element.</param>
        /// <returns>True - if the names match or false if their names don't match.</returns>
        static public bool NamesMatch(LanguageElement element, string name)
        {
            // The case rule comes from the element's project, and an element without one is
            // compared ignoring case.
            return NamesMatch(element, name, IsCaseSensitive(element));
        }

        /// <summary>
        /// This method determines whether a source element's 
        /// name matches a specified name.
        /// </summary>
        /// <remarks>
        /// This method handles everything, so you don't need to
        /// check your source language or do any special tricks.
        /// Just send in the name of your element and the name of 
        /// the word you're checking against. 
        /// </remarks>
        /// <param name="element">The element being compared 
        /// with a specified name.</param>
        /// <param name="name">The name to compare with the 
        /// specified element.</param>
        /// <param name="isCaseSensitive">Is the language case sensitive?</param>
        /// <returns>True - if the names match or false if their names don't match.</returns>
        static public bool NamesMatch(LanguageElement element, string name, bool isCaseSensitive)
        {
            if (element == null)
                return false;
            // Compares against the element's signature part, not its raw name: brackets,
            // parentheses and at signs are stripped and the generic arity is appended, so a
            // generic class List with one type parameter matches List`1 but not List.
            return NamesMatch(GetSignaturePart(element), name, isCaseSensitive);
        }

        /// <summary>
        /// Both names are signature parts, and the case rule is the first element's.
        /// </summary>
        static public bool NamesMatch(LanguageElement first, LanguageElement second)
        {
            if ((first == null) || (second == null))
                return false;
            string firstName = GetSignaturePart(first);
            string secondName = GetSignaturePart(second);
            return NamesMatch(firstName, secondName, IsCaseSensitive(first));
        }

        static public bool DeclarationsMatch(ISourceTreeResolver resolver, IElement first, IElement second)
        {
            return LiteModelUtils.DeclarationsMatch(resolver, first, second);
        }

        static public bool DeclarationsMatch(ISourceTreeResolver resolver, IElement first, IElement second, bool checkOverriden)
        {
            return LiteModelUtils.DeclarationsMatch(resolver, first, second, checkOverriden);
        }

        /// <summary>
        /// Compares the element's dotted location, not its signature part, under the element's case
        /// rule.
        /// </summary>
        public static bool LocationsMatch(LanguageElement element, string location)
        {
            if (element == null)
                return false;
            return NamesMatch(element.Location, location, IsCaseSensitive(element));
        }

        /// <summary>
        /// Non-recursive by default, so only direct children are returned.
        /// </summary>
        static public LanguageElementCollection GetTypes(LanguageElement element)
        {
            return GetTypes(element, false);
        }

        /// <summary>
        /// Returns a new collection, empty for a null element; with findRecursive the element
        /// itself is included when it is a type, and descent passes only through type children, as
        /// CollectElements describes.
        /// </summary>
        static public LanguageElementCollection GetTypes(LanguageElement element, bool findRecursive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;
            CollectElements(result, element, findRecursive, ElementFilters.Type);
            return result;
        }

        static public LanguageElementCollection GetNamespaces(LanguageElement element)
        {
            return GetNamespaces(element, false);
        }

        /// <summary>
        /// As GetTypes, but for namespaces; recursive descent passes only through namespaces.
        /// </summary>
        static public LanguageElementCollection GetNamespaces(LanguageElement element, bool findRecursive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;
            CollectElements(result, element, findRecursive, ElementFilters.Namespace);
            return result;
        }

        static public LanguageElementCollection GetTypesOrNamespaces(LanguageElement element)
        {
            return GetTypesOrNamespaces(element, false);
        }

        /// <summary>
        /// Recursive descent passes through both types and namespaces, so types inside nested
        /// namespaces are reached here.
        /// </summary>
        static public LanguageElementCollection GetTypesOrNamespaces(LanguageElement element, bool findRecursive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;
            CollectElements(result, element, findRecursive, ElementFilters.TypeOrNamespace);
            return result;
        }

        static public LanguageElementCollection GetMembers(LanguageElement element)
        {
            return GetMembers(element, false);
        }

        /// <summary>
        /// Which nodes count is decided by ElementFilters.Member, and recursive descent passes only
        /// through nodes that pass it.
        /// </summary>
        static public LanguageElementCollection GetMembers(LanguageElement element, bool findRecursive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;
            CollectElements(result, element, findRecursive, ElementFilters.Member);
            return result;
        }

        static public LanguageElementCollection GetNonPrivateMembers(LanguageElement element)
        {
            return GetNonPrivateMembers(element, false);
        }

        /// <summary>
        /// Same as GetMembers with ElementFilters.NonPrivateMember as the filter.
        /// </summary>
        static public LanguageElementCollection GetNonPrivateMembers(LanguageElement element, bool findRecursive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;
            CollectElements(result, element, findRecursive, ElementFilters.NonPrivateMember);
            return result;
        }

        /// <summary>
        /// Collects the comments of every code element in nodes together with those of their
        /// descendants; nodes that are not code elements add nothing.
        /// </summary>
        static public CommentCollection GetCommentsFromNodes(NodeList nodes)
        {
            CommentCollection result = new CommentCollection();
            for (int index = 0; index < nodes.Count; index++)
            {
                CodeElement element = nodes[index] as CodeElement;
                result.AddRange(GetComments(element));
            }
            return result;
        }

        /// <summary>
        /// Appends into an existing collection instead of building one per node; null arguments do
        /// nothing.
        /// </summary>
        static public void GetCommentsFromNodes(CommentCollection comments, NodeList nodes)
        {
            if (comments == null || nodes == null)
                return;
            for (int index = 0; index < nodes.Count; index++)
            {
                CodeElement element = nodes[index] as CodeElement;
                GetComments(comments, element);
            }
        }

        /// <summary>
        /// Returns the file's AllComments directly; unlike the other overloads there is no null
        /// check, so a null file throws.
        /// </summary>
        static public CommentCollection GetComments(SourceFile file)
        {
            return file.AllComments;
        }

        /// <summary>
        /// Depth-first: the element's own comments, then those under its detail nodes, then those
        /// under its child nodes.
        /// </summary>
        static public void GetComments(CommentCollection comments, CodeElement element)
        {
            if (comments == null || element == null)
                return;
            comments.AddRange(element.Comments);
            GetCommentsFromNodes(comments, element.DetailNodes);
            GetCommentsFromNodes(comments, element.Nodes);
        }

        /// <summary>
        /// Same order as the appending overload, but into a new collection, empty for a null
        /// element.
        /// </summary>
        static public CommentCollection GetComments(CodeElement element)
        {
            CommentCollection result = new CommentCollection();
            if (element != null)
            {
                result.AddRange(element.Comments);
                GetCommentsFromNodes(result, element.DetailNodes);
                GetCommentsFromNodes(result, element.Nodes);
            }
            return result;
        }

        static public string GetElementTypeName(LanguageElement element)
        {
            return ParserUtils.GetElementTypeName(element);
        }

        static public TypeReferenceExpression GetElementType(LanguageElement element)
        {
            return ParserUtils.GetElementType(element);
        }

        /// <summary>
        /// Returns the macro whose name range equals range exactly; null for a null file, an empty
        /// range or a file without macros.
        /// </summary>
        static public MacroInfo GetMacroInfo(SourceFile fileNode, SourceRange range)
        {
            if (fileNode == null || range.IsEmpty)
                return null;

            MacroInfoCollection infos = fileNode.MacroRanges;
            if (infos == null || infos.Count == 0)
                return null;

            foreach (MacroInfo info in infos.Values)
            {
                SourceRange macro = info.MacroNameRange;
                if (macro == range)
                    return info;
            }

            return null;
        }

        /// <summary>
        /// Returns the first macro whose name range contains point, in the order the macro
        /// collection's values enumerate.
        /// </summary>
        static public MacroInfo GetMacroInfo(SourceFile fileNode, SourcePoint point)
        {
            if (fileNode == null || point.IsEmpty)
                return null;

            MacroInfoCollection infos = fileNode.MacroRanges;
            if (infos == null || infos.Count == 0)
                return null;

            foreach (MacroInfo info in infos.Values)
            {
                SourceRange macro = info.MacroNameRange;
                if (macro.Contains(point))
                    return info;
            }

            return null;
        }

        /// <summary>
        /// Returns start when it is a type, enum or delegate declaration, else its enclosing class,
        /// interface, struct or module; start must not be null.
        /// </summary>
        static public LanguageElement GetParentOrCurrentType(LanguageElement start)
        {
            if (IsTypeDeclaration(start))
                return start;
            return start.GetParentClassInterfaceStructOrModule();
        }

        /// <summary>
        /// Case-sensitive by default; items that are not language elements are skipped and the
        /// first match in enumeration order is returned.
        /// </summary>
        static public LanguageElement FindElement(ICollection elements, string name)
        {
            return FindElement(elements, name, true);
        }

        static public LanguageElement FindElement(ICollection elements, string name, bool caseSensitive)
        {
            if (elements == null || elements.Count == 0)
                return null;

            IEnumerator enumerator = elements.GetEnumerator();
            while (enumerator.MoveNext())
            {
                LanguageElement element = enumerator.Current as LanguageElement;
                if (element != null && NamesMatch(element, name, caseSensitive))
                    return element;
            }
            return null;
        }

        static public LanguageElementCollection FindElements(LanguageElementCollection elements, string name)
        {
            return FindElements(elements, name, true);
        }

        /// <summary>
        /// Keeps every match in collection order; the result is never null.
        /// </summary>
        static public LanguageElementCollection FindElements(LanguageElementCollection elements, string name, bool caseSensitive)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (elements == null || elements.Count == 0)
                return result;

            for (int processCount = elements.Count, index = 0;
                index < processCount; index++)
            {
                LanguageElement element = elements[index];
                if (element != null && NamesMatch(element, name, caseSensitive))
                    result.Add(element);
            }
            return result;
        }

        /// <summary>
        /// Resolves a dotted name step by step: for A.B.C it finds A among elements, B among A's
        /// direct nodes and C among B's nodes, returning null as soon as a segment has no match. A
        /// name without a dot is a single lookup. The first segment is compared case-sensitively,
        /// later ones under each candidate's project case rule.
        /// </summary>
        static public LanguageElement FindElementByFullName(LanguageElementCollection elements, string fullName)
        {
            if (elements == null || elements.Count == 0 || fullName == null || fullName.Length == 0)
                return null;

            if (fullName.IndexOf(CHAR_Separator) < 0)
                return FindElement(elements, fullName);

            string[] nameParts = fullName.Split(CHAR_Separator);

            int matchIndex = 0;
            string name = nameParts[matchIndex];
            LanguageElement result = FindElement(elements, name);
            if (result == null)
                return null;

            string match = String.Empty;
            LanguageElement current = result;
            NodeList nodes = result.Nodes;
            for (matchIndex = 1; matchIndex < nameParts.Length; matchIndex++)
            {
                current = null;
                match = nameParts[matchIndex];
                for (int index = 0; index < nodes.Count; index++)
                {
                    LanguageElement element = nodes[index] as LanguageElement;
                    if (element != null && NamesMatch(element, match))
                    {
                        current = element;
                        break;
                    }
                }
                if (current == null)
                    return null;
                nodes = current.Nodes;
            }

            return current;
        }

        /// <summary>
        /// Case-sensitive by default; only direct members are searched.
        /// </summary>
        static public LanguageElement FindMember(LanguageElement element, string name)
        {
            return FindMember(element, name, true);
        }

        static public LanguageElement FindMember(LanguageElement element, string name, bool caseSensitive)
        {
            return FindElement(GetMembers(element), name, caseSensitive);
        }

        static public LanguageElementCollection FindMembers(LanguageElement element, string name)
        {
            return FindMembers(element, name, true);
        }

        /// <summary>
        /// Returns every direct member with the name, so all overloads appear.
        /// </summary>
        static public LanguageElementCollection FindMembers(LanguageElement element, string name, bool caseSensitive)
        {
            return FindElements(GetMembers(element), name, caseSensitive);
        }

        static public LanguageElementCollection FindNonPrivateMembers(LanguageElement element, string name)
        {
            return FindNonPrivateMembers(element, name, true);
        }

        static public LanguageElementCollection FindNonPrivateMembers(LanguageElement element, string name, bool caseSensitive)
        {
            return FindElements(GetNonPrivateMembers(element), name, caseSensitive);
        }

        /// <summary>
        /// Defaults to a non-recursive, case-insensitive search.
        /// </summary>
        static public LanguageElement FindTypeOrNamespace(LanguageElement element, string name)
        {
            return FindTypeOrNamespace(element, name, false, false);
        }

        /// <summary>
        /// A simple name is looked up among the element's type and namespace children, directly or
        /// recursively. A dotted name is appended to the element's own location and sought as a
        /// full location among all nested types and namespaces, ignoring recursive: for element N
        /// and name Inner.Deep the location N.Inner.Deep is sought.
        /// </summary>
        static public LanguageElement FindTypeOrNamespace(LanguageElement element, string name, bool recursive, bool caseSensitive)
        {
            if (element == null || name == null || name.Length == 0)
                return null;
            if (NameIsComposite(name))
            {
                string fullLocation = element.Location + CHAR_Separator + name;
                return FindTypeOrNamespaceByLocation(element, fullLocation, caseSensitive);
            }
            return FindElement(GetTypesOrNamespaces(element, recursive), name, caseSensitive);
        }

        /// <summary>
        /// First element whose location equals location under the given case rule; null for empty
        /// input.
        /// </summary>
        static public LanguageElement FindElementByLocation(LanguageElementCollection elements, string location, bool caseSensitive)
        {
            if (elements == null || elements.Count == 0 || location == null || location == String.Empty)
                return null;

            for (int elementIndex = 0; elementIndex < elements.Count; elementIndex++)
            {
                LanguageElement element = elements[elementIndex];
                if (element != null && NamesMatch(element.Location, location, caseSensitive))
                    return element;
            }
            return null;
        }

        /// <summary>
        /// Unlike FindElementByLocation it returns null, not an empty collection, for empty input,
        /// and it uses each element's own project case rule.
        /// </summary>
        static public LanguageElementCollection FindElementsByLocation(LanguageElementCollection elements, string location)
        {
            if (elements == null || elements.Count == 0 || location == null || location == String.Empty)
                return null;

            LanguageElementCollection result = new LanguageElementCollection();
            for (int elementIndex = 0; elementIndex < elements.Count; elementIndex++)
            {
                LanguageElement element = elements[elementIndex];
                if (element != null && LocationsMatch(element, location))
                    result.Add(element);
            }
            return result;
        }

        /// <summary>
        /// Searches all nested namespaces and always ignores case.
        /// </summary>
        static public Namespace FindNamespaceByLocation(LanguageElement element, string location)
        {
            LanguageElement result = FindElementByLocation(GetNamespaces(element, true), location, false);
            return result as Namespace;
        }

        static public LanguageElement FindTypeOrNamespaceByLocation(LanguageElement element, string location, bool caseSensitive)
        {
            return FindElementByLocation(GetTypesOrNamespaces(element, true), location, caseSensitive);
        }

        static public LanguageElementCollection FindTypesOrNamespacesByLocation(LanguageElement element, string location)
        {
            return FindElementsByLocation(GetTypesOrNamespaces(element, true), location);
        }

        /// <summary>
        /// Searches each element's nested types and namespaces and concatenates the matches;
        /// elements itself must not be null.
        /// </summary>
        static public LanguageElementCollection FindTypesOrNamespacesByLocation(LanguageElementCollection elements, string location)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            for (int index = 0; index < elements.Count; index++)
            {
                LanguageElementCollection results = FindTypesOrNamespacesByLocation(elements[index], location);
                if (results != null && results.Count > 0)
                    result.AddRange(results);
            }
            return result;
        }

        static public LanguageElement FindTypeOrNamespaceInParents(LanguageElement element, string name)
        {
            return FindTypeOrNamespaceInParents(element, name, true);
        }

        /// <summary>
        /// Searches outward for a type or namespace named name: at each level the direct type and
        /// namespace children are tried, then the level itself, then the walk moves to the next
        /// enclosing type or namespace, skipping other scopes. Starting at method M of class C in
        /// namespace N it tries M's children, M, C's children, C, N's children and N; null when
        /// nothing matches.
        /// </summary>
        static public LanguageElement FindTypeOrNamespaceInParents(LanguageElement element, string name, bool caseSensitive)
        {
            LanguageElement result = null;
            LanguageElement current = element;
            while (current != null)
            {
                result = FindTypeOrNamespace(current, name, false, caseSensitive);
                if (result != null)
                    return result;
                if (NamesMatch(current, name, caseSensitive))
                    return current;
                current = current.Parent;
                while (current != null && !IsTypeDeclarationOrNamespace(current))
                    current = current.Parent;
            }
            return result;
        }

        static public LanguageElement FindLocalDeclaration(LanguageElement element)
        {
            return LiteModelUtils.FindLocalDeclaration(element) as LanguageElement;
        }

        static public LanguageElement FindLocalDeclaration(LanguageElement start, string name)
        {
            return LiteModelUtils.FindLocalDeclaration(start, name) as LanguageElement;
        }

        /// <summary>
        /// Returns the field a name refers to. A variable element is returned only when it is a
        /// field. A reference counts when it is unqualified and no local declaration of that name
        /// is in scope, or when it is qualified by this; any other qualifier gives null. The field
        /// is then sought in the enclosing type and outward.
        /// </summary>
        static public LanguageElement FindFieldDeclaration(LanguageElement element)
        {
            if (element is BaseVariable)
            {
                if (((BaseVariable)element).IsField)
                    return element;
                return null;
            }

            ElementReferenceExpression field = element as ElementReferenceExpression;
            if (field == null)
                return null;

            if (field.Qualifier == null)
            {
                LanguageElement localDeclaration = FindLocalDeclaration(element);
                if (localDeclaration != null)
                    return null;
            }
            else if (field.Qualifier is ThisReferenceExpression == false)
            {
                return null;
            }

            return FindFieldDeclaration(field.GetParentClassInterfaceStructOrModule(), field);
        }

        /// <summary>
        /// Enums and delegate definitions count as type declarations here, besides anything derived
        /// from TypeDeclaration.
        /// </summary>
        static public bool IsTypeDeclaration(LanguageElement element)
        {
            return ((element is TypeDeclaration) ||
                    (element is Enumeration) ||
                    (element is DelegateDefinition));
        }

        /// <summary>
        /// Checks the element type tag only; element must not be null.
        /// </summary>
        static public bool IsClassOrStruct(LanguageElement element)
        {
            return (element.ElementType == LanguageElementType.ClassTypeDeclaration ||
                    element.ElementType == LanguageElementType.StructTypeDeclaration);
        }

        static public bool IsEventHandler(IMethodElement method)
        {
            return LiteModelUtils.IsEventHandler(method);
        }

        /// <summary>
        /// Recognizes the constructor shape used by runtime serialization: exactly two parameters,
        /// a SerializationInfo followed by a StreamingContext, each checked by full name.
        /// </summary>
        static public bool IsSerializationConstructor(IMethodElement method)
        {
            if (method == null)
                return false;

            if (method.MethodType != MethodTypeEnum.Constructor)
                return false;

            if (method.Parameters.Count != 2)
                return false;

            IParameterElement firstParameter = method.Parameters[0];
            IParameterElement secondParameter = method.Parameters[1];

            return (firstParameter != null && secondParameter != null &&
                    firstParameter.Is("System.Runtime.Serialization.SerializationInfo") &&
                    secondParameter.Is("System.Runtime.Serialization.StreamingContext"));
        }

        /// <summary>
        /// True by element type tag or by runtime type; element must not be null.
        /// </summary>
        static public bool IsInterface(LanguageElement element)
        {
            return ((element.ElementType == LanguageElementType.InterfaceTypeDeclaration) ||
                    (element is Interface));
        }

        static public bool IsInterfaceImplementedMember(IMemberElement member)
        {
            return LiteModelUtils.IsInterfaceImplementedMember(member);
        }

        static public bool IsInterfaceImplementedMember(IMemberElement member, out IMemberElement interfaceMember)
        {
            return LiteModelUtils.IsInterfaceImplementedMember(member, out interfaceMember);
        }

        /// <summary>
        /// Uses the global source tree resolver from ParserServices.
        /// </summary>
        static public IMemberElement GetInterfaceImplementedMember(IMemberElement member)
        {
            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            return LiteModelUtils.GetInterfaceImplementedMember(member, resolver);
        }

        /// <summary>
        /// The name prefix test is a quick, case-sensitive filter that admits both WebMethod and
        /// WebMethodAttribute; only then is the attribute resolved and its declaration's full name
        /// compared with the web method attribute type, ignoring case. Without a source model
        /// service the answer is false.
        /// </summary>
        static private bool IsWebMethodAttribute(IAttributeElement attr)
        {
            if (ParserServices.SourceModelService == null)
                return false;

            if (attr == null || String.IsNullOrEmpty(attr.Name) ||
                !attr.Name.StartsWith("WebMethod"))
                return false;

            IElement declaration = ParserServices.SourceModelService.GetDeclaration(attr, false);
            return (declaration != null && String.Compare(declaration.FullName, "System.Web.Services.WebMethodAttribute", true) == 0);
        }

        /// <summary>
        /// True as soon as one of the method's attributes resolves to the web method attribute.
        /// </summary>
        static public bool IsWebMethod(IMethodElement method)
        {
            if (method == null)
                return false;
            int attributeCount = method.Attributes != null ? method.Attributes.Count : 0;
            if (attributeCount == 0)
                return false;
            for (int index = 0; index < attributeCount; index++)
            {
                IAttributeElement attr = method.Attributes[index];
                if (IsWebMethodAttribute(attr))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Compares the lowered name, so any casing of InitializeComponent matches.
        /// </summary>
        static public bool IsInitializeComponent(IMethodElement method)
        {
            return (method != null && method.Name != null && method.Name.ToLower() == "initializecomponent");
        }

        /// <summary>
        /// Matches the attribute by its written name only, DllImport or DllImportAttribute with
        /// exact case and no namespace, and requires at least one argument; the attribute is not
        /// resolved.
        /// </summary>
        static public bool HasDllImportAttribute(IMethodElement method)
        {
            if (method == null)
                return false;
            int attributeCount = method.Attributes != null ? method.Attributes.Count : 0;
            if (attributeCount == 0)
                return false;
            for (int index = 0; index < attributeCount; index++)
            {
                IAttributeElement attr = method.Attributes[index];
                if (attr != null)
                {
                    string name = attr.Name;
                    if (name == "DllImport" || name == "DllImportAttribute")
                    {
                        if (attr.Arguments != null && attr.Arguments.Count > 0)
                            return true;
                    }
                }
            }

            return false;
        }

        static public bool IsNamespace(LanguageElement element)
        {
            return ((element is Namespace));
        }

        static public bool IsTypeDeclarationOrNamespace(LanguageElement element)
        {
            return (IsTypeDeclaration(element) || IsNamespace(element));
        }

        static public bool IsMember(LanguageElement element)
        {
            // Type declarations count as members too, so nested types are included, and so do enum
            // elements.
            return (IsTypeDeclaration(element) || (element is Member) || (element is EnumElement));
        }

        /// <summary>
        /// Enum elements are always treated as non-private; types and members are non-private
        /// unless their visibility is exactly Private.
        /// </summary>
        static public bool IsNonPrivateMember(LanguageElement element)
        {
            if (element is EnumElement)
                return true;

            if (IsTypeDeclaration(element) || (element is Member))
            {
                AccessSpecifiedElement member = (AccessSpecifiedElement)element;
                return (member.Visibility != MemberVisibility.Private);
            }
            return false;
        }

        /// <summary>
        /// Enum elements are never reported static; any other member reports its own static flag.
        /// </summary>
        static public bool IsStaticMember(LanguageElement element)
        {
            if (element is EnumElement)
                return false;
            if (!IsMember(element))
                return false;
            AccessSpecifiedElement member = (AccessSpecifiedElement)element;
            return member.IsStatic;
        }

        static public bool IsEnumElement(LanguageElement element)
        {
            return (element != null && (element is EnumElement));
        }

        /// <summary>
        /// Keeps the source files containing text, wrapping each with the positions the text
        /// searcher found. An open file is searched in its current document text, a closed one by
        /// its file name on disk; entries that are not source files are skipped, and a null list
        /// gives an empty one.
        /// </summary>
        static public NodeList FilterSourceFiles(NodeList files, string text)
        {
            NodeList result = new NodeList();
            if (files == null)
                return result;

            for (int processCount = files.Count, index = 0;
                index < processCount; index++)
            {
                SourceFile file = files[index] as SourceFile;
                if (file != null)
                {
                    int[] positions = null;
                    if (file.IsOpened)
                    {
                        string fileText = GetOpenedFileNodeText(file);
                        positions = DevExpress.SolriNex.Text.TextSearcher.SearchInText(fileText, text);
                    }
                    else
                        positions = DevExpress.SolriNex.Text.TextSearcher.Search(file.Name, text);
                    if (positions != null && positions.Length > 0)
                        result.Add(new FilteredSourceFile(file, positions));
                }
            }

            return result;
        }

        /// <summary>
        /// Gathers every variable declared inside scope, throwing for a null scope. For an accessor
        /// its implicit variable and its parent member's parameters come first, for a method its
        /// implicit variable; then all variables under detail nodes and child nodes are added,
        /// descending into nested blocks.
        /// </summary>
        static public ArrayList CollectLocalDeclarations(LanguageElement scope)
        {
            if (scope == null)
                throw new ArgumentNullException("scope");

            ArrayList result = new ArrayList();
            if (scope is Accessor)
            {
                Accessor accessor = (Accessor)scope;
                if (accessor.HasImplicitVariable)
                    result.Add(accessor.ImplicitVariable);

                MemberWithParameters parentProperty = accessor.Parent as MemberWithParameters;
                if (parentProperty != null && parentProperty.ParameterCount > 0)
                    result.AddRange(parentProperty.Parameters);
            }
            if (scope is Method)
            {
                Method method = (Method)scope;
                if (method.HasImplicitVariable)
                    result.Add(method.ImplicitVariable);
            }


            result.AddRange(GetLocalDeclarationsFromNodeList(scope.DetailNodes));
            result.AddRange(GetLocalDeclarationsFromNodeList(scope.Nodes));
            return result;
        }

        /// <summary>
        /// The scope is the local's enclosing method, else property, else event; a local outside
        /// all three yields an empty list, and a null local throws.
        /// </summary>
        static public ArrayList CollectAssignments(LanguageElement local)
        {
            if (local == null)
                throw new ArgumentNullException("local");

            ArrayList result = new ArrayList();
            LanguageElement localScope = local.GetParentMethod();
            if (localScope == null)
                localScope = local.GetParentProperty();
            if (localScope == null)
                localScope = local.GetParentEvent();
            if (localScope != null)
                result.AddRange(CollectAssignments(localScope, local));
            return result;
        }

        /// <summary>
        /// One result per name, in the same order; an entry is null when RequestNamespace returns
        /// null for that name.
        /// </summary>
        static public Namespace[] RequestNamespaces(LanguageElementCollection list, string[] fullNames)
        {
            if (list == null || fullNames == null || fullNames.Length == 0)
                return new Namespace[0];
            int itemCount = fullNames.Length;
            Namespace[] result = new Namespace[itemCount];
            for (int index = 0; index < itemCount; index++)
                result[index] = RequestNamespace(list, fullNames[index]);
            return result;
        }

        /// <summary>
        /// Finds or creates the namespace chain for a dotted name inside list and returns the
        /// innermost namespace. Segments are looked up among the previous namespace's types and
        /// namespaces; once one is missing, it and every later segment are created without further
        /// search, the first new one going into list or the last namespace found. For list holding
        /// A and name A.B.C, A is found, B is created under A and C under B, and C is returned.
        /// Without a source model service nothing is created and null is returned.
        /// </summary>
        static public Namespace RequestNamespace(LanguageElementCollection list, string fullName)
        {
            if (list == null || fullName == null || fullName.Length == 0)
                return null;

            if (ParserServices.HasSourceModelService == false)
                return null;

            LanguageElementCollection collection = list;
            Namespace result = null;
            LanguageElement match = null;
            foreach (string nsName in fullName.Split(CHAR_Separator))
            {
                if (collection != null)
                    match = FindElement(collection, nsName);
                if (match == null)
                {
                    collection = null;
                    match = null;
                    Namespace nextNamespace = new Namespace(nsName);
                    if (result == null)
                        list.Add(nextNamespace);
                    else
                        result.AddNode(nextNamespace);
                    result = nextNamespace;
                }
                else if (match is Namespace)
                {
                    result = (Namespace)match;
                    collection = GetTypesOrNamespaces(result);
                }
            }
            return result;
        }

        /// <summary>
        /// Puts element into the namespace named namespaceFullName, creating it in collector if
        /// needed; when no namespace comes back, as for an empty name or a missing source model
        /// service, the element goes straight into collector.
        /// </summary>
        static public void PlaceElementToCollector(LanguageElementCollection collector,
            string namespaceFullName, LanguageElement element)
        {
            if (collector == null || namespaceFullName == null || element == null)
                return;

            Namespace scope = SourceModelUtils.RequestNamespace(collector, namespaceFullName);
            if (scope == null)
            {
                if (collector != null)
                    collector.Add(element);
            }
            else
                scope.AddNode(element);
        }

        /// <summary>
        /// Returns every element of the tree under scope, at any depth, whose range lies wholly
        /// inside range, so a selected statement and its nested expressions all appear.
        /// </summary>
        static public LanguageElementCollection GetSelectedNodes(LanguageElement scope, SourceRange range)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (scope == null || range.IsEmpty)
                return result;

            SourceTreeEnumerator enumerator = new SourceTreeEnumerator(scope);
            while (enumerator.MoveNext())
            {
                LanguageElement element = enumerator.Current as LanguageElement;
                if (element != null && range.Contains(element.Range))
                    result.Add(element);
            }
            return result;
        }

        /// <summary>
        /// With checkNodes a null side yields the other, an element that parents the other is
        /// returned, and identical elements return themselves; without it, or when none of these
        /// apply, the depth-based search decides, returning null when either is null.
        /// </summary>
        static public LanguageElement GetCommonParent(LanguageElement firstElement, LanguageElement secondElement, bool checkNodes)
        {
            if (firstElement == null && secondElement == null)
                return null;

            if (checkNodes)
            {
                if (firstElement == null)
                    return secondElement;
                if (secondElement == null)
                    return firstElement;
                if (firstElement.Parents(secondElement))
                    return firstElement;
                if (secondElement.Parents(firstElement))
                    return secondElement;
                if (firstElement == secondElement)
                    return firstElement;
            }
            return GetCommonParent(firstElement, secondElement);
        }

        /// <summary>
        /// Depth-based search: the deeper element is raised until both stand at the same level,
        /// then both climb until they meet or become siblings, whose shared parent is the result.
        /// With first at depth 3 and second at depth 5, second climbs two levels; if they then
        /// differ and are not siblings, first climbs one level and on the next pass second follows
        /// it. Null when a chain runs out.
        /// </summary>
        static public LanguageElement GetCommonParent(LanguageElement firstElement, LanguageElement secondElement)
        {
            if (firstElement == null)
                return null;
            if (secondElement == null)
                return null;

            int firstLevel = firstElement.LevelsDeep;
            int secondLevel = secondElement.LevelsDeep;

            LanguageElement newParent = null;
            do
            {
                // Negative when first is the deeper one; the loop then does nothing and first
                // climbs below.
                int difference = secondLevel - firstLevel;
                for (int index = 0; index < difference; index++)
                {
                    secondElement = secondElement.Parent;
                    secondLevel--;
                }

                if (secondElement == null)
                    return null;

                if (firstElement == secondElement)
                    return firstElement;

                if (firstElement.IsSibling(secondElement))
                    newParent = firstElement.Parent;
                else
                {
                    firstElement = firstElement.Parent;
                    firstLevel--;
                    if (firstElement == null)
                        return null;
                }
            } while (newParent == null);

            return newParent;
        }

        /// <summary>
        /// Folds the list pairwise with checkNodes enabled, so a single element returns itself and
        /// a null entry leaves the previous result unchanged.
        /// </summary>
        static public LanguageElement GetCommonParent(LanguageElementCollection elements)
        {
            if (elements == null || elements.Count == 0)
                return null;
            LanguageElement result = elements[0];
            for (int index = 1; index < elements.Count; index++)
            {
                LanguageElement element = elements[index];
                result = GetCommonParent(result, element, true);
            }
            return result;
        }

        /// <summary>
        /// Detail nodes and child nodes are kept in separate lists, so the node is removed from the
        /// one it belongs to.
        /// </summary>
        static public void RemoveNodeFromParent(LanguageElement node)
        {
            if (node == null)
                return;

            LanguageElement parent = node.Parent;
            if (parent == null)
                return;

            if (node.IsDetailNode)
                parent.RemoveDetailNode(node);
            else
                parent.RemoveNode(node);
        }

        /// <summary>
        /// Depth-first over nodes: each language element that NodeIsAffectedByRange accepts is
        /// added before its descendants, detail nodes before child nodes, and every element is
        /// descended into whether or not it was affected.
        /// </summary>
        static public void GetNodesAffectedByRange(ArrayList result, NodeList nodes, SourceRange range)
        {
            if (result == null || nodes == null || range == SourceRange.Empty)
                return;

            for (int index = 0; index < nodes.Count; index++)
            {
                if (nodes[index] is LanguageElement)
                {
                    LanguageElement detail = (LanguageElement)nodes[index];
                    if (NodeIsAffectedByRange(detail, range))
                        result.Add(detail);
                    GetNodesAffectedByRange(result, detail.DetailNodes, range);
                    GetNodesAffectedByRange(result, detail.Nodes, range);
                }
            }
        }

        /// <summary>
        /// The element itself is never tested, only what lies beneath it; the result is a new
        /// array, empty for a null element or an empty range.
        /// </summary>
        static public LanguageElement[] GetNodesAffectedByRange(LanguageElement element, SourceRange range)
        {
            if (element == null || range == SourceRange.Empty)
                return new LanguageElement[0];

            ArrayList result = new ArrayList();
            GetNodesAffectedByRange(result, element.DetailNodes, range);
            GetNodesAffectedByRange(result, element.Nodes, range);
            LanguageElement[] finalResult = new LanguageElement[result.Count];
            result.CopyTo(finalResult, 0);
            return finalResult;
        }

        /// <summary>
        /// For each node lying wholly inside range, climbs while the parent still lies inside and
        /// keeps the outermost such ancestor, adding each distinct root once in first-seen order.
        /// For range 10 to 40 with a block from 12 to 38 holding statements 14 to 20 and 22 to 30,
        /// every such node maps to the block, which is returned alone. Nodes not wholly inside are
        /// skipped.
        /// </summary>
        static public LanguageElement[] GetRootNodesInsideRange(LanguageElement[] nodes, SourceRange range)
        {
            if (nodes == null || nodes.Length == 0)
                return new LanguageElement[0];

            Hashtable insideNodes = new Hashtable();
            ArrayList rootNodes = new ArrayList();
            for (int index = 0; index < nodes.Length; index++)
            {
                LanguageElement root = nodes[index];
                if (!range.Contains(root.Range))
                    continue;
                
                // root ends as the last element on the way up whose range the range still
                // contains.
                for (LanguageElement current = root; current != null && range.Contains(current.Range); )
                {
                    root = current;
                    current = current.Parent;
                }

                if (root != null && !insideNodes.ContainsKey(root))
                {
                    insideNodes.Add(root, null);
                    rootNodes.Add(root);
                }
            }
            return (LanguageElement[])rootNodes.ToArray(typeof(LanguageElement));
        }

        /// <summary>
        /// Affected nodes are gathered first and then reduced to their outermost ancestors inside
        /// range.
        /// </summary>
        static public LanguageElement[] GetRootNodesInsideRange(LanguageElement element, SourceRange range)
        {
            LanguageElement[] nodes = GetNodesAffectedByRange(element, range);
            return GetRootNodesInsideRange(nodes, range);
        }

        /// <summary>
        /// Only roots that are code elements are kept, in the same order.
        /// </summary>
        static public LanguageElement[] GetRootStatementsInsideRange(LanguageElement element, SourceRange range)
        {
            LanguageElement[] targets = GetRootNodesInsideRange(element, range);
            ArrayList statements = new ArrayList();
            for (int index = 0; index < targets.Length; index++)
            {
                if (targets[index] is CodeElement)
                    statements.Add(targets[index]);
            }
            return (LanguageElement[])statements.ToArray(typeof(LanguageElement));
        }

        /// <summary>
        /// Finds every declaration sharing element's location in the project: files whose text
        /// contains element's name come first, then each is searched for types and namespaces at
        /// that location, so element's own declaration is included when its file matches. Empty
        /// when element or its project element is missing.
        /// </summary>
        static public LanguageElementCollection GetPartialTypeDeclaration(LanguageElement element)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            if (element == null)
                return result;

            ProjectElement project = element.Project as ProjectElement;
            if (project == null)
                return result;

            NodeList wasFoundSourceFiles = FilterSourceFiles(project.AllFiles, element.Name);
            if (wasFoundSourceFiles == null || wasFoundSourceFiles.Count == 0)
                return result;

            LanguageElementCollection wasFoundFileNodes = new LanguageElementCollection();
            foreach (FilteredSourceFile fileRange in wasFoundSourceFiles)
                wasFoundFileNodes.Add(fileRange.File);
            result.AddRange(FindTypesOrNamespacesByLocation(wasFoundFileNodes, element.Location));

            return result;
        }

        /// <summary>
        /// True when every entry is a type declaration, all share one location by exact string
        /// comparison, and at least one is marked partial; a non-type entry or a differing location
        /// gives false. Two declarations of N.C, one marked partial, give true.
        /// </summary>
        static public bool IsPartialType(LanguageElementCollection typeDeclaration)
        {
            if (typeDeclaration == null || typeDeclaration.Count == 0)
                return false;

            int itemCount = typeDeclaration.Count;
            int partialElementCount = 0;
            string location = null;
            for (int index = 0; index < itemCount; index++)
            {
                TypeDeclaration currentType = typeDeclaration[index] as TypeDeclaration;
                if (currentType == null)
                    return false;
                if (index == 0)
                    location = currentType.Location;
                else
                    if (location != currentType.Location)
                        return false;
                if (currentType.IsPartial)
                    partialElementCount++;
            }

            return (partialElementCount > 0);
        }

        /// <summary>
        /// Copies the array into a collection and applies the same rules.
        /// </summary>
        static public bool IsPartialType(LanguageElement[] typeDeclaration)
        {
            LanguageElementCollection coll = new LanguageElementCollection();
            coll.AddRange(typeDeclaration);
            return IsPartialType(coll);
        }

        /// <summary>
        /// Parameters match when their signature parts match under the first parameter's case rule
        /// and their member types are equal.
        /// </summary>
        static public bool ParametersMatch(Param srcParam, Param dstParam)
        {
            if (srcParam == null || dstParam == null)
                return false;

            return NamesMatch(srcParam, dstParam) &&
                srcParam.MemberType == dstParam.MemberType;
        }

        /// <summary>
        /// Two null lists match and one null list does not; otherwise the counts must be equal and
        /// each pair must match by position, with entries that are not parameters causing a
        /// mismatch.
        /// </summary>
        static public bool ParametersMatch(LanguageElementCollection srcParams, LanguageElementCollection dstParams)
        {
            if (srcParams == null && dstParams == null)
                return true;

            if (srcParams == null || dstParams == null)
                return false;

            if (srcParams.Count != dstParams.Count)
                return false;

            for (int index = 0; index < srcParams.Count; index++)
            {
                Param srcParam = srcParams[index] as Param;
                Param dstParam = dstParams[index] as Param;
                if (!ParametersMatch(srcParam, dstParam))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// True when some element is a member with parameters whose name and parameter list both
        /// match member's; a null member gives false.
        /// </summary>
        static public bool ContainsMemberWithParameters(ICollection elements, MemberWithParameters member)
        {
            if (elements == null || member == null)
                return false;

            IEnumerator enumerator = elements.GetEnumerator();
            while (enumerator.MoveNext())
            {
                MemberWithParameters element = enumerator.Current as MemberWithParameters;

                if (element != null &&
                    NamesMatch(element, member) &&
                    ParametersMatch(element.Parameters, member.Parameters))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Looks only at the comment's direct elements for a summary element.
        /// </summary>
        static public bool ContainsSummary(XmlDocComment comment)
        {
            if (comment == null)
                return false;

            foreach (LanguageElement element in comment)
            {
                if ((element is XmlElement) &&
                    (element as XmlElement).XmlElementType == XmlElementType.Summary)
                    return true;
            }
            return false;
        }

        static public bool IsStatement(LanguageElement element)
        {
            return ParserUtils.IsStatement(element);
        }

        /// <summary>
        /// Takes the nodes at the range's start and end, moves each to the next or previous code
        /// element sibling when it is not a code element, and returns their common parent only if
        /// it is an expression.
        /// </summary>
        static public Expression GetExpressionInRange(LanguageElement element, SourceRange range)
        {
            if (element == null || range == SourceRange.Empty)
                return null;

            LanguageElement start = element.GetNodeAt(range.Start);
            LanguageElement end = element.GetNodeAt(range.End);

            if (start != null && !(start is CodeElement))
                start = start.GetNextCodeElementSibling();

            if (end != null && !(end is CodeElement))
                end = end.GetPreviousCodeElementSibling();

            if (start == null || end == null)
                return null;

            LanguageElement parent = GetCommonParent(start, end, true);
            return parent as Expression;
        }

        /// <summary>
        /// Returns the disk file from the first project in the solution that knows fileNode; null
        /// for a null solution or when no project does.
        /// </summary>
        static private SourceFile GetSourceFileProxy(SolutionElement solution, SourceFile fileNode)
        {
            if (solution == null)
                return null;
            foreach (ProjectElement project in solution.ProjectElements)
            {
                SourceFile result = project.FindDiskFile(fileNode);
                if (result != null)
                    return result;
            }
            return null;
        }

        /// <summary>
        /// Maps an element's file to the file its project holds on disk. The source model cache and
        /// fake files are returned as they are. Without a project element the solution's projects
        /// are searched, falling back to the input file; with one, the project's file is returned,
        /// or null when the project does not know it.
        /// </summary>
        static public SourceFile GetSourceFileProxy(IElement element)
        {
            if (element == null)
                return null;
            SourceFile inputFileNode = null;
            if (element is SourceFile)
                inputFileNode = (SourceFile)element;
            else
                inputFileNode = element.FirstFile as SourceFile;
            if (inputFileNode == null)
                return null;
            if (inputFileNode is ProjectSourceModelCache)
                return inputFileNode;

            if (inputFileNode.IsFakeNode)
                return inputFileNode;

            ProjectElement project = inputFileNode.Project as ProjectElement;
            if (project == null)
            {
                ISourceModelService service = ParserServices.SourceModelService;
                SolutionElement solution = service.ActiveSolution;
                SourceFile result = GetSourceFileProxy(solution, inputFileNode);
                if (result == null)
                    return inputFileNode;
                return result;
            }
            else
            {
                SourceFile result = project.FindDiskFile(inputFileNode);
                if (result != null)
                    return result;
            }

            return null;
        }

        /// <summary>
        /// Adds node unless an equivalent child exists. For namespace parents and for nodes that
        /// are not members with parameters, any child with the same signature part blocks the
        /// addition; members with parameters are also blocked by a child with the same name and
        /// matching parameters, so overloads with other parameters can still be added to a type.
        /// </summary>
        static public void AddNodeIfNeeded(LanguageElement parent, LanguageElement node)
        {
            if (parent == null || node == null)
                return;
            if ((parent is Namespace) || (!(node is MemberWithParameters)))
            {
                LanguageElement existingNode = FindElement(parent.Nodes, GetSignaturePart(node));
                if (existingNode != null)
                    return;
            }
            if (ContainsMemberWithParameters(parent.Nodes, node as MemberWithParameters))
                return;
            parent.AddNode(node);
        }

        /// <summary>
        /// Maps obj to the item at the same index in target, for a target that is a clone of source
        /// with the same node order; null when obj is not in source or target is shorter.
        /// </summary>
        static public object GetCloneFromNodeList(NodeList target, NodeList source, object obj)
        {
            if (target == null || source == null || obj == null)
                return null;

            int objectIndex = source.IndexOf(obj);
            if (objectIndex >= 0 && objectIndex < target.Count)
                return target[objectIndex];
            return null;
        }

        /// <summary>
        /// Tries the detail nodes first, then the child nodes.
        /// </summary>
        static public object GetCloneFromNodes(BaseElement target, BaseElement source, object obj)
        {
            if (target == null || source == null || obj == null)
                return null;

            object result = GetCloneFromNodeList(target.DetailNodes, source.DetailNodes, obj);
            if (result != null)
                return result;
            result = GetCloneFromNodeList(target.Nodes, source.Nodes, obj);
            if (result != null)
                return result;

            return null;
        }

        /// <summary>
        /// For each element of sourceCollection, finds its index in sourceNodes and adds the node
        /// at that index in targetNodes to targetCollection, mapping a selection from one node list
        /// to a parallel one; entries without a counterpart are skipped.
        /// </summary>
        static public void GetClonesFromNodes(NodeList targetNodes,
            NodeList sourceNodes,
            NodeList targetCollection,
            NodeList sourceCollection)
        {
            if (targetNodes == null || sourceNodes == null || targetCollection == null || sourceCollection == null)
                return;

            for (int processIndex = sourceCollection.Count, index = 0;
                index < processIndex; index++)
            {
                LanguageElement element = sourceCollection[index] as LanguageElement;
                if (element != null)
                {
                    int objectIndex = sourceNodes.IndexOf(element);
                    if (objectIndex >= 0 && objectIndex < targetNodes.Count)
                    {
                        LanguageElement target = targetNodes[objectIndex] as LanguageElement;
                        if (target != null)
                            targetCollection.Add(target);
                    }
                }
            }
        }

        /// <summary>
        /// An empty base name gives an empty string; without type parameters the name is unchanged,
        /// otherwise their count is appended after a backtick.
        /// </summary>
        static public string FormSignaturePart(string baseName, GenericModifier generic)
        {
            if (baseName == null || baseName.Length == 0)
                return String.Empty;
            if (generic == null || generic.TypeParameters == null ||
                generic.TypeParameters.Count == 0)
                return baseName;
            return FormSignaturePart(baseName, generic.TypeParameters.Count);
        }

        /// <summary>
        /// Same rules, counting type arguments instead of type parameters.
        /// </summary>
        static public string FormSignaturePart(string baseName, TypeReferenceExpressionCollection arguments)
        {
            if (baseName == null || baseName.Length == 0)
                return String.Empty;
            if (arguments == null || arguments.Count == 0)
                return baseName;
            return FormSignaturePart(baseName, arguments.Count);
        }

        /// <summary>
        /// Builds the name used for matching: the cleaned name, prefixed for access-specified
        /// elements by a reference qualifier and ::, followed by the generic arity. A method Foo
        /// qualified by IBar with one type parameter gives IBar::Foo`1. For references the arity is
        /// the number of type arguments, or, for a type reference without any, its declared arity.
        /// </summary>
        static public string GetSignaturePart(LanguageElement element)
        {
            if (element == null)
                return String.Empty;
            string name = CleanUpName(element.Name);
            if (element is AccessSpecifiedElement)
            {
                AccessSpecifiedElement asElement = (AccessSpecifiedElement)element;
                if (asElement.NameQualifier != null && asElement.NameQualifier is ReferenceExpressionBase)
                {
                    ReferenceExpressionBase reference = (ReferenceExpressionBase)asElement.NameQualifier;
                    name = reference.FullSignature + "::" + name;
                }
                return FormSignaturePart(name, asElement.GenericModifier);
            }
            if (element is ReferenceExpressionBase)
            {
                int paramsCount = 0;
                TypeReferenceExpression type = element as TypeReferenceExpression;
                TypeReferenceExpressionCollection args = ((ReferenceExpressionBase)element).TypeArguments;
                if (args != null && args.Count > 0)
                    paramsCount = args.Count;
                else if (type != null)
                    paramsCount = type.TypeArity;
                return FormSignaturePart(name, paramsCount);
            }
            return name;
        }

        /// <summary>
        /// Cuts at the first backtick, so List`1 gives List and Outer`1.Inner gives Outer; null or
        /// empty gives an empty string.
        /// </summary>
        static public string RemoveSignaturePart(string name)
        {
            if (name == null || name.Length == 0)
                return String.Empty;
            string result = name;
            int index = result.IndexOf(CHAR_AccentChar);
            if (index >= 0)
                result = result.Substring(0, index);
            return result;
        }

        /// <summary>
        /// Takes the first detail node of each type parameter when it is a type reference;
        /// parameters without one are skipped, so the result can be shorter than the parameter
        /// list. Null for a missing modifier or parameter list.
        /// </summary>
        static public TypeReferenceExpressionCollection GetActivatedGenericTypeArguments(GenericModifier generic)
        {
            if (generic == null)
                return null;
            TypeParameterCollection typeParameters = generic.TypeParameters;
            if (typeParameters == null)
                return null;
            TypeReferenceExpressionCollection result = new TypeReferenceExpressionCollection();
            for (int processCount = typeParameters.Count, parameterIndex = 0;
                parameterIndex < processCount; parameterIndex++)
            {
                TypeParameter typeParameter = typeParameters[parameterIndex];
                if (typeParameter == null)
                    continue;
                if (typeParameter.DetailNodeCount == 0)
                    continue;
                TypeReferenceExpression element = typeParameter.DetailNodes[0] as TypeReferenceExpression;
                if (element != null)
                    result.Add(element);
            }
            return result;
        }

        static public TypeReferenceExpression CreateTypeReferenceExpression(IElement type)
        {
            return CreateTypeReferenceExpression(type, false);
        }

        /// <summary>
        /// An existing type reference expression is returned as the same instance, a type
        /// declaration is built into a qualified reference, and any other element is mirrored as a
        /// type reference, giving null when it is not one.
        /// </summary>
        static public TypeReferenceExpression CreateTypeReferenceExpression(IElement type, bool resolve)
        {
            if (type == null)
                return null;
            if ((type is TypeReferenceExpression))
                return (TypeReferenceExpression)type;
            if ((type is ITypeElement))
                return CreateTypeReference((ITypeElement)type, null, resolve);
            return CreateTypeReference(type as ITypeReferenceExpression, resolve);
        }

        /// <summary>
        /// Non-generic types and elements that are not access-specified yield their location; a
        /// generic type is built into a reference and printed in its language, so its type
        /// parameters appear in the text. Without a language service the location is returned.
        /// </summary>
        static public string GetFullTypeName(LanguageElement type)
        {
            if (type == null)
                return String.Empty;
            if (!(type is AccessSpecifiedElement))
                return type.Location;
            AccessSpecifiedElement asElement = (AccessSpecifiedElement)type;
            if (!asElement.IsGeneric)
                return asElement.Location;
            if (!ParserServices.HasLanguageService)
                return asElement.Location;
            TypeReferenceExpression result = CreateTypeReferenceExpression(asElement);
            string language = ParserServices.LanguageService.GetLanguageID(type);
            return ParserServices.GenerateElement(result, language);
        }

        /// <summary>
        /// Returns the element's file node only when it is an assembly model.
        /// </summary>
        static public AssemblyModelBase GetAssemblyModel(LanguageElement element)
        {
            if (element == null)
                return null;
            LanguageElement fileNode = element.FileNode;
            if (fileNode == null)
                return null;
            if (!(fileNode is AssemblyModelBase))
                return null;
            return (AssemblyModelBase)fileNode;
        }

        /// <summary>
        /// Every entry except the five marked characters stays false.
        /// </summary>
        static bool[] BuildCleanUpNameTable()
        {
            bool[] result = new bool[INT_CleanUpTableSize];
            result[(int)CHAR_OpenBracket] = true;
            result[(int)CHAR_CloseBracket] = true;
            result[(int)CHAR_OpenParen] = true;
            result[(int)CHAR_CloseParen] = true;
            result[(int)CHAR_At] = true;
            return result;
        }

        static public string CleanUpName(string name)
        {
            if (name == null)
                return String.Empty;

            bool[] table = g_CleanUpNameTable;
            bool needCleanUp = false;
            int tableSize = INT_CleanUpTableSize;
            int textLength = name.Length;
            int charIndex;
            char currentChar;
            for (charIndex = 0; charIndex < textLength; charIndex++)
            {
                currentChar = name[charIndex];
                if ((currentChar < tableSize) && table[(int)currentChar])
                {
                    needCleanUp = true;
                    break;
                }
            }

            if (!needCleanUp)
                return name;

            int resultLength = name.Length;
            char[] resultChars = new char[resultLength];
            int resultCharIndex = 0;
            for (int safeIndex = 0; safeIndex < textLength; safeIndex++)
            {
                char currentSafeChar = name[safeIndex];
                if ((currentSafeChar >= tableSize) || (table[(int)currentSafeChar] == false))
                {
                    resultChars[resultCharIndex] = currentSafeChar;
                    resultCharIndex++;
                }
            }

            return new string(resultChars, 0, resultCharIndex);
        }

        /// <summary>
        /// True when the name holds any bracket or parenthesis, as in int[] or Integer(); the at
        /// sign is not considered.
        /// </summary>
        static public bool IsArrayTypeName(string name)
        {
            if (name == null || name.Length == 0)
                return false;
            char[] searchTokens = new char[] { CHAR_OpenBracket, CHAR_CloseBracket, CHAR_OpenParen, CHAR_CloseParen };
            return (name.IndexOfAny(searchTokens) >= 0);
        }

        /// <summary>
        /// Requires the global resolver to be the concrete SourceTreeResolver; otherwise null is
        /// returned without any lookup.
        /// </summary>
        static public IElement GetDeclaration(IElement element)
        {
            if (element == null)
                return null;
            SourceTreeResolver resolver = ParserServices.SourceTreeResolver as SourceTreeResolver;
            if (resolver == null)
                return null;
            IElement result = resolver.FindFirstElementDeclaration(element);
            return result;
        }

        /// <summary>
        /// Null when the declaration found is not a Variable.
        /// </summary>
        static public Variable GetVariableDeclaration(IElement element)
        {
            return GetDeclaration(element) as Variable;
        }

        /// <summary>
        /// Returns the variables among the given nodes that have no used references; nodes of other
        /// kinds are ignored.
        /// </summary>
        static public LanguageElementCollection GetUnusedDeclarations(IEnumerable variables)
        {
            LanguageElementCollection result = new LanguageElementCollection();
            foreach (LanguageElement node in variables)
            {
                if (node is Variable && !((BaseVariable)(Variable)node).HasUsedReferences())
                {
                    result.Add(node);
                }
            }
            return result;
        }

        /// <summary>
        /// No target type is passed, so the member's type references are not corrected.
        /// </summary>
        static public string GetOverrideCode(IMemberElement member,
            bool callBase, string codeBefore, string codeAfter)
        {
            return GetOverrideCode(member, null, callBase, codeBefore, codeAfter);
        }

        /// <summary>
        /// A new type reference that resolves in its current context is kept; otherwise it is
        /// rebuilt from the source type with resolution, giving a fully qualified form, and then
        /// simplified against the new reference's file.
        /// </summary>
        static TypeReferenceExpression CorrectTypeReference(ITypeReferenceExpression sourceType,
            TypeReferenceExpression newType)
        {
            IElement declaration = newType.GetDeclaration();
            if (declaration != null)
                return newType;
            TypeReferenceExpression result = CreateTypeReference(sourceType, true);
            result = SimplifyTypeReference(newType.FileNode, result);
            return result;
        }

        /// <summary>
        /// The clone's return type is replaced only when the correction produced a different
        /// reference.
        /// </summary>
        static void CorrectReturnType(IHasType member, Member overridenAccessSpecified)
        {
            if (member == null || overridenAccessSpecified == null)
                return;
            ITypeReferenceExpression oldType = member.Type;
            TypeReferenceExpression newType = overridenAccessSpecified.MemberTypeReference;
            TypeReferenceExpression correctType = CorrectTypeReference(oldType, newType);
            if (correctType != newType)
                overridenAccessSpecified.MemberTypeReference = correctType;
        }

        /// <summary>
        /// Parameters are corrected by position, and only when both lists have the same count.
        /// </summary>
        static void CorrectParameterTypes(IWithParameters member, MemberWithParameters overridenAccessSpecified)
        {
            if (member == null || overridenAccessSpecified == null ||
                member.Parameters == null || overridenAccessSpecified.Parameters == null)
                return;
            if (member.Parameters.Count != overridenAccessSpecified.ParameterCount)
                return;
            for (int parameterIndex = 0; parameterIndex < overridenAccessSpecified.ParameterCount; parameterIndex++)
            {
                Param overridenParameter = overridenAccessSpecified.Parameters[parameterIndex] as Param;
                ITypeReferenceExpression oldType = member.Parameters[parameterIndex].Type;
                TypeReferenceExpression newType = overridenParameter.MemberTypeReference;
                TypeReferenceExpression correctType = CorrectTypeReference(oldType, newType);
                if (correctType != newType)
                    overridenParameter.MemberTypeReference = correctType;
            }
        }

        /// <summary>
        /// Parents the clone under the target type while correcting, so its type references resolve
        /// in that type's context, then restores the clone's original parent; with any argument
        /// null the clone is returned unchanged.
        /// </summary>
        static AccessSpecifiedElement CorrectTypeReferences(IMemberElement member, AccessSpecifiedElement overridenAccessSpecified, ITypeElement type)
        {
            if (member == null || overridenAccessSpecified == null || type == null)
                return overridenAccessSpecified;
            LanguageElement oldParent = overridenAccessSpecified.Parent;
            overridenAccessSpecified.SetParent(type as LanguageElement);
            CorrectReturnType(member as IHasType, overridenAccessSpecified as Member);
            CorrectParameterTypes(member as IWithParameters, overridenAccessSpecified as MemberWithParameters);
            overridenAccessSpecified.SetParent(oldParent);
            return overridenAccessSpecified;
        }

        /// <summary>
        /// Generates override source for member, optionally inside type. The overload check runs on
        /// the original member's type; the clone is then corrected against type, turned into an
        /// override with an optional base call, flagged as overloads when needed and printed in the
        /// member's language. All changes are made on the clone. An empty string comes back when no
        /// language element can be obtained, cloning fails or no language service exists.
        /// </summary>
        static public string GetOverrideCode(IMemberElement member,
            ITypeElement type, bool callBase, string codeBefore, string codeAfter)
        {
            AccessSpecifiedElement element = GetAccessSpecifiedElement(member);
            if (element == null)
                return String.Empty;
            bool isOverloaded = IsOverloadedMember(member.ParentType, element);

            AccessSpecifiedElement newElement = element.Clone() as AccessSpecifiedElement;
            if (newElement == null)
                return String.Empty;
            newElement = CorrectTypeReferences(member, newElement, type);

            OverrideMember(newElement, callBase, codeBefore, codeAfter);
            newElement.IsOverloads = isOverloaded;

            if (!ParserServices.HasLanguageService)
                return String.Empty;
            string language = ParserServices.LanguageService.GetLanguageID(member);
            return ParserServices.GenerateElement(newElement, language);
        }

        /// <summary>
        /// Convenience overloads: no stop gives a fully qualified reference, and resolve defaults
        /// to false.
        /// </summary>
        static public TypeReferenceExpression CreateTypeReference(ITypeElement type)
        {
            return CreateTypeReference(type, null);
        }

        static public TypeReferenceExpression CreateTypeReference(ITypeElement type, bool resolve)
        {
            return CreateTypeReference(type, null, resolve);
        }

        static public TypeReferenceExpression CreateTypeReference(ITypeElement type, IElement stop)
        {
            return CreateTypeReference(type, stop, false);
        }

        /// <summary>
        /// Builds a reference to a type declaration. Type parameters give their bare name, and
        /// array types an array of the element reference with the same rank. Otherwise the
        /// reference is qualified by enclosing types and namespaces up to, but not including, stop:
        /// for Inner nested in Outer in namespace N, no stop gives N.Outer.Inner and stop N gives
        /// Outer.Inner. Generic types receive their activated type arguments, or the declared ones
        /// when none are activated.
        /// </summary>
        static public TypeReferenceExpression CreateTypeReference(ITypeElement type, IElement stop, bool resolve)
        {
            if (type == null)
                return null;
            if (type.IsTypeParameter)
                return new TypeReferenceExpression(type.Name);
            if (type is IArrayTypeElement)
            {
                IArrayTypeElement arrayType = (IArrayTypeElement)type;
                TypeReferenceExpression baseDeclaration = CreateTypeReference(arrayType.BaseType, stop, resolve);
                return new TypeReferenceExpression(baseDeclaration, arrayType.Rank);
            }

            TypeReferenceExpression qualifier = null;
            IElement parent = type.Parent;
            if ((parent != null) && (parent != stop) && (type != stop))
            {
                if (parent is ITypeElement)
                    qualifier = CreateTypeReference((ITypeElement)parent, stop, resolve);
                else if (parent is INamespaceElement)
                    qualifier = CreateTypeReference((INamespaceElement)parent, stop);
            }

            TypeReferenceExpression result = null;
            if (qualifier != null)
            {
                result = new TypeReferenceExpression(type.Name, SourceRange.Empty, qualifier);
            }
            else
            {
                result = new TypeReferenceExpression(type.Name);
                // Only an unqualified reference gets the dynamic flag.
                if (type is IDynamicTypeElement)
                    result.IsDynamic = true;
            }

            if (!type.IsGeneric)
                return result;

            ITypeReferenceExpressionCollection actialTypeArgs = LiteModelUtils.GetActivatedGenericTypeArguments(type);
            if (actialTypeArgs == null || actialTypeArgs.Count == 0)
                actialTypeArgs = LiteModelUtils.GetGenericTypeArguments(type);
            if (actialTypeArgs != null && actialTypeArgs.Count > 0)
                result.TypeArguments = CreateTypeReferences(actialTypeArgs, resolve);

            return result;
        }

        /// <summary>
        /// Both elements are mapped into the snapshot structure and their common ancestor becomes
        /// the stop, so the qualifier omits what they share: from inside N.A, type N.B is
        /// referenced as B.
        /// </summary>
        static public TypeReferenceExpression GetRelativeQualifier(IElement start, ITypeElement type)
        {
            if (start == null || type == null)
                return null;

            start = GetTypeOrNamespace(start);
            start = LiteModelUtils.FindElementInSnapshotStructure(start);
            type = LiteModelUtils.FindElementInSnapshotStructure(type) as ITypeElement;

            IElement commonParent = GetCommonParent(start, type);
            return CreateTypeReference(type, commonParent);
        }

        /// <summary>
        /// Keeps the elements sharing the first element's parent, in input order; returns null, not
        /// an empty array, for empty input or a parentless first element.
        /// </summary>
        static public LanguageElement[] GetTopLevelNodes(LanguageElement[] elements)
        {
            if (elements == null || elements.Length == 0)
                return null;

            LanguageElement parent = elements[0].Parent;
            if (parent == null)
                return null;

            ArrayList result = new ArrayList();
            for (int processCount = elements.Length, index = 0;
                index < processCount; index++)
            {
                if (parent == elements[index].Parent)
                    result.Add(elements[index]);
            }

            return (LanguageElement[])result.ToArray(typeof(LanguageElement));
        }

        /// <summary>
        /// A delimited block gives its block range; otherwise the block code range is set to run
        /// from the first child's start to the last node's end where those exist.
        /// </summary>
        static public SourceRange GetBlockDelimitersRange(ParentingStatement statement)
        {
            if (statement == null)
                return SourceRange.Empty;
            if (statement.HasDelimitedBlock)
                return statement.BlockRange;

            SourceRange result = statement.BlockCodeRange;
            LanguageElement firstElement = statement.FirstChild;
            LanguageElement lastElement = statement.LastNode;
            if (firstElement != null)
                result.Start = firstElement.Range.Start;
            if (lastElement != null)
                result.End = lastElement.Range.End;

            return result;
        }

        /// <summary>
        /// Follows base types while the current reference reports an element type, reaching the
        /// named type beneath array and similar wrappers; null stays null.
        /// </summary>
        static public ITypeReferenceExpression GetInnerType(ITypeReferenceExpression type)
        {
            ITypeReferenceExpression result = type;
            while (result != null && result.HasElementType)
                result = result.BaseType;
            return result;
        }

        /// <summary>
        /// Last entry of the member's implements list, or null; member must not be null.
        /// </summary>
        static public Expression GetLastImplementExpression(Member member)
        {
            ExpressionCollection expressions = member.ImplementsExpressions;
            if (expressions != null && expressions.Count > 0)
                return expressions[expressions.Count - 1];
            return null;
        }

        /// <summary>
        /// The last secondary ancestor when there are any, else the primary one, which may be null.
        /// </summary>
        static public TypeReferenceExpression GetLastAncestor(TypeDeclaration type)
        {
            TypeReferenceExpression result = type.PrimaryAncestorType;
            if (type.SecondaryAncestorTypes != null && type.SecondaryAncestorTypes.Count > 0)
                result = type.SecondaryAncestorTypes[type.SecondaryAncestorTypes.Count - 1];
            return result;
        }

        static public bool HasImplementExpression(Member member)
        {
            Expression expression = GetLastImplementExpression(member);
            return (expression != null);
        }

        static public bool HasAncestors(TypeDeclaration type)
        {
            TypeReferenceExpression ancestor = GetLastAncestor(type);
            return (ancestor != null);
        }

        static public bool ContainsScript(HtmlAttribute attr)
        {
            return (attr != null && attr.ScriptCode != null && attr.ScriptCode.Count > 0);
        }

        /// <summary>
        /// The attribute name must be exactly runat, while the value is compared with server after
        /// lowering.
        /// </summary>
        static public bool IsRunAtServerAttribute(HtmlAttribute attr)
        {
            return (attr != null && attr.Name == "runat" && !String.IsNullOrEmpty(attr.Value) && attr.Value.ToLower() == "server");
        }

        /// <summary>
        /// Script code in an attribute that is not runat=server.
        /// </summary>
        static public bool ContainsJScript(HtmlAttribute attr)
        {
            return (!IsRunAtServerAttribute(attr) && ContainsScript(attr));
        }

        /// <summary>
        /// True when any node, or with checkNodes any descendant through detail and child nodes, is
        /// matched by DeclarationsMatch under the global resolver.
        /// </summary>
        static bool ContanisInList(NodeList list, LanguageElement element, bool checkNodes)
        {
            if (list == null || element == null)
                return false;
            for (int i = 0; i < list.Count; i++)
            {
                LanguageElement node = list[i] as LanguageElement;
                if (SourceModelUtils.DeclarationsMatch(ParserServices.SourceTreeResolver, node, element))
                    return true;
                if (checkNodes)
                {
                    if (ContanisInList(node.DetailNodes, element, checkNodes))
                        return true;
                    if (ContanisInList(node.Nodes, element, checkNodes))
                        return true;
                }
            }
            return false;
        }

        static public bool ContainsInScriptCode(HtmlAttribute attr, LanguageElement element)
        {
            if (attr == null || element == null || attr.ScriptCode == null)
                return false;
            return ContanisInList(attr.ScriptCode, element, true);
        }

        /// <summary>
        /// Finds where a member's header ends. An implements list decides alone; otherwise the
        /// farthest of the name end, parenthesis end, type end, last handles expression end and
        /// property initializer end is taken.
        /// </summary>
        static public SourcePoint GetMemberHeadEndPoint(Member member)
        {
            Expression lastImplementExpression = GetLastImplementExpression(member);
            if (lastImplementExpression != null)
                return lastImplementExpression.Range.End;

            SourcePoint result = member.NameRange.End;
            if (member is IHasParens && ((IHasParens)member).ParensRange.End > result)
                result = ((IHasParens)member).ParensRange.End;

            if (member.TypeRange.End > result)
                result = member.TypeRange.End;

            if (member.HandlesExpressions != null && member.HandlesExpressions.Count > 0)
            {
                int processCount = member.HandlesExpressions.Count;
                Expression lastExpression = member.HandlesExpressions[processCount - 1];
                if (lastExpression.Range.End > result)
                    result = lastExpression.Range.End;
            }

            Property property = member as Property;
            if (property != null && property.Initializer != null &&
                property.Initializer.Range.End > result)
                result = property.Initializer.Range.End;

            return result;
        }

        /// <summary>
        /// The last ancestor's end when the type has ancestors, else the end of the name or of the
        /// generic modifier, whichever is later.
        /// </summary>
        static public SourcePoint GetTypeHeadEndPoint(TypeDeclaration type)
        {
            TypeReferenceExpression ancestor = GetLastAncestor(type);
            if (ancestor != null)
                return ancestor.Range.End;

            SourcePoint result = type.NameRange.End;
            if (type.IsGeneric && type.GenericModifier.Range.End > result)
                result = type.GenericModifier.Range.End;
            return result;
        }

        /// <summary>
        /// Wraps the type in a ReferenceTo reference unless it already is a reference type, in
        /// which case the same instance is returned.
        /// </summary>
        static public TypeReferenceExpression CreateReferenceType(TypeReferenceExpression type)
        {
            if (type == null)
                return null;
            if (type.IsReferenceType)
                return type;
            return new TypeReferenceExpression(type, TypeReferenceType.ReferenceTo);
        }

        /// <summary>
        /// Unwraps one reference level and leaves non-reference types as they are.
        /// </summary>
        static public TypeReferenceExpression ReplaceReferenceType(TypeReferenceExpression type)
        {
            if (type == null || !type.IsReferenceType)
                return type;
            return type.BaseType;
        }

        /// <summary>
        /// These joins use the active language's operators, so they need a language service.
        /// </summary>
        static public string GetTypeQualifiedName(string qualifier, string baseName)
        {
            string op = ParserServices.LanguageService.TypeAccessOperator;
            return GetQualifiedName(qualifier, op, baseName);
        }

        static public string GetMemberQualifiedName(string qualifier, string baseName)
        {
            string op = ParserServices.LanguageService.MemberAccessOperator;
            return GetQualifiedName(qualifier, op, baseName);
        }

        static public string GetPointerQualifiedName(string qualifier, string baseName)
        {
            string op = ParserServices.LanguageService.PointerAccessOperator;
            return GetQualifiedName(qualifier, op, baseName);
        }

        /// <summary>
        /// An empty base name gives an empty string, an empty qualifier gives the base name, and a
        /// missing operator falls back to a dot: A, :: and B give A::B, while A, an empty operator
        /// and B give A.B.
        /// </summary>
        static public string GetQualifiedName(string qualifier, string op, string baseName)
        {
            if (baseName == null || baseName.Length == 0)
                return String.Empty;
            if (qualifier == null || qualifier.Length == 0)
                return baseName;
            if (op == null || op.Length == 0)
                op = STR_NameSeparator;
            return String.Format("{0}{1}{2}", qualifier, op, baseName);
        }

        /// <summary>
        /// A point with a line or offset of zero or less is treated as bad.
        /// </summary>
        static bool IsBadPoint(SourcePoint point)
        {
            return (point.Line <= 0 || point.Offset <= 0);
        }

        /// <summary>
        /// Tests whether point lies in the span from the start of the node at startIndex to the end
        /// of the node at endIndex. A span with a bad endpoint is reported as containing the point,
        /// so the search descends into it instead of passing it over.
        /// </summary>
        static bool ContainsPoint(IList list, int startIndex, int endIndex, SourcePoint point)
        {
            LanguageElement start = list[startIndex] as LanguageElement;
            LanguageElement end = list[endIndex] as LanguageElement;
            if (start == null || end == null)
                return false;

            SourceRange startRange = start.Range;
            SourceRange endRange = end.Range;

            SourceRange range = new SourceRange(startRange.Start, endRange.End);
            if (RangeIsCorrupted(range))
                return true;

            return (!range.IsEmpty && range.Contains(point));
        }

        static public bool RangeIsCorrupted(SourceRange range)
        {
            return IsBadPoint(range.Start) || IsBadPoint(range.End);
        }

        /// <summary>
        /// Binary search for the index of the node containing point; the list must hold nodes in
        /// source order. Returns -1 for a null list, an empty point or no match.
        /// </summary>
        static public int GetIndexAt(IList list, SourcePoint point)
        {
            if (list == null || point.IsEmpty)
                return -1;
            return GetIndexAt(list, 0, list.Count - 1, point);
        }

        /// <summary>
        /// Tests the left half's span, then the right half's, then the gap between the middle node
        /// and the next, returning the middle index for a point in that gap. With four nodes and
        /// the point in the third, the right half 2 to 3 contains it, then its left half 2 to 2
        /// does, giving 2; a point between the second and third nodes gives 1.
        /// </summary>
        static int GetIndexAt(IList list, int startIndex, int endIndex, SourcePoint point)
        {
            if (startIndex == endIndex)
            {
                if (ContainsPoint(list, startIndex, endIndex, point))
                    return startIndex;
                return -1;
            }
            int midIndex = startIndex + (endIndex - startIndex) / 2;
            if (ContainsPoint(list, startIndex, midIndex, point))
                return GetIndexAt(list, startIndex, midIndex, point);
            if (ContainsPoint(list, midIndex + 1, endIndex, point))
                return GetIndexAt(list, midIndex + 1, endIndex, point);
            if (ContainsPoint(list, midIndex, midIndex + 1, point))
                return midIndex;
            return -1;
        }

        static public IList<LanguageElement> GetNodesInRange(LanguageElement scope, SourceRange range)
        {
            return GetNodesInRange(scope, range, false);
        }

        /// <summary>
        /// Returns the direct child nodes of scope lying wholly inside range; an empty list for a
        /// null scope.
        /// </summary>
        static public IList<LanguageElement> GetNodesInRange(LanguageElement scope, SourceRange range, bool useBinarySerach)
        {
            List<LanguageElement> noNodes = new List<LanguageElement>();
            if (scope == null)
                return noNodes;

            return GetNodesInRange(scope.Nodes, range, useBinarySerach);
        }

        static public IList<LanguageElement> GetNodesInRange(NodeList nodes, SourceRange range)
        {
            return GetNodesInRange(nodes, range, false);
        }

        /// <summary>
        /// Scans direct nodes and keeps those lying wholly inside range. With binary search the
        /// scan starts at the node containing the range start, or at 0 when none does, and stops
        /// after the first node starting beyond the range end; without it every node is scanned.
        /// </summary>
        static public IList<LanguageElement> GetNodesInRange(NodeList nodes, SourceRange range, bool useBinarySerach)
        {
            List<LanguageElement> result = new List<LanguageElement>();
            if (nodes == null || nodes.Count == 0 || range.IsEmpty)
                return result;

            int processCount = nodes.Count;
            int startIndex = 0;
            if (useBinarySerach)
                startIndex = GetIndexAt(nodes, 0, processCount - 1, range.Start);

            if (startIndex < 0)
                startIndex = 0;

            for (int index = startIndex; index < processCount; index++)
            {
                LanguageElement node = nodes[index] as LanguageElement;
                if (node != null)
                {
                    SourceRange nodeRange = node.Range;
                    if (range.Contains(nodeRange))
                        result.Add(node);
                    // Nodes are in source order, so none after this one can lie inside the range.
                    if (useBinarySerach && nodeRange.Start > range.End)
                        break;
                }
            }
            return result;
        }

        /// <summary>
        /// Removes only scope's direct nodes inside range, using the linear scan.
        /// </summary>
        static public void RemoveNodesInRange(LanguageElement scope, SourceRange range)
        {
            if (scope == null)
                return;

            RemoveNodesInRange(scope.Nodes, range);
        }

        /// <summary>
        /// Removes at this level first, then, when recursive is set, recurses into each remaining
        /// node's children.
        /// </summary>
        static public void RemoveNodesInRange(NodeList nodes, SourceRange range, bool useBinarySerach, bool recursive)
        {
            RemoveNodesInRange(nodes, range, useBinarySerach);
            if (!recursive)
                return;
            foreach (LanguageElement node in nodes)
                RemoveNodesInRange(node.Nodes, range, useBinarySerach, recursive);
        }

        static public void RemoveNodesInRange(NodeList nodes, SourceRange range)
        {
            RemoveNodesInRange(nodes, range, false);
        }

        /// <summary>
        /// Targets are collected before removal, so the list is not changed while it is being
        /// scanned.
        /// </summary>
        static public void RemoveNodesInRange(NodeList nodes, SourceRange range, bool useBinarySerach)
        {
            if (nodes == null || range.IsEmpty)
                return;
            IList<LanguageElement> targets = GetNodesInRange(nodes, range, useBinarySerach);
            if (targets == null)
                return;
            for (int index = 0; index < targets.Count; index++)
                nodes.Remove(targets[index]);
        }

        /// <summary>
        /// When the language's type access operator is not a dot, every :: is replaced by a dot, so
        /// A::B::C gives A.B.C; a language service is required.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public string ReplaceAccessOperators(string name)
        {
            if (name == null || name.Length == 0)
                return String.Empty;
            if (ParserServices.LanguageService.TypeAccessOperator == STR_NameSeparator)
                return name;
            return name.Replace("::", STR_NameSeparator);
        }

        /// <summary>
        /// True when the node at point is an unsafe statement or lies within one.
        /// </summary>
        static public bool IsInsideUnsafe(LanguageElement target, SourcePoint point)
        {
            if (target == null)
                return false;

            LanguageElement result = target.GetNodeAt(point);
            if (result == null)
                return false;

            if (result is UnsafeStatement)
                return true;
            return (result.GetParent(LanguageElementType.Unsafe) != null);
        }

        /// <summary>
        /// Simplifies each type argument and swaps the simplified reference into the argument's
        /// parent, as a detail node or child node as before; the type is changed in place.
        /// </summary>
        static void SimplfyTypeArguments(SourceFile fileNode, TypeReferenceExpression type)
        {
            if (type == null || type.TypeArguments == null)
                return;
            for (int processCount = type.TypeArguments.Count, index = 0;
                index < processCount; index++)
            {
                TypeReferenceExpression arg = type.TypeArguments[index];
                TypeReferenceExpression simplifiedArg = SimplifyTypeReference(fileNode, arg);
                if (arg != simplifiedArg)
                {
                    LanguageElement parent = arg.Parent;
                    if (parent != null)
                    {
                        if (arg.IsDetailNode)
                            parent.ReplaceDetailNode(arg, simplifiedArg);
                        else
                            parent.ReplaceNode(arg, simplifiedArg);
                    }
                }
            }
        }

        /// <summary>
        /// Tells whether a simplified reference still means the same declaration as the original.
        /// The simplified reference is parented under the original's parent only for the lookup, so
        /// it resolves in the same context; if either side fails to resolve, the answer is false.
        /// </summary>
        static bool DeclarationsAreEqual(TypeReferenceExpression simpleType, TypeReferenceExpression initialType)
        {
            if (simpleType == null || initialType == null)
                return false;
            if (simpleType == initialType)
                return true;

            simpleType.SetParent(initialType.Parent);
            ITypeReferenceExpression simpleInner = GetInnerType(simpleType);
            ITypeReferenceExpression initialInner = GetInnerType(initialType);
            IElement simpleDeclaration = simpleInner.GetDeclaration();
            IElement initialDeclaration = initialInner.GetDeclaration();

            // Detached again before comparing, so the simplified reference is not left attached to
            // the original's parent.
            simpleType.SetParent(null);
            if (simpleDeclaration == null || initialDeclaration == null)
                return false;
            if (simpleDeclaration == null || initialDeclaration == null)
                return false;
            return LiteModelUtils.DeclarationsMatch(ParserServices.SourceTreeResolver, simpleDeclaration, initialDeclaration);
        }

        static bool ElementInSourceTree(LanguageElement e)
        {
            return (e != null && e.FileNode != null);
        }

        /// <summary>
        /// Always returns a clone, renamed to the language's simple name when the type is built in.
        /// </summary>
        static TypeReferenceExpression GetSimpleTypeFromLanguageServices(TypeReferenceExpression type)
        {
            TypeReferenceExpression result = type.Clone() as TypeReferenceExpression;
            if (ParserServices.IsBuiltInType(type))
                result.Name = ParserServices.GetSimpleTypeName(type);
            return result;
        }

        /// <summary>
        /// Shortens a type reference for use in fileNode. Qualified references first try conversion
        /// to a built-in name, then removal of a redundant qualifier, after which their type
        /// arguments are simplified too. When the original lies in a source tree and the simplified
        /// form does not resolve to the same declaration, the original is returned, so a
        /// simplification that changes meaning or cannot be verified is discarded.
        /// </summary>
        static public TypeReferenceExpression SimplifyTypeReference(SourceFile fileNode, TypeReferenceExpression type)
        {
            if (type == null)
                return type;

            // An unqualified reference has no qualifier to remove; only built-in renaming applies.
            if (type.Qualifier == null)
                return GetSimpleTypeFromLanguageServices(type);

            TypeReferenceExpression converted;
            if (TransformToBuiltInType(type, out converted))
                return converted;

            TypeReferenceExpression result = DeleteRedundantQualifier(fileNode, type);
            SimplfyTypeArguments(fileNode, result);
            // Detaches the copy from the parent DeleteRedundantQualifier gave it.
            if ((result != null) && (result != type))
                result.SetParent(null);
            if (ElementInSourceTree(type) && (!DeclarationsAreEqual(result, type)))
                return type;
            return result;
        }

        /// <summary>
        /// Returns the scope parent of a declaration: query identifiers map to their query,
        /// declarations in a switch's default section map to the switch outside Visual Basic, and
        /// everything else to its direct parent.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public IElement GetParent(IElement declaration)
        {
            if (declaration == null)
                return null;

            if (declaration.ElementType == LanguageElementType.Ident)
                return GetParentOfQueryIdent(declaration);

            IElement parent = declaration.Parent;
            if (parent != null && parent.ElementType == LanguageElementType.Default &&
                CanUseOtherCaseDeclaration(declaration))
                return GetParentOfCase(declaration);
            return parent;
        }

        /// <summary>
        /// Runs the analysis without a cached resolve result.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool CheckCanBeStatic(IElement scope, SourceRange range)
        {
            return CheckCanBeStatic(null, scope, range);
        }

        /// <summary>
        /// Decides whether scope can be made static by resolving the references found within range.
        /// BeginResolve and EndResolve bracket the work in try/finally, so EndResolve runs on every
        /// return and on exceptions. Any this or base reference ends the check with false;
        /// otherwise each resolved reference is tested against the enclosing type and its base
        /// types, with the cached reference mapping when resolveResult is given.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool CheckCanBeStatic(ScopeResolveResult resolveResult, IElement scope, SourceRange range)
        {
            // A missing scope or empty range gives false, as does the absence of a resolver.
            if (scope == null || range.IsEmpty)
                return false;
            if (!ParserServices.HasSourceTreeResolver)
                return false;

            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            resolver.BeginResolve();
            try
            {
                ReferenceFilter filter = new ReferenceFilter(range);
                ScopeReferencesResolver referencesResolver = new ScopeReferencesResolver(filter);
                referencesResolver.ResolvedResultCache = resolveResult;
                ScopeResolveResult result = referencesResolver.Resolve(scope);
                if (filter.HasThisOrBaseReferences)
                    return false;
                ReferenceDeclarationMapping referenceDeclarationMapping = null;
                if (resolveResult != null)
                    referenceDeclarationMapping = resolveResult.GetReferenceDeclarationMapping();
                ITypeElement[] types = GetTypesToCheck(resolver, scope);
                return CheckCanBeStatic(scope, types, result.References, referenceDeclarationMapping);
            }
            finally
            {
                resolver.EndResolve();
            }
        }

        static public IElement ReduceToCommonType(IElement element)
        {
            return LiteModelUtils.ReduceToCommonType(element);
        }

        /// <summary>
        /// Identical operators are compatible, as are Add with Concatenate and GreaterThanOrEqual
        /// with LessThanOrEqual, in either order; all other pairs are not.
        /// </summary>
        static public bool IsCompatibleBinaryOperator(BinaryOperatorType first, BinaryOperatorType second)
        {
            if (first == second)
                return true;
            switch (first)
            {
                case BinaryOperatorType.Add:
                    return (second == BinaryOperatorType.Concatenate);
                case BinaryOperatorType.Concatenate:
                    return (second == BinaryOperatorType.Add);
                case BinaryOperatorType.GreaterThanOrEqual:
                    return (second == BinaryOperatorType.LessThanOrEqual);
                case BinaryOperatorType.LessThanOrEqual:
                    return (second == BinaryOperatorType.GreaterThanOrEqual);

            }
            return false;
        }

        /// <summary>
        /// In Visual Basic a bare, unqualified name exactly equal to Global counts; elsewhere only
        /// a qualified alias expression flagged as global does.
        /// </summary>
        static public bool IsGlobalReferenceExpression(IReferenceExpression expression)
        {
            if (expression == null)
                return false;

            if (ParserServices.IsInVisualBasic(expression))
            {
                return (expression.NameQualifier == null && expression.Source == null && expression.Name == "Global");
            }
            else
            {
                IQualifiedAliasExpression qualifiedAlias = expression as IQualifiedAliasExpression;
                return (qualifiedAlias != null && qualifiedAlias.IsGlobal);
            }
        }

        /// <summary>
        /// Only C# expressions are checked, by exact equality of the expression's name with one of
        /// the keywords.
        /// </summary>
        static private bool IsCSharpUndokumentedKeywordExpression(IElement expression, System.Collections.Generic.IEnumerable<string> keywords)
        {
            if (expression == null ||
                !ParserServices.IsInCSharp(expression) ||
                keywords == null)
                return false;

            string text = expression.Name;
            if (String.IsNullOrEmpty(text))
                return false;

            foreach (String keyword in keywords)
                if (keyword == text)
                    return true;

            return false;
        }

        /// <summary>
        /// Accepts any of the four undocumented keywords.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsCSharpUndokumentedKeywordExpression(IExpression expression)
        {
            return IsCSharpUndokumentedKeywordExpression(expression, new string[] { STR_Makeref, STR_Reftype, STR_Refvalue, STR_Arglist });
        }


        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsMakerefExpression(IExpression expression)
        {
            return IsCSharpUndokumentedKeywordExpression(expression, new string[] { STR_Makeref });
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsReftypeExpression(IExpression expression)
        {
            return IsCSharpUndokumentedKeywordExpression(expression, new string[] { STR_Reftype });
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsRefvalueExpression(IExpression expression)
        {
            return IsCSharpUndokumentedKeywordExpression(expression, new string[] { STR_Refvalue });
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsArglistExpression(IExpression expression)
        {
            return IsCSharpUndokumentedKeywordExpression(expression, new string[] { STR_Arglist });
        }

        /// <summary>
        /// Passes null to IsInVisualBasic, so no particular element's language is consulted.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        [Obsolete("Don't use!")]
        static public bool HasStrictSemantics()
        {
            return ParserServices.IsInVisualBasic(null);
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        [Obsolete("Use LanguageService.IsInVisualBasic instead")]
        static public bool IsBasicLanguage(IElement element)
        {
            if (element == null)
                return false;
            return ParserServices.IsInVisualBasic(element);
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsStrictOptionOff(IElement element)
        {
            return ParserServices.LanguageService.IsOptionStrictOff(element);
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsInferOptionOff(IElement element)
        {
            return ParserServices.LanguageService.IsOptionInferOff(element);
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsExplicitOptionOff(IElement element)
        {
            return ParserServices.LanguageService.IsOptionExplicitOff(element);
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool CanUseOtherCaseDeclaration()
        {
            return CanUseOtherCaseDeclaration(null);
        }

        /// <summary>
        /// Other-case declarations are allowed everywhere except in Visual Basic; GetParent uses
        /// this to decide whether a default-section declaration belongs to its switch.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool CanUseOtherCaseDeclaration(IElement declaration)
        {
            return !ParserServices.IsInVisualBasic(declaration);
        }

        /// <summary>
        /// Lazy pre-order walk over AllChildren: an element is yielded only when filter is non-null
        /// and accepts it, and children are visited whether or not their parent was yielded. With a
        /// null filter the whole tree is walked but nothing is yielded.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public IEnumerable<IElement> GetAllChildrenEnumerator(IElement element, IElementFilter filter)
        {
            if (element == null)
                yield break;

            if ((filter != null) && (filter.Apply(element)))
                yield return element;

            IEnumerable<IElement> children = element.AllChildren;
            if (children == null)
                yield break;
            foreach (IElement child in children)
            {
                IEnumerable<IElement> subchildren = GetAllChildrenEnumerator(child, filter);
                foreach (IElement subchild in subchildren)
                    yield return subchild;
            }
        }

        /// <summary>
        /// Files of a project with a source model are enumerated through the project's source model
        /// cache by file name; other files fall back to walking their children.
        /// </summary>
        static IEnumerable<IElement> GetAllFileChildrenEnumerator(ISourceFile file, IElementFilter filter)
        {
            if (file == null || file.Project == null || file.Project.SourceModel == null)
                return SourceModelUtils.GetAllChildrenEnumerator(file, filter);
            IProjectElement project = file.Project;
            ProjectSourceModelCache projectCache = project.SourceModel as ProjectSourceModelCache;
            return projectCache.GetFileEnumerator(file.Name, filter);
        }

        /// <summary>
        /// Lazy: a source file is enumerated through GetAllFileChildrenEnumerator and any other
        /// element by walking its children; nothing runs until the result is iterated.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public IEnumerable<IElement> GetElementEnumerator(IElement element, IElementFilter filter)
        {
            if (element == null)
                yield break;

            ISourceFile file = element as ISourceFile;
            if (file != null)
            {
                IEnumerable<IElement> fileChildren = GetAllFileChildrenEnumerator(file, filter);
                foreach (IElement fileChild in fileChildren)
                    yield return fileChild;
            }
            else
            {
                IEnumerable<IElement> children = GetAllChildrenEnumerator(element, filter);
                foreach (IElement child in children)
                    yield return child;
            }
        }

        /// <summary>
        /// Each call returns a new cache.
        /// </summary>
        static public IResolvingCache CreateResolvingCache()
        {
            return new ResolvingCache();
        }

        /// <summary>
        /// Returns the prefix bound to xmlNamespace by the first attribute whose value equals it
        /// exactly: an attribute xmlns:x gives x, and an unprefixed xmlns gives an empty string.
        /// Attributes are examined in the order ElementEnumerable yields them.
        /// </summary>
        static internal string GetXamlXmlnsQualifier(SourceFile file, string xmlNamespace)
        {
            if (file == null || String.IsNullOrEmpty(xmlNamespace))
                return String.Empty;
            ElementEnumerable xmlnsNodes = new ElementEnumerable(
               file,
               LanguageElementType.HtmlAttribute, true);
            foreach (HtmlAttribute item in xmlnsNodes)
            {
                if (item.Value == xmlNamespace)
                {
                    string[] names = item.Name.Split(CHAR_XamlSeparator);
                    if (names == null || names.Length < 2)
                        return String.Empty;
                    return names[1];
                }
            }
            return String.Empty;
        }

        /// <summary>
        ///     This method determines the XAML prefix for the self-defined elements.
        /// </summary>
        /// <param name="file">The XAML source file.</param>
        /// <returns>The XAML prefix qualifier string.</returns>
        static public string GetXamlNamesQualifier(SourceFile file)
        {
            // GetXamlClassQualifiedName joins names such as Class to this prefix.
            return GetXamlXmlnsQualifier(file, STR_XMLnsSchemasMicrosoftWinFX2006Xaml);
        }

        /// <summary>
        /// Text after the first colon; a name without one, or starting with one, gives an empty
        /// string.
        /// </summary>
        static private string GetXamlXmlnsQualifier(string xmlnsAttributeName)
        {
            if (String.IsNullOrEmpty(xmlnsAttributeName))
                return String.Empty;
            int index = xmlnsAttributeName.IndexOf(CHAR_XamlSeparator);
            if (index <= 0)
                return String.Empty;
            return xmlnsAttributeName.Substring(index + 1);
        }

        /// <summary>
        /// Any attribute name starting with xmlns, ignoring case, counts; the qualifier is the text
        /// after the first colon and stays empty for a default namespace declaration.
        /// </summary>
        static internal bool IsXamlXmlnsName(string attributeName, out string qualifier)
        {
            qualifier = String.Empty;
            if (String.IsNullOrEmpty(attributeName))
                return false;
            if (!attributeName.ToLower().StartsWith("xmlns"))
                return false;
            qualifier = GetXamlXmlnsQualifier(attributeName);
            return true;
        }

        /// <summary>
        /// Prefixes name with the prefix mapped to xmlNamespace in the file; without a mapping,
        /// name is returned unqualified.
        /// </summary>
        static internal string GetXamlQualifiedName(string name, SourceFile file, string xmlNamespace)
        {
            if (String.IsNullOrEmpty(name) || file == null || String.IsNullOrEmpty(xmlNamespace))
                return String.Empty;

            string qualifier = GetXamlXmlnsQualifier(file, xmlNamespace);
            return GetXamlQualifiedName(name, qualifier);
        }

        /// <summary>
        /// With the XAML namespace mapped to x this gives x:Class; without a mapping, just Class.
        /// </summary>
        static internal string GetXamlClassQualifiedName(SourceFile file)
        {
            if (file == null)
                return String.Empty;
            return GetXamlQualifiedName(STR_XamlClass, file, STR_XMLnsSchemasMicrosoftWinFX2006Xaml);
        }

        /// <summary>
        /// An empty qualifier leaves name as it is; otherwise qualifier and name are joined with a
        /// colon.
        /// </summary>
        static public string GetXamlQualifiedName(string name, string qualifier)
        {
            if (String.IsNullOrEmpty(name))
                return String.Empty;
            if (String.IsNullOrEmpty(qualifier))
                return name;
            return qualifier + CHAR_XamlSeparator + name;
        }

        /// <summary>
        /// local:MyControl gives local; a name without a colon or starting with one gives an empty
        /// string.
        /// </summary>
        static internal string GetXamlQualifierFromName(string name)
        {
            if (String.IsNullOrEmpty(name))
                return String.Empty;
            int index = name.IndexOf(CHAR_XamlSeparator);
            if (index <= 0)
                return String.Empty;
            return name.Substring(0, index);
        }

        /// <summary>
        /// Server control elements supply their own tag prefix; other elements are split at the
        /// colon in their name.
        /// </summary>
        static internal string GetXamlQualifierFromName(HtmlElement element)
        {
            if (element == null)
                return String.Empty;

            ServerControlElement serverElement = element as ServerControlElement;
            if (serverElement != null)
                return serverElement.TagPrefix;

            return GetXamlQualifierFromName(element.Name);
        }

        /// <summary>
        /// Server control elements supply their own tag name; other elements are split at the colon
        /// in their name.
        /// </summary>
        static internal string GetXamlNameWithoutQualifier(HtmlElement element)
        {
            if (element == null)
                return String.Empty;

            ServerControlElement serverElement = element as ServerControlElement;
            if (serverElement != null)
                return serverElement.TagName;

            return GetXamlNameWithoutQualifier(element.Name);
        }

        /// <summary>
        /// local:MyControl gives MyControl; when the name has several colons only the part between
        /// the first two is returned.
        /// </summary>
        static internal string GetXamlNameWithoutQualifier(string elementName)
        {
            if (String.IsNullOrEmpty(elementName))
                return String.Empty;
            string[] nameParts = elementName.Split(CHAR_XamlSeparator);
            if (nameParts.Length > 1)
                return nameParts[1];
            return elementName;
        }

        /// <summary>
        /// Same extension test as the public IsXamlFile, for any ISourceFile.
        /// </summary>
        static internal bool IsXamlFile(ISourceFile file)
        {
            if (file == null || String.IsNullOrEmpty(file.Name))
                return false;
            string extension = Path.GetExtension(file.Name);
            return (String.Compare(extension, STR_XamlExtension, true) == 0);
        }

        /// <summary>
        /// With the caret check a full action-using call counts only when element is its controller
        /// literal.
        /// </summary>
        static public ITypeElement GetMvcController(IElement element)
        {
            return GetMvcController(element, false);
        }

        /// <summary>
        /// With the caret check an action-using call counts only when element is its action
        /// literal.
        /// </summary>
        static public IMethodElement GetMvcControllerAction(IElement element)
        {
            return GetMvcControllerAction(element, false);
        }

        /// <summary>
        /// Returns the first controller type whose name matches exactly, or null; with
        /// skipActiveElementCheck any element inside the call is accepted.
        /// </summary>
        static public ITypeElement GetMvcController(IElement element, bool skipActiveElementCheck)
        {
            string controllerName = String.Empty;
            List<ITypeElement> possibleTypes = null;
            GetMvcControllerInfo(element, out possibleTypes, out controllerName, skipActiveElementCheck);
            if (possibleTypes == null || possibleTypes.Count == 0)
                return null;
            return possibleTypes[0];
        }

        /// <summary>
        /// Finds the action method in the matching controllers or their bases by name or ActionName
        /// attribute.
        /// </summary>
        static public IMethodElement GetMvcControllerAction(IElement element, bool skipActiveElementCheck)
        {
            string actionName = String.Empty;
            List<ITypeElement> possibleTypes = null;
            GetMvcActionInfo(element, out possibleTypes, out actionName, skipActiveElementCheck);
            if (possibleTypes == null || possibleTypes.Count == 0)
                return null;
            return GetControllerAction(possibleTypes, actionName);
        }

        /// <summary>
        /// The class name must end with Controller under a case-sensitive culture comparison, and
        /// the class must descend from the MVC controller base.
        /// </summary>
        static public bool IsMvcControllerClass(ITypeElement parentingClass)
        {
            if (parentingClass == null || String.IsNullOrEmpty(parentingClass.Name))
                return false;
            string className = parentingClass.Name;
            if (!className.EndsWith(STR_Controller))
                return false;
            return parentingClass.DescendsFrom(STR_SystemWebMvcController);
        }

        /// <summary>
        /// The method is element itself or its enclosing method, and the controller is element's
        /// enclosing class declaration. Both outputs may be set even when the answer is false, so
        /// they are reliable only on true.
        /// </summary>
        static public bool IsMvcActionMethod(IElement element, out IMethodElement actionMethod, out ITypeElement controllerClass)
        {
            actionMethod = null;
            controllerClass = null;
            if (element == null)
                return false;
            actionMethod = element as IMethodElement;
            if (actionMethod == null)
                actionMethod = element.GetParent(LanguageElementType.Method) as IMethodElement;
            if (actionMethod == null)
                return false;
            controllerClass = element.GetParent(LanguageElementType.ClassTypeDeclaration) as IClassElement;
            if (controllerClass == null)
                return false;
            if (!IsMvcControllerClass(controllerClass))
                return false;
            if (!IsControllerViewMethod(actionMethod))
                return false;
            return true;
        }

        static public bool IsMvcActionMethod(IElement element)
        {
            IMethodElement actionMethod = null;
            ITypeElement controllerClass = null;
            return IsMvcActionMethod(element, out actionMethod, out controllerClass);
        }

        /// <summary>
        /// Returns the file name of the first view found for the action, or an empty string when
        /// element is not an action, the views folder is missing or no view exists.
        /// </summary>
        static public string GetMvcActionViewFilename(IElement element)
        {
            IMethodElement actionMethod = null;
            ITypeElement controllerClass = null;
            if (!IsMvcActionMethod(element, out actionMethod, out controllerClass))
                return String.Empty;
            string viewPath = GetViewPath(controllerClass);
            if (String.IsNullOrEmpty(viewPath) || !Directory.Exists(viewPath))
                return String.Empty;
            List<SourceFile> viewFiles = GetViewFiles(viewPath, actionMethod);
            if (viewFiles == null || viewFiles.Count == 0)
                return String.Empty;
            if (viewFiles[0] == null)
                return String.Empty;
            return viewFiles[0].Name;
        }

        static public bool IsActionUsing(IElement element)
        {
            return IsActionUsing(element, true);
        }

        /// <summary>
        /// Recognizes ActionLink, Action, RenderAction and BeginForm calls by exact, case-sensitive
        /// name, looking at element or its nearest enclosing method call or reference expression;
        /// by default element must also lie inside an ASP.NET code embedding.
        /// </summary>
        static public bool IsActionUsing(IElement element, bool checkForCodeEmbedding)
        {
            if (element == null)
                return false;
            if (checkForCodeEmbedding && !InsideAspCodeEmbedding(element))
                return false;
            IElement methodInvocation = element;
            if (methodInvocation.ElementType != LanguageElementType.MethodCallExpression &&
                methodInvocation.ElementType != LanguageElementType.ReferenceExpression)
                methodInvocation = element.GetParent(LanguageElementType.MethodCallExpression, LanguageElementType.ReferenceExpression);
            if (methodInvocation == null)
                return false;
            string methodName = methodInvocation.Name;
            if (String.IsNullOrEmpty(methodName))
                return false;
            if (String.Compare(methodName, STR_ActionLink) == 0)
                return true;
            if (String.Compare(methodName, STR_Action) == 0)
                return true;
            if (String.Compare(methodName, STR_RenderAction) == 0)
                return true;
            return String.Compare(methodName, STR_BeginForm) == 0;
        }

        static public void GetMvcControllerInfo(IElement element, out List<ITypeElement> possibleTypes, out string controllerName)
        {
            GetMvcControllerInfo(element, out possibleTypes, out controllerName, false);
        }

        static public void GetMvcActionInfo(IElement element, out List<ITypeElement> possibleTypes, out string actionName)
        {
            GetMvcActionInfo(element, out possibleTypes, out actionName, false);
        }

        /// <summary>
        /// skipActiveElementCheck turns off the caret test, so any element inside the call is
        /// accepted.
        /// </summary>
        static public void GetMvcControllerInfo(IElement element, out List<ITypeElement> possibleTypes, out string controllerName, bool skipActiveElementCheck)
        {
            possibleTypes = null;
            controllerName = String.Empty;
            string actionName;
            MvcCaretPositionCheckType checkType = MvcCaretPositionCheckType.Controller;
            if (skipActiveElementCheck)
                checkType = MvcCaretPositionCheckType.None;
            GetMvcControllerAndActionInfo(element, checkType, out possibleTypes, out actionName, out controllerName);
        }

        static public void GetMvcActionInfo(IElement element, out List<ITypeElement> possibleTypes, out string actionName, bool skipActiveElementCheck)
        {
            possibleTypes = null;
            actionName = String.Empty;
            string controllerName;
            MvcCaretPositionCheckType checkType = MvcCaretPositionCheckType.Action;
            if (skipActiveElementCheck)
                checkType = MvcCaretPositionCheckType.None;
            GetMvcControllerAndActionInfo(element, checkType, out possibleTypes, out actionName, out controllerName);
        }

        /// <summary>
        /// checkForController picks the Controller caret test, otherwise the Action test.
        /// </summary>
        static public void GetMvcControllerAndActionInfo(IElement element, bool checkForController, out List<ITypeElement> possibleControllerTypes, out string actionName, out string controllerName)
        {
            if (checkForController)
                GetMvcControllerAndActionInfo(element, MvcCaretPositionCheckType.Controller, out possibleControllerTypes, out actionName, out controllerName);
            else
                GetMvcControllerAndActionInfo(element, MvcCaretPositionCheckType.Action, out possibleControllerTypes, out actionName, out controllerName);
        }

        /// <summary>
        /// Returns the file's path below the project's Views folder: for project C:\Web\Web.csproj
        /// and file C:\Web\Views\Home\Index.cshtml the result is Home\Index.cshtml. A file outside
        /// the project folder or not below Views gives an empty string; the prefix tests are
        /// case-sensitive and expect backslash separators.
        /// </summary>
        static string GetProjectRelativePath(ISourceFile fileNode, ProjectElement project)
        {
            string result = String.Empty;
            string projectPath = Path.GetDirectoryName(project.FilePath);
            string fileName = fileNode.Name;
            if (String.IsNullOrEmpty(projectPath) || !fileName.StartsWith(projectPath))
                return result;
            result = fileName.Remove(0, projectPath.Length);
            if (String.IsNullOrEmpty(result))
                return result;
            if (!result.StartsWith("\\Views\\"))
                return String.Empty;
            result = result.Remove(0, "\\Views\\".Length);
            return result;
        }

        /// <summary>
        /// Finds the controller and action a code element refers to, and the controller types that
        /// match. Inside an action-using call they come from its literals; elsewhere from the
        /// file's path, so Home\Index.cshtml under Views gives controller Home and action Index.
        /// The name then gets the Controller suffix, HomeController here, and the project's types
        /// are searched by partial name and filtered to exact matches. Outputs stay empty, and the
        /// type list null, without a file, a project or a controller name.
        /// </summary>
        static void GetMvcControllerAndActionInfo(IElement element, MvcCaretPositionCheckType checkType, out List<ITypeElement> possibleControllerTypes, out string actionName, out string controllerName)
        {
            actionName = String.Empty;
            possibleControllerTypes = null;
            controllerName = String.Empty;
            if (element == null)
                return;
            ISourceFile file = element as ISourceFile;
            if (file == null)
                file = element.FirstFile;
            ProjectElement project = element.Project as ProjectElement;
            if (file == null || project == null || String.IsNullOrEmpty(file.Name) || String.IsNullOrEmpty(project.FilePath))
                return;
            if (IsActionUsing(element, false))
                GetControllerAndActionFromLink(element, checkType, out controllerName, out actionName);
            else
            {
                string relativePath = GetProjectRelativePath(file, project);
                if (String.IsNullOrEmpty(relativePath))
                    return;
                controllerName = Path.GetDirectoryName(relativePath);
                actionName = Path.GetFileNameWithoutExtension(relativePath);
            }
            if (String.IsNullOrEmpty(controllerName))
                return;
            controllerName = controllerName + STR_Controller;
            SourceTreeResolver resolver = new SourceTreeResolver();
            possibleControllerTypes = resolver.FindTypesByPartialName(project, controllerName);
            possibleControllerTypes = FilterTypesByExactTypenameMatch(possibleControllerTypes, controllerName);
        }

        /// <summary>
        /// Keeps only types whose name equals controllerName exactly and case-sensitively; a null
        /// or empty list comes back as it is.
        /// </summary>
        static List<ITypeElement> FilterTypesByExactTypenameMatch(List<ITypeElement> possibleControllerTypes, string controllerName)
        {
            if (possibleControllerTypes == null || possibleControllerTypes.Count == 0 || String.IsNullOrEmpty(controllerName))
                return possibleControllerTypes;
            List<ITypeElement> result = new List<ITypeElement>();
            foreach (ITypeElement possibleControllerType in possibleControllerTypes)
            {
                if (possibleControllerType == null)
                    continue;
                string typeName = possibleControllerType.Name;
                if (!String.IsNullOrEmpty(typeName) && String.Compare(typeName, controllerName) == 0)
                    result.Add(possibleControllerType);
            }
            return result;
        }

        /// <summary>
        /// The name must match exactly, and the parameter's type must resolve to a type with the
        /// given full name.
        /// </summary>
        static bool ParameterHasSpecificTypeAndName(IParameterElement parameter, string typeFullName, string parameterName)
        {
            if (parameter == null || parameter.Name != parameterName)
                return false;
            ITypeReferenceExpression typeExpression = parameter.Type;
            if (typeExpression == null)
                return false;
            ITypeElement type = typeExpression.Resolve(ParserServices.SourceTreeResolver) as ITypeElement;
            return (type != null && type.FullName == typeFullName);
        }

        /// <summary>
        /// Returns every method with the given name whose parameter at actionParameterIndex is a
        /// string named actionName; null when the type has no members, an empty collection when
        /// none qualify.
        /// </summary>
        static IElementCollection GetMvcActionUsingMethodsFromType(ITypeElement type, string methodName, int actionParameterIndex)
        {
            IMemberElementCollection members = type.Members;
            if (members == null || members.Count == 0)
                return null;
            IElementCollection result = new IElementCollection();
            foreach (IElement member in members)
            {
                IMethodElement method = member as IMethodElement;
                if (method == null || method.Name != methodName)
                    continue;
                IParameterElementCollection parameters = method.Parameters;
                if (parameters == null || parameters.Count < actionParameterIndex + 1)
                    continue;
                if (ParameterHasSpecificTypeAndName(parameters[actionParameterIndex], "System.String", "actionName"))
                    result.Add(method);
            }
            return result;
        }

        /// <summary>
        /// Finds the type in the project's assemblies by full name and turns the call-site argument
        /// index into a parameter index, adding one for extension methods because of their leading
        /// this parameter.
        /// </summary>
        static IElementCollection GetMvcActionUsingMethods(IProjectElement project, string typeName, string methodName, bool searchForExtensionMethods)
        {
            if (project == null)
                return null;
            ITypeElement type = project.FindByFullNameInsideAssemblies(typeName, true, true) as ITypeElement;
            if (type == null)
                return null;
            int actionParameterIndex = GetActionParameterIndex(methodName, searchForExtensionMethods);
            if (actionParameterIndex == -1)
                return null;
            return GetMvcActionUsingMethodsFromType(type, methodName, actionParameterIndex);
        }

        static IElementCollection GetMvcActionUsingMethods(IProjectElement project, string typeName, string methodName)
        {
            return GetMvcActionUsingMethods(project, typeName, methodName, true);
        }

        /// <summary>
        /// Position of the action name among a call's arguments: 1 for ActionLink, whose first
        /// argument is the link text, and 0 for Action, RenderAction and BeginForm; -1 for any
        /// other name.
        /// </summary>
        static public int GetActionArgumentIndex(string extensionMethodName)
        {
            switch (extensionMethodName)
            {
                case STR_ActionLink:
                    return 1;
                case STR_Action:
                    return 0;
                case STR_RenderAction:
                    return 0;
                case STR_BeginForm:
                    return 0;
            }
            return -1;
        }

        /// <summary>
        /// For the ActionLink extension method, call-site index 1 becomes parameter index 2; an
        /// unknown method stays -1.
        /// </summary>
        static int GetActionParameterIndex(string methodName, bool isExtensionMethod)
        {
            int thisParameterOffset = 0;
            if (isExtensionMethod)
                thisParameterOffset = 1;
            int index = GetActionArgumentIndex(methodName);
            if (index != -1)
                index += thisParameterOffset;
            return index;
        }

        /// <summary>
        /// Collects the library methods that take an action name: RenderAction and Action from
        /// ChildActionExtensions, ActionLink from LinkExtensions and AjaxExtensions, BeginForm from
        /// FormExtensions and AjaxExtensions, and UrlHelper.Action, which is not an extension
        /// method. Types missing from the project's assemblies contribute nothing.
        /// </summary>
        static public IElementCollection GetMvcActionUsingMethods(IElement element)
        {
            if (element == null)
                return null;
            IProjectElement project = element.Project;
            if (project == null)
                return null;
            IElementCollection result = new IElementCollection();

            IElementCollection renderActionMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcHtmlChildActionExtensions, STR_RenderAction);
            if (renderActionMethods != null && renderActionMethods.Count != 0)
                result.AddRange(renderActionMethods);

            IElementCollection ajaxActionLinkMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcAjaxExtensions, STR_ActionLink);
            if (ajaxActionLinkMethods != null && ajaxActionLinkMethods.Count != 0)
                result.AddRange(ajaxActionLinkMethods);

            IElementCollection beginFormMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcHtmlFormExtensions, STR_BeginForm);
            if (beginFormMethods != null && beginFormMethods.Count != 0)
                result.AddRange(beginFormMethods);

            IElementCollection childActionMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcHtmlChildActionExtensions, STR_Action);
            if (childActionMethods != null && childActionMethods.Count != 0)
                result.AddRange(childActionMethods);

            IElementCollection urlActionMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcUrlHelper, STR_Action, false);
            if (urlActionMethods != null && urlActionMethods.Count != 0)
                result.AddRange(urlActionMethods);

            beginFormMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcAjaxExtensions, STR_BeginForm);
            if (beginFormMethods != null && beginFormMethods.Count != 0)
                result.AddRange(beginFormMethods);

            IElementCollection htmlActionLinkMethods = GetMvcActionUsingMethods(project, STR_SystemWebMvcHtmlLinkExtensions, STR_ActionLink);
            if (htmlActionLinkMethods != null && htmlActionLinkMethods.Count != 0)
                result.AddRange(htmlActionLinkMethods);

            return result;
        }

        /// <summary>
        /// For an ASP.NET code embedding returns the child of the file's generated code at the
        /// caret; any other element, or a missing code tree or child, returns the input.
        /// </summary>
        static public LanguageElement GetCodeElementFromEmbeddingCaret(LanguageElement activeElement, SourcePoint caretPoint)
        {
            if (activeElement == null || activeElement.FileNode == null || caretPoint.IsEmpty)
                return activeElement;
            if (activeElement.ElementType != LanguageElementType.AspCodeEmbedding)
                return activeElement;
            LanguageElement code = activeElement.FileNode.Code;
            if (code == null)
                return activeElement;
            LanguageElement child = code.GetChildAt(caretPoint);
            if (child == null)
                return activeElement;
            return child;
        }

        /// <summary>
        /// Returns the folder below Views that holds element's file, such as Home for
        /// Views\Home\Index.cshtml, without the Controller suffix; empty when the file or project
        /// is missing or the file lies elsewhere.
        /// </summary>
        static public string GetControllerNameFromPath(IElement element)
        {
            ISourceFile file = element as ISourceFile;
            if (file == null)
                file = element.FirstFile;
            ProjectElement project = element.Project as ProjectElement;
            if (file == null || project == null || String.IsNullOrEmpty(file.Name) || String.IsNullOrEmpty(project.FilePath))
                return String.Empty;
            string relativePath = GetProjectRelativePath(file, project);
            if (String.IsNullOrEmpty(relativePath))
                return String.Empty;
            return Path.GetDirectoryName(relativePath);
        }

        /// <summary>
        /// Unlike the private InsideAspCodeEmbedding, the element itself counts; active must not be
        /// null.
        /// </summary>
        static public bool IsInsideAspCodeEmbedding(IElement active)
        {
            return (active is IAspCodeEmbedding || active.GetParent(LanguageElementType.AspCodeEmbedding) != null);
        }

        /// <summary>
        /// Resolves the declared primary ancestor. A type without one gets System.Object only when
        /// it is a non-static class that is neither an interface nor a struct; otherwise null.
        /// </summary>
        static public ITypeElement GetAncestorType(ITypeElement type)
        {
            if (type == null)
                return null;
            ITypeReferenceExpression ancestor = type.PrimaryAncestor;
            if (ancestor == null)
            {
                IClassElement classElement = type as IClassElement;
                if (classElement != null && !classElement.IsStatic && !(type is IInterfaceElement) && !(type is IStructElement))
                    return ParserServices.SourceTreeResolver.ResolveSystemObject(type);
                return null;
            }
            return ancestor.Resolve(ParserServices.SourceTreeResolver) as ITypeElement;
        }

        /// <summary>
        /// Drops internal and protected internal constructors that come from referenced assemblies;
        /// other internal ones are kept only when they belong to type's project, and non-internal
        /// ones always.
        /// </summary>
        static IElementCollection RemoveInternalConstructorsForTypesInReferencedAssemblies(ITypeElement type, IElementCollection constructors)
        {
            if (type == null || constructors == null || constructors.Count == 0)
                return constructors;
            IElementCollection result = new IElementCollection();
            for (int index = 0; index < constructors.Count; index++)
            {
                IMethodElement constructor = constructors[index] as IMethodElement;
                if (constructor == null)
                    continue;
                bool isInternal = constructor.Visibility == MemberVisibility.Internal ||
                    constructor.Visibility == MemberVisibility.ProtectedInternal;
                if (constructor.InReferencedAssembly && isInternal)
                    continue;
                if (constructor.Project == type.Project || !isInternal)
                    result.Add(constructor);
            }
            return result;
        }

        /// <summary>
        /// Null when there is no ancestor, when no ancestor constructor is usable and
        /// skipDefaultConstructor is set, or when the active type's constructors cannot be listed;
        /// otherwise the private overload decides.
        /// </summary>
        static public IElementCollection GetMissingConstructors(ITypeElement type, bool breakOnFirstFound, bool skipDefaultConstructor)
        {
            ITypeElement ancestorType = GetAncestorType(type);
            if (ancestorType == null)
                return null;
            IElementCollection ancestorTypeConstructors = GetConstructors(ancestorType, true);
            ancestorTypeConstructors = RemoveInternalConstructorsForTypesInReferencedAssemblies(type, ancestorTypeConstructors);
            if (ancestorTypeConstructors == null || ancestorTypeConstructors.Count == 0)
            {
                if (skipDefaultConstructor)
                    return null;
            }
            IElementCollection activeTypeConstructors = GetConstructors(type, false);
            if (activeTypeConstructors == null)
                return null;
            return GetMissingConstructors(ancestorType, ancestorTypeConstructors, activeTypeConstructors, breakOnFirstFound, skipDefaultConstructor);
        }

        /// <summary>
        /// All constructors among the type's members, omitting private ones when skipPrivate is
        /// set; the member collection must not be null.
        /// </summary>
        static public IElementCollection GetConstructors(ITypeElement type, bool skipPrivate)
        {
            IElementCollection result = new IElementCollection();
            if (type == null)
                return result;
            IMemberElementCollection members = type.Members;
            foreach (IElement member in members)
            {
                IMethodElement method = member as IMethodElement;
                if (method == null || !method.IsConstructor)
                    continue;
                if (!skipPrivate || method.Visibility != MemberVisibility.Private)
                    result.Add(method);
            }
            return result;
        }

        /// <summary>
        /// A non-private constructor whose parameters are all optional, including one with no
        /// parameters.
        /// </summary>
        static public bool IsDefaultConstructor(IElement element)
        {
            IMethodElement method = element as IMethodElement;
            if (method == null || !method.IsConstructor || method.Visibility == MemberVisibility.Private)
                return false;
            IParameterElementCollection parameters = method.Parameters;
            if (parameters == null)
                return true;
            foreach (IParameterElement parameter in parameters)
                if (parameter == null || !parameter.IsOptional)
                    return false;
            return true;
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsLiteFakeStatement(IElement element)
        {
            return element is LiteFakeStatement;
        }

        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public bool IsLite(IElement element)
        {
            return element is LiteElement;
        }

        /// <summary>
        /// Clears only when the resolver's cache is the concrete ResolvingCache.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public void ClearSiblingHelperCache(ISourceTreeResolver resolver, IElement key)
        {
            if (resolver == null)
                return;
            ResolvingCache cache = resolver.GetResolvingCache() as ResolvingCache;
            if (cache != null)
                cache.ClearSiblingHelperCache(key);
        }

        /// <summary>
        /// A file is a designer file when its name ends with .designer plus its own extension,
        /// ignoring case, as in Form1.Designer.cs, or when its grandparent folder is named exactly
        /// Web References, as for Web References\Svc\Reference.cs. Any exception from the path
        /// functions gives false.
        /// </summary>
        static public bool IsDesignerFile(ISourceFile fileNode)
        {
            if (fileNode == null)
                return false;
            string fileName = fileNode.Name;
            string extension = Path.GetExtension(fileName);
            if (fileName.EndsWith(".designer" + extension, StringComparison.InvariantCultureIgnoreCase))
                return true;
            try
            {
                string folderName = Path.GetDirectoryName(Path.GetDirectoryName(fileName));
                if (!String.IsNullOrEmpty(folderName))
                {
                    int separatorIndex = folderName.LastIndexOf(Path.DirectorySeparatorChar);
                    if (separatorIndex > 0)
                        folderName = folderName.Substring(separatorIndex + 1);
                    if (folderName == "Web References")
                        return true;
                }
            }
            catch
            {
                return false;
            }
            return false;
        }

        /// <summary>
        /// Returns declarationTypeReference when a cast to it is needed between
        /// declarationExpression and reference, or null. For a reference that initializes a
        /// variable, the variable's declared type is resolved instead. Null literals, query
        /// expressions, method calls and C++ code never get a cast, nor does a reference that
        /// cannot be resolved.
        /// </summary>
        [ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
        static public TypeReferenceExpression GetTypeCastTypeReferenceExpressionIfNeeded(TypeReferenceExpression declarationTypeReference, Expression declarationExpression, Expression reference)
        {
            if (declarationExpression == null || reference == null)
                return null;
            Expression resolveTarget = reference;
            LanguageElement parent = reference.Parent;
            if (parent is InitializedVariable)
                resolveTarget = ((InitializedVariable)parent).MemberTypeReference;
            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            IElement referenceType = resolveTarget.Resolve(resolver);
            if (referenceType == null)
                return null;
            PrimitiveExpression primitive = declarationExpression as PrimitiveExpression;
            if (primitive != null && primitive.IsNullLiteral)
                return null;
            if (reference is QueryExpression || reference is MethodCallExpression || ParserServices.LanguageService.IsCPlusPlus)
                return null;
            return GetTypeCastTypeReferenceExpression(declarationTypeReference, declarationExpression, referenceType, reference);
        }

        /// <summary>
        /// When the declaration expression cannot be resolved its declared type reference stands
        /// in. Equal types need no cast; different types get one only when the declaration type is
        /// a delegate or the call receiving reference has several applicable overloads. A missing
        /// type on either side returns the declared reference.
        /// </summary>
        static TypeReferenceExpression GetTypeCastTypeReferenceExpression(TypeReferenceExpression declarationTypeReference, Expression declarationExpression, IElement referenceType, Expression reference)
        {
            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            IElement declarationType = declarationExpression.Resolve(resolver);
            if (declarationType == null)
                declarationType = declarationTypeReference;
            if (declarationType == null || referenceType == null)
                return declarationTypeReference;
            if (CodeAnalysis.TypeComparer.TypesAreEqual(resolver, declarationType, referenceType))
                return null;
            if (declarationType is IDelegateElement || ParentHasOverloads(resolver, reference))
                return declarationTypeReference;
            return null;
        }

        /// <summary>
        /// Resolves the call that has expr as a direct argument and counts the members of its type
        /// with the same name that accept the call's argument count and directions; more than one
        /// means the call is overloaded.
        /// </summary>
        static bool ParentHasOverloads(ISourceTreeResolver resolver, Expression expr)
        {
            if (resolver == null || expr == null)
                return false;
            IElement parent = expr.Parent;
            if (parent == null)
                return false;
            IWithArguments withArguments = parent as IWithArguments;
            if (withArguments == null)
                return false;
            IMethodElement method = resolver.GetDeclaration(parent) as IMethodElement;
            if (method == null)
                return false;
            ITypeElement parentType = method.ParentType;
            if (parentType == null)
                return false;
            ParamsCountAndDirectionFilter filter = new ParamsCountAndDirectionFilter(withArguments.Args);
            IMemberElementCollection overloads = parentType.FindMembers(method.Name, filter, true);
            return (overloads != null && overloads.Count > 1);
        }
    }
}
