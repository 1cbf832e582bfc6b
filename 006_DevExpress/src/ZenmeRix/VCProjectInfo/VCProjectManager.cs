/*
 * Describes Visual C++ project data. VCFileInfo is a per-file record of path, preprocessor
 * definitions and include directories, and VCProjectInfo is an abstract per-project view over an
 * EnvDTE Project. VCProjectManager extends ProjectManager, so it shares that DTE lifetime. It adds
 * a factory for VCProjectInfo, a check for whether a project is a VC project, and hooking and
 * unhooking of project engine events for a listener.
 */
using System;
using System.Collections;
using EnvDTE;
using DevExpress.ZenmeRix.Projects;
using DevExpress.SolriNex.VSCore;

namespace DevExpress.ZenmeRix.VCProjectInfo
{
    /// <summary>
    /// Stores the arrays as passed and returns the same references. A caller that changes an
    /// element changes it for everyone who holds this record, and null arrays stay null.
    /// </summary>
    public class VCFileInfo
    {
        private String _FullPath;
        private String[] _AdditionalIncludeDirectories;
        private String[] _PreprocessorDefinitions;

        public VCFileInfo(String fullPath, String[] preprocessorDefinitions, String[] additionalIncludeDirectories)
        {
            _FullPath = fullPath;
            _PreprocessorDefinitions = preprocessorDefinitions;
            _AdditionalIncludeDirectories = additionalIncludeDirectories;
        }

        public String FullPath
        {
            get { return _FullPath; }
        }
        public String[] PreprocessorDefinitions
        {
            get { return _PreprocessorDefinitions; }
        }
        public String[] AdditionalIncludeDirectories
        {
            get { return _AdditionalIncludeDirectories; }
        }
    }

    /// <summary>
    /// Keeps the Project given to the constructor; all build-setting properties are left to
    /// subclasses.
    /// </summary>
    public abstract class VCProjectInfo
    {
        private Project _Project;
        public VCProjectInfo(Project project)
        {
            _Project = project;
        }
        public Project Project
        {
            get { return _Project; }
        }
        public abstract String[] PreprocessorDefinitions { get; }
        public abstract String[] IncludeDirectories { get; }
        public abstract String[] AdditionalIncludeDirectories { get; }
        public abstract VCFileInfo[] Files { get; }
        public abstract Hashtable PredefinedMacros { get; }
        public abstract string OutputFilePath { get; }        
        public abstract Boolean CompileAsNative { get; }
        public abstract Boolean CompileAsOldSyntax { get; }
        public abstract CLRSupportType CLRSupport { get; }
   }

	public abstract class VCProjectManager : ProjectManager
	{
		#region Semantics - custom project info
		public abstract VCProjectInfo CreateProjectInfo(Project project);
		#endregion
		
		public abstract bool IsVCProject(Project project);
		/// <summary>
		/// UnhookEvents takes no listener, so implementations have to remember what HookEvents
		/// attached.
		/// </summary>
		public abstract void HookEvents(IVCProjectEngineEventsListener listener);
		public abstract void UnhookEvents();
	}

}
