using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.PlugInCore
{
    /// <summary>
    /// The reorder selector's frame over a range of a document: each view of the document gets a
    /// ReorderSelectorAdornment with this selector's position, arrow type and arrows shown or not.
    /// </summary>
    public class DocumentReorderSelectorAdornment : TextDocumentAdornment
    {
        public DocumentReorderSelectorAdornment(string feature, DocPoint start, DocPoint end)
            : base(feature, start, end)
        {
        }

        public SelectorPosition SelectorPosistion { get; set; }
        public SelectorArrowType SelectorArrowType { get; set; }
        public bool ShowArrows { get; set; }

        protected override TextViewAdornment NewAdornment(string feature, IElementFrame frame)
        {
            ReorderSelectorAdornment adornment = new ReorderSelectorAdornment(feature, frame);
            adornment.SelectorPosition = SelectorPosistion;
            adornment.SelectorArrowType = SelectorArrowType;
            adornment.ShowArrows = ShowArrows;
            return adornment;
        }
    }
}
