using System;
using System.Drawing;
using System.Web.UI.WebControls;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// Changes one formatting value of the ranges or paragraphs it is applied to.
	/// </summary>
	public abstract class RangePropertyModifierBase {
		public abstract void ModifyTextRange(TextRangeBase range, RangeIndex rangeIndex);
	}
	public abstract class RangePropertyModifier<T> : RangePropertyModifierBase {
		readonly T newValue;
		protected RangePropertyModifier(T newValue) {
			this.newValue = newValue;
		}
		public T NewValue { get { return newValue; } }
		public abstract T GetRangePropertyValue(TextRangeBase range);
	}
	public abstract class ParagraphPropertyModifierBase {
		public abstract void ModifyParagraph(Paragraph paragraph, ParagraphIndex paragraphIndex);
	}
	public abstract class ParagraphPropertyModifier<T> : ParagraphPropertyModifierBase {
		readonly T newValue;
		protected ParagraphPropertyModifier(T newValue) {
			this.newValue = newValue;
		}
		public T NewValue { get { return newValue; } }
		public abstract T GetParagraphPropertyValue(Paragraph paragraph);
	}
	/// <summary>
	/// Gives ranges a character style (a style index; -1 for none).
	/// </summary>
	public class RangeCharacterStyleModifier : RangePropertyModifier<int> {
		public RangeCharacterStyleModifier(int styleIndex) : base(styleIndex) {
		}
		public override void ModifyTextRange(TextRangeBase range, RangeIndex rangeIndex) {
			range.CharacterStyleIndex = Math.Max(NewValue, 0);
		}
		public override int GetRangePropertyValue(TextRangeBase range) {
			return range.CharacterStyleIndex;
		}
	}
	/// <summary>
	/// Gives ranges a font: name, size (rounded to whole points), bold, italic, underline and
	/// strikeout.
	/// </summary>
	public class RangeFontModifier : RangePropertyModifierBase {
		readonly Font font;
		public RangeFontModifier(Font font) {
			Guard.ArgumentNotNull(font, "font");
			this.font = font;
		}
		public override void ModifyTextRange(TextRangeBase range, RangeIndex rangeIndex) {
			range.FontName = font.OriginalFontName ?? font.Name;
			range.FontSize = (int)Math.Round(font.SizeInPoints);
			range.FontBold = font.Bold;
			range.FontItalic = font.Italic;
			range.FontUnderlineType = font.Underline ? CharacterUnderlineType.Single : CharacterUnderlineType.None;
			range.FontStrikeoutType = font.Strikeout ? CharacterStrikeoutType.SingleLine : CharacterStrikeoutType.None;
		}
	}
	public class RangeForeColorModifier : RangeValueModifier<Color> {
		public RangeForeColorModifier(Color color) : base(color, r => r.ForeColor, (r, v) => r.ForeColor = v) {
		}
	}
	public class RangeBackColorModifier : RangeValueModifier<Color> {
		public RangeBackColorModifier(Color color) : base(color, r => r.BackColor, (r, v) => r.BackColor = v) {
		}
	}
	/// <summary>
	/// How editing joins content: whether deleting a paragraph mark merges the next paragraph's
	/// content in, and whether the merged paragraph keeps the first paragraph's formatting.
	/// </summary>
	public class EditingOptions {
		public EditingOptions() {
			MergeParagraphsContent = true;
			MergeUseFirstParagraphStyle = true;
		}
		public bool MergeParagraphsContent { get; set; }
		public bool MergeUseFirstParagraphStyle { get; set; }
	}
	/// <summary>
	/// What a batch of changes did to the document and the span it touched.
	/// </summary>
	public class DocumentChangeInfo {
		readonly DocumentPosition2 start;
		readonly DocumentPosition2 end;
		public DocumentChangeInfo(DocumentModel documentModel) {
			start = new DocumentPosition2(documentModel.PieceTable);
			end = new DocumentPosition2(documentModel.PieceTable);
		}
		public DocumentChangeConsequences Consequences { get; set; }
		public DocumentPosition2 Start { get { return start; } }
		public DocumentPosition2 End { get { return end; } }
	}
	public class DocumentUpdateCompleteEventArgs : EventArgs {
		readonly DocumentChangeInfo changeInfo;
		public DocumentUpdateCompleteEventArgs(DocumentChangeInfo changeInfo) {
			this.changeInfo = changeInfo;
		}
		public DocumentChangeInfo ChangeInfo { get { return changeInfo; } }
	}
	public delegate void DocumentUpdateCompleteEventHandler(object sender, DocumentUpdateCompleteEventArgs e);
	/// <summary>
	/// Hyphenation, made from the file of hyphenation patterns and the file of exception words.
	/// </summary>
	public class Hyphenizer {
		public Hyphenizer(string patternsFileName, string exceptionsFileName) {
		}
	}
	/// <summary>
	/// Exports ranges to HTML controls; each range calls the overload for its own type.
	/// </summary>
	public interface IHtmlContentExporter {
		void Export(WebControl parent, TextRange range);
		void Export(WebControl parent, InlineObjectRange range);
		void Export(WebControl parent, InlinePictureRange range);
		void Export(WebControl parent, ParagraphRange range);
	}
	/// <summary>
	/// What an inline object (a picture) has in the document beside its image.
	/// </summary>
	public class InlineObjectInfo {
		public override bool Equals(object obj) {
			return obj is InlineObjectInfo;
		}
		public override int GetHashCode() {
			return 0;
		}
	}
}
