/*
 * Walks a laid-out row and hands its parts to an exporter. ExportRow passes each content box to
 * that box's own ExportTo with this exporter, then reports every underline through
 * ExportUnderlineBox and every strikeout through ExportStrikeoutBox. All per-box export methods
 * are empty here, so a subclass overrides only the kinds it produces output for. The document
 * model is fixed at construction and supplies the piece table used to read box text.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public abstract class BoxExporter : IBoxExporter, IDisposable {
		/// <summary>
		/// Unions the bounds of a row's boxes but leaves out a trailing paragraph mark. For
		/// example, boxes (0,0,10,5) and (10,0,20,5) give (0,0,30,5). An empty row, or one holding
		/// only the mark, gives Rectangle.Empty.
		/// </summary>
		public static Rectangle CalcRowContentBounds(Row row) {
			Rectangle result = Rectangle.Empty;
			int count = row.Boxes.Count;
			if (count > 0 && row.Boxes[count - 1] is ParagraphMarkBox) 
				count--;
			for (int i = 0; i < count; i++) 
				result = result.IsEmpty ? row.Boxes[i].Bounds : Rectangle.Union(result, row.Boxes[i].Bounds);
			return result;
		}
		DocumentModel documentModel;
		protected BoxExporter(DocumentModel documentModel) {
			if (documentModel == null)
				Utils.Exceptions.ThrowArgumentException("documentModel", documentModel);
			this.documentModel = documentModel;
		}
		protected static StringFormat CreateStringFormat() {
			// Cloned so the shared GenericTypographic instance is not altered; the caller owns the
			// returned StringFormat.
			StringFormat result = (StringFormat)StringFormat.GenericTypographic.Clone();
			result.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces | StringFormatFlags.NoWrap | StringFormatFlags.NoClip;
			result.FormatFlags &= ~StringFormatFlags.LineLimit;
			return result;
		}
		#region IBoxExporter Members
		public DocumentModel DocumentModel { get { return documentModel; } }
		#endregion
		protected internal string GetBoxText(FormatterRangeInfo box) {
			return box.GetText(DocumentModel.PieceTable);
		}
		/// <summary>
		/// Inclusive upper index for ExportRowContentBoxes; an empty row yields -1, so no box is
		/// exported.
		/// </summary>
		protected virtual int GetLastExportBoxInRowIndex(Row row) { 
			return row.Boxes.Count-1;
		}
		/// <summary>
		/// Content goes first, so underlines and strikeouts are emitted after the text of the same
		/// row.
		/// </summary>
		public virtual void ExportRow(Row row) {
			ExportRowContentBoxes(row);
			ExportRowUnderlineBoxes(row);
			ExportRowStrikeoutBoxes(row);
		}
		protected virtual void ExportRowContentBoxes(Row row) {
			BoxCollection boxes = row.Boxes;
			int lastIndexInRow = GetLastExportBoxInRowIndex(row);
			for (int k = 0; k <= lastIndexInRow; k++)
				boxes[k].ExportTo(this);
		}
		protected virtual void ExportRowUnderlineBoxes(Row row) { 
			UnderlineBoxCollection underlines = row.Underlines;
			int count = underlines.Count;
			for (int j = 0; j < count; j++) 
				ExportUnderlineBox(row, underlines[j]);
		}
		protected virtual void ExportRowStrikeoutBoxes(Row row) {
			UnderlineBoxCollection collection = row.Strikekouts;
			int count = collection.Count;
			for (int j = 0; j < count; j++)
				ExportStrikeoutBox(row, collection[j]);
		}
		public virtual void ExportTextBox(TextBox box) {
		}
		public virtual void ExportHyphenBox(HyphenBox box) {
		}
		public virtual void ExportInlinePictureBox(InlinePictureBox box) {
		}
		public virtual void ExportSpaceBox(SpaceBox box) {
		}
		public virtual void ExportTabSpaceBox(TabSpaceBox box) {
		}
		public virtual void ExportLineBreakBox(LineBreakBox box) {
		}
		public virtual void ExportParagraphMarkBox(ParagraphMarkBox box) {
		}
		public virtual void ExportUnderlineBox(Row row, UnderlineBox underlineBox) {
		}
		public virtual void ExportStrikeoutBox(Row row, UnderlineBox strikeoutBox) {
		}
		public virtual void ExportPageBreakBox(PageBreakBox box) {
		}
		public virtual void ExportColumnBreakBox(ColumnBreakBox box) {
		}
		#region IDisposable members
		protected virtual void Dispose(bool disposing) {
		}
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		~BoxExporter() {
			Dispose(false);
		}
		#endregion
	}
}
