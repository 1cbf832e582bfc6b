/*
 * Holds shared constant values, grouped by purpose into sealed nested classes under Str, so each
 * value is reached as Str.Group.Name and no instance state exists anywhere. The groups cover
 * punctuation and line breaks, ASP.NET markup words and file extensions, issue and refactoring
 * texts, language names, tag delimiters, editor action names, namespace names and text-command
 * names. Str.TextCommand is read by the TextCommands helpers, which pass its names on to a
 * formatter; the other groups are plain values. These are const fields, so C# copies each value
 * into every assembly compiled against it, and a changed value reaches those assemblies only after
 * they are rebuilt.
 */
namespace DevExpress.ZenmeRix.Constants
{
    /// <summary>
    /// Str declares only constants and nested classes; sealed blocks subclassing and the private
    /// constructor blocks instantiation, so it acts purely as a holder of names.
    /// </summary>
    public sealed class Str
    {
        /// <summary>
        /// The line-break values are fixed and do not follow Environment.NewLine.
        /// CarriageReturnLineFeed equals CarriageReturn followed by LineFeed, so splitting CRLF
        /// text on LineFeed alone leaves a trailing CarriageReturn on every line but the last.
        /// </summary>
        public const string CarriageReturnLineFeed = "\r\n";
        public const string CarriageReturn = "\r";
        public const string LineFeed = "\n";
        public const string Tab = "\t";
        /// <summary>
        /// Punctuation is kept as one-character strings rather than char values, so each
        /// concatenates directly with other strings, but a place that needs a char must use the
        /// char literal or index 0 of the string.
        /// </summary>
        public const string Space = " ";
        public const string Dot = ".";
        public const string Colon = ":";
        public const string Semicolon = ";";
        /// <summary>
        /// The backslash in the DoubleQuote literal is the C# escape, so the value is a single
        /// quote-mark character of length 1; BackSlash is likewise a single backslash.
        /// </summary>
        public const string DoubleQuote = "\"";
        public const string Comma = ",";
        public const string BackSlash = "\\";
        public const string ForwardSlash = "/";
        public const string Asterisk = "*";
        /// <summary>
        /// OpenParen and CloseParen are separate one-character strings, so code that wraps text in
        /// parentheses must add both itself.
        /// </summary>
        public const string OpenParen = "(";
        public const string CloseParen = ")";
        public const string EqualsSign = "=";
        /// <summary>
        /// BitGroupDelimiter is the lowercase letter v, not a punctuation mark; an ordinal
        /// comparison is case-sensitive, so an uppercase V does not match it.
        /// </summary>
        public const string BitGroupDelimiter = "v";
        /// <summary>
        /// The percent signs are part of the value, so a search or replace has to use the whole
        /// token; replacing only the inner word would leave the percent signs behind in the text.
        /// </summary>
        public const string NewName = "%NewName%";

        /// <summary>
        /// Private so that Str cannot be created; every member is reached through the type name.
        /// </summary>
        private Str() { }

