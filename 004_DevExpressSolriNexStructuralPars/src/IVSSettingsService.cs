/*
 * Answers Visual Studio version comparisons and supplies the XML tag name and the tab settings for
 * a parser language. GetVersion is hidden from completion but still callable.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser
{
	public interface IVSSettingsService
	{
		bool VersionAtLeast(VisualStudioVersion version);
		bool VersionAtMost(VisualStudioVersion version);
		bool VersionLessThan(VisualStudioVersion version);
		bool VersionGreaterThan(VisualStudioVersion version);

		string GetXMLTagName();
		ITabSettings GetTabSettings(ParserLanguageID language);
		[EditorBrowsable(EditorBrowsableState.Never)]
		VisualStudioVersion GetVersion();
	}
}
