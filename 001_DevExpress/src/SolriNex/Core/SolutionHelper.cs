using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using System.Reflection;

using EnvDTE;
using EnvDTEConstants = EnvDTE.Constants;

using VSLangProj;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Static test fixture class containing helper methods
    /// for setting up and tearing down a solution during
    /// our unit tests.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public sealed class SolutionHelper
    {
        // Cannot instantiate.
        private SolutionHelper()
        {
        }

        #region OpenAllProjectItems
        /// <summary>
        /// Walks the item tree depth-first and activates every physical file whose extension has a
        /// registered parser; any item that is not a physical file, such as a folder, is recursed
        /// into through its own ProjectItems.
        /// </summary>
        private static void OpenAllProjectItems(ProjectItems items)
        {
            // Folders and leaf items can report null ProjectItems, which ends the recursion here.
            if (items == null)
                return;

            foreach (EnvDTE.ProjectItem item in items)
            {
                if (item.Kind == EnvDTEConstants.vsProjectItemKindPhysicalFile)
                {
                    // EnvDTE file-name indexes start at 1, not 0.
                    string path = item.get_FileNames(1);
                    string ext = System.IO.Path.GetExtension(path);
                    // Files with no parser for their extension are skipped, so only source the
                    // structural parser can handle gets opened.
                    if (SolriNex.Language.GetParserFromFileExt(ext) != null)
                        SolriNex.File.Activate(path);
                }
                else
                {
                    SolutionHelper.OpenAllProjectItems(item.ProjectItems);
                }
            }
        }
        #endregion

        #region TestAttribute Helper Methods

        /// <summary>
        /// Allows a test writer to check if the specified
        ///  test requires a test solution.
        /// </summary>
        public static bool UsesTestSolution(TestInfo test)
        {
            if (test == null)
                return false;

            // A test uses a test solution exactly when its method carries a TestSolutionAttribute.
            return (GetTestSolutionAttribute(test) != null);
        }

        /// <summary>
        /// Returns the TestSolutionAttribute for the test, if defined
        /// </summary>
        /// <param name="test"></param>
        /// <returns>null if not found</returns>
        public static TestSolutionAttribute GetTestSolutionAttribute(TestInfo test)
        {
            if (test == null)
                return null;

            System.Reflection.MethodInfo method = test.Method;
            if (method == null)
                return null;

            // Inherited attributes are not considered; only attributes declared directly on the
            // method count, and only the first is returned.
            object[] attributes = method.GetCustomAttributes(typeof(TestSolutionAttribute), false);
            if (attributes.Length == 0)
                return null;

            return (TestSolutionAttribute)attributes[0];
        }
        #endregion

        /// <summary>
        /// Returns the resource names that start with the specified path.
        /// </summary>
        /// <param name="path">Resource path to check (e.g. "zenmeRix.Core.Tests.TestFiles.TestSolutions")</param>
        /// <returns></returns>
        public static StringCollection FilterResourceNames(string[] names, string path)
        {
            StringCollection list = new StringCollection();
            if (names == null)
                return list;

            for (int i = 0; i < names.Length; i++)
            {
                // Matching is a plain ordinal-style prefix test, so "A.B" also matches
                // "A.BC.File"; pass a path ending in "." to restrict to one folder.
                if (names[i].StartsWith(path))
                    list.Add(names[i]);
            }

            return list;
        }

        #region GetProjectByName
        /// <summary>
        /// Returns the Project object for a project matching name
        /// </summary>
        /// <param name="name">Project to search for.</param>
        /// <returns>Match or null</returns>
        public static EnvDTE.Project GetProjectByName(string name)
        {
            EnvDTE.Solution solution = SolriNex.Solution.Active;
            // Asserts rather than returns null when no solution is open, so callers get a test
            // failure instead of a silent miss.
            Assert.IsTrue(solution.IsOpen);
            foreach (EnvDTE.Project project in solution.Projects)
            {
                // Name comparison is exact and case-sensitive; the first matching project wins.
                if (project.Name == name)
                    return project;
            }
            return null;
        }
        #endregion

        #region GetDocumentByName
        /// <summary>
        /// Returns the Document object for the specified file name.
        /// </summary>
        /// <param name="name">File to search for.</param>
        /// <returns>Match or null.</returns>
        public static Document GetDocumentByName(string name)
        {
            ReadOnlyDocumentCollection documents = SolriNex.Documents.AllDocuments;
            foreach (Document document in documents)
            {
                // Compares Document.Name only, so two open files with the same name in different
                // folders resolve to the first one found.
                if (document.Name == name)
                    return document;
            }
            return null;
        }
        #endregion

        #region GetFileNode
        /// <summary>
        /// Returns the SourceFile node for the specified file name.
        /// </summary>
        /// <remarks>The file must be open in the IDE, otherwise the SourceFile
        /// node (FileNode) will be null.</remarks>
        /// <param name="name">File to search for.</param>
        /// <returns>Match or null.</returns>
        public static DevExpress.SolriNex.StructuralParser.SourceFile GetFileNode(string name)
        {
            Document docFile = GetDocumentByName(name);
            if (docFile == null)
                return null;

            TextDocument textFile = docFile as TextDocument;
            if (textFile == null)
                return null;

            // FileNode is only populated for files already opened and parsed in the IDE; a closed
            // file yields null here.
            return textFile.FileNode as DevExpress.SolriNex.StructuralParser.SourceFile;
        }
        #endregion

        #region GetProjectName(string path)
        /// <summary>
        /// Extracts the project name from a fully qualified type name.
        /// </summary>
        /// <param name="fullPath">Fully qualified type name.</param>
        /// <returns>Project name.</returns>
        public static string GetProjectName(string fullPath)
        {
            // fullPath => "ProjectName.Folder...FileName.ItemName"
            if (fullPath == string.Empty)
                return string.Empty;

            // Get dot after project name.
            int nProject = fullPath.IndexOf(".");
            // No dot at all means there is no project prefix, e.g. "File" returns an empty string.
            if (nProject < 0)
                return string.Empty;

            // Check if last item.
            int nFile = fullPath.IndexOf(".", nProject + 1);
            // At least two dots are required: "Proj.File.Item" returns "Proj", while "Proj.Item"
            // returns an empty string.
            if (nFile < 0)
                return string.Empty;

            // Return item.
            return fullPath.Substring(0, nProject);
        }
        #endregion

        #region GetFileName(string path)
        /// <summary>
        /// Extracts the last item of a fully qualified name.
        /// </summary>
        /// <param name="fullPath">Fully qualified name.</param>
        /// <returns>Last item.</returns>
        public static string GetFileName(string fullPath)
        {
            // fullPath => "ProjectName.Folder...FileName.ItemName"
            if (fullPath == string.Empty)
                return string.Empty;

            // Get (last) dot before item.
            int nItem = fullPath.LastIndexOf(".");
            // Returns the last two segments, not just the last one: "Proj.Folder.File.cs" returns
            // "File.cs".
            if (nItem < 0)
                return string.Empty;

            // Check if last item.
            int nFile = fullPath.LastIndexOf(".", nItem - 1);
            // A name with a single dot, e.g. "File.cs", has no earlier dot and returns an empty
            // string.
            if (nFile < 0)
                return string.Empty;

            // Return item.
            return fullPath.Substring(nFile + 1);
        }
        #endregion

        #region NewSolution(string solutionPath, string name)
        /// <summary>
        /// Creates a new solution with the given path.
        /// </summary>
        /// <param name="solutionPath">Path of solution to create.</param>
        public static void NewSolution(string solutionPath, string name)
        {
            // Remove old directory.
            if (Directory.Exists(solutionPath))
                Directory.Delete(solutionPath, true);

            // Create new directory.
            Directory.CreateDirectory(solutionPath);

            // Create new solution.
            Solution solution = SolriNex.ApplicationObject.Solution;
            // The open solution is closed without saving before the new one is created; any
            // unsaved changes in it are discarded.
            if (solution.IsOpen)
                solution.Close(false);

            // Remove solution file.
            string solutionFile = System.IO.Path.Combine(solutionPath, name);
            // The file was normally already removed with the directory above; this covers a name
            // that is itself a rooted path outside solutionPath.
            if (File.Exists(solutionFile))
                File.Delete(solutionFile);

            // Create solution.
            solution.Create(solutionPath, name);
        }
        #endregion

        #region NewProject(string path, string name)
        /// <summary>
        /// Creates a new project with the given path.
        /// </summary>
        /// <param name="path">Path of project to create.</param>
        /// <returns>Newly created project.</returns>
        public static EnvDTE.Project NewProject(string path, string name)
        {
            // Get existing solution.
            EnvDTE.Solution solution = SolriNex.ApplicationObject.Solution;
            // Adding a project requires an open solution; call NewSolution first.
            Assert.IsTrue(solution.IsOpen);

            // Create project.
            string path2 = Path.Combine(SolriNex.Options.Paths.InstallPath, "Wizards\\Templates.CSharp");
            // The project is always built from the PlugInProject template under the install path's
            // Wizards folder, regardless of the requested project type.
            return solution.AddFromTemplate(Path.Combine(path2, "PlugInProject.csproj"), path, name, false);
        }
        #endregion

        #region FindEnvDTEProject(string name)
        // return EnvDTE Project object if specified project
        // exists in the current solution.
        public static EnvDTE.Project FindEnvDTEProject(string name)
        {
            // Same lookup as GetProjectByName, but without asserting that a solution is open.
            EnvDTE.Projects projects = SolriNex.Solution.Active.Projects;
            foreach (EnvDTE.Project project in projects)
            {
                if (project.Name == name)
                    return project;
            }

            return null;
        }
        #endregion

        #region FindProjectItem(EnvDTE.Project project, string path)
        /// <summary>
        /// Searches only the top level of the project; items inside folders are not found. The path
        /// must equal the item's first full file name exactly.
        /// </summary>
        public static EnvDTE.ProjectItem FindProjectItem(EnvDTE.Project project, string path)
        {
            // Null or empty input returns null instead of throwing.
            if (project == null || path == null || path == string.Empty)
                return null;

            // Search for project item.
            foreach (EnvDTE.ProjectItem item in project.ProjectItems)
            {
                if (item.get_FileNames(1) == path)
                    return item;
            }

            return null;
        }
        #endregion

        #region FindProjectItemByName(EnvDTE.Project project, string name)
        /// <summary>
        /// Top-level search by item name; the first exact, case-sensitive match wins.
        /// </summary>
        public static EnvDTE.ProjectItem FindProjectItemByName(EnvDTE.Project project, string name)
        {
            if (project == null || name == null || name == string.Empty)
                return null;

            // Search for project item.
            foreach (EnvDTE.ProjectItem item in project.ProjectItems)
            {
                if (item.Name == name)
                    return item;
            }

            return null;
        }
        #endregion

        #region FindReference(VSLangProj.VSProject project, string path)
        /// <summary>
        /// References that are not VSLangProj.Reference objects are skipped; the path comparison is
        /// exact.
        /// </summary>
        public static VSLangProj.Reference FindReference(VSLangProj.VSProject project, string path)
        {
            // Throws if project is null; unlike the other finders this one has no null guard.
            foreach (object reference in project.References)
            {
                VSLangProj.Reference vsReference = reference as VSLangProj.Reference;
                if (vsReference != null && vsReference.Path == path)
                    return vsReference;
            }

            return null;
        }
        #endregion

        #region RenameProject(string oldProjectName, string newProjectName)
        /// <summary>
        /// Renames specified project.
        /// </summary>
        /// <param name="oldProjectName">Old project name.</param>
        /// <param name="newProjectName">New project name.</param>
        public static void RenameProject(string oldProjectName, string newProjectName)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(oldProjectName);
            if (project == null)
                return;

            project.Name = newProjectName;
        }
        #endregion

        #region RenameFileInProject(string projectName, string path, string newName)
        /// <summary>
        /// Renames file in specified project.
        /// </summary>
        /// <param name="path">File[Item] path used to search for item to rename.</param>
        /// <param name="newName">New project item name.</param>
        public static void RenameFileInProject(string projectName, string path, string newName)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            // Only projects whose automation object is a VSProject are handled; other project
            // kinds are silently ignored.
            if (!(project.Object is VSLangProj.VSProject))
                return;

            EnvDTE.ProjectItem foundItem = SolutionHelper.FindProjectItem(project, path);
            if (foundItem != null)
                foundItem.Name = newName;
        }
        #endregion

        #region AddProjectReference(string projectName, string path)
        /// <summary>
        /// Adds a reference to a specified project.
        /// </summary>
        /// <param name="projectName">Project containing reference.</param>
        /// <param name="path">Reference to add.</param>
        public static void AddProjectReference(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            // The type check above already guarantees a non-null VSProject here.
            VSLangProj.VSProject vsProject = (VSLangProj.VSProject)project.Object;
            if (vsProject == null)
                return;

            // References.Add takes a file path to an assembly.
            vsProject.References.Add(path);
        }
        #endregion

        #region AddFileToProject(string projectName, string path)
        /// <summary>
        /// Adds a file to specified project.
        /// </summary>
        /// <param name="projectName">Project for new file.</param>
        /// <param name="path">File to add.</param>
        public static void AddFileToProject(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            // Adds the existing file as a link in place; the file is not copied into the project
            // folder.
            project.ProjectItems.AddFromFile(path);
        }
        #endregion

        #region RemoveFileFromProject(string projectName, string path)
        /// <summary>
        /// Removes file from specified project.
        /// </summary>
        /// <param name="projectName">Project to remove file from.</param>
        /// <param name="path">File to remove.</param>
        public static void RemoveFileFromProject(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            EnvDTE.ProjectItem foundItem = SolutionHelper.FindProjectItem(project, path);
            if (foundItem != null)
                foundItem.Remove();
        }
        #endregion

        #region RemoveProjectReference(string projectName, string path)
        /// <summary>
        /// Removes specified assembly reference from specified project.
        /// </summary>
        /// <param name="projectName">Project that contains assembly reference.</param>
        /// <param name="path">Assembly reference to remove.</param>
        public static void RemoveProjectReference(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            VSLangProj.VSProject vsProject = (VSLangProj.VSProject)project.Object;
            if (vsProject == null)
                return;

            VSLangProj.Reference reference = FindReference(vsProject, path);
            if (reference != null)
                reference.Remove();
        }
        #endregion

        #region OpenProjectItem(EnvDTE.Project project, string path)
        /// <summary>
        /// Opens project item.
        /// </summary>
        /// <param name="projectName">Project containing project item.</param>
        /// <param name="path">Project item path.</param>
        public static void OpenProjectItem(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            EnvDTE.ProjectItem foundItem = SolutionHelper.FindProjectItem(project, path);
            // Opens by the given path once it is confirmed to belong to the project's top-level
            // items.
            if (foundItem != null)
                SolriNex.File.Activate(path);
        }
        #endregion

        #region OpenProjectItemByName(string projectName, string name)
        /// <summary>
        /// Opens project item.
        /// </summary>
        /// <param name="projectName">Project containing project item.</param>
        /// <param name="name">Project item name.</param>
        public static void OpenProjectItemByName(string projectName, string name)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            EnvDTE.ProjectItem foundItem = SolutionHelper.FindProjectItemByName(project, name);
            if (foundItem == null)
                return;

            // NOTE: Checked foundItem.FileCount > 0, but VB.Module did
            // not have any files and the code still worked.
            string path = foundItem.get_FileNames(1);
            if (path != null)
                SolriNex.File.Activate(path);
        }
        #endregion

        #region OpenAllProjectItems(string name)
        /// <summary>
        /// Opens all project items in specified project.
        /// </summary>
        /// <param name="name">Name of project.</param>
        public static void OpenAllProjectItems(string name)
        {
            // Throws if no project has this name, because GetProjectByName returns null and the
            // result is dereferenced without a check.
            EnvDTE.Project project = SolutionHelper.GetProjectByName(name);
            SolutionHelper.OpenAllProjectItems(project.ProjectItems);
        }
        #endregion

        #region CloseSolution(string solutionPath)
        /// <summary>
        /// Closes the current solution (if any).
        /// </summary>
        public static void CloseSolution(string solutionPath)
        {
            // Close current solution.
            EnvDTE.Solution solution = SolriNex.ApplicationObject.Solution;
            // The solution is closed without saving, and then its whole directory is deleted
            // recursively.
            solution.Close(false);

            // Delete old solution's directory.
            if (Directory.Exists(solutionPath))
                Directory.Delete(solutionPath, true);
        }
        #endregion

        #region CloseProject(string name)
        /// <summary>
        /// Closes the specified project if it exists.
        /// </summary>
        /// <param name="name">Project name.</param>
        public static void CloseProject(string name)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(name);
            if (project == null)
                return;

            // Close project.
            SolriNex.Solution.Active.Remove(project);
        }
        #endregion

        #region CloseProjectItem(EnvDTE.Project project, string path)
        /// <summary>
        /// Closes the specified project item if it exists.
        /// </summary>
        /// <param name="name">Project path.</param>
        public static void CloseProjectItem(string projectName, string path)
        {
            EnvDTE.Project project = SolutionHelper.FindEnvDTEProject(projectName);
            if (project == null)
                return;

            if (!(project.Object is VSLangProj.VSProject))
                return;

            EnvDTE.ProjectItem foundItem = SolutionHelper.FindProjectItem(project, path);
            // Does nothing if the item is not open, because Document is then null; changes are discarded
            // without saving.
            if (foundItem != null && foundItem.Document != null)
                foundItem.Document.Close(vsSaveChanges.vsSaveChangesNo);
        }
        #endregion

        #region SetUp/TearDown Solution
        // Assumes Test solution file is embeded resource.
        // Extracts test solution file to solutions directory and opens solution.
        public static DevExpress.SolriNex.StructuralParser.SolutionElement SetUpSolution()
        {
            // Must run while a test is executing; the running test's method decides which embedded
            // solution gets extracted.
            TestInfo test = SolriNex.Test.RunningTest;
            System.Reflection.MethodInfo method = test.Method;

            // Write test solution to disk.
            string solutionFilePath = TestUtils.PrepareTestSolution(method);
            // An empty or null path means the test has no solution to prepare, so nothing is
            // opened and null is returned.
            if (solutionFilePath == null || solutionFilePath.Length == 0)
                return null;

            // Load test solution from disk.
            SolriNex.ApplicationObject.Solution.Open(solutionFilePath);

            // Return active solution.
            return SolriNex.Source.ActiveSolution;
        }

        /// <summary>
        /// Undoes SetUpSolution: closes the active document and the solution without saving, and
        /// only then deletes the extracted files, so the IDE no longer holds them open.
        /// </summary>
        public static void TearDownSolution()
        {
            TestInfo test = SolriNex.Test.RunningTest;

            // Only the active document is closed explicitly; any others close with the solution.
            if (SolriNex.Documents.Active != null)
                SolriNex.Documents.Active.Close(vsSaveChanges.vsSaveChangesNo);
            SolriNex.ApplicationObject.Solution.Close(false);

            TestUtils.CleanUpTestSolution(test.Method);
        }
        #endregion

    }
}
