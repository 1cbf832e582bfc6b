// Builds a small document (two paragraphs, the first with a bold word, then a 2 x 2 table) with
// 010's document model and prints it as RTF through RtfExporter.
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;

static class Program {
	/// <summary>The font and colour tables of the RTF being written; font 0 is the default.</summary>
	class ExportHelper : IRtfExportHelper {
		public readonly List<string> Fonts = new List<string> { "Times New Roman" };
		public readonly List<Color> Colors = new List<Color>();
		public int DefaultFontIndex { get { return 0; } }
		public int GetFontNameIndex(string fontName) {
			int index = Fonts.IndexOf(fontName);
			if(index < 0) { Fonts.Add(fontName); index = Fonts.Count - 1; }
			return index;
		}
		public int GetColorIndex(Color color) {
			int index = Colors.FindIndex(c => c.ToArgb() == color.ToArgb());
			if(index < 0) { Colors.Add(color); index = Colors.Count - 1; }
			return index + 1;
		}
		public Color BlendColor(Color color) { return Color.FromArgb(color.R, color.G, color.B); }
	}

	static void Main() {
		DocumentModel model = new DocumentModel();
		model.InsertText(new DocumentLogPosition(0), "Hello world");
		model.PieceTable.SetFont(new DocumentLogPosition(6), 5, new Font("Times New Roman", 12, FontStyle.Bold));
		model.InsertParagraph(new DocumentLogPosition(11));
		model.InsertText(new DocumentLogPosition(12), "Second paragraph");
		model.InsertTable(model.PieceTable.DocumentEndLogPosition, 2, 2);
		string[] cells = { "A1", "B1", "A2", "B2" };
		for(int i = 0; i < cells.Length; i++) {
			Paragraph paragraph = model.PieceTable.Paragraphs[new ParagraphIndex(2 + i)];
			model.InsertText(paragraph.LogPosition, cells[i]);
		}
		ExportHelper helper = new ExportHelper();
		string body = new RtfExporter(model, helper).Export();
		Console.WriteLine("{\\rtf1\\ansi{\\fonttbl" + string.Concat(helper.Fonts.ConvertAll(f => "{\\f" + helper.Fonts.IndexOf(f) + " " + f + ";}")) + "}"
			+ "{\\colortbl;" + string.Concat(helper.Colors.ConvertAll(c => "\\red" + c.R + "\\green" + c.G + "\\blue" + c.B + ";")) + "}"
			+ body + "}");
	}
}
