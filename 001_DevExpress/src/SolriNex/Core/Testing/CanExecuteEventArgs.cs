/*
 * Event data that carries a framework folder path and lets a handler check that given assemblies
 * exist there, optionally at a required major and minor version. The overloads all end in the
 * Version form, where a null version checks presence only. Any missing file, version mismatch or
 * error makes the check return false.
 */
namespace DevExpress.SolriNex.Core.Testing {
	using System;
	using System.IO;
	using System.Reflection;
	using DevExpress.SolriNex.Diagnostics.Core;

	public class CanExecuteEventArgs : EventArgs {
		#region Private fields
		string _FrameworkPath;
		const string STR_DllExtension = ".dll";
		#endregion
		#region Constructors
		internal CanExecuteEventArgs(string frameWorkPath) {
			_FrameworkPath = frameWorkPath;
		}
		#endregion
		#region Public methods
		public bool CheckFrameworkAssemblies(params string[] assemblies) {
			return CheckFrameworkAssemblies(null, assemblies);
		}
		public bool CheckFrameworkAssemblies(int major, int minor, params string[] assemblies) {
			Version frameworkVersion = new Version(major, minor);
			return CheckFrameworkAssemblies(frameworkVersion, assemblies);
		}
		public bool CheckFrameworkAssemblies(Version frameworkVersion, params string[] assemblies) {
			// Returns false for an empty path, no names or a missing folder; otherwise every name
			// must pass for the result to be true.
			if (string.IsNullOrEmpty(FrameworkPath) || assemblies == null || assemblies.Length <= 0)
				return false;
			if (!Directory.Exists(this.FrameworkPath))
				return false;
			string extension, searchPattern;
			string[] files;
			AssemblyName assemblyName;
			try {
				foreach (string assembly in assemblies) {
					extension = System.IO.Path.GetExtension(assembly);
					searchPattern = string.Empty;
					// The comparison ignores case, so a name ending in ".DLL" is used
					// as it is.
					if (string.Compare(extension, STR_DllExtension, StringComparison.OrdinalIgnoreCase) == 0)
						searchPattern = assembly;
					else
						searchPattern = assembly + STR_DllExtension;
					// The pattern goes to Directory.GetFiles, so "System.Web" searches for
					// "System.Web.dll"; a name with wildcards can match several files, and all of
					// them are checked.
					files = Directory.GetFiles(FrameworkPath, searchPattern);
					if (files == null || files.Length <= 0)
						return false;
					if (frameworkVersion != null) {
						foreach (string file in files) {
							assemblyName = AssemblyName.GetAssemblyName(file);
							// Only major and minor are compared: with version 2.0, an assembly
							// versioned 2.0.5 passes and one versioned 3.5 fails.
							if (assemblyName.Version.Major != frameworkVersion.Major || assemblyName.Version.Minor != frameworkVersion.Minor) {
								return false;
							}
						}
					}
				}
			}
			catch (Exception ex) {
				// Errors such as a file that is not a .NET assembly are logged and reported as
				// false.
				Log.SendExceptionSync(ex);
				return false;
			}
			return true;
		}
		#endregion
		#region Public properties
		public string FrameworkPath {
			get { return _FrameworkPath; }
		}
		#endregion
	}
}
