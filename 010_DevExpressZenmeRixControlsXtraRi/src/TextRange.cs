/*
 * Models the runs of the piece table and how each one reads its text, resolves its character
 * formatting, is measured and is exported. Every range slices the piece table's shared buffer by
 * StartIndex and Length. Reading a formatting value falls through the range's own properties, then
 * its character style, then the document defaults, while writing a value only touches the range's
 * own properties. Measuring looks up the resolved font in the document's font cache. Export is
 * double-dispatched: each concrete range passes itself to the exporter, so the overload for its
 * own type runs.
 */
using System;
using System.Drawing;
using System.Text;
using System.Web.UI.WebControls;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A run of the piece table: Length characters of the piece table's buffer from StartIndex,
	/// in one paragraph, with one character formatting. A value the range does not set itself
	/// comes from its character style, then from the document's defaults.
	/// </summary>
	public abstract class TextRangeBase : ICharacterPropertiesContainer {
		Paragraph paragraph;
		readonly CharacterProperties characterProperties;
		protected TextRangeBase(Paragraph paragraph) {
			Guard.ArgumentNotNull(paragraph, "paragraph");
			this.paragraph = paragraph;
			this.characterProperties = new CharacterProperties(this);
		}
		public Paragraph Paragraph { get { return paragraph; } internal set { paragraph = value; } }
		public DocumentModel DocumentModel { get { return paragraph.DocumentModel; } }
		public int StartIndex { get; set; }
		public int Length { get; set; }
		public int CharacterStyleIndex { get; set; }
		public CharacterProperties CharacterProperties { get { return characterProperties; } }
		/// <summary>
		/// Picks the properties that supply the value behind the mask bit. For example, with five
		/// character styles and CharacterStyleIndex 7, the style is out of range and the document
		/// defaults answer. Index 0 is never consulted, because the test is strictly greater than
		/// zero; RangeCharacterStyleModifier turns -1 into 0, which therefore falls straight to the
		/// defaults.
		/// </summary>
		CharacterProperties Properties(CharacterFormattingOptions.Mask mask) {
			if (characterProperties.UseVal(mask))
				return characterProperties;
			CharacterStyleCollection styles = DocumentModel.CharacterStyles;
			if (CharacterStyleIndex > 0 && CharacterStyleIndex < styles.Count && styles[CharacterStyleIndex].CharacterProperties.UseVal(mask))
				return styles[CharacterStyleIndex].CharacterProperties;
			return DocumentModel.DefaultCharacterProperties;
		}
		/// <summary>
		/// Each getter resolves through Properties, but each setter writes the range's own
		/// properties, whatever the style holds.
		/// </summary>
		public string FontName { get { return Properties(CharacterFormattingOptions.Mask.UseFontName).FontName; } set { characterProperties.FontName = value; } }
		public int FontSize { get { return Properties(CharacterFormattingOptions.Mask.UseFontSize).FontSize; } set { characterProperties.FontSize = value; } }
		public bool FontBold { get { return Properties(CharacterFormattingOptions.Mask.UseFontBold).FontBold; } set { characterProperties.FontBold = value; } }
		public bool FontItalic { get { return Properties(CharacterFormattingOptions.Mask.UseFontItalic).FontItalic; } set { characterProperties.FontItalic = value; } }
		public bool AllCaps { get { return Properties(CharacterFormattingOptions.Mask.UseAllCaps).AllCaps; } set { characterProperties.AllCaps = value; } }
		public bool UnderlineWordsOnly { get { return Properties(CharacterFormattingOptions.Mask.UseUnderlineWordsOnly).UnderlineWordsOnly; } set { characterProperties.UnderlineWordsOnly = value; } }
		public bool StrikeoutWordsOnly { get { return Properties(CharacterFormattingOptions.Mask.UseStrikeoutWordsOnly).StrikeoutWordsOnly; } set { characterProperties.StrikeoutWordsOnly = value; } }
		public int FontUnderlineType { get { return Properties(CharacterFormattingOptions.Mask.UseFontUnderlineType).FontUnderlineType; } set { characterProperties.FontUnderlineType = value; } }
		public int FontStrikeoutType { get { return Properties(CharacterFormattingOptions.Mask.UseFontStrikeoutType).FontStrikeoutType; } set { characterProperties.FontStrikeoutType = value; } }
		public Color ForeColor { get { return Properties(CharacterFormattingOptions.Mask.UseForeColor).ForeColor; } set { characterProperties.ForeColor = value; } }
		public Color BackColor { get { return Properties(CharacterFormattingOptions.Mask.UseBackColor).BackColor; } set { characterProperties.BackColor = value; } }
		public Color UnderlineColor { get { return Properties(CharacterFormattingOptions.Mask.UseUnderlineColor).UnderlineColor; } set { characterProperties.UnderlineColor = value; } }
		public Color StrikeoutColor { get { return Properties(CharacterFormattingOptions.Mask.UseStrikeoutColor).StrikeoutColor; } set { characterProperties.StrikeoutColor = value; } }
		public CharacterFormattingScript Script { get { return Properties(CharacterFormattingOptions.Mask.UseScript).Script; } set { characterProperties.Script = value; } }
		/// <summary>
		/// The index of the range's font in the document's font cache.
		/// </summary>
		public int FontCacheIndex { get { return DocumentModel.FontCache.CalcFontIndex(FontName, FontSize, FontBold, FontItalic); } }
		/// <summary>
		/// The buffer passed in must be the one StartIndex refers to; Measure passes the piece
		/// table's GrowBuffer.
		/// </summary>
		public virtual string GetText(StringBuilder growBuffer) {
			return growBuffer.ToString(StartIndex, Length);
		}
		/// <summary>
		/// The characters from offset from to offset to, both included.
		/// </summary>
		public virtual string GetText(StringBuilder growBuffer, int from, int to) {
			// Offsets are relative to the range and inclusive. For example, StartIndex 10, from 2
			// and to 4 give ToString(12, 3), which is buffer characters 12 through 14.
			return growBuffer.ToString(StartIndex + from, to - from + 1);
		}
		public virtual string GetPlainText(StringBuilder growBuffer) {
			return GetText(growBuffer);
		}
		protected internal virtual string GetPlainText(StringBuilder growBuffer, int from, int to) {
			return GetText(growBuffer, from, to);
		}
		/// <summary>
		/// Ranges join when the second continues the first in the buffer with the same formatting.
		/// </summary>
		public virtual bool CanJoinWith(TextRangeBase nextRange) {
			if (nextRange == null)
				Exceptions.ThrowArgumentException("nextRange", nextRange);
			// Contiguity means the first range ends exactly where the next begins: StartIndex 10
			// with Length 5 joins only a range starting at 15. Formatting is compared by the
			// properties' Index values, not value by value, and both ranges must be of the same
			// concrete type.
			return nextRange.GetType() == GetType() && StartIndex + Length == nextRange.StartIndex &&
				CharacterStyleIndex == nextRange.CharacterStyleIndex && characterProperties.Index == nextRange.characterProperties.Index;
		}
		/// <summary>
		/// Compares resolved values, so a range whose bold comes from its style matches one that
		/// sets bold itself.
		/// </summary>
		public bool MatchFormatting(CharacterFormattingInfo info) {
			return GetFormattingInfo().Equals(info);
		}
		public CharacterFormattingInfo GetFormattingInfo() {
			CharacterFormattingInfo info = new CharacterFormattingInfo();
			// Every value is read through the resolving getters, so the info reflects what the
			// range shows rather than what it stores.
			info.FontName = FontName; info.FontSize = FontSize; info.FontBold = FontBold; info.FontItalic = FontItalic;
			info.AllCaps = AllCaps; info.UnderlineWordsOnly = UnderlineWordsOnly; info.StrikeoutWordsOnly = StrikeoutWordsOnly;
			info.FontUnderlineType = FontUnderlineType; info.FontStrikeoutType = FontStrikeoutType; info.ForeColor = ForeColor;
			info.BackColor = BackColor; info.UnderlineColor = UnderlineColor; info.StrikeoutColor = StrikeoutColor; info.Script = Script;
			return info;
		}
		/// <summary>
		/// Sets every value of the range's own formatting to the given ones.
		/// </summary>
		public void ApplyFormatting(CharacterFormattingInfo info) {
			// Each assignment goes through a setter, so all fourteen values end up in the range's
			// own properties.
			FontName = info.FontName; FontSize = info.FontSize; FontBold = info.FontBold; FontItalic = info.FontItalic;
			AllCaps = info.AllCaps; UnderlineWordsOnly = info.UnderlineWordsOnly; StrikeoutWordsOnly = info.StrikeoutWordsOnly;
			FontUnderlineType = info.FontUnderlineType; FontStrikeoutType = info.FontStrikeoutType; ForeColor = info.ForeColor;
			BackColor = info.BackColor; UnderlineColor = info.UnderlineColor; StrikeoutColor = info.StrikeoutColor; Script = info.Script;
		}
		internal void CopyFormattingFrom(TextRangeBase range) {
			// Copies the style index and the own properties as stored, not the resolved values, so
			// the copy keeps inheriting from the same style.
			CharacterStyleIndex = range.CharacterStyleIndex;
			characterProperties.CopyFrom(range.characterProperties);
		}
		/// <summary>
		/// Measures the range's text from the box's start to its end offset in the range's font.
		/// </summary>
		protected internal virtual void Measure(BoxInfo boxInfo, IObjectMeasurer measurer) {
			// The box's start and end offsets are inclusive offsets into this range, matching the
			// three-argument GetText.
			string text = GetText(DocumentModel.PieceTable.GrowBuffer, boxInfo.StartPos.Offset, boxInfo.EndPos.Offset);
			measurer.MeasureText(boxInfo, text, DocumentModel.FontCache[FontCacheIndex]);
		}
		/// <summary>
		/// Each subclass implements these by passing itself to the exporter, which selects the
		/// overload for its type.
		/// </summary>
		public abstract void Export(WebControl parent, IHtmlContentExporter exporter);
		public abstract void Export(RtfBuilder rtfBuilder, IRtfContentExporter exporter);
		/// <summary>
		/// Property changes need no reaction from a range.
		/// </summary>
		void ICharacterPropertiesContainer.OnCharacterPropertiesChanged() {
		}
		IndexChangedHistoryItemCore ICharacterPropertiesContainer.CreateCharacterPropertiesChangedHistoryItem() {
			return new IndexChangedHistoryItem(characterProperties);
		}
	}
	/// <summary>
	/// A run of text.
	/// </summary>
	public class TextRange : TextRangeBase {
		/// <summary>
		/// The text itself is not copied; the range only records where it lies in the buffer.
		/// </summary>
		public TextRange(Paragraph paragraph, int startIndex, int length) : base(paragraph) {
			StartIndex = startIndex;
			Length = length;
		}
		public override void Export(WebControl parent, IHtmlContentExporter exporter) {
			exporter.Export(parent, this);
		}
		public override void Export(RtfBuilder rtfBuilder, IRtfContentExporter exporter) {
			exporter.Export(rtfBuilder, this);
		}
	}
	/// <summary>
	/// A paragraph's mark: one character, never joined with other ranges, with no plain text.
	/// </summary>
	public class ParagraphRange : TextRangeBase {
		public ParagraphRange(Paragraph paragraph) : base(paragraph) {
			// A paragraph mark always spans one character; StartIndex keeps its default unless it
			// is set afterwards.
			Length = 1;
		}
		public override bool CanJoinWith(TextRangeBase nextRange) {
			// Never joining keeps each paragraph's mark a separate range, even next to text with
			// the same formatting.
			return false;
		}
		protected internal override void Measure(BoxInfo boxInfo, IObjectMeasurer measurer) {
			// The mark is measured as a paragraph mark, not as text in a font.
			measurer.MeasureParagraphMark(boxInfo);
		}
		public override string GetPlainText(StringBuilder growBuffer) {
			// Plain text leaves the mark out, while GetText still returns its buffer character.
			return String.Empty;
		}
		protected internal override string GetPlainText(StringBuilder growBuffer, int from, int to) {
			return String.Empty;
		}
		public override void Export(WebControl parent, IHtmlContentExporter exporter) {
			exporter.Export(parent, this);
		}
		public override void Export(RtfBuilder rtfBuilder, IRtfContentExporter exporter) {
			exporter.Export(rtfBuilder, this);
		}
	}
	/// <summary>
	/// Holds the piece table's ranges, indexed by RangeIndex; Selection reads them in paragraph
	/// order to turn a range index into a log position.
	/// </summary>
	public class TextRangeCollection : IndexedList<TextRangeBase, RangeIndex> {
	}
}
