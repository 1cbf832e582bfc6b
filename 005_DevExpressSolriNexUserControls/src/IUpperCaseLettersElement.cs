/*
 * Element exposing a name together with its upper-case letters and match flag.
 */
namespace DevExpress.SolriNex.UserControls {
	public interface IUpperCaseLettersElement {
		string Name { get; }
		bool HasUpperCaseMatch { get; }
		string UpperCaseLetters { get; }
	}
}
