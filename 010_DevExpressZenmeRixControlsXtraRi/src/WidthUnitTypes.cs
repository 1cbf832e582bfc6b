namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The unit a width value is given in.
	/// </summary>
	public enum WidthUnitTypes { Auto, Nil, ModelUnits, TwentiethsOfPoint }
	/// <summary>
	/// A table width (a cell margin, for instance): a value with its unit.
	/// </summary>
	public class TableWidthUnit : WidthUnitInfo {
	}
}
