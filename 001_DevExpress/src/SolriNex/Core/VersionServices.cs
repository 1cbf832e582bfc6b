using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	/// <summary>Provides version-checking related services.</summary>
	public sealed class VersionServices : Service
	{
		/// <summary>
		/// Internal so that only the framework can create the service. Add-ins reach it through
		/// SolriNex.Version.
		/// </summary>
		internal VersionServices()
		{
		}

		/// <summary>
		/// This is the key under which the service is registered.
		/// </summary>
		protected internal override string Name { get { return "Version"; } }

    #region Version numbers
		/// <summary>Gets the major version of the product.</summary>
    public string Major { get { return VERSION_Major.ToString(); } }
    /// <summary>Gets the major version of the product as an integer.</summary>
    public int VERSION_Major { get { return ZenmeRixProductModule.Major; } }

		/// <summary>Gets the minor version of the product.</summary>
    public string Minor { get { return VERSION_Minor.ToString(); } }
    /// <summary>Gets the minor version of the product as an integer.</summary>
    public int VERSION_Minor { get { return ZenmeRixProductModule.Minor; } }
    
		/// <summary>Gets the build version of the product.</summary>
    public string Build { get { return VERSION_Build.ToString(); } }
    /// <summary>Gets the build version of the product as an integer.</summary>
    public int VERSION_Build {  get { return ZenmeRixProductModule.Build; } }

    /// <summary>Gets the Revision of the product.</summary>
    public string Revision { get { return VERSION_Revision.ToString(); } }
    /// <summary>Gets the Revision of the product as an integer.</summary>
    public int VERSION_Revision { get { return ZenmeRixProductModule.Revision; } }
    #endregion

		/// <summary>Returns a string that contains the Major and Minor version numbers separated by a dot.</summary>
		/// <example>
		/// Place this code in the HelloWorld.OnExecute event: 
		/// <code>
		/// SolriNex.StatusBar.Show(SolriNex.Version.MajorDotMinor); 
		/// </code>
		/// After testing, hit SHIFT+CTRL+B to start a new instance of Visual Studio.NET and see the version number displayed in the status bar.
		/// </example>
		public string MajorDotMinor 
			{ get { return Major + "." + Minor; } }

		/// <summary>Returns the full name of this version of the product.</summary>
		/// <example>
		///   <para>Place this code in the HelloWorld.OnExecute event: </para>
		///   <code>
		/// SolriNex.StatusBar.Show(SolriNex.Version.FullName); </code>
		///   <para>After testing, hit SHIFT+CTRL+B to start a new instance of Visual Studio.NET and see the version number displayed in the status bar.</para>
		/// </example>
		public string FullName
		{
			// The result has the form Major.Minor.Build plus an optional suffix. For example,
			// 3.2.1 with a release type text of "Beta" gives "3.2.1 (Beta)". The revision is never
			// included.
			get
			{
				string classification = Version.GetReleaseTypeText(Classification);
				// An empty release type text, as the Release classification may give, adds no
				// suffix at all, not even empty parentheses.
				if (classification != string.Empty)
					classification = " (" + classification + ")";
				return MajorDotMinor + "." + Build + classification;
			}
		}

    #region Classification

    /// <summary>Description of the contents and internal makeup of this build.</summary>
    public const ReleaseType  VERSION_Classification = ReleaseType.Release;
    /// <summary>Gets the development status of this build.</summary>
    public static ReleaseType Classification { get { return VERSION_Classification; } }
    #endregion

		/// <summary>Returns a System.Version equivalent.</summary>
		public Version Version
			{ get { return new Version(VERSION_Major, VERSION_Minor, VERSION_Build, VERSION_Revision, VERSION_Classification); } }
	}
}
