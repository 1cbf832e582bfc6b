namespace DevExpress.SolriNex.StructuralParser
{
    using System;
    using System.ComponentModel;
    using System.Xml;
    using System.Collections.Generic;
    using System.IO;

    /// <summary>
    /// Reads the framework-wide web.config and a project's web.config files by walking fixed
    /// element paths.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class WebConfigHelper
    {
        private const string STR_WebConfig = "web.config";

        /// <summary>
        /// An element with no children counts as empty, so callers stop descending when a section
        /// exists but has no content.
        /// </summary>
        private static bool NodeIsNullOrEmpty(System.Xml.XmlNode node)
        {
            return (node == null || node.ChildNodes.Count == 0);
        }

        /// <summary>
        /// Returns the first direct child with an exactly matching, case-sensitive name; nested
        /// matches are not searched.
        /// </summary>
        private static System.Xml.XmlNode FindChildByName(System.Xml.XmlNode root, string name)
        {
            if (NodeIsNullOrEmpty(root))
                return null;
            for (int i = 0; i < root.ChildNodes.Count; i++)
                if (root.ChildNodes[i].Name == name)
                    return root.ChildNodes[i];
            return null;
        }

        private static System.Xml.XmlNode GetControlsFromConfig(System.Xml.XmlNode node)
        {
            if (NodeIsNullOrEmpty(node))
                return null;

            System.Xml.XmlNode root = FindChildByName(node, "configuration");
            if (NodeIsNullOrEmpty(root))
                return null;
            System.Xml.XmlNode system = FindChildByName(root, "system.web");
            if (NodeIsNullOrEmpty(system))
                return null;
            System.Xml.XmlNode pages = FindChildByName(system, "pages");
            if (NodeIsNullOrEmpty(pages))
                return null;
            System.Xml.XmlNode result = FindChildByName(pages, "controls");

            return result;
        }

        private static System.Xml.XmlNode GetAssembliesFromConfig(System.Xml.XmlNode node)
        {
            if (NodeIsNullOrEmpty(node))
                return null;

            System.Xml.XmlNode root = FindChildByName(node, "configuration");
            if (NodeIsNullOrEmpty(root))
                return null;
            System.Xml.XmlNode system = FindChildByName(root, "system.web");
            if (NodeIsNullOrEmpty(system))
                return null;
            System.Xml.XmlNode compilation = FindChildByName(system, "compilation");
            if (NodeIsNullOrEmpty(compilation))
                return null;
            System.Xml.XmlNode result = FindChildByName(compilation, "assemblies");

            return result;
        }

        /// <summary>
        /// Comments inside a group have no attributes, so they are skipped before reading
        /// "assembly".
        /// </summary>
        private static System.Xml.XmlNode GetAssembly(string assemblyName, System.Xml.XmlNode node)
        {
            if (node == null || String.IsNullOrEmpty(assemblyName) || node is XmlComment)
                return null;
            XmlAttribute attr = node.Attributes["assembly"];
            if (attr == null || String.IsNullOrEmpty(attr.Value))
                return null;
            // This is an ordinal substring test, so "Foo" matches an entry whose assembly is
            // "Foo.Web, Version=..."; the first partial match wins.
            if (attr.Value.IndexOf(assemblyName) == -1)
                return null;
            return node;
        }

        private static System.Xml.XmlNode GetAssemblyFromGroup(string assemblyName, System.Xml.XmlNode groupRoot)
        {
            if(NodeIsNullOrEmpty(groupRoot))
                return null;
            System.Xml.XmlNode result = null;
            for(int i = 0; i < groupRoot.ChildNodes.Count; i++) {
                result = GetAssembly(assemblyName, groupRoot.ChildNodes[i]);
                if(result != null)
                    return result;
            }
            return result;
        }
        /// <summary>
        /// Entries under pages/controls take precedence over compilation/assemblies in the same
        /// file.
        /// </summary>
        private static System.Xml.XmlNode GetAssemblyDefinition(string assemblyName, bool isGlobalConfig)
        {
            System.Xml.XmlNode doc = GetConfigDocument(isGlobalConfig);

            System.Xml.XmlNode controls = GetControlsFromConfig(doc);
            System.Xml.XmlNode assemblies = GetAssembliesFromConfig(doc);

            System.Xml.XmlNode resultControl = GetAssemblyFromGroup(assemblyName, controls);
            if(resultControl == null)
                return GetAssemblyFromGroup(assemblyName, assemblies);
            return resultControl;
        }

        /// <summary>
        /// Unlike GetFilesByName, this casts with as and then reads Name, so a non-SourceFile entry
        /// would throw.
        /// </summary>
        private static SourceFile GetFileByName(ProjectElement prj, string name) {
            if(prj == null || prj.AllFiles == null)
                return null;
            NodeList list = prj.AllFiles; 
            if(list == null) return null;
            int count = list.Count;
            for(int i = 0; i < count; i++) {
                SourceFile file = list[i] as SourceFile;
                // Compares only the file name, ignoring case, so "Web.Config" in any folder
                // matches.
                string fileName = System.IO.Path.GetFileName(file.Name);
                if(String.Compare(fileName, name, true) == 0)
                    return file;
            }
            return null;
        }
        private static List<SourceFile> GetFilesByName(ProjectElement prj, string name) {
            List<SourceFile> result = new List<SourceFile>();
            if(prj == null)
                return result;
            NodeList list = prj.AllFiles;
            if(list == null)
                return result;
            foreach(SourceFile file in list) {
                string fileName = System.IO.Path.GetFileName(file.Name);
                if(String.Compare(fileName, name, true) == 0)
                    result.Add(file);
            }
            return result;
        }

        private static bool HasAttribute(System.Xml.XmlNode node, string name, string value) {
            for(int i = 0; i < node.Attributes.Count; i++) {
                XmlAttribute attr = node.Attributes[i];
                // Both name and value compare case-insensitively, but the value must otherwise
                // match exactly, so "GET, HEAD" with a space does not match "GET,HEAD".
                if(String.Compare(attr.Name, name, true) == 0 && String.Compare(attr.Value, value, true) == 0)
                    return true;
            }
            return false;
        }
        private static bool IsAjaxNode(System.Xml.XmlNode node) {
            if(node == null ||  String.Compare(node.Name, "add", true) != 0)
                return false;
            return HasAttribute(node, "verb", "GET,HEAD") && HasAttribute(node, "path", "ScriptResource.axd");
        }

        /// <summary>
        /// Chooses the shortest full path as the top-level file, so "C:\p\web.config" wins over
        /// "C:\p\Views\web.config". Files with no path are ignored.
        /// </summary>
        private static SourceFile GetTopHierarchyFile(List<SourceFile> files) {
            if(files == null || files.Count == 0) return null;
            SourceFile result = null;
            foreach (SourceFile file in files) {
                if (file == null || String.IsNullOrEmpty(file.FilePath))
                    continue;
                if (result == null || file.FilePath.Length < result.FilePath.Length)
                    result = file;
            }
            return result;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetConfigPath(bool isGlobalConfig)
        {
            ISourceModelService sourceModel = ParserServices.SourceModelService;
            return GetConfigPath(sourceModel.ActiveProject, isGlobalConfig);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static string GetConfigPath(ProjectElement prj, bool isGlobalConfig)
        {
            // Every failure returns an empty string, never null, which GetConfigDocument treats as
            // no file.
            string configPath = String.Empty;
            const string FW_CONFIG = "config";
            if (isGlobalConfig)
            {
                // The global file is "<framework path>\config\web.config". It is built without
                // checking that it exists; the loader checks.
                string fwPath = FrameworkHelper.GetActiveFrameworkPath();
                if (String.IsNullOrEmpty(fwPath))
                    return configPath;
                string configFolder = System.IO.Path.Combine(fwPath, FW_CONFIG);
                configPath = System.IO.Path.Combine(configFolder, WebConfigHelper.STR_WebConfig);
                return configPath;
            }

            
            if(prj == null || prj.AllFiles == null)
                return configPath;
            var configFiles = GetFilesByName(prj, STR_WebConfig);
            if (configFiles == null || configFiles.Count == 0)
                return configPath;
            //get with smaller path length
            SourceFile file = GetTopHierarchyFile(configFiles);
            if (file == null)
                return configPath;
            configPath = file.FilePath;
            
            return configPath;
        }

        /// <summary>
        /// Returns every web.config in the project in project order, including those in subfolders.
        /// </summary>
        public static string[] GetLocalConfigPaths(ProjectElement prj) {
            var configFiles = GetFilesByName(prj, STR_WebConfig);
            if (configFiles == null)
                return new string[0];
            var result = new List<string>();
            foreach (var config in configFiles) {
                if (config == null) continue;
                result.Add(config.FilePath);
            }
            return result.ToArray();
        }

        private static XmlDocument GetConfigDocument(string configFile)
        {
            if(configFile == null || configFile.Length == 0 || !File.Exists(configFile))
                return null;

            // Both the reader and the document have their resolver cleared, so external DTDs and
            // entities referenced by the file are not fetched.
            XmlTextReader textReader = new XmlTextReader(configFile);
            textReader.XmlResolver = null;

            try
            {
                XmlDocument result = new XmlDocument();
                result.XmlResolver = null;
                result.Load(textReader);
                return result;
            }
            finally
            {
                // Closes the file handle even when Load throws; the exception still reaches the
                // caller.
                textReader.Close();
            }
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static XmlDocument GetConfigDocument(bool isGlobalConfig)
        {
            string configFile = GetConfigPath(isGlobalConfig);
            return GetConfigDocument(configFile);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool AssemblyIsDefinedInConfig(string assemblyName)
        {
            return GetAssemblyDefinition(assemblyName) != null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static System.Xml.XmlNode GetAssemblyDefinition(string assemblyName)
        {
            // The framework-wide configuration is searched first; the project's own file is
            // consulted only when nothing is found there.
            System.Xml.XmlNode result = GetAssemblyDefinition(assemblyName, true);
            if (result == null)
                return GetAssemblyDefinition(assemblyName, false);
            return result;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static bool ConfigContainsAjaxSection() {
            // Only the active project's top-level web.config is inspected, never the framework
            // file.
            System.Xml.XmlNode configRoot = GetConfigDocument(false);
            if(NodeIsNullOrEmpty(configRoot))
                return false;
            System.Xml.XmlNode configuration = FindChildByName(configRoot, "configuration");
            if(NodeIsNullOrEmpty(configuration))
                return false;
            System.Xml.XmlNode system = FindChildByName(configuration, "system.web");
            if(NodeIsNullOrEmpty(system))
                return false;
            System.Xml.XmlNode httpHandlers = FindChildByName(system, "httpHandlers");
            if(NodeIsNullOrEmpty(httpHandlers))
                return false;
            // Stops at the first add element under system.web/httpHandlers that registers
            // ScriptResource.axd for GET,HEAD.
            for (int i = 0; i < httpHandlers.ChildNodes.Count; i++) 
                if(IsAjaxNode(httpHandlers.ChildNodes[i]))
                    return true;
            return false;
        }

        /// <summary>
        /// Picks the web.config located directly in the "Views" folder next to the project file;
        /// the folder name compares case-insensitively.
        /// </summary>
        private static string GetRazorViewsWebConfig(ProjectElement projectElement, string[] localConfigPaths) {
            string projDir = Path.GetDirectoryName(projectElement.FilePath);
            string viewsDir = Path.Combine(projDir, "Views");
            for (int i = 0; i < localConfigPaths.Length; i++) {
                string configPath = localConfigPaths[i];
                string configDir = Path.GetDirectoryName(configPath);
                if (String.Compare(configDir, viewsDir, true) == 0)
                    return configPath;
            }
            return String.Empty;
        }

        public static string GetRazorPageBaseClass(IProjectElement project) {
            ProjectElement proj = project as ProjectElement;

            string[] configPaths = GetLocalConfigPaths(project as ProjectElement);
            string viewsWebConfig = GetRazorViewsWebConfig(proj, configPaths);
            // An empty path makes the loader return null, so projects without a Views web.config
            // yield an empty string.
            XmlDocument configDoc = GetConfigDocument(viewsWebConfig);
            if (configDoc == null)
                return String.Empty;

            System.Xml.XmlNode configuration = FindChildByName(configDoc, "configuration");
            // A missing section path returns null here, while a missing file or attribute returns
            // an empty string, so callers must handle both.
            if (NodeIsNullOrEmpty(configuration))
                return null;
            System.Xml.XmlNode webPages = FindChildByName(configuration, "system.web.webPages.razor");
            if (NodeIsNullOrEmpty(webPages))
                return null;
            System.Xml.XmlNode pages = FindChildByName(webPages, "pages");
            if (NodeIsNullOrEmpty(pages))
                return null;

            XmlAttribute baseTypeAttr = pages.Attributes["pageBaseType"];
            if (baseTypeAttr == null)
                return String.Empty;
            return baseTypeAttr.Value;
        }
    }
}