        /// <summary>
        /// Asp groups ASP.NET directive attributes, element and attribute names, validator names
        /// and file extensions. Casing varies between entries: Runat, Server and Id are lowercase,
        /// while Language and Inherits are capitalized. String equality in .NET is ordinal and
        /// case-sensitive by default, so matching markup whose case may differ needs an ignore-case
        /// comparison.
        /// </summary>
        public sealed class Asp
        {
            /// <summary>
            /// Sharp is the bare pound sign, and CS is the full text C#, which equals the letter C
            /// followed by Sharp.
            /// </summary>
            public const string Sharp = "#";
            public const string CS = "C#";
            public const string VB = "VB";
            /// <summary>
            /// Inside Asp the simple name Language binds to this constant, not to the nested class
            /// Str.Language, so code written inside Asp must reach that class as Str.Language.
            /// </summary>
            public const string Language = "Language";
            public const string Inherits = "Inherits";
            public const string CodeBehind = "CodeBehind";
            public const string CodeFile = "CodeFile";
            public const string WebUserControl = "WebUserControl";
            public const string Qualified = "Qualified";
            public const string Universal = "Universal";
            /// <summary>
            /// Runat and Server together form the runat="server" attribute pair that marks a server
            /// control in ASP.NET markup.
            /// </summary>
            public const string Runat = "runat";
            public const string Server = "server";
            public const string Id = "id";
            /// <summary>
            /// The lowercase field asp differs from its enclosing class name Asp only in case. C#
            /// is case-sensitive, so the two names do not clash, and the field holds the asp
            /// tag-prefix text.
            /// </summary>
            public const string asp = "asp";
            public const string Page = "Page";
            public const string Link = "link";
            public const string Style = "style";
            public const string Class = "class";
            public const string CssClass = "CssClass";
            public const string Body = "body";
            public const string Head = "head";
            public const string Html = "html";
            public const string Form = "form";
            public const string Div = "div";
            public const string AutoEventWireUp = "AutoEventWireUp";
            /// <summary>
            /// Each extension value starts with its dot, the same form Path.GetExtension returns,
            /// so the two compare directly. Appending one to a base name must not add a second dot:
            /// "Default" + AspxFileExt gives "Default.aspx".
            /// </summary>
            public const string MasterFileExt = ".master";
            public const string AspxFileExt = ".aspx";
            public const string AscxFileExt = ".ascx";
            public const string SkinFileExt = ".skin";
            public const string CssFilExt = ".css";
            public const string CsFileExt = ".cs";
            public const string VbFileExt = ".vb";
            /// <summary>
            /// The validator entries are bare class names with no asp: prefix and no namespace, so
            /// a tag such as asp:RangeValidator matches RangeValidator only after the prefix has
            /// been removed.
            /// </summary>
            public const string CompareValidator = "CompareValidator";
            public const string RangeValidator = "RangeValidator";
            public const string CustomValidator = "CustomValidator";
            public const string RegularExpressionValidator = "RegularExpressionValidator";
            public const string RequiredFieldValidator = "RequiredFieldValidator";


            /// <summary>
            /// Private so that Asp cannot be created; the same pattern repeats in the other nested
            /// groups.
            /// </summary>
            private Asp() { }

        }

