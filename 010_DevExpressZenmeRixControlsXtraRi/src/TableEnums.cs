namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// How a table's column widths are found.
	/// </summary>
	public enum TableLayoutType { Autofit }
	/// <summary>
	/// Which parts of a table style's conditional formatting a table shows.
	/// </summary>
	public enum TableLookType { None }
}
