namespace DevExpress.ZenmeRix.Win32 {
	/// <summary>
	/// HRESULT tests: a negative value (severity bit set) is a failure.
	/// </summary>
	internal static class HResult {
		public static bool Failed(int hr) {
			return hr < 0;
		}
	}
}