        /// <summary>
        /// CodeIssues holds short message texts, and none of them ends with a period. A field name
        /// does not always repeat its text: EmptyCatchClauseSupressesAnyErrors holds "Catch block
        /// is empty" and SwitchMissesElseClause holds "Default branch is missing". Search by value
        /// when looking for a message. Editing a value changes the wording but keeps the name that
        /// code refers to.
        /// </summary>
        public sealed class CodeIssues
        {
            public const string AbstractMemberCannotBeDeclaredInNonabstractClass = "Abstract member cannot be declared in nonabstract class";
            public const string AbstractMemberCannotBePrivate = "Abstract member cannot be private";
            public const string AbstractMemberCannotBeSealed = "Abstract member cannot be marked as sealed";
            public const string AbstractMemberCannotBeVirtual = "Abstract member cannot be marked as virtual";
            public const string AbstractMemberCannotDeclareABody = "Abstract member cannot declare a body";
            public const string AccessorInAnInterfaceCannotHaveModifiers = "Accessor in an interface cannot have modifiers";
            public const string AnonymousMethodCannotHaveParamsParameter = "Anonymous method cannot have 'params' parameter";
            public const string ArrayElementsCannotBeOfStaticType = "Array elements cannot be of static type";
            /// <summary>
            /// This text is one of the few with embedded double quotes, escaped in the literal
            /// around the word base; most others quote code words with single quotes, as in
            /// 'params' and 'this'.
            /// </summary>
            public const string BaseKeywordIsNotValidInAStaticMember = "Keyword \"base\" is not valid in a static member";
            public const string BaseTypeConstructorsAreNotImplemented = "Base type constructors are not implemented";
            public const string CanBeInitializedConditionally = "Can initialize conditionally";
            public const string CanCombineInitializationAndDeclaration = "Can combine initialization with declaration";
            public const string CanDeclareMvcView = "Can declare MVC View";
            public const string CanImplementBaseTypeConstructors = "Can implement base type constructors";
            public const string CanInlineTemporaryVariable = "Can inline temporary variable";
            public const string CanRemoveTypeQualifier = "Can remove type qualifier";
            public const string CannotCreateInstanceOfAbstractClass = "Cannot create an instance of abstract class";
            public const string CannotCreateInstanceOfInterface = "Cannot create an instance of interface";
            public const string CannotCreateInstanceOfStaticClass = "Cannot create an instance of static class";
            public const string CannotDeclareVariableOfStaticType = "Cannot declare variable of static type";
            public const string CannotInheritFromSealedType = "Cannot inherit from sealed type";
            public const string CannotInheritFromSpecialValueTypeClass = "Cannot inherit from special class 'System.ValueType'";
            public const string CannotInheritFromStaticClass = "Cannot inherit from static class";
            public const string CannotUseRefOrOutParameterInsideAnAnonymousMethodBlock = "Cannot use ref or out parameter inside an anonymous method block";
            public const string CannotYieldInTheBodyOfACatchClause = "Cannot yield in the body of a catch clause";
            public const string CannotYieldInTheBodyOfAFinallyClause = "Cannot yield in the body of a finally clause";
            public const string CannotYieldInTheBodyOfATryBlockWithACatchClause = "Cannot yield in the body of a try block with a catch clause";
            public const string CaseStatementCanBeUsed = "Case statement can be used";
            public const string CaseStatementHasIncorrectIntegerRangeExpression = "Case statement has incorrect range of integers expression";
            public const string ComplexMember = "Complex member";
            public const string ConditionalCanBeFlattened = "Conditional can be flattened";
            /// <summary>
            /// The Static and Shared pairs carry one message in C# and in Visual Basic wording,
            /// Shared being the Visual Basic keyword for static.
            /// ThisKeywordIsNotValidInAStaticMember instead puts both keywords, this and Me, into a
            /// single text.
            /// </summary>
            public const string ConstantCannotBeMarkedStatic = "Constant cannot be marked static";
            public const string ConstantCannotBeMarkedShared = "Constant cannot be marked shared";
            public const string ConstructorCannotCallItself = "Constructor cannot call itself";
            public const string ConstructorMustDeclareABody = "Constructor must declare a body";
            public const string ControlCannotLeaveTheBodyOfAFinallyClause = "Control cannot leave the body of a finally clause";
            public const string CircularBaseClassDependancy = "Circular base class dependency";
            public const string DeclarationCanBeMadeConstant = "Declaration can be a constant";
            public const string DelegateCanBeReplacedWithLambdaExpression = "Delegate can be replaced with lambda expression";
            public const string DelegateCannotBeStatic = "Delegate cannot be marked static";
            public const string DestructorMustDeclareABody = "Destructor must declare a body";
            public const string EmptyCatchClauseSupressesAnyErrors = "Catch block is empty";
            public const string EnvironmentNewLineCanBeUsed = "Environment.NewLine can be used";
            public const string EnumerationCannotDeriveFromThisType = "Enumeration cannot derive from this type";
            public const string EventAccessorsCannotHaveModifiers = "Event accessors cannot have modifiers";
            public const string EventInInterfaceCannotHaveAddOrRemoveAccessors = "Interface events cannot have add or remove accessors";
            public const string ExpressionHasRedundancy = "Expression has redundancy";
            public const string ExpressionIsComplex = "Expression is complex";
            public const string ExtensionMethodCannotHaveParameterArray = "Extension method cannot have a parameter array used with 'this' modifier";
            public const string ExtensionMethodCannotHavePointerParameter = "Extension method cannot have a pointer parameter used with 'this' modifier";
            public const string ExtensionMethodMissesSystemCoreReference = "Cannot define a new extension method because the compiler required type. Add a reference to System.Core assembly";
            public const string ExtensionMethodMustBeDefinedInANonGenericStaticClass = "Extension method must be defined in a non-generic static class";
            public const string ExtensionMethodMustBeDefinedInATopLevelStaticClass = "Extension method must be defined in a top level static class";
            public const string ExtensionMethodThisParameterShouldBeFirst = "Parameter modifier 'this' should be the first parameter of extension method";
            public const string ExternMemberCannotDeclareABody = "Extern member cannot declare a body";
            public const string ForEachActionCanBeCalled = "ForEach Action can be called";
            public const string FieldCanBeMadeReadOnly = "Field can be read-only";
            public const string GenericTypeCannotDeriveFromAttribute = "Generic class cannot derive from Attribute";
            public const string ImplicitVariableCanBeUsed = "Implicit variable can be used";
            public const string IndexerCannotBeStatic = "Indexer cannot be static";
            public const string IndexerMustHaveAtLeastOneParameter = "Indexer must have at least one parameter";
            public const string InitializerCanBeUsed = "Initializer can be used";
            public const string InterfaceCannotContainConstructors = "Interface cannot contain constructors";
            public const string InterfaceNameExpected = "Interface expected";
            public const string InterfaceMemberCannotHaveADefinition = "Interface member cannot have a definition";
            public const string LambdaExpressionCannotHaveParamsParameter = "Lambda expression cannot have 'params' parameter";
            /// <summary>
            /// The text here, "Undisposed local", is shorter than the field name. The neighbouring
            /// entries are also worded more tersely than their names.
            /// </summary>
            public const string LocalIsNotDisposed = "Undisposed local";
            public const string LocalIsntHoldingItsWeight = "Local isn't holding its weight";
            public const string MemberCanBeShared = "Member can be shared";
            public const string MemberCanBeStatic = "Member can be static";
            public const string MemberCanBeMoved = "Member can be moved to";
            public const string MemberCanMoveUp = "Member can move up";
            public const string MemberCannotBeSealedBecauseItIsNotAnOverride = "Member cannot be sealed because it is not an override";
            public const string MemberMustDeclareABodyBecauseItIsNotMarkedAbstractOrExtern = "Member must declare a body because it is not marked abstract or extern";
            public const string MemberNamesCannotBeTheSameAsEnclosingType = "Member names cannot be the same as their enclosing type";
            public const string MethodMustHaveAReturnType = "Method must have a return type";
            public const string NestedCodeCanBeFlattened = "Nested code can be flattened";
            public const string NullCoalescingOperationCanBeUsed = "Null coalescing operation can be used";
            public const string OnlyClassTypesCanContainDestructors = "Only class types can contain destructors";
            public const string OperatorCannotBeAbstract = "Operator cannot be abstract";
            public const string OperatorCannotHaveParamsParameter = "Operator cannot have 'params' parameter";
            public const string OperatorMustBeDeclaredStaticAndPublic = "Operator must be declared static and public";
            public const string OperatorMustDeclareABody = "Operator must declare a body";
            public const string OverloadedUnaryOperatorTakesOneParameter = "Overloaded unary operator takes one parameter";
            public const string OverrideMemberCannotBeNew = "Override member cannot be marked as new";
            public const string OverrideMemberCannotInheritSealedMember = "Cannot override inherited sealed member";
            public const string OverrideMemberCannotBeVirtual = "Override member cannot be marked as virtual";
            public const string OverrideMemberCannotChangeAccessRights = "Override member cannot change access rights";
            public const string ParamsParameterMustBeASingleDimensionalArray = "The params parameter must be a single dimensional array";
            public const string ParamsParameterMustBeTheLastParameterInAFormalParameterList = "The params parameter must be the last parameter in a formal parameter list";
            public const string PartialMethodCannotHaveModifiers = "Partial method cannot have access modifiers or the virtual, abstract, override, new, sealed, or extern modifiers";
            public const string PartialMethodCannotHaveOutParameters = "Partial method cannot have out parameters";
            public const string PartialMethodHasOnlySinglePart = "Partial method has only single part";
            public const string PartialMethodMustBeDeclaratedInPartialType = "Partial method must be declared within a partial class or partial struct";
            public const string PropertyCanBeAutoImplemented = "Property can be auto-implemented";
            public const string PropertyCannotHaveVoidType = "Property cannot have void type";
            public const string ProtectedMemberCannotBeDeclaredInStruct = "Protected member cannot be declared in struct";
            public const string ProtectedMemberInSealedTypeWillBePrivate = "Protected member in sealed type will be private";
            public const string RedundantAttributeParentheses = "Redundant attribute parentheses";
            public const string RedundantBaseConstructorCall = "Redundant base constructor call";
            public const string RedundantBaseQualifier = "Redundant base qualifier";
            public const string RedundantBooleanComparison = "Redundant boolean comparison";
            public const string RedundantCatchClause = "Redundant catch clause";
            public const string RedundantConstructor = "Redundant constructor";
            public const string RedundantDelegateCreation = "Redundant delegate creation";
            public const string RedundantDestructor = "Redundant destructor";
            public const string RedundantElseStatement = "Redundant else statement";
            public const string RedundantEmptyEventHandler = "Empty event handler";
            public const string RedundantEmptyNamespaceDeclaration = "Empty namespace declaration";
            public const string RedundantEmptySwitchStatement = "Empty switch statement";
            public const string RedundantFieldInitialization = "Redundant field initialization";
            public const string RedundantFinallyBlock = "Empty finally block";
            public const string RedundantLambdaParameterExplicitTypeSpecification = "Lambda parameter has redundant type specification";
            public const string RedundantMemberOverride = "Redundant member override";
            public const string RedundantNamespaceReference = "Redundant namespace reference";
            public const string RedundantPartialModifier = "Partial class has only a single part";
            public const string RedundantPrivateSetter = "Redundant private setter";
            public const string RedundantSealedModifier = "Redundant sealed modifier";
            public const string RedundantSetterAccessor = "Redundant setter accessor";
            public const string RedundantStringFormatCall = "Redundant String.Format call";
            public const string RedundantThisQualifier = "Redundant this qualifier";
            public const string RedundantToStringCall = "Redundant ToString() call";
            public const string RedundantTypeQualifier = "Redundant type qualifier";
            public const string ResultVariableCanBeRemoved = "Result variable can be removed";
            public const string SealedClassCannotBeAbstract = "Sealed class cannot be abstract";
            public const string StaticClassCannotBeAbstract = "Static class cannot be abstract";
            public const string StaticClassCannotBeSealed = "Static class cannot be sealed";
            public const string StaticClassCannotContainProtectedMember = "Static class cannot contain protected member";
            public const string StaticClassCannotDeclareInstanceMember = "Cannot declare instance member in a static class";
            public const string StaticConstructorsCannotHaveAccessModifiers = "Static constructors cannot have access modifiers";
            public const string StaticConstructorsMustBeParameterLess = "Static constructors must be parameterless";
            public const string StringBuilderCanBeUsed = "StringBuilder can be used";
            public const string StringCanBeMovedToResourceFile = "String can be moved to resource file";
            public const string StringCompareCanBeUsed = "String.Compare can be used";
            public const string StringFormatCanBeUsed = "String.Format can be used";
            public const string StringIsNullOrEmptyCanBeUsed = "String.IsNullOrEmpty can be used";
            public const string StructCannotContainParameterlessConstructor = "Struct cannot contain parameterless constructor";
            public const string SwitchMissesElseClause = "Default branch is missing";
            public const string SwitchMissesEnumElementCase = "Case statements do not explicitly handle all enum values";
            public const string TernaryExpressionCanBeUsed = "Ternary expression can be used";
            public const string ThisKeywordIsNotValidInAStaticMember = "Keyword this/Me is not valid in a static member";
            public const string TryStatementWithoutCatchOrFinally = "Try statement without catch or finally";
            public const string TypeCanBeMovedToSeparateFile = "Type can be moved to separate file";
            public const string TypeNameDoesNotCorrespondToFileName = "Type name does not correspond to file name";
            public const string UndeclaredElement = "Undeclared element";
            public const string UnimplementedMember = "Member is not implemented";
            public const string UnusedAliasDeclaration = "Unused alias declaration";
            public const string UnusedDeclaration = "Unused declaration";
            public const string UnusedParameter = "Unused parameter";
            public const string UnusedLocal = "Unused variable";
            public const string UnusedPrivateMember = "Unused member";
            public const string UnusedSetter = "Unused setter";
            public const string UnusedTypeParameter = "Unused type parameter";
            public const string VirtualMemberCannotBeDeclaredInSealedClass = "Virtual member cannot be declared in sealed class";
            public const string VirtualMemberCannotBeDeclaredInStructures = "Virtual member cannot be declared in structures";
            public const string VirtualMemberCannotBePrivate = "Virtual member cannot be private";
            public const string VirtualMemberCallInConstructor = "Virtual call in constructor";

