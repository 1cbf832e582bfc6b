/*
 * Describes one programming language to the host: settable properties for its syntax and
 * capabilities, and many events that a concrete extension handles to supply language-specific
 * behaviour. Callers check a Supports... property to see whether a handler is attached, then call
 * the matching protected internal On... method. That method sets a default result, raises the
 * event inside a try/catch and logs any exception with Log.SendException, so the caller still gets
 * the default or a partly updated value. The three link-client getters work differently: they poll
 * provider events once and cache the first non-null client, falling back to a default
 * implementation. The language ID, file extensions and .NET language type are also copied into the
 * inherited Properties store as strings.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Windows.Forms;
	using System.Collections;
	using System.Collections.Specialized;
	using System.ComponentModel;

	using EnvDTE;
	using Expression = DevExpress.SolriNex.StructuralParser.Expression;

	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.PlugInCore;
	using DevExpress.SolriNex.Core;
	using DevExpress.SolriNex.Diagnostics.Core;
	using System.CodeDom.Compiler;

	/// <summary>
	/// Contains no parsing logic itself. A concrete extension configures itself by setting the
	/// plain field-backed properties and subscribing handlers, and the Category and Description
	/// attributes on each member are what a component designer shows when it does so. Every On...
	/// wrapper is virtual, so a derived class can also override a behaviour directly instead of
	/// handling the event.
	/// </summary>
	public abstract class LanguageExtensionBase : ExtensionBase {

		#region Private Fields
		/// <summary>
		/// Unknown is both the starting value and the value the DotNetLanguageType setter turns
		/// into an empty Properties entry, so an unset type and an explicit Unknown look the same
		/// to readers of Properties.
		/// </summary>
		private DotNetLanguageType               _DotNetLanguageType = DotNetLanguageType.Unknown;
		private string                           _StatementTerminator;
		/// <summary>
		/// Raw semicolon-separated form as assigned, e.g. ".cs;.vb". The setter stores a copy
		/// wrapped in semicolons in Properties, and SupportsFileExtension adds its own delimiters
		/// around this raw field when matching.
		/// </summary>
		private string                           _SupportedFileExtensions;
		private string                           _MemberAccessOperator;
		private string                           _PointerAccessOperator;
		private string                           _TypeAccessOperator;
		private string                           _ClassInstanceKeyword;
		private string                           _BaseInstanceKeyword;
		private bool                             _IsCaseSensitive;
		private string                           _SingleLineCommentBegin;
		private string                           _XMLDocCommentBegin;
		private string                           _XMLMultilineDocCommentBegin;
		private string                           _XMLMultilineDocCommentEnd;
		/// <summary>
		/// Created when the object is built, so RegionKeywords returns an object rather than null
		/// unless a caller assigns null through the setter.
		/// </summary>
		private RegionKeywords                   _RegionKeywords = new RegionKeywords();
		private bool                             _SupportsIncrementalParsing;
		private bool                             _SupportsRootNamespace;
		/// <summary>
		/// Starts as true, while most other capability flags start as false. The same holds for
		/// _SupportsTypes, _SupportsImplicitImplementationRename, _DeclaresTypeBeforeName and
		/// _CheckBaseMemberVirtualModifier, so an extension has to switch these off explicitly.
		/// </summary>
		private bool                             _SupportsNestedNamespaceSearch = true;
		private bool                             _SupportsParenslessCalls;
		private bool                             _SupportsMultiLineComments;
		private bool                             _SupportsTernaryExpressions;
		private bool                             _SupportsDecoupledForeachDeclaration;
		private bool                             _SupportsOutParameters;
		private bool                             _SupportsWithStatement;
		private bool                             _SupportsCLRSettings;
		private bool                             _SupportsObjectCreationFromMethod;
		private bool                             _SupportsRootMembers;
		private bool                             _SupportsNestedLanguages;
		private bool                             _SupportsTypes = true;
		private bool                             _SupportsConstantDeclarations;
		private bool                             _SupportsImplicitPointers;
		private bool                             _SupportsImplicitImplementationRename = true;
		private bool                             _SupportsPrototypesAndImplementations;
		private bool                             _SupportsMacroses;
		private bool							 _HasSerialMembersOrder;
		/// <summary>
		/// Cache slots filled lazily by GetLinkClient, GetTypeLinkClient and GetTextLinkClient.
		/// Nothing in this class resets them, so once a client is cached, provider handlers
		/// subscribed or removed later have no effect on that slot.
		/// </summary>
		private ILinkClient                      _LinkClient;
		private ITypeLinkClient                  _TypeLinkClient;
		private ITextLinkClient                  _TextLinkClient;
        private bool                             _SupportsVisibilitySections;
        private string                           _LineContinuationCharacter;
        /// <summary>
        /// Starts as an empty string rather than null, so the property reads as empty until an
        /// extension assigns a modifier.
        /// </summary>
        private string                           _VariableModifier = string.Empty;
        private bool                             _DeclaresTypeBeforeName = true;
        private bool                             _CheckBaseMemberVirtualModifier = true;
        private bool                             _SupportsAutoImplementedPropertyAccessorVisibility;
        private bool                             _SupportsFileBuildAction;
		#endregion

		#region Helpers
		/// <summary>
		/// Builds a message that names the event and the runtime type's full name, e.g. "Exception
		/// thrown in a handler for the GetParser event. Extension: My.Lang.Extension.", and passes
		/// it with the exception to Log.SendException. Because the method is virtual, a derived
		/// extension can change how handler failures are reported. The On... wrappers below call
		/// Log.SendException directly rather than this helper.
		/// </summary>
		protected virtual void HandleException(string aEventName, Exception aException) {
			Log.SendException(string.Format("Exception thrown in a handler for the {0} event. Extension: {1}.", aEventName, GetType().FullName), aException);
		}

		/// <summary>
		/// Wraps both the configured list and the queried extension in semicolons so that only
		/// whole entries match. With ".cs;.vb", ".vb" becomes ";.vb;" inside ";.cs;.vb;" and
		/// matches, while ".c" becomes ";.c;" and does not match, even though ".c" is a prefix of
		/// ".cs". IndexOf here is case-sensitive, so ".CS" does not match ".cs".
		/// </summary>
		protected internal virtual bool SupportsFileExtension(string fileExt) {
			// A null list concatenates to ";;", so with no extensions configured, only an empty or
			// null fileExt (which also gives ";;") finds a match.
			string Src = ";" + this._SupportedFileExtensions + ";";
			return Src.IndexOf(";" + fileExt + ";") >= 0;
		}

		/// <summary>
		/// Overrides the base category so that every language extension is grouped under the fixed
		/// text "Language".
		/// </summary>
		protected internal override string ExtensionCategory { 
			get { return "Language"; } 
		}
		#endregion

        #region Link Clients
        /// <summary>
        /// Returns the cached client when there is one. Otherwise it asks the ProvideTypeLinkClient
        /// handlers, in subscription order, until one returns a non-null client, and caches that
        /// result. Unlike the On... wrappers, this getter has no try/catch, so an exception from a
        /// provider handler reaches the caller and nothing is cached.
        /// </summary>
        internal ITypeLinkClient GetTypeLinkClient() {
            if (_TypeLinkClient != null)
                return _TypeLinkClient;
            // The handlers are called one at a time through GetInvocationList instead of by
            // invoking the event. Invoking a multicast delegate returns only the last handler's
            // result, while walking the list lets the first non-null client win and skips the
            // remaining handlers.
            if (ProvideTypeLinkClient != null) {
                foreach (ProvideTypeLinkClientEventHandler handler in ProvideTypeLinkClient.GetInvocationList()) {
                    _TypeLinkClient = handler();
                    if (_TypeLinkClient != null)
                        break;
                }
            }
            // If no handler is subscribed, or every handler returned null, a default client is
            // created and cached, so a completed call never returns null.
            if (_TypeLinkClient == null)
                _TypeLinkClient = new DefaultTypeLinkClient();
            return _TypeLinkClient;
        }

        /// <summary>
        /// Uses the same scheme as GetTypeLinkClient, applied to ProvideTextLinkClient and
        /// _TextLinkClient: return the cached client, else the first non-null provider result, else
        /// a cached DefaultTextLinkClient.
        /// </summary>
        internal ITextLinkClient GetTextLinkClient() {
            if (_TextLinkClient != null)
                return _TextLinkClient;
            if (ProvideTextLinkClient != null) {
                foreach (ProvideTextLinkClientEventHandler handler in ProvideTextLinkClient.GetInvocationList()) {
                    _TextLinkClient = handler();
                    if (_TextLinkClient != null)
                        break;
                }
            }
            if (_TextLinkClient == null)
                _TextLinkClient = new DefaultTextLinkClient();
            return _TextLinkClient;
        }

        /// <summary>
        /// Uses the same scheme again, for ProvideLinkClient and _LinkClient, falling back to
        /// DefaultLinkClient. Provider exceptions propagate here too.
        /// </summary>
        internal ILinkClient GetLinkClient() {
            if (_LinkClient != null)
                return _LinkClient;
            if (ProvideLinkClient != null) {
                foreach (ProvideLinkClientEventHandler handler in ProvideLinkClient.GetInvocationList()) {
                    _LinkClient = handler();
                    if (_LinkClient != null)
                        break;
                }
            }
            if (_LinkClient == null)
                _LinkClient = new DefaultLinkClient();
            return _LinkClient;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Has no backing field. The value lives only in the inherited Properties store under
        /// "languageid", so anything else that reads that key sees exactly this string.
        /// </summary>
        [Category("SolriNex"), Description("The ID string for the programming language represented by this LanguageExtension. This ID string must match the language ID string returned by SolriNex.Language.Active when a document that works with this language is open (e.g., \"CSharp\", \"C/C++\", \"Basic\").")]
        public string LanguageID {
            get { return Properties["languageid"]; }
            set { Properties["languageid"] = value; }
        }
        [Category("SolriNex"), Description("The file extensions supported by the parser (e.g., \".cs\", \".vb\", etc.). Separator two or more file extensions with semi-colons (\";\"). This property is consulted when a plug-in needs to parse a file on disk.")]
        public string SupportedFileExtensions {
            get { return _SupportedFileExtensions; }
            // Keeps two forms of the value: the raw string in the field, which the getter and
            // SupportsFileExtension use, and a semicolon-wrapped copy in Properties.
            set {
                _SupportedFileExtensions = value;
                // Null and empty input both become an empty Properties entry. Without this branch
                // the copy would become ";;" instead.
                if (value == null || value.Length == 0) {
                    Properties["supported_file_extensions"] = string.Empty;
                    return;
                }
                // For example, ".cs;.vb" is stored in Properties as ";.cs;.vb;". Every entry, the
                // first and last included, is then surrounded by separators for anyone searching
                // the stored string.
                Properties["supported_file_extensions"] = ";" + _SupportedFileExtensions + ";";
            }
        }
        [Category("Language"), Description("Gets or sets the file DotNetLanguageType for the current language.")]
        public DotNetLanguageType DotNetLanguageType {
            get { return _DotNetLanguageType; }
            // Keeps the typed value in the field and a text form in Properties under
            // "dotnet_language_type". Unknown is stored as an empty string, and any other value is
            // stored as the name ToString returns for that enum member.
            set {
                _DotNetLanguageType = value;
                if (value == DotNetLanguageType.Unknown) {
                    Properties["dotnet_language_type"] = string.Empty;
                    return;
                }
                Properties["dotnet_language_type"] = value.ToString();
            }
        }
        /// <summary>
        /// This and the following string descriptors are plain stored values with no validation.
        /// Null and empty are both accepted, and nothing in this class reads them.
        /// </summary>
        [Category("SolriNex"), Description("The character that terminates statements in this language. For example, in C#, the statement terminator would be \";\", for VB this field would be empty.")]
        public string StatementTerminator {
            get { return _StatementTerminator; }
            set { _StatementTerminator = value; }
        }
        [Category("SolriNex"), Description("The character(s) that allow access to members of a struct, class or interface. For example, in C# and VB, the member access operator is the \".\" character.")]
        public string MemberAccessOperator {
            get { return _MemberAccessOperator; }
            set { _MemberAccessOperator = value; }
        }
        [Category("SolriNex"), Description("Gets or sets line continuation character for the active language (e.g., \"_\" in VB).")]
        public string LineContinuationCharacter {
            get { return _LineContinuationCharacter; }
            set { _LineContinuationCharacter = value; }
        }
        [Category("SolriNex"), Description("The character(s) that allow access via pointer to members of a struct, class or interface.")]
        public string PointerAccessOperator {
            get { return _PointerAccessOperator; }
            set { _PointerAccessOperator = value; }
        }
        [Category("SolriNex"), Description("The character(s) that allow access to the nested elements of type.")]
        public string TypeAccessOperator {
            get { return _TypeAccessOperator; }
            set { _TypeAccessOperator = value; }
        }
        [Category("SolriNex"), Description("Gets or sets the keyword that allow access to the current instance of a class inside methods. For example, in C# the class instance keyword is \"this\".")]
        public string ClassInstanceKeyword {
            get { return _ClassInstanceKeyword; }
            set { _ClassInstanceKeyword = value; }
        }
        [Category("SolriNex"), Description("Gets or sets the keyword that allow access to the base instance of a class inside methods. For example, in C# the class instance keyword is \"base\".")]
        public string BaseInstanceKeyword {
            get { return _BaseInstanceKeyword; }
            set { _BaseInstanceKeyword = value; }
        }
        [Category("SolriNex"), Description("Set this property to true if the language is case-sensitive. For example, in C# this is true, while in VB it is false.")]
        public bool IsCaseSensitive {
            get { return _IsCaseSensitive; }
            set { _IsCaseSensitive = value; }
        }
        /// <summary>
        /// DefaultValue(false) tells the designer that false is the default, so a false value is
        /// not written out as a property assignment. Flags without this attribute do not get that
        /// treatment.
        /// </summary>
        [Category("Language"), Description("Set this to true if this language supports visibility sections."), DefaultValue(false)]
        public bool SupportsVisibilitySections {
            get { return _SupportsVisibilitySections; }
            set { _SupportsVisibilitySections = value; }
        }
        /// <summary>
        /// With Content visibility, the designer serializes the members of the RegionKeywords
        /// object instead of assigning a new instance. This is why the field is created when the
        /// object is built.
        /// </summary>
        [Category("Keywords"), Description("Gets or sets the keywords that delimit the start and end of a hidden region in this language.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RegionKeywords RegionKeywords {
            get { return _RegionKeywords; }
            set { _RegionKeywords = value; }
        }
        [Category("Language"), Description("The character or characters used to delimit a single-line comment. If this language does not support single-line comments, leave this property blank.")]
        public string SingleLineCommentBegin {
            get { return _SingleLineCommentBegin; }
            set { _SingleLineCommentBegin = value; }
        }
        [Category("Language"), Description("The character or characters used to delimit a XML doc comment. If this language does not support XML doc comments, leave this property blank.")]
        public string XMLDocCommentBegin {
            get { return _XMLDocCommentBegin; }
            set { _XMLDocCommentBegin = value; }
        }
        [Category("Language"), Description("The character or characters used to delimit a multiline XML doc comment. If this language does not support multiline XML doc comments, leave this property blank.")]
        public string XMLMultilineDocCommentBegin {
            get { return _XMLMultilineDocCommentBegin; }
            set { _XMLMultilineDocCommentBegin = value; }
        }
        [Category("Language"), Description("The character or characters used to delimit the end of multiline XML doc comment. If this language does not support multiline XML doc comments, leave this property blank.")]
        public string XMLMultilineDocCommentEnd {
            get { return _XMLMultilineDocCommentEnd; }
            set { _XMLMultilineDocCommentEnd = value; }
        }
        /// <summary>
        /// The capability flags from here on are simple stored booleans. Their meaning is given
        /// only by their Description attributes and by whatever code reads them.
        /// </summary>
        [Category("Language"), Description("Set this to true if language supports searching of the nested namespaces.")]
        public bool SupportsNestedNamespaceSearch {
            get { return _SupportsNestedNamespaceSearch; }
            set { _SupportsNestedNamespaceSearch = value; }
        }
        [Category("Language"), Description("Set this to true if language supports type declarations")]
        public bool SupportsTypes {
            get { return _SupportsTypes; }
            set { _SupportsTypes = value; }
        }
        [Category("Language"), Description("Set this to true if language supports method calls without parens.")]
        public bool SupportsParenslessCalls {
            get { return _SupportsParenslessCalls; }
            set { _SupportsParenslessCalls = value; }
        }
        [Category("Language"), Description("Set this to true if language supports root namespace feature.")]
        public bool SupportsRootNamespace {
            get { return _SupportsRootNamespace; }
            set { _SupportsRootNamespace = value; }
        }
        [Category("Language"), Description("Set this to true if language supports multi line comments.")]
        public bool SupportsMultiLineComments {
            get { return _SupportsMultiLineComments; }
            set { _SupportsMultiLineComments = value; }
        }
        [Category("Language"), Description("Set this to true if this language supports ternary expressions."), DefaultValue(false)]
        public bool SupportsTernaryExpressions {
            get { return _SupportsTernaryExpressions; }
            set { _SupportsTernaryExpressions = value; }
        }
        [Category("Language"), Description("Set this to true if language supports a decoupled declaration of the foreach iteration variable.")]
        public bool SupportsDecoupledForeachDeclaration {
            get { return _SupportsDecoupledForeachDeclaration; }
            set { _SupportsDecoupledForeachDeclaration = value; }
        }
        [Category("Language"), Description("Set this to true if language supports out parameters.")]
        public bool SupportsOutParameters {
            get { return _SupportsOutParameters; }
            set { _SupportsOutParameters = value; }
        }
        [Category("Language"), Description("Set this to true if language supports implicit implementation rename.")]
        public bool SupportsImplicitImplementationRename {
            get { return _SupportsImplicitImplementationRename; }
            set { _SupportsImplicitImplementationRename = value; }
        }
        [Category("Language"), Description("Set this to true if language supports creation of the new objects using method declaration.")]
        public bool SupportsObjectCreationFromMethod {
            get { return _SupportsObjectCreationFromMethod; }
            set { _SupportsObjectCreationFromMethod = value; }
        }
        [Category("Language"), Description("Set this to true if language supports location of the methods directly inside of the files and namespaces.")]
        public bool SupportsRootMembers {
            get { return _SupportsRootMembers; }
            set { _SupportsRootMembers = value; }
        }
        [Category("Language"), Description("Set this to true if language supports nested languages.")]
        public bool SupportsNestedLanguages {
            get { return _SupportsNestedLanguages; }
            set { _SupportsNestedLanguages = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports prototypes and implementations.")]
        public bool SupportsPrototypesAndImplementations {
            get { return _SupportsPrototypesAndImplementations; }
            set { _SupportsPrototypesAndImplementations = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports a visibility keyword for auto-implemented properties.")]
        public bool SupportsAutoImplementedPropertyAccessorVisibility {
            get { return _SupportsAutoImplementedPropertyAccessorVisibility; }
            set { _SupportsAutoImplementedPropertyAccessorVisibility = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports work with macroses.")]
        public bool SupportsMacroses {
            get { return _SupportsMacroses; }
            set { _SupportsMacroses = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports with statements.")]
        public bool SupportsWithStatement {
            get { return _SupportsWithStatement; }
            set { _SupportsWithStatement = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports constant declarations.")]
        public bool SupportsConstantDeclarations {
            get { return _SupportsConstantDeclarations; }
            set { _SupportsConstantDeclarations = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports CLR settings.")]
        public bool SupportsCLRSettings {
            get { return _SupportsCLRSettings; }
            set { _SupportsCLRSettings = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports implicit pointer declarations, e.g. C# or VB language. C++ language requires explicit pointers.")]
        public bool SupportsImplicitPointers {
            get { return _SupportsImplicitPointers; }
            set { _SupportsImplicitPointers = value; }
        }
        [Category("Language"), Description("Returns true if the given language supports incremental parsing.")]
        public bool SupportsIncrementalParsing {
            get { return _SupportsIncrementalParsing; }
            set { _SupportsIncrementalParsing = value; }
        }
        [Category("Language"), Description("Set this to true if language has serial members order.")]
        public bool HasSerialMembersOrder {
            get { return _HasSerialMembersOrder; }
            set { _HasSerialMembersOrder = value; }
        }
        /// <summary>
        /// Starts as an empty string through the field initializer, not null.
        /// </summary>
        [Category("Language"), Description("Defines modifier for the variable declaraions.")]
        public string VariableModifier {
            get { return _VariableModifier; }
            set { _VariableModifier = value; }
        }
        /// <summary>
        /// Starts as true through the field initializer.
        /// </summary>
        [Category("Language"), Description("Set this to true if language declares type before name in declarations (variables, parameters ...).")]
        public bool DeclaresTypeBeforeName {
            get { return _DeclaresTypeBeforeName; }
            set { _DeclaresTypeBeforeName = value; }
        }
        [Category("Language"), Description("Returns true if current language has serial members order.")]
        public bool CheckBaseMemberVirtualModifier {
            get { return _CheckBaseMemberVirtualModifier; }
            set { _CheckBaseMemberVirtualModifier = value; }
        }
        [Category("Language"), Description("Returns true if current language supports file build action.")]
        public bool SupportsFileBuildAction {
            get { return _SupportsFileBuildAction; }
            set { _SupportsFileBuildAction = value; }
        }
        #endregion

        #region Event Support Properties
        /// <summary>
        /// Each property in this region returns true when at least one handler is subscribed to the
        /// matching event, and false when none is. Browsable(false) and Hidden keep these computed,
        /// read-only values out of the property grid and out of designer serialization. Several
        /// On... wrappers test these properties instead of testing the event for null.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsFormatRegion {
            get { return FormatRegion != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckKeyword {
            get { return CheckKeyword != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckKeywordElement {
            get { return CheckKeywordElement != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckNumber {
            get { return CheckNumber != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckBuiltInType {
            get { return CheckBuiltInType != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsUsingDirective {
            // Reports the FormatUsingDirective event, even though the property name does not
            // repeat the event's name.
            get { return FormatUsingDirective != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetEscapedString {
            get { return GetEscapedString != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsParser {
            // Reports the GetParser event, which OnGetParser raises.
            get { return GetParser != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCodeDomProvider {
            get { return GetCodeDomProvider != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetSimpleTypeName {
            get { return GetSimpleTypeName != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetBinaryOperatorType {
            get { return GetBinaryOperatorType != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetBuiltInTypeWideningConversionTable {
            get { return GetBuiltInTypeWideningConversionTable != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetBuiltInTypeNarrowingConversionTable {
            get { return GetBuiltInTypeNarrowingConversionTable != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetNullReferenceExpression {
            get { return GetNullReferenceExpression != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetObjectTypeReferenceExpression {
            get { return GetObjectTypeReferenceExpression != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetTypeParameterInitializer {
            get { return GetTypeParameterInitializer != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetFullTypeName {
            get { return GetFullTypeName != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsVisibility {
            get { return GetVisibility != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsVariableRemoveRanges {
            get { return GetVariableRemoveRanges != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCreateLanguageElement {
            get { return CreateLanguageElement != null; }
        }
        /// <summary>
        /// OnGetCodeGenerator uses this property as its guard, so it is the same test as checking
        /// GetCodeGenerator for null.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCodeGeneration {
            get { return GetCodeGenerator != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsExpressionCodeGeneration {
            get { return GetExpressionCodeGenerator != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsXmlCodeGeneration {
            get { return GetXmlCodeGenerator != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsLanguageElementCodeGeneration {
            get { return GetLanguageElementCodeGenerator != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetBlockNecessityInformation {
            get { return GetBlockNecessityInformation != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCodeFolding {
            // Code folding counts as supported only when both the collapsibility event and the
            // range event have handlers. OnGetLanguageElementIsCollapsible and
            // OnGetLanguageElementCollapsibleRange rely on this before invoking either event
            // directly.
            get { return GetLanguageElementIsCollapsible != null && GetLanguageElementCollapsibleRange != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsDefaultAssemblyReferences {
            get { return GetDefaultAssemblyReferences != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsIdentifierFromKeyword {
            get { return GetIdentifierFromKeyword != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetImplementsCode {
            get { return GetImplementsCode != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetHexadecimalValuePresentation {
            get { return GetHexadecimalValuePresentation != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetMacroExpansion {
            get { return GetMacroExpansion != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetContinueStatement {
            get { return GetContinueStatement != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetSealedKeyword {
            get { return GetSealedKeyword != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetTokens {
            get { return GetTokens != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetTokenCategory {
            get { return GetTokenCategory != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckProject {
            get { return CheckProject != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsProjectLoader {
            get { return GetProjectLoader != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsImplementInterface {
            get { return ImplementInterface != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsInheritType {
            get { return InheritType != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetElementFullName {
            get { return GetElementFullName != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetTypeSuffix {
            get { return GetTypeSuffix != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetDefaultValueExpression {
            get { return GetDefaultValueExpression != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsNeedChangeLanguage {
            get { return NeedChangeLanguage != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsNeedPopulateArrayWithInitialValues {
            get { return NeedPopulateArrayWithInitialValues != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetActiveLanguageID {
            get { return GetActiveLanguageID != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckNativeType {
            get { return CheckNativeType != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsCheckExtensionMethod {
            // Tests the obsolete CheckExtensionMethod event. The OnCheckExtensionMethod overloads
            // raise CheckIsExtensionMethod instead.
            get { return CheckExtensionMethod != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsAddTypeSuffix {
            get { return AddTypeSuffix != null; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool SupportsGetOverloadableOperatorName {
            get { return GetOverloadableOperatorName != null; }
        }
        #endregion

        #region Event Accessors
        /// <summary>
        /// These are field-like events, so handlers run in subscription order. For a delegate that
        /// returns a value, only the last handler's return value reaches the caller. For ref
        /// arguments, each handler sees whatever the previous handler left, and the caller gets the
        /// final value.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event when language supports visibility sections.")]
        public event ChangeElementSectionVisibilityEventHandler ChangeElementSectionVisibility;
        [Category("ZenmeRix"), Description("Handle this event to check if the passed string is a legal keyword.")]
        public event CheckKeywordEventHandler CheckKeyword;
        /// <summary>
        /// The only event here without Category or Description attributes. OnCheckKeywordElement
        /// raises it only for a non-null element.
        /// </summary>
        public event CheckKeywordElementEventHandler CheckKeywordElement;
        [Category("ZenmeRix"), Description("Handle this event to check if the passed string is a legal number.")]
        public event CheckNumberEventHandler CheckNumber;
        [Category("ZenmeRix"), Description("Handle this event to check if the passed string is a legal built in simple type name.")]
        public event CheckBuiltInTypeEventHandler CheckBuiltInType;
        [Category("ZenmeRix"), Description("Handle this event to check if the passed project is supported by language extension.")]
        public event CheckProjectEventHandler CheckProject;
        [Category("ZenmeRix"), Description("Handle this event to format a region header and footer given its caption.")]
        public event FormatRegionEventHandler FormatRegion;
        [Category("ZenmeRix"), Description("Handle this event to return a using directive (C#) or imports statement (VB) for the specified namespace (e.g., \"using System.IO;\" or \"Imports System.IO\").")]
        public event FormatUsingDirectiveEventHandler FormatUsingDirective;
        [Category("ZenmeRix"), Description("Handle this event to process a string value and return an escaped string value. E.g., in C#, turn \\r characters into carriage-returns.")]
        public event EscapedStringEventHandler GetEscapedString;
        /// <summary>
        /// OnGetParser raises this event with the caller's parser variable by ref. A handler
        /// replaces that variable to supply the parser.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event to return a descendant of DevExpress.SolriNex.StructuralParser.ParserBase capable of parsing this extension's language.")]
        public event GetParserEventHandler GetParser;
        [Category("ZenmeRix"), Description("Handle this event to return a descendant of CodeDomProvider for this language extension.")]
        public event GetCodeDomProviderEventHandler GetCodeDomProvider;
        [Category("ZenmeRix"), Description("Handle this event to convert a full type name (e.g., \"System.Boolean\") to a simple type alias defined by this language (e.g., \"bool\" in C# or \"Boolean\" in VB).")]
        public event GetSimpleTypeNameEventHandler GetSimpleTypeName;
        [Category("ZenmeRix"), Description("Handle this event to return binary operator type name for the given left and right types.")]
        public event GetBinaryOperatorTypeEventHandler GetBinaryOperatorType;
        [Category("ZenmeRix"), Description("Handle this event to get narrowing conversion table for the builtin types.")]
        public event GetBuiltInTypeNarrowingConversionTableEventHandler GetBuiltInTypeNarrowingConversionTable;
        [Category("ZenmeRix"), Description("Handle this event to get widening conversion table for the builtin types.")]
        public event GetBuiltInTypeWideningConversionTableEventHandler GetBuiltInTypeWideningConversionTable;
        [Category("ZenmeRix"), Description("Handle this event to convert a simple type name (e.g., \"boolean\") to a full type alias defined by this language (e.g., \"System.Boolean\").")]
        public event GetFullTypeNameEventHandler GetFullTypeName;
        [Category("ZenmeRix"), Description("Handle this event to specify the names of visibilities (e.g., \"public\") and whether or not they are supported by this language.")]
        public event GetVisibilityEventHandler GetVisibility;
        /// <summary>
        /// OnGetCaretLocation returns the value of this event, and returns CaretLocation.Unknown
        /// when there is no handler or a handler throws.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event to specify where the caret is located: in comment, in string etc.")]
        public event GetCaretLocationEventHandler GetCaretLocation;
        [Category("ZenmeRix"), Description("Handle this event to create language element for particular language.")] 
        public event CreateLanguageElementEventHandler CreateLanguageElement;
        [Category("ZenmeRix"), Description("Handle this event to specify the source range of the variable.")] 
        public event GetVariableRemoveRangesEventHandler GetVariableRemoveRanges;
        /// <summary>
        /// OnGetCodeGenerator raises this only when SupportsCodeGeneration is true. The generator
        /// variable is passed by ref and is not reset first.
        /// </summary>
        [Category("Code Generation"), Description("Handle this event to return a descendant of DevExpress.SolriNex.StructuralParser.CodeGen capable of generating code for language elements.")] 
        public event GetCodeGeneratorEventHandler GetCodeGenerator;
        /// <summary>
        /// OnGetElementBuilder clears the caller's builder to null before raising this, so a
        /// handler that does not assign it leaves null.
        /// </summary>
        [Category("Code Generation"), Description("Handle this event to return a custom descendant of DevExpress.SolriNex.StructuralParser.ElementBuilder capable of generating LanguageElement trees.")] 
        public event GetElementBuilderEventHandler GetElementBuilder;
        [Category("Code Generation"), Description("Handle this event to return a descendant of DevExpress.SolriNex.StructuralParser.ExpressionCodeGenBase capable of generating code for language expressions.")]
        public event GetExpressionCodeGeneratorEventHandler GetExpressionCodeGenerator;
        [Category("Code Generation"), Description("Handle this event to return a descendant of DevExpress.SolriNex.StructuralParser.XmlCodeGenBase capable of generating code for language expressions.")]
        public event GetXmlCodeGeneratorEventHandler GetXmlCodeGenerator;
        [Category("Code Generation"), Description("Handle this event to return a descendant of DevExpress.SolriNex.StructuralParser.LanguageElementCodeGenBase capable of generating code for language expressions.")]
        public event GetLanguageElementCodeGeneratorEventHandler GetLanguageElementCodeGenerator;
        [Category("ZenmeRix"), Description("Handle this event to return a start point of code block for the given element.")]
        public event GetCodeBlockStartEventHandler GetCodeBlockStart;
        [Category("ZenmeRix"), Description("Handle this event to return information about the block adding nesessity for the given statement after inserting the new LanguageElement.")]
        public event GetBlockNecessityInformationEventHandler GetBlockNecessityInformation;
        /// <summary>
        /// Handlers for this event and for GetLanguageElementCollapsibleRange are required
        /// together. If either is missing, folding reports not collapsible and an empty range.
        /// </summary>
        [Category("Code folding"), Description("Handle this event to inform the ZenmeRix if a LanguageElement can be collapsed or not. Don't handle event if your language does not support code-folding.")]
        public event GetLanguageElementIsCollapsibleEventHandler GetLanguageElementIsCollapsible;
        [Category("Code folding"), Description("Handle this event to return a DevExpress.SolriNex.StructuralParser.SourceRange representing the block of code that is collapsible for the specified LanguageElement.")]
        public event GetLanguageElementCollapsibleRangeEventHandler GetLanguageElementCollapsibleRange;
        [Category("Assembly References"), Description("Handle this event to supply a collection of assembly names that should be referenced into a project by default.")]
        public event GetDefaultAssemblyReferencesEventHandler GetDefaultAssemblyReferences;
        [Category("ZenmeRix"), Description("Handle this event to get identifier from the given keyword.")]
        public event GetIdentifierFromKeywordEventHandler GetIdentifierFromKeyword;
        [Category("ZenmeRix"), Description("Handle this event to remove keyword escape characters from the given identifier.")]
        public event RemoveKeywordEscapeCharactersFromIdentifierEventHandler RemoveKeywordEscapeCharactersFromIdentifier;
        [Category("ZenmeRix"), Description("Handle this to implement code from the given interface.")]
        public event GetImplementsCodeEventHandler GetImplementsCode;
        [Category("ZenmeRix"), Description("Handle this event to get a hexadecimal value presentation.")]
        public event GetHexadecimalValuePresentationEventHandler GetHexadecimalValuePresentation;
        [Category("ZenmeRix"), Description("Handle this to get macro expansion in the specified file.")]
        public event GetMacroExpansionEventHandler GetMacroExpansion;
        [Category("ZenmeRix"), Description("Handle this event to supply continue statement code.")]
        public event GetContinueStatementEventHandler GetContinueStatement;
        [Category("ZenmeRix"), Description("Handle this event to supply sealed keyword code.")]
        public event GetSealedKeywordEventHandler GetSealedKeyword;
        [Category("ZenmeRix"), Description("Handle this event to supply tokens for the given text.")]
        public event GetTokensEventHandler GetTokens;
        [Category("ZenmeRix"), Description("Handle this event to supply token category for the given token.")]
        public event GetTokenCategoryEventHandler GetTokenCategory;
        [Category("ZenmeRix"), Description("Handle this event to return a null expression for reference type.")]
        public event GetNullReferenceExpressionEventHandler GetNullReferenceExpression;
        [Category("ZenmeRix"), Description("Handle this event to return an onject type reference expression.")]
        public event GetObjectTypeReferenceExpressionEventHandler GetObjectTypeReferenceExpression;
        [Category("ZenmeRix"), Description("Handle this event to return a default type parameter initializer.")]
        public event GetTypeParameterInitializerEventHandler GetTypeParameterInitializer;
        [Category("ZenmeRix"), Description("Handle this event to supply project loader for the language.")]
        public event GetProjectLoaderEventHandler GetProjectLoader;
        [Category("ZenmeRix"), Description("Handle this event to implement given interface for the given type.")]
        public event ImplementInterfaceEventHandler ImplementInterface;
        [Category("ZenmeRix"), Description("Handle this event to inherit specified type for the given type.")]
        public event InheritTypeEventHandler InheritType;
        [Category("ZenmeRix"), Description("Handle this event to provide full name for the given element.")]
        public event GetElementFullNameEventHandler GetElementFullName;
        /// <summary>
        /// Consulted only by GetLinkClient, and only until that method has cached a client.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event to provide an instance of an object implementing ILinkClient that is used to support standard linked identifiers.")]
        public event ProvideLinkClientEventHandler ProvideLinkClient;
        [Category("ZenmeRix"), Description("Handle this event to provide an instance of an object implementing ITypeLinkClient that is used to support type-aware linked identifiers.")]
        public event ProvideTypeLinkClientEventHandler ProvideTypeLinkClient;
        [Category("ZenmeRix"), Description("Handle this event to provide an instance of an object implementing ITextLinkClient that is used to support text linked identifiers.")]
        public event ProvideTextLinkClientEventHandler ProvideTextLinkClient;
        [Category("ZenmeRix"), Description("Handle this event to provide suffix for the given type.")]
        public event GetTypeSuffixEventHandler GetTypeSuffix;
        [Category("ZenmeRix"), Description("Handle this event to provide default value expression for the given primitive expression.")]
        public event GetDefaultValueExpressionHandler GetDefaultValueExpression;
        [Category("ZenmeRix"), Description("Handle this event to provide expression for empty reference check.")]
        public event GetNullCheckExpressionHandler GetNullCheckExpression;
        [Category("ZenmeRix"), Description("Handle this event to check if the passed type declaration is native.")]
        public event CheckNativeTypeEventHandler CheckNativeType;
        /// <summary>
        /// Kept for compatibility and still reported by SupportsCheckExtensionMethod, but the
        /// OnCheckExtensionMethod overloads do not raise it.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event to check if the passed method is extension."), Obsolete("Use CheckIsExtensionMethod event")]
        public event CheckExtensionMethodEventHandler CheckExtensionMethod;
        /// <summary>
        /// Raised with this extension as the sender and a CheckIsExtensionMethodEventArgs whose
        /// Result starts as false. The handler answers by setting Result.
        /// </summary>
        [Category("ZenmeRix"), Description("Handle this event to check if the passed method is extension.")]
        public event CheckIsExtensionMethodEventHandler CheckIsExtensionMethod;
        [Category("ZenmeRix"), Description("Handle this event to determine if it is necessary to change active language.")]
        public event NeedChangeLanguageHandler NeedChangeLanguage;
        [Category("ZenmeRix"), Description("Handle this event to get active language ID.")]
        public event GetActiveLanguageIDHandler GetActiveLanguageID;
        [Category("ZenmeRix"), Description("Handle this event to add type suffix for the given element and full type name.")]
        public event AddTypeSuffixEventHandler AddTypeSuffix;
        [Category("ZenmeRix"), Description("Handle this event to return overloadable operator name for the given operator type.")]
        public event GetOverloadableOperatorNameEventHandler GetOverloadableOperatorName;
        [Category("ZenmeRix"), Description("Handle this event to determine if it is necessary to populate array with initial values.")]
        public event NeedPopulateArrayWithInitialValuesHandler NeedPopulateArrayWithInitialValues;

        #endregion

        #region Internals
        /// <summary>
        /// Returns false when no handler is attached or when the handler throws, because the
        /// assignment inside the try never completes in that case. With several handlers, only the
        /// last one's answer is used.
        /// </summary>
        protected internal virtual void OnNeedChangeLanguage(LanguageElement activeElement, 
                    SourcePoint caret, out bool result)
        {
            result = false;
            if(NeedChangeLanguage == null)
                return;
            try
            {
                result = NeedChangeLanguage(activeElement, caret);
            }
            catch(Exception ex)
            {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Same pattern as OnNeedChangeLanguage: false unless a handler returns true, and with
        /// several handlers the last one decides.
        /// </summary>
        protected internal virtual void OnNeedPopulateArrayWithInitialValues(out bool result)
        {
            result = false;
            if (NeedPopulateArrayWithInitialValues == null)
                return;
            try
            {
                result = NeedPopulateArrayWithInitialValues();
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Defaults to SolriNex.Language.Active. The handler may only override it with a non-empty
        /// ID.
        /// </summary>
        protected internal virtual void OnGetActiveLanguageID(IElement activeElement, 
                SourcePoint caret, out string result)
        {
            result = SolriNex.Language.Active;
            if (GetActiveLanguageID == null)
                return;
            try
            {
                // If the handler throws, this assignment never happens, so result keeps the
                // Language.Active value assigned above.
                result = GetActiveLanguageID(activeElement, caret);
                if (SolriNex.StrUtil.IsNullOrEmpty(result))
                    result = SolriNex.Language.Active;
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Returns early for a null element as well as for a missing handler. The handler makes the
        /// visibility change itself; this wrapper only keeps the handler's exceptions away from
        /// callers.
        /// </summary>
        protected internal virtual void OnChangeElementSectionVisibility(AccessSpecifiedElement element, MemberVisibility newVisibility)
        {
            if (element == null || ChangeElementSectionVisibility == null)
                return;
            try
            {
                ChangeElementSectionVisibility(element, newVisibility);
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// header and footer are not reset here. With no handler, or a handler that throws before
        /// assigning, the caller gets back the strings it passed in.
        /// </summary>
        protected internal virtual void OnFormatRegion(string caption, ref string header, ref string footer) {
            if(FormatRegion == null)
                return;
            try {
                FormatRegion(caption, ref header, ref footer);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// result is not initialised here, so the caller's starting value is the answer when no
        /// handler is attached. IsKeyword below starts it at false. With several handlers, each
        /// handler can overwrite the previous one's verdict.
        /// </summary>
        protected internal virtual void OnCheckKeyword(string keyword, ref bool result) {
            if(CheckKeyword == null)
                return;
            try {
                CheckKeyword(keyword, ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// A null element is ignored, so result keeps the caller's value.
        /// </summary>
        protected internal virtual void OnCheckKeywordElement(IElement element, ref bool result) {
            if (CheckKeywordElement == null || element == null)
                return;
            try {
                CheckKeywordElement(element, ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// Like OnCheckKeyword, result keeps the caller's starting value unless a handler changes
        /// it.
        /// </summary>
        protected internal virtual void OnCheckNumber(string number, ref bool result) {
            if(CheckNumber == null)
                return;
            try {
                CheckNumber(number, ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// IsBuiltInType below calls this with result starting at false.
        /// </summary>
        protected internal virtual void OnCheckBuiltInType(string typeName, ref bool result) {
            if(CheckBuiltInType == null)
                return;
            try {
                CheckBuiltInType(typeName, ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// Asks handlers whether this extension handles the given EnvDTE project. result starts as
        /// whatever the caller passed.
        /// </summary>
        protected internal virtual void OnCheckProject(EnvDTE.Project project, ref bool result) {
            if (CheckProject == null)
                return;
            try {
                CheckProject(project, ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// usingDirective is not cleared first, so with no handler the caller's incoming text comes
        /// back unchanged.
        /// </summary>
        protected internal virtual void OnFormatUsingDirective(string ns, ref string usingDirective) {
            if(FormatUsingDirective == null)
                return;
            try {
                FormatUsingDirective(ns, ref usingDirective);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// isVerbatim is passed through to the handler. escapedValue keeps the caller's value
        /// unless a handler assigns it.
        /// </summary>
        protected internal virtual void OnGetEscapedString(string value, bool isVerbatim, ref string escapedValue) {
            if(GetEscapedString == null)
                return;
            try {
                GetEscapedString(value, isVerbatim, ref escapedValue);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// parser is neither cleared nor checked. A handler replaces it to supply this language's
        /// parser, and otherwise the caller's value is kept.
        /// </summary>
        protected internal virtual void OnGetParser(ref ParserBase parser) {
            if(GetParser == null)
                return;
            try {
                GetParser(ref parser);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Same ref pattern as OnGetParser, for a CodeDomProvider.
        /// </summary>
        protected internal virtual void OnGetCodeDomProvider(ref CodeDomProvider provider) {
            if (GetCodeDomProvider == null)
                return;
            try {
                GetCodeDomProvider(ref provider);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        protected internal virtual void OnGetSimpleTypeName(string fullTypeName, ref string simpleTypeName) {
            // Defaults to the input name, so with no handler, or a handler that throws before
            // assigning, "System.Boolean" comes back as "System.Boolean". Because the argument is
            // by ref, a handler that assigns and then throws leaves its assignment in place.
            simpleTypeName = fullTypeName;
            if(GetSimpleTypeName == null)
                return;
            try {
                GetSimpleTypeName(fullTypeName, ref simpleTypeName);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// The result type keeps the caller's value unless a handler assigns one.
        /// </summary>
        protected internal virtual void OnGetBinaryOperatorType(PrimitiveType first, PrimitiveType second, ref PrimitiveType type) {
            if (GetBinaryOperatorType == null)
                return;
            try {
                GetBinaryOperatorType(first, second, ref type);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        protected internal virtual void OnGetBuiltInTypeNarrowingConversionTable(out Hashtable conversionTable) {
            // An out parameter must be assigned on every path, and null is what callers get when
            // no handler is attached or the handler fails before assigning.
            conversionTable = null;
            if (GetBuiltInTypeNarrowingConversionTable == null)
                return;
            try {
                GetBuiltInTypeNarrowingConversionTable(out conversionTable);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        protected internal virtual void OnGetBuiltInTypeWideningConversionTable(out Hashtable conversionTable) {
            // Same as the narrowing variant: null unless a handler supplies a table.
            conversionTable = null;
            if (GetBuiltInTypeWideningConversionTable == null)
                return;
            try {
                GetBuiltInTypeWideningConversionTable(out conversionTable);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        protected internal virtual void OnGetFullTypeName(string simpleName, ref string fullName) {
            // Mirrors OnGetSimpleTypeName: the simple name is echoed back as the full name unless
            // a handler maps it.
            fullName = simpleName;
            if(GetFullTypeName == null)
                return;
            try {
                GetFullTypeName(simpleName, ref fullName);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        protected internal virtual void OnGetVisibility(MemberVisibility visibility, ref string name, ref bool supported) {
            // Every visibility counts as supported unless a handler says otherwise. name is not
            // reset, so the caller's incoming text is kept when nothing changes it.
            supported = true;
            if(GetVisibility == null)
                return;
            try {
                GetVisibility(visibility, ref name, ref supported);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// The handler adds source ranges to the caller's list. Nothing here clears the list first,
        /// and entries a handler added before throwing stay in it.
        /// </summary>
        protected internal virtual void OnGetVariableRemoveRange(Variable variable, ArrayList ranges) {
			if(GetVariableRemoveRanges == null)
                return;
			try {
				GetVariableRemoveRanges(variable, ranges);
			}
			catch (Exception ex) {
				Log.SendException(ex);
			}
		}

        protected internal virtual void OnGetCodeGenerator(ref CodeGen generator) {
            if(!SupportsCodeGeneration)
                return;
            try {
                GetCodeGenerator(ref generator);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// The null assignment happens only after a handler is known to exist. With no handler the
        /// caller keeps its own builder, and with a handler that does not assign, the caller gets
        /// null.
        /// </summary>
        protected internal virtual void OnGetElementBuilder(ref ElementBuilder builder) {
            if(GetElementBuilder == null)
                return;
            try {
                builder = null;
                GetElementBuilder(ref builder);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Guarded by SupportsExpressionCodeGeneration. As with the other generator wrappers, the
        /// ref value is not reset before the handler runs.
        /// </summary>
        protected internal virtual void OnGetExpressionCodeGenerator(ref ExpressionCodeGenBase generator) {
            if(!SupportsExpressionCodeGeneration)
                return;
            try {
                GetExpressionCodeGenerator(ref generator);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        
        /// <summary>
        /// Guarded by SupportsXmlCodeGeneration, and otherwise the same as the other generator
        /// wrappers.
        /// </summary>
        protected internal virtual void OnGetXmlCodeGenerator(ref XmlCodeGenBase generator) {
            if (!SupportsXmlCodeGeneration)
                return;
            try {
                GetXmlCodeGenerator(ref generator);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        
        /// <summary>
        /// The element is passed on so that a handler can choose a generator per element.
        /// </summary>
        protected internal virtual void OnGetLanguageElementCodeGenerator(LanguageElement element, ref LanguageElementCodeGenBase generator) {
            if(!SupportsLanguageElementCodeGeneration)
                return;
            try {
                GetLanguageElementCodeGenerator(element, ref generator);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// expr keeps the caller's value unless a handler assigns a null-reference expression for
        /// this language.
        /// </summary>
        protected internal virtual void OnGetNullReferenceExpression(ref Expression expr) {
            if (!SupportsGetNullReferenceExpression)
                return;
            try
            {
                GetNullReferenceExpression(ref expr);
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Guarded by SupportsGetObjectTypeReferenceExpression, and expr is left untouched when no
        /// handler exists.
        /// </summary>
        protected internal virtual void OnGetObjectTypeReferenceExpression(ref TypeReferenceExpression expr) {
            if (!SupportsGetObjectTypeReferenceExpression)
                return;
            try {
                GetObjectTypeReferenceExpression(ref expr);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        
        /// <summary>
        /// The type parameter name goes to the handler. initializer keeps the caller's value
        /// otherwise.
        /// </summary>
        protected internal virtual void OnGetTypeParameterInitializer(string name, ref Expression initializer) {
            if (!SupportsGetTypeParameterInitializer)
                return;
            try {
                GetTypeParameterInitializer(name, ref initializer);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        
        /// <summary>
        /// start keeps the caller's point unless a handler moves it.
        /// </summary>
        protected internal virtual void OnGetCodeBlockStart(LanguageElement element, ref SourcePoint start) {
            if(GetCodeBlockStart == null)
                return;
            try {
                GetCodeBlockStart(element, ref start);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// The handler reports its answer by filling the args object the caller passed in, so the
        /// caller reads the outcome from args after this returns.
        /// </summary>
        protected internal virtual void OnGetBlockNecessityInformation(ParentingStatement statement, BlockInformationArgs args) {
            if(GetBlockNecessityInformation == null)
                return;
            try {
                GetBlockNecessityInformation(statement, args);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Returns CaretLocation.Unknown both when no handler is attached and when the handler
        /// throws, so callers cannot tell those two cases apart.
        /// </summary>
        protected internal virtual CaretLocation OnGetCaretLocation(string leftText, string rightText, LanguageElement activeElement) {
            if(GetCaretLocation == null)
                return CaretLocation.Unknown;
            try {
                return GetCaretLocation(leftText, rightText, activeElement);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return CaretLocation.Unknown;
        }

        /// <summary>
        /// A fresh args object carries the requested type. result changes only if a handler is
        /// attached and none throws. With several handlers sharing the args, the last value written
        /// to e.Result wins.
        /// </summary>
        protected internal virtual void OnCreateLanguageElement(LanguageElementType type, ref LanguageElement result) {
            if (CreateLanguageElement == null)
                return;
            try {
                CreateLanguageElementEventArgs e = new CreateLanguageElementEventArgs(type);
                CreateLanguageElement(e);
                result = e.Result;
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// A null element, or a missing handler for either folding event, answers false before any
        /// handler runs. A throwing handler also answers false.
        /// </summary>
        protected internal virtual bool OnGetLanguageElementIsCollapsible(LanguageElement element) {
            if(element == null)
                return false;

            if(!SupportsCodeFolding)
                return false;
            
            try {
                return GetLanguageElementIsCollapsible(element);
            }
            catch (Exception ex) {
                Log.SendException(ex);
                return false;
            }
        }

        /// <summary>
        /// Returns SourceRange.Empty for the same three cases as OnGetLanguageElementIsCollapsible:
        /// null element, incomplete folding support, or a handler exception.
        /// </summary>
        protected internal virtual SourceRange OnGetLanguageElementCollapsibleRange(LanguageElement element) {
            if(element == null)
                return SourceRange.Empty;
                
            if(!SupportsCodeFolding)
                return SourceRange.Empty;
            
            try {
                return GetLanguageElementCollapsibleRange(element);
            }
            catch (Exception ex) {
                Log.SendException(ex);
                return SourceRange.Empty;
            }
        }

        /// <summary>
        /// The handler may fill the caller's collection or replace it, since it is passed by ref.
        /// It is not created or cleared here.
        /// </summary>
        protected internal virtual void OnGetDefaultAssemblyReferences(ref StringCollection assemblyNames) {
            if(GetDefaultAssemblyReferences == null)
                return;
            try {
                GetDefaultAssemblyReferences(ref assemblyNames);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// The keyword is rewritten in place. With no handler it stays unchanged, which
        /// OnAddTypeSuffix relies on when it calls this.
        /// </summary>
        protected internal virtual void OnGetIdentifierFromKeyword(ref string keyword) {
            if(GetIdentifierFromKeyword == null)
                return;
            try {
                GetIdentifierFromKeyword(ref keyword);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// Same in-place pattern: the identifier comes back unchanged when no handler is attached.
        /// </summary>
        protected internal virtual void OnRemoveKeywordEscapeCharactersFromIdentifier(ref string identifier) {
            if(RemoveKeywordEscapeCharactersFromIdentifier == null)
                return;
            try {
                RemoveKeywordEscapeCharactersFromIdentifier(ref identifier);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// code is an empty string unless the handler returns text. A throwing handler also leaves
        /// it empty.
        /// </summary>
        protected internal virtual void OnGetImplementsCode(Interface element, Member member, bool isFirstImplement, out string code) {
            code = string.Empty;
            if(GetImplementsCode == null)
                return;
            try {
                code = GetImplementsCode(element, member, isFirstImplement);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// The byte goes to the handler to be formatted. Without one, or on failure, the result is
        /// an empty string.
        /// </summary>
        protected internal virtual void OnGetHexadecimalValuePresentation(byte value, out string result) {
            result = string.Empty;
            if(GetHexadecimalValuePresentation == null)
                return;
            try {
                result = GetHexadecimalValuePresentation(value);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        
        protected internal virtual void OnGetMacroExpansion(SourceFile file, TextDocument document, SourceRange range, ref string expansion) {
            // Although the parameter is by ref, the caller's incoming value is always discarded,
            // so a missing or failing handler yields an empty string.
            expansion = string.Empty;
            
            if(GetMacroExpansion == null)
                return;
            try {
                expansion = GetMacroExpansion(file, document, range);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// fullName is an empty string unless a handler returns a name.
        /// </summary>
        protected internal virtual void OnGetElementFullName(IElement element, out string fullName) {
            fullName = string.Empty;
            if(GetElementFullName == null)
                return;
            try {
                fullName = GetElementFullName(element);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// The suffix defaults to an empty string, so callers can append it without first checking
        /// whether a handler exists.
        /// </summary>
        protected internal virtual void OnGetTypeSuffix(Expression expression, string type, out string suffix) {
            suffix = string.Empty;
            if (GetTypeSuffix == null)
                return;
            
            try {
                suffix = GetTypeSuffix(expression, type);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        protected internal virtual void OnGetNullCheckExpression(string valueName, out Expression nullCheckExpression) {
            nullCheckExpression = null;
            // A null or empty value name skips the handler entirely, leaving a null expression.
            if (valueName == null || valueName == string.Empty || GetNullCheckExpression == null)
                return;
            try {
                nullCheckExpression = GetNullCheckExpression(valueName);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        protected internal virtual void OnGetDefaultValueExpression(PrimitiveExpression primitive, out Expression defaultValue) {
            // Defaults to the primitive itself, so without a handler the value is its own default.
            // A handler's return value replaces it as returned.
            defaultValue = primitive;
            if (GetDefaultValueExpression == null)
                return;
            try {
                defaultValue = GetDefaultValueExpression(primitive);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// Returns an empty string when no handler is attached or the handler throws. Otherwise it
        /// returns the handler's text as returned.
        /// </summary>
        protected internal virtual string OnGetContinueStatement() {
            if (GetContinueStatement == null)
                return string.Empty;

            string result = string.Empty;
            try {
                result = GetContinueStatement();
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return result;
        }
        /// <summary>
        /// Same pattern as OnGetContinueStatement, for the sealed keyword.
        /// </summary>
        protected internal virtual string OnGetSealedKeyword() {
            if (GetSealedKeyword == null)
                return string.Empty;

            string result = string.Empty;
            try {
                result = GetSealedKeyword();
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return result;
        }
        protected internal virtual TokenCollection OnGetTokens(string text) {
            // Creates an empty collection up front, so both the no-handler case and a throwing
            // handler return an empty collection rather than null.
            TokenCollection result = new TokenCollection();
            if (GetTokens == null)
                return result;

            try {
                result = GetTokens(text);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return result;
        }

        /// <summary>
        /// An empty string stands for no category, both without a handler and after an exception.
        /// </summary>
        protected internal virtual string OnGetTokenCategory(Token token) {
            if (GetTokenCategory == null)
                return string.Empty;

            string result = string.Empty;
            try {
                result = GetTokenCategory(token);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return result;
        }
        /// <summary>
        /// Returns null when no handler is attached or the handler fails before assigning. The
        /// handler supplies the loader by ref.
        /// </summary>
        protected internal virtual ProjectLoaderBase OnGetProjectLoader() {
            if (GetProjectLoader == null)
                return null;

            ProjectLoaderBase result = null;
            try {
                GetProjectLoader(ref result);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return result;
        }
        /// <summary>
        /// The handler changes the type declaration itself. This wrapper returns nothing and only
        /// logs failures.
        /// </summary>
        protected internal virtual void OnImplementInterface(TypeDeclaration type, Interface newInterface) {
            if (ImplementInterface == null)
                return;
            try {
                ImplementInterface(type, newInterface);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }
        /// <summary>
        /// Same as OnImplementInterface, for adding an ancestor type.
        /// </summary>
        protected internal virtual void OnInheritType(TypeDeclaration type, TypeDeclaration ancestor) {
            if (InheritType == null)
                return;
            try {
                InheritType(type, ancestor);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// The local result starts at false, so a handler that does not set it, a missing handler
        /// and a throwing handler all answer false.
        /// </summary>
        protected internal virtual bool OnCheckNativeType(TypeDeclaration type) {
            if (CheckNativeType == null)
                return false;
            try {
                bool result = false;
                CheckNativeType(type, ref result);
                return result;
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return false;
        }

        /// <summary>
        /// Forwards with a null resolver, so handlers of CheckIsExtensionMethod must accept a
        /// missing resolver.
        /// </summary>
        protected internal virtual bool OnCheckExtensionMethod(IMethodElement method) {
            return OnCheckExtensionMethod(null, method);
        }

        /// <summary>
        /// Raises only CheckIsExtensionMethod, not the obsolete CheckExtensionMethod. Handlers
        /// share one args object, so the last value written to Result is returned, and an exception
        /// makes the answer false.
        /// </summary>
        protected internal virtual bool OnCheckExtensionMethod(ISourceTreeResolver resolver, IMethodElement method) {
            if (CheckIsExtensionMethod == null)
                return false;
            try {
                CheckIsExtensionMethodEventArgs eArgs = new CheckIsExtensionMethodEventArgs(resolver, method);
                eArgs.Result = false;
                CheckIsExtensionMethod(this, eArgs);
                return eArgs.Result;
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return false;
        }

        /// <summary>
        /// Without a language service the name is returned unchanged. With one, only names that
        /// service recognises as built-in are converted, and every other name passes through as
        /// given.
        /// </summary>
        private static string GetSimpleTypeNameForBuiltInType(string type)
        {
            if (!ParserServices.HasLanguageService)
                return type;
            ILanguageService vLanguageService = ParserServices.LanguageService;
            if (vLanguageService.IsBuiltInType(type))
                return vLanguageService.GetSimpleTypeName(type);
            return type;
        }

        /// <summary>
        /// Starts at false so that, with no CheckKeyword handler, nothing counts as a keyword.
        /// </summary>
        private bool IsKeyword(string keyword)
        {
            bool result = false;
            this.OnCheckKeyword(keyword, ref result);
            return result;
        }

        /// <summary>
        /// Same false default, taken from CheckBuiltInType handlers.
        /// </summary>
        private bool IsBuiltInType(string typeName) {
            bool result = false;
            this.OnCheckBuiltInType(typeName, ref result);
            return result;
        }

        /// <summary>
        /// Builds the type text in steps: convert a built-in full name to the language service's
        /// simple name, strip the namespace, then, if the result is a keyword that is not a
        /// built-in type, let GetIdentifierFromKeyword turn it into a usable identifier. For
        /// example, a user type whose stripped name collides with a keyword is rewritten, while a
        /// built-in alias that is also a keyword is left as it is.
        /// </summary>
        protected internal virtual string OnAddTypeSuffix(LanguageElement element, string fullTypeName) {
            string type = LanguageExtensionBase.GetSimpleTypeNameForBuiltInType(fullTypeName);
            type = SolriNex.Source.StripNamespace(type);
            
            if(IsKeyword(type) && !IsBuiltInType(type))
                OnGetIdentifierFromKeyword(ref type);


            // With no AddTypeSuffix handler, the processed name is the result. A handler receives
            // both the original full name and the processed name, and returns the final text.
            if (AddTypeSuffix == null)
                return type;
            try {
                return AddTypeSuffix(element, fullTypeName, type);
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            // Reached only when the handler throws, so a failing suffix handler still yields the
            // processed name without a suffix.
            return type;
        }

        /// <summary>
        /// The count argument is passed through to the handler together with the operator. The name
        /// starts as an empty string, so a handler that leaves it alone, a missing handler and a
        /// failure all give an empty string.
        /// </summary>
        protected internal virtual string OnGetOverloadableOperatorName(OperatorType op, int count) {
            if (GetOverloadableOperatorName == null)
                return string.Empty;
            try {
                string str = string.Empty;
                GetOverloadableOperatorName(op, count, ref str);
                return str;
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return string.Empty;
        }
        #endregion

        #region Obsolete
        /// <summary>
        /// Forwards both ways to SupportsPrototypesAndImplementations, so the two properties always
        /// share one value. EditorBrowsable(Never) and Browsable(false) hide this one from code
        /// completion and the property grid.
        /// </summary>
        [Obsolete("Use SupportsPrototypesAndImplementations instead."), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public bool SupportsPrototypesAndImplementions {
            get { return SupportsPrototypesAndImplementations; }
            set { SupportsPrototypesAndImplementations = value; }
        }
        #endregion
    }
}
