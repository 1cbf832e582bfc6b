using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.AssemblyResolver {
	/// <summary>
	/// Finds the file of an assembly by name: in the runtime's directory and its Facades folder,
	/// then in the global assembly cache beside it (gac/Name/Version_Culture_Token/Name.dll), then
	/// in the folders of the assemblies being read (the scopes ScopeManager holds), where the
	/// libraries they reference lie beside them.
	/// </summary>
	public sealed class Resolver {
		public static readonly Resolver Instance = new Resolver();

		Resolver() {
		}
		public string GetAssemblyPath(string assemblyName) {
			return GetAssemblyPath(assemblyName, false);
		}
		/// <summary>
		/// A full name must match the file's full name exactly; a partial name matches on the
		/// parts it gives. Null when nothing matches.
		/// </summary>
		public string GetAssemblyPath(string assemblyName, bool partial) {
			AssemblyName wanted = new AssemblyName(assemblyName);
			foreach (string path in GetCandidates(wanted.Name)) {
				AssemblyName found;
				try {
					found = AssemblyName.GetAssemblyName(path);
				}
				catch (BadImageFormatException) {
					continue;
				}
				if (partial ? AssemblyName.ReferenceMatchesDefinition(wanted, found) : found.FullName == wanted.FullName)
					return path;
			}
			return null;
		}
		static IEnumerable<string> GetCandidates(string name) {
			string runtimeDir = RuntimeEnvironment.GetRuntimeDirectory();
			foreach (string dir in new string[] { runtimeDir, Path.Combine(runtimeDir, "Facades") }) {
				string path = Path.Combine(dir, name + ".dll");
				if (File.Exists(path))
					yield return path;
			}
			string gacDir = Path.Combine(Path.Combine(Path.GetDirectoryName(runtimeDir.TrimEnd(Path.DirectorySeparatorChar)), "gac"), name);
			if (Directory.Exists(gacDir)) {
				foreach (string versionDir in Directory.GetDirectories(gacDir)) {
					string path = Path.Combine(versionDir, name + ".dll");
					if (File.Exists(path))
						yield return path;
				}
			}
			List<string> readDirs = new List<string>();
			foreach (IMetaDataScope scope in ScopeManager.All) {
				string dir = string.IsNullOrEmpty(scope.Location) ? null : Path.GetDirectoryName(Path.GetFullPath(scope.Location));
				if (dir == null || readDirs.Contains(dir))
					continue;
				readDirs.Add(dir);
				foreach (string extension in new string[] { ".dll", ".exe" }) {
					string path = Path.Combine(dir, name + extension);
					if (File.Exists(path))
						yield return path;
				}
			}
		}
	}
}
