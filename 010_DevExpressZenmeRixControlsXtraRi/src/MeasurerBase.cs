/*
 * Base object measurer for the layout code. It stores a required DocumentModel, and all of its
 * measuring methods are virtual and report empty sizes or an empty array until a subclass
 * overrides them. The non-virtual MeasureText(BoxInfo) takes the text range at the box's start
 * position and lets that range call back into this measurer.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class MeasurerBase : IObjectMeasurer {
		DocumentModel documentModel;
		public MeasurerBase(DocumentModel documentModel) {
			// documentModel is checked with Guard.ArgumentNotNull before it is stored.
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
		}
		protected internal DocumentModel DocumentModel { get { return documentModel; } }
		#region IObjectMeasurer Members
		public void MeasureText(BoxInfo boxInfo) {
			// Gets the range from the piece table by the RangeIndex of the box's start, then
			// passes this measurer to the range so the range can choose which measuring overload
			// to call.
			TextRangeBase range = DocumentModel.PieceTable.Ranges[boxInfo.StartPos.RangeIndex];
			range.Measure(boxInfo, this);
		}
		public virtual void MeasureText(BoxInfo boxInfo, string text, FontInfo fontInfo) {
			// Sets the size to Size.Empty; the base measurer assigns no real size.
			boxInfo.Size = Size.Empty;
		}
		public virtual Size MeasureInlinePicture(InlinePictureRange pic) {
			return Size.Empty;
		}
		public virtual void MeasureSpaces(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual void MeasureTab(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual void MeasureParagraphMark(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual void MeasureLineBreakMark(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual void MeasurePageBreakMark(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual void MeasureColumnBreakMark(BoxInfo boxInfo) {
			boxInfo.Size = Size.Empty;
		}
		public virtual Size MeasureHyphen(FormatterPosition prevCharacterPos, BoxInfo hyphenBoxInfo) {
			return Size.Empty;
		}
		/// <summary>
		/// Returns a new empty array, not null.
		/// </summary>
		public virtual Rectangle[] MeasureCharactersBounds(string text, FontInfo fontInfo, Rectangle bounds) {
			return new Rectangle[0];
		}
		#endregion
	}
}
