/*
 * Classifies EnvDTE projects and project items by comparing their Kind strings with fixed kind
 * constants, and collects the projects of a solution. GetProjects walks Solution.Projects and
 * keeps each project that IsValidProject accepts. For the other projects it descends into their
 * items: an item whose SubProject is valid is kept, and any other item recurses into its child
 * items or its sub-project. Property helpers look up automation properties by name, first directly
 * and then by scanning. They read the build action, link and custom-tool flags and the full path,
 * and they turn failures into default values.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Diagnostics.Parser;

namespace DevExpress.SolriNex.StructuralParser {
	public class EnvDTEUtils {
		//http://msdn.microsoft.com/library/default.asp?url=/library/en-us/vsobj7/html/vsoriprojectkindguids.asp

		const string STR_vsProjectItemKindMisc = "{66A2671F-8FB5-11D2-AA7E-00C04F688DDE}";
		/// <summary>
		/// The Is... helpers compare these kinds with ==, so the case must match exactly.
		/// </summary>
		const string STR_vsProjectItemKindPhysicalFile = "{6BB5F8EE-4483-11D3-8BCF-00C04F8EC28C}";
		const string STR_vsProjectItemKindPhysicalFolder = "{6BB5F8EF-4483-11D3-8BCF-00C04F8EC28C}";
		const string STR_vsProjectItemKindVirtualFolder = "{6BB5F8F0-4483-11D3-8BCF-00C04F8EC28C}";
		const string STR_vsProjectItemKindSubProject = "{EA6618E8-6E24-4528-94BE-6889FE16485C}";
		const string STR_vsProjectKindUnmodeled = "{67294A52-A4F0-11D2-AA88-00C04F688DDE}";
		const string STR_vsProjectKindMisc = "{66A2671D-8FB5-11D2-AA7E-00C04F688DDE}";
		const string STR_vsProjectKindSolutionItems = "{66A26722-8FB5-11D2-AA7E-00C04F688DDE}";

		/// <summary>
		/// These two kinds are used only by IsWebProject and IsWebAppProject, which compare without
		/// regard to case.
		/// </summary>
		const string STR_WebProjectKind = "{E24C65DC-7377-472b-9ABA-BC803B73C61A}";
		const string STR_WebAppProjectKind = "{349C5851-65DF-11DA-9384-00065B846F21}";

		/// <summary>
		/// An item counts only when it has a SubProject whose Kind IsValidProject accepts.
		/// </summary>
		static bool IsValidSubProject(EnvDTE.ProjectItem project) {
			if(project == null) {
				return false;
			}

			if(project.SubProject == null) {
				return false;
			}
			return IsValidProject(project.SubProject);
		}

		static void GetProjectsRecursive(ArrayList result, EnvDTE.ProjectItems projects) {
			if(projects == null || projects.Count == 0) {
				return;
			}
			int numProjects = projects.Count;
			// EnvDTE collections are indexed from 1 to Count, hence the loop bounds.
			for(int i = 1; i <= numProjects; i++) {
				EnvDTE.ProjectItem projectItem = projects.Item(i);
				if(projectItem == null) {
					continue;
				}
				// A valid sub-project is collected and not searched further, so any projects
				// nested inside it are not returned separately.
				if(IsValidSubProject(projectItem)) {
					result.Add(projectItem.SubProject);
					continue;
				}
				// An item without children descends into its SubProject instead; the Project
				// overload returns at once when that is null.
				if(projectItem.ProjectItems == null || projectItem.ProjectItems.Count == 0) {
					GetProjectsRecursive(result, projectItem.SubProject);
				} else {
					GetProjectsRecursive(result, projectItem.ProjectItems);
				}
			}
		}

		static void GetProjectsRecursive(ArrayList result, EnvDTE.Project project) {
			if(project == null) {
				return;
			}

			GetProjectsRecursive(result, project.ProjectItems);
		}

		static void GetProjectsRecursive(ArrayList result, EnvDTE.Projects projects) {
			if(projects == null || projects.Count == 0) {
				return;
			}
			int numProjects = projects.Count;
			for(int i = 1; i <= numProjects; i++) {
				EnvDTE.Project project = projects.Item(i);
				if(project == null) {
					continue;
				}
				// A valid project is added without looking at its items; only projects that
				// IsValidProject rejects are searched through their ProjectItems.
				if(IsValidProject(project)) {
					result.Add(project);
					continue;
				}
				GetProjectsRecursive(result, project.ProjectItems);
			}
		}

		static ArrayList GetProjectsRecursive(EnvDTE.Solution solution) {
			if(solution == null) {
				// A null solution yields null rather than an empty list, and GetProjects passes
				// that null on to its callers.
				return null;
			}
			EnvDTE.Projects projects = solution.Projects;
			ArrayList result = new ArrayList();
			GetProjectsRecursive(result, projects);
			return result;
		}

		/// <summary>
		/// A kind is valid when it equals none of the listed kinds. The test is exact and
		/// case-sensitive, so a null kind, or the same kind in different case, is accepted.
		/// </summary>
		public static bool IsValidProject(string projectKind) {
			return projectKind != "{66A26720-8FB5-11D2-AA7E-00C04F688DDE}"		//vsProjectKindSubProject (Old SubProject) (We handle subproject ourselves)
			       && projectKind != STR_vsProjectKindUnmodeled							//vsProjectKindUnmodeled
			       && projectKind != "{96410B9F-3542-4A14-877F-BC7227B51D3B}"		//vsProjectKindSmartDevice (Sre)
			       && projectKind != STR_vsProjectItemKindMisc					//vsProjectItemKindMisc
			       && projectKind != STR_vsProjectItemKindPhysicalFile					//vsProjectItemKindPhysicalFile
			       && projectKind != STR_vsProjectItemKindPhysicalFolder					//vsProjectItemKindPhysicalFolder
			       && projectKind != STR_vsProjectKindSolutionItems                //vsProjectKindSolutionItems
			       && projectKind != STR_vsProjectItemKindVirtualFolder					//vsProjectItemKindVirtualFolder
			       && projectKind != "{66A2671E-8FB5-11D2-AA7E-00C04F688DDE}"		//vsProjectItemKindSolutionFolder
			       && projectKind != "{66A26721-8FB5-11D2-AA7E-00C04F688DDE}";		//vsProjectItemKindSolutionItem
		}

		public static bool IsValidProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			string kind = project.Kind;
			return IsValidProject(kind);
		}

		public static bool IsUnmodeledProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			return IsUnmodeledProject(project.Kind);
		}

		public static bool IsUnmodeledProject(string kind) {
			if(kind == null || kind.Length == 0) {
				return false;
			}
			return kind == STR_vsProjectKindUnmodeled;
		}

		public static bool IsMiscProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			return IsMiscProject(project.Kind);
		}

		public static bool IsMiscProject(string kind) {
			if(kind == null || kind.Length == 0) {
				return false;
			}
			return kind == STR_vsProjectKindMisc;
		}

		public static bool IsSolutionItemProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			return IsSolutionItemProject(project.Kind);
		}

		public static bool IsSolutionItemProject(string kind) {
			if(kind == null || kind.Length == 0) {
				return false;
			}
			return kind == STR_vsProjectKindSolutionItems;
		}

		public static bool IsPhysicalFile(EnvDTE.ProjectItem item) {
			return item != null && item.Kind == STR_vsProjectItemKindPhysicalFile;
		}

		public static bool IsPhysicalFolder(EnvDTE.ProjectItem item) {
			return item != null && item.Kind == STR_vsProjectItemKindPhysicalFolder;
		}

		public static bool IsVirtualFolder(EnvDTE.ProjectItem item) {
			return item != null && item.Kind == STR_vsProjectItemKindVirtualFolder;
		}

		public static bool IsMiscItem(EnvDTE.ProjectItem item) {
			return item != null && item.Kind == STR_vsProjectItemKindMisc;
		}

		public static bool IsSubProject(EnvDTE.ProjectItem item) {
			// An item counts as a sub-project when its kind is either the unmodeled project kind
			// or the sub-project item kind.
			return item != null && (item.Kind == STR_vsProjectKindUnmodeled || item.Kind == STR_vsProjectItemKindSubProject);
		}

		public static ArrayList GetProjects(EnvDTE.Solution solution) {
			return GetProjectsRecursive(solution);
		}

		public const string STR_CSharp = "CSharp";
		public const string STR_Basic = "Basic";
		public const string STR_CPlusPlus = "C/C++";

		public static bool IsWebProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			// Passing true to String.Compare ignores case, unlike the == tests used for the other
			// kinds.
			return String.Compare(project.Kind, STR_WebProjectKind, true) == 0;
		}
		public static bool IsWebAppProject(EnvDTE.Project project) {
			if(project == null) {
				return false;
			}
			return String.Compare(project.Kind, STR_WebAppProjectKind, true) == 0;
		}

		public static SourceFileBuildAction GetBuildAction(EnvDTE.ProjectItem projectItem) {
			if(projectItem == null) {
				return SourceFileBuildAction.None;
			}
			try {
				EnvDTE.Property buildActionProperty = GetProperty(projectItem.Properties, "BuildAction");
				if(buildActionProperty == null) {
					return SourceFileBuildAction.None;
				}
				// The property Value is cast straight to SourceFileBuildAction. If it cannot be
				// cast, or reading the property fails, the catch returns None without logging.
				SourceFileBuildAction sourceFile = (SourceFileBuildAction)buildActionProperty.Value;
				return sourceFile;
			} catch {
				return SourceFileBuildAction.None;
			}
		}

		public static bool GetIsLinkProperty(EnvDTE.ProjectItem projectItem) {
			if(projectItem == null) {
				return false;
			}
			try {
				EnvDTE.Property property = GetProperty(projectItem.Properties, "IsLink");
				if(property == null) {
					return false;
				}
				// A missing property gives false. An exception while reading or casting the value
				// is logged through Log.SendException and also gives false.
				return (bool)property.Value;
			} catch(Exception e) {
				Log.SendException(e);
				return false;
			}
		}

		public static bool GetIsCustomToolOutputProperty(EnvDTE.ProjectItem projectItem) {
			if(projectItem == null) {
				return false;
			}
			try {
				EnvDTE.Property property = GetProperty(projectItem.Properties, "IsCustomToolOutput");
				if(property == null) {
					return false;
				}
				// This follows the same missing-property and exception handling as
				// GetIsLinkProperty, for the IsCustomToolOutput property.
				return (bool)property.Value;
			} catch(Exception e) {
				Log.SendException(e);
				return false;
			}
		}

		public static void LogProperties(EnvDTE.Properties properties) {
			if(properties == null) {
				return;
			}
			int numProperties = properties.Count;
			for(int i = 1; i <= numProperties; i++) {
				LogProperty(properties.Item(i));
			}
		}

		public static void LogProperty(EnvDTE.Property property) {
			if(property == null) {
				return;
			}
			string name = property.Name;
			string sValue = string.Empty;
			// Reading Value can throw for some properties. The exception is swallowed, and the
			// property is logged with an empty value rather than stopping LogProperties.
			try {
				if(property.Value != null) {
					sValue = property.Value.ToString();
				}
			} catch {
			}
			Log.SendMsg("Property {0} = {1}", new object[] { name, sValue });
		}

		public static string GetLanguageId(EnvDTE.Project project) {
			if(project == null) {
				return string.Empty;
			}
			string language = string.Empty;
			try {
				string kind = project.Kind;
				// Only these three kind strings map to a language name. Any other kind, or an
				// exception while reading Kind, gives string.Empty.
				switch(kind) {
					case "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}":
						language = STR_CSharp;
						break;
					case "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}":
						language = STR_Basic;
						break;
					case "{8BC9CEB8-8B4A-11D0-8D11-00A0C91BC942}":
						language = STR_CPlusPlus;
						break;
				}
			} catch {
				language = string.Empty;
			}
			return language;
		}


		static EnvDTE.Property GetPropertyByName(EnvDTE.Properties properties, string propertyName) {
			try {
				// Any exception from the lookup by name is turned into null, so GetProperty can
				// fall back to scanning.
				return properties.Item(propertyName);
			} catch(Exception) {
				return null;
			}
		}

		/// <summary>
		/// Case-SENSITIVE search for first instance of query
		/// </summary>
		public static EnvDTE.Property GetProperty(EnvDTE.Properties properties, string propertyName) {
			if(properties == null) {
				return null;
			}

			EnvDTE.Property p1 = GetPropertyByName(properties, propertyName);
			if(p1 != null) {
				return p1;
			}

			// The scan runs only when the direct lookup returned null. It returns the first
			// property whose name matches and skips entries with a null or empty name.
			int numProperties = properties.Count;
			for(int i = 1; i <= numProperties; i++) {
				p1 = properties.Item(i);
				if(p1 != null) {
					string name = p1.Name;
					if(!string.IsNullOrEmpty(name)) {
						if(string.Compare(name, propertyName, false) == 0) {
							return p1;
						}
					}
				}
			}
			return null;
		}

		public static string GetFullPathProperty(EnvDTE.Properties properties) {
			try {
				EnvDTE.Property property = GetProperty(properties, "FullPath");
				if(property == null) {
					return string.Empty;
				}
				// A missing property or an exception gives string.Empty, but a Value that is not a
				// string gives null through the as cast.
				return property.Value as String;
			} catch(Exception e) {
				Log.SendException(e);
				return string.Empty;
			}
		}
	}
}
