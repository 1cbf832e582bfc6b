/*
 * Turns a document model's paragraphs into one RTF group string. Export clears the reused
 * RtfBuilder, opens a group and handles each paragraph in turn. For each paragraph it writes the
 * paragraph and character reset commands and the paragraph properties. It then writes either each
 * text range, passing itself to the range as its IRtfContentExporter, or, when the paragraph has
 * no ranges before its end index, the paragraph's own character properties. The end-of-paragraph
 * command comes last. Font and color commands carry indices taken from the IRtfExportHelper, and
 * many commands are skipped when they hold default values, which relies on the reset commands
 * written before each paragraph.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native {
	public class RtfExporter : IRtfContentExporter {

		#region Static
		const int DefaultParagraphFirstLineIndent = 0;
		const int DefaultParagraphLeftIndent = 0;
		const int DefaultParagraphRightIndent = 0;
		const bool DefaultSuppressHyphenation = true;

		/// <summary>
		/// AtLeast and Exactly spacing write a multiple flag of 0, so the line value is read as
		/// twips. Double, Sesquialteral and Multiple write 1, so the value is read relative to
		/// single spacing (240).
		/// </summary>
		const int AtLeastLineSpacingMultiple = 0;
		const int ExactlyLineSpacingMultiple = 0;
		const int MultipleLineSpacing = 1;
		/// <summary>
		/// With the multiple flag set to 1, 480 is double spacing, 360 is one and a half, and 240
		/// is single spacing. Multiple spacing scales the single value.
		/// </summary>
		const int DoubleIntervalRtfLineSpacingValue = 0x1E0;
		const int SesquialteralIntervalRtfLineSpacingValue = 0x168;
		const int SingleIntervalRtfLineSpacingValue = 0xF0;

		const int DefaultParagraphSpacingBefore = 0;
		const int DefaultParagraphSpacingAfter = 0;

		/// <summary>
		/// 24 half-points is 12 points. WriteFontSize writes nothing for this size.
		/// </summary>
		const int DefaultRtfFontSize = 12 * 2; // FontSize in Rtf is specified in half-points

		/// <summary>
		/// Characters that WriteText replaces with raw RTF instead of writing as text. The em, en
		/// and four-per-em spaces become a plain space, U+001F is dropped, and the vertical tab,
		/// form feed, U+000E, no-break space and tab become control words. The trailing space ends
		/// each control word.
		/// </summary>
		static Dictionary<char, string> specialMarks;
		/// <summary>
		/// Maps an underline type id to its control word. Id 0 maps to an empty string, and
		/// WriteFontUnderline falls back to entry 1 for ids that are missing or map to empty.
		/// </summary>
		static Dictionary<int, string> defaultUnderlineTypes;
		static RtfExporter() {
			specialMarks = new Dictionary<char, string>();
			specialMarks.Add('\u2003', " ");
			specialMarks.Add('\u2002', " ");
			specialMarks.Add('\u001F', string.Empty);
			specialMarks.Add('\u000B', "\\line ");
			specialMarks.Add('\u000C', "\\page ");
			specialMarks.Add('\u000E', "\\column ");
			specialMarks.Add('\u00A0', "\\~");
			specialMarks.Add('\u2005', " ");

			specialMarks.Add('\t', "\\tab ");

			defaultUnderlineTypes = new Dictionary<int, string>();
			defaultUnderlineTypes.Add(0, string.Empty);
			defaultUnderlineTypes.Add(1, RtfExportSR.FontUnderline);
			defaultUnderlineTypes.Add(2, RtfExportSR.FontUnderlineDotted);
			defaultUnderlineTypes.Add(3, RtfExportSR.FontUnderlineDashed);
			defaultUnderlineTypes.Add(4, RtfExportSR.FontUnderlineDashDotted);
			defaultUnderlineTypes.Add(5, RtfExportSR.FontUnderlineDashDotDotted);
			defaultUnderlineTypes.Add(6, RtfExportSR.FontUnderlineDouble);
			defaultUnderlineTypes.Add(7, RtfExportSR.FontUnderlineHeavyWave);
			defaultUnderlineTypes.Add(8, RtfExportSR.FontUnderlineLongDashed);
			defaultUnderlineTypes.Add(9, RtfExportSR.FontUnderlineThickSingle);
			defaultUnderlineTypes.Add(10, RtfExportSR.FontUnderlineThickDotted);
			defaultUnderlineTypes.Add(11, RtfExportSR.FontUnderlineThickDashed);
			defaultUnderlineTypes.Add(12, RtfExportSR.FontUnderlineThickDashDotted);
			defaultUnderlineTypes.Add(13, RtfExportSR.FontUnderlineThickDashDotDotted);
			defaultUnderlineTypes.Add(14, RtfExportSR.FontUnderlineThickLongDashed);
			defaultUnderlineTypes.Add(15, RtfExportSR.FontUnderlineDoubleWave);
			defaultUnderlineTypes.Add(16, RtfExportSR.FontUnderlineWave);
		}
		#endregion

		/// <summary>
		/// Taken once from the document model in the constructor. Every Export call reads this same
		/// piece table.
		/// </summary>
		PieceTable pieceTable;
		IRtfExportHelper rtfExportHelper;
		/// <summary>
		/// One builder per exporter. Export clears it, so each call returns only that call's
		/// output.
		/// </summary>
		RtfBuilder rtfBuilder;

		/// <summary>
		/// Both arguments are required. A null document model or helper raises an ArgumentException
		/// before any field is set.
		/// </summary>
		public RtfExporter(DocumentModel documentModel, IRtfExportHelper rtfExportHelper) {
			if (documentModel == null)
				Exceptions.ThrowArgumentException("documentModel", documentModel);
			if (rtfExportHelper == null)
				Exceptions.ThrowArgumentException("rtfExportHelper", rtfExportHelper);

			this.pieceTable = documentModel.PieceTable;
			this.rtfExportHelper = rtfExportHelper;
			// CreateRtfBuilder is virtual and runs here, before the body of any derived
			// constructor, so an override must not depend on fields set in that body.
			this.rtfBuilder = CreateRtfBuilder();
		}

		#region Properties
		PieceTable PieceTable { get { return pieceTable; } }
		protected RtfBuilder RtfBuilder { get { return rtfBuilder; } }
		#endregion

		protected virtual RtfBuilder CreateRtfBuilder() {
			return new RtfBuilder();
		}

		/// <summary>
		/// The clear comes first so repeated calls do not append to the previous result. Every
		/// paragraph is written inside a single outer group.
		/// </summary>
		public string Export() {
			rtfBuilder.Clear();
			rtfBuilder.OpenGroup();

			ExportParagraphs(pieceTable.Paragraphs);

			rtfBuilder.CloseGroup();
			return rtfBuilder.RtfContent.ToString();
		}

		void ExportParagraphs(ParagraphCollection paragraphs) {
			paragraphs.ForEach(ExportParagraph);
		}

		TextRangeBase GetRange(int rangeIndex) {
			return PieceTable.Ranges[new RangeIndex(rangeIndex)];
		}
		FontInfo GetFontInfo(int rangeIndex) {
			return PieceTable.DocumentModel.FontCache[GetRange(rangeIndex).FontCacheIndex];
		}

		/// <summary>
		/// Each paragraph starts with resets and properties and ends with the end-of-paragraph
		/// command.
		/// </summary>
		void ExportParagraph(Paragraph paragraph) {
			StartNewParagraph(paragraph);

			// Range indices are half-open. Start 3 and End 5 export ranges 3 and 4, and the range
			// at EndRangeIndex is never exported. When no range precedes the end, the paragraph's
			// own character formatting is written instead, so the empty paragraph still carries
			// its font.
			if (paragraph.StartRangeIndex < paragraph.EndRangeIndex)
				ExportRanges(paragraph.StartRangeIndex, paragraph.EndRangeIndex);
			else
				ExportParagraphCharacterProperties(paragraph);

			rtfBuilder.WriteCommand(RtfExportSR.EndOfParagraph);
		}

		/// <summary>
		/// Each property is read with its own mask and written only when it differs from the
		/// default. Words-only underline takes precedence over the underline type, as it does for
		/// text ranges.
		/// </summary>
		void ExportParagraphCharacterProperties(Paragraph paragraph) {
			WriteFontName(paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontName).FontName);
			WriteFontSize(paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontSize).FontSize);
			if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontBold).FontBold)
				RtfBuilder.WriteCommand(RtfExportSR.FontBold);
			if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontItalic).FontItalic)
				RtfBuilder.WriteCommand(RtfExportSR.FontItalic);

			if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontStrikeoutType).FontStrikeoutType != CharacterStrikeoutType.None)
				RtfBuilder.WriteCommand(paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontStrikeoutType).FontStrikeoutType == CharacterStrikeoutType.SingleLine ? RtfExportSR.FontStrikeout : RtfExportSR.FontDoubleStrikeout);

			if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseScript).Script != CharacterFormattingScript.Normal)
				RtfBuilder.WriteCommand(paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseScript).Script == CharacterFormattingScript.Subscript ? RtfExportSR.RangeSubScript : RtfExportSR.RangeSuperScript);

			if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseUnderlineWordsOnly).UnderlineWordsOnly)
				RtfBuilder.WriteCommand(RtfExportSR.FontUnderlineWordsOnly);
			else if (paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontUnderlineType).FontUnderlineType != CharacterUnderlineType.None)
				WriteFontUnderline(paragraph.GetCharacterProperties(CharacterFormattingOptions.Mask.UseFontUnderlineType).FontUnderlineType);
		}

		/// <summary>
		/// Writes the paragraph reset, then the character reset through StartNewInnerParagraph,
		/// then the properties. Properties that are skipped as defaults depend on these resets
		/// coming first.
		/// </summary>
		protected internal virtual void StartNewParagraph(Paragraph paragraph) {
			rtfBuilder.WriteCommand(RtfExportSR.ResetParagraphProperties);

			StartNewInnerParagraph(paragraph);
		}

		protected void StartNewInnerParagraph(Paragraph paragraph) {
			rtfBuilder.WriteCommand(RtfExportSR.ResetCharacterFormatting);

			ExportParagraphProperties(paragraph);
		}
		/// <summary>
		/// The order of the property commands is fixed here. The tab stops are written last.
		/// </summary>
		protected virtual void ExportParagraphProperties(Paragraph paragraph) {
			WriteParagraphAlignment(paragraph.Alignment);
			WriteParagraphDefaultTabSize(paragraph.DefaultTabSize);

			WriteParagraphIndents(paragraph);

			WriteParagraphSuppressHyphenation(paragraph.SuppressHyphenation);
			WriteParagraphLineSpacing(paragraph.LineSpacingType, paragraph.LineSpacing);
			WriteParagraphSpacingBefore(paragraph.SpacingBefore);
			WriteParagraphSpacingAfter(paragraph.SpacingAfter);
			WriteParagraphTabs(paragraph.GetTabs());
		}

		/// <summary>
		/// Example: id 16 writes the wave underline command. An id absent from the table, or one
		/// whose entry is empty, writes the entry-1 command instead.
		/// </summary>
		void WriteFontUnderline(int underlineId) {
			if (underlineId == CharacterUnderlineType.None)
				return;

			string foundValue;
			if (!defaultUnderlineTypes.TryGetValue(underlineId, out foundValue) || foundValue == null || foundValue.Length == 0)
				foundValue = defaultUnderlineTypes[1];

			this.RtfBuilder.WriteCommand(foundValue);
		}
		/// <summary>
		/// Alignment values other than these four write no alignment command.
		/// </summary>
		void WriteParagraphAlignment(ParagraphAlignment alignment) {
			switch (alignment) {
				case ParagraphAlignment.Left:
					this.RtfBuilder.WriteCommand(RtfExportSR.LeftAlignment);
					break;
				case ParagraphAlignment.Center:
					this.RtfBuilder.WriteCommand(RtfExportSR.CenterAlignment);
					break;
				case ParagraphAlignment.Justify:
					this.RtfBuilder.WriteCommand(RtfExportSR.JustifyAlignment);
					break;
				case ParagraphAlignment.Right:
					this.RtfBuilder.WriteCommand(RtfExportSR.RightAlignment);
					break;
			}
		}
		void WriteParagraphDefaultTabSize(int paragraphDefaultTabSize) {
		}
		/// <summary>
		/// Each indent is converted to twips and written only when it is nonzero. The left and
		/// right indents are each written twice, in the plain form and in the _Lin or _Rin form.
		/// </summary>
		void WriteParagraphIndents(Paragraph paragraph) {
			int rtfFirstLineIndent = CalcRtfFirstLineIndent(paragraph.FirstLineIndentType, paragraph.FirstLineIndent);
			if (rtfFirstLineIndent != 0)
				rtfBuilder.WriteCommand(RtfExportSR.FirstLineIndentInTwips, rtfFirstLineIndent);

			int rtfLeftIndent = CalcRtfLeftIndent(paragraph.FirstLineIndentType, paragraph.FirstLineIndent, paragraph.LeftIndent);
			if (rtfLeftIndent != 0) {
				rtfBuilder.WriteCommand(RtfExportSR.LeftIndentInTwips, rtfLeftIndent);
				rtfBuilder.WriteCommand(RtfExportSR.LeftIndentInTwips_Lin, rtfLeftIndent);
			}

			int rtfRightIndent = CalcRtfRightIndent(paragraph.RightIndent);
			if (rtfRightIndent != 0) {
				rtfBuilder.WriteCommand(RtfExportSR.RightIndentInTwips, rtfRightIndent);
				rtfBuilder.WriteCommand(RtfExportSR.RightIndentInTwips_Rin, rtfRightIndent);
			}
		}
		/// <summary>
		/// The hyphenation command is written only when the paragraph allows hyphenation and the
		/// document hyphenates. At that point value is false, so the command always carries 1.
		/// </summary>
		void WriteParagraphSuppressHyphenation(bool paragraphSuppressHyphenation) {
			bool value = paragraphSuppressHyphenation || !pieceTable.DocumentModel.HyphenateDocument;
			if (value)
				return;

			rtfBuilder.WriteCommand(RtfExportSR.AutomaticHyphenation, value ? 0 : 1);
		}
		/// <summary>
		/// AtLeast and Exactly convert the document units to twips, and Exactly negates the result
		/// to mark exact spacing. Multiple scales 240 and truncates, so 1.25 gives 300. Other
		/// spacing types write nothing.
		/// </summary>
		void WriteParagraphLineSpacing(ParagraphLineSpacing paragraphLineSpacingType, float paragraphLineSpacing) {
			switch (paragraphLineSpacingType) {
				case ParagraphLineSpacing.AtLeast:
					WriteRtfLineSpacing(Units.DocumentsToTwips((int)paragraphLineSpacing), AtLeastLineSpacingMultiple);
					break;
				case ParagraphLineSpacing.Exactly:
					WriteRtfLineSpacing(-Units.DocumentsToTwips((int)paragraphLineSpacing), ExactlyLineSpacingMultiple);
					break;
				case ParagraphLineSpacing.Double:
					WriteRtfLineSpacing(DoubleIntervalRtfLineSpacingValue, MultipleLineSpacing);
					break;
				case ParagraphLineSpacing.Sesquialteral:
					WriteRtfLineSpacing(SesquialteralIntervalRtfLineSpacingValue, MultipleLineSpacing);
					break;
				case ParagraphLineSpacing.Multiple: {
					int lineSpacingValue = (int)(paragraphLineSpacing * SingleIntervalRtfLineSpacingValue);
					WriteRtfLineSpacing(lineSpacingValue, MultipleLineSpacing);
					break;
				}
			}
		}
		void WriteRtfLineSpacing(int rtfLineSpacingValue, int rtfLineSpacingMultiple) {
			this.RtfBuilder.WriteCommand(RtfExportSR.RtfLineSpacingValue, rtfLineSpacingValue);
			this.RtfBuilder.WriteCommand(RtfExportSR.RtfLineSpacingMultiple, rtfLineSpacingMultiple);
		}
		/// <summary>
		/// A spacing of 0 is the default and is not written, in the same way as spacing after.
		/// </summary>
		void WriteParagraphSpacingBefore(int spacingBefore) {
			if (spacingBefore == DefaultParagraphSpacingBefore)
				return;
			this.RtfBuilder.WriteCommand(RtfExportSR.SpaceBefore, Units.DocumentsToTwips(spacingBefore));
		}
		void WriteParagraphSpacingAfter(int spacingAfter) {
			if (spacingAfter == DefaultParagraphSpacingAfter)
				return;
			this.RtfBuilder.WriteCommand(RtfExportSR.SpaceAfter, Units.DocumentsToTwips(spacingAfter));
		}

		/// <summary>
		/// Each tab writes its kind and leader before the position that completes the tab stop.
		/// Left tabs and tabs with no leader add only the position.
		/// </summary>
		void WriteParagraphTabs(TabFormattingInfo tabFormattingInfo) {
			int count = tabFormattingInfo.Count;
			for (int i = 0; i < count; i++)
				WriteParagraphTab(tabFormattingInfo[i]);
		}
		void WriteParagraphTab(TabInfo tabInfo) {
			WriteTabKind(tabInfo.Alignment);
			WriteTabLeader(tabInfo.Leader);
			WriteTabPosition(tabInfo.Position);
		}
		void WriteTabKind(TabAlignmentType alignmentType) {
			switch (alignmentType) {
				case TabAlignmentType.Center:
					this.RtfBuilder.WriteCommand(RtfExportSR.CenteredTab);
					break;
				case TabAlignmentType.Decimal:
					this.RtfBuilder.WriteCommand(RtfExportSR.DecimalTab);
					break;
				case TabAlignmentType.Right:
					this.RtfBuilder.WriteCommand(RtfExportSR.FlushRightTab);
					break;
			}
		}
		void WriteTabLeader(TabLeaderType leaderType) {
			switch (leaderType) {
				case TabLeaderType.Dots:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderDots);
					break;
				case TabLeaderType.EqualSign:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderEqualSign);
					break;
				case TabLeaderType.Hyphens:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderHyphens);
					break;
				case TabLeaderType.MiddleDots:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderMiddleDots);
					break;
				case TabLeaderType.ThickLine:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderThickLine);
					break;
				case TabLeaderType.Underline:
					this.RtfBuilder.WriteCommand(RtfExportSR.TabLeaderUnderline);
					break;
			}
		}
		void WriteTabPosition(int position) {
			this.RtfBuilder.WriteCommand(RtfExportSR.TabPosition, Units.DocumentsToTwips(position));
		}

		/// <summary>
		/// Any type other than Indented is written as a negative first-line indent. Example: a
		/// 360-twip indent of another type gives -360.
		/// </summary>
		int CalcRtfFirstLineIndent(ParagraphFirstLineIndent firstLineIndentType, int firstLineIndent) {
			int value = Units.DocumentsToTwips(firstLineIndent);
			if (firstLineIndentType != ParagraphFirstLineIndent.Indented)
				return -value;
			return value;
		}
		int CalcRtfLeftIndent(ParagraphFirstLineIndent firstLineIndentType, int firstLineIndent, int leftIndent) {
			int intLeftIndent = Units.DocumentsToTwips(leftIndent);
			int intFirstLineIndent = Units.DocumentsToTwips(firstLineIndent);
			if (firstLineIndentType != ParagraphFirstLineIndent.Indented)
				return intLeftIndent + intFirstLineIndent;
			return intLeftIndent;
		}
		int CalcRtfRightIndent(int rightIndent) {
			return Units.DocumentsToTwips(rightIndent);
		}

		/// <summary>
		/// The loop covers startRangeIndex up to, but not including, endRangeIndex.
		/// </summary>
		void ExportRanges(RangeIndex startRangeIndex, RangeIndex endRangeIndex) {
			TextRangeCollection ranges = PieceTable.Ranges;
			for (RangeIndex runIndex = startRangeIndex; runIndex < endRangeIndex; runIndex++) {
				this.ExportRange(ranges[runIndex]);
			}
		}

		/// <summary>
		/// The range receives the builder and this exporter, and chooses how it is written.
		/// </summary>
		private void ExportRange(TextRangeBase range) {
			range.Export(rtfBuilder, this);
		}

		void ExportCore(TextRangeBase range, string text, Color foreColor, Color backColor) {
		}

		/// <summary>
		/// Wraps the run in its own group so its character commands do not carry into later runs.
		/// Flags come first, then font, size and colors, then the text.
		/// </summary>
		void IRtfContentExporter.Export(RtfBuilder rtfBuilder, TextRange range) {
			this.RtfBuilder.OpenGroup();
			if (range.AllCaps)
				this.RtfBuilder.WriteCommand(RtfExportSR.AllCapitals);
			if (range.FontBold)
				this.RtfBuilder.WriteCommand(RtfExportSR.FontBold);
			if (range.FontItalic)
				this.RtfBuilder.WriteCommand(RtfExportSR.FontItalic);

			if (range.FontStrikeoutType != CharacterStrikeoutType.None)
				this.RtfBuilder.WriteCommand(range.FontStrikeoutType == CharacterStrikeoutType.SingleLine ? RtfExportSR.FontStrikeout : RtfExportSR.FontDoubleStrikeout);

			if (range.Script != CharacterFormattingScript.Normal)
				this.RtfBuilder.WriteCommand(range.Script == CharacterFormattingScript.Subscript ? RtfExportSR.RangeSubScript : RtfExportSR.RangeSuperScript);

			if (range.UnderlineWordsOnly)
				this.RtfBuilder.WriteCommand(RtfExportSR.FontUnderlineWordsOnly);
			else if (range.FontUnderlineType != CharacterUnderlineType.None)
				WriteFontUnderline(range.FontUnderlineType);

			WriteFontName(range.FontName);
			WriteFontSize(range.FontSize);

			// An empty or transparent fore color is written as black, so every run carries an
			// explicit color index.
			Color rangeForeColor = range.ForeColor;
			if (rangeForeColor == Color.Empty || rangeForeColor == Color.Transparent)
				rangeForeColor = Color.Black;
			WriteForegroundColor(rangeForeColor);


			// Background and underline colors are written only when they are set and not
			// transparent.
			Color rangeBackColor = range.BackColor;
			if (rangeBackColor != Color.Empty && rangeBackColor != Color.Transparent)
				WriteBackgroundColor(range.BackColor);

			Color rangeUnderlineColor = range.UnderlineColor;
			if (rangeUnderlineColor != Color.Empty && rangeUnderlineColor != Color.Transparent)
				WriteUnderlineColor(rangeUnderlineColor);

			string text = range.GetPlainText(pieceTable.GrowBuffer);
			WriteText(text);

			this.RtfBuilder.CloseGroup();
		}

		/// <summary>
		/// Writes a font number only when the helper's index differs from its default font index.
		/// </summary>
		void WriteFontName(string fontName) {
			int fontNameIndex = rtfExportHelper.GetFontNameIndex(fontName);
			if (fontNameIndex == rtfExportHelper.DefaultFontIndex)
				return;

			this.RtfBuilder.WriteCommand(RtfExportSR.FontNumber, fontNameIndex);
		}
		/// <summary>
		/// Example: 10 points becomes 20 half-points and is written. 12 points becomes 24 and is
		/// skipped.
		/// </summary>
		void WriteFontSize(int fontSize) {
			int rtfFontSize = fontSize * 2; // FontSize in Rtf is specified in half-points
			if (rtfFontSize == DefaultRtfFontSize)
				return;

			this.RtfBuilder.WriteCommand(RtfExportSR.FontSize, rtfFontSize);
		}
		/// <summary>
		/// Non-empty colors pass through the helper's BlendColor before their index is looked up in
		/// its color table.
		/// </summary>
		void WriteBackgroundColor(Color backColor) {
			if (backColor != Color.Empty)
				backColor = rtfExportHelper.BlendColor(backColor);
			int colorIndex = rtfExportHelper.GetColorIndex(backColor);
			this.RtfBuilder.WriteCommand(RtfExportSR.RangeBackgroundColor, colorIndex);
		}
		/// <summary>
		/// An empty color becomes black, and the color is blended before its index is looked up, as
		/// with the underline color.
		/// </summary>
		void WriteForegroundColor(Color foreColor) {
			if (foreColor == Color.Empty)
				foreColor = Color.Black;
			foreColor = rtfExportHelper.BlendColor(foreColor);
			int colorIndex = rtfExportHelper.GetColorIndex(foreColor);
			this.RtfBuilder.WriteCommand(RtfExportSR.RangeForegroundColor, colorIndex);
		}
		void WriteUnderlineColor(Color underlineColor) {
			if (underlineColor == Color.Empty)
				underlineColor = Color.Black;
			underlineColor = rtfExportHelper.BlendColor(underlineColor);
			int colorIndex = rtfExportHelper.GetColorIndex(underlineColor);
			this.RtfBuilder.WriteCommand(RtfExportSR.RangeUnderlineColor, colorIndex);
		}
		/// <summary>
		/// Replacement marks go through WriteTextDirect so their control words are written as they
		/// are. All other characters go through WriteChar. Example: "a\tb" writes a, "\tab ", then
		/// b.
		/// </summary>
		void WriteText(string text) {
			int count = text.Length;
			for (int i = 0; i < count; i++) {
				char c = text[i];
				string specialMark;
				if (specialMarks.TryGetValue(c, out specialMark))
					rtfBuilder.WriteTextDirect(specialMark);
				else
					rtfBuilder.WriteChar(c);
			}
		}

		void IRtfContentExporter.Export(RtfBuilder rtfBuilder, InlineObjectRange range) {
		}
		/// <summary>
		/// Picture output is handed entirely to RtfPictureExporter with the same builder.
		/// </summary>
		void IRtfContentExporter.Export(RtfBuilder rtfBuilder, InlinePictureRange range) {
			RtfPictureExporter.Export(rtfBuilder, range);
		}
		void WriteWmfPicture(RtfBuilder rtfBuilder, InlinePictureRange range) {
			RtfWmfPictureExporter wmfExporter = new RtfWmfPictureExporter(rtfBuilder, range);
			wmfExporter.Export();
		}
		/// <summary>
		/// Paragraph ranges write nothing here, because ExportParagraph writes the end-of-paragraph
		/// command itself.
		/// </summary>
		void IRtfContentExporter.Export(RtfBuilder rtfBuilder, ParagraphRange range) {
		}
	}
}
