/*
 * Holds a text and a highlight flag, both readable and writable. Each constructor goes through
 * SetValues, and any argument it omits defaults to an empty string and false.
 */
namespace DevExpress.SolriNex.Core
{
    public class PreviewCode
    {
        const string STR_DefaultText = "";
        const bool BOOL_IsHighlighted = false;

        string _Text;
        bool _IsHighlighted;

        public PreviewCode() {
            SetValues(STR_DefaultText, BOOL_IsHighlighted);
        }
        public PreviewCode(string text) {
            SetValues(text, false);
        }
        public PreviewCode(string text, bool isHighlighted) {
            SetValues(text, isHighlighted);
        }
        /// <summary>
        /// Single place where both fields are set, so the constructors cannot set them differently.
        /// </summary>
        void SetValues(string text, bool isHighlighted) {
            _Text = text;
            _IsHighlighted = isHighlighted;
        }

        public string Text {
            get { return _Text; }
            set { _Text = value; }
        }
        public bool IsHighlighted {
            get { return _IsHighlighted; }
            set { _IsHighlighted = value; }
        }
    }
}
