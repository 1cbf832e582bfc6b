/*
 * Gathers text and source-code string helpers: finding line terminators, mapping flat indexes to
 * and from 1-based (line, offset) points, marking and stripping tagged regions, building and
 * parsing comma lists, and converting between tabs and spaces. Most of the line math starts at
 * GetLineTerminatorsForText. Its ordered terminator list feeds GetLineStartIndex and
 * GetLineEndIndex, which in turn feed ToIndex, ToSourcePoint, GetLineText and the range-based
 * SetText and RemoveText methods. The only shared state is a builder manager that
 * GetSharedStringBuilder creates on first use and FinalizeService disposes. InitializeService
 * registers the instance with ParserServices and FinalizeService unregisters it, so the two calls
 * bracket its use.
 */
namespace DevExpress.SolriNex.Core {
    using System;
    using System.Collections;
    using System.Collections.Specialized;
    using System.Text;
    using DevExpress.SolriNex.StructuralParser;
    using DevExpress.SolriNex.Text;
    using DevExpress.SolriNex.Diagnostics.Core;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Text.RegularExpressions;

    /// <summary>
    /// The builder manager is the only instance field, so every method works from its arguments
    /// alone and from builders it requests for the length of one call.
    /// </summary>
    public sealed class StringServices : Service, IStringService {
        // The line terminators, the tab and the space, as the methods below match and write them.
        public const string CR_LF = "\r\n";
        public const string CR = "\r";
        public const string LF = "\n";
        public const string LS = "\u2028";
        public const string PS = "\u2029";
        public const char CH_Tab = '\t';
        public const char CH_Space = ' ';
        /// <summary>
        /// Each Start/End pair brackets a marked region. The Add*TagsToText methods write the pair
        /// around text, and the matching Remove* method strips both delimiters while recording the
        /// inner text and where it sits.
        /// </summary>
        public const string DefaultStartTag = "««OpenTag";
        public const string DefaultEndTag = "CloseTag»»";
        public const string TypeStartTag = "««type";
        public const string TypeEndTag = "type»»";
        public const string NameStartTag = "««name";
        public const string NameEndTag = "name»»";
        public const string ExprStartTag = "««expr";
        public const string ExprEndTag = "expr»»";
        public const string LinkStartTag = "««link";
        public const string LinkEndTag = "link»»";
        public const string MultiLinkStartTag = "««MultiLink";
        public const string MultiLinkEndTag = "MultiLink»»";

        /// <summary>
        /// Marker that EncodeText puts in place of every line terminator and that DecodeText turns
        /// back into CR LF.
        /// </summary>
        const string STR_LineBreak = "$LineBreak$";

        const string STR_Funt = "$";
        const string STR_Percent = "%";
        /// <summary>
        /// Prefix that EncodeChar writes before a character's lowercase hex code.
        /// </summary>
        const string STR_CodeBase = "$";
        const string STR_Quote = @"""";

        /// <summary>
        /// Characters that EncodeName rewrites to escape codes and DecodeName restores, both
        /// processed in this array order.
        /// </summary>
        static char[] CH_SpecialChars = new char[] { @"\"[0], @"/"[0], @":"[0], @"*"[0], @"?"[0], @""""[0], @"<"[0], @">"[0], @"|"[0], '_' }; 

        /// <summary>
        /// Created on first use by GetSharedStringBuilder, then disposed and set to null in
        /// FinalizeService, so a request made after finalization builds a fresh manager.
        /// </summary>
        SharedStringBuilderManager _StringBuilders;

        internal StringServices() : base() { }

        /// <summary>
        /// Makes this instance reachable through ParserServices; FinalizeService undoes the
        /// registration, so the two calls must pair.
        /// </summary>
        protected override internal void InitializeService(InitializeCause cause) {
            ParserServices.RegisterStringService(this);
        }
        protected override internal void FinalizeService(FinalizeCause cause) {
            ParserServices.UnregisterStringService();
            if (_StringBuilders != null) {
                _StringBuilders.Dispose();
                _StringBuilders = null;
            }
        }

        protected override internal string Name { get { return "StrUtils"; } }

        public static IEnumerable<TagText> GetLineTerminatorsForText(string text) { return GetLineTerminatorsForText(text, 0); }
        /// <summary>
        /// Scans once from index and returns the terminators in ascending StartIndex order, which
        /// the binary search in GetLine relies on. A CR directly followed by LF is one entry
        /// spanning both chars: the i += 1 inside the constructor call passes i + 1 as the end and
        /// moves past the LF so it is not listed again. Example: "a\r\nb\nc" gives (1, 2, CR LF)
        /// and (4, 4, LF). Null or empty text, or an index at or past the end, gives an empty list.
        /// </summary>
        public static IEnumerable<TagText> GetLineTerminatorsForText(string text, int index) {
            List<TagText> terminators = new List<TagText>();

            if (!string.IsNullOrEmpty(text) && index < text.Length) {
                for (int i = index; i < text.Length; i++) {
                    switch (text[i]) {
                        case '\r':
                            if (i < text.Length - 1 && text[i + 1] == '\n') {
                                terminators.Add(new TagText(i, i += 1, CR_LF));
                            } else {
                                terminators.Add(new TagText(i, i, CR));
                            }
                            break;
                        case '\n':
                            terminators.Add(new TagText(i, i, LF));
                            break;
                        case '\u2028':
                            terminators.Add(new TagText(i, i, LS));
                            break;
                        case '\u2029':
                            terminators.Add(new TagText(i, i, PS));
                            break;
                    }
                }
            }
            return terminators;
        }