            /// <summary>
            /// Private so that CodeIssues cannot be created.
            /// </summary>
            private CodeIssues() { }

        }

        /// <summary>
        /// CSharp holds C# keywords and brace characters. Inside Str.Language the simple name
        /// CSharp binds to the string constant Language.CSharp, not to this class, so code written
        /// there must reach this class as Str.CSharp.
        /// </summary>
        public sealed class CSharp
        {
            public const string Void = "void";
            public const string Unsafe = "unsafe";
            /// <summary>
            /// Braces inside a String.Format pattern must be doubled as {{ and }} to appear
            /// literally, so passing BraceBegin or BraceEnd as part of a format pattern, rather
            /// than as an argument, triggers placeholder parsing.
            /// </summary>
            public const string BraceBegin = "{";
            public const string BraceEnd = "}";

            private CSharp() { }

        }

        /// <summary>
        /// Language holds language names and a few related values. XML holds the combined text
        /// "HTML/XML", while XMLOnly holds plain "XML", so choose by value rather than by name.
        /// VisualBasic holds only "Basic", and CSharp holds "CSharp" without the pound sign.
        /// </summary>
        public sealed class Language
        {
            /// <summary>
            /// True and False are lowercase, but bool.ToString returns "True" and "False", so an
            /// ordinal comparison between a formatted bool and these values fails unless case is
            /// ignored.
            /// </summary>
            public const string True = "true";
            public const string False = "false";
            public const string CSharp = "CSharp";
            public const string VisualBasic = "Basic";
            /// <summary>
            /// CPlusPlus contains a forward slash, which is read as a path separator if the value
            /// is used as a file or folder name.
            /// </summary>
            public const string CPlusPlus = "C/C++";
            public const string CSS = "CSS";
            public const string HTML = "HTML";
            public const string XML = "HTML/XML";
            public const string XMLOnly = "XML";
            public const string XAML = "XAML";
            public const string JavaScript = "JavaScript";
            public const string IDL = "IDL";

