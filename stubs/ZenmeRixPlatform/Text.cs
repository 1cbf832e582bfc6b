// Stand-in for the vendor platform's text library (DevExpress.SolriNex.Text): a piece of text
// found at a character range of a larger text (a tag, a line terminator), string helpers, and a plain text search.
namespace DevExpress.SolriNex.Text
{
    public class TagText
    {
        public TagText(int startIndex, int endIndex, string text)
        {
            StartIndex = startIndex;
            EndIndex = endIndex;
            Text = text;
        }

        /// <summary>
        /// No tag: no text, ending before it starts.
        /// </summary>
        public static readonly TagText Empty = new TagText(0, -1, string.Empty);

        public int StartIndex { get; private set; }
        public int EndIndex { get; private set; }
        public string Text { get; private set; }
        /// <summary>
        /// The parameters written in the tag's parentheses; null when none were read.
        /// </summary>
        public string[] Parameters { get; private set; }

        public void SetParameters(string[] parameters)
        {
            Parameters = parameters;
        }
    }

    /// <summary>String helpers of the text library.</summary>
    public static class StringUtils
    {
        /// <summary>
        /// The text marked as a type name (between the type tags the string services take off again).
        /// </summary>
        public static string AddTypeTagsToText(string text)
        {
            return "\u00AB\u00ABtype" + text + "type\u00BB\u00BB";
        }

        public static bool IsNullOrEmpty(string value)
        {
            return string.IsNullOrEmpty(value);
        }

        /// <summary>A copy of the collection (null for null).</summary>
        public static System.Collections.Specialized.StringCollection CloneStringCollection(System.Collections.Specialized.StringCollection strings)
        {
            if (strings == null)
                return null;
            System.Collections.Specialized.StringCollection result = new System.Collections.Specialized.StringCollection();
            foreach (string s in strings)
                result.Add(s);
            return result;
        }

        /// <summary>The word (letters, digits and underscores) the text starts with, after its leading white space.</summary>
        public static string ExtractStartingWord(string s)
        {
            if (string.IsNullOrEmpty(s))
                return string.Empty;
            int start = GetLeadingWhiteSpaceCharCount(s);
            int end = start;
            while (end < s.Length && (char.IsLetterOrDigit(s[end]) || s[end] == '_'))
                end++;
            return s.Substring(start, end - start);
        }

        /// <summary>The number of white-space characters the text starts with.</summary>
        public static int GetLeadingWhiteSpaceCharCount(string text)
        {
            if (text == null)
                return 0;
            int count = 0;
            while (count < text.Length && char.IsWhiteSpace(text[count]))
                count++;
            return count;
        }

        /// <summary>The text with the characters from start on, count of them, in upper case.</summary>
        public static string SubstringToUpper(string s, int start, int count)
        {
            if (string.IsNullOrEmpty(s))
                return s;
            return s.Substring(0, start) + s.Substring(start, count).ToUpper() + s.Substring(start + count);
        }
    }

    /// <summary>Finds where a piece of text stands in a text or in a file on disk.</summary>
    public static class TextSearcher
    {
        /// <summary>The start positions of every occurrence of <paramref name="text"/> (ordinal), none for an empty text.</summary>
        public static int[] SearchInText(string source, string text)
        {
            System.Collections.Generic.List<int> positions = new System.Collections.Generic.List<int>();
            if (string.IsNullOrEmpty(source) || string.IsNullOrEmpty(text))
                return positions.ToArray();
            int index = source.IndexOf(text, System.StringComparison.Ordinal);
            while (index >= 0)
            {
                positions.Add(index);
                index = source.IndexOf(text, index + 1, System.StringComparison.Ordinal);
            }
            return positions.ToArray();
        }

        /// <summary>The occurrences in the file's text on disk; none when the file can't be read.</summary>
        public static int[] Search(string fileName, string text)
        {
            if (string.IsNullOrEmpty(fileName) || !System.IO.File.Exists(fileName))
                return new int[0];
            try
            {
                return SearchInText(System.IO.File.ReadAllText(fileName), text);
            }
            catch (System.IO.IOException)
            {
                return new int[0];
            }
            catch (System.UnauthorizedAccessException)
            {
                return new int[0];
            }
        }
    }
}
