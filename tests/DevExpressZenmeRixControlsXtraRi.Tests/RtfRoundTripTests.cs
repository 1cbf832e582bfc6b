using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using Xunit;

// RtfImporter → RtfExporter rounds: the exporter ends every paragraph with \par, so the importer
// opens no paragraph for the last one.
public class RtfRoundTripTests {
	static string Round(string rtf, int paragraphs) {
		DocumentModel model = RtfImportTests.Import(rtf);
		Assert.Equal(paragraphs, model.PieceTable.Paragraphs.Count);
		return new RtfExporter(model, new RtfImportTests.ExportHelper()).Export();
	}

	[Fact]
	public void AnEmptyParagraphStaysAndNoneIsAddedRoundAfterRound() {
		string once = Round("{\\rtf1 one\\par\\par three\\par}", 3);
		Assert.Equal(once, Round(once, 3));
	}

	[Fact]
	public void IndentsHoldRoundAfterRound() {
		// 800 and -400 twips are 166.67 and -83.33 document units (1/300 inch): rounded to the nearest,
		// the text starts at 84 with a hanging 83, written as 403 + 398 and -398 twips, and read back the same.
		string once = Round("{\\rtf1\\pard\\li800\\fi-400 one\\par}", 1);
		Assert.Contains("\\fi-398\\li801", once);
		string twice = Round(once, 1);
		Assert.Equal(once, twice);
		Assert.Equal(once, Round(twice, 1));
	}
}
