namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A language's tab settings in the host editor (IVSSettingsService.GetTabSettings).
	/// </summary>
	public interface ITabSettings {
		bool InsertSpaces { get; }
		int TabSize { get; }
	}
}
