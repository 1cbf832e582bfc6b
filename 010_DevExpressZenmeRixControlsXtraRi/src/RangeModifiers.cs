using System;
using System.Collections.Generic;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// Sets one value of each range and reads it back, through the given accessors.
	/// </summary>
	public abstract class RangeValueModifier<T> : RangePropertyModifier<T> {
		readonly Func<TextRangeBase, T> getter;
		readonly Action<TextRangeBase, T> setter;
		protected RangeValueModifier(T value, Func<TextRangeBase, T> getter, Action<TextRangeBase, T> setter) : base(value) {
			this.getter = getter;
			this.setter = setter;
		}
		public override void ModifyTextRange(TextRangeBase range, RangeIndex rangeIndex) { setter(range, NewValue); }
		public override T GetRangePropertyValue(TextRangeBase range) { return getter(range); }
	}
	public class RangeFontBoldModifier : RangeValueModifier<bool> {
		public RangeFontBoldModifier(bool value) : base(value, r => r.FontBold, (r, v) => r.FontBold = v) {
		}
	}
	public class RangeFontItalicModifier : RangeValueModifier<bool> {
		public RangeFontItalicModifier(bool value) : base(value, r => r.FontItalic, (r, v) => r.FontItalic = v) {
		}
	}
	public class RangeFontUnderlineTypeModifier : RangeValueModifier<int> {
		public RangeFontUnderlineTypeModifier(int value) : base(value, r => r.FontUnderlineType, (r, v) => r.FontUnderlineType = v) {
		}
	}
	public class RangeScriptModifier : RangeValueModifier<CharacterFormattingScript> {
		public RangeScriptModifier(CharacterFormattingScript value) : base(value, r => r.Script, (r, v) => r.Script = v) {
		}
	}
	/// <summary>
	/// Changes each range's font size by its own rule; the value read is the size.
	/// </summary>
	public abstract class RangeFontSizeModifierBase : RangePropertyModifier<int> {
		protected RangeFontSizeModifierBase() : base(0) {
		}
		public override void ModifyTextRange(TextRangeBase range, RangeIndex rangeIndex) { range.FontSize = CalcNewSize(range.FontSize); }
		public override int GetRangePropertyValue(TextRangeBase range) { return range.FontSize; }
		protected abstract int CalcNewSize(int size);
	}
	/// <summary>
	/// One point larger.
	/// </summary>
	public class RangeIncrementFontSizeModifier : RangeFontSizeModifierBase {
		protected override int CalcNewSize(int size) { return size + 1; }
	}
	/// <summary>
	/// One point smaller, down to one point.
	/// </summary>
	public class RangeDecrementFontSizeModifier : RangeFontSizeModifierBase {
		protected override int CalcNewSize(int size) { return Math.Max(1, size - 1); }
	}
	/// <summary>
	/// The next larger of the predefined sizes; beyond the largest, ten points more.
	/// </summary>
	public class RangeIncreaseFontSizeModifier : RangeFontSizeModifierBase {
		readonly IList<int> sizes;
		public RangeIncreaseFontSizeModifier(IList<int> sizes) {
			this.sizes = sizes;
		}
		protected override int CalcNewSize(int size) {
			foreach (int predefined in sizes)
				if (predefined > size)
					return predefined;
			return size + 10;
		}
	}
	/// <summary>
	/// The next smaller of the predefined sizes; below the smallest, one point less down to one.
	/// </summary>
	public class RangeDecreaseFontSizeModifier : RangeFontSizeModifierBase {
		readonly IList<int> sizes;
		public RangeDecreaseFontSizeModifier(IList<int> sizes) {
			this.sizes = sizes;
		}
		protected override int CalcNewSize(int size) {
			for (int i = sizes.Count - 1; i >= 0; i--)
				if (sizes[i] < size)
					return sizes[i];
			return Math.Max(1, size - 1);
		}
	}
	/// <summary>
	/// Sets one value of each paragraph and reads it back, through the given accessors.
	/// </summary>
	public abstract class ParagraphValueModifier<T> : ParagraphPropertyModifier<T> {
		readonly Func<Paragraph, T> getter;
		readonly Action<Paragraph, T> setter;
		protected ParagraphValueModifier(T value, Func<Paragraph, T> getter, Action<Paragraph, T> setter) : base(value) {
			this.getter = getter;
			this.setter = setter;
		}
		public override void ModifyParagraph(Paragraph paragraph, ParagraphIndex paragraphIndex) { setter(paragraph, NewValue); }
		public override T GetParagraphPropertyValue(Paragraph paragraph) { return getter(paragraph); }
	}
	public class ParagraphAlignmentModifier : ParagraphValueModifier<ParagraphAlignment> {
		public ParagraphAlignmentModifier(ParagraphAlignment value) : base(value, p => p.Alignment, (p, v) => p.Alignment = v) {
		}
	}
	public class SetSingleParagraphSpacingModifier : ParagraphValueModifier<ParagraphLineSpacing> {
		public SetSingleParagraphSpacingModifier(ParagraphLineSpacing value) : base(value, p => p.LineSpacingType, (p, v) => p.LineSpacingType = v) {
		}
	}
}
