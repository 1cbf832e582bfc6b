/*
 * Formatting commands for the rich text control that set one property over the current selection.
 * ForceExecute takes the selection's two ends and hands them to ChangeProperty inside one model
 * update, then redraws. The character and paragraph branches turn those ends into a start log
 * position and a length, and pass a modifier from CreateModifier to the piece table. Toggle
 * variants read the property back over the same range to set the UI Checked flag. Their
 * CreateModifier picks the new value from that flag, so the value applied depends on UpdateUIState
 * having filled the state before execution. Concrete commands supply only a caption id, sometimes
 * an image name, the modifier and, for toggles, the checked test.
 */
using DevExpress.ZenmeRix.Controls.Utils.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region SelectionBasedPropertyChangeCommandBase<T>

	/// <summary>
	/// T is the property value type; the struct constraint lets the toggle subclasses read it back
	/// as T? and treat a null result as unchecked.
	/// </summary>
	public abstract class SelectionBasedPropertyChangeCommandBase<T> : RichEditCommand where T: struct {
		protected SelectionBasedPropertyChangeCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		public override void ForceExecute(CommandUIState state) {
			DocumentModel documentModel = Control.DocumentModel;
			// BeginUpdate and EndUpdate bracket both the change and the notification so the model
			// handles them as one update. The finally keeps the pair balanced when ChangeProperty
			// throws, but the notification and the rendering below are then skipped and the
			// exception propagates.
			documentModel.BeginUpdate();
			try {
				DocumentPosition2 start = CalculateStartPosition();
				DocumentPosition2 end = CalculateEndPosition();
				ChangeProperty(start, end, state);
				// Requests recalculation of primary formatting for the whole document, not only
				// for the changed range.
				documentModel.NotifyDocumentChanged(DocumentChangeConsequences.RecalcAllPrimaryFormatting);
			}
			finally {
				documentModel.EndUpdate();
			}
			// Rendering and Refresh run only after EndUpdate has closed the update, so the view
			// redraws from the finished model.
			Control.ActiveView.BeginDocumentRendering();
			Control.ActiveView.EndDocumentRendering();
			Control.Refresh();
		}
		/// <summary>
		/// Returns the end of the selection that ChangeProperty uses as the range start. When
		/// selection.Start is below selection.End it takes Interval.Start; when it is above,
		/// Interval.End. A collapsed selection takes Interval.Start, which gives a zero-length
		/// range that the formatting helpers skip.
		/// </summary>
		protected internal virtual DocumentPosition2 CalculateStartPosition() {
			Selection selection = Control.DocumentModel.Selection;
			DocumentPosition2 start;
			if (selection.Start < selection.End)
				start = selection.Interval.Start;
			else if (selection.Start > selection.End)
				start = selection.Interval.End;
			else
				start = selection.Interval.Start;
			return start;
		}
		/// <summary>
		/// Mirror of CalculateStartPosition: in each of the three cases it takes the other end of
		/// the same Interval. The two methods must change together, or the computed length can come
		/// out negative and the command silently does nothing.
		/// </summary>
		protected internal virtual DocumentPosition2 CalculateEndPosition() {
			Selection selection = Control.DocumentModel.Selection;
			DocumentPosition2 result;
			if (selection.Start < selection.End)
				result = selection.Interval.End;
			else if (selection.Start > selection.End)
				result = selection.Interval.Start;
			else
				result = selection.Interval.End;
			return result;
		}
		/// <summary>
		/// Called from ForceExecute while the model update is still open, with the ends computed
		/// above and the same state object that ForceExecute received.
		/// </summary>
		protected internal abstract void ChangeProperty(DocumentPosition2 start, DocumentPosition2 end, CommandUIState state);
	}
	#endregion

	#region ChangeCharacterFormattingCommandBase<T>

	public abstract class ChangeCharacterFormattingCommandBase<T> : SelectionBasedPropertyChangeCommandBase<T> where T: struct {
		protected ChangeCharacterFormattingCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		/// <summary>
		/// The modifier is built from the UI state before any text changes, so a toggle fixes its
		/// new value from the current Checked flag. That value is then applied between the two log
		/// positions.
		/// </summary>
		protected internal override void ChangeProperty(DocumentPosition2 start, DocumentPosition2 end, CommandUIState state) {
			RangePropertyModifier<T> modifier = CreateModifier(state);
			ChangeCharacterFormatting(start.LogPosition, end.LogPosition, modifier);
		}
		protected internal virtual void ChangeCharacterFormatting(DocumentLogPosition logPositionFrom, DocumentLogPosition logPositionTo, RangePropertyModifier<T> modifier) {
			// Subtracting the log positions gives a character count: from 10 to 15 gives 5
			// characters starting at 10. A length of zero (collapsed selection) or a negative
			// length returns with no change, yet ForceExecute still sends its notification and
			// redraws.
			int length = logPositionTo - logPositionFrom;
			if (length <= 0)
				return;
			Control.DocumentModel.PieceTable.ApplyCharacterFormatting(logPositionFrom, length, modifier);
		}
		protected internal abstract RangePropertyModifier<T> CreateModifier(CommandUIState state);
	}
	#endregion

	#region ChangeParagraphFormattingCommandBase<T>

	public abstract class ChangeParagraphFormattingCommandBase<T> : SelectionBasedPropertyChangeCommandBase<T> where T: struct {
		protected ChangeParagraphFormattingCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		/// <summary>
		/// Same flow as the character branch, but the modifier works on paragraph properties.
		/// </summary>
		protected internal override void ChangeProperty(DocumentPosition2 start, DocumentPosition2 end, CommandUIState state) {
			ParagraphPropertyModifier<T> modifier = CreateModifier(state);
			ChangeParagraphFormatting(start.LogPosition, end.LogPosition, modifier);
		}
		protected internal virtual void ChangeParagraphFormatting(DocumentLogPosition logPositionFrom, DocumentLogPosition logPositionTo, ParagraphPropertyModifier<T> modifier) {
			// Same length rule as ChangeCharacterFormatting, so a collapsed selection changes no
			// paragraph, not even the one holding the caret.
			int length = logPositionTo - logPositionFrom;
			if (length <= 0)
				return;
			Control.DocumentModel.PieceTable.ApplyParagraphFormatting(logPositionFrom, length, modifier);
		}
		protected internal abstract ParagraphPropertyModifier<T> CreateModifier(CommandUIState state);
	}
	#endregion

	#region ToggleChangeCharacterFormattingCommandBase<T>

	public abstract class ToggleChangeCharacterFormattingCommandBase<T> : ChangeCharacterFormattingCommandBase<T> where T: struct {
		protected ToggleChangeCharacterFormattingCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		public override void UpdateUIState(CommandUIState state) {
			// Toggles are always enabled and visible; only Checked depends on the document.
			state.Enabled = true;
			state.Visible = true;
			state.Checked = IsChecked();
		}
		/// <summary>
		/// Uses the same start and end rules as ForceExecute, so the flag describes exactly the
		/// range that a later execution would change.
		/// </summary>
		protected internal virtual bool IsChecked() {
			DocumentPosition2 start = CalculateStartPosition();
			DocumentPosition2 end = CalculateEndPosition();
			// A fresh DefaultCommandUIState stands in because no UI state is at hand here. The
			// modifier is only passed to the read below, and nothing is written.
			RangePropertyModifier<T> modifier = CreateModifier(new DefaultCommandUIState());
			return IsCheckedCore(start.LogPosition, end.LogPosition, modifier);
		}
		protected internal virtual bool IsCheckedCore(DocumentLogPosition logPositionFrom, DocumentLogPosition logPositionTo, RangePropertyModifier<T> modifier) {
			int length = logPositionTo - logPositionFrom;
			// A collapsed selection reports unchecked, so CreateModifier would pick its
			// unchecked-case value, although ChangeCharacterFormatting then applies nothing.
			if (length <= 0)
				return false;
			T? value = Control.DocumentModel.PieceTable.ObtainRangesPropertyValue<T>(logPositionFrom, length, modifier);
			// A null result from the piece table also counts as unchecked.
			if (!value.HasValue)
				return false;
			return IsCheckedValue(value.Value);
		}
		protected internal abstract bool IsCheckedValue(T value);
	}
	#endregion

	#region ToggleChangeParagraphFormattingCommandBase<T>

	public abstract class ToggleChangeParagraphFormattingCommandBase<T> : ChangeParagraphFormattingCommandBase<T> where T: struct {
		protected ToggleChangeParagraphFormattingCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
			state.Checked = IsChecked();
		}
		/// <summary>
		/// Paragraph counterpart of the character IsChecked, using the same range rules and the
		/// same fresh-state modifier.
		/// </summary>
		protected internal virtual bool IsChecked() {
			DocumentPosition2 start = CalculateStartPosition();
			DocumentPosition2 end = CalculateEndPosition();
			ParagraphPropertyModifier<T> modifier = CreateModifier(new DefaultCommandUIState());
			return IsCheckedCore(start.LogPosition, end.LogPosition, modifier);
		}
		protected internal virtual bool IsCheckedCore(DocumentLogPosition logPositionFrom, DocumentLogPosition logPositionTo, ParagraphPropertyModifier<T> modifier) {
			int length = logPositionTo - logPositionFrom;
			// Zero length returns false, so with only a caret a paragraph toggle reads as
			// unchecked whatever the caret's paragraph holds.
			if (length <= 0)
				return false;
			T? value = Control.DocumentModel.PieceTable.ObtainParagraphsPropertyValue<T>(logPositionFrom, length, modifier);
			if (!value.HasValue)
				return false;
			return IsCheckedValue(value.Value);
		}
		protected internal abstract bool IsCheckedValue(T value);
	}
	#endregion

	#region ToggleCharacterFormattingBoolPropertyCommand

	public abstract class ToggleCharacterFormattingBoolPropertyCommand : ToggleChangeCharacterFormattingCommandBase<bool> {
		public ToggleCharacterFormattingBoolPropertyCommand(XtraRichTextEdit control)
			: base(control) {
		}
		/// <summary>
		/// A bool property is checked exactly when the value read back is true.
		/// </summary>
		protected internal override bool IsCheckedValue(bool value) {
			return value;
		}
	}
	#endregion

	#region ToggleFontBoldCommand

	public class ToggleFontBoldCommand : ToggleCharacterFormattingBoolPropertyCommand {
		public ToggleFontBoldCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ToggleFontBold; } }
		protected internal override string ImageName { get { return "FontBold"; } }
		protected internal override RangePropertyModifier<bool> CreateModifier(CommandUIState state) {
			// The new value inverts the shown check. A range read as bold (Checked true) gets
			// false; an unchecked one, including after a null read, gets true.
			return new RangeFontBoldModifier(!state.Checked);
		}
	}
	#endregion

	#region ToggleFontItalicCommand

	public class ToggleFontItalicCommand : ToggleCharacterFormattingBoolPropertyCommand {
		public ToggleFontItalicCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ToggleFontItalic; } }
		protected internal override string ImageName { get { return "FontItalic"; } }
		protected internal override RangePropertyModifier<bool> CreateModifier(CommandUIState state) {
			// Same inversion as the bold command, applied to italic.
			return new RangeFontItalicModifier(!state.Checked);
		}
	}
	#endregion

	#region ToggleFontUnderlineCommand

	public class ToggleFontUnderlineCommand : ToggleChangeCharacterFormattingCommandBase<int> {
		public ToggleFontUnderlineCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ToggleFontUnderline; } }
		protected internal override string ImageName { get { return "FontUnderline"; } }
		protected internal override RangePropertyModifier<int> CreateModifier(CommandUIState state) {
			int value;
			// Only 0 and 1 are ever written, but IsCheckedValue treats any nonzero value as
			// checked. A range holding 2 therefore reads as checked, and executing sets it to 0.
			if (state.Checked)
				value = 0;
			else
				value = 1;
			return new RangeFontUnderlineTypeModifier(value);
		}
		protected internal override bool IsCheckedValue(int value) {
			return value != 0;
		}
	}
	#endregion

	#region IncrementFontSizeCommand

	public class IncrementFontSizeCommand : ChangeCharacterFormattingCommandBase<int> {
		public IncrementFontSizeCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_IncrementFontSize; } }
		protected internal override RangePropertyModifier<int> CreateModifier(CommandUIState state) {
			// The state is ignored; each execution builds a fresh modifier, and the size step it
			// applies is decided inside RangeIncrementFontSizeModifier.
			return new RangeIncrementFontSizeModifier();
		}
		/// <summary>
		/// Not a toggle, so Checked is left as the caller set it.
		/// </summary>
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	#region DecrementFontSizeCommand

	public class DecrementFontSizeCommand : ChangeCharacterFormattingCommandBase<int> {
		public DecrementFontSizeCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_DecrementFontSize; } }
		protected internal override RangePropertyModifier<int> CreateModifier(CommandUIState state) {
			// Counterpart of IncrementFontSizeCommand; the state is likewise ignored.
			return new RangeDecrementFontSizeModifier();
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	#region IncreaseFontSizeCommand

	public class IncreaseFontSizeCommand : ChangeCharacterFormattingCommandBase<int> {
		public IncreaseFontSizeCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_IncreaseFontSize; } }
		protected internal override RangePropertyModifier<int> CreateModifier(CommandUIState state) {
			// The control's PredefinedFontSizeCollection is read at each execution and handed to
			// the modifier, so a change to that collection affects the next execution.
			return new RangeIncreaseFontSizeModifier(Control.PredefinedFontSizeCollection);
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	#region DecreaseFontSizeCommand

	public class DecreaseFontSizeCommand : ChangeCharacterFormattingCommandBase<int> {
		public DecreaseFontSizeCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_DecreaseFontSize; } }
		protected internal override RangePropertyModifier<int> CreateModifier(CommandUIState state) {
			// Same as IncreaseFontSizeCommand, passing the same predefined size collection to the
			// decreasing modifier.
			return new RangeDecreaseFontSizeModifier(Control.PredefinedFontSizeCollection);
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	public class ToggleFontSuperscriptCommand : ToggleChangeCharacterFormattingCommandBase<CharacterFormattingScript> {
		public ToggleFontSuperscriptCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_FontSuperscript; } }
		protected internal override RangePropertyModifier<CharacterFormattingScript> CreateModifier(CommandUIState state) {
			CharacterFormattingScript value;
			// Only a superscript selection shows as checked, and the command then sets
			// Normal.
			if (state.Checked)
				value = CharacterFormattingScript.Normal;
			else
				value = CharacterFormattingScript.Superscript;
			return new RangeScriptModifier(value);
		}
		protected internal override bool IsCheckedValue(CharacterFormattingScript value) {
			// A subscript range reads as unchecked here, so executing replaces Subscript with
			// Superscript rather than clearing it to Normal.
			return value == CharacterFormattingScript.Superscript;
		}
	}

	public class ToggleFontSubscriptCommand : ToggleChangeCharacterFormattingCommandBase<CharacterFormattingScript> {
		public ToggleFontSubscriptCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_FontSubscript; } }
		protected internal override RangePropertyModifier<CharacterFormattingScript> CreateModifier(CommandUIState state) {
			CharacterFormattingScript value;
			// As with superscript, only a subscript selection counts as checked here and is reset to
			// Normal.
			if (state.Checked)
				value = CharacterFormattingScript.Normal;
			else
				value = CharacterFormattingScript.Subscript;
			return new RangeScriptModifier(value);
		}
		protected internal override bool IsCheckedValue(CharacterFormattingScript value) {
			// Mirror of the superscript test: a superscript range reads unchecked and becomes
			// Subscript on execution.
			return value == CharacterFormattingScript.Subscript;
		}
	}

	#region ToggleParagraphAlignmentCenterCommand

	public class ToggleParagraphAlignmentCenterCommand : ToggleChangeParagraphFormattingCommandBase<ParagraphAlignment> {
		public ToggleParagraphAlignmentCenterCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ParagraphAlignmentCenter; } }
		protected internal override string ImageName { get { return "ParagraphAlignmentCenter"; } }
		protected internal override ParagraphPropertyModifier<ParagraphAlignment> CreateModifier(CommandUIState state) {
			ParagraphAlignment newValue;
			// Unchecking always falls back to Left, not to the alignment the paragraphs had
			// before. A right-aligned range reads as unchecked and becomes Center.
			if (state.Checked)
				newValue = ParagraphAlignment.Left;
			else
				newValue = ParagraphAlignment.Center;
			return new ParagraphAlignmentModifier(newValue);
		}
		protected internal override bool IsCheckedValue(ParagraphAlignment value) {
			// Only Center counts as checked; Left, Right and any other alignment read unchecked.
			return value == ParagraphAlignment.Center;
		}
	}
	#endregion

	#region ToggleParagraphAlignmentRightCommand

	public class ToggleParagraphAlignmentRightCommand : ToggleChangeParagraphFormattingCommandBase<ParagraphAlignment> {
		public ToggleParagraphAlignmentRightCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ParagraphAlignmentRight; } }
		protected internal override string ImageName { get { return "ParagraphAlignmentRight"; } }
		protected internal override ParagraphPropertyModifier<ParagraphAlignment> CreateModifier(CommandUIState state) {
			ParagraphAlignment newValue;
			// Same rule as the center toggle: checked goes to Left, and anything else, including
			// Center, becomes Right.
			if (state.Checked)
				newValue = ParagraphAlignment.Left;
			else
				newValue = ParagraphAlignment.Right;
			return new ParagraphAlignmentModifier(newValue);
		}
		protected internal override bool IsCheckedValue(ParagraphAlignment value) {
			return value == ParagraphAlignment.Right;
		}
	}
	#endregion

	#region SetSingleParagraphSpacingCommand

	public class SetSingleParagraphSpacingCommand : ChangeParagraphFormattingCommandBase<ParagraphLineSpacing> {
		public SetSingleParagraphSpacingCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_SetSingleParagraphSpacing; } }
		protected internal override ParagraphPropertyModifier<ParagraphLineSpacing> CreateModifier(CommandUIState state) {
			// A fixed value with no check state, so executing it twice gives the same result as
			// once.
			return new SetSingleParagraphSpacingModifier(ParagraphLineSpacing.Single);
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	#region SetSesquialteralParagraphSpacingCommand

	public class SetSesquialteralParagraphSpacingCommand : ChangeParagraphFormattingCommandBase<ParagraphLineSpacing> {
		public SetSesquialteralParagraphSpacingCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_SetSingleParagraphSpacing; } }
		protected internal override ParagraphPropertyModifier<ParagraphLineSpacing> CreateModifier(CommandUIState state) {
			// Same modifier type as the single-spacing command; only the ParagraphLineSpacing
			// value passed to it differs.
			return new SetSingleParagraphSpacingModifier(ParagraphLineSpacing.Sesquialteral);
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

	#region SetDoubleParagraphSpacingCommand

	public class SetDoubleParagraphSpacingCommand : ChangeParagraphFormattingCommandBase<ParagraphLineSpacing> {
		public SetDoubleParagraphSpacingCommand(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_SetSingleParagraphSpacing; } }
		protected internal override ParagraphPropertyModifier<ParagraphLineSpacing> CreateModifier(CommandUIState state) {
			// Again the same modifier type, here given ParagraphLineSpacing.Double; the state is
			// ignored.
			return new SetSingleParagraphSpacingModifier(ParagraphLineSpacing.Double);
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
	}
	#endregion

}
