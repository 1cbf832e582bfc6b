/*
 * Builds a ProjectElement from an EnvDTE project by reading its language, kind, target framework,
 * type GUIDs, standard-library setting, disk files, namespaces, assembly name, references and
 * imports, in the fixed order set by LoadProject. Most readers catch and log exceptions, so one
 * unreadable property does not stop the whole load. Paths for project-to-project references come
 * from the referenced project's own loader, looked up through the language service. Define
 * reloading compares the stored define set with a newly read one and returns the files that call
 * changed macros; ReadDefines and IsEqualsValues are hooks for derived loaders.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using VSLangProj;
using DevExpress.SolriNex.Diagnostics.Parser;
using EnvDTE;
using VSLangProj80;
using DevExpress.ZenmeRix.AssemblyResolver;
using DevExpress.ZenmeRix.Helpers;
using DevExpress.ZenmeRix.Interop;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.VSCore;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.WebProjectInfo;
using System.Globalization;

namespace DevExpress.SolriNex.StructuralParser{
    public class ProjectLoaderBase {

        #region Fields...

        /// <summary>
        /// Returned by the virtual Separator property, so an override can replace both the
        /// semicolon and the comma.
        /// </summary>
        char[] _Separator = new char[] { ';', ',' };

        #endregion
        
        #region Private GetProperties Methods

        private void LogProperties(EnvDTE.Properties properties) {
            EnvDTEUtils.LogProperties(properties);
        }

        #endregion

        /// <summary>
        /// Returns null when project.Object is not a VSLangProj.VSProject and also when reading it
        /// throws; the exception is logged, not rethrown.
        /// </summary>
        private VSLangProj.VSProject GetVSLangProject(EnvDTE.Project project) {
            if (project == null)
                return null;
            VSLangProj.VSProject vsProject = null;
            try {
                if (!(project.Object is VSLangProj.VSProject))
                    return null;
                vsProject = (VSLangProj.VSProject)project.Object;
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
            return vsProject;
        }

        #region VB

        /// <summary>
        /// Runs only for projects whose Language is exactly "Basic", compared case-sensitively.
        /// OptionStrict is set to On before the property is read, so a missing OptionStrict
        /// property leaves the value On.
        /// </summary>
        private void LoadStrictOptionForVB(EnvDTE.Project project, ProjectElement projectElement) {
            if (project == null || projectElement == null)
                return;
            if (String.IsNullOrEmpty(projectElement.Language))
                return;
            if (String.Compare(projectElement.Language, "Basic", false) != 0)
                return;

            projectElement.OptionStrict = OptionStrict.On;
            EnvDTE.Property property = EnvDTEUtils.GetProperty(project.Properties, "OptionStrict");
            if (property == null)
                return;
            VSLangProj.prjOptionStrict value = (VSLangProj.prjOptionStrict)property.Value;
            // Any other value keeps the On default.
            switch (value) {
                case prjOptionStrict.prjOptionStrictOn:
                    projectElement.OptionStrict = OptionStrict.On;
                    break;
                case prjOptionStrict.prjOptionStrictOff:
                    projectElement.OptionStrict = OptionStrict.Off;
                    break;
            }
        }

        private void LoadInferOptionForVB(EnvDTE.Project project, ProjectElement projectElement) {
        }

        #endregion

        #region Target framework

        /// <summary>
        /// TargetFramework is reset to Undefined first, so an early return, an unlisted value or an
        /// exception leaves it Undefined rather than keeping an earlier value.
        /// </summary>
        private void LoadTargetFramework(EnvDTE.Project project, ProjectElement projectElement) {
            projectElement.TargetFramework = FrameworkVersion.Undefined;
            if (project == null)
                return;
            try {
                EnvDTE.Properties projectProperties = project.Properties;
                if (projectProperties == null)
                    return;

                EnvDTE.Property property = projectProperties.Item("TargetFramework");
                if (property == null)
                    return;
                // Unboxing requires the property value to be a boxed uint; any other type throws
                // InvalidCastException, which the catch below logs. Only the four constants listed
                // map to a FrameworkVersion, and any other value leaves Undefined.
                uint value = (uint)property.Value;
                switch (value) {
                    case 0x20000:
                        projectElement.TargetFramework = FrameworkVersion.TargetFramework2;
                        break;
                    case 0x30000:
                        projectElement.TargetFramework = FrameworkVersion.TargetFramework3;
                        break;
                    case 0x30005:
                        projectElement.TargetFramework = FrameworkVersion.TargetFramework3_5;
                        break;
                    case 0x40000:
                        projectElement.TargetFramework = FrameworkVersion.TargetFramework4;
                        break;
                }
            }
            catch (Exception ex) {
                string projectName = GetProjectNameForLog(project);
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when reading {0} property from '{1}' project.",
                    "TargetFramework", projectName), ex);
            }
        }
        #endregion

        #region NotStdLib

        /// <summary>
        /// Reads NoStdLib from the active configuration, but only for projects whose type GUIDs
        /// include the GUID checked below; for other projects NotImportStdLib is left unchanged.
        /// LoadProject calls this after SetProjectTypeGuids and before LoadAssemblyReferencies,
        /// which reads NotImportStdLib.
        /// </summary>
        private void LoadNotStdLib(EnvDTE.Project project, ProjectElement projectElement) {
            if (project == null || projectElement == null)
                return;
            if (!projectElement.ContainsProjectTypeGuid("{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}"))
                return;

            try {
                EnvDTE.ConfigurationManager configurationManager = project.ConfigurationManager;
                if (configurationManager == null)
                    return;
                EnvDTE.Configuration configuration = configurationManager.ActiveConfiguration;
                if (configuration == null)
                    return;
                EnvDTE.Properties props = configuration.Properties;
                if (props == null)
                    return;

                EnvDTE.Property property = props.Item("NoStdLib");
                if (property == null || property.Value == null)
                    return;
                // Convert.ToBoolean accepts a bool, a number (non-zero means true) or the strings
                // "True" and "False"; other strings throw and are logged.
                projectElement.NotImportStdLib = Convert.ToBoolean(property.Value);
            }
            catch (Exception ex) {
                string projectName = GetProjectNameForLog(project);
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when reading {0} property from '{1}' project.",
                    "NoStdLib", projectName), ex);
            }
        }

        #endregion

        /// <summary>
        /// Gives the log messages a placeholder name when the project or its Name is null.
        /// </summary>
        private string GetProjectNameForLog(EnvDTE.Project project) {
            if (project == null || project.Name == null)
                return "<UNKNOWN>";
            return project.Name;
        }

        #region Project

        /// <summary>
        /// Factory hook that lets derived loaders return a ProjectElement subtype. LoadProject
        /// calls it once, before any property is read.
        /// </summary>
        protected virtual ProjectElement CreateProject(String name) {
            return new ProjectElement(name);
        }

        /// <summary>
        /// LoadProject returns null for any project this rejects.
        /// </summary>
        protected virtual bool IsSupported(Project project) {
            return !EnvDTEUtils.IsUnmodeledProject(project);
        }

        #region ProjectOutputFilePath

        /// <summary>
        /// Asks the language service for the loader of the referenced project and returns that
        /// loader's output path, so each project type computes its own path. Returns an empty
        /// string when there is no project, no language service, or no loader for the project.
        /// </summary>
        protected virtual String GetSourceProjectOutputFilePath(Project project) {
            if(project == null)
                return String.Empty;
            if(!ParserServices.HasLanguageService)
                return String.Empty;
            ILanguageService languageService = ParserServices.LanguageService;
            ProjectLoaderBase projectLoader = languageService.GetProjectLoader(project);
            if(projectLoader == null)
                return string.Empty;
            return projectLoader.GetProjectOutputFilePath(project);
        }
        #endregion
        #endregion

        /// <summary>
        /// Replaces the reference's file path with the source project's output path only when a
        /// non-empty path comes back; otherwise the reference keeps the path it already had.
        /// Exceptions are logged and ignored.
        /// </summary>
        protected virtual void SetAssemblyReferencePath(AssemblyReference assemblyReference, Reference reference) {
            if (reference == null || assemblyReference == null)
                return;
            try {
                String path = GetSourceProjectOutputFilePath(reference.SourceProject);
                if (path != null && path.Length > 0)
                    assemblyReference.SetFilePath(path);
            }
            catch( Exception ex) {
                Log.SendException("Couldn't set correct assembly reference path.", ex);
            }
        }

        #region Load WebSite Assemblies
        /// <summary>
        /// Used for web site projects that have no VSProject references. Each site reference
        /// becomes an AssemblyReference, and one without a FullPath gets a path resolved from its
        /// strong name. An exception ends the loop, and the references already added are kept.
        /// </summary>
        private void LoadWebProjectAssemblyReferences(ProjectElement projectElement, Project project) {
            if (projectElement == null || project == null)
                return;
            try {
                WebProjectInfo webProjectInfo = Manager.WebProject.CreateProjectInfo(project);
                if (webProjectInfo == null)
                    return;
                WebSiteReferenceInfo[] webReferences = webProjectInfo.GetAssemblyReferences();
                for (int i = 0, count = webReferences.Length; i < count; i++) {
                    WebSiteReferenceInfo webSiteReferenceInfo = webReferences[i];

                    AssemblyReference assemblyReference = new AssemblyReference(webSiteReferenceInfo);
                    if (webSiteReferenceInfo.FullPath == null || webSiteReferenceInfo.FullPath.Length == 0) {
                        string path = GetAssemblyPath(webSiteReferenceInfo.StrongName);
                        if (path != null && path.Length > 0)
                            assemblyReference.SetFilePath(path);
                    }
                    projectElement.AddReference(assemblyReference);
                }
            }
            catch (Exception ex) {
                Log.SendException(ex);
            }
        }

        /// <summary>
        /// Returns true when mscorlib has to be added implicitly: the project does not opt out of
        /// the standard library and no reference is named mscorlib, ignoring case. Example:
        /// references System and System.Xml give true, adding MSCORLIB gives false, and
        /// NotImportStdLib set to true gives false whatever the references are.
        /// </summary>
        private bool NeedLoadCoreAssembly(ProjectElement project, AssemblyReferenceCollection references) {
            if (project == null || project.NotImportStdLib)
                return false;
            if (references == null || references.Count == 0)
                return true;
            foreach (AssemblyReference reference in references) {
                if (reference == null)
                    continue;
                if (String.Compare(reference.Name, "mscorlib", true) == 0)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Resolver failures are swallowed, so a caller gets null both for an unknown name and for
        /// a resolver exception.
        /// </summary>
        private String GetAssemblyPath(String name) {
            if (name == null || name.Length == 0)
                return null;
            String path = null;
            try {
                path = Resolver.Instance.GetAssemblyPath(name);
            }
            catch (Exception) {
                path = null;
            }
            return path;
        }
        #endregion

        #region Load References
        /// <summary>
        /// A project with no VSProject object or no References takes the web-site path only if
        /// EnvDTEUtils reports it as a web project. Otherwise nothing is loaded, and
        /// NeedLoadCoreAssembly is left unchanged.
        /// </summary>
        protected virtual void LoadAssemblyReferencies(ProjectElement projectElement, EnvDTE.Project project) {
            if (projectElement == null || project == null)
                return;
            VSLangProj.VSProject vsProject = GetVSLangProject(project);
            if (vsProject == null || vsProject.References == null) {
                if (EnvDTEUtils.IsWebProject(project)) {
                    projectElement.IsWebSite = true;
                    LoadWebProjectAssemblyReferences(projectElement, project);
                }
                return;
            }
            // References are collected first so that NeedLoadCoreAssembly can check the whole set
            // before any of them is added to the project element.
            AssemblyReferenceCollection references = new AssemblyReferenceCollection();
            foreach (VSLangProj.Reference reference in vsProject.References) {
                if (reference == null)
                    continue;
                AssemblyReference assemblyReference = AssemblyReference.CreateFromReference(reference);
                if (assemblyReference == null)
                    continue;
                // Only project-to-project references get their path pointed at the referenced
                // project's build output.
                if (reference.SourceProject != null)
                    SetAssemblyReferencePath(assemblyReference, reference);
                references.Add(assemblyReference);
            }
            projectElement.NeedLoadCoreAssembly = NeedLoadCoreAssembly(projectElement, references);
            if (references == null || references.Count == 0)
                return;
            foreach (AssemblyReference assemblyReference in references) {
                projectElement.AddReference(assemblyReference);
            }
        }
        #endregion

        #region Namespace Import

        /// <summary>
        /// Applies only to projects that expose a VSProject. An exception during enumeration is
        /// logged, and the imports added before it are kept.
        /// </summary>
        protected virtual void LoadNamespaceImports(ProjectElement projectElement, Project project) {
            if (projectElement == null || project == null)
                return;
            if (!(project.Object is VSLangProj.VSProject))
                return;
            try {
                VSLangProj.VSProject vsProject = (VSLangProj.VSProject)project.Object;
                if (vsProject == null)
                    return;
                Imports imports = vsProject.Imports;
                if (imports == null)
                    return;
                // The Imports collection is 1-based, so the index runs from 1 through Count
                // inclusive; empty entries are skipped.
                for (int i = 1; i <= imports.Count; i++) {
                    String namespaceImport = imports.Item(i);
                    if (namespaceImport == null || namespaceImport.Length == 0)
                        continue;
                    projectElement.AddImportedNamespace(namespaceImport);
                }
            }
            catch (Exception ex) {
                Log.SendException("Exception when loading project imported namespaces.", ex);
            }
        }

        /// <summary>
        /// Applies only to web applications. Namespaces that the source model service reports for
        /// the ASP configuration are stored as config imports, separately from the project-level
        /// imports.
        /// </summary>
        protected virtual void LoadNamespaceImportsFromConfig(ProjectElement projectElement) {
            if (projectElement == null || !projectElement.IsWebApplication)
                return;
            ISourceModelService sourceModelService = ParserServices.SourceModelService;
            if (sourceModelService == null)
                return;
            StringCollection namespaces = sourceModelService.GetAspImportedNamespaces(projectElement);
            if (namespaces == null)
                return;
            for (int i = 0; i < namespaces.Count; i++) {
                projectElement.AddImportedConfigNamespace(namespaces[i]);
            }
        }
        #endregion

        #region Namespace info
        /// <summary>
        /// Scans the properties by name and stops at the first match. A missing, non-string or
        /// empty value leaves the namespace unset.
        /// </summary>
        protected virtual void LoadRootNamespace(ProjectElement projectElement, EnvDTE.Project project) {
            if (project == null)
                return;
            try {
                EnvDTE.Properties properties = project.Properties;
                if (properties == null)
                    return;
                String namespaceName = null;
                // EnvDTE Properties are indexed from 1, so the loop runs from 1 through Count.
                for (int i = 1; i <= properties.Count; i++) {
                    EnvDTE.Property property = properties.Item(i);
                    if (property != null && property.Name == "RootNamespace") {
                        namespaceName = property.Value as String;
                        break;
                    }
                }
                if (namespaceName == null || namespaceName.Length == 0)
                    return;
                // A project that supports a root namespace stores the value as its root namespace;
                // any other project stores the same value as its default namespace.
                if (projectElement.SupportsRootNamespace) {
                    projectElement.SetRootNamespace(namespaceName);
                }
                else {
                    projectElement.SetDefaultNamespace(namespaceName);
                }
            }
            catch (Exception ex) {
                String projectName = (project != null && project.Name != null) ? project.Name : "<UNKNOWN>";
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when reading {0} property from '{1}' project.",
                    "RootNamespace", projectName), ex);
            }
        }

        /// <summary>
        /// Uses the same by-name scan as LoadRootNamespace. A non-string value reaches
        /// SetAssemblyName as null through the as cast.
        /// </summary>
        protected virtual void LoadAssemblyName(ProjectElement projectElement, EnvDTE.Project project) {
            if (project == null)
                return;
            try {
                EnvDTE.Properties properties = project.Properties;
                if (properties == null)
                    return;
                for (int i = 1; i <= properties.Count; i++) {
                    EnvDTE.Property property = properties.Item(i);
                    if (property != null && property.Name == "AssemblyName") {
                        projectElement.SetAssemblyName(property.Value as String);
                        break;
                    }
                }
            }
            catch (Exception ex) {
                String projectName = GetProjectNameForLog(project);
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when reading {0} property from '{1}' project.",
                    "AssemblyName", projectName), ex);
            }
        }
        #endregion

        /// <summary>
        /// A null or empty GUID string leaves the element's stored GUIDs unchanged. Exceptions from
        /// reading them are logged.
        /// </summary>
        protected virtual void SetProjectTypeGuids(ProjectElement projectElement, EnvDTE.Project project) {
            if (projectElement == null || project == null)
                return;
            try {
                String projectTypeGuids = SolutionUtils.GetProjectTypeGuids(project);
                if (!String.IsNullOrEmpty(projectTypeGuids))
                    projectElement.SetProjectTypeGuids(projectTypeGuids);
            }
            catch (Exception ex) {
                String projectName = GetProjectNameForLog(project);
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when reading project type guids from '{0}' project.",
                    projectName), ex);
            }
        }
        #region Additional disk files

        /// <summary>
        /// Adds each file directly inside the project root's Generated_Code folder as a disk file;
        /// subfolders are not searched. A missing root or folder just returns.
        /// </summary>
        protected virtual void LoadSLGeneratedCodeDiskFiles(ProjectElement projectElement, EnvDTE.Project project) {
            if (projectElement == null)
                return;
            try {
                string projRoot = projectElement.GetProjectRoot();
                if (String.IsNullOrEmpty(projRoot))
                    return;
                if (!Directory.Exists(projRoot))
                    return;
                string path = Path.Combine(projRoot, "Generated_Code");
                if (!Directory.Exists(path))
                    return;
                String[] files = Directory.GetFiles(path);
                if (files == null || files.Length == 0)
                    return;
                foreach (string file in files) {
                    projectElement.AddDiskFile(file);
                }

            }
            catch (Exception ex) {
                String projectName = GetProjectNameForLog(project);
                Log.SendException(String.Format(CultureInfo.InvariantCulture,
                    "Exception occurred when loading additional files from '{0}' project.",
                    projectName), ex);
            }
        }

        /// <summary>
        /// Extension point; the base version adds only the Generated_Code files.
        /// </summary>
        protected virtual void LoadAdditionalDiskFiles(ProjectElement projectElement, EnvDTE.Project project) {
            LoadSLGeneratedCodeDiskFiles(projectElement, project);
        }
        #endregion

        #region Language
        public virtual string GetLanguageId(Project project) {
            return EnvDTEUtils.GetLanguageId(project);
        }
        #endregion

        /// <summary>
        /// Returns null when profiling is unavailable or turned off. EndProfiling treats a null
        /// task as a no-op, so the start/end pairs in LoadProject do nothing when profiling is off.
        /// </summary>
        private IProfilingTask StartProfiling(String message) {
            if (!ParserServices.HasProfilingService)
                return null;
            IProfilingService profiler = ParserServices.ProfilingService;
            if (!profiler.NeedProfileParsing)
                return null;
            return profiler.StartTask(message);
        }

        private void EndProfiling(IProfilingTask task) {
            if (task == null || !ParserServices.HasProfilingService)
                return;
            IProfilingService profiler = ParserServices.ProfilingService;
            profiler.EndTask(task);
        }

        /// <summary>
        /// Returns null for a null or unsupported project. Order matters here: LoadNotStdLib runs
        /// before LoadAssemblyReferencies, which reads NotImportStdLib to set NeedLoadCoreAssembly.
        /// Steps without a StartProfiling/EndProfiling pair, such as LoadTargetFramework and
        /// LoadAssemblyName, are not timed.
        /// </summary>
        public virtual ProjectElement LoadProject(EnvDTE.Project project) {
            if (project == null)
                return null;
            if (!IsSupported(project))
                return null;

            IProfilingTask task = null;
 
            task = StartProfiling(String.Format("Creating project {0}", project.Name));
            ProjectElement projectElement = CreateProject(project.Name);
            EndProfiling(task);

            String language = GetLanguageId(project);
            projectElement.SetLanguage(language);
            projectElement.SetKind(project.Kind);
            LoadTargetFramework(project, projectElement);
            SetProjectTypeGuids(projectElement, project);
            LoadNotStdLib(project, projectElement);
            projectElement.SetFullName(project.FullName);

            task = StartProfiling("Loading disk files");
            projectElement.LoadDiskFiles(project);
            EndProfiling(task);

            task = StartProfiling("Loading root namespace");
            LoadRootNamespace(projectElement, project);
            EndProfiling(task);

            LoadAssemblyName(projectElement, project);

            task = StartProfiling("Loading assemblies");
            LoadAssemblyReferencies(projectElement, project);
            EndProfiling(task);

            task = StartProfiling("Loading namespace imports");
            LoadNamespaceImports(projectElement, project);
            EndProfiling(task);

            task = StartProfiling("Loading namespace imports from config");
            LoadNamespaceImportsFromConfig(projectElement);
            EndProfiling(task);

            task = StartProfiling("Reading preprocessor info");
            projectElement.ReadPreprocessorInfo();
            // compareOnlyNames is true here, so during a load the stored and newly read defines
            // are compared by name only, and a change of value alone does not count as a
            // difference.
            ReloadDefines(projectElement, project, true);
            EndProfiling(task);

            task = StartProfiling("Loading additional disk files");
            LoadAdditionalDiskFiles(projectElement, project);
            EndProfiling(task);
            
            return projectElement;
        }

        /// <summary>
        /// Builds the project folder, OutputPath and AssemblyName plus ".dll" into one path from
        /// the active configuration. Example: project file C:\src\App\App.csproj, OutputPath
        /// bin\Debug\ and AssemblyName App give C:\src\App\bin\Debug\App.dll. If OutputPath is
        /// rooted, Path.Combine returns it unchanged in place of the project folder. Any missing
        /// piece returns an empty string, and exceptions are logged and also give an empty string.
        /// </summary>
        public virtual string GetProjectOutputFilePath(EnvDTE.Project project) {
            if (project == null)
                return String.Empty;
            try {
                EnvDTE.Project prj = project;

                EnvDTE.ConfigurationManager configurationManager = prj.ConfigurationManager;
                if (configurationManager == null)
                    return String.Empty;

                EnvDTE.Configuration configuration = configurationManager.ActiveConfiguration;
                if (configuration == null)
                    return String.Empty;

                EnvDTE.Properties configurationProps = configuration.Properties;
                if (configurationProps == null)
                    return String.Empty;

                EnvDTE.Property property = configurationProps.Item("OutputPath");
                if (property == null)
                    return String.Empty;
                string path = (string)property.Value;
                string path1 = Path.GetDirectoryName(prj.FileName);
                string resultPath = Path.Combine(path1, path);
                String extension = String.Empty;

                EnvDTE.Properties projectProperties = prj.Properties;
                if (projectProperties == null)
                    return String.Empty;
                property = projectProperties.Item("AssemblyName");
                if (property == null)
                    return String.Empty;
                string assemblyPath = (string)property.Value;
                extension = Path.GetExtension(assemblyPath);
                // The .dll suffix is added whatever kind of output the project builds.
                assemblyPath += ".dll";
                if (resultPath == null || assemblyPath == null)
                    return String.Empty;
                resultPath = Path.Combine(resultPath, assemblyPath);

                return resultPath;
            }
            catch (Exception ex) {
                Log.SendException("Couldn't set correct assembly reference path.", ex);
            }
            return String.Empty;
        }

        #region Options and Defines
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ReloadOptions(ProjectElement project, Project prj) {
        }

        /// <summary>
        /// Compares both names and values, unlike the load-time call, which compares names only.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual String[] ReloadDefines(ProjectElement project, Project prj) {
            return ReloadDefines(project, prj, false);
        }

        /// <summary>
        /// Returns the files that call any added or removed define, or null when nothing differs.
        /// The stored defines are replaced only when a difference is found. In the base class
        /// ReadDefines returns null, so every stored define counts as removed: the files that call
        /// them are returned and the defines are reset.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String[] ReloadDefines(ProjectElement project, Project prj, bool compareOnlyNames) {
            if (project == null)
                return null;
            Dictionary<string, object> prevDefines = project.ValueDefines;
            Dictionary<string, object> currentDefines = ReadDefines(prj);

            bool hasNewMacros = false;
            String[] fileNames = GetFileNamesForInvalidate(compareOnlyNames, project, prevDefines, currentDefines, out hasNewMacros);
            if(!hasNewMacros)
                return fileNames;

            project.ResetDefines();
            project.SetDefines(currentDefines);
            return fileNames;
        }

        /// <summary>
        /// Hook for derived loaders. The base returns null, which the comparison treats as an empty
        /// current set.
        /// </summary>
        protected virtual Dictionary<string, object> ReadDefines(EnvDTE.Project project) {
            return null;
        }

        /// <summary>
        /// Returns the active configuration or null; any exception is swallowed without logging.
        /// </summary>
        protected Configuration GetConfiguration(Project project) {
            if (project == null)
                return null;
            try {
                ConfigurationManager configurationManager = project.ConfigurationManager;
                if (configurationManager == null)
                    return null;

                return configurationManager.ActiveConfiguration;
            }
            catch {
                return null;
            }
        }

        /// <summary>
        /// Merges added names (in the current set but not the previous one) with removed names (in
        /// the previous set but not the current one). hasNewMacros is true whenever the merged list
        /// has items, even when there are only removals. Example: previous {DEBUG, TRACE} and
        /// current {DEBUG, X} give [X, TRACE].
        /// </summary>
        private String[] GetFileNamesForInvalidate(bool compareOnlyNames, 
            ProjectElement projectElement, 
            Dictionary<string, object> prevDefines, 
            Dictionary<string, object> currentDefines, out bool hasNewMacros) 
        {
            hasNewMacros = false;

            List<String> newDefinesNames = GetNewDefines(compareOnlyNames, prevDefines, currentDefines);
            List<String> oldUnnecessaryDefinesNames = GetOldUnnecessaryDefines(compareOnlyNames, prevDefines, currentDefines);
            List<String> definesNames = MergeCollections(newDefinesNames, oldUnnecessaryDefinesNames);
            if (definesNames == null || definesNames.Count == 0)
                return null;
            hasNewMacros = true;

            String[] fileNames = GetFileNamesForInvalidate(projectElement, definesNames);
            return fileNames;
        }

        /// <summary>
        /// Gathers the files that call each name, keeping the order in which they are first seen
        /// and dropping duplicates across names. Names with no recorded call files are skipped.
        /// </summary>
        private String[] GetFileNamesForInvalidate(ProjectElement projectElement, List<String> definesNames) {
            if (projectElement == null || definesNames == null)
                return null;
            List<String> result = new List<string>();
            foreach (String name in definesNames) {
                List<String> files = (List<string>)projectElement.GetMacroCallFiles(name);
                if(files == null)
                    continue;
                foreach (String file in files) {
                    if (result.Contains(file))
                        continue;
                    result.Add(file);
                }
            }
            return result.ToArray();
        }

        private List<String> GetNewDefines(bool compareOnlyNames, 
            Dictionary<string, object> prevDefines,
            Dictionary<string, object> currentDefines) 
        {
            return GetDeficientDefines(compareOnlyNames, prevDefines, currentDefines);
        }

        /// <summary>
        /// Returns the names in deficientColl that have no match in collForSearch. A null
        /// deficientColl gives null, while a null or empty collForSearch returns every name.
        /// </summary>
        private List<String> GetDeficientDefines(bool compareOnlyNames, 
            Dictionary<string, object> collForSearch,
            Dictionary<string, object> deficientColl) 
        {
            if (deficientColl == null)
                return null;
            List<String> result = new List<String>();
            foreach (string name in deficientColl.Keys) {
                object def = deficientColl[name];
                if (HasDefine(collForSearch, name, def, compareOnlyNames))
                    continue;
                if(!result.Contains(name))
                    result.Add(name);
            }
            return result;
        }

        private List<String> GetOldUnnecessaryDefines(bool compareOnlyNames, 
            Dictionary<string, object> prevDefines,
            Dictionary<string, object> currentDefines) 
        {
            return GetDeficientDefines(compareOnlyNames, currentDefines, prevDefines);
        }

        /// <summary>
        /// Names match case-insensitively, so DEBUG and Debug count as the same define. Values
        /// matter only when compareOnlyNames is false, and then they are compared through
        /// IsEqualsValues.
        /// </summary>
        private bool DefinesIsEquals(String prevName, Object prevValue, 
            String currentName, Object currentValue, 
            bool compareOnlyNames) 
        {
            if (String.Compare(prevName, currentName, true) != 0)
                return false;
            if (compareOnlyNames)
                return true;
            if (IsEqualsValues(prevValue, currentValue))
                return true;

            return false;
        }

        /// <summary>
        /// The base treats any two values as equal, so without an override the value check never
        /// reports a change.
        /// </summary>
        protected virtual bool IsEqualsValues(Object prevValue, Object currentValue) {
            return true;
        }

        /// <summary>
        /// When both lists have items, this changes and returns firstColl, appending the names from
        /// secondColl that it lacks. Otherwise it returns whichever list has items, which may be
        /// null.
        /// </summary>
        private List<string> MergeCollections(List<String> firstColl, List<String> secondColl) {
            if(firstColl == null || firstColl.Count == 0)
                return secondColl;
            if (secondColl == null || secondColl.Count == 0)
                return firstColl;
            foreach (string withSecond in secondColl) {
                if(!firstColl.Contains(withSecond))
                    firstColl.Add(withSecond);
            }
            return firstColl;
        }

        /// <summary>
        /// Uses a linear scan because matching goes through DefinesIsEquals rather than the
        /// dictionary's key lookup. A null or empty set never matches.
        /// </summary>
        private bool HasDefine(Dictionary<string, object> defines, string name, object value, bool compareOnlyName) {
            if(defines == null || defines.Count == 0)
                return false;
            int count = defines.Count;
            foreach(string ckey in defines.Keys) {
                Object cvalue = defines[ckey];
                if (DefinesIsEquals(name, value, ckey, cvalue, compareOnlyName))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Trims each non-empty entry in place and returns the same array, so the caller's array
        /// changes too.
        /// </summary>
        protected static string[] TrimAll(string[] strs) {
            if (strs == null || strs.Length == 0)
                return strs;
            int count = strs.Length;
            for (int i = 0; i < count; i++) {
                string str = strs[i];
                if(String.IsNullOrEmpty(str))
                    continue;
                strs[i] = str.Trim();
            }
            return strs;
        }

        /// <summary>
        /// Override to change the separators. The base returns the field's array itself, so a
        /// caller that modifies it also changes what later calls get.
        /// </summary>
        protected virtual char[] Separator {
            get { return _Separator; }
        }
        #endregion
    }
}
