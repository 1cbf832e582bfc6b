namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The colors a smart tag gives its popup menu (GetSmartTagItemColorsEventArgs.PopupMenuColors).
	/// </summary>
	public class SmartTagPopupMenuColors
	{
	}
}
