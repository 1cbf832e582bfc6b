using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The host's open solution, and its projects and project items found by name or path.
	/// </summary>
	public sealed class SolutionServices : Service
	{
		internal SolutionServices()
		{
		}

		protected internal override string Name
		{
			get { return "Solution"; }
		}

		private static bool NameMatches(string a, string b)
		{
			return !string.IsNullOrEmpty(a) && string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
		}

		private static EnvDTE.Project FindProject(ProjectItems items, string name)
		{
			if (items == null)
				return null;
			foreach (ProjectItem item in items)
			{
				EnvDTE.Project result = FindProject(item.SubProject, name);
				if (result != null)
					return result;
			}
			return null;
		}

		/// <summary>
		/// Projects inside solution folders are searched too.
		/// </summary>
		private static EnvDTE.Project FindProject(EnvDTE.Project project, string name)
		{
			if (project == null)
				return null;
			if (NameMatches(project.Name, name) || NameMatches(project.UniqueName, name) || NameMatches(project.FullName, name))
				return project;
			return FindProject(project.ProjectItems, name);
		}

		/// <summary>
		/// The solution's project whose name, unique name or full path is the given one; null when
		/// none is.
		/// </summary>
		public EnvDTE.Project FindEnvDTEProject(string name)
		{
			EnvDTE.Solution solution = Active;
			if (solution == null || string.IsNullOrEmpty(name))
				return null;
			foreach (EnvDTE.Project project in solution.Projects)
			{
				EnvDTE.Project result = FindProject(project, name);
				if (result != null)
					return result;
			}
			return null;
		}

		private static ProjectItem FindProjectItemByPath(ProjectItems items, string path)
		{
			if (items == null)
				return null;
			foreach (ProjectItem item in items)
			{
				if (item.FileCount > 0 && NameMatches(item.get_FileNames(1), path))
					return item;
				ProjectItem result = FindProjectItemByPath(item.ProjectItems, path);
				if (result != null)
					return result;
			}
			return null;
		}

		/// <summary>
		/// The project's item (at any depth) whose file is the given path.
		/// </summary>
		public ProjectItem FindProjectItemByPath(EnvDTE.Project project, string path)
		{
			if (project == null || string.IsNullOrEmpty(path))
				return null;
			return FindProjectItemByPath(project.ProjectItems, path);
		}

		/// <summary>
		/// Removes from the project (the file stays) the first item of the collection with the
		/// given name.
		/// </summary>
		public void RemoveProjectItemWithName(ProjectItems items, string name)
		{
			if (items == null)
				return;
			foreach (ProjectItem item in items)
			{
				if (NameMatches(item.Name, name))
				{
					item.Remove();
					return;
				}
			}
		}

		public EnvDTE.Solution Active
		{
			get
			{
				EnvDTE.DTE applicationObject = SolriNex.ApplicationObject;
				return applicationObject == null ? null : applicationObject.Solution;
			}
		}
	}
}
