// Stand-in for the vendor platform's text library (DevExpress.SolriNex.Text): a piece of text
// found at a character range of a larger text (a tag, a line terminator), and string helpers.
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
    }
}
