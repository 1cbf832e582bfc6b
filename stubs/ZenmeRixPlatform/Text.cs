// Stand-in for the vendor platform's text library (DevExpress.SolriNex.Text): a piece of text
// found at a character range of a larger text (a tag, a line terminator).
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

        public int StartIndex { get; private set; }
        public int EndIndex { get; private set; }
        public string Text { get; private set; }
    }
}
