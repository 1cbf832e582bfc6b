/*
 * Builds plain text from laid-out boxes: the text of text, space and tab boxes is appended to a
 * current-line buffer, and that buffer is moved into a list of finished lines. The constructor
 * flag picks when a line ends, either after every row or at every paragraph mark. GetResultingText
 * joins the finished lines with CRLF.
 */
using System.Collections.Specialized;
using System.Text;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class TextBoxExporter : BoxExporter {
		StringCollection strings = new StringCollection();
		StringBuilder builder = new StringBuilder();
		bool newLineOnEachRow;
		public TextBoxExporter(DocumentModel documentModel, bool newLineOnEachRow)
			: base(documentModel) {
			this.newLineOnEachRow = newLineOnEachRow;
		}
		/// <summary>
		/// No trailing CRLF is added, and text still in the buffer since the last MarkNewLine is
		/// not included. Example: lines "ab" and "cd" give "ab\r\ncd".
		/// </summary>
		public string GetResultingText() {
			StringBuilder result = new StringBuilder();
			int count = strings.Count;
			for (int i = 0; i < count; i++) {
				result.Append(strings[i]);
				if (i < count - 1)
					result.Append("\r\n");
			}
			return result.ToString();
		}
		void MarkNewLine() {
			strings.Add(builder.ToString());
			// Clears the buffer so that it can be reused for the next line.
			builder.Length = 0;
		}
		public override void ExportRow(Row row) {
			// MarkNewLine runs after base.ExportRow, so anything that call appended ends up in
			// this row's line.
			base.ExportRow(row);
			if (newLineOnEachRow)
				MarkNewLine();
		}
		public override void ExportTextBox(TextBox box) {
			AddBox(box);
		}
		public override void ExportSpaceBox(SpaceBox box) {
			AddBox(box);
		}
		public override void ExportTabSpaceBox(TabSpaceBox box) {
			AddBox(box);
		}
		/// <summary>
		/// The paragraph mark's own text is never appended. When newLineOnEachRow is true this adds
		/// nothing, because rows already end lines.
		/// </summary>
		public override void ExportParagraphMarkBox(ParagraphMarkBox box) {
			if (!newLineOnEachRow)
				MarkNewLine();
		}
		void AddBox(Box box) {
			builder.Append(GetBoxText(box));
		}
	}
}