            /// <summary>
            /// These two are the only numeric constants in Str; every other field in the file is a
            /// string.
            /// </summary>
            public const int VisualBasicMaxNameLength = 1023;
            public const int CSharpMaxNameLength = 511;

            private Language() { }

        }

        /// <summary>
        /// Tag holds opening and closing delimiters. SecondaryOpen is a prefix of Open and
        /// OpenSharp, and SecondaryClose is the tail of Close and CloseSharp. A scanner that tries
        /// the two-character forms first also matches inside the longer tags, so testing the
        /// four-character forms first keeps them distinct.
        /// </summary>
        public sealed class Tag
        {
            /// <summary>
            /// LinkStart and LinkEnd use the guillemets « and », which are outside ASCII, so source
            /// files and stored text must use an encoding that preserves them, such as UTF-8.
            /// LinkStart ends with the opening parenthesis that LinkEnd closes.
            /// </summary>
            public const string LinkStart = "«Link(";
            public const string LinkEnd = ")»";
            /// <summary>
            /// Open and Close differ from OpenSharp and CloseSharp only in the inner character, a
            /// question mark versus a pound sign. Each opener pairs with the closer that mirrors
            /// it: "&lt;&lt;&lt;?" with "?&gt;&gt;&gt;" and "&lt;&lt;&lt;#" with "#&gt;&gt;&gt;".
            /// </summary>
            public const string Open = "<<<?";
            public const string Close = "?>>>";
            public const string OpenSharp = "<<<#";
            public const string CloseSharp = "#>>>";
            public const string SecondaryOpen = "<<";
            public const string SecondaryClose = ">>";

