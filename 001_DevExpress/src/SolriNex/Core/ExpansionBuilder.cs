/*
 * Accumulates an expansion template in one StringBuilder: each Add, Drop, Paste or Show call
 * appends markup built by the static Get helpers. Those helpers turn a command or provider name
 * into text through SolriNex.TextCommands.Format or SolriNex.Strings.Format, and log a warning and
 * yield an empty string when the name is missing. Pieces land in call order, except namespace
 * declarations, which are inserted at the front. Expand reads the accumulated Text once and hands
 * it to SolriNex.TextExpansions.Insert, optionally inside a compound action. The builder keeps its
 * text afterwards, so Clear is needed before building another template with the same instance.
 */
using System.Text;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// Builds template expansion text from text commands and string providers, then inserts it
    /// through SolriNex.TextExpansions. Empty or null pieces are skipped rather than appended.
    /// </summary>
    public sealed class ExpansionBuilder {
        /// <summary>
        /// Holds every appended piece; only Clear empties it, and only DeclareNamespaceReferences
        /// writes anywhere but the end.
        /// </summary>
        private StringBuilder _Builder = new StringBuilder();
        /// <summary>
        /// Passed as the last argument to TextExpansions.Insert in Expand; it starts true and
        /// changes only through the Format property.
        /// </summary>
        private bool _Format = true;

        public ExpansionBuilder() {
        }

        /// <summary>
        /// Used by all appenders except the formatted AddText and DeclareNamespaceReferences: a
        /// null or empty piece, which is what the Get helpers return on bad input, leaves the
        /// builder unchanged.
        /// </summary>
        private void AppendText(string text) {
            if (SolriNex.StrUtil.IsNullOrEmpty(text))
                return;
            _Builder.Append(text);
        }

        public void AddFileBase() {
            AppendText(FileBase);
        }

        public void AddFileName() {
            AppendText(FileName);
        }

        public void AddFilePath() {
            AppendText(FilePath);
        }

        /// <summary>
        /// Appends the field markup from GetField; with empty text a warning is logged and nothing
        /// is appended.
        /// </summary>
        public void AddField(string text, string hint) {
            AppendText(GetField(text, hint));
        }

        public void AddLink(string text) {
            AppendText(GetLink(text));
        }

        public void AddMemberName() {
            AppendText(Member);
        }

        public void AddProjectFileName() {
            AppendText(ProjectFileName);
        }

        public void AddProjectName() {
            AppendText(ProjectName);
        }

        /// <summary>
        /// Writes the caret command, the link, then the block anchor, the same sequence
        /// GetSelectedLink returns; if text is empty the link is dropped with a warning but the
        /// caret and anchor commands are still appended.
        /// </summary>
        public void AddSelectedLink(string text) {
            PositionCaret();
            AddLink(text);
            AnchorSelection();
        }

        /// <summary>
        /// The caret and anchor are appended even when the field is empty, because GetSelectedField
        /// concatenates them around whatever GetField returns, so the result is never empty.
        /// </summary>
        public void AddSelectedField(string text, string hint) {
            AppendText(GetSelectedField(text, hint));
        }

        public void AddSolutionFileName() {
            AppendText(SolutionFileName);
        }

        public void AddSolutionName() {
            AppendText(SolutionName);
        }

        public void AddStringProvider(string name) {
            AppendText(GetStringProvider(name));
        }

        public void AddStringProvider(string name, params string[] parameters) {
            AppendText(GetStringProvider(name, parameters));
        }

        public void AddText(string value) {
            AppendText(value);
        }

        /// <summary>
        /// This overload bypasses AppendText and uses StringBuilder.AppendFormat, so the
        /// placeholders in format must match args or a FormatException is thrown; only a null or
        /// empty format is skipped.
        /// </summary>
        public void AddText(string format, params object[] args) {
            if (SolriNex.StrUtil.IsNullOrEmpty(format))
                return;
            _Builder.AppendFormat(format, args);
        }

        public void AddTextCommand(string name) {
            AppendText(GetTextCommand(name));
        }

        public void AddTextCommand(string name, params string[] parameters) {
            AppendText(GetTextCommand(name, parameters));
        }

        public void AddTypeName() {
            AppendText(TypeName);
        }

        public void AddVariable(string name) {
            AppendText(GetVariable(name));
        }

        public void AnchorSelection() {
            AppendText(BlockAnchor);
        }

        /// <summary>
        /// Setting Length to zero empties the text but keeps the buffer's capacity; the Format flag
        /// is not reset.
        /// </summary>
        public void Clear() {
            _Builder.Length = 0;
        }

        /// <summary>
        /// Inserts one AddNamespace text command per name at the very start of the builder, ahead
        /// of anything already appended.
        /// </summary>
        public void DeclareNamespaceReferences(params string[] namespaces) {
            if (namespaces == null) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.DeclareNamespaceReferences(): 'namespaces' cannot be null.");
                return;
            }
            // Walking backwards while inserting at index 0 keeps the declarations in argument
            // order: for ("A", "B") B is inserted first, then A goes in front of it, giving A's
            // command, then B's, then the existing text. Null or empty names are logged by index
            // and skipped.
            for (int i = namespaces.Length - 1; i >= 0; i--) {
                string namespaceName = namespaces[i];
                if (SolriNex.StrUtil.IsNullOrEmpty(namespaceName))
                    DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.AddNamespaceReferences(): null or empty string encountered in 'namespaceNames' at index {0}.", new object[] { i });
                else
                    _Builder.Insert(0, GetTextCommand("AddNamespace", new string[] { namespaceName }));
            }
        }

        public void DropHardMarker() {
            AppendText(HardMarker);
        }

        public void DropMarker() {
            AppendText(Marker);
        }

        /// <summary>
        /// Every overload funnels into the three-argument Expand, where a null document,
        /// SourcePoint.Empty and an empty action description each select a default.
        /// </summary>
        public SourceRange Expand() {
            return Expand(SolriNex.Documents.ActiveTextDocument);
        }

        public SourceRange Expand(TextDocument document) {
            return Expand(document, string.Empty);
        }

        public SourceRange Expand(SourcePoint insertionPoint) {
            return Expand(insertionPoint, string.Empty);
        }

        public SourceRange Expand(string actionDescription) {
            return Expand((TextDocument)null, actionDescription);
        }

        public SourceRange Expand(TextDocument document, SourcePoint insertionPoint) {
            return Expand(document, insertionPoint, string.Empty);
        }

        public SourceRange Expand(TextDocument document, string actionDescription) {
            return Expand(document, SourcePoint.Empty, actionDescription);
        }

        public SourceRange Expand(SourcePoint insertionPoint, string actionDescription) {
            return Expand((TextDocument)null, insertionPoint, actionDescription);
        }

        /// <summary>
        /// Resolves the defaults, inserts the current Text and returns the range that Insert
        /// reports.
        /// </summary>
        public SourceRange Expand(TextDocument document, SourcePoint insertionPoint, string actionDescription) {
            if (document == null)
                document = SolriNex.Documents.ActiveTextDocument;
            // SourcePoint.Empty is taken to mean the current caret position, so insertion at the
            // empty point itself can't be requested.
            if (insertionPoint == SourcePoint.Empty)
                insertionPoint = SolriNex.Caret.SourcePoint;

            // A compound action is opened on the document's text buffer only when a description is
            // given, grouping the insertion under that name; without one, Insert runs on its own.
            ICompoundAction compoundAction = null;
            if (!SolriNex.StrUtil.IsNullOrEmpty(actionDescription))
                compoundAction = ((ITextBuffer)document).NewCompoundAction(actionDescription);
            // The finally block closes the compound action even if Insert throws, so the buffer is
            // not left with the action open.
            try {
                return SolriNex.TextExpansions.Insert(document, insertionPoint, Text, false, _Format);
            }
            finally {
                if (compoundAction != null)
                    compoundAction.Close();
            }
        }

        /// <summary>
        /// Returns the Link text command wrapping identifier; an empty identifier is logged and
        /// yields an empty string, which AppendText then ignores.
        /// </summary>
        public static string GetLink(string identifier) {
            if (SolriNex.StrUtil.IsNullOrEmpty(identifier)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.InsertLink(): 'text' cannot be null or empty.");
                return string.Empty;
            }
            return GetTextCommand("Link", new string[] { identifier });
        }

        /// <summary>
        /// Surrounds the link command with the caret and block anchor commands; text goes straight
        /// to GetTextCommand rather than through GetLink.
        /// </summary>
        public static string GetSelectedLink(string text) {
            return Caret + GetTextCommand("Link", new string[] { text }) + BlockAnchor;
        }

        /// <summary>
        /// Produces the FieldStart command with hint as its parameter, then the literal text, then
        /// the FieldEnd command; text must be non-empty, while hint is passed to
        /// TextCommands.Format as given.
        /// </summary>
        public static string GetField(string text, string hint) {
            if (SolriNex.StrUtil.IsNullOrEmpty(text)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetField(): 'text' cannot be null or empty.");
                return string.Empty;
            }
            return GetTextCommand("FieldStart", new string[] { hint }) + text + GetTextCommand("FieldEnd");
        }

        public static string GetSelectedField(string text, string hint) {
            return Caret + GetField(text, hint) + BlockAnchor;
        }

        /// <summary>
        /// String providers are formatted through SolriNex.Strings, text commands through
        /// SolriNex.TextCommands; both families log and return an empty string for a missing name.
        /// </summary>
        public static string GetStringProvider(string name) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetStringProvider(): 'name' cannot be null or empty.");
                return string.Empty;
            }
            return SolriNex.Strings.Format(name);
        }

        /// <summary>
        /// A null parameters array only arrives when a caller passes null explicitly, since
        /// omitting the arguments yields an empty array; it is logged and yields an empty string.
        /// </summary>
        public static string GetStringProvider(string name, params string[] parameters) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetStringProvider(): 'name' cannot be null or empty.");
                return string.Empty;
            }
            if (parameters == null) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetStringProvider(): 'parameters' cannot be null.");
                return string.Empty;
            }
            return SolriNex.Strings.Format(name, parameters);
        }

        public static string GetTextCommand(string name) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetTextCommand(string name): 'name' cannot be null or empty.");
                return string.Empty;
            }
            return SolriNex.TextCommands.Format(name);
        }

        public static string GetTextCommand(string name, params string[] parameters) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetTextCommand(string name, params string[] parameters): 'name' cannot be null or empty.");
                return string.Empty;
            }
            if (parameters == null) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetTextCommand(): 'parameters' cannot be null.");
                return string.Empty;
            }
            return SolriNex.TextCommands.Format(name, parameters);
        }

        /// <summary>
        /// Reading a variable is the Get string provider with the name as its single parameter;
        /// SetVariable appends the matching Set provider.
        /// </summary>
        public static string GetVariable(string name) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.GetVariable(): 'name' cannot be null or empty.");
                return string.Empty;
            }
            return GetStringProvider("Get", new string[] { name });
        }

        public void PasteClipboard() {
            AppendText(Clipboard);
        }

        public void PositionCaret() {
            AppendText(Caret);
        }

        /// <summary>
        /// A null value becomes an empty string so the Set provider always receives two parameters;
        /// an empty name is logged and nothing is appended.
        /// </summary>
        public void SetVariable(string name, string value) {
            if (SolriNex.StrUtil.IsNullOrEmpty(name)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ExpansionBuilder.SetVariable(): 'name' cannot be null or empty.");
                return;
            }
            if (value == null)
                value = string.Empty;
            AddStringProvider("Set", new string[] { name, value });
        }

        public void ShowIntellisense() {
            AppendText(CompleteWord);
        }

        public void ShowParameterTooltip() {
            AppendText(ParameterInfo);
        }

        public override string ToString() {
            return Text;
        }

        /// <summary>
        /// Each of these static properties formats its command or provider again on every read
        /// instead of caching the result.
        /// </summary>
        public static string BlockAnchor {
            get { return GetTextCommand("BlockAnchor"); }
        }

        public static string Caret {
            get { return GetTextCommand("Caret"); }
        }

        public static string Clipboard {
            get { return GetTextCommand("Paste"); }
        }

        public static string CompleteWord {
            get { return GetTextCommand("CompleteWord"); }
        }

        public static string FileBase {
            get { return GetStringProvider("FileBase"); }
        }

        public static string FileName {
            get { return GetStringProvider("FileName"); }
        }

        public static string FilePath {
            get { return GetStringProvider("FilePath"); }
        }

        public static string FieldStart {
            get { return GetStringProvider("FieldStart"); }
        }

        public static string FieldEnd {
            get { return GetStringProvider("FieldEnd"); }
        }

        public static string HardMarker {
            get { return GetTextCommand("HardMarker"); }
        }

        public static string Marker {
            get { return GetTextCommand("Marker"); }
        }

        public static string Member {
            get { return GetStringProvider("Member"); }
        }

        public static string ParameterInfo {
            get { return GetTextCommand("ParameterInfo"); }
        }

        public static string ProjectFileName {
            get { return GetStringProvider("ProjectFileName"); }
        }

        public static string ProjectName {
            get { return GetStringProvider("ProjectName"); }
        }

        public static string SolutionFileName {
            get { return GetStringProvider("SolutionFileName"); }
        }

        public static string SolutionName {
            get { return GetStringProvider("SolutionName"); }
        }

        public static string TypeName {
            get { return GetStringProvider("Type"); }
        }

        /// <summary>
        /// Expand reads this at insertion time, so changing it after the text is built still
        /// affects the next Expand.
        /// </summary>
        public bool Format {
            get { return _Format; }
            set { _Format = value; }
        }

        /// <summary>
        /// Builds a new string from the builder on each read; ToString and Expand both go through
        /// it.
        /// </summary>
        public string Text {
            get { return _Builder.ToString(); }
        }
    }
}
