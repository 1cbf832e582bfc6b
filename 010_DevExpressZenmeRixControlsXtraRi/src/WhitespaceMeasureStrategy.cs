/*
 * Strategies that set the size of a paragraph mark box, either showing the mark with the font's
 * pilcrow width or hiding it as a 1-pixel-wide box. Both keep the font's line spacing as the
 * height, so the row height is the same whichever strategy is used. The base class holds the
 * Measurer whose DocumentModel is used to resolve the box's font.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public abstract class WhitespaceMeasureStrategy {
		Measurer measurer;
		protected WhitespaceMeasureStrategy(Measurer measurer) {
			// A null measurer is passed to Exceptions.ThrowArgumentNullException before the field
			// is assigned.
			if (measurer == null)
				Exceptions.ThrowArgumentNullException("measurer");
			this.measurer = measurer;
		}
		public Measurer Measurer { get { return measurer; } }
		public abstract void MeasureParagraphMark(BoxInfo boxInfo);
	}
	#region ShowWhitespaceMeasureStrategy
	 
	public class ShowWhitespaceMeasureStrategy : WhitespaceMeasureStrategy {
		public ShowWhitespaceMeasureStrategy(Measurer measurer)
			: base(measurer) {
		}
		public override void MeasureParagraphMark(BoxInfo boxInfo) {
			FontInfo fontInfo = boxInfo.GetFontInfo(Measurer.DocumentModel);
			boxInfo.Size = new System.Drawing.Size(fontInfo.PilcrowSignWidth, fontInfo.LineSpacing);
		}
	}
	#endregion
	#region HideWhitespaceMeasureStrategy
	 
	public class HideWhitespaceMeasureStrategy : WhitespaceMeasureStrategy {
		public HideWhitespaceMeasureStrategy(Measurer measurer)
			: base(measurer) {
		}
		public override void MeasureParagraphMark(BoxInfo boxInfo) {
			// Width is fixed at 1 instead of the pilcrow width, while the height still follows the
			// font's line spacing.
			boxInfo.Size = new System.Drawing.Size(1, boxInfo.GetFontInfo(Measurer.DocumentModel).LineSpacing);
		}
	}
	#endregion
}
