namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The core's version number with its release type (SolriNex.Version.Version).
	/// </summary>
	public class Version
	{
		int _Major;
		int _Minor;
		int _Build;
		int _Revision;
		ReleaseType _Classification;

		public Version(int major, int minor, int build, int revision, ReleaseType classification)
		{
			_Major = major;
			_Minor = minor;
			_Build = build;
			_Revision = revision;
			_Classification = classification;
		}

		/// <summary>
		/// The text shown after a version number for its release type; a release shows none.
		/// </summary>
		public static string GetReleaseTypeText(ReleaseType releaseType)
		{
			return releaseType == ReleaseType.Release ? string.Empty : releaseType.ToString();
		}

		public int Major { get { return _Major; } }
		public int Minor { get { return _Minor; } }
		public int Build { get { return _Build; } }
		public int Revision { get { return _Revision; } }
		public ReleaseType Classification { get { return _Classification; } }
	}
}
