/*
 * Commands that each supply one fixed char from Character together with a menu caption id. They
 * override nothing else of InsertSpecialCharacterCommandBase, so any insertion, selection handling
 * and UI state logic comes from that base class unchanged. Adding another character needs only a
 * subclass of the same shape.
 */
using DevExpress.ZenmeRix.Controls.Data;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region InsertPageBreakCommand

	/// <summary>
	/// Pattern for every class below: a constructor that passes the control through, a caption id
	/// and a Character value.
	/// </summary>
	public class InsertPageBreakCommand : InsertSpecialCharacterCommandBase {
		public InsertPageBreakCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertPageBreak; } }
		/// <summary>
		/// Written as an escape because the value is a non-printing control character that would be
		/// invisible as a literal in source.
		/// </summary>
		protected internal override char Character { get { return '\u000C'; } }
	}
	#endregion

	#region InsertNonBreakingSpaceCommand

	public class InsertNonBreakingSpaceCommand : InsertSpecialCharacterCommandBase {
		public InsertNonBreakingSpaceCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertNonBreakingSpace; } }
		/// <summary>
		/// Escaped so it cannot be mistaken for an ordinary space, which looks the same in most
		/// editors.
		/// </summary>
		protected internal override char Character { get { return '\u00A0'; } }
	}
	#endregion

	#region InsertColumnBreakCommand

	public class InsertColumnBreakCommand : InsertSpecialCharacterCommandBase {
		public InsertColumnBreakCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertColumnBreak; } }
		/// <summary>
		/// Another non-printing control value written as an escape; changing it changes which char
		/// the command supplies.
		/// </summary>
		protected internal override char Character { get { return '\u000E'; } }
	}
	#endregion

	#region InsertEmDashCommand

	public class InsertEmDashCommand : InsertSpecialCharacterCommandBase {
		public InsertEmDashCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertEmDash; } }
		/// <summary>
		/// The em and en dash commands return distinct code points that look alike in many fonts,
		/// so each escape must stay with its own class.
		/// </summary>
		protected internal override char Character { get { return '\u2014'; } }
	}
	#endregion

	#region InsertEnDashCommand

	public class InsertEnDashCommand : InsertSpecialCharacterCommandBase {
		public InsertEnDashCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertEnDash; } }
		/// <summary>
		/// The shorter of the two dashes; keep it paired with the en dash caption id.
		/// </summary>
		protected internal override char Character { get { return '\u2013'; } }
	}
	#endregion

	#region InsertCopyrightSymbolCommand

	public class InsertCopyrightSymbolCommand : InsertSpecialCharacterCommandBase {
		public InsertCopyrightSymbolCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertCopyrightSymbol; } }
		/// <summary>
		/// A single symbol char, not a letter inside parentheses, so it takes one log position.
		/// </summary>
		protected internal override char Character { get { return '\u00A9'; } }
	}
	#endregion

	#region InsertRegisteredTrademarkSymbolCommand

	public class InsertRegisteredTrademarkSymbolCommand : InsertSpecialCharacterCommandBase {
		public InsertRegisteredTrademarkSymbolCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertRegisteredTrademarkSymbol; } }
		/// <summary>
		/// Distinct from the trademark command's char below; the two caption ids and escapes must
		/// stay paired.
		/// </summary>
		protected internal override char Character { get { return '\u00AE'; } }
	}
	#endregion

	#region InsertTrademarkSymbolCommand

	public class InsertTrademarkSymbolCommand : InsertSpecialCharacterCommandBase {
		public InsertTrademarkSymbolCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertTrademarkSymbol; } }
		/// <summary>
		/// The plain trademark sign, a single char and not the letters spelled out.
		/// </summary>
		protected internal override char Character { get { return '\u2122'; } }
	}
	#endregion

	#region InsertEllipsisCommand

	public class InsertEllipsisCommand : InsertSpecialCharacterCommandBase {
		public InsertEllipsisCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertEllipsis; } }
		/// <summary>
		/// One ellipsis char rather than three periods, so it takes a single log position and is
		/// removed as one character.
		/// </summary>
		protected internal override char Character { get { return '\u2026'; } }
	}
	#endregion

	#region InsertOpeningSingleQuotationMarkCommand

	public class InsertOpeningSingleQuotationMarkCommand : InsertSpecialCharacterCommandBase {
		public InsertOpeningSingleQuotationMarkCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertOpeningSingleQuotationMark; } }
		/// <summary>
		/// Opening and closing quotation marks are separate code points. Nothing here picks one
		/// from the surrounding text; the caller chooses which command runs.
		/// </summary>
		protected internal override char Character { get { return '\u2018'; } }
	}
	#endregion

	#region InsertClosingSingleQuotationMarkCommand

	public class InsertClosingSingleQuotationMarkCommand : InsertSpecialCharacterCommandBase {
		public InsertClosingSingleQuotationMarkCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertClosingSingleQuotationMark; } }
		/// <summary>
		/// Closing counterpart of the opening single mark above.
		/// </summary>
		protected internal override char Character { get { return '\u2019'; } }
	}
	#endregion

	#region InsertOpeningDoubleQuotationMarkCommand

	public class InsertOpeningDoubleQuotationMarkCommand : InsertSpecialCharacterCommandBase {
		public InsertOpeningDoubleQuotationMarkCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertOpeningDoubleQuotationMark; } }
		/// <summary>
		/// Double-mark version of the opening command; same pairing rule as the single marks.
		/// </summary>
		protected internal override char Character { get { return '\u201C'; } }
	}
	#endregion

	#region InsertClosingDoubleQuotationMarkCommand

	public class InsertClosingDoubleQuotationMarkCommand : InsertSpecialCharacterCommandBase {
		public InsertClosingDoubleQuotationMarkCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_InsertClosingDoubleQuotationMark; } }
		/// <summary>
		/// Closing counterpart of the opening double mark.
		/// </summary>
		protected internal override char Character { get { return '\u201D'; } }
	}
	#endregion
}
