/*
 * Locates a built assembly file on disk, either by file name under search folders or from a Visual
 * Studio project's active build configuration. Find(dllName, defaultFolder) first tries the given
 * folder, then same-named folders directly under Program Files, and then the roots from GetPaths.
 * Project-based lookups go through FindByProjectName, which stores every result, including empty
 * ones, in a static dictionary keyed by project name. ClearCache and SetCache reset or replace
 * that dictionary. File-system errors during a search are swallowed, and an empty string means
 * nothing was found.
 */
using System;
using System.Collections.Generic;

using DevExpress.SolriNex.Diagnostics.Interop;
using System.ComponentModel;
using EnvDTE;

namespace DevExpress.SolriNex.Core.Testing
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public static class AssemblySearcher
	{
		#region Private

		/// <summary>
		/// Builds the fallback search roots for Find, in order: the active project's resolved
		/// output path when there is one, then the Program Files folder.
		/// </summary>
		private static List<string> GetPaths()
		{
			List<string> list = new List<string>();

			SourceModelServices sm = DevExpress.SolriNex.Core.SolriNex.Source;
			if (sm != null)
			{
				DevExpress.SolriNex.StructuralParser.ProjectElement project = sm.ActiveProject;
				if (project != null)
				{
					string dllPath = FindByProjectName(project.Name);
					if (!string.IsNullOrEmpty(dllPath))
						list.Add(dllPath);
				}
			}
			
			list.Add(GetProgramFilesPath());
			return list;
		}

		private static string GetProgramFilesPath()
		{
			// Returns null when the ProgramFiles variable is not set.
			return Environment.GetEnvironmentVariable("ProgramFiles");
		}

		/// <summary>
		/// Returns null for an empty name or when no solution service is available.
		/// </summary>
		private static EnvDTE.Project GetProjectByName(string name)
		{
			if (string.IsNullOrEmpty(name))
				return null;

			if (SolriNex.Solution == null)
				return null;

			return SolriNex.Solution.FindEnvDTEProject(name);
		}

		/// <summary>
		/// When defaultFolder is an existing directory, it is searched recursively first.
		/// Otherwise, or when nothing is found there, defaultFolder is used as a directory name
		/// pattern under Program Files, and each matching top-level folder is searched in turn. The
		/// first match wins.
		/// </summary>
		private static string FindInDedaultFolder(string dllName, string defaultFolder)
		{
			if (string.IsNullOrEmpty(dllName) || string.IsNullOrEmpty(defaultFolder))
				return string.Empty;

			try
			{
				System.IO.DirectoryInfo di = new System.IO.DirectoryInfo(defaultFolder);
				if (di.Exists)
				{
					// dllName is passed as a search pattern, so wildcards such as "*.Tests.dll"
					// also match; with several matches the first one the file system returns is
					// used.
					System.IO.FileInfo[] files = di.GetFiles(dllName, System.IO.SearchOption.AllDirectories);
					if (files != null && files.Length > 0)
						return files[0].FullName;
				}
			}
			catch
			{ }

			System.IO.DirectoryInfo diProgramFiles = new System.IO.DirectoryInfo(GetProgramFilesPath());
			if (!diProgramFiles.Exists)
				return string.Empty;

			// Example: defaultFolder "Tools*" matches Program Files\Tools 2 and Program
			// Files\Tools 3 at top level only, and each is then searched recursively.
			System.IO.DirectoryInfo[] dirs = diProgramFiles.GetDirectories(defaultFolder, System.IO.SearchOption.TopDirectoryOnly);
			if (dirs == null || dirs.Length == 0)
				return string.Empty;

			foreach (System.IO.DirectoryInfo dir in dirs)
			{
				try
				{
					System.IO.FileInfo[] files = dir.GetFiles(dllName, System.IO.SearchOption.AllDirectories);
					if (files != null && files.Length > 0)
						return files[0].FullName;
				}
				catch
				{ }
			}
			
			return string.Empty;
		}

		#endregion

		#region Public

		public static string Find(string dllName, string defaultFolder)
		{
			// An empty defaultFolder is allowed and just makes the first stage return nothing.
			if (string.IsNullOrEmpty(dllName))
				return string.Empty;

			string result = FindInDedaultFolder(dllName, defaultFolder);
			if (!string.IsNullOrEmpty(result))
				return result;

			List<string> paths = GetPaths();
			foreach (string path in paths)
			{
				try
				{
					System.IO.DirectoryInfo di = new System.IO.DirectoryInfo(path);
					if (di.Exists)
					{
						System.IO.FileInfo[] files = di.GetFiles(dllName, System.IO.SearchOption.AllDirectories);
						if (files != null && files.Length > 0)
							return files[0].FullName;
					}
				}
				catch
				{ }
			}

			return string.Empty;
		}

		public static string Find(string dllName)
		{
			// With no default folder, only the roots from GetPaths are searched.
			return Find(dllName, string.Empty);
		}

		/// <summary>
		/// Example: project file C:\Src\App\App.csproj with OutputPath "bin\Debug\" and
		/// OutputFileName "App.dll" gives C:\Src\App\bin\Debug\App.dll. The file does not have to
		/// exist, and any exception is logged and gives an empty string.
		/// </summary>
		public static string Find(EnvDTE.Project project)
		{
			if (project == null || project.Properties == null)
				return string.Empty;
			try
			{
				ConfigurationManager configManager = project.ConfigurationManager;
				if (configManager == null)
					return string.Empty;
				
				Configuration activeConfig = configManager.ActiveConfiguration;
				if (activeConfig == null)
					return string.Empty;

				Properties configManagerProps = activeConfig.Properties;
				if (configManagerProps == null)
					return string.Empty;

				Property outputPath = configManagerProps.Item("OutputPath");
				if (outputPath == null)
					return string.Empty;

				Property outputFileName = project.Properties.Item("OutputFileName");
                if (outputFileName == null)
                    return string.Empty;

                string dir = System.IO.Path.GetDirectoryName(project.FullName);
                string outputValue = (string)outputPath.Value;
                string outputName = (string)outputFileName.Value;

                // OutputPath must end with a separator, because it is joined to the file name by
                // string concatenation rather than by Path.Combine.
                string dllNameAndPath = System.IO.Path.Combine(dir, outputValue + outputName);
                
                System.IO.FileInfo f = new System.IO.FileInfo(dllNameAndPath);
				return f.FullName;
			}
			catch(Exception ex)
			{
				Log.SendException(ex);
			}
			return string.Empty;
		}

		/// <summary>
		/// The cache is consulted first, so each project is resolved through EnvDTE only once until
		/// ClearCache or SetCache runs. An empty result is cached as well.
		/// </summary>
		public static string FindByProjectName(string projectName)
		{
			if (_Cache.ContainsKey(projectName))
				return _Cache[projectName];
			
			string res = Find(GetProjectByName(projectName));
			_Cache.Add(projectName, res);
			return res;
		}

		public static void ClearCache()
		{
			_Cache.Clear();
		}

		/// <summary>
		/// Copies the given pairs into the existing cache; null just leaves it empty.
		/// </summary>
		public static void SetCache(IDictionary<string, string> value)
		{
			_Cache.Clear();
			if (value == null)
				return;
			foreach (KeyValuePair<string, string> kvp in value)
				_Cache.Add(kvp.Key, kvp.Value);
		}

		#endregion

		#region Props

		/// <summary>
		/// Maps a project name to its resolved output file path, or to an empty string; shared by
		/// all callers.
		/// </summary>
		private static Dictionary<string, string> _Cache = new Dictionary<string, string>();

		public static string ActiveProjectDll
		{
			get
			{
				DevExpress.SolriNex.StructuralParser.ProjectElement project = SolriNex.Source.ActiveProject;
				if (project == null)
					return string.Empty;

				return FindByProjectName(project.Name);
			}
		}

		/// <summary>
		/// Returns the live dictionary rather than a copy, so callers see later changes.
		/// </summary>
		public static IDictionary<string, string> Cache
		{
			get { return _Cache; }
		}

		#endregion
	}
}
