namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How a CSS attribute selector compares the attribute: present ([a]), equal ([a=v]), includes the word ([a~=v]) or starts with the dash-separated part ([a|=v]).
	/// </summary>
	public enum AttributeSelectorEqualityType {
		None,
		Equals,
		Includes,
		DashMatch,
	}
}
