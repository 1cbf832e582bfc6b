namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A language's tab settings as the host editor gives them: whether a tab is typed as spaces,
	/// and how many columns it takes.
	/// </summary>
	public class TabSettings : ITabSettings {
		readonly bool _InsertSpaces;
		readonly int _TabSize;
		public TabSettings(bool insertSpaces, int tabSize) {
			_InsertSpaces = insertSpaces;
			_TabSize = tabSize;
		}
		public bool InsertSpaces {
			get { return _InsertSpaces; }
		}
		public int TabSize {
			get { return _TabSize; }
		}
	}
	/// <summary>
	/// The settings of a language the host has none for: a tab of four columns, kept as a tab.
	/// </summary>
	public class DefaultTabSettings : TabSettings {
		public DefaultTabSettings()
			: base(false, 4) {
		}
	}
}
