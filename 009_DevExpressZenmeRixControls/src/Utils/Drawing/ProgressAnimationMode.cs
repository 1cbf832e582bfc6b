namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	/// <summary>
	/// How a marquee progress bar moves.
	/// </summary>
	public enum ProgressAnimationMode { Default }
}
