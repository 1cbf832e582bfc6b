/*
 * Turns expansion template text into a readable preview. The text is expanded through
 * SolriNex.Strings.Expand while the global expansion variables are preserved, link tags are
 * stripped, and each remaining «...» command is rewritten as plain text. Commands for the class,
 * the clipboard and the return type become live values, call-style commands become their first
 * argument, Intellassist choices are joined with " or ", and anything else is removed.
 */
using System.Collections;

namespace DevExpress.SolriNex.Core {
    public class TextExpansionPreviewHelper {
        private const string STR_LeftAngle = "«";
        private const string STR_RightAngle = "»";

        public TextExpansionPreviewHelper() {
        }

        public static void ExpandTextForPreview(ref string text) {
            if (string.IsNullOrEmpty(text))
                return;
            // Expansion can set variables, so the table is cloned first and its entries are
            // restored afterwards; Hashtable.Clone is shallow, so the restored values are the same
            // objects that were saved.
            Hashtable savedVariables = SolriNex.TextExpansions.Variables.Variables.Clone() as Hashtable;
            text = SolriNex.Strings.Expand(text);
            SolriNex.TextExpansions.Variables.Variables.Clear();
            IDictionaryEnumerator enumerator = savedVariables.GetEnumerator();
            while (enumerator.MoveNext())
                SolriNex.TextExpansions.Variables.Variables.Add(enumerator.Key, enumerator.Value);
            SolriNex.StrUtil.RemoveLinkTags(ref text);
            RemoveExpansionCommands(ref text);
        }

        /// <summary>
        /// Each pass takes the first « and the next » after it, replaces that span with its
        /// corrected text and rescans from the start of the string; the loop ends once no « remains
        /// or no » follows it. For "a«Caret»b" the command has no parentheses, so it becomes empty
        /// and the result is "ab".
        /// </summary>
        private static void RemoveExpansionCommands(ref string text) {
            if (string.IsNullOrEmpty(text))
                return;
            int start = text.IndexOf(STR_LeftAngle);
            if (start < 0)
                return;
            int end = text.IndexOf(STR_RightAngle, start);
            while (start >= 0 && end >= 0 && end > start && !string.IsNullOrEmpty(text)) {
                string command = text.Substring(start, end - start + 1);
                text = text.Remove(start, command.Length);
                CorrectExpansionCommand(ref command);
                text = text.Insert(start, command);
                start = text.IndexOf(STR_LeftAngle);
                if (start >= 0)
                    end = text.IndexOf(STR_RightAngle, start);
            }
        }

        private static void CorrectExpansionCommand(ref string command) {
            if (string.IsNullOrEmpty(command))
                return;
            if (command == "«Class»") {
                command = SolriNex.Source.ActiveClassName;
                return;
            }
            if (command == "«Paste»") {
                command = SolriNex.Clipboard.LastEntry.Text;
                return;
            }
            // Falls back to the literal word Type when the active source gives no return type
            // name.
            if (command == "«ReturnType»") {
                string returnTypeName = SolriNex.Source.GetReturnTypeName();
                if (string.IsNullOrEmpty(returnTypeName))
                    command = "Type";
                else
                    command = returnTypeName;
                return;
            }
            // Only call-shaped commands ending in ")»" are kept; FieldStart and GetTableDimensions
            // commands are dropped even when they are call-shaped.
            if (!command.EndsWith(")»") || command.StartsWith("«FieldStart") || command.StartsWith("«GetTableDimensions")) {
                command = string.Empty;
                return;
            }
            int openParenIndex = command.IndexOf('(');
            if (openParenIndex < 0) {
                command = string.Empty;
                return;
            }
            // Keeps the opening part through the parenthesis and trims the trailing ")»", leaving
            // the raw argument list: «Foo(a,"b")» yields arguments a and b. Each argument longer
            // than one character that starts and ends with a quote loses that pair of quotes.
            string commandStart = command.Substring(0, openParenIndex + 1);
            command = command.Remove(0, openParenIndex + 1);
            command = command.Remove(command.Length - 2, 2);
            string[] arguments = command.Split(new char[] { ',' });
            if (arguments == null || arguments.Length <= 0)
                return;
            for (int i = 0; i < arguments.Length; i++) {
                string argument = arguments[i];
                if (argument.Length > 1 && argument[0] == '"' && argument[argument.Length - 1] == '"')
                    argument = argument.Substring(1, argument.Length - 2);
                arguments[i] = argument;
            }
            // The preview shows the first argument, except for Intellassist with several
            // arguments: «Intellassist(x,y)» becomes "x or y".
            command = arguments[0];
            if (arguments.Length > 1 && commandStart == "«Intellassist(") {
                string choices = string.Empty;
                for (int i = 0; i < arguments.Length; i++) {
                    choices += arguments[i];
                    if (i < arguments.Length - 1)
                        choices += " or ";
                }
                command = choices;
            }
        }
    }
}