            private Tag() { }

        }

        /// <summary>
        /// Inside Str the simple name Type binds to this nested class rather than System.Type, so
        /// code there that needs the reflection type must write System.Type. Object holds the
        /// lowercase C# keyword alias, not the framework name System.Object.
        /// </summary>
        public sealed class Type
        {
            public const string Object = "object";

            private Type() { }

        }

        /// <summary>
        /// Attribute likewise hides System.Attribute for simple-name lookups inside Str. The names
        /// leave off the Attribute suffix, the short form C# accepts in attribute brackets.
        /// EditorBrowsableStateNever is an enum member written with its type qualifier, as it would
        /// appear in source.
        /// </summary>
        public sealed class Attribute
        {
            public const string Obsolete = "Obsolete";
            public const string EditorBrowsable = "EditorBrowsable";
            public const string EditorBrowsableStateNever = "EditorBrowsableState.Never";

            private Attribute() { }

        }

        /// <summary>
        /// Provider values are single identifiers with no spaces or punctuation, unlike the
        /// space-separated texts in Refactorings and Action.
        /// </summary>
        public sealed class Provider
        {
            public const string PropertyNameFromLocal = "PropertyNameFromLocal";
            public const string PropertyNameFromField = "PropertyNameFromField";
            public const string PropertyNameFromParam = "PropertyNameFromParam";
            public const string FormatLocalName = "FormatLocalName";

