/*
 * Keeps a source range, a color and a BlockHighlighterDrawing, and turns them into a
 * BlockHighlighterAdornment once TextBlockDocumentAdornment.CreateTextViewAdornment has bound the
 * range to a view.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.ZenmeRix.Platform.Drawing.Geometry;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
	public class BlockHighlighterDocAdornment : TextBlockDocumentAdornment {
		private BlockHighlighterDrawing _BlockHighlighterDrawing;
        public BlockHighlighterDocAdornment(SourcePoint startPoint, SourcePoint endPoint, BlockHighlighterDrawing blockHighlighterDrawing, Color color)
            : base("", startPoint, endPoint) {
			_Color = color;
			_BlockHighlighterDrawing = blockHighlighterDrawing;
		}
		protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
			// Each adornment created here receives the same BlockHighlighterDrawing reference
			// along with the inherited color.
			return new BlockHighlighterAdornment(feature, binding, _Color, _BlockHighlighterDrawing);
		}
	}
}
