/*
 * Runs rich-text commands on a fresh XtraRichTextEdit and checks the resulting text, selection and
 * character formatting. Each test inserts text, sets the selection directly on the DocumentModel
 * and runs a command with ForceExecute. For toggles, UpdateUIState is read before and after to see
 * the checked state.
 */
using DevExpress.ZenmeRix.Controls.Utils.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands;
using Xunit;

public class CommandTests {
	/// <summary>
	/// Joins the plain text of every range in the first paragraph, reading characters from the
	/// piece table's GrowBuffer.
	/// </summary>
	static string Text(DocumentModel model) {
		Paragraph paragraph = model.PieceTable.Paragraphs[new ParagraphIndex(0)];
		System.Text.StringBuilder text = new System.Text.StringBuilder();
		for (RangeIndex i = paragraph.StartRangeIndex; i < paragraph.EndRangeIndex; i++)
			text.Append(model.PieceTable.Ranges[i].GetPlainText(model.PieceTable.GrowBuffer));
		return text.ToString();
	}

	[Fact]
	public void SpecialCharacterReplacesSelectionAndDeleteBackRemovesIt() {
		using (XtraRichTextEdit control = new XtraRichTextEdit()) {
			DocumentModel model = control.DocumentModel;
			// Selecting positions 1 to 3 covers "--", which the em dash replaces.
			model.InsertText(new DocumentLogPosition(0), "a--b");
			model.Selection.Start = new DocumentLogPosition(1);
			model.Selection.End = new DocumentLogPosition(3);
			new InsertEmDashCommand(control).ForceExecute(new DefaultCommandUIState());
			Assert.Equal("a\u2014b", Text(model));
			// The caret ends after the one inserted character, at 2.
			Assert.Equal(new DocumentLogPosition(2), model.Selection.Start);
			// With no selection, DeleteBack removes the em dash before the caret, leaving the
			// caret at 1.
			new DeleteBackCommand(control).ForceExecute(new DefaultCommandUIState());
			Assert.Equal("ab", Text(model));
			Assert.Equal(new DocumentLogPosition(1), model.Selection.End);
		}
	}

	[Fact]
	public void DeleteBackWithASelectionRemovesTheSelectedText() {
		using (XtraRichTextEdit control = new XtraRichTextEdit()) {
			DocumentModel model = control.DocumentModel;
			model.InsertText(new DocumentLogPosition(0), "abcd");
			// Start after End gives a reversed selection over "bc"; it is still deleted, leaving
			// the caret at 1.
			model.Selection.Start = new DocumentLogPosition(3);
			model.Selection.End = new DocumentLogPosition(1);
			new DeleteBackCommand(control).ForceExecute(new DefaultCommandUIState());
			Assert.Equal("ad", Text(model));
			Assert.Equal(new DocumentLogPosition(1), model.Selection.Start);
		}
	}

	[Fact]
	public void ToggleBoldChecksWhenWholeSelectionIsBoldAndFlipsIt() {
		using (XtraRichTextEdit control = new XtraRichTextEdit()) {
			DocumentModel model = control.DocumentModel;
			model.InsertText(new DocumentLogPosition(0), "abcd");
			model.Selection.Start = new DocumentLogPosition(1);
			model.Selection.End = new DocumentLogPosition(3);
			ToggleFontBoldCommand command = new ToggleFontBoldCommand(control);
			DefaultCommandUIState state = new DefaultCommandUIState();
			// Before execution no selected text is bold, so the toggle is unchecked.
			command.UpdateUIState(state);
			Assert.False(state.Checked);
			command.ForceExecute(state);
			command.UpdateUIState(state);
			Assert.True(state.Checked);
			// Formatting positions 1 to 3 splits the text into ranges "a", "bc" and "d"; only the
			// middle one turns bold.
			Assert.False(model.PieceTable.Ranges[new RangeIndex(0)].FontBold);
			Assert.True(model.PieceTable.Ranges[new RangeIndex(1)].FontBold);
			Assert.False(model.PieceTable.Ranges[new RangeIndex(2)].FontBold);
		}
	}

	[Fact]
	public void ScriptTogglesSwitchSubscriptAndSuperscriptTextOver() {
		using (XtraRichTextEdit control = new XtraRichTextEdit()) {
			DocumentModel model = control.DocumentModel;
			model.InsertText(new DocumentLogPosition(0), "abcd");
			model.Selection.Start = new DocumentLogPosition(1);
			model.Selection.End = new DocumentLogPosition(3);
			DefaultCommandUIState state = new DefaultCommandUIState();
			new ToggleFontSubscriptCommand(control).ForceExecute(state);
			ToggleFontSuperscriptCommand superscript = new ToggleFontSuperscriptCommand(control);
			// Superscript reads unchecked while the selection is subscript, and applying it
			// replaces subscript rather than adding to it.
			superscript.UpdateUIState(state);
			Assert.False(state.Checked);
			superscript.ForceExecute(state);
			Assert.Equal(CharacterFormattingScript.Superscript, model.PieceTable.Ranges[new RangeIndex(1)].Script);
			ToggleFontSubscriptCommand subscript = new ToggleFontSubscriptCommand(control);
			subscript.UpdateUIState(state);
			Assert.False(state.Checked);
			subscript.ForceExecute(state);
			Assert.Equal(CharacterFormattingScript.Subscript, model.PieceTable.Ranges[new RangeIndex(1)].Script);
		}
	}
}
