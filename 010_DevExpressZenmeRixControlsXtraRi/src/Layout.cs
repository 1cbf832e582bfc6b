using System;
using System.Collections.Generic;
using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// How deep a hit test goes; a larger value is a finer level.
	/// </summary>
	public enum DocumentLayoutDetailsLevel { None, Page, Column, Row, Range, Character }
	/// <summary>
	/// The levels at which a hit test must hit exactly instead of snapping to the nearest box.
	/// </summary>
	[Flags]
	public enum HitTestAccuracy { None = 0, ExactPage = 1, ExactColumn = 2, ExactRow = 4, ExactRange = 8 }
	/// <summary>
	/// A box's start or end: a range and an offset in it.
	/// </summary>
	public class BoxFormatterPosition : FormatterPosition {
		public BoxFormatterPosition(RangeIndex rangeIndex, int offset) : base(rangeIndex, offset) {
		}
	}
	/// <summary>
	/// A part of the document being measured: its span and its measured size.
	/// </summary>
	public class BoxInfo : FormatterRangeInfo {
		public Size Size { get; set; }
	}
	/// <summary>
	/// Measures the parts of the document for layout, in document units.
	/// </summary>
	public interface IObjectMeasurer {
		void MeasureText(BoxInfo boxInfo);
		void MeasureText(BoxInfo boxInfo, string text, FontInfo fontInfo);
		Size MeasureInlinePicture(InlinePictureRange pic);
		void MeasureSpaces(BoxInfo boxInfo);
		void MeasureTab(BoxInfo boxInfo);
		void MeasureParagraphMark(BoxInfo boxInfo);
		void MeasureLineBreakMark(BoxInfo boxInfo);
		void MeasurePageBreakMark(BoxInfo boxInfo);
		void MeasureColumnBreakMark(BoxInfo boxInfo);
		Size MeasureHyphen(FormatterPosition prevCharacterPos, BoxInfo hyphenBoxInfo);
		Rectangle[] MeasureCharactersBounds(string text, FontInfo fontInfo, Rectangle bounds);
	}
	/// <summary>
	/// Turns layout boxes into output (drawing, text); each box calls the method for its kind.
	/// </summary>
	public interface IBoxExporter {
		void ExportRow(Row row);
		void ExportTextBox(TextBox box);
		void ExportHyphenBox(HyphenBox box);
		void ExportInlinePictureBox(InlinePictureBox box);
		void ExportSpaceBox(SpaceBox box);
		void ExportTabSpaceBox(TabSpaceBox box);
		void ExportLineBreakBox(LineBreakBox box);
		void ExportParagraphMarkBox(ParagraphMarkBox box);
		void ExportUnderlineBox(Row row, UnderlineBox underlineBox);
		void ExportStrikeoutBox(Row row, UnderlineBox strikeoutBox);
		void ExportPageBreakBox(PageBreakBox box);
		void ExportColumnBreakBox(ColumnBreakBox box);
	}
	/// <summary>
	/// The space a tab takes.
	/// </summary>
	public class TabSpaceBox : SpaceBox {
		public override Box CreateBox() {
			return new TabSpaceBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportTabSpaceBox(this);
		}
	}
	/// <summary>
	/// An underline or strikeout line over the row's boxes from StartAnchorIndex, Count boxes long.
	/// </summary>
	public class UnderlineBox {
		public UnderlineBox(int startAnchorIndex, int count) {
			StartAnchorIndex = startAnchorIndex;
			Count = count;
		}
		public int StartAnchorIndex { get; private set; }
		public int Count { get; private set; }
		public Rectangle UnderlineBounds { get; set; }
		public Rectangle ClipBounds { get; set; }
		public int UnderlinePosition { get; set; }
		public int UnderlineThickness { get; set; }
	}
	public class UnderlineBoxCollection : List<UnderlineBox> {
	}
	/// <summary>
	/// A line of boxes, with the lines drawn under and through them; BaseLineOffset is the base
	/// line's distance from the row's top.
	/// </summary>
	public class Row : Box {
		readonly BoxCollection boxes = new BoxCollection();
		readonly UnderlineBoxCollection underlines = new UnderlineBoxCollection();
		readonly UnderlineBoxCollection strikeouts = new UnderlineBoxCollection();
		public BoxCollection Boxes { get { return boxes; } }
		public UnderlineBoxCollection Underlines { get { return underlines; } }
		public UnderlineBoxCollection Strikekouts { get { return strikeouts; } }
		public int BaseLineOffset { get; set; }
		public override bool IsVisible { get { return true; } }
		protected internal override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Row; } }
		protected internal override HitTestAccuracy HitTestAccuracy { get { return HitTestAccuracy.ExactRow; } }
		public override Box CreateBox() {
			return new Row();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportRow(this);
		}
		public override DocumentPosition2 GetFirstPosition(DocumentModel documentModel) {
			return boxes.First.GetFirstPosition(documentModel);
		}
		public override DocumentPosition2 GetLastPosition(DocumentModel documentModel) {
			return boxes.Last.GetLastPosition(documentModel);
		}
		/// <summary>
		/// The index of the last box that is not a space, or -1 when there is none.
		/// </summary>
		public int FindLastNonSpaceBoxIndex() {
			for (int i = boxes.Count - 1; i >= 0; i--)
				if (!(boxes[i] is SpaceBox))
					return i;
			return -1;
		}
		protected internal override Box CalcHitTestAmongNestedBoxes(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy) {
			return boxes.FastHitTestAssumingArrangedHorizontally(point, detailsLevel, accuracy, (accuracy & HitTestAccuracy.ExactRange) != HitTestAccuracy.None);
		}
	}
	/// <summary>
	/// Where a table is laid out in a column.
	/// </summary>
	public class TableViewInfo {
		public TableViewInfo(Tables.TableNew table, Column column) {
			Table = table;
			Column = column;
		}
		public Tables.TableNew Table { get; private set; }
		public Column Column { get; private set; }
	}
	public class TableViewInfoCollection : List<TableViewInfo> {
		/// <summary>
		/// Exports nothing of its own: the rows in a table's cells are the column's rows and are
		/// exported with them, and the exporter has no call for table borders.
		/// </summary>
		public void ExportTo(IBoxExporter exporter) {
		}
	}
}
