/*
 * Parses RTF text into a DocumentModel. RtfImporter.Import walks the string one character at a
 * time: it pushes and pops parser states on braces, turns backslash sequences into keywords,
 * control symbols or decoded characters, and hands plain text to the current destination. Each
 * destination type decides what its group means: DefaultDestination inserts text and applies
 * formatting through a static keyword table, while the skip, shape property and picture
 * destinations collect or drop their group's content. Paragraph, cell and row ends go to the
 * importer's RtfTableReader, and the mark for a \par is held as pending and inserted only when
 * more content follows. The importer's Position, read index and pending mark are shared by all
 * destinations, so keyword handlers can move the read index, switch the destination and write into
 * the document.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum RtfParsingState { Normal }
	/// <summary>
	/// Handlers get the parameter as ReadControl parsed it: parameterValue is 0 whenever
	/// hasParameter is false, so a handler that must tell \b from \b0 has to look at hasParameter.
	/// </summary>
	public delegate void TranslateKeywordHandler(RtfImporter importer, int parameterValue, bool hasParameter);
	public delegate void TranslateControlCharHandler(RtfImporter importer, char ch);
	/// <summary>
	/// Maps a control word, without its backslash, to its handler; the default string comparer is
	/// case-sensitive, and Dictionary.Add throws on a second entry for the same keyword.
	/// </summary>
	public class KeywordTranslatorTable : Dictionary<string, TranslateKeywordHandler> {
	}
	public class ControlCharTranslatorTable : Dictionary<char, TranslateControlCharHandler> {
	}
	/// <summary>
	/// The paragraph formatting read so far: layout values and whether the paragraph is in a
	/// table, and at which nesting level.
	/// </summary>
	public class RtfParagraphFormattingInfo {
		/// <summary>
		/// NestingLevel starts at 1, the same value \pard restores, so a fresh paragraph counts as
		/// top level even though InTableParagraph is false.
		/// </summary>
		public RtfParagraphFormattingInfo() {
			NestingLevel = 1;
		}
		public ParagraphAlignment Alignment { get; set; }
		public int LeftIndent { get; set; }
		public int RightIndent { get; set; }
		public int FirstLineIndent { get; set; }
		public int SpacingBefore { get; set; }
		public int SpacingAfter { get; set; }
		public bool InTableParagraph { get; set; }
		public int NestingLevel { get; set; }
		/// <summary>
		/// DestinationBase.Clone uses this copy, so a nested group can set its own paragraph values
		/// without changing those of the enclosing group.
		/// </summary>
		public RtfParagraphFormattingInfo Clone() {
			return (RtfParagraphFormattingInfo)MemberwiseClone();
		}
	}
	/// <summary>
	/// A picture read from RTF.
	/// </summary>
	public class RtfImageInfo {
		public RtfImageInfo(Image image) {
			Image = image;
		}
		public Image Image { get; private set; }
	}
	public class RtfTableCollection : List<RtfTable> {
		/// <summary>
		/// Null when the collection is empty rather than throwing.
		/// </summary>
		public RtfTable First { get { return Count > 0 ? this[0] : null; } }
	}
	/// <summary>
	/// Where the text and control words of an RTF group go. Each group works on a copy of the
	/// destination it opened in; the copy carries the character and paragraph formatting.
	/// </summary>
	public abstract class DestinationBase : IDisposable {
		readonly RtfImporter importer;
		/// <summary>
		/// Each destination owns its formatting objects; Clone replaces them with copies, so a
		/// clone never shares them with its source.
		/// </summary>
		CharacterFormattingInfo characterFormattingInfo = new CharacterFormattingInfo();
		RtfParagraphFormattingInfo paragraphFormattingInfo = new RtfParagraphFormattingInfo();
		int groupLevel;
		protected DestinationBase(RtfImporter importer) {
			this.importer = importer;
		}
		public RtfImporter Importer { get { return importer; } }
		public CharacterFormattingInfo CharacterFormattingInfo { get { return characterFormattingInfo; } }
		public RtfParagraphFormattingInfo ParagraphFormattingInfo { get { return paragraphFormattingInfo; } }
		/// <summary>
		/// Returning null makes ProcessKeyword report every keyword as unhandled and
		/// ProcessControlChar ignore every control symbol.
		/// </summary>
		protected abstract KeywordTranslatorTable KeywordHT { get; }
		protected abstract ControlCharTranslatorTable ControlCharHT { get; }
		/// <summary>
		/// Subclasses return a fresh instance of their own type; Clone then copies the formatting
		/// and group level onto it, so CreateClone need not.
		/// </summary>
		protected abstract DestinationBase CreateClone();
		/// <summary>
		/// The document's text destination, the bottom of the importer's group stack.
		/// </summary>
		protected DefaultDestination DefaultDestination {
			get {
				// Keeps the last DefaultDestination met while enumerating SavedStates, so the
				// result depends on that collection's enumeration order; it is null when no saved
				// state holds one.
				DefaultDestination result = null;
				foreach (DestinationBase destination in importer.StateManager.SavedStates)
					result = destination as DefaultDestination ?? result;
				return result;
			}
		}
		public DestinationBase Clone() {
			DestinationBase result = CreateClone();
			result.characterFormattingInfo = characterFormattingInfo.Clone();
			result.paragraphFormattingInfo = paragraphFormattingInfo.Clone();
			result.groupLevel = groupLevel;
			return result;
		}
		public void IncreaseGroupLevel() {
			groupLevel++;
		}
		/// <summary>
		/// Returns false, doing nothing, when there is no table or the keyword is absent from it;
		/// ReadControl ignores the result, so unknown keywords are dropped silently.
		/// </summary>
		public virtual bool ProcessKeyword(string keyword, int parameterValue, bool hasParameter) {
			TranslateKeywordHandler handler;
			if (KeywordHT == null || !KeywordHT.TryGetValue(keyword, out handler))
				return false;
			handler(importer, parameterValue, hasParameter);
			return true;
		}
		public virtual void ProcessControlChar(char ch) {
			TranslateControlCharHandler handler;
			if (ControlCharHT != null && ControlCharHT.TryGetValue(ch, out handler))
				handler(importer, ch);
		}
		public virtual void ProcessChar(char ch) {
		}
		public virtual void NestedGroupFinished(DestinationBase nestedDestination) {
		}
		/// <summary>
		/// \binN: the next N bytes are binary data, not RTF.
		/// </summary>
		public static void OnBinKeyword(RtfImporter importer, int parameterValue, bool hasParameter) {
			// \bin with no number skips nothing; the bytes are passed over by moving the
			// importer's read index, so they never reach a destination.
			importer.SkipBinaryData(hasParameter ? parameterValue : 0);
		}
		public virtual void Dispose() {
		}
	}
	/// <summary>
	/// Skips its group: text and control words have no effect.
	/// </summary>
	public class SkipDestination : DestinationBase {
		public SkipDestination(RtfImporter importer) : base(importer) {
		}
		protected override KeywordTranslatorTable KeywordHT { get { return null; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		/// <summary>
		/// The clone is again a SkipDestination, so a copy taken from it keeps dropping content.
		/// </summary>
		protected override DestinationBase CreateClone() {
			return new SkipDestination(Importer);
		}
	}
	/// <summary>
	/// A shape property group: {\sn name}{\sv value}. A picture value ("pib") is read as an image.
	/// </summary>
	public class ShapePropertyDestination : DestinationBase {
		public class ShapePropertyInfo {
			public string Name { get; set; }
			public object Value { get; set; }
		}
		/// <summary>
		/// Filled by NestedGroupFinished from the name, value and picture groups inside this one; a
		/// clone starts with an empty one.
		/// </summary>
		readonly ShapePropertyInfo propertyInfo = new ShapePropertyInfo();
		readonly StringBuilder text = new StringBuilder();
		public ShapePropertyDestination(RtfImporter importer) : base(importer) {
		}
		public ShapePropertyInfo PropertyInfo { get { return propertyInfo; } }
		protected override KeywordTranslatorTable KeywordHT { get { return null; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override DestinationBase CreateClone() {
			ShapePropertyDestination result = new ShapePropertyDestination(Importer);
			return result;
		}
		/// <summary>
		/// \sn and \sv turn the rest of the current group into a text destination that collects the
		/// name or the value; \pict turns it into a picture destination; other keywords have no
		/// effect.
		/// </summary>
		public override bool ProcessKeyword(string keyword, int parameterValue, bool hasParameter) {
			if (keyword == "sn" || keyword == "sv") {
				Importer.Destination = new ShapePropertyTextDestination(Importer, keyword == "sn");
				return true;
			}
			if (keyword == "pict") {
				Importer.Destination = new PictureDestination(Importer);
				return true;
			}
			return false;
		}
		/// <summary>
		/// A name replaces any earlier name; a text value is kept only if no value is set yet,
		/// while a decoded picture always replaces the value, text included; a picture that fails
		/// to decode leaves the value as it was.
		/// </summary>
		public override void NestedGroupFinished(DestinationBase nestedDestination) {
			ShapePropertyTextDestination textDestination = nestedDestination as ShapePropertyTextDestination;
			if (textDestination != null) {
				if (textDestination.IsName)
					propertyInfo.Name = textDestination.Text;
				else if (propertyInfo.Value == null)
					propertyInfo.Value = textDestination.Text;
			}
			PictureDestination picture = nestedDestination as PictureDestination;
			if (picture != null && picture.Image != null)
				propertyInfo.Value = new RtfImageInfo(picture.Image);
		}
	}
	public class ShapePropertyTextDestination : DestinationBase {
		readonly StringBuilder text = new StringBuilder();
		public ShapePropertyTextDestination(RtfImporter importer, bool isName) : base(importer) {
			IsName = isName;
		}
		public bool IsName { get; private set; }
		public string Text { get { return text.ToString(); } }
		protected override KeywordTranslatorTable KeywordHT { get { return null; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override DestinationBase CreateClone() {
			return new ShapePropertyTextDestination(Importer, IsName);
		}
		/// <summary>
		/// Only \pict is acted on; any other keyword is dropped, so Text holds only plain
		/// characters.
		/// </summary>
		public override bool ProcessKeyword(string keyword, int parameterValue, bool hasParameter) {
			if (keyword != "pict")
				return false;
			Importer.Destination = new PictureDestination(Importer);
			return true;
		}
		public override void ProcessChar(char ch) {
			text.Append(ch);
		}
		public override void NestedGroupFinished(DestinationBase nestedDestination) {
			PictureDestination picture = nestedDestination as PictureDestination;
			if (picture != null && picture.Image != null)
				ImageInfo = new RtfImageInfo(picture.Image);
		}
		public RtfImageInfo ImageInfo { get; private set; }
	}
	/// <summary>
	/// A picture group: its data in hex digits, read as an image.
	/// </summary>
	public class PictureDestination : DestinationBase {
		/// <summary>
		/// The picture data's hex digits in order; ProcessChar drops everything else in the group,
		/// including line breaks between the digits.
		/// </summary>
		readonly StringBuilder hex = new StringBuilder();
		public PictureDestination(RtfImporter importer) : base(importer) {
		}
		protected override KeywordTranslatorTable KeywordHT { get { return null; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override DestinationBase CreateClone() {
			return new PictureDestination(Importer);
		}
		/// <summary>
		/// Claims every keyword, so picture property words are consumed without effect.
		/// </summary>
		public override bool ProcessKeyword(string keyword, int parameterValue, bool hasParameter) {
			return true;
		}
		public override void ProcessChar(char ch) {
			if (Uri.IsHexDigit(ch))
				hex.Append(ch);
		}
		/// <summary>
		/// Decoded again on each read: digits are taken in pairs and a trailing odd digit is
		/// ignored, so "1A2B3" gives the bytes 1A and 2B; fewer than two digits, or bytes Bitmap
		/// rejects with ArgumentException, give null.
		/// </summary>
		public Image Image {
			get {
				if (hex.Length < 2)
					return null;
				byte[] data = new byte[hex.Length / 2];
				for (int i = 0; i < data.Length; i++)
					data[i] = byte.Parse(hex.ToString(i * 2, 2), NumberStyles.HexNumber);
				try {
					return new Bitmap(new MemoryStream(data));
				}
				catch (ArgumentException) {
					return null;
				}
			}
		}
	}
	/// <summary>
	/// The document's text: characters go in at the importer's position with the current
	/// character formatting, and paragraph, cell and row ends go through the table reader.
	/// </summary>
	public class DefaultDestination : DestinationBase {
		/// <summary>
		/// Built once and shared by every DefaultDestination and MailMergeDefaultDestination;
		/// adding a keyword that is already present makes Add throw while the type initializes.
		/// </summary>
		static readonly KeywordTranslatorTable keywordHT = CreateKeywordTable();
		static KeywordTranslatorTable CreateKeywordTable() {
			KeywordTranslatorTable result = new KeywordTranslatorTable();
			result.Add("par", (importer, value, has) => Default(importer).InsertParagraph(importer));
			result.Add("pard", (importer, value, has) => Default(importer).OnResetParagraphPropertiesKeyword(importer, value, has));
			// \plain copies a new CharacterFormattingInfo into the Position's formatting, keeping
			// the same object.
			result.Add("plain", (importer, value, has) => Reset(importer.Position.CharacterFormattingInfo));
			// Toggle words switch on with no parameter or a nonzero one, and off with 0: \b and
			// \b1 set bold, \b0 clears it.
			result.Add("b", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontBold = !has || value != 0);
			result.Add("i", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontItalic = !has || value != 0);
			result.Add("caps", (importer, value, has) => importer.Position.CharacterFormattingInfo.AllCaps = !has || value != 0);
			result.Add("strike", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontStrikeoutType = !has || value != 0 ? CharacterStrikeoutType.SingleLine : CharacterStrikeoutType.None);
			result.Add("ul", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontUnderlineType = !has || value != 0 ? CharacterUnderlineType.Single : CharacterUnderlineType.None);
			result.Add("ulnone", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontUnderlineType = CharacterUnderlineType.None);
			result.Add("sub", (importer, value, has) => importer.Position.CharacterFormattingInfo.Script = CharacterFormattingScript.Subscript);
			result.Add("super", (importer, value, has) => importer.Position.CharacterFormattingInfo.Script = CharacterFormattingScript.Superscript);
			result.Add("nosupersub", (importer, value, has) => importer.Position.CharacterFormattingInfo.Script = CharacterFormattingScript.Normal);
			// \fs is in half-points and integer division halves it: \fs24 gives 12, \fs23 gives
			// 11, and \fs alone gives 12.
			result.Add("fs", (importer, value, has) => importer.Position.CharacterFormattingInfo.FontSize = has ? value / 2 : 12);
			// Paragraph words change the current destination's ParagraphFormattingInfo, while the
			// character words above change the Position's formatting.
			result.Add("ql", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.Alignment = ParagraphAlignment.Left);
			result.Add("qc", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.Alignment = ParagraphAlignment.Center);
			result.Add("qr", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.Alignment = ParagraphAlignment.Right);
			result.Add("qj", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.Alignment = ParagraphAlignment.Justify);
			// Indents and spacing arrive in twips and are converted; a word with no number sets 0.
			result.Add("li", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.LeftIndent = TwipsToDocuments(value));
			result.Add("ri", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.RightIndent = TwipsToDocuments(value));
			result.Add("fi", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.FirstLineIndent = TwipsToDocuments(value));
			result.Add("sb", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.SpacingBefore = TwipsToDocuments(value));
			result.Add("sa", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.SpacingAfter = TwipsToDocuments(value));
			result.Add("tab", (importer, value, has) => importer.Destination.ProcessChar('\t'));
			result.Add("line", (importer, value, has) => importer.Destination.ProcessChar('\u000B'));
			result.Add("page", (importer, value, has) => importer.Destination.ProcessChar('\u000C'));
			result.Add("column", (importer, value, has) => importer.Destination.ProcessChar('\u000E'));
			result.Add("emdash", (importer, value, has) => importer.Destination.ProcessChar('\u2014'));
			result.Add("endash", (importer, value, has) => importer.Destination.ProcessChar('\u2013'));
			result.Add("u", (importer, value, has) => importer.OnUnicodeKeyword(value));
			result.Add("ansicpg", (importer, value, has) => importer.OnCodePageKeyword(value));
			// \intbl marks the paragraph as in a table; \itapN sets the nesting level, and \itap0
			// takes the paragraph back out of the table.
			result.Add("intbl", (importer, value, has) => importer.Destination.ParagraphFormattingInfo.InTableParagraph = true);
			result.Add("itap", (importer, value, has) => {
				importer.Destination.ParagraphFormattingInfo.NestingLevel = value;
				importer.Destination.ParagraphFormattingInfo.InTableParagraph = value > 0;
			});
			result.Add("cell", (importer, value, has) => Default(importer).EndCell(importer, false));
			result.Add("nestcell", (importer, value, has) => Default(importer).EndCell(importer, true));
			// \row and \nestrow go to the table reader without ending a paragraph; the cell words
			// above insert their own mark.
			result.Add("row", (importer, value, has) => importer.TableReader.OnEndRow());
			result.Add("nestrow", (importer, value, has) => importer.TableReader.OnEndNestedRow());
			result.Add("trowd", (importer, value, has) => importer.TableReader.OnTableRowDefaults());
			result.Add("cellx", (importer, value, has) => importer.TableReader.OnCellxProperty(value));
			result.Add("nesttableprops", (importer, value, has) => importer.TableReader.OnStartNestedTableProperties());
			result.Add("bin", OnBinKeyword);
			result.Add("shpinst", (importer, value, has) => importer.Destination = new ShapeInstanceDestination(importer));
			result.Add("info", (importer, value, has) => importer.Destination = new InfoDestination(importer));
			// Each of these groups is dropped whole by switching to a SkipDestination, so a \pict
			// in body text is skipped here, unlike a \pict inside a shape property.
			foreach (string skipped in new string[] { "fonttbl", "colortbl", "stylesheet", "pict", "header", "footer", "listtable", "listoverridetable", "generator", "nonshppict", "object", "field", "fldinst" })
				result.Add(skipped, (importer, value, has) => importer.Destination = new SkipDestination(importer));
			return result;
		}
		/// <summary>
		/// Throws InvalidCastException if the current destination is not a DefaultDestination; when
		/// called from ReadControl, this table's handlers run only through a DefaultDestination's
		/// ProcessKeyword.
		/// </summary>
		static DefaultDestination Default(RtfImporter importer) {
			return (DefaultDestination)importer.Destination;
		}
		/// <summary>
		/// Twips are 1440 per inch: 720 twips, half an inch, become DocumentsPerInch / 2, rounded
		/// by Math.Round's default to-even rule.
		/// </summary>
		static int TwipsToDocuments(int twips) {
			return (int)Math.Round(twips * (double)Units.DocumentsPerInch / 1440);
		}
		static void Reset(CharacterFormattingInfo info) {
			info.CopyFrom(new CharacterFormattingInfo());
		}
		public DefaultDestination(RtfImporter importer) : base(importer) {
		}
		protected override KeywordTranslatorTable KeywordHT { get { return keywordHT; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override DestinationBase CreateClone() {
			return new DefaultDestination(Importer);
		}
		/// <summary>
		/// \~ becomes a no-break space and \_ a plain hyphen; every other control symbol is
		/// ignored.
		/// </summary>
		public override void ProcessControlChar(char ch) {
			if (ch == '~')
				ProcessChar('\u00A0');
			else if (ch == '_')
				ProcessChar('-');
		}
		/// <summary>
		/// A pending paragraph mark goes in first, so text after a \par opens the next paragraph.
		/// </summary>
		public override void ProcessChar(char ch) {
			Importer.InsertPendingParagraphMark();
			Importer.DocumentModel.PieceTable.AppendText(Importer.Position, ch);
		}
		/// <summary>
		/// Any pending paragraph mark is inserted even when there is no image.
		/// </summary>
		public void InsertImage(RtfImporter importer, RtfImageInfo imageInfo) {
			importer.InsertPendingParagraphMark();
			if (imageInfo != null && imageInfo.Image != null)
				importer.DocumentModel.PieceTable.AppendImage(importer.Position, imageInfo.Image);
		}
		/// <summary>
		/// Parameters are ignored, and only the current destination's settings are reset;
		/// NestingLevel returns to 1 as in the constructor.
		/// </summary>
		public void OnResetParagraphPropertiesKeyword(RtfImporter importer, int parameterValue, bool hasParameter) {
			RtfParagraphFormattingInfo info = importer.Destination.ParagraphFormattingInfo;
			info.Alignment = ParagraphAlignment.Left;
			info.LeftIndent = info.RightIndent = info.FirstLineIndent = info.SpacingBefore = info.SpacingAfter = 0;
			info.InTableParagraph = false;
			info.NestingLevel = 1;
		}
		/// <summary>
		/// Ends the current paragraph: its formatting is applied, the table reader is told; its mark
		/// goes in when anything follows (the importer's pending mark).
		/// </summary>
		public void InsertParagraph(RtfImporter importer) {
			// Order matters: inserting the earlier pending mark first makes \par\par yield an
			// empty paragraph, which is then formatted before a new mark is made pending with the
			// formatting of this moment.
			importer.InsertPendingParagraphMark();
			ApplyParagraphFormatting(importer);
			importer.TableReader.OnEndParagraph();
			importer.SetPendingParagraphMark();
		}
		/// <summary>
		/// Unlike InsertParagraph, the mark goes in at once rather than pending, so a cell's
		/// paragraph is closed even when the cell is the last content.
		/// </summary>
		void EndCell(RtfImporter importer, bool nested) {
			importer.InsertPendingParagraphMark();
			ApplyParagraphFormatting(importer);
			if (nested)
				importer.TableReader.OnEndNestedCell();
			else
				importer.TableReader.OnEndCell();
			InsertParagraphMark(importer);
		}
		static void InsertParagraphMark(RtfImporter importer) {
			importer.DocumentModel.PieceTable.InsertParagraphCore(importer.Position);
		}
		/// <summary>
		/// Writes the current destination's settings onto the paragraph holding Position, replacing
		/// every field it covers.
		/// </summary>
		static void ApplyParagraphFormatting(RtfImporter importer) {
			RtfParagraphFormattingInfo info = importer.Destination.ParagraphFormattingInfo;
			Paragraph paragraph = importer.DocumentModel.PieceTable.Paragraphs[importer.Position.ParagraphIndex];
			paragraph.Alignment = info.Alignment;
			// The inverse of the exporter's: a hanging indent is written with the left indent grown by it.
			paragraph.LeftIndent = info.FirstLineIndent < 0 ? info.LeftIndent + info.FirstLineIndent : info.LeftIndent;
			paragraph.RightIndent = info.RightIndent;
			// Example: LeftIndent 600 with FirstLineIndent -300 gives LeftIndent 300, Hanging and
			// FirstLineIndent 300; FirstLineIndent 300 gives Indented with LeftIndent 600; 0 gives
			// None.
			paragraph.FirstLineIndentType = info.FirstLineIndent < 0 ? ParagraphFirstLineIndent.Hanging : info.FirstLineIndent > 0 ? ParagraphFirstLineIndent.Indented : ParagraphFirstLineIndent.None;
			paragraph.FirstLineIndent = Math.Abs(info.FirstLineIndent);
			paragraph.SpacingBefore = info.SpacingBefore;
			paragraph.SpacingAfter = info.SpacingAfter;
		}
	}
	/// <summary>
	/// The text destination of a mail-merge document.
	/// </summary>
	public class MailMergeDefaultDestination : DefaultDestination {
		public MailMergeDefaultDestination(RtfImporter importer) : base(importer) {
		}
		protected override DestinationBase CreateClone() {
			return new MailMergeDefaultDestination(Importer);
		}
	}
	/// <summary>
	/// Reads RTF into a document model: groups open and close destinations, control words go to
	/// the current destination, and text goes in at Position.
	/// </summary>
	public class RtfImporter : IDisposable {
		readonly DocumentModel documentModel;
		/// <summary>
		/// One position shared by every destination and the table reader; character keywords write
		/// into its CharacterFormattingInfo.
		/// </summary>
		readonly InputPosition position = new InputPosition();
		readonly RtfParserStateManager stateManager;
		readonly RtfTableReader tableReader;
		string rtf;
		int index;
		int skipCount;
		/// <summary>
		/// Formatting for the paragraph mark owed by the last \par, or null when none is owed.
		/// </summary>
		CharacterFormattingInfo pendingParagraphMark;
		/// <summary>
		/// Turns \'hh bytes into characters, Windows-1252 until \ansicpg replaces it; a Decoder
		/// keeps state between calls.
		/// </summary>
		Decoder decoder = Encoding.GetEncoding(1252).GetDecoder();
		public RtfImporter(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			this.stateManager = CreateParserStateManager();
			this.tableReader = new RtfTableReader(this);
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public InputPosition Position { get { return position; } }
		public RtfParserStateManager StateManager { get { return stateManager; } }
		public RtfTableReader TableReader { get { return tableReader; } }
		public DestinationBase Destination { get { return stateManager.Destination; } set { stateManager.Destination = value; } }
		protected virtual RtfParserStateManager CreateParserStateManager() {
			return new RtfParserStateManager(this);
		}
		public static void ThrowInvalidRtfFile() {
			throw new ArgumentException("Invalid RTF file");
		}
		/// <summary>
		/// Reads RTF text into the document, starting at its beginning.
		/// </summary>
		public void Import(string rtf) {
			this.rtf = rtf;
			// Position, paragraph index and pending mark are reset on each call.
			position.LogPosition = documentModel.PieceTable.DocumentStartLogPosition;
			position.ParagraphIndex = new ParagraphIndex(0);
			pendingParagraphMark = null;
			// EndUpdate sits in finally, so an exception from ThrowInvalidRtfFile or a parse error
			// still closes the update.
			documentModel.BeginUpdate();
			try {
				// index is a field that this loop, ReadControl and SkipBinaryData all advance, so
				// a control word can move the loop past data.
				for (index = 0; index < rtf.Length; ) {
					char ch = rtf[index++];
					switch (ch) {
						case '{': stateManager.PushState(); break;
						case '}':
							// When SavedStates holds one state or none, a '}' throws
							// ArgumentException instead of popping.
							if (stateManager.SavedStates.Count <= 1)
								ThrowInvalidRtfFile();
							stateManager.PopState();
							break;
						case '\\': ReadControl(); break;
						// Raw line breaks are not text; a backslash before one counts as \par in
						// ReadControl.
						case '\r': case '\n': break;
						default: ProcessChar(ch); break;
					}
				}
			}
			finally {
				documentModel.EndUpdate();
			}
		}
		void ProcessChar(char ch) {
			if (skipCount > 0)
				skipCount--;
			else
				Destination.ProcessChar(ch);
		}
		void ReadControl() {
			if (index >= rtf.Length)
				ThrowInvalidRtfFile();
			char ch = rtf[index];
			// A non-letter after the backslash is a control symbol: escaped braces and backslash
			// become text, \'hh is a code-page byte, \* is ignored, and the rest go to
			// ProcessControlChar.
			if (!char.IsLetter(ch)) {
				index++;
				if (ch == '\\' || ch == '{' || ch == '}')
					ProcessChar(ch);
				else if (ch == '\'' && index + 2 <= rtf.Length) {
					char[] chars = new char[2];
					// GetChars may return 0 characters for the lead byte of a double-byte code
					// page and give the whole character with the trail byte; each decoded
					// character is counted against skipCount.
					int count = decoder.GetChars(new byte[] { byte.Parse(rtf.Substring(index, 2), NumberStyles.HexNumber) }, 0, 1, chars, 0);
					for (int i = 0; i < count; i++)
						ProcessChar(chars[i]);
					index += 2;
				}
				else if (ch == '\r' || ch == '\n')
					Destination.ProcessKeyword("par", 0, false);
				else if (ch != '*')
					Destination.ProcessControlChar(ch);
				return;
			}
			int start = index;
			// Keyword letters, then an optional '-' and digits, then one space delimiter are
			// consumed; "\li-360 x" gives li, -360 and true, and leaves index at x.
			while (index < rtf.Length && char.IsLetter(rtf[index]))
				index++;
			string keyword = rtf.Substring(start, index - start);
			int parameterStart = index;
			if (index < rtf.Length && rtf[index] == '-')
				index++;
			while (index < rtf.Length && char.IsDigit(rtf[index]))
				index++;
			// A '-' with no digits after it is consumed but gives no parameter, so the handler
			// sees 0 and false.
			bool hasParameter = index > parameterStart && rtf[index - 1] != '-';
			int parameter = hasParameter ? int.Parse(rtf.Substring(parameterStart, index - parameterStart), CultureInfo.InvariantCulture) : 0;
			if (index < rtf.Length && rtf[index] == ' ')
				index++;
			Destination.ProcessKeyword(keyword, parameter, hasParameter);
		}
		/// <summary>
		/// \uN: the character with code N (negative for codes above 32767); the one character
		/// after it is its fallback and is skipped.
		/// </summary>
		internal void OnUnicodeKeyword(int value) {
			Destination.ProcessChar((char)(value < 0 ? value + 65536 : value));
			// Set after the character is sent, so the next character read, not this one, is the
			// fallback that gets dropped.
			skipCount = 1;
		}
		/// <summary>
		/// \ansicpgN: the code page of the \'hh bytes; a lead byte of a double-byte page waits
		/// for its trail byte.
		/// </summary>
		internal void OnCodePageKeyword(int codePage) {
			// A new decoder drops any lead byte the old one held.
			decoder = Encoding.GetEncoding(codePage).GetDecoder();
		}
		/// <summary>
		/// The exporter ends every paragraph with \par, the document's last one too: the mark of a \par goes in
		/// only when something follows it, with the character formatting it had, so the last \par opens no
		/// new paragraph.
		/// </summary>
		internal void SetPendingParagraphMark() {
			// A clone, so later changes to the formatting at Position leave the mark's formatting
			// as it was when \par was read.
			pendingParagraphMark = position.CharacterFormattingInfo.Clone();
		}
		/// <summary>
		/// Example: "\b x\par\b0 y" makes the mark pending as bold; reading 'y' inserts the bold
		/// mark, then 'y' goes in plain.
		/// </summary>
		internal void InsertPendingParagraphMark() {
			if (pendingParagraphMark == null)
				return;
			CharacterFormattingInfo current = position.CharacterFormattingInfo;
			// The pending formatting is swapped in only for the insert and the current formatting
			// is restored afterwards, so the text after the mark keeps its own formatting.
			position.CharacterFormattingInfo = pendingParagraphMark;
			pendingParagraphMark = null;
			documentModel.PieceTable.InsertParagraphCore(position);
			position.CharacterFormattingInfo = current;
		}
		internal void SkipBinaryData(int count) {
			// Clamped to the end of the text, so a count that runs past it ends the import loop.
			index = Math.Min(rtf.Length, index + count);
		}
		public void Dispose() {
			stateManager.Dispose();
		}
	}
}
