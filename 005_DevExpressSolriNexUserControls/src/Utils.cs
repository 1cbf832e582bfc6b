/*
 * Turns member scopes into display names. GetMemberScopeDisplayName answers Default and
 * MatchExpansionScope directly and maps every other scope to a MemberVisibility. It then asks the
 * SolriNex language service for that language's text and falls back to a fixed English name.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.UserControls {
	public class Utils {
		/// <summary>
		/// Any visibility without a case, such as Unknown, yields "Default".
		/// </summary>
		static string GetVisibilityDefaultDisplayName(MemberVisibility visibility) {
			switch (visibility) {
				case MemberVisibility.Internal:
					return "Internal";
				case MemberVisibility.Private:
					return "Private";
				case MemberVisibility.Protected:
					return "Protected";
				case MemberVisibility.ProtectedInternal:
					return "Protected Internal";
				case MemberVisibility.Public:
					return "Public";
			}
			return "Default";
		}
		/// <summary>
		/// Scopes without a matching visibility, Default included, return Unknown.
		/// </summary>
		public static MemberVisibility GetVisibilityFromScope(MemberScope scope) {
			switch (scope) {
				case MemberScope.Private:
					return MemberVisibility.Private;
				case MemberScope.Protected:
					return MemberVisibility.Protected;
				case MemberScope.Internal:
					return MemberVisibility.Internal;
				case MemberScope.ProtectedInternal:
					return MemberVisibility.ProtectedInternal;
				case MemberScope.Public:
					return MemberVisibility.Public;
			}
			return MemberVisibility.Unknown;
		}
		public static string GetMemberScopeDisplayName(MemberScope scope, string language) {
			if (scope == MemberScope.Default) return "Default";
			if (scope == MemberScope.MatchExpansionScope) return "Match Parent Scope";
			MemberVisibility visibility = GetVisibilityFromScope(scope);
			string defaultText = GetVisibilityDefaultDisplayName(visibility);
			// The English name is used when there is no language service, no language ID, or empty
			// returned text; for example, Public with no language gives "Public".
			if (DevExpress.SolriNex.Core.SolriNex.Language == null || DevExpress.SolriNex.Core.SolriNex.StrUtil.IsNullOrEmpty(language)) return defaultText;
			string langText;
			DevExpress.SolriNex.Core.SolriNex.Language.GetVisibility(visibility, language, out langText);
			return DevExpress.SolriNex.Core.SolriNex.StrUtil.IsNullOrEmpty(langText) ? defaultText : langText;
		}
	}
}
