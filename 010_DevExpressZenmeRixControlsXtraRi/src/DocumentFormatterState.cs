/*
 * Steps of a state machine that formats a document one paragraph after another. The owning
 * DocumentFormatter holds the current state and the paragraph index, and calls FormatNextRow; each
 * state moves it on through ChangeState. The order is BeginParagraphFormatting, then
 * ContinueParagraphFormatting for as many calls as the paragraph formatter keeps producing rows,
 * then EndParagraphFormatting. From there it goes back to BeginParagraphFormatting, or to the
 * final state after the last paragraph.
 */
using System;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public abstract class DocumentFormatterState {
		DocumentFormatter formatter;
		protected DocumentFormatterState(DocumentFormatter formatter) {
			if (formatter == null)
				Utils.Exceptions.ThrowArgumentException("formatter", formatter);
			this.formatter = formatter;
		}
		protected DocumentFormatter Formatter { get { return formatter; } }
		public abstract DocumentFormatterStateType Type { get; }
		public abstract FormattingProcess FormatNextRow();
	}
	public class BeginParagraphFormatting : DocumentFormatterState {
		public BeginParagraphFormatting(DocumentFormatter formatter) : base(formatter) {
		}
		public override DocumentFormatterStateType Type { get { return DocumentFormatterStateType.BeginParagraphFormatting; } }
		/// <summary>
		/// Measures the characters of the whole paragraph first, then starts row formatting over a
		/// fresh box iterator; it returns Continue after only preparing the paragraph.
		/// </summary>
		public override FormattingProcess FormatNextRow() {
			PieceTable pieceTable = Formatter.DocumentModel.PieceTable;
			Paragraph paragraph = pieceTable.Paragraphs[Formatter.ParagraphIndex];
			ParagraphCharacterIterator cit = new ParagraphCharacterIterator(paragraph, pieceTable);
			ParagraphCharacterFormatter characterFormatter = new ParagraphCharacterFormatter(pieceTable.DocumentModel, Formatter.Measurer);
			characterFormatter.Format(cit);
			ParagraphBoxIterator pit = new ParagraphBoxIterator(paragraph, pieceTable);
			Formatter.ParagraphFormatter.BeginParagraphFormatting(pit);
			Formatter.ChangeState(DocumentFormatterStateType.ContinueParagraphFormatting);
			return FormattingProcess.Continue;
		}
	}
	public class ContinueParagraphFormatting : DocumentFormatterState {
		public ContinueParagraphFormatting(DocumentFormatter formatter) : base(formatter) {
		}
		public override DocumentFormatterStateType Type { get { return DocumentFormatterStateType.ContinueParagraphFormatting; } }
		public override FormattingProcess FormatNextRow() {
			// The state's result is the reverse of the paragraph formatter's. While rows still
			// come, it returns Finish for this call. Once the paragraph formatter reports Finish,
			// it moves to the end state and returns Continue.
			if (Formatter.ParagraphFormatter.FormatNextRow() == FormattingProcess.Finish) {
				Formatter.ChangeState(DocumentFormatterStateType.EndParagraphFormatting);
				return FormattingProcess.Continue;
			}
			else
				return FormattingProcess.Finish;
		}
	}
	public class EndParagraphFormatting : DocumentFormatterState {
		public EndParagraphFormatting(DocumentFormatter formatter) : base(formatter) {
		}
		public override DocumentFormatterStateType Type { get { return DocumentFormatterStateType.EndParagraphFormatting; } }
		public override FormattingProcess FormatNextRow() {
			Formatter.ParagraphFormatter.EndParagraphFormatting();
			Formatter.OnParagraphFormattingComplete();
			// With three paragraphs and index 2, 2 + 1 >= 3 selects Final; with index 1, the next
			// paragraph begins.
			if (Formatter.ParagraphIndex + 1 >= new ParagraphIndex(Formatter.DocumentModel.PieceTable.Paragraphs.Count))
				Formatter.ChangeState(DocumentFormatterStateType.Final);
			else
				Formatter.ChangeState(DocumentFormatterStateType.BeginParagraphFormatting);
			return FormattingProcess.Finish;
		}
	}
	public class DocumentFormattingFinished : DocumentFormatterState {
		public DocumentFormattingFinished(DocumentFormatter formatter) : base(formatter) {
		}
		public override DocumentFormatterStateType Type { get { return DocumentFormatterStateType.Final; } }
		/// <summary>
		/// Changes no state, so every further call also returns Finish.
		/// </summary>
		public override FormattingProcess FormatNextRow() {
			return FormattingProcess.Finish;
		}
	}
}
