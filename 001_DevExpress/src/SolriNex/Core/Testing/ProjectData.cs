/*
 * Holds per-project state for a test run: the built assembly path, an optional XAP package path,
 * test filters and providers, and a link to the solution data. GetTestData packs this into an
 * ExecuteTestData for one provider and copies in the solution's properties. The class derives from
 * MarshalByRefObject and returns a null lifetime service, so a remote reference to it does not
 * expire by lease. After CleanUp, GetTestData returns null and AddFilter does nothing.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Testing
{
	[Serializable]
	public class ProjectData : MarshalByRefObject
	{
		#region Fields
		private List<ITestFilter> _Filters;
		private List<UnitTestProvider> _Providers;
		private SolutionData _SolutionData;
		private string _AssemblyLocation;
		private string _XapFileName;
		#endregion
		#region Ctor

		public ProjectData(SolutionData solutionData, string projectName)
		{
			_Filters = new List<ITestFilter>();
			_SolutionData = solutionData;
			// Resolved through AssemblySearcher's cache; the XAP path below is set only when this
			// is found.
			_AssemblyLocation = AssemblySearcher.FindByProjectName(projectName);
			string xapFileName = GetXapFileName(projectName);
			if (string.IsNullOrEmpty(xapFileName) || string.IsNullOrEmpty(_AssemblyLocation))
				return;
			// The XAP file sits next to the assembly: App.dll in C:\Out with XapFilename "App.xap"
			// gives C:\Out\App.xap.
			_XapFileName = System.IO.Path.Combine(
						System.IO.Path.GetDirectoryName(_AssemblyLocation), xapFileName);
		}

		string GetXapFileName(string projectName)
		{
			DevExpress.ZenmeRix.Common.VisualStudioVersion vsVersion 
				= DevExpress.SolriNex.Common.VisualStudioManager.Version;
			// The XAP property is read only under Visual Studio 2008; every other version gives an
			// empty name.
			if (vsVersion != DevExpress.ZenmeRix.Common.VisualStudioVersion.VisualStudio2008)
				return string.Empty;
			EnvDTE.Project project = SolriNex.Solution.FindEnvDTEProject(projectName);
			if (project == null)
				return string.Empty;
			// Any exception while reading project properties gives an empty name.
			try
			{
				foreach (EnvDTE.Property property in project.Properties)
				{
					if (property == null) 
						continue;
					if (property.Name != "SilverlightProject.XapFilename") 
						continue;
					if (property.Value != null) 
						return property.Value.ToString();
				}
			}
			catch { }
			return string.Empty;
		}

		#endregion
		#region Public

		public void AddFilter(ITestFilter filter)
		{
			if (filter == null || _Filters == null)
				return;
			_Filters.Add(filter);
		}

		public void AddProvider(UnitTestProvider provider)
		{
			if (provider == null)
				return;

			// Created lazily, so Providers returns null until the first provider is added.
			if (_Providers == null)
				_Providers = new List<UnitTestProvider>();

			_Providers.Add(provider);
		}

		public ExecuteTestData GetTestData(string frameworkPath, string project, UnitTestProvider provider)
		{
			if (string.IsNullOrEmpty(frameworkPath) || string.IsNullOrEmpty(project) || provider == null)
				return null;

			if (string.IsNullOrEmpty(_AssemblyLocation) || _Filters == null || _SolutionData == null)
				return null;

			ExecuteTestData result = new ExecuteTestData();
			result.AssemblyLocation = _AssemblyLocation;
			result.Filters = _Filters;
			result.FrameworkPath = frameworkPath;
			result.Listener = _SolutionData.Listener;
			result.ProviderName = provider.ProviderName;
			result.ProjectName = project;
			result.XapFileName = _XapFileName;

			foreach (KeyValuePair<string, string> kvp in _SolutionData.Properties)
				result.AddProperty(kvp.Key, kvp.Value);
			
			return result;
		}

		public void CleanUp()
		{
			if (_Filters != null)
				_Filters.Clear();
			if (_Providers != null)
				_Providers.Clear();
			_Filters = null;
			_Providers = null;
			_SolutionData = null;
			_AssemblyLocation = null;
		}

		#endregion

		#region Props
		public IEnumerable<ITestFilter> Filters
		{
			get { return _Filters; }
		}

		public IEnumerable<UnitTestProvider> Providers
		{
			get { return _Providers; }
		}
		#endregion

		#region Remoting

		public override object InitializeLifetimeService()
		{
			return null;
		}

		#endregion
	}
}
