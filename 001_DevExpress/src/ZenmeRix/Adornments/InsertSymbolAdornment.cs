/*
 * Pairs a document-level adornment over a source range with the view-level adornment it creates.
 * InsertSymbolDocAdornment's NewAdornment creates an InsertSymbolViewAdornment for each feature
 * and binding. That view adornment draws itself by passing its frame info, its range start and its
 * fill and outline colors to an InsertSymbolAdornmentPainter.
 */
using DevExpress.ZenmeRix.Adornments.Painters;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
    public class InsertSymbolDocAdornment : CodeDocumentAdornment
    {
        public InsertSymbolDocAdornment(SourceRange range) : base(range) { }
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
        {
            return new InsertSymbolViewAdornment(feature, binding);
        }
    }
    public class InsertSymbolViewAdornment : CodeViewAdornment
    {
        /// <summary>
        /// The binding-only constructor uses an empty feature name.
        /// </summary>
        public InsertSymbolViewAdornment(IElementFrame binding)
            : this(string.Empty, binding)
        { }
        public InsertSymbolViewAdornment(string feature, IElementFrame binding)
            : base(feature, binding)
        { }

        /// <summary>
        /// A new painter is built on every Render call, so color changes are read again on each
        /// paint.
        /// </summary>
        public override void Render(DevExpress.ZenmeRix.Platform.Drawing.IDrawingSurface context)
        {
            ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
            InsertSymbolAdornmentPainter painter = new InsertSymbolAdornmentPainter(viewInfo, viewInfo.Range.Start);
            painter.FillColor = FillColorProperty;
            painter.OutlineColor = OutlineColorProperty;
            painter.Render(context);
        }
    }
}
