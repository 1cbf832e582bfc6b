namespace DevExpress.SolriNex {
	/// <summary>
	/// The string library under the namespace's own name, as the services outside the facade call it; it is the
	/// facade's string service (SolriNex.StrUtil).
	/// </summary>
	public static class StrUtil {
		public static bool CharIn(char character, char low, char high) {
			return Core.SolriNex.StrUtil.CharIn(character, low, high);
		}
	}
}
