/*
 * Layout boxes pair a span of the piece table, StartPos to EndPos, with an on-screen Bounds
 * rectangle. Text, font metrics and document positions are read back through the DocumentModel
 * from the range at StartPos. Hit testing checks Bounds first, and subclasses descend into nested
 * boxes when a finer details level is asked for.
 */
#region Using Directives

using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region FormatterRangeInfo
	public class FormatterRangeInfo {
		#region Fields
		BoxFormatterPosition startPos;
		BoxFormatterPosition endPos;
		#endregion

		#region Properties
		public BoxFormatterPosition StartPos { get { return startPos; } set { startPos = value; } }
		public BoxFormatterPosition EndPos { get { return endPos; } set { endPos = value; } }
		#endregion
		public virtual string GetText(PieceTable table) {
			return table.GetTextFromSingleRange(startPos, endPos);
		}
		/// <summary>
		/// Only the range at StartPos is looked up, so font and paragraph data describe the first
		/// range of the span.
		/// </summary>
		public TextRangeBase GetRange(DocumentModel documentModel) {
			return documentModel.PieceTable.Ranges[startPos.RangeIndex];
		}
		public virtual FontInfo GetFontInfo(DocumentModel documentModel) {
			return documentModel.FontCache[GetRange(documentModel).FontCacheIndex];
		}
	}
	#endregion

	#region Box

	public abstract class Box : FormatterRangeInfo {
		#region Fields
		Rectangle bounds;
		#endregion

		#region Properties

		public abstract bool IsVisible { get; }
		public abstract Box CreateBox();
		public abstract void ExportTo(IBoxExporter exporter);

		public Rectangle Bounds { get { return bounds; } set { bounds = value; } }
		protected internal virtual DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Range; } }
		protected internal virtual HitTestAccuracy HitTestAccuracy { get { return HitTestAccuracy.ExactRange; } }

		#endregion

		#region Methods

		/// <summary>
		/// Descent and ascent both come from the cached font of the start range; subclasses can
		/// override them with their own metrics.
		/// </summary>
		public virtual int CalcDescent(DocumentModel documentModel) {
			FontInfo info = GetFontInfo(documentModel);
			return info.Descent;
		}
		public virtual int CalcAscentAndFree(DocumentModel documentModel) {
			FontInfo info = GetFontInfo(documentModel);
			return info.AscentAndFree;
		}
		/// <summary>
		/// Turns a formatter position into an absolute log position by adding the length of every
		/// range from the start of the paragraph holding StartPos's range up to, but not including,
		/// pos.RangeIndex, and then the offset. For example, a paragraph at 100 with two earlier
		/// ranges of 5 and 7 and an offset of 3 gives 115, with RangeStartLogPosition 112.
		/// </summary>
		protected internal virtual DocumentPosition2 GetDocumentPosition(DocumentModel documentModel, FormatterPosition pos) {
			DocumentPosition2 result = new DocumentPosition2(documentModel.PieceTable);
			Paragraph paragraph = GetRange(documentModel).Paragraph;
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			RangeIndex rangeIndex = pos.RangeIndex;
			int offset = pos.Offset;
			for (RangeIndex i = paragraph.StartRangeIndex; i < rangeIndex; i++)
				offset += ranges[i].Length;
			result.LogPosition = paragraph.LogPosition + offset;
			result.ParagraphIndex = paragraph.Index;
			result.RangeIndex = pos.RangeIndex;
			result.RangeStartLogPosition = result.LogPosition - pos.Offset;
			return result;
		}
		public virtual DocumentPosition2 GetFirstPosition(DocumentModel documentModel) {
			return GetDocumentPosition(documentModel, StartPos);
		}
		public virtual DocumentPosition2 GetLastPosition(DocumentModel documentModel) {
			return GetDocumentPosition(documentModel, EndPos);
		}
		public Box CalcHitTest(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy) {
			// When this box's own accuracy bit is absent from the request and the requested level
			// equals this box's level, the box is returned without checking Bounds.
			bool isAccuracyMatched = (accuracy & HitTestAccuracy) != HitTestAccuracy.None;
			if (!isAccuracyMatched && detailsLevel == DetailsLevel)
				return this;
			Rectangle bounds = Bounds;
			if (!bounds.Contains(point))
				return null;
			else {
				// A requested level numerically higher than this box's own sends the search into
				// nested boxes. Otherwise this box is the answer.
				if ((int)detailsLevel > (int)DetailsLevel)
					return CalcHitTestAmongNestedBoxes(point, detailsLevel, accuracy);
				else
					return this;
			}
		}
		/// <summary>
		/// Boxes with nothing nested answer with themselves.
		/// </summary>
		protected internal virtual Box CalcHitTestAmongNestedBoxes(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy) {
			return this;
		}
		#endregion
	}
	#endregion
}