            private Provider() { }

        }

        /// <summary>
        /// Refactorings holds title-case display names, and some embed member names such as
        /// String.Format and Environment.NewLine, dots included. A lookup by one of these texts
        /// must match spaces, dots, hyphens and casing exactly.
        /// </summary>
        public sealed class Refactorings
        {
            public const string ConditionalToCase = "Conditional to Case";
            public const string ConvertToAutoImplementedProperty = "Convert to Auto-implemented Property";
            public const string ConvertToConstant = "Convert to Constant";
            public const string ConvertToInitializer = "Convert to Initializer";
            public const string CompressToLambdaExpression = "Compress to Lambda Expression";
            public const string CompressToNullCoalescingOperation = "Compress to Null Coalescing Operation";
            public const string CompressToTernaryExpression = "Compress to Ternary Expression";
            public const string InitializeConditionally = "Initialize Conditionally";
            public const string IntroduceForEachAction = "Introduce ForEach Action";
            public const string MakeImplicit = "Make Implicit";
            public const string MakeMemberStatic = "Make Member Static";
            public const string MakeReadOnly = "Make Read-only";
            public const string MoveInitializationToDeclaration = "Move Initialization to Declaration";
            public const string MoveTypeToFile = "Move Type to File";
            public const string RemoveEventHandler = "Remove Event Handler";
            public const string RemoveRedundantAssignment = "Remove Redundant Assignment";
            public const string RemoveRedundantBaseQualifier = "Remove Redundant Base Qualifier";
            public const string RemoveRedundantCall = "Remove Redundant Call";
            public const string RemoveRedundantConstructor = "Remove Redundant Constructor";
            public const string RemoveRedundantDelegateCreation = "Remove Redundant Delegate Creation";
            public const string RemoveRedundantDestructor = "Remove Redundant Destructor";
            public const string RemoveRedundantStringFormat = "Remove Redundant String.Format";
            public const string RemoveRedundantThisQualifier = "Remove Redundant This Qualifier";
            public const string RemoveRedundantToStringCall = "Remove Redundant ToString Call";
            public const string RemoveRedundantTypeSpecification = "Remove Redundant Type Specification";
            public const string RemovePrivateSetter = "Remove Private Setter";
            public const string RemoveSetter = "Remove Setter";
            public const string RenameTypeToMatchFile = "Rename Type to Match File";
            public const string ReplaceNestedConditional = "Replace Nested Conditional";
            public const string UseEnvironmentNewLine = "Use Environment.NewLine";
            public const string UseStringCompare = "Use String.Compare";
            public const string UseStringFormat = "Use String.Format";
            public const string UseStringIsNullOrEmpty = "Use String.IsNullOrEmpty";

            private Refactorings() { }

        }

        /// <summary>
        /// TextCommand holds command names. TextCommands passes every one except Cursor to
        /// SolriNex.Core.SolriNex.TextCommands.Format as the command name, so changing a value here
        /// changes the command those helpers produce.
        /// </summary>
        public sealed class TextCommand
        {
            public const string Marker = "Marker";
            public const string HardMarker = "HardMarker";
            public const string EndFormat = "EndFormat";
            public const string BeginFormat = "BeginFormat";
            public const string StoreInsertionPoint = "StoreInsertionPoint";
            public const string GotoInsertionPoint = "GotoInsertionPoint";
            public const string GotoCutPoint = "GotoCutPoint";
            public const string BlockAnchor = "BlockAnchor";
            public const string Field = "Field";
            public const string FieldStart = "FieldStart";
            public const string FieldEnd = "FieldEnd";
            public const string Target = "Target";
            public const string FinalTarget = "FinalTarget";
            public const string FinalTargetStart = "FinalTargetStart";
            public const string FinalTargetEnd = "FinalTargetEnd";
            public const string ClearFields = "ClearFields";
            /// <summary>
            /// Cursor still compiles, but using it raises an Obsolete warning, and
            /// EditorBrowsableState.Never hides it from IntelliSense. Its value is still "Cursor",
            /// not "Caret", so moving a caller from Cursor to Caret changes the command name it
            /// passes. TextCommands.Cursor, by contrast, already returns the Caret output.
            /// </summary>
            [System.Obsolete("Use Str.Caret instead.")]
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public const string Cursor = "Cursor";
            /// <summary>
            /// Caret is the name that the TextCommands.Caret property and, through it, Selected
            /// send to Format.
            /// </summary>
            public const string Caret = "Caret";
            public const string Link = "Link";
            public const string MultiLink = "MultiLink";
            public const string TextLink = "TextLink";
            public const string TypeLink = "TypeLink";

