/*
 * Builds small documents through DocumentModel and its PieceTable, exports each with RtfExporter
 * and compares the full RTF string, checking Undo and Redo by exporting between steps. The stub
 * helper fixes the colour numbering that the expected strings rely on, so black text is written as
 * \cf1.
 */
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using Xunit;

public class RtfExportTests {
	/// <summary>
	/// Font indexes are positions in a list that grows the first time it sees a name, with index 0
	/// held by the default font.
	/// </summary>
	class ExportHelper : IRtfExportHelper {
		readonly List<string> fonts = new List<string> { "Times New Roman" };
		public int DefaultFontIndex { get { return 0; } }
		public int GetFontNameIndex(string fontName) {
			if(!fonts.Contains(fontName)) fonts.Add(fontName);
			return fonts.IndexOf(fontName);
		}
		/// <summary>
		/// Comparing ToArgb values maps any opaque black, named or not, to 1 and every other colour
		/// to 2.
		/// </summary>
		public int GetColorIndex(Color color) { return color.ToArgb() == Color.Black.ToArgb() ? 1 : 2; }
		public Color BlendColor(Color color) { return color; }
	}

	static string Export(DocumentModel model) {
		return new RtfExporter(model, new ExportHelper()).Export();
	}

	[Fact]
	public void BoldRangeIsItsOwnGroupWithBoldCommand() {
		DocumentModel model = new DocumentModel();
		model.InsertText(new DocumentLogPosition(0), "Hello world");
		// Position 6 with length 5 covers "world", so the run splits into a plain "Hello " group
		// and a bold one.
		model.PieceTable.SetFont(new DocumentLogPosition(6), 5, new Font("Times New Roman", 12, FontStyle.Bold));
		Assert.Equal("{\\pard\\plain\\ql{\\cf1 Hello }{\\b\\cf1 world}\\par}", Export(model));
	}

	[Fact]
	public void InsertedParagraphSplitsTextAndEachParagraphEndsWithPar() {
		DocumentModel model = new DocumentModel();
		model.InsertText(new DocumentLogPosition(0), "onetwo");
		model.InsertParagraph(new DocumentLogPosition(3));
		ParagraphCollection paragraphs = model.PieceTable.Paragraphs;
		Assert.Equal(2, paragraphs.Count);
		Assert.Equal(4, paragraphs[new ParagraphIndex(0)].Length);
		Assert.Equal(new DocumentLogPosition(4), paragraphs[new ParagraphIndex(1)].LogPosition);
		Assert.Equal("{\\pard\\plain\\ql{\\cf1 one}\\par\\pard\\plain\\ql{\\cf1 two}\\par}", Export(model));
	}

	[Fact]
	public void TableRowCellsAreParagraphsOfTheirCells() {
		DocumentModel model = new DocumentModel();
		model.InsertTable(new DocumentLogPosition(0), 1, 2);
		model.InsertText(model.PieceTable.Paragraphs[new ParagraphIndex(1)].LogPosition, "B");
		model.InsertText(new DocumentLogPosition(0), "A");
		Paragraph first = model.PieceTable.Paragraphs[new ParagraphIndex(0)];
		Paragraph second = model.PieceTable.Paragraphs[new ParagraphIndex(1)];
		Assert.Same(first.GetCell().Row, second.GetCell().Row);
		Assert.NotSame(first.GetCell(), second.GetCell());
		// The paragraph after the table belongs to no cell, and the export writes all three as
		// plain paragraphs without table control words.
		Assert.Null(model.PieceTable.Paragraphs[new ParagraphIndex(2)].GetCell());
		Assert.Equal("{\\pard\\plain\\ql{\\cf1 A}\\par\\pard\\plain\\ql{\\cf1 B}\\par\\pard\\plain\\ql\\par}", Export(model));
	}

	[Fact]
	public void UndoTakesBackTextAndParagraphsAndRedoRestoresThem() {
		DocumentModel model = new DocumentModel();
		model.InsertText(new DocumentLogPosition(0), "ab");
		model.InsertParagraph(new DocumentLogPosition(1));
		string twoParagraphs = Export(model);
		// The first Undo takes back the split and the second takes back the text, which leaves one
		// empty paragraph.
		model.Undo();
		Assert.Equal("{\\pard\\plain\\ql{\\cf1 ab}\\par}", Export(model));
		model.Undo();
		Assert.Equal("{\\pard\\plain\\ql\\par}", Export(model));
		model.Redo();
		model.Redo();
		Assert.Equal(twoParagraphs, Export(model));
	}

	[Fact]
	public void SpecialCharactersAreEscapedOrWrittenAsControlWords() {
		DocumentModel model = new DocumentModel();
		model.InsertText(new DocumentLogPosition(0), "a\t{b}\\\u00e9\u00a0");
		Assert.Equal("{\\pard\\plain\\ql{\\cf1 a\\tab \\{b\\}\\\\\\u233?\\~}\\par}", Export(model));
	}

	[Fact]
	public void ParagraphLayoutIsWrittenInTwips() {
		DocumentModel model = new DocumentModel();
		Paragraph paragraph = model.PieceTable.Paragraphs[new ParagraphIndex(0)];
		paragraph.Alignment = ParagraphAlignment.Center;
		paragraph.LeftIndent = 150;
		paragraph.FirstLineIndentType = ParagraphFirstLineIndent.Hanging;
		paragraph.FirstLineIndent = 75;
		paragraph.LineSpacingType = ParagraphLineSpacing.Double;
		paragraph.SpacingAfter = 30;
		// At 4.8 twips per 1/300-inch unit, 150 is 720 twips and the hanging 75 is 360, which \li
		// adds on to give 1080, while SpacingAfter 30 gives 144.
		Assert.Equal("{\\pard\\plain\\qc\\fi-360\\li1080\\lin1080\\sl480\\slmult1\\sa144\\par}", Export(model));
	}
}
