// Stand-in for DevExpress.XtraRichEdit: the rich text editor as a System.Windows.Forms.RichTextBox.
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraRichEdit
{
    public enum RichEditViewType { Simple, Draft, PrintLayout }
    public enum DocumentLayoutUnit { Document, Twip, Pixel }
    public enum RichEditScrollbarVisibility { Auto, Visible, Hidden }

    public class ScrollbarOptions
    {
        internal System.Action Changed;
        RichEditScrollbarVisibility visibility;
        public RichEditScrollbarVisibility Visibility { get { return visibility; } set { visibility = value; Changed?.Invoke(); } }
    }

    public class RichEditControlOptions
    {
        public ScrollbarOptions HorizontalScrollbar { get; } = new ScrollbarOptions();
        public ScrollbarOptions VerticalScrollbar { get; } = new ScrollbarOptions();
    }

    public class RichEditAppearance
    {
        public RichEditAppearance(Control owner) { Text = new AppearanceObject(owner); }
        public AppearanceObject Text { get; }
    }

    public class RichEditControl : RichTextBox
    {
        BorderStyles borderStyle;

        public RichEditControl()
        {
            Appearance = new RichEditAppearance(this);
            Options.HorizontalScrollbar.Changed = Options.VerticalScrollbar.Changed = ApplyScrollBars;
        }

        public RichEditAppearance Appearance { get; }
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        /// <summary>
        /// The view type is only stored in this stub, unlike DevExpress, where setting it switches
        /// the editor between its simple, draft and print layout views.
        /// </summary>
        public RichEditViewType ActiveViewType { get; set; }
        public DocumentLayoutUnit LayoutUnit { get; set; }

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }

        /// <summary>The content as RTF; an empty string clears it.</summary>
        public string RtfText
        {
            get { return Rtf; }
            set { if (string.IsNullOrEmpty(value)) Clear(); else Rtf = value; }
        }

        void ApplyScrollBars()
        {
            bool h = Options.HorizontalScrollbar.Visibility != RichEditScrollbarVisibility.Hidden, v = Options.VerticalScrollbar.Visibility != RichEditScrollbarVisibility.Hidden;
            ScrollBars = h && v ? RichTextBoxScrollBars.Both : h ? RichTextBoxScrollBars.Horizontal : v ? RichTextBoxScrollBars.Vertical : RichTextBoxScrollBars.None;
        }
    }
}
