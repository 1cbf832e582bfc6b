/*
 * Declares search target flags and a two-value search scope.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser
{
	[Flags]
	public enum SearchTarget
	{
		Renaming = 1,
		DeclarationChange = 2,
		/// <summary>
		/// Navigation is 3, the same bits as Renaming | DeclarationChange, so All (3|4|8|16 = 31)
		/// also sets those two.
		/// </summary>
		Navigation = 3,
		References = 4,
		Declaration = 8,
		Other = 16,
		All = Navigation | References | Declaration | Other
	}

	public enum SearchScope
	{
		ThisDeclaration,
		AllPartialClasses
	}
}