        public static string Substring(string text, int start, int end) { return Substring(text, start, end, false); }
        /// <summary>
        /// End is inclusive, so the result has end - start + 1 chars: Substring("hello", 1, 3) is
        /// "ell". Each invalid input either throws when throwOnError is set or yields an empty
        /// string. The invalid inputs are null, empty, a negative start, an end past the last char,
        /// and an end before start. The checks run in this order, so the first failing one decides
        /// the exception.
        /// </summary>
        public static string Substring(string text, int start, int end, bool throwOnError) {
            if (text == null) {
                if (throwOnError) {
                    throw new ArgumentNullException("text");
                } else {
                    return string.Empty;
                }
            }

            if (text == string.Empty) {
                if (throwOnError) {
                    throw new ArgumentException("Text cannot be empty.", "text");
                } else {
                    return string.Empty;
                }
            }

            if (start < 0) {
                if (throwOnError) {
                    throw new ArgumentOutOfRangeException("start", start, "Start is out of range.");
                } else {
                    return string.Empty;
                }
            }

            if (end > text.Length - 1) {
                if (throwOnError) {
                    throw new ArgumentOutOfRangeException("end", end, "End is out of range.");
                } else {
                    return string.Empty;
                }
            }

            if (end < start) {
                if (throwOnError) {
                    throw new ArgumentOutOfRangeException("end", end, "End is less than start.");
                } else {
                    return string.Empty;
                }
            }

            return text.Substring(start, end - start + 1);
        }
        /// <summary>
        /// Null is treated as empty, giving just a pair of quote marks.
        /// </summary>
        public string AddQuotes(string text) {
            string localText = text;
            if (localText == null)
                localText = string.Empty;
            return @"""" + localText + @"""";
        }
        /// <summary>
        /// Strips at most one quote from each end and leaves inner quotes alone. A lone quote mark
        /// becomes empty, because the leading strip leaves nothing for the trailing check.
        /// </summary>
        public string RemoveQuotes(string text) {
            string localText = text;
            if (text == null)
                localText = string.Empty;
            if (localText.StartsWith(@""""))
                localText = localText.Substring(1);
            if (localText.EndsWith(@""""))
                localText = localText.Substring(0, localText.Length - 1);
            return localText;
        }
        /// <summary>
        /// Both bounds are inclusive.
        /// </summary>
        public bool CharIn(char character, char low, char high) {
            return (character >= low && character <= high);
        }
        public bool CharIn(char character, string text) {
            return text.IndexOf(character) > -1;
        }
        public bool CharIn(char character, char[] characters) {
            return Array.IndexOf(characters, character) > -1;
        }
        [Obsolete("SolriNex.StrUtil.CombineLines is obsolete -- use SolriNex.StrUtil.JoinLines instead")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string CombineLines(string[] lines) { return JoinLines(lines); }
        [Obsolete("SolriNex.StrUtil.CombineLines is obsolete -- use SolriNex.StrUtil.JoinLines instead")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string CombineLines(StringCollection lines) { return JoinLines(lines); }
        /// <summary>
        /// Parts are joined with a bare comma and no spaces. When quoteCommas is set, only parts
        /// that contain a comma are wrapped in quotes, and quote marks already inside a part are
        /// copied as they are. Example: {"a", "b,c"} gives a,"b,c". An empty array gives an empty
        /// string; a null array throws.
        /// </summary>
        public string ConvertToCSV(string[] parts, bool quoteCommas) {
            if (parts == null)
                throw new ArgumentNullException("parts");

            if (parts.Length == 0)
                return string.Empty;

            SharedStringBuilder sb = GetSharedStringBuilder();
            for (int i = 0; i < parts.Length; i++) {
                if (i > 0) {
                    sb.Append(',');
                }
                if (quoteCommas && parts[i].IndexOf(',') >= 0) {
                    sb.Append(@""""); sb.Append(parts[i]); sb.Append(@"""");
                } else {
                    sb.Append(parts[i]);
                }
            }
            return sb.ToString();
        }

        public string ConvertToCSV(string[] parts) { return ConvertToCSV(parts, true); }
        /// <summary>
        /// Array.Clone makes a new array whose elements are the same string references.
        /// </summary>
        public string[] DuplicateArray(string[] array) {
            if (array == null)
                throw new ArgumentNullException("array");
            return array.Clone() as string[];
        }
        public string ExtractStartingWord(string s) {
            return StringUtils.ExtractStartingWord(s);
        }
        /// <summary>
        /// Returns '\0' for null or empty text unless throwOnError is set, so with false a caller
        /// cannot tell an empty string from one that starts with a null char.
        /// </summary>
        public char FirstChar(string text, bool throwOnError) {
            if (text == null) {
                if (throwOnError) {
                    throw new ArgumentNullException("text");
                } else {
                    return '\0';
                }
            }

            if (text == string.Empty) {
                if (throwOnError) {
                    throw new ArgumentException("Text cannot be empty.", "text");
                } else {
                    return '\0';
                }
            }

            return text[0];
        }
        public char FirstChar(string text) { return FirstChar(text, false); }
        /// <summary>
        /// Drops every CR, so CR LF becomes LF and a lone CR disappears; LS and PS are kept.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string FormatForInsertText(string aText) {
            aText = aText.Replace(CR, string.Empty);
            return aText;
        }
        /// <summary>
        /// Every LF gains a CR in front of it, including an LF that already follows a CR.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string FormatForTextBox(string aText) {
            aText = aText.Replace(LF, CR_LF);
            return aText;
        }
        public int GetLeadingWhiteSpaceCharCount(string text) {
            return StringUtils.GetLeadingWhiteSpaceCharCount(text);
        }
        /// <summary>
        /// Collects the leading run of Char.IsWhiteSpace chars in a shared builder, so a string
        /// made only of whitespace is returned whole. Null text throws on Length.
        /// </summary>
        public string GetLeadingWhiteSpace(string text) {
            SharedStringBuilder result = GetSharedStringBuilder();
            for (int i = 0; i < text.Length; i++) {
                if (!Char.IsWhiteSpace(text[i]))
                    break;
                result.Append(text[i]);
            }

            return result.ToString();
        }
        /// <summary>
        /// Works on the line text from GetLineText, which still ends with its terminator, so for a
        /// blank line the terminator itself is the returned whitespace.
        /// </summary>
        public string GetLeadingWhiteSpace(string text, int line) {
            return GetLeadingWhiteSpace(GetLineText(text, line));
        }
        /// <summary>
        /// Walks backward while chars are whitespace and inserts each one at position 0, so the
        /// result keeps the original order.
        /// </summary>
        public string GetClosingWhiteSpace(string text) {
            SharedStringBuilder result = GetSharedStringBuilder();
            for (int i = text.Length - 1; i >= 0; i--) {
                if (!Char.IsWhiteSpace(text[i]))
                    break;
                result.Insert(0, text[i]);
            }
            return result.ToString();
        }
        /// <summary>
        /// Every line but the last comes from GetLineText ending in its terminator, which is
        /// whitespace, so for those lines the result ends with that terminator.
        /// </summary>
        public string GetClosingWhiteSpace(string text, int line) {
            return GetClosingWhiteSpace(GetLineText(text, line));
        }
        /// <summary>
        /// Counts the same trailing run that GetClosingWhiteSpace returns, without building a
        /// string.
        /// </summary>
        public int GetClosingWhiteSpaceCharCount(string text) {
            int result = 0;
            for (int i = text.Length - 1; i >= 0; i--) {
                if (!Char.IsWhiteSpace(text[i]))
                    break;
                result++;
            }
            return result;
        }
        /// <summary>
        /// Takes the text between the first '(' and the next ')' and cuts command back to what
        /// precedes the '('; anything after the ')' is dropped. A '(' at index 0 is not accepted,
        /// so "(x)" gives an empty result and leaves command unchanged. Example: "Foo(a,b)" gives
        /// "a,b" and leaves command as "Foo". Without a ')', both values stay as they were.
        /// </summary>
        public string GetParameters(ref string command) {
            string result = string.Empty;
            int openParenthesis = command.IndexOf("(");
            if (openParenthesis > 0) {
                int closeParenthesis = command.IndexOf(")", openParenthesis);
                if (closeParenthesis > 0) {
                    int length = closeParenthesis - openParenthesis - 1;
                    result = command.Substring(openParenthesis + 1, length);
                    command = command.Substring(0, openParenthesis);
                }
            }
            return result;
        }
        /// <summary>
        /// Unlike GetParameters, a '(' at index 0 counts. Text keeps what follows the ')' rather
        /// than what precedes the '(', so any text before the '(' is lost. Example: "(a,b)Rest"
        /// gives "a,b" and leaves text as "Rest". RemoveTextTags uses this to peel a parameter list
        /// off the front of tag contents.
        /// </summary>
        public string GetParametersFromText(ref string text) {
                       string result = string.Empty;                                           // Default

            int openParenthesis = text.IndexOf("(");                                           // Find start
            if (openParenthesis >= 0) {                                                        // Start found
                int closeParenthesis = text.IndexOf(")", openParenthesis);                  // Find end
                if (closeParenthesis > 0) {                                                    // End found
                    int length = closeParenthesis - openParenthesis - 1;                    // Get param length
                    result = text.Substring(openParenthesis + 1, length);                   // Get params
                    if (closeParenthesis < text.Length - 1) {                                  // More to go
                        text = text.Substring(closeParenthesis + 1);                            // Get rest of it
                    } else {                                                                   // No more
                        text = string.Empty;                                                    // Nothing left
                    }
                }
            }

            return result;
        }
        /// <summary>
        /// Any character other than the four single-char terminators, including space and tab, maps
        /// to None.
        /// </summary>
        public LineTerminatorChar GetLineTerminatorChar(char character) {
            switch (character) {
                case '\r': return LineTerminatorChar.Return;
                case '\n': return LineTerminatorChar.NewLine;
                case '\u2028': return LineTerminatorChar.LineSeparator;
                case '\u2029': return LineTerminatorChar.ParagraphSeparator;
            }
            return LineTerminatorChar.None;
        }

        /// <summary>
        /// None and unrecognised values map to '\0'.
        /// </summary>
        public char GetLineTerminatorChar(LineTerminatorChar terminatorChar) {
            switch (terminatorChar) {
                case LineTerminatorChar.Return: return '\r';
                case LineTerminatorChar.NewLine: return '\n';
                case LineTerminatorChar.LineSeparator: return '\u2028';
                case LineTerminatorChar.ParagraphSeparator: return '\u2029';
            }
            return '\0';
        }
        public LineTerminator GetLineTerminator(string text) {
            return StringHelper.GetLineTerminator(text);
        }
        public LineTerminator GetLineTerminator(string text, int index) {
            return StringHelper.GetLineTerminator(text, index);
        }
        public int GetLineTerminatorLength(LineTerminator lineTerm) {
            return StringHelper.GetLineTerminatorLength(lineTerm);
        }
        /// <summary>
        /// None and unrecognised values give an empty string. GetFirstLineTerminatorIndex skips
        /// None before calling this.
        /// </summary>
        public string GetLineTerminatorText(LineTerminator lineTerm) {
            switch (lineTerm) {
                case LineTerminator.CarriageReturnPlusNewLine:
                    return CR_LF;
                case LineTerminator.CarriageReturn:
                    return CR;
                case LineTerminator.NewLine:
                    return LF;
                case LineTerminator.LineSeparator:
                    return LS;
                case LineTerminator.ParagraphSeparator:
                    return PS;
            }

            return string.Empty;
        }
        /// <summary>
        /// Appends 1, 2, 3 and so on to baseName and returns the first candidate that equals no
        /// item's ToString(); each candidate rescans the whole list. Example: for a list holding
        /// "Item1" and "Item2", baseName "Item" gives "Item3". The bare base name is never
        /// returned.
        /// </summary>
        public string GetUniqueName(string baseName, IList list) {
            int index = 1;
            while (true) {
                string name = baseName + index.ToString();
                bool unique = true;
                for (int i = 0; i < list.Count; i++) {
                    if (list[i].ToString() == name) {
                        unique = false;
                        break;
                    }
                }
                if (unique)
                    return name;
                index++;
            }
        }
        /// <summary>
        /// Counts whitespace anywhere in the text, not only at the ends; null and empty text give
        /// 0.
        /// </summary>
        public int GetWhiteSpaceCount(string text) {
            int count = 0;
            if ((text == null) || (text == string.Empty))
                return count;
            for (int i = 0; i < text.Length; i++) {
                if (Char.IsWhiteSpace(text, i))
                    count++;
            }
            return count;
        }
        /// <summary>
        /// Decides from the balance of parentheses on each side of a position. The position is
        /// inside parens when the left side has an unclosed '(' (score below 0) or the right side
        /// has a ')' without its opener (score above 0). Example: a left side of "Foo(a, " scores
        /// -1, so the result is true whatever the right side holds. Null arguments throw.
        /// </summary>
        public bool InsideParens(string leftText, string rightText) {
            if (leftText == null)
                throw new ArgumentNullException("leftText");
            if (rightText == null)
                throw new ArgumentNullException("rightText");

            return ParenScore(leftText) < 0 || ParenScore(rightText) > 0;
        }
        public bool IsNullOrEmpty(string value) {
            return StringUtils.IsNullOrEmpty(value);
        }
        public bool IsNumber(string text) {
            // The %...% names are resolved by SolriNex.RegEx before matching.
            return SolriNex.RegEx.IsMatch(text, @"^((%HexNumber%)|(%FloatOrIntNumber%))$");
        }
        /// <summary>
        /// Every line but the last gets the separator unless it already ends with it, so lines that
        /// still carry their terminator are not doubled. The last line gets one only when
        /// lineTermAtEnd is set, even if it already ends with one. Example with CR LF: {"a",
        /// "b\r\n", "c"} gives "a\r\nb\r\nc". An empty array gives an empty string.
        /// </summary>
        public string JoinLines(string[] lines, LineTerminator lineTerm, bool lineTermAtEnd) {
            if (lines == null)
                throw new ArgumentNullException("lines");

            SharedStringBuilder result = GetSharedStringBuilder();
            string lineSeparator = GetLineTerminatorText(lineTerm);
            int indexLastLine = lines.Length - 1;
            for (int i = 0; i < lines.Length; i++) {
                if (i < indexLastLine) {
                    if (!lines[i].EndsWith(lineSeparator)) {
                        result.Append(lines[i] + lineSeparator);
                    } else {
                        result.Append(lines[i]);
                    }
                } else {
                    if (lineTermAtEnd) {
                        result.Append(lines[i] + lineSeparator);
                    } else {
                        result.Append(lines[i]);
                    }
                }
            }
            return result.ToString();
        }
        public string JoinLines(string[] lines, LineTerminator lineTerm) { return JoinLines(lines, lineTerm, false); }
        /// <summary>
        /// Overloads that name no terminator use CR LF.
        /// </summary>
        public string JoinLines(string[] lines, bool lineTermAtEnd) { return JoinLines(lines, LineTerminator.CarriageReturnPlusNewLine, lineTermAtEnd); }
        public string JoinLines(string[] lines) { return JoinLines(lines, LineTerminator.CarriageReturnPlusNewLine, false); }
        /// <summary>
        /// Same rules as the array overload, applied to a StringCollection.
        /// </summary>
        public string JoinLines(StringCollection lines, LineTerminator lineTerm, bool lineTermAtEnd) {
            if (lines == null)
                throw new ArgumentNullException("lines");

            SharedStringBuilder result = GetSharedStringBuilder();
            string lineSeparator = GetLineTerminatorText(lineTerm);
            int indexLastLine = lines.Count - 1;
            for (int i = 0; i < lines.Count; i++) {
                if (i < indexLastLine) {
                    if (!lines[i].EndsWith(lineSeparator)) {
                        result.Append(lines[i] + lineSeparator);
                    } else {
                        result.Append(lines[i]);
                    }
                } else {
                    if (lineTermAtEnd) {
                        result.Append(lines[i] + lineSeparator);
                    } else {
                        result.Append(lines[i]);
                    }
                }
            }
            return result.ToString();
        }
        public string JoinLines(StringCollection lines, LineTerminator lineTerm) { return JoinLines(lines, lineTerm, false); }
        public string JoinLines(StringCollection lines, bool lineTermAtEnd) { return JoinLines(lines, LineTerminator.CarriageReturnPlusNewLine, lineTermAtEnd); }
        public string JoinLines(StringCollection lines) { return JoinLines(lines, LineTerminator.CarriageReturnPlusNewLine, false); }
        /// <summary>
        /// Mirror of FirstChar for the final character, with the same '\0' result for null or empty
        /// text when throwOnError is off.
        /// </summary>
        public char LastChar(string text, bool throwOnError) {
            if (text == null) {
                if (throwOnError) {
                    throw new ArgumentNullException("text");
                } else {
                    return '\0';
                }
            }

            if (text == string.Empty) {
                if (throwOnError) {
                    throw new ArgumentException("Text cannot be empty.", "text");
                } else {
                    return '\0';
                }
            }

            return text[text.Length - 1];
        }
        public char LastChar(string text) { return LastChar(text, false); }
        /// <summary>
        /// A count larger than the text is clamped to the whole text, but a zero or negative count
        /// is treated as an error and gives an empty string or throws. Example: LeftString("abc",
        /// 5) is "abc".
        /// </summary>
        public string LeftString(string text, int count, bool throwOnError) {
            if (text == null) {
                if (throwOnError) {
                    throw new ArgumentNullException("text");
                } else {
                    return string.Empty;
                }
            }

            if (text == string.Empty) {
                if (throwOnError) {
                    throw new ArgumentException("Text cannot be empty.", "text");
                } else {
                    return string.Empty;
                }
            }

            if (count <= 0) {
                if (throwOnError) {
                    throw new ArgumentOutOfRangeException("count", count, "Count is out of range.");
                } else {
                    return string.Empty;
                }
            }

            if (count > text.Length) {
                count = text.Length;
            }

            return text.Substring(0, count);
        }
        public string LeftString(string text, int count) { return LeftString(text, count, false); }
        /// <summary>
        /// Appends suffix only when text does not already end with it, so repeated calls add it
        /// once.
        /// </summary>
        public void MustEndWith(ref string text, string suffix) {
            if (text == null)
                throw new ArgumentNullException("text");
            if (!text.EndsWith(suffix))
                text = text + suffix;
        }
        /// <summary>
        /// Prepends prefix only when text does not already start with it, so repeated calls add it
        /// once.
        /// </summary>
        public void MustStartWith(ref string text, string prefix) {
            if (text == null)
                throw new ArgumentNullException("text");
            if (!text.StartsWith(prefix))
                text = prefix + text;
        }
        /// <summary>
        /// Each '(' subtracts one and each ')' adds one, with no regard for quotes or strings. So
        /// "(a))" scores 1 and "((" scores -2.
        /// </summary>
        public int ParenScore(string text) {
            if (text == null)
                throw new ArgumentNullException("text");
            int score = 0;
            for (int i = 0; i < text.Length; i++) {
                if (text[i] == '(') {
                    score--;
                } else if (text[i] == ')') {
                    score++;
                }
            }
            return score;
        }
        /// <summary>
        /// Splits on commas but keeps quoted fields, and command-delimited fields when
        /// lookForCmdQuote is set, whole and with their delimiters. A field enters quote or command
        /// mode only when its first character, read while the buffer is empty, is the opener, so
        /// leading spaces before a quote stop the field from being treated as quoted. Fields ended
        /// by a comma are trimmed; the final field is added untrimmed. Example: a,"b,c",d gives a,
        /// then "b,c" with its quotes, then d. Null or empty input gives an empty array.
        /// </summary>
        public string[] ParseCSV(string commaSeparatedString, bool lookForCmdQuote) {
            const char CH_Quote = '"';
            const char CH_Comma = ',';

            if (string.IsNullOrEmpty(commaSeparatedString)) {
                return new string[0];
            }
            
            StringCollection result = new StringCollection();
            SharedStringBuilder buffer = GetSharedStringBuilder();

            bool isInQuote = false;
            bool isInCmd = false;
            for (int index = 0; index < commaSeparatedString.Length; index++) {
                // Opening a quoted field: the quote is kept, and continue skips the comma handling
                // for this char.
                if (buffer.Length == 0 && commaSeparatedString[index] == CH_Quote) {
                    buffer.Append(commaSeparatedString[index]);
                    isInQuote = true;
                    continue;
                } else if (buffer.Length == 0 && commaSeparatedString[index] == SolriNex.Constants.TextCommandBegin && lookForCmdQuote) {
                    buffer.Append(commaSeparatedString[index]);
                    isInCmd = true;
                    continue;
                }

                if (isInQuote) {
                    // A quote preceded by a backslash does not close the field. index - 1 is
                    // always valid here, because the opening quote was consumed at an earlier
                    // index.
                    if (commaSeparatedString[index] == CH_Quote && commaSeparatedString[index - 1] != '\\') {
                        isInQuote = false;
                    }
                    buffer.Append(commaSeparatedString[index]);
                    continue;
                } else if (isInCmd) {
                    if (commaSeparatedString[index] == SolriNex.Constants.TextCommandEnd) {
                        isInCmd = false;
                    }
                    buffer.Append(commaSeparatedString[index]);
                    continue;
                }


                // A comma outside quote and command mode closes the field, and setting Length to 0
                // empties the shared buffer for the next field.
                if (commaSeparatedString[index] == CH_Comma) {
                    string trimmed = buffer.ToString().Trim();
                    result.Add(trimmed);
                    buffer.Length = 0;
                } else {
                    buffer.Append(commaSeparatedString[index]);
                }
            }//end for loop

            // The text after the last comma is always added, so n commas outside quotes give n + 1
            // fields, and "a," gives "a" plus an empty last field.
            result.Add(buffer.ToString());
            string[] theArray = new string[result.Count];
            result.CopyTo(theArray, 0);
            return theArray;
        }

        /// <summary>
        /// Builds CSV of passed in parameters.
        /// </summary>
        public static string BuildCSV(string[] parameters) {
            // Joins with a comma and a space, unlike ConvertToCSV, and does no quoting; null and
            // empty arrays give an empty string.
            if (parameters == null || parameters.Length == 0)
                return string.Empty;
            return string.Join(", ", parameters);
        }

        /// <summary>
        /// Wraps the BuildCSV result in parentheses, so {"a", "b"} gives "(a, b)". No parameters
        /// gives an empty string rather than "()", so AddTagsToText adds nothing when there are
        /// none.
        /// </summary>
        public static string BuildParamString(string[] parameters) {
            if (parameters == null || parameters.Length == 0)
                return string.Empty;
            return string.Format("({0})", BuildCSV(parameters));
        }

        public string[] ParseCSV(string commaSeparatedString) {
            return ParseCSV(commaSeparatedString, false);
        }
        /// <summary>
        /// Mirror of LeftString that takes chars from the end: RightString("abc", 2) is "bc".
        /// </summary>
        public string RightString(string text, int count, bool throwOnError) {
            if (text == null) {
                if (throwOnError) {
                    throw new ArgumentNullException("text");
                } else {
                    return string.Empty;
                }
            }

            if (text == string.Empty) {
                if (throwOnError) {
                    throw new ArgumentException("Text cannot be empty.", "text");
                } else {
                    return string.Empty;
                }
            }

            if (count <= 0) {
                if (throwOnError) {
                    throw new ArgumentOutOfRangeException("count", count, "Count is out of range.");
                } else {
                    return string.Empty;
                }
            }

            if (count > text.Length) {
                count = text.Length;
            }

            return text.Substring(text.Length - count);
        }
        /// <summary>
        /// Repeatedly finds the first start delimiter and the first end delimiter after it. It
        /// replaces the whole delimited span, delimiters included, with replacer's result for the
        /// inner text. Each pass searches again from the beginning of the new text, so delimiter
        /// pairs in replacer's output are processed in turn. Example: "x[a]y[b]" with "[" and "]"
        /// and an upper-casing replacer gives "xAyB". Null or empty text or delimiters return text
        /// unchanged.
        /// </summary>
        public string ReplaceInnerText(string text, string start, string end, ReplaceTextDelegate replacer) {
            string result = text;
            bool finished = false;

            if (result != null && start != null && end != null && result.Length > 0 && start.Length > 0 && end.Length > 0) {
                while (!finished) {
                    int startPos = result.IndexOf(start);
                    if (startPos + start.Length <= result.Length - end.Length) {   // can this spot contain 'end' text?
                        int endPos = result.IndexOf(end, startPos + start.Length);
                        // When no start delimiter is found, startPos is -1, so this test fails and
                        // the loop ends.
                        if (startPos > -1 && endPos > startPos) {
                            string beginText = string.Empty;
                            if (startPos > 0) {
                                beginText = result.Substring(0, startPos);
                            }
                            string endText = result.Substring(endPos + end.Length);
                            string innerText = result.Substring(startPos + start.Length, endPos - startPos - start.Length);

                            innerText = replacer(innerText);
                            result = beginText + innerText + endText;
                            continue;
                        }
                    }
                    finished = true;
                }
            }
            return result;
        }
        /// <summary>
        /// Cuts the text at the start of the last terminator when only whitespace follows it, so
        /// trailing spaces after that terminator go too. Example: "a\r\n " gives "a". A text whose
        /// only terminator sits at index 0 comes back unchanged.
        /// </summary>
        public string RemoveLastLineTerminator(string s) {
            if (!EndsWithLineTerminator(s))
                return s;
            int lastLineTerminatorIndex = GetLastLineTerminatorIndex(s);
            if (lastLineTerminatorIndex > 0)
                return s.Substring(0, lastLineTerminatorIndex);
            return s;
        }
        /// <summary>
        /// Removes the final terminator only when the text ends with one; otherwise s is returned
        /// as given.
        /// </summary>
        public string RemoveTrailingLineTerminator(string s) {
            if (EndsWithLineTerminator(s))
                return RemoveLastLineTerminator(s);
            return s;
        }
        [Obsolete("Use RemoveLeadingLineTerminator instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string RemoveLeadingLineTermunator(string s) { return RemoveLeadingLineTerminator(s); }
        /// <summary>
        /// Removes from the front as many chars as the length of the terminator that
        /// StringHelper.GetLineTerminator reports for s.
        /// </summary>
        public string RemoveLeadingLineTerminator(string s) {
            LineTerminator lineTerm = GetLineTerminator(s);
            int lineTermLength = GetLineTerminatorLength(lineTerm);
            return s.Substring(lineTermLength);
        }
        /// <summary>
        /// Removes digits one at a time from the front: "123abc" gives "abc", and an all-digit
        /// string gives an empty one.
        /// </summary>
        public string RemoveLeadingDigits(string s) {
            while (s.Length > 0 && Char.IsDigit(s, 0))
                s = s.Remove(0, 1);
            return s;
        }
        /// <summary>
        /// Same from the end: "item12" gives "item".
        /// </summary>
        public string RemoveTrailingDigits(string s) {
            while (s.Length > 0 && Char.IsDigit(s, s.Length - 1))
                s = s.Remove(s.Length - 1, 1);
            return s;
        }
        public string RightString(string text, int count) { return RightString(text, count, false); }
        /// <summary>
        /// Splits on commas first and then at the first '=' of each piece, so neither a name nor a
        /// value can contain a comma, but a value may contain '='. Names are trimmed and values are
        /// not. Each pair is passed as "name,value" to the "Set" string entry, and pieces without
        /// '=' are skipped.
        /// </summary>
        public void SetVariables(string parameters) {
            string[] variables = parameters.Split(',');
            int x;
            string name, val;
            foreach (string variable in variables) {
                x = variable.IndexOf("=");
                if (x >= 0) {
                    name = variable.Substring(0, x).Trim();
                    val = variable.Substring(x + 1);
                    SolriNex.Strings.Get("Set", name + "," + val);
                }
            }
        }
        [Obsolete("SolriNex.StrUtil.SeparateLines is obsolete -- use SolriNex.StrUtil.SplitLines instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string[] SeparateLines(string text, bool removeLastEmpty) {
            return SplitLines(text, removeLastEmpty);
        }
        /// <summary>
        /// Parses the parameter text with command-quote detection on. When there is no parameter
        /// list, ParseCSV of the empty string gives an empty array.
        /// </summary>
        public bool SeparateParams(ref string text, out string[] parameters) {
            string strParams;
            bool result = SeparateParams(ref text, out strParams);
            parameters = ParseCSV(strParams, true);
            return result;
        }
        /// <summary>
        /// Requires a '(' and a final ')'. The parameters are everything between the first '(' and
        /// that last ')', so nested parens stay inside. Example: "Foo(a,(b))" gives "a,(b)" and
        /// leaves text as "Foo". On failure, text is left as it is and parameters is empty.
        /// </summary>
        public bool SeparateParams(ref string text, out string parameters) {
            int moniker = text.IndexOf("(");
            if (moniker > -1 && text.EndsWith(")")) {
                parameters = text.Substring(moniker + 1);
                parameters = parameters.Substring(0, parameters.Length - 1);
                text = text.Substring(0, moniker);
                return true;
            } else {
                parameters = string.Empty;
                return false;
            }
        }
        /// <summary>
        /// Joins with the given separator. With addQuotes, elements after the first that contain
        /// the separator are wrapped in quotes; the first element is appended as is. Null or empty
        /// input gives an empty string.
        /// </summary>
        public string SeparateValues(string[] strings, string separator, bool addQuotes) {
            if (strings == null || strings.Length == 0) {
                return string.Empty;
            }

            SharedStringBuilder text = GetSharedStringBuilder();
            text.Append(strings[0]);
            for (int i = 1; i < strings.Length; i++) {
                text.Append(separator);
                if (addQuotes && strings[i].IndexOf(separator) >= 0) {
                    text.Append(@""""+strings[i]+@"""");
                } else {
                    text.Append(strings[i]);
                }
            }

            return text.ToString();
        }
        public string SeparateValues(string[] strings, string separator) { return SeparateValues(strings, separator, false); }
        /// <summary>
        /// Same joining and quoting rules as the array overload, applied to a StringCollection.
        /// </summary>
        public string SeparateValues(StringCollection strings, string separator, bool addQuotes) {
            if (strings == null || strings.Count == 0) {
                return string.Empty;
            }

            SharedStringBuilder text = GetSharedStringBuilder();
            text.Append(strings[0]);
            for (int i = 1; i < strings.Count; i++) {
                text.Append(separator);
                if (addQuotes && strings[i].IndexOf(separator) >= 0) {
                    text.Append(@"""" + strings[i] + @"""");
                } else {
                    text.Append(strings[i]);
                }
            }

            return text.ToString();
        }
        public string SeparateValues(StringCollection strings, string separator) { return SeparateValues(strings, separator, false); }
        /// <summary>
        /// Splits a line at a 1-based offset: leftText holds the chars before it and rightText the
        /// rest. Example: "abcd" at offset 3 gives "ab" and "cd". Offsets of 1 or less put
        /// everything on the right, and offsets past the end put everything on the left. Null
        /// throws; empty text gives two empty strings.
        /// </summary>
        public void SplitCodeLine(string textLine, int offset, out string leftText, out string rightText) {
            if (textLine == null)
                throw new ArgumentNullException("textLine");

            leftText = string.Empty;
            rightText = string.Empty;

            if (textLine.Length == 0)
                return;

            int textLineLength = textLine.Length;
            int alignedInsert = Math.Min(offset - 1, textLineLength);
            if (alignedInsert < 0)
                alignedInsert = 0;

            leftText = textLine.Substring(0, alignedInsert);

            if (leftText.Length < textLineLength)
                rightText = textLine.Substring(alignedInsert);
        }
        public string[] SplitLines(string text) { return StringHelper.SplitLines(text); }
        public string[] SplitLines(string text, bool removeLastIfEmpty) { return StringHelper.SplitLines(text, removeLastIfEmpty); }

        public string SubstringToUpper(string s, int start, int count) {
            return StringUtils.SubstringToUpper(s, start, count);
        }

        /// <summary>
        /// Rebuilds the string from three pieces and lowers only the count chars at start, so start
        /// and count must lie inside s or Substring throws. An empty s gives an empty string with
        /// no range check.
        /// </summary>
        public string SubstringToLower(string s, int start, int count) {
            StringBuilder result = new StringBuilder(string.Empty);
            if (s.Length > 0) {
                result.Append(s.Substring(0, start));
                result.Append(s.Substring(start, count).ToLower());
                result.Append(s.Substring(start + count));
            }
            return result.ToString();
        }

        /// <summary>
        /// Appends CR LF unless EndsWithLineTerminator already holds, and that test also accepts a
        /// terminator followed by trailing whitespace. Null becomes "\r\n".
        /// </summary>
        public string AddLineTerminatorIfNecessery(string s) {
            if (s == null)
                s = string.Empty;
            if (EndsWithLineTerminator(s))
                return s;
            s += CR_LF;
            return s;
        }
        /// <summary>
        /// True when the last terminator is followed by nothing but whitespace, so "a\r\n  " counts
        /// as ending with a terminator. Text without any terminator gives false.
        /// </summary>
        public bool EndsWithLineTerminator(string s) {
            int index = GetLastLineTerminatorIndex(s);
            if (index < 0)
                return false;
            string restOfString = s.Substring(index);
            restOfString = restOfString.Trim();
            return restOfString.Length == 0;
        }
        /// <summary>
        /// Returns TagText.Empty when there is no terminator. The whole text is scanned to reach
        /// the last entry.
        /// </summary>
        public TagText GetLastLineTerminator(string s) {
            ArrayList terminators = GetLineTerminators(s);
            if (terminators != null && terminators.Count > 0)
                return (TagText)terminators[terminators.Count - 1];
            return TagText.Empty;
        }

        /// <summary>
        /// Start index of the last terminator, or -1 when there is none; for CR LF this is the
        /// index of the CR.
        /// </summary>
        public int GetLastLineTerminatorIndex(string s) {
            ArrayList terminators = GetLineTerminators(s);
            if (terminators != null && terminators.Count > 0)
                return ((TagText)terminators[terminators.Count - 1]).StartIndex;
            return -1;
        }

        /// <summary>
        /// True when only whitespace comes before the first terminator, as in "  \r\nx".
        /// </summary>
        public bool StartsWithLineTerminator(string s) {
            int index = GetFirstLineTerminatorIndex(s);
            if (index < 0)
                return false;
            string restOfString = s.Substring(0, index);
            restOfString = restOfString.Trim();
            return restOfString.Length == 0;
        }

        /// <summary>
        /// Tries every terminator kind except None with IndexOf and keeps the smallest hit. In CR
        /// LF text, the CR search and the CR LF search report the same index. Returns -1 when no
        /// terminator is found; a null s throws.
        /// </summary>
        public int GetFirstLineTerminatorIndex(string s) {
            LineTerminator[] terminators = (LineTerminator[])Enum.GetValues(typeof(LineTerminator));
            int result = -1;
            int minResult = -1;
            for (int i = 0; i < terminators.Length; i++) {
                if (terminators[i] != LineTerminator.None) {
                    string text = GetLineTerminatorText(terminators[i]);
                    result = s.IndexOf(text);
                    if (result > -1) {
                        if (minResult < 0) {
                            minResult = result;
                        } else if (result < minResult) {
                            minResult = result;
                        }
                    }
                }
            }
            return minResult;
        }
        /// <summary>
        /// Converts a 1-based visual column, where a tab advances to the next multiple of tabSize,
        /// into a 1-based char offset. Chars are walked until the column before the target is
        /// reached, and columns past the line end are added one for one. Example: "\tab" with
        /// tabSize 4 and column 6: the tab brings the column to 4 and 'a' to 5, the loop stops at
        /// index 2 with diff 1, so the offset is 3, the 'b'. tabSize must be positive when the line
        /// holds a tab, since the modulo by zero throws.
        /// </summary>
        public int TabColumnToOffset(string lineText, int tabSize, int column) {
            if (column == 1)
                return 1;
            int lineTextLength = lineText.Length;
            int currentColumn = 0;
            int index = 0;
            for (; index < lineTextLength && currentColumn < column - 1; index++) {
                if (lineText[index] == '\t') {
                    currentColumn = currentColumn + (tabSize - currentColumn % tabSize);
                } else {
                    currentColumn++;
                }
            }
            int diff = (column > currentColumn) ? column - currentColumn : 0;
            return index + diff;
        }
        /// <summary>
        /// Inverse of TabColumnToOffset. It expands the chars before the 1-based offset, adds one
        /// column for each position past the line end, and adds one more for the 1-based result.
        /// Example: "\tab" at offset 3 gives column 6.
        /// </summary>
        public int OffsetToTabColumn(string lineText, int tabSize, int offset) {
            if (offset == 1)
                return 1;
            int lineTextLength = lineText.Length;
            int currentColumn = 0;
            int offsetCounter = offset - 1;
            int index, max;
            for (index = 0, max = Math.Min(lineTextLength, offsetCounter); index < max; index++) {
                if (lineText[index] == '\t') {
                    currentColumn = currentColumn + (tabSize - currentColumn % tabSize);
                } else {
                    currentColumn++;
                }
            }
            int diff = (offsetCounter > lineTextLength) ? offsetCounter - lineTextLength : 0;
            currentColumn += diff + 1;
            return currentColumn;
        }

        [Obsolete("Use GetSubstring instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string CenterString(string text, int start, int end, bool throwOnError) { return GetSubstring(text, start, end, throwOnError); }
        [Obsolete("Use GetSubstring instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string CenterString(string text, int start, int end) { return GetSubstring(text, start, end); }
        /// <summary>
        /// Same inclusive-end rules as the static Substring.
        /// </summary>
        public string GetSubstring(string text, int start, int end, bool throwOnError) {
            return Substring(text, start, end, throwOnError);
        }
        public string GetSubstring(string text, int start, int end) { return GetSubstring(text, start, end, false); }
        public string GetText(string text, int startLine, int startOffset, int endLine, int endOffset) {
            SourcePoint startPoint = new SourcePoint(startLine, startOffset);
            SourcePoint endPoint = new SourcePoint(endLine, endOffset);
            return GetText(text, startPoint, endPoint);
        }
        /// <summary>
        /// Converts both points to indexes and takes the chars from the start up to, but not
        /// including, the end, since GetSubstring's end is inclusive; equal points give an empty
        /// string.
        /// </summary>
        public string GetText(string text, SourcePoint start, SourcePoint end) {
            return GetSubstring(text, ToIndex(text, start), ToIndex(text, end) - 1);
        }
        public string GetText(string text, SourceRange r) {
            return GetText(text, r.Start, r.End);
        }
        /// <summary>
        /// Concatenates lines startLine through endLine, each ending in the terminator that
        /// GetLineText keeps, so the original line breaks survive.
        /// </summary>
        public string GetText(string text, int startLine, int endLine) {
            StringBuilder result = new StringBuilder();
            for (int i = startLine; i <= endLine; i++) {
                result.Append(GetLineText(text, i));
            }
            return result.ToString();
        }
        /// <summary>
        /// This overload's line text excludes terminators, so the lines come out run together.
        /// </summary>
        public string GetText(ArrayList terminators, string text, int startLine, int endLine) {
            StringBuilder result = new StringBuilder();
            for (int i = startLine; i <= endLine; i++) {
                result.Append(GetLineText(terminators, text, i));
            }
            return result.ToString();
        }
        public int GetTextLength(string text, int startLine, int startOffset, int endLine, int endOffset) {
            SourcePoint startPoint = new SourcePoint(startLine, startOffset);
            SourcePoint endPoint = new SourcePoint(endLine, endOffset);
            return GetTextLength(text, startPoint, endPoint);
        }
        /// <summary>
        /// Difference of the two flat indexes, which is the number of chars in the half-open span.
        /// </summary>
        public int GetTextLength(string text, SourcePoint startPoint, SourcePoint endPoint) {
            int startIndex = ToIndex(text, startPoint);
            int endIndex = ToIndex(text, endPoint);
            return endIndex - startIndex;
        }
        public SourceRange RangeOf(string text, SourcePoint fromPos, string value) {
            int fromIndex = ToIndex(text, fromPos);
            return RangeOf(text, fromIndex, value);
        }
        /// <summary>
        /// Finds value from fromIndex and converts its first and last chars into a range whose end
        /// point lies just after the match, because ToSourceRange adds one to the end index. No
        /// match gives SourceRange.Empty.
        /// </summary>
        public SourceRange RangeOf(string text, int fromIndex, string value) {
            int position = text.IndexOf(value, fromIndex);
            if (position > -1) {
                int end = position + value.Length - 1;
                return ToSourceRange(text, position, end);
            } else
                return SourceRange.Empty;
        }
        /// <summary>
        /// Checks the kinds in a fixed order, with CR LF first so CR LF text is not reported as CR.
        /// The first kind present anywhere wins, not the most frequent one. Empty, null or
        /// terminator-free text defaults to CR LF.
        /// </summary>
        public LineTerminator GuessLineTerminator(string text) {
            if (text != null && text.Length > 0) {
                if (text.IndexOf(GetLineTerminatorText(LineTerminator.CarriageReturnPlusNewLine)) >= 0) {
                    return LineTerminator.CarriageReturnPlusNewLine;
                } else if (text.IndexOf(GetLineTerminatorText(LineTerminator.CarriageReturn)) >= 0) {
                    return LineTerminator.CarriageReturn;
                } else if (text.IndexOf(GetLineTerminatorText(LineTerminator.NewLine)) >= 0) {
                    return LineTerminator.NewLine;
                } else if (text.IndexOf(GetLineTerminatorText(LineTerminator.LineSeparator)) >= 0) {
                    return LineTerminator.LineSeparator;
                } else if (text.IndexOf(GetLineTerminatorText(LineTerminator.ParagraphSeparator)) >= 0) {
                    return LineTerminator.ParagraphSeparator;
                }
            }
            return LineTerminator.CarriageReturnPlusNewLine;
        }
        public int GetLineStartIndex(string text, int line, LineTerminator terminator) {
            if (line == 0 || terminator == LineTerminator.None)
                return 0;
            int offsetToCheck = line - 1;
            int offset = 0;
            int index = 0;
            string lineTerminatorText = GetLineTerminatorText(terminator);
            while (offset != -1 && offsetToCheck > 0) {
                index = text.IndexOf(lineTerminatorText, offset);
                if (index < 0)
                    return text.Length;
                offset = index + lineTerminatorText.Length;
                offsetToCheck--;
            }
            if (index == -1)
                offset = text.Length;
            return offset;
        }
        public int GetLineStartIndex(string text, int line) {
            if (text == null || text.Length == 0 || line <= 1) {
                return 0;
            }
            ArrayList terminators = GetLineTerminators(text);
            return GetLineStartIndex(terminators, text, line);
        }
        public int GetLineEndIndex(string text, int line, LineTerminator terminator) {
            if (text == null || text.Length == 0)
                return 0;
            int startIndex = GetLineStartIndex(text, line, terminator);
            string lineTerminatorText = GetLineTerminatorText(terminator);
            int index = text.IndexOf(lineTerminatorText, startIndex);
            if (index < 0) {
                return text.Length - 1;
            }
            return index + lineTerminatorText.Length - 1;
        }
        public int GetLineEndIndex(string text, int line) {
            if (text == null || text.Length == 0)
                return 0;

            int startIndex = GetLineStartIndex(text, line);
            ArrayList terminators = GetLineTerminators(text, startIndex);
            if (terminators.Count == 0)
                return text.Length - 1;
            return ((TagText)terminators[0]).EndIndex;
        }
        /// <summary>
        /// The point just past the line's last char is length + 1. In the text-only overloads, that
        /// length counts the terminator too.
        /// </summary>
        public SourcePoint GetLineEndPoint(string text, int line, LineTerminator terminator) {
            if (text == string.Empty || text.Length == 0) {
                return new SourcePoint(1, 1);
            }
            int lineLength = GetLineLength(text, line, terminator); //(line,offset)
			//VS doc: line and character position are both 1 based
            return new SourcePoint(line, lineLength + 1);
        }
        public SourcePoint GetLineEndPoint(string text, int line) {
            if (text == string.Empty || text.Length == 0) {
                return new SourcePoint(1, 1);
            }
            int lineLength = GetLineLength(text, line); //(line,offset)
			//VS doc: line and character position are both 1 based
            return new SourcePoint(line, lineLength + 1);
        }
        /// <summary>
        /// Inclusive span from start index to end index, terminator included.
        /// </summary>
        public int GetLineLength(string text, int line, LineTerminator terminator) {
            if (text == string.Empty || text.Length == 0) {
                return 0;
            }
            int startIndex = GetLineStartIndex(text, line, terminator);
            int endIndex = GetLineEndIndex(text, line, terminator);
            return endIndex - startIndex + 1;
        }
        public int GetLineLength(string text, int line) {
            if (text == string.Empty || text.Length == 0) {
                return 0;
            }
            int startIndex = GetLineStartIndex(text, line);
            int endIndex = GetLineEndIndex(text, line);
            return endIndex - startIndex + 1;
        }
        public int GetLineLength(ArrayList terminators, string text, int line) {
            if (text == string.Empty || text.Length == 0) {
                return 0;
            }
            int startIndex = GetLineStartIndex(terminators, text, line);
            int endIndex = GetLineEndIndex(terminators, text, line);
            return endIndex - startIndex + 1;
        }
        /// <summary>
        /// Line text including its terminator.
        /// </summary>
        public string GetLineText(string text, int line, LineTerminator terminator) {
            if (text == string.Empty || text.Length == 0) {
                return string.Empty;
            }
            int startIndex = GetLineStartIndex(text, line, terminator);
            int endIndex = GetLineEndIndex(text, line, terminator);
            return GetSubstring(text, startIndex, endIndex);
        }
        public string GetLineText(string text, int line) {
            if (text == string.Empty || text.Length == 0) {
                return string.Empty;
            }
            int startIndex = GetLineStartIndex(text, line);
            int endIndex = GetLineEndIndex(text, line);
            return GetSubstring(text, startIndex, endIndex);
        }
        /// <summary>
        /// Line text without its terminator, since the list-based end index stops before it.
        /// </summary>
        public string GetLineText(ArrayList terminators, string text, int line) {
            if (text == string.Empty || text.Length == 0) {
                return string.Empty;
            }
            int startIndex = GetLineStartIndex(terminators, text, line);
            int endIndex = GetLineEndIndex(terminators, text, line);
            return GetSubstring(text, startIndex, endIndex);
        }
        /// <summary>
        /// Copies the first min(old, new) elements into a new array of the same element type. An
        /// equal length returns the same array rather than a copy. RemoveTextTags and GetTextTags
        /// use it both to double their buffers and to trim them to the count found.
        /// </summary>
        private Array ResizeArray(Array array, int newLength) {
            if (array == null) {
                throw new ArgumentNullException("array");
            }
            if (newLength < 0) {
                throw new ArgumentOutOfRangeException("newLength");
            }
            if (array.Length == newLength) {
                return array;
            }
            int length = Math.Min(newLength, array.Length);
            Array newArray = Array.CreateInstance(array.GetType().GetElementType(), newLength);
            if (length > 0) {
                Array.Copy(array, 0, newArray, 0, length);
            }
            return newArray;
        }

        public string AddTypeTagsToText(string text) {
            return StringUtils.AddTypeTagsToText(text);
        }

        /// <summary>
        /// Removes every type-tag pair but keeps the tagged text, and returns the TagText entries
        /// in an ArrayList.
        /// </summary>
        public ArrayList RemoveTypeTags(ref string text) { return new ArrayList(RemoveTextTags(ref text, TypeStartTag, TypeEndTag)); }

        public string AddNameTagsToText(string text) {
            return AddTagsToText(text, NameStartTag, NameEndTag);
        }

        public ArrayList RemoveNameTags(ref string text) { return new ArrayList(RemoveTextTags(ref text, NameStartTag, NameEndTag)); }

        public string AddExpressionTagsToText(string text) {
            return AddTagsToText(text, ExprStartTag, ExprEndTag);
        }

        public ArrayList RemoveExpressionTags(ref string text) { return new ArrayList(RemoveTextTags(ref text, ExprStartTag, ExprEndTag)); }
        public string AddLinkTagsToText(string text) {
            return AddTagsToText(text, LinkStartTag, LinkEndTag);
        }
        public string AddMultiLinkTagsToText(string text, string[] parameters) {
            return AddTagsToText(text, MultiLinkStartTag, MultiLinkEndTag, parameters);
        }
        public ArrayList RemoveLinkTags(ref string text) { return new ArrayList(RemoveTextTags(ref text, LinkStartTag, LinkEndTag)); }
        /// <summary>
        /// Multi-link tags may carry a parameter list right after the start tag, so they are
        /// removed with parameter checking on.
        /// </summary>
        public ArrayList RemoveMultiLinkTags(ref string text) { return new ArrayList(RemoveTextTags(ref text, MultiLinkStartTag, MultiLinkEndTag, true)); }

        public string AddTagsToText(string text, string openTag, string closeTag) {
            return AddTagsToText(text, openTag, closeTag, null);
        }

        /// <summary>
        /// Writes the open tag, an optional "(p1, p2)" list, the text and the close tag. Example:
        /// text "X" with tags "[" and "]" and parameters {"a", "b"} gives "[(a, b)X]". Null
        /// parameters leave out the list.
        /// </summary>
        public string AddTagsToText(string text, string openTag, string closeTag, string[] parameters) {
            return string.Format("{0}{1}{2}{3}", openTag, BuildParamString(parameters), text, closeTag);
        }

        public string AddTagsToText(string text) {
            return AddTagsToText(text, DefaultStartTag, DefaultEndTag);
        }

        public TagText[] RemoveTextTags(ref string value) { return RemoveTextTags(ref value, DefaultStartTag, DefaultEndTag); }
        public TagText[] RemoveTextTags(ref string value, string startTag, string endTag) { return RemoveTextTags(ref value, startTag, endTag, false); }
        /// <summary>
        /// Strips every start/end pair from value and returns one TagText per pair. Each entry
        /// holds the inner text and its first and last index in the stripped text, so the indexes
        /// are valid in the value written back through ref. The builder is searched from its
        /// beginning after each removal, so the first start tag pairs with the first end tag still
        /// present. Example with name tags: "a««nameXname»»b" becomes "aXb" with one entry (1, 1,
        /// "X"). Null or empty inputs return an empty array and leave value as it is.
        /// </summary>
        public TagText[] RemoveTextTags(ref string value, string startTag, string endTag, bool checkParameters) {
            if (IsNullOrEmpty(value) || IsNullOrEmpty(startTag) || IsNullOrEmpty(endTag)) {
                return new TagText[0];
            }

            // Starts with room for 4 entries and doubles when full; the array is trimmed to the
            // exact count at the end.
            TagText[] result = new TagText[4];

            int count = 0;
            int start = 0;
            int end = 0;
            int startTagCounter = startTag.Length;
            int endTagCounter = endTag.Length;
            StringBuilder sb = new StringBuilder(value);

            while (true) {
                start = sb.ToString().IndexOf(startTag);
                if (start < 0) {
                    break;
                }

                sb.Remove(start, startTagCounter);

                end = sb.ToString().IndexOf(endTag);
                // A start tag with no end tag still present has already been removed by the time
                // the loop stops here.
                if (end < 0) {
                    break;
                }

                sb.Remove(end, endTagCounter);

                if (count == result.Length) {
                    result = (TagText[])ResizeArray(result, result.Length * 2);
                }

                string sbString = sb.ToString().Substring(start, end - start);

                string strParams = null;
                // For tags such as MultiLink, the inner text starts with "(params)".
                // GetParametersFromText peels that off, and the difference in length is removed
                // from the builder at the tag start and subtracted from end, so the stored text
                // and indexes exclude the list. Example: inner "(a)Go" leaves "Go" and removes 3
                // chars.
                if (checkParameters) {
                    int lenWithoutParams = sbString.Length;
                    strParams = GetParametersFromText(ref sbString);
                    if (!string.IsNullOrEmpty(strParams)) {
                        lenWithoutParams -= sbString.Length;
                        sb.Remove(start, lenWithoutParams);
                        end -= lenWithoutParams;
                    }
                }
                TagText tag = new TagText(start, end - 1, sbString);

                // ParseCSV of null or an empty list gives an empty array, so every tag gets its
                // parameters set, empty when it carried none.
                string[] tagParameters = ParseCSV(strParams);
                if (tagParameters != null)
                    tag.SetParameters(tagParameters);
                result[count] = tag;
                count++;
            }

            value = sb.ToString();
            result = (TagText[])ResizeArray(result, count);
            return result;
        }

        /// <summary>
        /// Finds pairs without changing value. Unlike RemoveTextTags, each entry's start is the
        /// start tag's index and its end is the end tag's index in the original text, while its
        /// text is what lies between the tags. The search resumes after each end tag, so pairs are
        /// found left to right without overlap. Example: "x[ab]" with "[" and "]" gives (1, 4,
        /// "ab").
        /// </summary>
        public TagText[] GetTextTags(string value, string startTag, string endTag) {
            if (IsNullOrEmpty(value) || IsNullOrEmpty(startTag) || IsNullOrEmpty(endTag)) {
                return new TagText[0];
            }

            TagText[] result = new TagText[4];

            int count = 0;
            int start = 0;
            int end = 0;
            int startTagCounter = startTag.Length;
            int endTagCounter = endTag.Length;
            while (true) {
                start = value.IndexOf(startTag, start);
                if (start < 0) {
                    break;
                }

                end = value.IndexOf(endTag, start + startTagCounter);
                if (end < 0) {
                    break;
                }

                if (count == result.Length) {
                    result = (TagText[])ResizeArray(result, result.Length * 2);
                }

                int begin = start + startTagCounter;
                result[count] = new TagText(start, end, value.Substring(begin, end - begin));
                count++;

                start = end + endTagCounter;
            }
            result = (TagText[])ResizeArray(result, count);
            return result;
        }

        /// <summary>
        /// Strips the link, multi-link, name and type delimiters but keeps the text between them.
        /// It then deletes the caret, block anchor and field markers taken from the text command
        /// constants. The link forms are matched by their "«Link(" and ")»" spellings rather than
        /// by LinkStartTag, and they are removed without parameter checking.
        /// </summary>
        public void RemoveTagsForPreview(ref string value) {
            RemoveTextTags(ref value, "«Link(", ")»");
            RemoveTextTags(ref value, "«MultiLink(", ")»");
            RemoveTextTags(ref value, NameStartTag, NameEndTag);
            RemoveTextTags(ref value, TypeStartTag, TypeEndTag);
            if (value != null) {
                value = value.Replace(DevExpress.ZenmeRix.Constants.TextCommands.Caret, string.Empty);
                value = value.Replace(DevExpress.ZenmeRix.Constants.TextCommands.BlockAnchor, string.Empty);
                value = value.Replace(DevExpress.ZenmeRix.Constants.TextCommands.FieldStart(), string.Empty);
                value = value.Replace(DevExpress.ZenmeRix.Constants.TextCommands.FieldEnd(), string.Empty);
            }
        }

        /// <summary>
        /// CR LF comes first in the alternation, so a pair is captured as one terminator rather
        /// than as a CR and then an LF; each call builds a new Regex.
        /// </summary>
        public Regex GetLineTerminatorRegex() {
            return new Regex("(\r\n|\r|\n|\u2028|\u2029)");
        }

        /// <summary>
        /// Counts occurrences of one terminator kind by scanning backward with LastIndexOf, then
        /// adds one, so n terminators mean n + 1 lines. Other kinds in the text are not counted,
        /// and None reports a single line.
        /// </summary>
        public int CountLines(string text, LineTerminator terminator) {
            if (terminator == LineTerminator.None)
                return 1;
            int result = 0;
            int index = text.Length;
            string lineTerminatorText = GetLineTerminatorText(terminator);
            while (index >= 0) {
                index = text.LastIndexOf(lineTerminatorText, index);
                if (index >= 0) {
                    result++;
                }
                index--;
            }
            return result + 1;
        }
        /// <summary>
        /// Counts every kind at once, with CR LF counted once; empty text has one line.
        /// </summary>
        public int CountLines(string text) {
            ArrayList terminators = GetLineTerminators(text);
            return terminators.Count + 1;
        }
        public ArrayList GetLineTerminators(string text) { return GetLineTerminators(text, 0); }
        /// <summary>
        /// Copies the typed list into an ArrayList, still ordered by StartIndex, for the overloads
        /// that take a terminator list.
        /// </summary>
        public ArrayList GetLineTerminators(string text, int index) {
            ArrayList terminators = new ArrayList();

            foreach (TagText t in GetLineTerminatorsForText(text, index))
                terminators.Add(t);

            return terminators;
        }
        /// <summary>
        /// Turns a 1-based point on a known line into a flat index. Offset 0 is read as 1, and
        /// offsets past the visible end are clamped to one past it, so a point can land just before
        /// the terminator but never inside it. Example: line start 10, line text "ab\r\n" and
        /// offset 5: the length drops from 4 to 2, the offset is clamped to 3, and the result is
        /// 12. An empty line text gives the line start.
        /// </summary>
        public int ToIndex(int lineStartIndex, string lineText, SourcePoint p) {
            int offset = p.Offset;
            if (offset == 0)
                offset = 1;

            int lineTextLength = lineText.Length;
            if (lineTextLength == 0) {
                return lineStartIndex;
            }
            if (EndsWithLineTerminator(lineText)) {
                LineTerminator lineTerm = GuessLineTerminator(lineText);
                lineTextLength -= GetLineTerminatorText(lineTerm).Length;
            }
            if (offset > lineTextLength) {
                offset = lineTextLength + 1;
            }
            return lineStartIndex + offset - 1;
        }
        /// <summary>
        /// Passes the line text with its terminator; the core overload subtracts the terminator
        /// from the length before clamping.
        /// </summary>
        public int ToIndex(string text, SourcePoint p) {
            int startIndex = GetLineStartIndex(text, p.Line);
            string lineText = GetLineText(text, p.Line);
            return ToIndex(startIndex, lineText, p);
        }
        /// <summary>
        /// Counts the lines in the text before index to get the 1-based line, then measures the
        /// offset from that line's start. Example: "ab\r\ncd" and index 5: the prefix "ab\r\nc"
        /// holds one terminator, so the line is 2, the line starts at 4, and the offset is 2. Index
        /// 0 gives (1, 1).
        /// </summary>
        public SourcePoint ToSourcePoint(string text, int index) {
            string documentUpToIndex = LeftString(text, index);
            int iLine = CountLines(documentUpToIndex);
            int iRow = index - GetLineStartIndex(text, iLine) + 1;
            return new SourcePoint(iLine, iRow);
        }

        private int GetLine(ArrayList terminators, int index) {
            if (terminators == null || terminators.Count == 0) {
                return 1;
            }
            int line = terminators.BinarySearch(index, TagTextStartComparer.Default);
            if (line < 0) {
                line = ~line;
            }
            return line + 1;
        }
        /// <summary>
        /// Lets ArrayList.BinarySearch compare a TagText element with a plain int index through its
        /// StartIndex; a null element sorts first.
        /// </summary>
        private class TagTextStartComparer : IComparer {
            public static readonly TagTextStartComparer Default = new TagTextStartComparer();
            #region IComparer Members
            public int Compare(object x, object y) {
                if (x == null) {
                    return -1;
                } else {
                    int startPoint = ((TagText)x).StartIndex;
                    return startPoint.CompareTo(y);
                }
            }
            #endregion
        }
        /// <summary>
        /// Same result as ToSourcePoint, but from a prebuilt terminator list, so the text is not
        /// rescanned.
        /// </summary>
        public SourcePoint ToSourcePoint(ArrayList terminators, string text, int index) {
            int line = GetLine(terminators, index);
            int offset = index - GetLineStartIndex(terminators, text, line) + 1;
            return new SourcePoint(line, offset);
        }
        /// <summary>
        /// The end point is taken at endIndex + 1, so the range ends just after its last char.
        /// </summary>
        public SourceRange ToSourceRange(string text, int startIndex, int endIndex) {
            if (text == null || text.Length == 0) {
                return SourceRange.Empty;
            }
            return new SourceRange(ToSourcePoint(text, startIndex), ToSourcePoint(text, endIndex + 1));
        }
        public SourceRange ToSourceRange(ArrayList terminators, string text, int startIndex, int endIndex) {
            if (text == null || text.Length == 0) {
                return SourceRange.Empty;
            }
            return new SourceRange(ToSourcePoint(terminators, text, startIndex), ToSourcePoint(terminators, text, endIndex + 1));
        }
        /// <summary>
        /// Removes an inclusive span. An end past the text is clamped to the last char, but
        /// startIndex is not checked.
        /// </summary>
        public string RemoveText(string text, int startIndex, int endIndex) {
            if (endIndex > text.Length - 1)
                endIndex = text.Length - 1;
            text = text.Remove(startIndex, endIndex - startIndex + 1);
            return text; ;
        }
        // Removes number of characters from offset of given line
        public string RemoveText(string text, int line, int offset, int textLength) {
            int startIndex = ToIndex(text, new SourcePoint(line, offset));
            // The count is shortened so that the removal stops at the end of the text.
            if (startIndex + textLength > text.Length) {
                textLength = text.Length - startIndex;
            }
            return text.Remove(startIndex, textLength);
        }
        /// <summary>
        /// Measures the half-open span between the two points as a length of indexes, then removes
        /// that many chars from the start point.
        /// </summary>
        public string RemoveText(string text, SourcePoint startPoint, SourcePoint endPoint) {
            int startIndex = ToIndex(text, startPoint);
            int endIndex = ToIndex(text, endPoint);
            int textLength = endIndex - startIndex;
            return RemoveText(text, startPoint.Line, startPoint.Offset, textLength);
        }
        public string PasteText(string text, string value) {
            return PasteText(text, 1, 1, value);
        }
        public string PasteText(string text, int line, int offset, string value) {
            int startIndex = ToIndex(text, new SourcePoint(line, offset));
            return PasteText(text, startIndex, value);
        }
        /// <summary>
        /// Indexes past the last char append value to the end.
        /// </summary>
        public string PasteText(string text, int insertIndex, string value) {
            if (insertIndex <= text.Length - 1) {
                return text.Insert(insertIndex, value);
            } else {
                return text + value;
            }
        }
        public string PasteText(string text, SourcePoint pastePoint, string value) {
            return PasteText(text, pastePoint.Line, pastePoint.Offset, value);
        }

        /// <summary>
        /// Creates the manager on first use, then hands out a builder that the calling method fills
        /// and turns into its result.
        /// </summary>
        public SharedStringBuilder GetSharedStringBuilder() {
            if (_StringBuilders == null) {
                _StringBuilders = new SharedStringBuilderManager();
            }
            return _StringBuilders.Request();
        }
        /// <summary>
        /// Splits without a trailing empty line, trims the end of each line, and joins with CR LF.
        /// The result therefore uses CR LF whatever the input used and has no terminator after its
        /// last line.
        /// </summary>
        public string TrimLinesEnd(string s) {
            string[] lines = SplitLines(s, true);
            for (int i = 0; i < lines.Length; i++)
                lines[i] = lines[i].TrimEnd();
            return JoinLines(lines, LineTerminator.CarriageReturnPlusNewLine, false);
        }
        string EncodeChar(char ch) {
	        return EncodeChar(STR_CodeBase, ch);
        }
        /// <summary>
        /// The escape code is the prefix plus the char code in lowercase hex without padding, so
        /// '/' gives "$2f".
        /// </summary>
        string EncodeChar(string codeBase, char ch) {
	        return string.Format("{0}{1:x}", codeBase, (int)ch);
        }
        /// <summary>
        /// CR LF is replaced first, so a pair turns into one marker instead of the two that
        /// replacing CR or LF first would give.
        /// </summary>
        public string EncodeText(string value) {
	        if (value == null || value == string.Empty)
		        return string.Empty;
	
	        string result = value.Replace(CR_LF, STR_LineBreak);
	        result = result.Replace(CR, STR_LineBreak);
	        result = result.Replace(LF, STR_LineBreak);
	        result = result.Replace(LS, STR_LineBreak);
	        result = result.Replace(PS, STR_LineBreak);
	
	        return result;
        }
	
        /// <summary>
        /// Every marker becomes CR LF, so text encoded from CR, LF or separator terminators comes
        /// back with CR LF.
        /// </summary>
        public string DecodeText(string value) {
	        if (value == null || value == string.Empty)
		        return string.Empty;
		
	        string result = value.Replace(STR_LineBreak, CR_LF);
	        result = result.Replace(STR_LineBreak, CR);
	        result = result.Replace(STR_LineBreak, LF);
	        result = result.Replace(STR_LineBreak, LS);
	        result = result.Replace(STR_LineBreak, PS);
	
	        return result;
        }		

        /// <summary>
        /// Replaces each character in CH_SpecialChars with its escape code, so "a:b" becomes
        /// "a$3ab". Null and empty input give an empty string.
        /// </summary>
        public string EncodeName(string value) {
	        if (value == null || value == string.Empty)
		        return string.Empty;
		
	        string result = value;
	        for (int i = 0; i < CH_SpecialChars.Length; i++) {
		        char ch = CH_SpecialChars[i];
		        result = result.Replace(ch.ToString(), EncodeChar(ch));
	        }
	
	        return result;
        }

        /// <summary>
        /// Turns each escape code back into its character, in the same array order used for
        /// encoding.
        /// </summary>
        public string DecodeName(string value) {
	        if (value == null || value == string.Empty)
		        return string.Empty;
	
	        string result = value;
	        for (int i = 0; i < CH_SpecialChars.Length; i++) {
		        char ch = CH_SpecialChars[i];
		        result = result.Replace(EncodeChar(ch), ch.ToString());
	        }

	        return result;

        }

        public StringCollection CollectionFromString(string text) {
            StringCollection result = new StringCollection();
            string[] lines = SplitLines(text);
            for (int i = 0; i < lines.Length; i++) {
                result.Add(lines[i]);
            }
            return result;
        }

        /// <summary>
        /// Returns a new collection holding the same strings; null gives null.
        /// </summary>
        public StringCollection CloneStringCollection(StringCollection collection) {
            if (collection == null) {
                return null;
            }
            StringCollection result = new StringCollection();
            for (int i = 0; i < collection.Count; i++) {
                result.Add(collection[i]);
            }
            return result;
        }

        /// <summary>
        /// A line break before pasted text is needed only when the paste point lies after the
        /// line's leading whitespace on a non-empty line. Example: in "    x", offset 5, just after
        /// the four spaces, gives false and offset 6 gives true. Null or empty text and an empty
        /// point give false.
        /// </summary>
        public bool IsStartLineTerminatorNeeded(string text, SourcePoint pastePoint) {
            if (text == null || text == string.Empty || pastePoint.IsEmpty)
                return false;
            string line = GetLineText(text, pastePoint.Line);
            if (line == null)
                return false;
            int wsChars = GetLeadingWhiteSpaceCharCount(line);
            if (pastePoint.Offset <= wsChars + 1)
                return false;
            if (line.Length == 0)
                return false;

            return true;
        }
        /// <summary>
        /// Same test, reading the line from a text buffer.
        /// </summary>
        public bool IsStartLineTerminatorNeeded(DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer, SourcePoint pastePoint) {
            if (buffer == null || pastePoint.IsEmpty)
                return false;
            string line = buffer.GetLine(pastePoint.Line);
            if (line == null)
                return false;
            int wsChars = GetLeadingWhiteSpaceCharCount(line);
            if (pastePoint.Offset <= wsChars + 1)
                return false;
            if (line.Length == 0)
                return false;

            return true;
        }
        /// <summary>
        /// Reads the rest of the line from the paste point up to one past the line length. A line
        /// break after the pasted text is needed only when something other than whitespace follows
        /// on that line.
        /// </summary>
        public bool IsEndLineTerminatorNeeded(DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer, SourcePoint pastePoint) {
            if (buffer == null || pastePoint.IsEmpty) {
                return false;
            }
            int lineLength = buffer.GetLineLength(pastePoint.Line);
            string restOfLine = buffer.GetText(pastePoint.Line, pastePoint.Offset, pastePoint.Line, lineLength + 1);
            if (restOfLine == null) {
                return false;
            }
            restOfLine = restOfLine.Trim();
            if (restOfLine.Length == 0) {
                return false;
            }
            return !StartsWithLineTerminator(restOfLine);
        }
        /// <summary>
        /// Same test on plain text, with the line length and rest of line taken from the text-only
        /// helpers.
        /// </summary>
        public bool IsEndLineTerminatorNeeded(string text, SourcePoint pastePoint) {
            if (text == null || text == string.Empty || pastePoint.IsEmpty)
                return false;
            int lineLength = GetLineLength(text, pastePoint.Line);
            string restOfLine = GetText(text, pastePoint.Line, pastePoint.Offset, pastePoint.Line, lineLength + 1);
            restOfLine = restOfLine.Trim();
            if (restOfLine.Length == 0)
                return false;
            return !StartsWithLineTerminator(restOfLine);
        }

        /// <summary>
        /// Returns the chars from startIndex up to the next tab stop: tabSize chars, or fewer when
        /// a tab (kept as the last char) or the line end comes first. Each chunk ends at a stop and
        /// the next starts right after it, so walking from index 0 by chunk length keeps every
        /// chunk aligned to tab stops. Example: "ab\tcdefg" with tabSize 4 gives "ab\t", then
        /// "cdef", then "g".
        /// </summary>
        private char[] GetCharsToNextTabStop(string lineText, int startIndex, int tabSize) {
            char[] result = new char[tabSize];
            int i = 0;
            while (i < tabSize) {
                int indexToCheck = startIndex + i;
                if (indexToCheck >= lineText.Length)
                    break;
                result[i] = lineText[indexToCheck];
                i++;
                if (result[i - 1] == CH_Tab) {
                    break;
                }
            }
            if (i < tabSize) {
                char[] temp = new char[i];
                Array.Copy(result, 0, temp, 0, i);
                result = temp;
            }
            return result;
        }
        public string TabifyLine(string lineText, int tabSize) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'lineText' parameter is null.");
                return null;
            }

            return TabifyLine(lineText, tabSize, 0, lineText.Length);
        }
        public string TabifyLine(string lineText, int tabSize, int startIndex) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'lineText' parameter is null.");
                return null;
            }

            return TabifyLine(lineText, tabSize, startIndex, lineText.Length - startIndex);
        }
        /// <summary>
        /// Rebuilds the line chunk by chunk. In each chunk that ends within [startIndex, startIndex
        /// + length), a trailing run of spaces is replaced by one tab, since those spaces only
        /// reach the next stop. Chunks that end in a tab or have no trailing spaces are copied
        /// unchanged. Example with tabSize 4: "ab  cd" gives "ab\tcd", and eight spaces then "x"
        /// give two tabs then "x". Invalid arguments are logged and then either corrected or
        /// answered with the line unchanged.
        /// </summary>
        public string TabifyLine(string lineText, int tabSize, int startIndex, int length) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'lineText' parameter is null.");
                return null;
            }

            if (tabSize <= 0) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'tabSize' parameter is less than or equal to zero.");
                return lineText;
            }

            if (startIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLine(): 'startIndex' parameter is less that zero -- changed to zero.");
                startIndex = 0;
            }

            if (length < 0) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'length' parameter is less than zero.");
                return lineText;
            }

            if (length + startIndex > lineText.Length) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLine(): 'length' parameter extends past the length of 'lineText' -- modified.");
                length = lineText.Length - startIndex;
            }

            int index = 0;
            int innerIndex = startIndex + length;
            int totalLen = lineText.Length;
            if (totalLen == 0)
                return lineText;
            StringBuilder result = new StringBuilder(lineText.Length);
            while (index < totalLen) {
                char[] text = GetCharsToNextTabStop(lineText, index, tabSize);

                if (text.Length == 0) {
                    break;
                }

                int i = index;
                int end = index + text.Length;
                // A chunk that starts before startIndex but reaches past it is still eligible, but
                // only spaces at or after startIndex may be converted.
                if (i < startIndex && end > startIndex) {
                    i = startIndex;
                }

                int spacesToConvert = -1;
                if (i >= startIndex && end <= innerIndex) {
                    int stringOffset = i - index;
                    // Scans backward from the chunk end. spacesToConvert ends as the index of the
                    // first space in the trailing run, or stays -1 when the chunk does not end in
                    // a space.
                    for (int j = text.Length - 1; j >= stringOffset; j--) {
                        if (text[j] != CH_Space) {
                            break;
                        }
                        spacesToConvert = j;
                    }
                }

                if (spacesToConvert >= 0) {
                    if (spacesToConvert > 0) {
                        result.Append(text, 0, spacesToConvert);
                    }
                    result.Append(CH_Tab);
                } else {
                    result.Append(text);
                }

                index += text.Length;
            }

            return result.ToString();
        }
        /// <summary>
        /// Passes the last line's full length as endIndex, so every line is tabified completely.
        /// </summary>
        public void TabifyLines(string[] lines, int tabSize) {
            if (lines == null) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLines(): 'lines' parameter is null.");
                return;
            }

            if (lines.Length == 0) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'lines' parameter is an empty array.");
                return;
            }

            TabifyLines(lines, tabSize, 0, lines[lines.Length - 1].Length);
        }
        /// <summary>
        /// Treats the lines as one block running from startIndex on the first line to endIndex on
        /// the last. The first line is handled from startIndex on, middle lines whole, and the last
        /// line up to endIndex; a single line is handled between the two indexes. Out-of-range
        /// indexes are clamped with a logged warning, and the array is changed in place.
        /// </summary>
        public void TabifyLines(string[] lines, int tabSize, int startIndex, int endIndex) {
            if (lines == null) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLines(): 'lines' parameter is null.");
                return;
            }

            if (lines.Length == 0) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'lines' parameter is an empty array.");
                return;
            }