            private TextCommand() { }

        }

        /// <summary>
        /// Using holds namespace names for using directives. Inside this class the simple name
        /// System binds to the constant below, not to the System namespace, so any code added here
        /// that needs the namespace must write global::System. SystemWebUIPage and
        /// SystemWebUIUserControl name the Page and UserControl classes in System.Web.UI, not
        /// namespaces, so a plain using directive cannot import them.
        /// </summary>
        public sealed class Using
        {
            public const string System = "System";
            public const string SystemCollections = "System.Collections";
            public const string SystemComponentModel = "System.ComponentModel";
            public const string SystemConfiguration = "System.Configuration";
            public const string SystemData = "System.Data";
            public const string SystemDrawing = "System.Drawing";
            public const string SystemWeb = "System.Web";
            public const string SystemWebSecurity = "System.Web.Security";
            public const string SystemWebSessionState = "System.Web.SessionState";
            public const string SystemWebUI = "System.Web.UI";
            public const string SystemWebUIHtmlControls = "System.Web.UI.HtmlControls";
            public const string SystemWebUIPage = "System.Web.UI.Page";
            public const string SystemWebUIWebControls = "System.Web.UI.WebControls";
            public const string SystemWebUIUserControl = "System.Web.UI.UserControl";
            /// <summary>
            /// Each value is a dotted name with no trailing dot or semicolon, so it can be placed
            /// between a using keyword and a semicolon.
            /// </summary>
            public const string SystemWebUIWebControlsWebParts = "System.Web.UI.WebControls.WebParts";

            private Using() { }

        }

        /// <summary>
        /// Action holds space-separated action names. Inside Str the simple name Action binds to
        /// this class rather than the System.Action delegate, so a delegate declared here must be
        /// written as System.Action.
        /// </summary>
        public sealed class Action
        {
            public const string RefactorTargetMoveLeft = "Refactor Target Move Left";
            public const string RefactorTargetMoveRight = "Refactor Target Move Right";
            public const string RefactorTargetMoveUp = "Refactor Target Move Up";
            public const string RefactorTargetMoveDown = "Refactor Target Move Down";
            public const string RefactorFocusNext = "Refactor Focus Next";
            public const string RefactorFocusPrevious = "Refactor Focus Previous";
            public const string RefactorAccept = "Refactor Accept";
            public const string RefactorCancel = "Refactor Cancel";
            public const string RefactorTargetCheck = "Refactor Target Check";
            /// <summary>
            /// The Text Replacer entries follow the pattern Text Replacer plus a verb, and the
            /// Refactor entries above use Refactor plus a phrase. A match must use the full text,
            /// spaces and casing included.
            /// </summary>
            public const string TextReplacerShowNext = "Text Replacer Show Next";
            public const string TextReplacerShowPrevious = "Text Replacer Show Previous";
            public const string TextReplacerAccept = "Text Replacer Accept";
            public const string TextReplacerAcceptAll = "Text Replacer Accept All";
            public const string TextReplacerCancel = "Text Replacer Cancel";
            public const string TextReplacerStop = "Text Replacer Stop";
            public const string TextReplacerSuspend = "Text Replacer Suspend";
            public const string TextReplacerResume = "Text Replacer Resume";

            private Action() { }

        }

        /// <summary>
        /// InsertionPoints holds names wrapped in dollar signs, and the dollar signs are part of
        /// each value. This is the one nested class here with no private constructor, so C#
        /// supplies a public parameterless one, even though it holds only constants.
        /// </summary>
        public sealed class InsertionPoints
        {
            public const string TargetPicker = "$TargetPicker$";
            public const string Refactoring = "$Refactoring$";
            public const string DefaultZenmeRix = "$ZenmeRix$";
        }
    }
}
