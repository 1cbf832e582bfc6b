using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The brace settings used without a language service: BraceSettings' defaults, with no host
	/// version to read the editor's settings from.
	/// </summary>
	public class DefaultBraceSettings : BraceSettings {
		public DefaultBraceSettings()
			: base(VisualStudioVersion.Unknown, null) {
		}
	}
}
