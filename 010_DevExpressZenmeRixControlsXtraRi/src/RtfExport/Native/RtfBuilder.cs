using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native {
	/// <summary>
	/// Collects RTF text: groups, control words (with an optional numeric parameter) and escaped
	/// text. A control word is ended by a space only where text follows it directly.
	/// </summary>
	public class RtfBuilder {
		readonly StringBuilder rtfContent = new StringBuilder();
		bool afterCommand;
		public StringBuilder RtfContent { get { return rtfContent; } }
		public void Clear() {
			rtfContent.Length = 0;
			afterCommand = false;
		}
		public void OpenGroup() {
			rtfContent.Append('{');
			afterCommand = false;
		}
		public void CloseGroup() {
			rtfContent.Append('}');
			afterCommand = false;
		}
		public void WriteCommand(string command) {
			rtfContent.Append(command);
			afterCommand = true;
		}
		public void WriteCommand(string command, int value) {
			rtfContent.Append(command).Append(value);
			afterCommand = true;
		}
		/// <summary>
		/// Writes RTF as it is, such as a control word for a special character.
		/// </summary>
		public void WriteTextDirect(string text) {
			EndCommand();
			rtfContent.Append(text);
		}
		/// <summary>
		/// Writes one character of text: backslash and braces are escaped, and characters beyond
		/// ASCII are written as \uN? (N the signed 16-bit code).
		/// </summary>
		public void WriteChar(char ch) {
			EndCommand();
			if (ch == '\\' || ch == '{' || ch == '}')
				rtfContent.Append('\\').Append(ch);
			else if (ch > 0x7F)
				rtfContent.Append("\\u").Append((short)ch).Append('?');
			else
				rtfContent.Append(ch);
		}
		void EndCommand() {
			if (afterCommand)
				rtfContent.Append(' ');
			afterCommand = false;
		}
	}
	/// <summary>
	/// The RTF control words the exporter writes.
	/// </summary>
	public static class RtfExportSR {
		public const string ResetParagraphProperties = "\\pard";
		public const string ResetCharacterFormatting = "\\plain";
		public const string EndOfParagraph = "\\par";
		public const string LeftAlignment = "\\ql";
		public const string CenterAlignment = "\\qc";
		public const string RightAlignment = "\\qr";
		public const string JustifyAlignment = "\\qj";
		public const string FirstLineIndentInTwips = "\\fi";
		public const string LeftIndentInTwips = "\\li";
		public const string LeftIndentInTwips_Lin = "\\lin";
		public const string RightIndentInTwips = "\\ri";
		public const string RightIndentInTwips_Rin = "\\rin";
		public const string AutomaticHyphenation = "\\hyphpar";
		public const string RtfLineSpacingValue = "\\sl";
		public const string RtfLineSpacingMultiple = "\\slmult";
		public const string SpaceBefore = "\\sb";
		public const string SpaceAfter = "\\sa";
		public const string CenteredTab = "\\tqc";
		public const string DecimalTab = "\\tqdec";
		public const string FlushRightTab = "\\tqr";
		public const string TabLeaderDots = "\\tldot";
		public const string TabLeaderEqualSign = "\\tleq";
		public const string TabLeaderHyphens = "\\tlhyph";
		public const string TabLeaderMiddleDots = "\\tlmdot";
		public const string TabLeaderThickLine = "\\tlth";
		public const string TabLeaderUnderline = "\\tlul";
		public const string TabPosition = "\\tx";
		public const string AllCapitals = "\\caps";
		public const string FontBold = "\\b";
		public const string FontItalic = "\\i";
		public const string FontStrikeout = "\\strike";
		public const string FontDoubleStrikeout = "\\striked1";
		public const string RangeSubScript = "\\sub";
		public const string RangeSuperScript = "\\super";
		public const string FontNumber = "\\f";
		public const string FontSize = "\\fs";
		public const string RangeForegroundColor = "\\cf";
		public const string RangeBackgroundColor = "\\highlight";
		public const string RangeUnderlineColor = "\\ulc";
		public const string FontUnderlineWordsOnly = "\\ulw";
		public const string FontUnderline = "\\ul";
		public const string FontUnderlineDotted = "\\uld";
		public const string FontUnderlineDashed = "\\uldash";
		public const string FontUnderlineDashDotted = "\\uldashd";
		public const string FontUnderlineDashDotDotted = "\\uldashdd";
		public const string FontUnderlineDouble = "\\uldb";
		public const string FontUnderlineHeavyWave = "\\ulhwave";
		public const string FontUnderlineLongDashed = "\\ulldash";
		public const string FontUnderlineThickSingle = "\\ulth";
		public const string FontUnderlineThickDotted = "\\ulthd";
		public const string FontUnderlineThickDashed = "\\ulthdash";
		public const string FontUnderlineThickDashDotted = "\\ulthdashd";
		public const string FontUnderlineThickDashDotDotted = "\\ulthdashdd";
		public const string FontUnderlineThickLongDashed = "\\ulthldash";
		public const string FontUnderlineDoubleWave = "\\ululdbwave";
		public const string FontUnderlineWave = "\\ulwave";
	}
	/// <summary>
	/// Exports one kind of range; each range calls the overload for its own type.
	/// </summary>
	public interface IRtfContentExporter {
		void Export(RtfBuilder rtfBuilder, TextRange range);
		void Export(RtfBuilder rtfBuilder, InlineObjectRange range);
		void Export(RtfBuilder rtfBuilder, InlinePictureRange range);
		void Export(RtfBuilder rtfBuilder, ParagraphRange range);
	}
	/// <summary>
	/// The font and colour tables of the RTF document being written, kept by the exporter's caller.
	/// </summary>
	public interface IRtfExportHelper {
		int DefaultFontIndex { get; }
		int GetFontNameIndex(string fontName);
		int GetColorIndex(Color color);
		Color BlendColor(Color color);
	}
	/// <summary>
	/// Writes an inline picture as a PNG picture group with its size in twips.
	/// </summary>
	public static class RtfPictureExporter {
		public static void Export(RtfBuilder rtfBuilder, InlinePictureRange range) {
			byte[] data;
			using (MemoryStream stream = new MemoryStream()) {
				range.Image.Save(stream, ImageFormat.Png);
				data = stream.ToArray();
			}
			WritePicture(rtfBuilder, range, "\\pngblip", data);
		}
		internal static void WritePicture(RtfBuilder rtfBuilder, InlinePictureRange range, string kind, byte[] data) {
			rtfBuilder.OpenGroup();
			rtfBuilder.WriteCommand("\\pict");
			rtfBuilder.WriteCommand(kind);
			rtfBuilder.WriteCommand("\\picw", range.Image.Width);
			rtfBuilder.WriteCommand("\\pich", range.Image.Height);
			rtfBuilder.WriteCommand("\\picwgoal", Utils.Units.DocumentsToTwips(range.OriginalSize.Width));
			rtfBuilder.WriteCommand("\\pichgoal", Utils.Units.DocumentsToTwips(range.OriginalSize.Height));
			StringBuilder hex = new StringBuilder(data.Length * 2);
			foreach (byte b in data)
				hex.Append(b.ToString("x2"));
			rtfBuilder.WriteTextDirect(hex.ToString());
			rtfBuilder.CloseGroup();
		}
	}
	/// <summary>
	/// Writes an inline picture as a Windows metafile picture group.
	/// </summary>
	public class RtfWmfPictureExporter {
		readonly RtfBuilder rtfBuilder;
		readonly InlinePictureRange range;
		public RtfWmfPictureExporter(RtfBuilder rtfBuilder, InlinePictureRange range) {
			this.rtfBuilder = rtfBuilder;
			this.range = range;
		}
		public void Export() {
			using (MemoryStream stream = new MemoryStream()) {
				range.Image.Save(stream, ImageFormat.Wmf);
				RtfPictureExporter.WritePicture(rtfBuilder, range, "\\wmetafile8", stream.ToArray());
			}
		}
	}
}
