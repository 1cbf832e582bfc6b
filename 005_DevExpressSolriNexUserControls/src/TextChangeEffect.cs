/*
 * Effects for a text change: none, or dissolve.
 */
namespace DevExpress.SolriNex.UserControls {
	public enum TextChangeEffect { None, Dissolve }
}
