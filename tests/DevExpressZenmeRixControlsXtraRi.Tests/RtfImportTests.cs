using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using Xunit;

public class RtfImportTests {
	class ExportHelper : IRtfExportHelper {
		public int DefaultFontIndex { get { return 0; } }
		public int GetFontNameIndex(string fontName) { return 0; }
		public int GetColorIndex(Color color) { return 1; }
		public Color BlendColor(Color color) { return color; }
	}

	static DocumentModel Import(string rtf) {
		DocumentModel model = new DocumentModel();
		new RtfImporter(model).Import(rtf);
		return model;
	}

	[Fact]
	public void GroupsScopeCharacterFormattingAndParEndsParagraphs() {
		DocumentModel model = Import("{\\rtf1{\\fonttbl{\\f0 Arial;}}{\\b Hi} there\\par \\qc second\\'e9\\u8212?\\par}");
		Assert.Equal("{\\pard\\plain\\ql{\\b\\cf1 Hi}{\\cf1  there}\\par\\pard\\plain\\qc{\\cf1 second\\u233?\\u8212?}\\par\\pard\\plain\\qc\\par}",
			new RtfExporter(model, new ExportHelper()).Export());
	}

	[Fact]
	public void TableRowCellsGetTheirParagraphs() {
		DocumentModel model = new DocumentModel();
		RtfImporter importer = new RtfImporter(model);
		importer.Import("{\\rtf1\\trowd\\cellx1000\\cellx2000\\intbl A\\cell B\\cell\\row after\\par}");
		Assert.Equal(4, model.PieceTable.Paragraphs.Count);
		var cells = importer.TableReader.TableController.Tables.First.Rows[0].Cells;
		Assert.Equal(2, cells.Count);
		Assert.Equal(new ParagraphIndex(0), cells[0].StartParagraphIndex);
		Assert.Equal(new ParagraphIndex(1), cells[1].EndParagraphIndex);
		Assert.Equal(2000, cells[1].Right);
	}
}
