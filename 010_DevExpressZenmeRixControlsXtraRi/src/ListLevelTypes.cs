namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// How a list level's numbers are written.
	/// </summary>
	public enum NumberingFormat { Decimal }
	/// <summary>
	/// How a list level's number is aligned at its position.
	/// </summary>
	public enum ListNumberAlignment { Left }
	/// <summary>
	/// The values of one level of a numbered list.
	/// </summary>
	public interface IReadOnlyListLevel {
		int Start { get; }
		NumberingFormat Format { get; }
		ListNumberAlignment Alignment { get; }
		bool ConvertPreviousLevelNumberingToDecimal { get; }
		char Separator { get; }
		bool SuppressRestart { get; }
		bool SuppressBulletResize { get; }
		string DisplayFormatString { get; }
	}
	public interface IListLevel : IReadOnlyListLevel {
		new int Start { get; set; }
		new NumberingFormat Format { get; set; }
		new ListNumberAlignment Alignment { get; set; }
		new bool ConvertPreviousLevelNumberingToDecimal { get; set; }
		new char Separator { get; set; }
		new bool SuppressRestart { get; set; }
		new bool SuppressBulletResize { get; set; }
		new string DisplayFormatString { get; set; }
	}
}
