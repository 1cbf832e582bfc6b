// Stand-in for the vendor platform's rich-edit localization (DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization):
// the string ids the rich-text part uses and English text for them.
using System.Collections.Generic;
using System.Text.RegularExpressions;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization {
	public enum XtraRichTextEditStringId {
		Msg_IsNotValid, Msg_InternalError, Msg_InvalidDocumentModel, Msg_InvalidParentStyle, Msg_UseDeletedStyleError,
		MenuCmd_DecreaseFontSize, MenuCmd_DecrementFontSize, MenuCmd_Delete, MenuCmd_DeleteBack, MenuCmd_FontSubscript,
		MenuCmd_FontSuperscript, MenuCmd_IncreaseFontSize, MenuCmd_IncrementFontSize, MenuCmd_InsertClosingDoubleQuotationMark,
		MenuCmd_InsertClosingSingleQuotationMark, MenuCmd_InsertColumnBreak, MenuCmd_InsertCopyrightSymbol, MenuCmd_InsertEllipsis,
		MenuCmd_InsertEmDash, MenuCmd_InsertEnDash, MenuCmd_InsertNonBreakingSpace, MenuCmd_InsertOpeningDoubleQuotationMark,
		MenuCmd_InsertOpeningSingleQuotationMark, MenuCmd_InsertPageBreak, MenuCmd_InsertRegisteredTrademarkSymbol,
		MenuCmd_InsertTrademarkSymbol, MenuCmd_ParagraphAlignmentCenter, MenuCmd_ParagraphAlignmentRight, MenuCmd_Redo,
		MenuCmd_SetSingleParagraphSpacing, MenuCmd_ToggleFontBold, MenuCmd_ToggleFontItalic, MenuCmd_ToggleFontUnderline,
		MenuCmd_Undo, MenuCmd_ZoomIn
	}
	/// <summary>English strings; a menu command's text is its id's words ("MenuCmd_InsertPageBreak" gives "Insert Page Break").</summary>
	public static class XtraRichTextEditLocalizer {
		static readonly Dictionary<XtraRichTextEditStringId, string> messages = new Dictionary<XtraRichTextEditStringId, string> {
			{ XtraRichTextEditStringId.Msg_IsNotValid, "'{0}' is not a valid value for '{1}'" },
			{ XtraRichTextEditStringId.Msg_InternalError, "An internal error occurred" },
			{ XtraRichTextEditStringId.Msg_InvalidDocumentModel, "The document model is not valid" },
			{ XtraRichTextEditStringId.Msg_InvalidParentStyle, "The parent style is not valid" },
			{ XtraRichTextEditStringId.Msg_UseDeletedStyleError, "A deleted style cannot be used" },
		};
		public static string GetString(XtraRichTextEditStringId id) {
			string text;
			if(messages.TryGetValue(id, out text)) return text;
			string name = id.ToString();
			name = name.Substring(name.IndexOf('_') + 1);
			return Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ");
		}
	}
}
