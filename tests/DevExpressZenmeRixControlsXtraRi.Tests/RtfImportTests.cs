/*
 * Feeds RTF strings to RtfImporter and checks the result, either by exporting the model again or
 * by reading its paragraphs and its table controller. Its ExportHelper and Import are internal so
 * that the round-trip tests can reuse them.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using Xunit;

public class RtfImportTests {
	/// <summary>
	/// Every font maps to index 0 and every colour to 1, so font tables in the input leave no mark
	/// on the output.
	/// </summary>
	internal class ExportHelper : IRtfExportHelper {
		public int DefaultFontIndex { get { return 0; } }
		public int GetFontNameIndex(string fontName) { return 0; }
		public int GetColorIndex(Color color) { return 1; }
		public Color BlendColor(Color color) { return color; }
	}

	internal static DocumentModel Import(string rtf) {
		DocumentModel model = new DocumentModel();
		new RtfImporter(model).Import(rtf);
		return model;
	}

	[Fact]
	public void GroupsScopeCharacterFormattingAndParEndsParagraphs() {
		// The space after a control word such as \par is a delimiter, while the one after the
		// closing brace is text, hence " there".
		DocumentModel model = Import("{\\rtf1{\\fonttbl{\\f0 Arial;}}{\\b Hi} there\\par \\qc second\\'e9\\u8212?\\par}");
		Assert.Equal("{\\pard\\plain\\ql{\\b\\cf1 Hi}{\\cf1  there}\\par\\pard\\plain\\qc{\\cf1 second\\u233?\\u8212?}\\par}",
			new RtfExporter(model, new ExportHelper()).Export());
	}

	[Fact]
	public void HangingIndentAndKoreanCodePageBytesComeBackUnchanged() {
		// 제1조 in code page 949: each syllable a lead byte and a trail byte.
		string rtf = "{\\rtf1\\ansi\\ansicpg949{\\fonttbl{\\f0 Gulim;}}\\pard\\li720\\fi-360 \\'c1\\'a61\\'c1\\'b6\\par}";
		string paragraph = "{\\pard\\plain\\ql\\fi-360\\li720\\lin720{\\cf1 \\u-14308?1\\u-14224?}\\par}";
		string exported = new RtfExporter(Import(rtf), new ExportHelper()).Export();
		Assert.Equal(paragraph, exported);
		Assert.Equal(paragraph, new RtfExporter(Import(exported), new ExportHelper()).Export());
	}

	[Fact]
	public void TableRowCellsGetTheirParagraphs() {
		DocumentModel model = new DocumentModel();
		RtfImporter importer = new RtfImporter(model);
		importer.Import("{\\rtf1\\trowd\\cellx1000\\cellx2000\\intbl A\\cell B\\cell\\row after\\par}");
		Assert.Equal(3, model.PieceTable.Paragraphs.Count);
		var cells = importer.TableReader.TableController.Tables.First.Rows[0].Cells;
		Assert.Equal(2, cells.Count);
		Assert.Equal(new ParagraphIndex(0), cells[0].StartParagraphIndex);
		Assert.Equal(new ParagraphIndex(1), cells[1].EndParagraphIndex);
		Assert.Equal(2000, cells[1].Right);
	}
}
