using System;
using System.IO;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A language-specific SyntaxExtension.
	/// </summary>
	public class LanguageSyntaxExtension : SyntaxExtension
	{
		/// <summary>
		/// Applies a SolriNex syntax highlighting file to a SyntaxBoxControl or
		/// SyntaxDocument.  Use the same value as used in SolriNex.File.ActiveLanguageID.
		/// </summary>
		/// <param name="languageID">Use the same value as used in SolriNex.File.ActiveLanguageID</param>
		public LanguageSyntaxExtension(string languageID)
		{
			// Slashes are stripped from the ID before it is used as a file name. For example, an
			// ID of "A/B" resolves to "AB.syn" under the settings install path.
			languageID = languageID.Replace("/", string.Empty);
			string path = Path.Combine(SolriNex.Options.Paths.SettingsInstallPath, languageID);
			path = Path.ChangeExtension(path, ".syn");
			Initialize(path);
		}
	}
}
