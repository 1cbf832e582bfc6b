namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum ParagraphAlignment { Left, Right, Center, Justify }
	/// <summary>
	/// Line spacing: Single, Sesquialteral and Double are fixed multiples; AtLeast, Exactly and
	/// Multiple take their value from the paragraph's LineSpacing.
	/// </summary>
	public enum ParagraphLineSpacing { Single, Sesquialteral, Double, Multiple, Exactly, AtLeast }
	/// <summary>
	/// None has no first-line indent; Indented moves the first line right; any other kind hangs it.
	/// </summary>
	public enum ParagraphFirstLineIndent { None, Indented, Hanging }
	public enum TabAlignmentType { Left, Center, Right, Decimal }
	public enum TabLeaderType { None, Dots, MiddleDots, Hyphens, Underline, ThickLine, EqualSign }
	/// <summary>
	/// Strikeout type ids of the character formatting.
	/// </summary>
	public class CharacterStrikeoutType {
		public const int None = 0;
		public const int SingleLine = 1;
		public const int DoubleLine = 2;
	}
	public enum CharacterFormattingScript { Normal, Subscript, Superscript }
	/// <summary>
	/// Underline type ids of the character formatting: the ids of the registered underline styles.
	/// </summary>
	public class CharacterUnderlineType : DefaultUnderlineId {
	}
	/// <summary>
	/// The sides of a table cell's borders, in the order of the cell's border accessors.
	/// </summary>
	public enum BorderSide { Left, Right, Top, Bottom, Vertical, Horizontal, DiagonalUp, DiagonalDown }
	public enum ConditionalTableStyleFormattingTypes { None }
	public enum DocumentChangeConsequences { RecalcAllPrimaryFormatting }
}
