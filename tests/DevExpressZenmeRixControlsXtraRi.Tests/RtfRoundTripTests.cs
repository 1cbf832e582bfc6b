using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using Xunit;

// RtfImporter → RtfExporter rounds (issue 51): the exporter ends every paragraph with \par, so the importer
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
}
