/*
 * Operand kinds, such as branch targets, tokens, numbers, strings and switches, with short
 * variants listed last.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum InlineArgumentType {
		InlineBrTarget,
		InlineField,
		InlineI,
		InlineI8,
		InlineMethod,
		InlineNone,
		InlineR,
		InlineSig,
		InlineString,
		InlineSwitch,
		InlineTok,
		InlineType,
		InlineVar,
		ShortInlineBrTarget,
		ShortInlineI,
		ShortInlineR,
		ShortInlineVar
	}
}