            if (tabSize <= 0) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLines(): 'tabSize' parameter is less than or equal to zero.");
                return;
            }

            if (startIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'startIndex' parameter is less that zero -- changed to zero.");
                startIndex = 0;
            }

            if (startIndex > lines[0].Length) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'startIndex' parameter is greater than the length of the first line -- changed to the length of the first line.");
                startIndex = lines[0].Length;
            }

            if (endIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'endIndex' parameter is less than zero -- changed to zero.");
                endIndex = 0;
            }

            if (endIndex > lines[lines.Length - 1].Length) {
                Log.SendWarningWithStackTrace("StringServices.TabifyLines(): 'endIndex' parameter is greater than the length of the last line -- changed to the length of the last line.");
                endIndex = lines[lines.Length - 1].Length;
            }

            int count = lines.Length;

            // If it's a single line
            if (count == 1) {
                lines[0] = TabifyLine(lines[0], tabSize, startIndex, endIndex - startIndex);
                return;
            }

            lines[0] = TabifyLine(lines[0], tabSize, startIndex);

            int i;
            for (i = 1; i < count - 1; i++) {
                lines[i] = TabifyLine(lines[i], tabSize);
            }

            int lastIndex = count - 1;
            lines[lastIndex] = TabifyLine(lines[lastIndex], tabSize, 0, endIndex);
        }
        public string UntabifyLine(string lineText, int tabSize) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'lineText' parameter is null.");
                return null;
            }

            return UntabifyLine(lineText, tabSize, 0, lineText.Length);
        }
        public string UntabifyLine(string lineText, int tabSize, int startIndex) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'lineText' parameter is null.");
                return null;
            }

            return UntabifyLine(lineText, tabSize, startIndex, lineText.Length - startIndex);
        }
        /// <summary>
        /// Replaces each tab inside [startIndex, startIndex + length) with the tabSize - column %
        /// tabSize spaces that reach the next stop. Tabs outside the range are kept but still
        /// advance the column as if expanded, so later tabs in the range get the widths they show.
        /// Example with tabSize 4: "a\tb" gives "a", 3 spaces and "b". A tabSize of 0 is accepted
        /// here and removes the tabs in the range.
        /// </summary>
        public string UntabifyLine(string lineText, int tabSize, int startIndex, int length) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'lineText' parameter is null.");
                return null;
            }

            if (tabSize < 0) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'tabSize' parameter is less than zero.");
                return lineText;
            }

            if (startIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.Untabify(): 'startIndex' parameter is less that zero -- changed to zero.");
                startIndex = 0;
            }

            if (length < 0) {
                Log.SendErrorWithStackTrace("StringServices.Untabify(): 'length' parameter is less than zero.");
                return lineText;
            }

            if (length + startIndex > lineText.Length) {
                Log.SendWarningWithStackTrace("StringServices.Untabify(): 'length' parameter extends past the length of 'lineText' -- modified.");
                length = lineText.Length - startIndex;
            }

            int index = 0;
            int column = 0;
            int innerIndex = startIndex + length;
            int totalLen = lineText.Length;
            if (totalLen == 0)
                return lineText;
            StringBuilder sb = new StringBuilder(lineText.Length);
            for (; index < totalLen; index++) {
                char ch = lineText[index];
                if (ch == CH_Tab) {
                    int numSpsToRep = 0;
                    if (tabSize > 0) {
                        numSpsToRep = tabSize - column % tabSize;
                    }
                    column += numSpsToRep;

                    if ((index >= startIndex) && (index < innerIndex)) {
                        sb.Append(' ', numSpsToRep);
                    } else {
                        sb.Append(ch);
                    }
                } else {
                    sb.Append(ch);
                    column++;
                }
            }

            return sb.ToString();
        }
        public void UntabifyLines(string[] lines, int tabSize) {
            if (lines == null) {
                Log.SendErrorWithStackTrace("StringServices.UntabifyLines(): 'lines' parameter is null.");
                return;
            }

            if (lines.Length == 0) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'lines' parameter is an empty array.");
                return;
            }

            UntabifyLines(lines, tabSize, 0, lines[lines.Length - 1].Length);
        }
        /// <summary>
        /// Same block rules as TabifyLines, except that a tabSize of 0 is rejected here although
        /// UntabifyLine accepts it.
        /// </summary>
        public void UntabifyLines(string[] lines, int tabSize, int startIndex, int endIndex) {
            if (lines == null) {
                Log.SendErrorWithStackTrace("StringServices.UntabifyLines(): 'lines' parameter is null.");
                return;
            }

            if (lines.Length == 0) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'lines' parameter is an empty array.");
                return;
            }

            if (tabSize <= 0) {
                Log.SendErrorWithStackTrace("StringServices.UntabifyLines(): 'tabSize' parameter is less than or equal to zero.");
                return;
            }

            if (startIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'startIndex' parameter is less that zero -- changed to zero.");
                startIndex = 0;
            }

            if (startIndex > lines[0].Length) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'startIndex' parameter is greater than the length of the first line -- changed to the length of the first line.");
                startIndex = lines[0].Length;
            }

            if (endIndex < 0) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'endIndex' parameter is less than zero -- changed to zero.");
                endIndex = 0;
            }

            if (endIndex > lines[lines.Length - 1].Length) {
                Log.SendWarningWithStackTrace("StringServices.UntabifyLines(): 'endIndex' parameter is greater than the length of the last line -- changed to the length of the last line.");
                endIndex = lines[lines.Length - 1].Length;
            }

            int count = lines.Length;

            // If it's a single line
            if (count == 1) {
                lines[0] = UntabifyLine(lines[0], tabSize, startIndex, endIndex - startIndex);
                return;
            }

            lines[0] = UntabifyLine(lines[0], tabSize, startIndex);

            int i;
            for (i = 1; i < count - 1; i++) {
                lines[i] = UntabifyLine(lines[i], tabSize);
            }

            int lastIndex = count - 1;
            lines[lastIndex] = UntabifyLine(lines[lastIndex], tabSize, 0, endIndex);
        }

        /// <summary>
        /// Makes whitespace visible: each space becomes a middle dot, and each tab becomes an arrow
        /// padded with spaces out to the next stop, so columns line up as before. Example with
        /// tabSize 4: "a\tb" gives "a", an arrow, 2 spaces and "b".
        /// </summary>
        public string ShowWhitespace(string lineText, int tabSize) {
            if (lineText == null) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'lineText' parameter is null.");
                return null;
            }

            if (tabSize <= 0) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'tabSize' parameter is less than or equal to zero.");
                return lineText;
            }

            int index = 0;
            int column = 0;
            int totalLen = lineText.Length;
            if (totalLen == 0)
                return lineText;
            StringBuilder sb = new StringBuilder(lineText.Length);
            for (; index < totalLen; index++) {
                char ch = lineText[index];
                if (ch == ' ') {
                    sb.Append('·');
                    column++;
                } else if (ch == CH_Tab) {
                    int numSpsToRep = 0;
                    if (tabSize > 0) {
                        numSpsToRep = tabSize - column % tabSize;
                    }
                    column += numSpsToRep;
                    sb.Append('→');
                    if (numSpsToRep > 1) {
                        sb.Append(' ', numSpsToRep - 1);
                    }
                } else {
                    sb.Append(ch);
                    column++;
                }
            }

            return sb.ToString();
        }
        /// <summary>
        /// Converts each line of the array in place.
        /// </summary>
        public void ShowWhitespace(string[] lines, int tabSize) {
            if (lines == null) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'lineText' parameter is null.");
                return;
            }

            if (tabSize <= 0) {
                Log.SendErrorWithStackTrace("StringServices.TabifyLine(): 'tabSize' parameter is less than or equal to zero.");
                return;
            }

            for (int i = 0; i < lines.Length; i++) {
                lines[i] = ShowWhitespace(lines[i], tabSize);
            }
        }
        /// <summary>
        /// Ampersands are replaced first, so the '&amp;' in the entities added next is not escaped
        /// a second time.
        /// </summary>
        public string TextToXML(string text) {
            if (IsNullOrEmpty(text))
                return text;
            StringBuilder sb = new StringBuilder(text);
            sb.Replace("&", "&amp;");
            sb.Replace(@"""", "&quot;");
            sb.Replace("<", "&lt;");
            sb.Replace(">", "&gt;");
            return sb.ToString();
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int GetLineStartIndex(ArrayList terminators, string text, int line) {
            if (text == null || text.Length == 0 || line <= 1 || terminators == null) {
                return 0;
            }
            if (line > terminators.Count + 1) {
                return text.Length;
            }
            TagText terminator = (TagText)terminators[line - 2];
            int result = terminator.EndIndex + 1;
            if (result > text.Length) {
                result = text.Length;
            }
            return result;
        }
        /// <summary>
        /// Returns the char before the line's terminator, so the terminator is excluded, unlike in
        /// GetLineEndIndex(text, line). The last line ends at the last char, and lines beyond it
        /// give text.Length. An empty line gives its start - 1, which makes GetSubstring return an
        /// empty string.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int GetLineEndIndex(ArrayList terminators, string text, int line) {
            if (text == null || text.Length == 0 || line < 1 || terminators == null) {
                return 0;
            }
            if (line > terminators.Count + 1) {
                return text.Length;
            }
            if (line == terminators.Count + 1) {
                return text.Length - 1;
            }
            TagText terminator = (TagText)terminators[line - 1];
            int result = terminator.StartIndex - 1;
            if (result > text.Length) {
                result = text.Length;
            }
            return result;
        }

        /// <summary>
        /// Builds the line text from the list without its terminator and hands it to the core
        /// ToIndex; the second local holds the line's last index.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int ToIndex(ArrayList terminators, string text, SourcePoint p) {
            int insertStartIndex = GetLineStartIndex(terminators, text, p.Line);
            int lineStartIndex = GetLineEndIndex(terminators, text, p.Line);
            string lineText = GetSubstring(text, insertStartIndex, lineStartIndex);
            return ToIndex(insertStartIndex, lineText, p);
        }
        /// <summary>
        /// A negative length gives an empty array, and null text fills the array with empty
        /// strings.
        /// </summary>
        public string[] FillArray(string text, int length) {
            if (text == null) {
                text = string.Empty;
            }
            if (length < 0)
                length = 0;
            string[] method = new string[length];
            for (int i = 0; i < length; i++) {
                method[i] = text;
            }
            return method;
        }
        /// <summary>
        /// Replaces the half-open span from the range start to the range end. The terminator list
        /// must describe the text as it stands at the points being converted.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string SetText(string text, ArrayList terminators, SourceRange range, string newText) {
            int start = ToIndex(terminators, text, range.Start);
            int end = ToIndex(terminators, text, range.End);
            text = text.Remove(start, end - start);
            text = text.Insert(start, newText);
            return text;
        }
        /// <summary>
        /// Returns null rather than text when text or ranges are empty; otherwise every range gets
        /// the same replacement.
        /// </summary>
        public string SetText(string text, SourceRangeCollection ranges, string newText) {
            if (text == null || text.Length == 0 || ranges == null || ranges.Count == 0)
                return null;
            SourceRange[] sourceRanges = new SourceRange[ranges.Count];
            ranges.CopyTo(sourceRanges, 0);
            return SetText(text, sourceRanges, newText);
        }
        /// <summary>
        /// Pairs each range with its replacement, so sorting keeps the two together.
        /// </summary>
        class SourceRangeContainer {
            public SourceRange Range;
            public string Text;
            public SourceRangeContainer(SourceRange range, string text) {
                Range = range;
                Text = text;
            }
        }
        /// <summary>
        /// Negating the comparison sorts ranges by start in descending order.
        /// </summary>
        class ReverseSourceRangeContainerSorter : IComparer {
            #region IComparer Members
            public int Compare(object x, object y) {
                SourcePoint p1 = ((SourceRangeContainer)x).Range.Start;
                SourcePoint p2 = ((SourceRangeContainer)y).Range.Start;
                return -p1.CompareTo(p2);
            }
            #endregion
        }
        public string SetText(string text, SourceRange[] ranges, string newText) {
            if (text == null || ranges == null || ranges.Length == 0)
                return text;
            if (newText == null) {
                newText = string.Empty;
            }
            string[] texts = FillArray(newText, ranges.Length);
            return SetText(text, ranges, texts);
        }
        /// <summary>
        /// Applies the replacements from the last range to the first. An edit never moves text
        /// before it, so the terminator list scanned once from the original text still gives valid
        /// indexes for each earlier range. Returns text unchanged when the arrays are missing,
        /// empty or of different lengths.
        /// </summary>
        public string SetText(string text, SourceRange[] ranges, string[] newTexts) {
            if (text == null || ranges == null || ranges.Length == 0 || newTexts == null || newTexts.Length == 0 || ranges.Length != newTexts.Length) {
                return text;
            }
            SourceRangeContainer[] sortedCollection = new SourceRangeContainer[ranges.Length];
            for (int i = 0; i < ranges.Length; i++) {
                sortedCollection[i] = new SourceRangeContainer(ranges[i], newTexts[i]);
            }
            Array.Sort(sortedCollection, new ReverseSourceRangeContainerSorter());
            ArrayList terminators = GetLineTerminators(text);
            for (int i = sortedCollection.Length, j = 0; j < i; j++) {
                text = SetText(text, terminators, sortedCollection[j].Range, sortedCollection[j].Text);
            }
            return text;
        }

        public string SetText(string text, SourceRange[] ranges, string newText, out SourceRange[] newRanges) {
            newRanges = null;
            if (text == null || ranges == null || ranges.Length == 0)
                return text;
            if (newText == null) {
                newText = string.Empty;
            }
            string[] texts = FillArray(newText, ranges.Length);
            return SetText(text, ranges, texts, out newRanges);
        }
        /// <summary>
        /// After the replacement, newRanges comes from DocumentHistory.UpdateRanges, given the
        /// original ranges and the length of each replacement. Invalid input gives null for both
        /// the result and newRanges, whereas the overload without newRanges returns text.
        /// </summary>
        public string SetText(string text, SourceRange[] ranges, string[] newTexts, out SourceRange[] newRanges) {
            newRanges = null;
            if (text == null || ranges == null || ranges.Length == 0 || newTexts == null || newTexts.Length == 0 || ranges.Length != newTexts.Length) {
                return null;
            }
            string result = SetText(text, ranges, newTexts);
            int[] lengths = new int[newTexts.Length];
            for (int i = 0; i < lengths.Length; i++) {
                lengths[i] = newTexts[i].Length;
            }
            DocumentHistory history = new DocumentHistory();
            newRanges = history.UpdateRanges(ranges, lengths);
            return result;
        }

        /// <summary>
        /// Returns the same entries as GetTextTags, wrapped in an ArrayList.
        /// </summary>
        [Obsolete("Use GetTextTags instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ArrayList GetTags(string value, string startTag, string endTag) { return new ArrayList(GetTextTags(value, startTag, endTag)); }
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use RemoveTextTags instead.")]
        public ArrayList RemoveTags(ref string value) { return new ArrayList(RemoveTextTags(ref value)); }
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use RemoveTextTags instead.")]
        public ArrayList RemoveTags(ref string value, string startTag, string endTag) { return new ArrayList(RemoveTextTags(ref value, startTag, endTag)); }
    }
    //end class
}
