/*
 * Models one project of a loaded solution for a code-structure parser: it keeps the project's
 * settings, its assembly references, the files on disk and the files open in the editor, and
 * answers symbol lookups over them. Files and references come in from the IDE's project objects
 * through AddProjectItem, AddDiskFile and AddReference. A lazily built ProjectSourceModelCache
 * holds the symbol tables that the Find methods query. Most lookups first call SyncProjectSymbols
 * and return null while the shared parse worker thread is busy, so callers get no result rather
 * than a half-built one. Name searches fall back from project symbols to referenced projects and
 * then to compiled assemblies, and Close clears the model and marks the project closed, after
 * which no new model is built.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Threading;
using System.IO;
using System.Collections.Specialized;
using Microsoft.Win32;
using System.Reflection;

using EnvDTE;

using VSLangProj;
using VSLangProj80;

using DevExpress.SolriNex.Text;
using StringUtils = DevExpress.SolriNex.Text.StringUtils;

using DevExpress.SolriNex.Common;

using Log = DevExpress.SolriNex.Diagnostics.General.Log;

using DevExpress.SolriNex.VSCore;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.Internal;
using DevExpress.ZenmeRix.Parser;
using DevExpress.SolriNex.StructuralParser.Patterns;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Most Set... methods only store a value pushed in by the loading code, while properties such
	/// as DefaultNamespace, AssemblyName, SupportsRootNamespace and IsCaseSensitiveLanguage fill
	/// their fields on first read and keep them until reset.
	/// </summary>
	public class ProjectElement : PathElement, IProjectElement {
		private const string STR_Dot = ".";

		private const string STR_ProjectsFolder = "Projects";

		/// <summary>
		/// Static switch read only when a project's model is first built; when false,
		/// CreateSourceModel returns null, so lookups that check for a model return null and
		/// AddReference adds nothing.
		/// </summary>
		private static bool _UseSourceModelCache = true;
		private const string STR_DefaultNamespace = "DefaultNamespace";
        private const string STR_AssemblyName = "AssemblyName";
		private static bool _UsingCodeModel = false;

		private OptionStrict _OptionStrict;
		private OptionInfer _OptionInfer;
		private OptionExplicit _OptionExplicit;

		private string _Kind;
		private string _ProjectTypeGuids;
		private string _FullName;
        private string _RootNamespace;
        private string _DefaultNamespace;

        private string _AssemblyName;
        /// <summary>
        /// Kept apart from _AssemblyName so that a property lookup that found nothing is remembered
        /// as null and not repeated on every read.
        /// </summary>
        private bool _AssemblyNameLoaded;

        private string _Language;

		private bool _HasProjectFile = true;
        private bool _IsClosed;

		private bool _IsCaseSensitiveLanguage;
		/// <summary>
		/// Set once IsCaseSensitiveLanguage has computed a value; later reads return the cached
		/// value even if Language changes afterwards.
		/// </summary>
		private bool _IsCaseSensitiveLanguageSet;

		private bool _IsWebSite;

		private bool _NotImportStdLib;

		private FrameworkVersion _TargetFramework;

		private StringCollection _ImportedNamespaces;
		private StringCollection _ImportedConfigNamespaces;

		private ProjectSourceModelCache _SourceModel;
		private SourceFileManager _DiskFilesManager;
		private DiskFilesWatcher _DiskFilesWatcher;

		/// <summary>
		/// Read only in CreateSourceModel, so changing NeedLoadCoreAssembly after the model exists
		/// has no effect until the model is cleared and rebuilt.
		/// </summary>
		private bool _NeedLoadCoreAssembly = true;
		/// <summary>
		/// _ValueDefines maps each preprocessor symbol to its value; _Defines caches its keys as an
		/// array and is set back to null whenever the dictionary is replaced or changed, so Defines
		/// rebuilds it on the next read.
		/// </summary>
		private Dictionary<string, object> _ValueDefines;
		private string[] _Defines;
		private string _FullPathPropertyValue;

		/// <summary>
		/// Null until SupportsRootNamespace first asks the language service; the answer is then
		/// kept for the project's lifetime.
		/// </summary>
		private bool? _SupportsRootNamespace = null;
		/// <summary>
		/// This is what CLRSupport returns; that property's setter writes the IDE property instead,
		/// and only UpdateCLRSupportType or SetCLRSupport change this field.
		/// </summary>
		private CLRSupportType _CLRSupport = CLRSupportType.None;

		/// <summary>
		/// Leaves the imported-namespace collections null; Clone uses this constructor and
		/// CloneDataFrom then fills them from the source project.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ProjectElement()
			: base() {
		}
		public ProjectElement(string name)
			: this(name, string.Empty) { }
		public ProjectElement(string name, string fullName)
			: this(name, fullName, string.Empty) { }

		/// <summary>
		/// Kind is stored before the full name; SetFullName also sets the element's file path,
		/// which GetFullPath, BuildFilePath and GetProjectRoot read later.
		/// </summary>
		public ProjectElement(string name, string fullName, string kind) {
			this.InternalName = name;
			this.SetKind(kind);
			this.SetFullName(fullName);

			this._ImportedNamespaces = new StringCollection();
			this._ImportedConfigNamespaces = new StringCollection();
		}

		/// <summary>
		/// Builds the per-project symbol model: the core assembly when NeedLoadCoreAssembly is set,
		/// the VB runtime for web sites, and the language service's default references for this
		/// project's Language. Called only from GetSourceModelCache under the project lock, so the
		/// options value matters only for this first build.
		/// </summary>
		private ProjectSourceModelCache CreateSourceModel(ScopeOptions options) {
			bool useSourceModelCache = _UseSourceModelCache;
			if(!useSourceModelCache) return null;

			ProjectSourceModelCache sourceModel = new ProjectSourceModelCache(this, this.IsCaseSensitiveLanguage);

			if(this._NeedLoadCoreAssembly) {
				sourceModel.LoadCoreAssembly(options);
			}

			if(this._IsWebSite) {
				sourceModel.LoadVBRuntimeAssembly(options);
			}

			if(ParserServices.HasLanguageService) {
				ILanguageService service = ParserServices.LanguageService;

				StringCollection assemblyRefs = service.GetDefaultAssemblyReferences(this.Language);
				sourceModel.AddAssemblyReferencesByName(assemblyRefs);
			}

			return sourceModel;
		}

		/// <summary>
		/// EnvDTE collections are indexed from 1, so the loop runs from 1 to Count; each item goes
		/// through AddProjectItem, which descends into folders.
		/// </summary>
		private void LoadSubProjects(Project project) {
			if(project == null) return;

			ProjectItems items = project.ProjectItems;
			if(items == null) return;

			int length = items.Count;
			if(length == 0) return;

			for(int i = 1; i <= length; i++) {
				ProjectItem projectItem = items.Item(i);
				AddProjectItem(projectItem);
			}
		}

		/// <summary>
		/// Only project items that are themselves Project objects are loaded, through the language
		/// service, and attached as child nodes; other items are ignored.
		/// </summary>
		private void LoadSubProject(ProjectItem projectItem) {
			if(projectItem == null) return;

			Project project = projectItem as Project;
			if(project == null) return;

			ProjectElement projectElement = LoadProject(project);
			this.AddNode(projectElement);
		}

		private void RemoveDiskFiles(Project project) {
			if(project == null) return;

			RemoveDiskFiles(project.ProjectItems);
		}

		private void LoadDiskFiles(ProjectItem projectItem) {
			LoadDiskFiles(null, projectItem);
		}

		/// <summary>
		/// The collector, when given, receives every SourceFile added during the recursion; the
		/// overloads without one pass null so nothing is collected.
		/// </summary>
		private void LoadDiskFiles(NodeList collector, ProjectItem projectItem) {
			if(projectItem == null) return;

			LoadDiskFiles(collector, projectItem.ProjectItems);
		}

		private void RemoveDiskFiles(ProjectItem projectItem) {
			if(projectItem == null) return;

			RemoveDiskFiles(projectItem.ProjectItems);
		}

		private void LoadDiskFiles(ProjectItems items) {
			LoadDiskFiles(null, items);
		}

		private void LoadDiskFiles(NodeList collector, ProjectItems items) {
			if(items == null) return;

			foreach(ProjectItem projectItem in items) {
				AddProjectItem(collector, projectItem);
			}
		}

		/// <summary>
		/// Counterpart of LoadDiskFiles: each child item goes to RemoveProjectItem, which removes
		/// files and descends into the children of other items.
		/// </summary>
		private void RemoveDiskFiles(ProjectItems items) {
			if(items == null) return;

			foreach(ProjectItem projectItem in items) {
				RemoveProjectItem(projectItem);
			}
		}

		/// <summary>
		/// Strips a leading root namespace plus its dot: with RootNamespace "Root", "Root.Sub.T"
		/// becomes "Sub.T", while "Root" itself and "RootX.T" come back unchanged. Null or empty
		/// input gives null.
		/// </summary>
		private string RemoveRootNamespacePrefix(string fullName) {
			if(fullName == null || fullName.Length == 0)
				return null;
			if(!HasRootNamespace)
				return fullName;
			if(fullName == RootNamespace)
				return fullName;
			if(!fullName.StartsWith(this.RootNamespace + STR_Dot))
				return fullName;

			return fullName.Substring(RootNamespace.Length + 1);
		}
		/// <summary>
		/// True while the shared parse worker is parsing; the lookup methods return early on this
		/// so they do not read symbol tables that are being rebuilt.
		/// </summary>
		private bool ParserThreadIsActive() {
			return ParseWorkerThread.Instance.IsParsing;
		}
		/// <summary>
		/// Polls the worker until it is neither parsing nor holding queued files. The bound counts
		/// loop iterations, each sleeping one millisecond or more, and the method simply returns
		/// when the bound is reached.
		/// </summary>
		private void WaitForCacheParsingThreadIfNeeded() {
			ParseWorkerThread worker = ParseWorkerThread.Instance;

			int maxTime = 60000; // 1 minute
			for(int i = 0; i < maxTime && (worker.IsParsing || worker.HasFilesToParse); i++)
				System.Threading.Thread.Sleep(1);
		}

		/// <summary>
		/// Retries a name under each prefix of the root namespace, shortest first: with root "A.B"
		/// and name "C" it looks up "A.C" and then "A.B.C". The first stored hit is returned
		/// through an IElement cast, so a hit that is not an IElement ends the search with null.
		/// </summary>
		private IElement FindElementUsingRootNamespace(string fullName) {
			if(fullName == null || fullName.Length == 0)
				return null;

			if(!this.SupportsRootNamespace)
				return null;

			string rootNamespace = this.RootNamespace;
			if(rootNamespace == null || rootNamespace.Length == 0)
				return null;

			string[] namespaces = rootNamespace.Split(new char[] { '.' });
			string currentNamespace = string.Empty;
			for(int i = 0; i < namespaces.Length; i++) {
				string n = namespaces[i];

				if(i == 0) {
					currentNamespace = n;
				} else {
					currentNamespace = currentNamespace + "." + n;
				}

				string name = currentNamespace + "." + fullName;
				object item = ProjectSymbols[name];
				if(item != null)
					return item as IElement;
			}

			return null;
		}
		/// <summary>
		/// Syncs symbols before reading them; returns null while parsing is active or when the
		/// project has no source model.
		/// </summary>
		private IElement FindElementByFullNameInsideProjectSymbols(string fullName) {
			if(this.ParserThreadIsActive())
				return null;
			SyncProjectSymbols();
			if(ProjectSymbols == null) return null;
			return this.FindElementByFullNameInsideProjectSymbols(fullName, this.ProjectSymbols);
		}

		/// <summary>
		/// Same as the overload above, but reads the symbol storage that matches the requested case
		/// rule; the ProjectSymbols null check only tests that a model exists.
		/// </summary>
		private IElement FindElementByFullNameInsideProjectSymbols(string fullName, bool isCaseSensitive) {
			if(this.ParserThreadIsActive())
				return null;
			SyncProjectSymbols();
			if(ProjectSymbols == null) return null;
			return this.FindElementByFullNameInsideProjectSymbols(fullName, this.SourceModel.GetProjectSymbols(isCaseSensitive));
		}

		/// <summary>
		/// Exact key lookup first; on a miss, FindElementUsingRootNamespace retries with root
		/// namespace prefixes, which only happens for languages that support a root namespace.
		/// </summary>
		private IElement FindElementByFullNameInsideProjectSymbols(string fullName, HybridObjectStorage projectSymbols) {
			if(fullName == null || fullName.Length == 0)
				return null;
			if(projectSymbols == null)
				return null;

			if(this.ParserThreadIsActive()) return null;

			object resultFromSymbols = projectSymbols[fullName];
			if(resultFromSymbols != null)
				return resultFromSymbols as IElement;

			return this.FindElementUsingRootNamespace(fullName);
		}
		/// <summary>
		/// Hashtable form of the lookup above, in the same order: exact key, then root namespace
		/// prefixes.
		/// </summary>
		private IElement FindElementByFullNameInsideProjectSymbols(string fullName, Hashtable projectSymbols) {
			if(fullName == null || fullName.Length == 0)
				return null;
			if(projectSymbols == null)
				return null;

			if(this.ParserThreadIsActive()) return null;

			object resultFromSymbols = projectSymbols[fullName];
			if(resultFromSymbols != null)
				return resultFromSymbols as IElement;

			return this.FindElementUsingRootNamespace(fullName);
		}

		/// <summary>
		/// Searches extension methods declared in this project's own sources after syncing symbols;
		/// returns null while parsing is active.
		/// </summary>
		private IElementCollection FindExtensionMethodsInsideProject(string nameSpace, string name, bool isCaseSensitive) {
			if(this.ParserThreadIsActive())
				return null;

			SyncProjectSymbols();
			return this.SourceModel.FindExtensionMethodsInsideProject(nameSpace, name, isCaseSensitive);
		}
		/// <summary>
		/// Walks the references in order and returns the matches of the first referenced project
		/// that has any; matches in later referenced projects are not merged in.
		/// </summary>
		private IElementCollection FindExtensionMethodsInsideReferencedProjects(string nameSpace, string name, bool isCaseSensitive) {
			int count = this.AssemblyReferences.Count;
			for(int i = 0; i < count; i++) {
				AssemblyReference reference = (AssemblyReference)this.AssemblyReferences[i];
				if(reference.IsProjectReference) {
					ProjectElement projSource = this.GetReferencedProject(reference);
					if(projSource != null) {
						IElementCollection methods = projSource.FindExtensionMethodsInsideProject(nameSpace, name, isCaseSensitive);
						if(methods != null && methods.Count > 0)
							return methods;
					}
				}
			}

			return null;
		}
		/// <summary>
		/// Combines the first referenced project's matches with the methods the source model finds
		/// in compiled assemblies; the result is always a collection, empty when nothing matched.
		/// </summary>
		private IElementCollection FindExtensionMethodsInsideAssemblies(string nameSpace, string name, bool isCaseSensitive) {
			IElementCollection result = new IElementCollection();

			IElementCollection fromProjects = this.FindExtensionMethodsInsideReferencedProjects(nameSpace, name, isCaseSensitive);
			if(fromProjects != null && fromProjects.Count > 0)
				result.AddRange(fromProjects);

			fromProjects = this.SourceModel.FindExtensionMethodsInsideAssemblies(nameSpace, name, isCaseSensitive);
			if(fromProjects != null && fromProjects.Count > 0)
				result.AddRange(fromProjects);

			return result;
		}
		/// <summary>
		/// Looks only in project symbols; referenced assemblies are searched by
		/// FindElementByFullName when its caller asks for them.
		/// </summary>
		private IElement FindTypeOrNamespaceByFullNameInternal(string fullName, bool caseSensitive) {
			if(fullName == null || fullName.Length == 0)
				return null;

			IElement element = this.FindElementByFullNameInsideProjectSymbols(fullName, caseSensitive);
			return element;
		}

		private IElement FindElementInsideNamespaceInternal(string namespaceFullName, string name) {
			return FindElementInsideNamespaceInternal(namespaceFullName, name, IsCaseSensitiveLanguage);
		}

		/// <summary>
		/// Joins namespace and name with a dot ("N.S" and "T" give "N.S.T"), tries project symbols,
		/// then referenced projects and assemblies with caching on. A null namespace skips the
		/// assembly search, while an empty one still searches assemblies for the bare name. An
		/// empty name returns null at once.
		/// </summary>
		private IElement FindElementInsideNamespaceInternal(string namespaceFullName, string name, Boolean isCaseSensitive) {
			if(name == String.Empty)
				return null;

			string fullName = name;
			if(namespaceFullName != null && namespaceFullName.Length > 0) {
				fullName = namespaceFullName + "." + name;
			}

			IElement element = FindElementByFullNameInsideProjectSymbols(fullName, isCaseSensitive);

			if(element != null)
				return element;

			if(namespaceFullName != null) {
				element = FindByFullNameInsideAssemblies(fullName, true, isCaseSensitive);
				if(element != null)
					return element;
			}

			return null;
		}
		/// <summary>
		/// Drops the last dotted segment: "A.B.C" gives "A.B", "A" gives empty, and a dot at index
		/// 0 also gives empty, which ends the callers' outward loops.
		/// </summary>
		private string GetParentName(string name) {
			if(name == null || name.Length == 0)
				return string.Empty;

			int pos = name.LastIndexOf(STR_Dot);
			if(pos <= 0)
				return string.Empty;

			string result = name.Substring(0, pos);
			return result;
		}
		/// <summary>
		/// Resolves a name as seen from start: from start's enclosing namespace outward, each level
		/// first checks using declarations written in that namespace in start's file, then the name
		/// inside that namespace. For namespace "A.B" and name "T" the order is usings of A.B,
		/// "A.B.T", usings of A, "A.T". The loop stops at the empty name, so the global level is
		/// not searched here, and the case rule comes from start's language.
		/// </summary>
		private IElement FindInParentNamespaceInternal(IElement start, string name) {
			if(start == null || start.ParentNamespace == null)
				return null;

			string currentNamespace = start.ParentNamespace.FullName;
			if(currentNamespace == null || currentNamespace.Length == 0)
				return null;

			string tempNamespace = currentNamespace;
			bool caseSensitive = this.IsCaseSensitive(start);

			while(tempNamespace.Length > 0) {
				IElement element = this.FindInNestedUsingDeclarations(start, tempNamespace, name);
				if(element != null)
					return element;

				element = this.FindElementInsideNamespaceInternal(tempNamespace, name, caseSensitive);
				if(element != null)
					return element;

				tempNamespace = this.GetParentName(tempNamespace);
			}

			return null;
		}
		/// <summary>
		/// Finds the namespace element by full name in project symbols; a null result, or one that
		/// is not an INamespaceElement, makes the overload below return null.
		/// </summary>
		protected virtual IElement FindInNestedUsingDeclarations(IElement start, string namespaceName, string name) {
			IElement namespaceElement = this.FindElementByFullNameInsideProjectSymbols(namespaceName);
			return this.FindInNestedUsingDeclarations(start, namespaceElement as INamespaceElement, name);
		}
		/// <summary>
		/// Collects the names of namespace references and using declarations among the namespace's
		/// children whose first file matches start's first file, compared without case, so usings
		/// that other files add to the same namespace are left out. Two elements without files both
		/// give null and so count as the same file.
		/// </summary>
		private IElement FindInNestedUsingDeclarations(IElement start, INamespaceElement namespaceElement, string name) {
			if(start == null || string.IsNullOrEmpty(name) || namespaceElement == null)
				return null;

			IEnumerable<IElement> children = this.GetChildren(namespaceElement);
			if(children == null) {
				return null;
			}

			string startFileName = this.GetFirstFileFullName(start);
			StringCollection usingList = new StringCollection();
			foreach(IElement child in children) {
				INamespaceReference reference = child as INamespaceReference;
				if(reference == null) {
					IUsingDeclarationStatement declaration = child as IUsingDeclarationStatement;
					if(declaration == null)
						continue;

					reference = declaration.NamespaceReference;
				}
				if(reference != null) {
					string referenceFileName = GetFirstFileFullName(child);
					if(string.Compare(startFileName, referenceFileName, true) == 0) {
						usingList.Add(reference.Name);
					}
				}
			}

			return FindInUsingList(start, usingList, name);
		}
		private IEnumerable<IElement> GetChildren(INamespaceElement element) {
			if(element == null) return null;
			return element.AllChildren;
		}

		/// <summary>
		/// Name of the element's first source file, or null when it has none; used to decide
		/// whether two elements come from the same file.
		/// </summary>
		private string GetFirstFileFullName(IElement element) {
			if(element == null) return null;

			ISourceFileCollection files = element.Files;
			if(files == null || files.Count == 0) return null;

			return ((IElement)files[0]).Name;
		}
		/// <summary>
		/// Tries the collected using names from the last to the first, forming "Using.Name" and
		/// searching project symbols and assemblies without caching. A namespace hit is skipped
		/// when the resolver says namespaces are to be skipped for the original element; otherwise
		/// the first hit that is visible from the project's imports and allows nested search is
		/// completed and returned. The case rule and skip rule are computed once from the original
		/// element, before the loop reuses the variable for hits.
		/// </summary>
		private IElement FindInUsingList(IElement element, StringCollection usingList, string name) {
			if(usingList == null)
				return null;

			int count = usingList.Count - 1;
			if(count < 0)
				return null;

			bool caseSensitive = IsCaseSensitive(element);
			bool skipNamespaces = SourceTreeResolver.CheckSkipNamespaces(element);

			for(int i = usingList.Count - 1; i >= 0; i--) {
				string useName = usingList[i];

				string fullName = SourceTreeResolver.GetFullName(new string[]{useName, name});

				element = FindElementByFullName(fullName, true, false, caseSensitive);

				if(element != null && skipNamespaces && element is INamespaceElement)
					continue;

				#region Refactor
				if(element != null && SourceTreeResolver.IsVisibleFromImports(this, element) && SourceTreeResolver.SupportsNestedSearch(element)) {
					CompleteElementIfNeeded(element);
				#endregion Refactor

					return element;
				}
			}

			return null;
		}
		/// <summary>
		/// Same outward walk as the element-based overload, from the given namespace to its
		/// outermost segment but without using declarations: "A.B" and "T" try "A.B.T" and then
		/// "A.T".
		/// </summary>
		private IElement FindInParentNamespaceInternal(string namespaceFullName, string name, bool isCaseSensitive) {
			if(namespaceFullName == null || namespaceFullName.Length == 0)
				return null;

			string currentNamespace = namespaceFullName;
			while(currentNamespace.Length > 0) {
				IElement element = this.FindElementInsideNamespaceInternal(currentNamespace, name, isCaseSensitive);
				if(element != null)
					return element;

				currentNamespace = this.GetParentName(currentNamespace);
			}

			return null;
		}
		private IElement FindInDefaultNamespaceInternal(string name) {
			return FindInDefaultNamespaceInternal(name, IsCaseSensitiveLanguage);
		}
		/// <summary>
		/// Looks the name up inside DefaultNamespace; a web site's empty default namespace searches
		/// the bare name, assemblies included, while a null one keeps the search to project
		/// symbols.
		/// </summary>
		private IElement FindInDefaultNamespaceInternal(string name, Boolean isCaseSensitive) {
			if(name == null || name.Length == 0)
				return null;

			return FindElementInsideNamespaceInternal(this.DefaultNamespace, name, isCaseSensitive);
		}
		/// <summary>
		/// Handles only physical files with at least one file name; when the editor services have a
		/// document for the path, the disk file named by the document's FullName is opened and
		/// bound to that document.
		/// </summary>
		private void OpenProjectItemFile(ProjectItem projectItem) {
			if(projectItem == null)
				return;

			if(!EnvDTEUtils.IsPhysicalFile(projectItem))
				return;
			
			if(projectItem.FileCount > 0) {
				string fullPath = projectItem.get_FileNames((short)1);
				if(!ParserServices.HasDocumentServices)
					return;
				IDocumentServices documentService = ParserServices.DocumentServices;
				IDocument document = documentService.GetIDocumentImplementor(fullPath);
				if(document == null)
					return;
				SourceFile file = this.OpenDiskFile(document.FullName);
				if(file == null)
					return;
				file.SetDocument(document);
			}
		}
		/// <summary>
		/// Resolves a project reference to the ProjectElement it points at inside this project's
		/// solution.
		/// </summary>
		private ProjectElement GetReferencedProject(AssemblyReference reference) {
			if(reference == null)
				return null;

			return reference.GetSourceProject(this.Solution as SolutionElement);
		}
		/// <summary>
		/// Searches project references in order and returns the first element found in a referenced
		/// project's symbols that the resolver reports as visible from this project's imports;
		/// references to compiled assemblies are passed over here.
		/// </summary>
		private IElement FindInReferencedProjects(string fullName, bool caseSensitive) {
			if(fullName == null || fullName.Length == 0)
				return null;
			NodeList assemblies = this.AssemblyReferences;
			if(assemblies == null || assemblies.Count == 0)
				return null;

			for(int i = 0; i < assemblies.Count; i++) {
				AssemblyReference reference = (AssemblyReference)assemblies[i];
				if(reference.IsProjectReference) {
					ProjectElement projRef = this.GetReferencedProject(reference);
					if(projRef != null) {
						IElement resultElement = projRef.FindElementByFullNameInsideProjectSymbols(fullName, caseSensitive);
						if(resultElement != null && SourceTreeResolver.IsVisibleFromImports(this, resultElement)) {
							return resultElement;
						}
					}
				}
			}

			return null;
		}
		/// <summary>
		/// Builds a new file manager for a clone over the source's language service. Each source
		/// file is replaced by its counterpart in the cloned tree when SourceModelUtils finds one,
		/// and otherwise the new manager gets a fresh entry by file name. AllFiles returns the same
		/// list as the manager's DiskFiles, so the index and the count agree.
		/// </summary>
		private SourceFileManager CloneDiskFileManager(ProjectElement source) {
			if(source == null || source.DiskFilesManager == null)
				return null;

			SourceFileManager result = new SourceFileManager(source.DiskFilesManager.LanguageService);

			for(int i = 0; i < source.DiskFilesManager.DiskFiles.Count; i++) {
				SourceFile sourceFile = source.AllFiles[i] as SourceFile;
				if(sourceFile != null) {
					SourceFile resultFile = SourceModelUtils.GetCloneFromNodes(this, source, sourceFile) as SourceFile;
					if(resultFile != null)
						result.AddDiskFile(resultFile);
					else
						result.AddDiskFile(sourceFile.Name);
				}
			}

			return result;
		}
		/// <summary>
		/// Returns the code extension of a XAML code-behind path: for "Page.xaml.cs" the last
		/// extension ".cs" has a parser and the inner one is ".xaml", so ".cs" is returned;
		/// "Page.cs", or an extension with no parser, gives empty. The inner comparison ignores
		/// case.
		/// </summary>
		private string GetXamlGeneratedFileExt(string filePath) {
			if(filePath == null || filePath.Length == 0)
				return string.Empty;

			string ext = Path.GetExtension(filePath);
			string fileNameWithoutExt = Path.GetFileNameWithoutExtension(filePath);

			ILanguageService languageService = ParserServices.LanguageService;
			ParserBase parser = languageService.GetParserFromFileExt(ext);

			if(parser == null)
				return string.Empty;

			string ext1 = Path.GetExtension(fileNameWithoutExt);
			if(string.Compare(ext1, ".xaml", true) == 0)
				return ext;

			return string.Empty;
		}
		/// <summary>
		/// Removes only one leading separator of either kind, so Path.Combine treats the rest as
		/// relative.
		/// </summary>
		private string RemoveFirstDirectorySeparator(string path) {
			if(string.IsNullOrEmpty(path))
				return string.Empty;

			if(path.StartsWith(Path.DirectorySeparatorChar.ToString()) || path.StartsWith(Path.AltDirectorySeparatorChar.ToString()))
				return path.Substring(1);

			return path;
		}
		/// <summary>
		/// Folder of filePath relative to the project folder, lower-cased because both sides are
		/// lower-cased before the prefix test; empty when the file lies outside the project folder
		/// or either folder is unknown.
		/// </summary>
		private string GetRelativeProjectDir(string filePath) {
			string fullName = this.FullName;
			if(fullName == null || fullName.Length == 0)
				return string.Empty;

			string projectDir = Path.GetDirectoryName(fullName);
			string fileDir = Path.GetDirectoryName(filePath);

			if(string.IsNullOrEmpty(projectDir))
				return string.Empty;
			if(string.IsNullOrEmpty(fileDir))
				return string.Empty;

			projectDir = projectDir.ToLower();
			fileDir = fileDir.ToLower();

			if(fileDir.StartsWith(projectDir)) {
				string relDir = fileDir.Substring(projectDir.Length);
				return this.RemoveFirstDirectorySeparator(relDir);
			}

			return string.Empty;
		}
		/// <summary>
		/// Maps a code-behind file to its generated file under the obj folder. Example: project
		/// "P\app.proj", file "P\Views\Page.xaml.cs", configuration "Debug", suffix ".g": extension
		/// ".cs", obj path "P\obj\Debug", name "Page" after two extension strips, relative folder
		/// "views", giving "P\obj\Debug\views\Page.g.cs". Empty when the file is not XAML
		/// code-behind or no configuration is known.
		/// </summary>
		private string GetXamlGeneratedFilePath(string filePath, string suffix) {
			string ext = GetXamlGeneratedFileExt(filePath);
			if(ext == null || ext.Length == 0)
				return string.Empty;

			string objPath = GetObjOutputDirectory();
			if(objPath == null || objPath.Length == 0)
				return string.Empty;

			string fileName = Path.GetFileNameWithoutExtension(filePath);
			fileName = Path.GetFileNameWithoutExtension(fileName);

			string relProjectDir = GetRelativeProjectDir(filePath);
			if(!string.IsNullOrEmpty(relProjectDir)) {
				objPath = Path.Combine(objPath, relProjectDir);
			}

			string generatedXamlPath = Path.Combine(objPath, fileName);
			generatedXamlPath = Path.ChangeExtension(generatedXamlPath, suffix);
			return generatedXamlPath + ext;
		}
		/// <summary>
		/// Project folder plus "obj\" and the active configuration name from the source model
		/// service; empty when the project has no full name or the configuration is unknown.
		/// </summary>
		private string GetObjOutputDirectory() {
			string fullName = this.FullName;
			if(fullName == null || fullName.Length == 0)
				return string.Empty;

			string projectPath = Path.GetDirectoryName(fullName);
			ISourceModelService model = ParserServices.SourceModelService;

			string configurationName = model.GetProjectConfigurationName(this);
			if(configurationName == null || configurationName.Length == 0)
				return string.Empty;

			return Path.Combine(projectPath, @"obj\" + configurationName);
		}
		/// <summary>
		/// Adds the generated file for a XAML code-behind path with the XAML flag off; any
		/// exception is logged and swallowed so the caller's own file operation goes on.
		/// </summary>
		private void AddXamlAutoGeneratedFile(string filePath, string suffix) {
			if(filePath == null || filePath.Length == 0)
				return;

			try {
				string generatedXamlPath = GetXamlGeneratedFilePath(filePath, suffix);
				if(generatedXamlPath == null || generatedXamlPath.Length == 0)
					return;

				this.AddDiskFile(generatedXamlPath, false);
			} catch(System.Exception e) {
				Log.SendException(e);
			}
		}
		/// <summary>
		/// Removal counterpart of the method above; a path that maps to no generated file returns
		/// early, and exceptions are only logged.
		/// </summary>
		private void RemoveXamlAutoGeneratedFile(string filePath, string suffix) {
			if(filePath == null || filePath.Length == 0)
				return;

			try {
				string generatedXamlPath = GetXamlGeneratedFilePath(filePath, suffix);
				if(generatedXamlPath == null || generatedXamlPath.Length == 0)
					return;

				this.RemoveDiskFile(generatedXamlPath, false);
			} catch(System.Exception e) {
				Log.SendException(e);
			}
		}
		/// <summary>
		/// Both the old and the new path must map to generated paths before the rename is passed
		/// on; if either maps to nothing, nothing is renamed.
		/// </summary>
		private void RenameXamlAutoGeneratedFile(string oldPath, string newPath, string suffix) {
			if(oldPath == null || oldPath.Length == 0)
				return;

			if(newPath == null || newPath.Length == 0)
				return;

			try {
				string oldGeneratedXamlPath = GetXamlGeneratedFilePath(oldPath, suffix);
				if(oldGeneratedXamlPath == null || oldGeneratedXamlPath.Length == 0)
					return;

				string newGeneratedXamlPath = GetXamlGeneratedFilePath(newPath, suffix);
				if(newGeneratedXamlPath == null || newGeneratedXamlPath.Length == 0)
					return;

				this.RenameDiskFile(oldGeneratedXamlPath, newGeneratedXamlPath, false);
			} catch(System.Exception e) {
				Log.SendException(e);
			}
		}
		/// <summary>
		/// Syncs symbols first so the file tables reflect the parsed files; entries whose key or
		/// value has another type are skipped, and the predicate decides what, if anything, each
		/// file contributes.
		/// </summary>
		private NodeList FilterDiskFiles(DiskFileFilterPredicate predicate) {
			SyncProjectSymbols();

			NodeList result = new NodeList();
			// Iterates a clone of the file tables so that parsing can change the live table
			// without breaking this enumeration. With no source model, FileTables is null and the
			// result is empty.
			Hashtable fileTables = this.FileTables;
			if(fileTables == null)
				return result;
			fileTables = fileTables.Clone() as Hashtable;
			IDictionaryEnumerator enumerator = fileTables.GetEnumerator();
			while(enumerator.MoveNext()) {
				SourceFile file = enumerator.Key as SourceFile;
				FileReferencesCache table = enumerator.Value as FileReferencesCache;
				if(file != null && table != null) {
					FilteredSourceFile filteredFile = predicate(file, table);
					if(filteredFile != null)
						result.Add(filteredFile);
				}
			}

			return result;
		}

		/// <summary>
		/// Answers only for the parser of the project's own Language; a project with no Language
		/// supports no extension, and a null or empty extension gives false.
		/// </summary>
		public bool SupportFileExtension(string ext) {
			if(ext == null || ext == string.Empty)
				return false;
			if(!ParserServices.HasLanguageService)
				return false;

			ILanguageService languageService = ParserServices.LanguageService;
			ParserBase parser = null;

			string languageID = this.Language;
			if(languageID != null && languageID.Length > 0)
				parser = languageService.GetParserFromLanguageID(languageID);

			if(parser != null && parser.SupportsFileExtension(ext))
				return true;

			return false;
		}
		/// <summary>
		/// Raised by RemoveDiskFile after the file's symbols are cleared and the manager has
		/// dropped it.
		/// </summary>
		protected virtual void OnSourceFileRemoved(SourceFile sourceFile) {
			if(SourceFileRemoved != null) {
				SourceFileRemoved(this, new SourceFileRemovedEventArgs(sourceFile));
			}
		}
		/// <summary>
		/// Raised by RenameDiskFile after the manager has renamed the file.
		/// </summary>
		protected virtual void OnSourceFileRenamed(SourceFile fileNode, string oldPath, string newPath) {
			if(SourceFileRenamed != null) {
				SourceFileRenamed(this, new SourceFileRenamedEventArgs(fileNode, oldPath, newPath));
			}
		}
		/// <summary>
		/// Guarded by the language service check before the source model service reloads this
		/// project's defines.
		/// </summary>
		protected virtual void UpdateDefines() {
			if(!ParserServices.HasLanguageService)
				return;
			ISourceModelService service = ParserServices.SourceModelService;
			service.ReloadProjectDefines(this);
		}
		/// <summary>
		/// Reloads the language options, then drops and reloads the cached DefaultNamespace and
		/// AssemblyName.
		/// </summary>
		protected virtual void UpdateOptions() {
			if(!ParserServices.HasLanguageService)
				return;
			ILanguageService service = ParserServices.LanguageService;
			service.ReloadProjectOptions(this);
			this.UpdateCachedPropertiesValues();
		}
		/// <summary>
		/// Clears both caches and reads both properties right away, so they are fetched again from
		/// the IDE project now rather than on some later access; the locals exist only to run the
		/// getters.
		/// </summary>
		protected virtual void UpdateCachedPropertiesValues() {
			this._DefaultNamespace = null;
			this._AssemblyName = null;
			this._AssemblyNameLoaded = false;

			string defaultNamespace = DefaultNamespace;
			string assemblyName = AssemblyName;
		}

		/// <summary>
		/// Copies identity, namespace, language and define data, and clones the namespace
		/// collections and file manager so the copy can change them on its own. Fields such as the
		/// source model, file watcher, web-site flag, options and CLR support are not copied and
		/// keep their defaults, so the clone builds its own model on first use. A source that is
		/// not a ProjectElement contributes only base data.
		/// </summary>
		protected override void CloneDataFrom(BaseElement source, ElementCloneOptions options) {
			if(source == null)
				return;

			base.CloneDataFrom(source, options);

			if(!(source is ProjectElement))
				return;

			ProjectElement proj = (ProjectElement)source;

			this._Kind = proj._Kind;
			this._ProjectTypeGuids = proj._ProjectTypeGuids;
			this._FullName = proj._FullName;
			this._RootNamespace = proj._RootNamespace;
			this._DefaultNamespace = proj._DefaultNamespace;
            this._AssemblyName = proj._AssemblyName;
            this._AssemblyNameLoaded = proj._AssemblyNameLoaded;
			this._Language = proj._Language;
			this._IsClosed = proj._IsClosed;
			this._IsCaseSensitiveLanguage = proj._IsCaseSensitiveLanguage;
			this._IsCaseSensitiveLanguageSet = proj._IsCaseSensitiveLanguageSet;
			this._ImportedNamespaces = StringUtils.CloneStringCollection(proj._ImportedNamespaces);
			this._ImportedConfigNamespaces = StringUtils.CloneStringCollection(proj._ImportedConfigNamespaces);
			this._DiskFilesManager = this.CloneDiskFileManager(proj);
			if(proj._ValueDefines != null)
				this.SetClonedDefines(proj._ValueDefines);
		}
		/// <summary>
		/// Keys of the defines dictionary as an array, or null when there are none, so Defines is
		/// null for a project without symbols.
		/// </summary>
		private string[] GetDefines(Dictionary<string, object> defines) {
			if(defines == null)
				return null;
			int count = defines.Count;
			if(count == 0)
				return null;

			string[] result = new string[count];
			defines.Keys.CopyTo(result, 0);

			return result;
		}
		/// <summary>
		/// Starts from a new dictionary and copies each key and value into it; GetValueDefines also
		/// drops the cached key array.
		/// </summary>
		private void SetClonedDefines(Dictionary<string, object> defines) {
			if(defines == null)
				return;
			this._ValueDefines = this.GetValueDefines();
			ICollection<string> keys = defines.Keys;
			foreach(string key in keys) {
				object val = defines[key];
				this._ValueDefines.Add(key, val);
			}
		}

		/// <summary>
		/// With an ancestor name, ancestor-scoped styles are tried first and used if any exist;
		/// otherwise, or with no ancestor, the unscoped search runs. Null when the file or style
		/// name is missing or the model has no CSS styles.
		/// </summary>
		private IElementCollection FindCssStyles(ISourceFile file, string styleName, string ancestorName, CssStyleFindingMode mode) {
			if(file == null || string.IsNullOrEmpty(styleName))
				return null;

			SyncProjectSymbols();
			CssStyleCollection cssStyles = this.SourceModel.CssStyles;

			if(cssStyles == null)
				return null;
			
			if(!string.IsNullOrEmpty(ancestorName)) {
				IElementCollection elements = cssStyles.FindStyles(file, styleName, ancestorName, mode);
				if(elements != null && elements.Count != 0)
					return elements;
			}

			return cssStyles.FindStyles(file, styleName, mode);
		}

		/// <summary>
		/// Empty hook that Close runs after the far-cache notification and before references and
		/// the model are cleared.
		/// </summary>
		protected virtual void OnClose() {
		}
		/// <summary>
		/// Picks a parser by the project's Language, else by the context file's extension, and
		/// falls back to the document's own parser when neither gives one. When the document has a
		/// parser and a path, the chosen parser is kept only if it supports the document's
		/// extension; otherwise the document's parser is used, so a file in another language inside
		/// the project is parsed by its own parser.
		/// </summary>
		protected virtual ParserBase GetAppropriateParser(ParserContext context) {
			if(context == null)
				return null;
			if(!ParserServices.HasLanguageService)
				return null;

			ILanguageService languageService = ParserServices.LanguageService;
			ParserBase parser = null;

			string languageID = this.Language;
			if(languageID != null && languageID.Length > 0) {
				parser = languageService.GetParserFromLanguageID(languageID);
			} else {
				SourceFile sourceFile = context.SourceFile;
				if(sourceFile != null) {
					string ext = Path.GetExtension(sourceFile.Name);
					parser = languageService.GetParserFromFileExt(ext);
				}
			}

			if(parser == null) {
				if(context.Document != null)
					return context.Document.Parser;
				return null;
			}

			if(context.Document == null || context.Document.Parser == null)
				return parser;

			string documentPath = context.Document.FullName;
			if(documentPath == null || documentPath.Length == 0)
				return parser;

			if(parser.SupportsFileExtension(Path.GetExtension(documentPath)))
				return parser;

			return context.Document.Parser;
		}

		/// <summary>
		/// Project creation is left to the language service, which chooses the ProjectElement to
		/// return; null without a service or project.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public static ProjectElement LoadProject(Project project) {
			if(project == null)
				return null;
			if(!ParserServices.HasLanguageService)
				return null;

			ILanguageService service = ParserServices.LanguageService;
			return service.LoadProject(project);
		}
		/// <summary>
		/// Records the project's full-path property, adds every project item recursively, then
		/// starts the disk watcher, which is created on first use.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void LoadDiskFiles(Project project) {
			if(project == null)
				return;

			this._FullPathPropertyValue = EnvDTEUtils.GetFullPathProperty(project.Properties);
			LoadDiskFiles(project.ProjectItems);
			this.DiskFilesWatcher.Start();
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public AssemblyReference AddReference(Reference assembly) {
			if(assembly == null)
				return null;

			AssemblyReference assemblyReference = new AssemblyReference(assembly);
			return AddReference(assemblyReference);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public AssemblyReference AddReferenceByName(string assemblyName) {
			return AddReferenceByName(assemblyName, null);
		}
		/// <summary>
		/// Resolves the name to a file path through FrameworkHelper, using the Silverlight lookup
		/// when the project type GUIDs mark the project so; an unresolved name returns null.
		/// Aliases, when given, are set before the reference is added.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public AssemblyReference AddReferenceByName(string assemblyName, string aliases) {
			if(string.IsNullOrEmpty(assemblyName))
				return null;

			string assemblyPath = string.Empty;
			if(this.IsSilverlightProject)
				assemblyPath = FrameworkHelper.GetSilverlightAssemblyPath(assemblyName);
			else
				assemblyPath = FrameworkHelper.GetAssemblyPath(assemblyName);

			if(string.IsNullOrEmpty(assemblyPath))
				return null;

			AssemblyReference assemblyReference = new AssemblyReference(assemblyPath);
			if(aliases != null)
				assemblyReference.SetAliasesString(aliases);

			return AddReference(assemblyReference);
		}
		/// <summary>
		/// The source model may return an already known reference instead of the argument; that
		/// result is what gets stored and returned. It joins the detail nodes only if not already
		/// there by reference identity, and nothing is added when the project has no model.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public AssemblyReference AddReference(AssemblyReference assembly) {
			if(assembly == null)
				return null;

			base.PrepareDetailNodeList();

			if(this.SourceModel == null)
				return null;

			AssemblyReference result = this.SourceModel.AddAssemblyReference(assembly);
			if(result == null)
				return null;

			if(this.ContainsReference(result))
				return result;

			base.PrepareDetailNodeList();
			this.DetailNodes.Add(result);
			return result;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddImportedNamespace(string nameSpace) {
			this._ImportedNamespaces.Add(nameSpace);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddImportedConfigNamespace(string nameSpace) {
			this._ImportedConfigNamespaces.Add(nameSpace);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddProjectItem(ProjectItem projectItem) {
			AddProjectItem(null, projectItem);
		}
		/// <summary>
		/// Adds a file by path with XAML handling on; a failure is logged with the path and that
		/// file is skipped.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddProjectItem(NodeList collector, string path) {
			if(path == null || path.Length == 0)
				return;

			try {
				SourceFile file = AddDiskFile(path);
				if(collector != null && file != null)
					collector.Add(file);
			} catch(System.Exception e) {
				if(path == null)
					path = "??";
				Log.SendException(string.Format("Skipping project item: {0} due to exception.", path), e);
			}
		}
		/// <summary>
		/// Diagnostic helper that writes the item's properties to the log.
		/// </summary>
		private void LogProjectItemProperties(ProjectItem item) {
			if(item == null)
				return;

			EnvDTEUtils.LogProperties(item.Properties);
		}
		/// <summary>
		/// Uses the item's first file name (EnvDTE file indices start at 1), copies the build
		/// action, link flag and custom-tool flag onto the file, then attaches any editor document
		/// already open for it.
		/// </summary>
		private void AddDiskFileForProjectItem(NodeList collector, ProjectItem projectItem) {
			if(projectItem == null)
				return;

			string fullPath = projectItem.get_FileNames((short)1);
			SourceFile file = AddDiskFile(fullPath);
			if(collector != null && file != null)
				collector.Add(file);

			if(file != null) {
				file.LoadBuildAction = EnvDTEUtils.GetBuildAction(projectItem);
				file.IsLink = EnvDTEUtils.GetIsLinkProperty(projectItem);
				file.IsCustomToolOutput = EnvDTEUtils.GetIsCustomToolOutputProperty(projectItem);
			}

			OpenProjectItemFile(projectItem);
		}
		/// <summary>
		/// Predicate that matches a reference listing the alias, compared with or without case by
		/// the project's language; a reference with no aliases never matches.
		/// </summary>
		private Predicate<AssemblyReference> GetAssemblyByAliasFindingPredicate(string alias) {
			return delegate(AssemblyReference assemblyRef) {
				if(assemblyRef == null || assemblyRef.Aliases == null)
					return false;

				bool ignoreCase = !this.IsCaseSensitiveLanguage;
				List<string> aliases = new List<string>(assemblyRef.Aliases);
				foreach(string referenceAlias in aliases) {
					if(string.Compare(referenceAlias, alias, ignoreCase) == 0)
						return true;
				}
				return false;
			};
		}
		/// <summary>
		/// Three cases: a physical file is added and the items nested under it are loaded too; a
		/// miscellaneous item with exactly one file is added alone; anything else, such as a
		/// folder, is descended into. Exceptions in the first two cases are logged per item, so one
		/// bad item does not stop the load.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddProjectItem(NodeList collector, ProjectItem projectItem) {
			if(projectItem == null) {
				Log.SendErrorWithStackTrace("Cannot add ProjectItem because \"projectItem\" is null.");
				return;
			}

			string itemName = null;
			if(EnvDTEUtils.IsPhysicalFile(projectItem)) {
				try {
					itemName = projectItem.Name;
					if(projectItem.FileCount > 0) {
						AddDiskFileForProjectItem(collector, projectItem);
						LoadDiskFiles(collector, projectItem.ProjectItems);
					}
				} catch(System.Exception e) {
					if(itemName == null)
						itemName = "??";
					Log.SendException(string.Format("Skipping project item: {0} due to exception.", itemName), e);
				}
			} else if(EnvDTEUtils.IsMiscItem(projectItem) && projectItem.FileCount == 1) {
				try {
					itemName = projectItem.Name;
					if(projectItem.FileCount > 0)
						AddDiskFileForProjectItem(collector, projectItem);
				} catch(System.Exception e) {
					if(itemName == null)
						itemName = "??";
					Log.SendException(string.Format("Skipping project item: {0} due to exception.", itemName), e);
				}
			} else {
				LoadDiskFiles(collector, projectItem);
			}
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddSourceFile(SourceFile file) {
			// AddVisualStudioDocument runs first and makes the file an open node even when it is
			// already a known disk file; symbols are invalidated only when the manager stores this
			// same instance.
			AddVisualStudioDocument(file);
			// A file new to the project becomes one of its files, its symbols built at the next sync.
			if(file != null && FindDiskFile(file) == null && DiskFilesManager.AddDiskFile(file) == file)
				InvalidateProjectSymbols(file);
		}
		/// <summary>
		/// Binds the document to this project and appends it to the open nodes, after
		/// PrepareNodeList, the same way AddReference prepares the detail nodes; no duplicate check
		/// is made.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void AddVisualStudioDocument(VisualStudioDocument document) {
			if(document == null)
				return;

			document.AssignProject(this);
			base.PrepareNodeList();
			this.InnerNodes.Add(document);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public SourceFile AddDiskFile(string path) {
			return AddDiskFile(path, true);
		}
		/// <summary>
		/// Notifies the far cache before adding, so resolving caches are dropped even when the
		/// manager rejects the path; the base class ignores the XAML flag. A returned file is bound
		/// to this project.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual SourceFile AddDiskFile(string path, bool addXaml) {
			OnFarCacheChanged();

			SourceFile file = DiskFilesManager.AddDiskFile(path);
			if(file == null)
				return null;

			file.AssignProject(this);
			return file;
		}
		/// <summary>
		/// Matches by reference identity, not by name.
		/// </summary>
		public AssemblyReference FindAssembly(AssemblyReference reference) {
			Predicate<AssemblyReference> predicate = delegate(AssemblyReference assemblyRef) {
				return assemblyRef != null && assemblyRef == reference;
			};
			return FindAssembly(predicate);
		}
		/// <summary>
		/// Matches with AssemblyReference.IsEqual against the IDE reference.
		/// </summary>
		public AssemblyReference FindAssembly(Reference reference) {
			Predicate<AssemblyReference> predicate = delegate(AssemblyReference assemblyRef) {
				return assemblyRef != null && assemblyRef.IsEqual(reference);
			};
			return FindAssembly(predicate);
		}
		public AssemblyReference FindAssembly(string name) {
			return FindAssembly(name, null, null, false);
		}
		/// <summary>
		/// The name must match; a null token or version matches any value. FindAssembly(name)
		/// compares with case.
		/// </summary>
		public AssemblyReference FindAssembly(string name, string publicKeyToken, string version, bool ignoreCase) {
			Predicate<AssemblyReference> predicate = delegate(AssemblyReference assemblyRef) {
				if(assemblyRef == null)
					return false;
				if(string.Compare(assemblyRef.Name, name, ignoreCase) != 0)
					return false;
				if(publicKeyToken != null && string.Compare(assemblyRef.PublicKeyToken, publicKeyToken, ignoreCase) != 0)
					return false;
				if(version != null && string.Compare(assemblyRef.Version, version, ignoreCase) != 0)
					return false;
				return true;
			};
			return FindAssembly(predicate);
		}
		public IAssemblyReference FindAssemblyByAlias(string alias) {
			return FindAssembly(GetAssemblyByAliasFindingPredicate(alias));
		}
		public IElementCollection FindAllAssembliesByAlias(string alias) {
			return FindAllAssemblies(GetAssemblyByAliasFindingPredicate(alias));
		}
		/// <summary>
		/// Linear scan of the detail nodes in order, returning the first match; every detail node
		/// is cast to AssemblyReference, so only references may be stored there.
		/// </summary>
		public AssemblyReference FindAssembly(Predicate<AssemblyReference> predicate) {
			NodeList assemblies = this.DetailNodes;
			if(assemblies == null || assemblies.Count == 0)
				return null;

			int count = assemblies.Count;
			for(int i = 0; i < count; i++) {
				AssemblyReference reference = (AssemblyReference)assemblies[i];
				if(predicate(reference))
					return reference;
			}

			return null;
		}
		/// <summary>
		/// Unlike FindAssembly, nodes that are not references are skipped; returns null, not an
		/// empty collection, when there are no detail nodes.
		/// </summary>
		public IElementCollection FindAllAssemblies(Predicate<AssemblyReference> predicate) {
			NodeList assemblies = this.DetailNodes;
			if(assemblies == null || assemblies.Count == 0)
				return null;

			IElementCollection result = new IElementCollection();
			foreach(LanguageElement element in assemblies) {
				AssemblyReference reference = element as AssemblyReference;
				if(reference != null && predicate(reference))
					result.Add(reference);
			}

			return result;
		}
		public SourceFile FindDiskFile(string path) {
			return DiskFilesManager.FindDiskFile(path);
		}
		public SourceFile FindDiskFile(SourceFile file) {
			return DiskFilesManager.FindDiskFile(file);
		}
		/// <summary>
		/// Searches only the open files among the project's nodes, comparing names without case;
		/// closed disk files are found through FindDiskFile.
		/// </summary>
		public SourceFile FindSourceFile(string fullName) {
			if(fullName == null || fullName.Length == 0)
				return null;

			for(int i = 0; i < base.NodeCount; i++) {
				if(this.Nodes[i] is SourceFile) {
					SourceFile file = (SourceFile)this.Nodes[i];
					if(string.Compare(file.Name, fullName, true) == 0)
						return file;
				}
			}

			return null;
		}
		/// <summary>
		/// Defaults: no caching, case-sensitive.
		/// </summary>
		public IElement FindByFullNameInsideAssemblies(string fullName) {
			return FindByFullNameInsideAssemblies(fullName, false, true);
		}
		/// <summary>
		/// Referenced projects are searched before the compiled assemblies held by the source
		/// model.
		/// </summary>
		public IElement FindByFullNameInsideAssemblies(string fullName, bool cache, bool caseSensitive) {
			IElement element = FindInReferencedProjects(fullName, caseSensitive);
			if(element != null)
				return element;

			if(this.SourceModel != null)
				return this.SourceModel.FindElementByFullName(fullName, cache, caseSensitive);

			return null;
		}
		/// <summary>
		/// The one-argument form searches project symbols only, with case.
		/// </summary>
		public IElement FindElementByFullName(string fullName) {
			return FindElementByFullName(fullName, false, false);
		}
		public IElement FindElementByFullName(string fullName, bool caseSensitive) {
			return FindElementByFullName(fullName, false, false, caseSensitive);
		}
		public IElement FindElementByFullName(string fullName, bool searchInAssemblies, bool cache) {
			return FindElementByFullName(fullName, searchInAssemblies, cache, true);
		}
		/// <summary>
		/// Project symbols first; referenced projects and assemblies only when searchInAssemblies
		/// is true.
		/// </summary>
		public IElement FindElementByFullName(string fullName, bool searchInAssemblies, bool cache, bool caseSensitive) {
			IElement element = FindTypeOrNamespaceByFullNameInternal(fullName, caseSensitive);
			if(element != null)
				return element;

			if(searchInAssemblies) {
				element = FindByFullNameInsideAssemblies(fullName, cache, caseSensitive);
				if(element != null)
					return element;
			}

			return null;
		}
		public IElement FindElementInsideNamespace(string namespaceFullName, string name) {
			return FindElementInsideNamespaceInternal(namespaceFullName, name, IsCaseSensitiveLanguage);
		}
		public IElement FindElementInsideNamespace(string namespaceFullName, string name, bool isCaseSensitive) {
			return FindElementInsideNamespaceInternal(namespaceFullName, name, isCaseSensitive);
		}
		public IElement FindElementInsideParentNamespace(string namespaceFullName, string name) {
			return FindInParentNamespaceInternal(namespaceFullName, name, IsCaseSensitiveLanguage);
		}
		public IElement FindElementInsideParentNamespace(string namespaceFullName, string name, bool isCaseSensitive) {
			return FindInParentNamespaceInternal(namespaceFullName, name, isCaseSensitive);
		}
		public IElement FindElementInsideParentNamespace(IElement start, string name) {
			return FindInParentNamespaceInternal(start, name);
		}
		/// <summary>
		/// Returns null in the base class; it is virtual so derived project types can answer it.
		/// </summary>
		public virtual IElement FindElementInsideIncludes(string filePath, string name) {
			return null;
		}
		/// <summary>
		/// Merges the project's own matches with those from referenced projects and assemblies, in
		/// that order; always returns a collection.
		/// </summary>
		public IElementCollection FindExtensionMethods(string nameSpace, string name, bool isCaseSensitive) {
			IElementCollection result = new IElementCollection();

			IElementCollection methods = this.FindExtensionMethodsInsideProject(nameSpace, name, isCaseSensitive);
			if(methods != null && methods.Count > 0)
				result.AddRange(methods);

			methods = this.FindExtensionMethodsInsideAssemblies(nameSpace, name, isCaseSensitive);
			if(methods != null && methods.Count > 0)
				result.AddRange(methods);

			return result;
		}
		public IElementCollection FindCssStylesByClassName(ISourceFile file, string styleName, string ancestorName) {
			return FindCssStyles(file, styleName, ancestorName, CssStyleFindingMode.ByClassName);
		}
		public IElementCollection FindCssStylesById(ISourceFile file, string id, string ancestorName) {
			return FindCssStyles(file, id, ancestorName, CssStyleFindingMode.ById);
		}
		[Obsolete("Use FindElementByFullName instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindTypeOrNamespaceByFullName(string fullName, bool searchInAssemblies, bool cache, bool caseSensitive) {
			return FindElementByFullName(fullName, searchInAssemblies, cache, caseSensitive);
		}
		[Obsolete("Use FindElementByFullName instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindTypeOrNamespaceByFullName(string fullName) {
			return FindElementByFullName(fullName);
		}
		[Obsolete("Use FindElementByFullName instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindTypeOrNamespaceByFullName(string fullName, bool searchInAssemblies, bool cache) {
			return FindElementByFullName(fullName, searchInAssemblies, cache);
		}
		[Obsolete("Use FindElementInsideNamespace instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindInTheCurrentNamespace(string namespaceFullName, string name) {
			return FindElementInsideNamespace(namespaceFullName, name);
		}
		[Obsolete("Use FindElementInsideParentNamespace instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindInTheParentNamespace(string namespaceFullName, string name) {
			return FindElementInsideParentNamespace(namespaceFullName, name);
		}
		[Obsolete("Use FindElementInDefaultNamespace instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElement FindInDefaultNamespace(string name) {
			return FindElementInsideDefaultNamespace(name);
		}
		public IElement FindElementInsideDefaultNamespace(string name) {
			return FindInDefaultNamespaceInternal(name);
		}
		public IElement FindElementInsideDefaultNamespace(string name, bool isCaseSensitive) {
			return FindInDefaultNamespaceInternal(name, isCaseSensitive);
		}
		/// <summary>
		/// Keeps each file whose reference table contains the name, paired with the lines GetLines
		/// reports for it.
		/// </summary>
		public NodeList FilterDiskFiles(string name) {
			DiskFileFilterPredicate predicate = delegate(SourceFile key, FileReferencesCache table) {
				if(!table.Contains(name))
					return null;
				int[] lines = table.GetLines(name);
				return new FilteredSourceFile(key, lines);
			};
			return FilterDiskFiles(predicate);
		}
		/// <summary>
		/// Same filter for a set of names; Contains and GetLines take the whole collection.
		/// </summary>
		public NodeList FilterDiskFiles(StringCollection names) {
			DiskFileFilterPredicate predicate = delegate(SourceFile key, FileReferencesCache table) {
				if(!table.Contains(names))
					return null;
				int[] lines = table.GetLines(names);
				return new FilteredSourceFile(key, lines);
			};
			return FilterDiskFiles(predicate);
		}

		#region Imports
		/// <summary>
		/// The base class adds nothing from include files; the returned array is appended without
		/// removing duplicates.
		/// </summary>
		protected virtual string[] GetImportedNamespacesFromIncludeFiles(SourceFile file) {
			return new string[0];
		}
		/// <summary>
		/// Builds the namespaces in scope for a file in this order: its own using list, each with
		/// its global-namespace form when there is one, then project imports, then config imports
		/// for ASPX files, then include-file imports. Only the project and config imports are
		/// checked against entries already present, so the other entries can repeat.
		/// </summary>
		public StringCollection GetFileImportedNamespaces(SourceFile file) {
			StringCollection result = new StringCollection();

			if(file == null)
				return result;

			SortedList usingList = file.UsingList;
			if(usingList != null) {
				for(int i = 0; i < usingList.Count; i++) {
					string namespaceName = usingList.GetByIndex(i) as string;
					if(!string.IsNullOrEmpty(namespaceName)) {
						result.Add(namespaceName);

						string globalNamespace = LiteModelUtils.GetGlobalNamespaceName(namespaceName, file);
						if(!string.IsNullOrEmpty(globalNamespace)) {
							result.Add(globalNamespace);
						}
					}
				}
			}

			StringCollection importedNamespaces = this.ImportedNamespaces;
			if(importedNamespaces != null) {
				foreach(string namespaceName in importedNamespaces) {
					if(!result.Contains(namespaceName))
						result.Add(namespaceName);
				}
			}

			if(SourceModelUtils.IsAspxFile(file)) {
				StringCollection aspxImports = this.ImportedConfigNamespaces;
				if(aspxImports != null) {
					foreach(string namespaceName in aspxImports) {
						if(!result.Contains(namespaceName))
							result.Add(namespaceName);
					}
				}
			}

			string[] includeImports = this.GetImportedNamespacesFromIncludeFiles(file);
			if(includeImports != null) {
				result.AddRange(includeImports);
			}

			return result;
		}
		#endregion Imports

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetKind(string newValue) {
			this._Kind = newValue;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetProjectTypeGuids(string newValue) {
			this._ProjectTypeGuids = newValue;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetLanguage(string newValue) {
			this._Language = newValue;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetFullName(string fullName) {
			this._FullName = fullName;
			SetFilePath(this._FullName);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetIsWebSite(bool value) {
			this._IsWebSite = value;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RenameProject(string newName) {
			this.InternalName = newName;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RenameProject(string newName, string newFullName) {
			this.InternalName = newName;
			SetFullName(newFullName);
		}
		/// <summary>
		/// Drops the model; the next SourceModel access builds a new one unless the project is
		/// closed.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ClearSourceModelCache() {
			if(_SourceModel != null) {
				_SourceModel.ClearCache();
				_SourceModel = null;
			}
		}
		/// <summary>
		/// The first SourceModel read inside the loop builds a fresh model with default options,
		/// and each stored reference is then registered with it again; the detail node list itself
		/// is left as it is.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RebuildSourceModelCache() {
			ClearSourceModelCache();

			if(base.DetailNodeCount > 0) {
				for(int i = 0; i < base.DetailNodeCount; i++) {
					AssemblyReference asmReference = this.DetailNodes[i] as AssemblyReference;
					if(asmReference != null && this.SourceModel != null)
						this.SourceModel.AddAssemblyReference(asmReference);
				}
			}
		}
		/// <summary>
		/// NodeList.Empty means no detail list exists yet, so removal is skipped; otherwise the
		/// reference leaves both the detail nodes and the model.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveReference(AssemblyReference assembly) {
			if(assembly == null)
				return;

			if(base.DetailNodes == NodeList.Empty)
				return;

			base.DetailNodes.Remove(assembly);

			if(this.SourceModel != null)
				this.SourceModel.RemoveAssemblyReference(assembly);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveReference(Reference assembly) {
			if(assembly == null)
				return;
			AssemblyReference assemblyReference = this.FindAssembly(assembly);
			if(assemblyReference != null)
				RemoveReference(assemblyReference);
		}
		/// <summary>
		/// Finds the old reference by name, with case, and replaces it.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ChangeReference(Reference changeReference) {
			if(changeReference == null)
				return;

			AssemblyReference assemblyReference = this.FindAssembly(changeReference.Name);
			if(assemblyReference != null)
				ChangeReference(assemblyReference, changeReference);
		}
		/// <summary>
		/// Replacement is a removal followed by an add, so the new reference ends up last among the
		/// detail nodes.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ChangeReference(AssemblyReference assemblyReference, Reference changeReference) {
			if(assemblyReference == null || changeReference == null)
				return;

			AssemblyReference newAssembly = AssemblyReference.CreateFromReference(changeReference);

			RemoveReference(assemblyReference);
			AddReference(newAssembly);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveProjectItem(string path) {
			RemoveDiskFile(path);
		}
		/// <summary>
		/// A physical file is removed by its file name; any other item has its children removed
		/// recursively.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveProjectItem(ProjectItem projectItem) {
			if(EnvDTEUtils.IsPhysicalFile(projectItem)) {
				string fileName = projectItem.get_FileNames(0);
				RemoveDiskFile(fileName);
			} else {
				RemoveDiskFiles(projectItem);
			}
		}
		/// <summary>
		/// The old path is rebuilt from the item's current folder and the old name, so this handles
		/// renames inside one folder; items that are not physical files are ignored.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RenameProjectItem(string oldName, ProjectItem projectItem) {
			if(EnvDTEUtils.IsPhysicalFile(projectItem)) {
				string newPath = projectItem.get_FileNames(0);
				string directory = Path.GetDirectoryName(newPath);
				string oldPath = Path.Combine(directory, oldName);
				RenameDiskFile(oldPath, newPath);
			}
		}

		/// <summary>
		/// Files open in the editor are kept; closed ones are handed back to the manager. The count
		/// is taken before the loop starts.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ReleaseAllDiskFiles() {
			int count = AllFilesCount;
			if(count <= 0)
				return;

			NodeList list = this.AllFiles;
			for(int i = 0; i < count; i++) {
				SourceFile sourceFile = list[i] as SourceFile;
				if(sourceFile != null && !sourceFile.IsOpened)
					ReleaseDiskFile(sourceFile);
			}
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ReleaseDiskFile(SourceFile file) {
			this.DiskFilesManager.ReleaseObject(file);
		}
		public bool HasReferenceTo(AssemblyReference assembly) {
			if(assembly == null)
				return false;
			return this.FindAssembly(assembly) != null;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ClearAssemblies() {
			if(base.DetailNodes != NodeList.Empty)
				base.DetailNodes.Clear();
		}

		public bool ContainsReference(AssemblyReference reference) {
			return this.FindAssembly(reference) != null;
		}
		/// <summary>
		/// Elements already present in project symbols need nothing; others are completed by the
		/// source model.
		/// </summary>
		public void CompleteElementIfNeeded(IElement element) {
			if(element == null)
				return;
			IElement item = this.FindElementByFullNameInsideProjectSymbols(element.FullName);
			if(item != null)
				return;
			if(this.SourceModel != null)
				this.SourceModel.CompleteElementIfNeeded(element);
		}

		public void CompleteElement(IElement element, bool full) {
			if(this.SourceModel != null)
				this.SourceModel.CompleteElement(element, full);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveDiskFile(string path) {
			RemoveDiskFile(path, true);
		}
		/// <summary>
		/// The file's symbols are cleared while the manager still holds it, then the manager
		/// removes it and SourceFileRemoved is raised. Unknown paths do nothing, and the base class
		/// ignores the XAML flag.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void RemoveDiskFile(string path, bool removeXaml) {
			SourceFile file = FindDiskFile(path);
			if(file == null)
				return;

			this.ClearProjectSymbols(file);

			DiskFilesManager.RemoveDiskFile(path);

			OnSourceFileRemoved(file);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveDiskFile(SourceFile file) {
			if(file == null)
				return;
			RemoveDiskFile(file.Name);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RenameDiskFile(string oldName, string newName) {
			RenameDiskFile(oldName, newName, true);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void RenameDiskFile(string oldPath, string newPath, bool renameXaml) {
			SourceFile file = FindDiskFile(oldPath);
			if(file == null)
				return;

			DiskFilesManager.RenameDiskFile(oldPath, newPath);
			OnSourceFileRenamed(file, oldPath, newPath);
		}
		/// <summary>
		/// Lists the top-level files now in newPath and renames each from the same file name under
		/// oldPath; subfolders are not visited, and a folder that cannot be read does nothing.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RenameDirectory(string oldPath, string newPath) {
			if(oldPath == null || newPath == null)
				return;

			string[] newFileNames = null;

			try {
				newFileNames = Directory.GetFiles(newPath);
			} catch {
				newFileNames = null;
			}

			if(newFileNames == null || newFileNames.Length == 0)
				return;

			for(int i = 0; i < newFileNames.Length; i++) {
				string newFileName = Path.GetFileName(newFileNames[i]);
				string oldFileName = Path.Combine(oldPath, newFileName);
				string newFilePath = Path.Combine(newPath, newFileName);

				RenameDiskFile(oldFileName, newFilePath);
			}
		}
		/// <summary>
		/// A path unknown to the manager is added only for the miscellaneous project. An already
		/// open file is returned as is; otherwise the manager's live object is opened too, the file
		/// joins the open nodes, and then it is opened.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public SourceFile OpenDiskFile(string path) {
			SourceFile file = this.DiskFilesManager.FindDiskFile(path);
			if(file == null) {
				if(IsMiscProject)
					file = AddDiskFile(path);
				if(file == null)
					return null;
			}

			if(file.IsOpened)
				return file;

			SourceFile protectedFile = this.DiskFilesManager.GetAliveObject(file) as SourceFile;
			if(protectedFile != null)
				protectedFile.Open();

			this.AddSourceFile(file);

			file.Open();
			return file;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void CloseDiskFile(string path) {
			SourceFile file = this.DiskFilesManager.FindDiskFile(path);
			CloseDiskFile(file);
		}
		/// <summary>
		/// Reverse of OpenDiskFile: the file leaves the open nodes, which clears its parent, so the
		/// project is assigned again before closing; the miscellaneous project also forgets the
		/// file.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void CloseDiskFile(SourceFile file) {
			if(file == null)
				return;
			this.RemoveSourceFile(file);
			file.AssignProject(this);
			file.Close();
			if(IsMiscProject)
				RemoveDiskFile(file);
		}
		/// <summary>
		/// Under a lock on the stored disk file, copies the new file into it and replaces the
		/// manager's live object with the new file, even when that is null. Returns the stored disk
		/// file, or the argument when the path is unknown.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public SourceFile SynchronizeDiskFile(string path, SourceFile file) {
			if(path == null || path.Length == 0)
				return file;

			SourceFile diskFile = this.DiskFilesManager.FindDiskFile(path);
			if(diskFile == null)
				return file;

			lock(diskFile) {
				if(file != null) {
					file.AssignProject(this);
					diskFile.Synchronize(file);
				}
				this.DiskFilesManager.ReplaceObject(diskFile, file);
			}

			return diskFile;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveSourceFile(string fullName) {
			SourceFile file = this.FindSourceFile(fullName);
			RemoveSourceFile(file);
		}
		/// <summary>
		/// The parent is cleared and the index set to -1 so the file no longer counts as a child of
		/// the project.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveSourceFile(SourceFile file) {
			if(file == null)
				return;

			if(InnerNodes == NodeList.Empty)
				return;

			if(!InnerNodes.Contains(file))
				return;

			InnerNodes.Remove(file);
			file.SetParent(null);
			file.SetIndex(-1);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveImportedNamespace(string nameSpace) {
			this.ImportedNamespaces.Remove(nameSpace);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void RemoveImportedConfigNamespace(string nameSpace) {
			this.ImportedConfigNamespaces.Remove(nameSpace);
		}

		/// <summary>
		/// Waits for the worker, then syncs; if the wait hit its bound while parsing goes on,
		/// SyncProjectSymbols returns without syncing.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SyncProjectSymbolsAfterWait() {
			this.WaitForCacheParsingThreadIfNeeded();
			this.SyncProjectSymbols();
		}

		/// <summary>
		/// Skipped while the worker is parsing; callers that also check the worker return null in
		/// that state.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SyncProjectSymbols() {
			if(this.ParserThreadIsActive())
				return;
			if(this.SourceModel != null)
				this.SourceModel.SyncProjectSymbols();
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void BuildProjectSymbols(SourceFile file) {
			if(this.SourceModel != null)
				this.SourceModel.BuildProjectSymbols(file);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void BuildProjectSymbols() {
			if(this.SourceModel != null)
				this.SourceModel.BuildProjectSymbols();
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ClearProjectSymbols() {
			if(this.SourceModel != null)
				this.SourceModel.ClearProjectSymbols();
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ClearProjectSymbols(SourceFile proxy) {
			if(this.SourceModel != null)
				this.SourceModel.ClearProjectSymbols(proxy);
		}

		/// <summary>
		/// Invalidates the files a document reports as its children; disposed documents are
		/// skipped, and any exception from the document ends the loop quietly.
		/// </summary>
		private void InvalidateProjectSymbolsForChildren(SourceFile fileNode) {
			IDocument doc = fileNode.Document;
			if(doc == null || doc.IsDisposed || doc.IsDisposing)
				return;

			try {
				string[] childPaths = doc.GetChildFilePaths();
				if(childPaths == null || childPaths.Length == 0)
					return;
				int length = childPaths.Length;
				for(int i = 0; i < length; i++) {
					string childFilePath = childPaths[i];
					if(childFilePath == null || childFilePath.Length == 0)
						continue;
					InvalidateProjectSymbols(childFilePath);
				}

			} catch { }
		}

		public string GetFullPath(string path) {
			return GetFullPath(null, path);
		}

		/// <summary>
		/// Rooted paths pass through. The base folder is the project file's folder, or FilePath
		/// itself when the project has no file. A "~/" or "~\" prefix is stripped and resolved from
		/// that base; other paths are resolved from relativeFile's folder when there is one.
		/// Example: project "P\app.proj" and relativeFile "P\Sub\a.cs": "b.cs" gives the full path
		/// of "P\Sub\b.cs", "~/b.cs" that of "P\b.cs". Null when no folder is known.
		/// </summary>
		public string GetFullPath(SourceFile relativeFile, string path) {
			if(Path.IsPathRooted(path))
				return path;
			string filePath = this.FilePath;
			if(this.HasProjectFile)
				filePath = Path.GetDirectoryName(this.FilePath);

			string relativeFolder = null;
			if(relativeFile != null && !string.IsNullOrEmpty(relativeFile.FilePath))
				relativeFolder = Path.GetDirectoryName(relativeFile.FilePath);

			string currentDirectory = filePath;
			if(path.StartsWith("~/") || path.StartsWith(@"~\")) {
				path = path.Remove(0, 2);
			} else if(!string.IsNullOrEmpty(relativeFolder)) {
				currentDirectory = relativeFolder;
			}

			if(string.IsNullOrEmpty(currentDirectory))
				return null;

			path = Path.Combine(currentDirectory, path);
			return Path.GetFullPath(path);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void InvalidateProjectSymbols(string path) {
			InvalidateProjectSymbolsCore(path, false);
		}

		/// <summary>
		/// The reload flag is set on the file before it is invalidated; unknown paths are ignored.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void InvalidateProjectSymbolsCore(string path, bool needReload) {
			SourceFile file = this.FindDiskFile(path);

			if(file == null)
				return;
			
			file.NeedReload = needReload;
			InvalidateProjectSymbols(file);
		}
		/// <summary>
		/// Closed projects and projects without a model ignore this. The check runs again after
		/// OnFarCacheChanged, which is virtual and calls into the solution and the source model
		/// service, since the project may be closed by then.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void InvalidateProjectSymbols(SourceFile fileNode) {
			if(fileNode == null)
				return;

			if(this.IsClosed || this.SourceModel == null)
				return;

			this.OnFarCacheChanged();

			if(this.IsClosed || this.SourceModel == null)
				return;

			this.SourceModel.InvalidateProjectSymbols(fileNode);
		}

		/// <summary>
		/// Clears the solution's resolving cache and notifies the source model service;
		/// AddDiskFile, InvalidateProjectSymbols and Close call it.
		/// </summary>
		protected virtual void OnFarCacheChanged() {
			SolutionElement solution = this.Solution as SolutionElement;
			if(solution != null)
				solution.ClearResolvingCache();
			if(!ParserServices.HasSourceModelService)
				return;
			ISourceModelService model = ParserServices.SourceModelService;
			model.OnFarCacheChanged();
		}

		[Obsolete("Use GetOpenFiles instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public LanguageElementCollection GetSourceFiles() { return GetOpenFiles(); }
		/// <summary>
		/// Open files are the SourceFile nodes among the project's children; disk files that are
		/// not open appear only in AllFiles.
		/// </summary>
		public LanguageElementCollection GetOpenFiles() {
			LanguageElementCollection result = new LanguageElementCollection();
			int mainLength = this.Nodes.Count;
			for(int i = 0; i < mainLength; i++) {
				if(this.Nodes[i] is SourceFile)
					result.Add((SourceFile)this.Nodes[i]);
			}
			return result;
		}

		/// <summary>
		/// Collects types and namespaces from every disk file, open or not.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public LanguageElementCollection GetTypesOrNamespaces() {
			LanguageElementCollection result = new LanguageElementCollection();

			NodeList list = this.AllFiles;
			for(int i = 0; i < list.Count; i++) {
				result.Add(SourceModelUtils.GetTypesOrNamespaces(list[i] as LanguageElement));
			}

			return result;
		}

		/// <summary>
		/// Virtual so derived project types can choose which symbols GetModuleMembers looks inside;
		/// the base class passes a namespace type filter.
		/// </summary>
		public virtual IElementFilter GetDirectlyVisibleMembersFilter() {
			return new ElementTypeFilter(LanguageElementType.Namespace);
		}
		public virtual FilesCacheBase CreateFilesCache(SolutionElement parent) {
			return null;
		}
		public virtual void SetFilesCache(FilesCacheBase cache) { }

		/// <summary>
		/// Copies the symbol values to an array first so symbol changes during the loop do not
		/// disturb it. For each symbol the filter accepts that is a type, its members are filtered
		/// by name, with generic-name handling when the name holds a generic separator and with the
		/// project's case rule, and the matches are added. Empty collection when there are no
		/// symbols.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IElementCollection GetModuleMembers(string name) {
			IElementCollection result = new IElementCollection();

			HybridObjectStorage symbols = this.ProjectSymbols;
			if(symbols == null || symbols.Count == 0)
				return result;

			ICollection values = symbols.Values;
			object[] items = new object[values.Count];
			values.CopyTo(items, 0);

			IElementFilter removeTypesFilter = this.GetDirectlyVisibleMembersFilter();

			foreach(object item in items) {
				IElement element = item as IElement;
				if(element != null && removeTypesFilter.Apply(element)) {
					ITypeElement typeElement = element as ITypeElement;
					if(typeElement != null) {
						IMemberElementCollection children = typeElement.Members;
						IElementCollection copy = new IElementCollection();
						copy.AddRange(children);

						bool isGeneric = LiteModelUtils.HasGenericNameSeparator(name);
						ElementNameFilter elementFilter = new ElementNameFilter(name, this.IsCaseSensitiveLanguage, isGeneric);
						copy = elementFilter.Apply(copy);
						if(copy != null && copy.Count > 0)
							result.AddRange(copy);
					}
				}
			}

			return result;
		}
		#region DocumentProperties
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetRootNamespace(string namespaceName) {
			this._RootNamespace = namespaceName;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetDefaultNamespace(string namespaceName) {
			this._DefaultNamespace = namespaceName;
		}
		/// <summary>
		/// A null name leaves the loaded flag false, so AssemblyName will look the value up from
		/// the IDE.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetAssemblyName(string name) {
			this._AssemblyName = name;
			this._AssemblyNameLoaded = this._AssemblyName != null;
		}
		#endregion

		#region Documentation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetTargetFramework(FrameworkVersion targetFramework) {
			this._TargetFramework = targetFramework;
		}
		#endregion Documentation

		/// <summary>
		/// A change to the project file itself reloads CLR support, defines and options. Then the
		/// changed file, or a generated-code file just added, is marked for reload, its symbols are
		/// invalidated and its live object in the manager is replaced with null. Files unknown to
		/// the project that are not generated code are ignored.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void NotifyFileChanged(string path) {
			if(path == null || path.Length == 0)
				return;

			if(!string.IsNullOrEmpty(path) && String.Compare(path, this.FilePath, true) == 0) {
				UpdateCLRSupportType();
				UpdateDefines();
				UpdateOptions();
			}

			SourceFile file = this.FindDiskFile(path);
			if(file == null) {
				file = this.AddGeneratedCodeFileIfNeeded(path);
				if(file == null)
					return;
			}

			file.NeedReload = true;

			this.InvalidateProjectSymbols(file);
			this.DiskFilesManager.ReplaceObject(file, null);
		}
		/// <summary>
		/// Accepts only files directly inside the project root's Generated_Code folder: the folder
		/// name test keeps case, the full folder comparison ignores it, and both folders must
		/// exist. With root "P", "P\Generated_Code\a.cs" is added and "P\x\Generated_Code\a.cs" is
		/// not.
		/// </summary>
		private SourceFile AddGeneratedCodeFileIfNeeded(string path) {
			if(string.IsNullOrEmpty(path)) return null;
			string dir = Path.GetDirectoryName(path);
			if(string.IsNullOrEmpty(dir)) return null;
			if(!dir.EndsWith("Generated_Code")) return null;

			string projectRoot = this.GetProjectRoot();
			if(string.IsNullOrEmpty(projectRoot)) return null;
			if(!Directory.Exists(projectRoot)) return null;

			string generatedCodePath = Path.Combine(projectRoot, "Generated_Code");
			if(!Directory.Exists(generatedCodePath)) return null;
			if(string.Compare(generatedCodePath, dir, true) != 0) return null;
			
			this.AddDiskFile(path);
			return this.FindDiskFile(path);
		}

		#region The CRRefactorings macroses calls processing
		/// <summary>
		/// Null when the project has no source model.
		/// </summary>
		public List<string> GetMacroCallFiles(string name) {
			if(this.SourceModel == null)
				return null;

			return this.SourceModel.GetMacroCallFiles(name);
		}
		public void RemoveFilePathsForMacroCalls(List<string> macrosCalls, string fileName) {
			this.SourceModel.RemoveFilePathsForMacroCalls(macrosCalls, fileName);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void WriteProjectMacros() {
			this.SourceModel.WriteProjectMacros();
		}
		/// <summary>
		/// Macro calls are read before the defines with values are merged into ValueDefines.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void ReadPreprocessorInfo() {
			this.SourceModel.ReadMacrosCalls();
			this.SetDefinesCore(this.SourceModel.ReadProjectMacrosWithValues());
		}
		#endregion

		/// <summary>
		/// Locks the project, the same lock GetSourceModelCache takes, so no model is built while
		/// closing. Macro calls are written while the model still exists, then caches are notified,
		/// the hook runs, references and the model are cleared and the watcher stops. The finally
		/// block marks the project closed even if a step throws, and from then on
		/// GetSourceModelCache returns null.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void Close() {
			ProjectElement projectElement = this;

			lock(projectElement) {
				try {
					if(this.SourceModel != null)
						this.SourceModel.WriteMacrosCalls();

					OnFarCacheChanged();
					OnClose();
					ClearAssemblies();
					ClearSourceModelCache();
					DiskFilesWatcher.Stop();
				} finally {
					this._IsClosed = true;
				}
			}
		}
		/// <summary>
		/// Uses the field, so no watcher is created just to stop or start it.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void StopFileWatcher() {
			if(_DiskFilesWatcher != null)
				_DiskFilesWatcher.Stop();
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void StartFileWatcher() {
			if(_DiskFilesWatcher != null)
				_DiskFilesWatcher.Start();
		}

		public string GenerateUniqueBaseFileName(string baseFileName) {
			return GenerateUniqueBaseFileName(baseFileName, null);
		}
		/// <summary>
		/// Tries the base name, then the base name followed by 1, 2 and so on, checking each on
		/// disk. With "Form.cs" and "Form1.cs" present, "Form" leads to "Form2". After 100 tries
		/// the last candidate, "Form100", is returned without being checked. An empty base logs an
		/// error and returns empty.
		/// </summary>
		public string GenerateUniqueBaseFileName(string baseFileName, string ext) {
			if(baseFileName == null || baseFileName.Length == 0) {
				Log.SendErrorWithStackTrace("Could not get a unique base file name because \"baseFileName\" is null or empty.");
				return string.Empty;
			}

			string result = baseFileName;
			int maxDuplicateCount = 100;
			for(int i = 1; i <= maxDuplicateCount; i++) {
				bool found = SearchProjectForBaseFileName(result, ext);
				if(!found)
					break;
				result = baseFileName + i;
			}

			return result;
		}
		public bool SearchProjectForBaseFileName(string baseFileName) {
			return SearchProjectForBaseFileName(baseFileName, null);
		}
		/// <summary>
		/// Checks the file system for the built path, not the project's list of files.
		/// </summary>
		public bool SearchProjectForBaseFileName(string baseFileName, string ext) {
			if(this.AllFiles == null)
				return false;
			if(baseFileName == null || baseFileName.Length == 0)
				return false;

			string fullPath = this.BuildFilePath(baseFileName, ext);
			return File.Exists(fullPath);
		}
		public string BuildFilePath(string baseFileName) {
			return BuildFilePath(baseFileName, null);
		}
		/// <summary>
		/// Without an extension, the first entry of the language service's semicolon-separated list
		/// is used. The extension replaces any extension in the base name and the result lies in
		/// the project file's folder: "Form1" with ".cs" gives that folder plus "Form1.cs".
		/// </summary>
		public string BuildFilePath(string baseFileName, string ext) {
			if(this.FilePath == null || this.FilePath.Length == 0)
				return string.Empty;

			if(baseFileName == null || baseFileName.Length == 0)
				return string.Empty;

			if(ext == null) {
				ILanguageService languageService = ParserServices.LanguageService;
				string[] extensions = languageService.SupportedFileExtensions.Split(new char[] { ';' });
				if(extensions == null || extensions.Length == 0) {
					Log.SendErrorWithStackTrace("Could not get file path because the list of support file extensions for the active language could not be retrieved.");
					return string.Empty;
				}
				ext = extensions[0];
			}

			string fileNameWithNewFileExt = Path.ChangeExtension(baseFileName, ext);
			string projectPath = Path.GetDirectoryName(this.FilePath);
			string fullPath = Path.Combine(projectPath, fileNameWithNewFileExt);
			return fullPath;
		}
		/// <summary>
		/// Creates an empty instance through the hidden constructor and fills it from this project.
		/// </summary>
		public override BaseElement Clone(ElementCloneOptions options) {
			ProjectElement proj = new ProjectElement();
			proj.CloneDataFrom(this, options);

			return proj;
		}
		public bool IsBuiltInType(string name) {
			return this.IsBuiltInType(null, name);
		}
		/// <summary>
		/// The element's own language is used when an element is given, otherwise the project's
		/// Language; false without a language service.
		/// </summary>
		public bool IsBuiltInType(IElement element, string name) {
			if(!ParserServices.HasLanguageService)
				return false;

			ILanguageService service = ParserServices.LanguageService;
			string languageID = element != null ? service.GetLanguageID(element) : this.Language;
			return service.IsBuiltInType(name, languageID);

		}
		public string GetFullTypeName(string name) {
			return this.GetFullTypeName(null, name);
		}
		/// <summary>
		/// Same language choice as IsBuiltInType; the name comes back unchanged without a language
		/// service.
		/// </summary>
		public string GetFullTypeName(IElement element, string name) {
			if(!ParserServices.HasLanguageService)
				return name;

			ILanguageService service = ParserServices.LanguageService;
			string languageID = element != null ? service.GetLanguageID(element) : this.Language;
			return service.GetFullTypeName(name, languageID);
		}
		public string GetSimpleTypeName(string name) {
			return this.GetSimpleTypeName(null, name);
		}
		public string GetSimpleTypeName(IElement element, string name) {
			if(!ParserServices.HasLanguageService)
				return name;

			ILanguageService service = ParserServices.LanguageService;
			string languageID = element != null ? service.GetLanguageID(element) : this.Language;
			return service.GetSimpleTypeName(name, languageID);
		}

		/// <summary>
		/// Null when no parser fits the context.
		/// </summary>
		public virtual LanguageElement Parse(ParserContext context, ISourceReader reader) {
			ParserBase parser = GetAppropriateParser(context);
			if(parser == null)
				return null;
			return parser.Parse(context, reader);
		}

		public virtual LanguageElementCollection GetDefaultProjectSymbols() {
			return null;
		}

		/// <summary>
		/// Each project file gets its own folder under the cache root's Projects folder, named by a
		/// hash of its path; empty when the project has no path or there is no cache root.
		/// </summary>
		public string GetStorageBasePath() {
			if(string.IsNullOrEmpty(base.FilePath))
				return string.Empty;
			string result = ZenmeRixPaths.GetInstance().CacheStorageRoot;
			if(string.IsNullOrEmpty(result))
				return string.Empty;
			result = Path.Combine(result, STR_ProjectsFolder);
			return Path.Combine(result, CacheUtils.GetHashedFileName(base.FilePath));
		}

		public string GetProjectRoot() {
			if(string.IsNullOrEmpty(base.FilePath))
				return string.Empty;
			return Path.GetDirectoryName(base.FilePath);
		}

		public IDecoupledStorage GetStorage(string page) {
			if(!ParserServices.HasSourceModelService)
				return null;
			ISourceModelService model = ParserServices.SourceModelService;
			return model.GetStorage(this, page);
		}
		public IDecoupledStorage GetStorage(string category, string page) {
			if(!ParserServices.HasSourceModelService)
				return null;
			ISourceModelService model = ParserServices.SourceModelService;
			return model.GetStorage(this, category, page);
		}

		/// <summary>
		/// Merges the symbols, then has the source model write the project macros.
		/// </summary>
		public void SetDefines(string[] defines) {
			this.SetDefinesCore(defines);
			this.WriteProjectMacros();
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetDefinesCore(string[] defines) {
			if(defines == null || defines.Length == 0)
				return;
			this._Defines = null;
			foreach(string definition in defines) {
				if(ValueDefines.ContainsKey(definition))
					continue;
				ValueDefines.Add(definition, definition);
			}
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetDefinesCore(Dictionary<string, object> defines) {
			if(defines == null || defines.Count == 0)
				return;
			this._Defines = null;
			ICollection<string> keys = defines.Keys;
			foreach(string key in keys) {
				object val = defines[key];
				if(val == null)
					continue;
				if(ValueDefines.ContainsKey(key)) {
					ValueDefines[key] = val;
				} else {
					ValueDefines.Add(key, val);
				}
			}
		}

		public void SetDefines(Dictionary<string, object> defines) {
			this.SetDefinesCore(defines);
			this.WriteProjectMacros();
		}
		/// <summary>
		/// Rebuilt from the ValueDefines keys after any change; null while there are no defines.
		/// </summary>
		public string[] Defines {
			get {
				if(this._Defines == null)
					this._Defines = this.GetDefines(this._ValueDefines);
				return this._Defines;
			}
		}
		private Dictionary<string, object> GetValueDefines() {
			this._Defines = null;
			return new Dictionary<string, object>();
		}

		/// <summary>
		/// Compares only the file name part, ignoring case, so files of the same name in different
		/// folders are all returned.
		/// </summary>
		public IEnumerable<SourceFile> GetFilesByName(string name) {
			Predicate<SourceFile> predicate = delegate(SourceFile file) {
				if(file == null)
					return false;
				string fileName = Path.GetFileName(file.Name);
				return string.Compare(fileName, name, true) == 0;
			};
			return GetFiles(predicate);
		}
		/// <summary>
		/// Lazy iterator: AllFiles and its count are read when enumeration starts, not when
		/// GetFiles is called; a null predicate yields nothing.
		/// </summary>
		public IEnumerable<SourceFile> GetFiles(Predicate<SourceFile> predicate) {
			if(predicate == null)
				yield break;

			NodeList allFiles = this.AllFiles;
			if(allFiles == null)
				yield break;

			int count = allFiles.Count;
			for(int i = 0; i < count; i++) {
				SourceFile file = allFiles[i] as SourceFile;
				if(predicate(file))
					yield return file;
			}
		}

		/// <summary>
		/// Empties the dictionary in place rather than replacing it, and drops the key cache.
		/// </summary>
		public void ResetDefines() {
			if(this._ValueDefines != null)
				this._ValueDefines.Clear();
			this._Defines = null;
		}
		public Dictionary<string, object> ValueDefines {
			get {
				if(this._ValueDefines == null)
					this._ValueDefines = this.GetValueDefines();
				return this._ValueDefines;
			}
		}

		/// <summary>
		/// Created on first use with the current language service; AllFiles and AllFilesCount check
		/// the field instead so they do not create it.
		/// </summary>
		protected SourceFileManager DiskFilesManager {
			get {
				if(this._DiskFilesManager == null)
					this._DiskFilesManager = new SourceFileManager(ParserServices.LanguageService);
				return this._DiskFilesManager;
			}
		}

		private DiskFilesWatcher DiskFilesWatcher {
			get {
				if(this._DiskFilesWatcher == null)
					this._DiskFilesWatcher = new DiskFilesWatcher(this);
				return this._DiskFilesWatcher;
			}
		}
		/// <summary>
		/// Asked once; without a language service the cached answer is false and stays false.
		/// </summary>
		public bool SupportsRootNamespace {
			get {
				if(!this._SupportsRootNamespace.HasValue) {
					if(!ParserServices.HasLanguageService) {
						this._SupportsRootNamespace = false;
					} else {
						ILanguageService langService = ParserServices.LanguageService;
						this._SupportsRootNamespace = langService.SupportsRootNamespace(this.Language);
					}
				}
				return this._SupportsRootNamespace != null && this._SupportsRootNamespace.Value;
			}
		}

		#region Properties
		public bool IsClosed {
			get { return _IsClosed; }
		}
		public string Kind {
			get { return _Kind; }
		}
		public string ProjectTypeGuids {
			get { return _ProjectTypeGuids; }
		}
		public string FullName {
			get { return _FullName; }
		}
		[Obsolete("Use OpenFileCount instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int SourceFileCount { get { return OpenFileCount; } }
		public int OpenFileCount {
			get {
				NodeList list = GetOpenFiles();
				if(list == null)
					return 0;
				return list.Count;
			}
		}

		[Obsolete("Use OpenFiles instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public NodeList SourceFiles { get { return OpenFiles; } }
		public NodeList OpenFiles {
			get {
				return GetOpenFiles();
			}
		}
		[Obsolete("Use AllFilesCount instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int DiskFileCount { get { return AllFilesCount; } }
		public int AllFilesCount {
			get {
				if(this._DiskFilesManager == null)
					return 0;
				return this.AllFiles.Count;
			}
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		[Obsolete("Use AllFiles instead.")]
		public NodeList DiskFiles { get { return AllFiles; } }
		/// <summary>
		/// Returns NodeList.Empty before any file has been added.
		/// </summary>
		public NodeList AllFiles {
			get {
				if(this._DiskFilesManager == null)
					return NodeList.Empty;
				return this._DiskFilesManager.DiskFiles;
			}
		}
		public NodeList AssemblyReferences { get { return DetailNodes; } }
		/// <summary>
		/// Always asks with default options, so the first access that builds the model decides how
		/// it was built.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ProjectSourceModelCache SourceModel { get { return GetSourceModelCache(ScopeOptions.None); } }

		/// <summary>
		/// Closed projects never get a model. The options reach CreateSourceModel only on the first
		/// build; later calls return the existing model whatever options they pass. The model is
		/// tied to the project before it is returned.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ProjectSourceModelCache GetSourceModelCache(ScopeOptions options) {
			if(this._IsClosed) {
				return null;
			}

			if(this._SourceModel != null)
				return this._SourceModel;

			// The null check outside the lock is repeated inside it, so only one thread builds
			// the model.
			lock(this) {
				if(this._SourceModel != null)
					return this._SourceModel;

				this._SourceModel = CreateSourceModel(options);
				if(this._SourceModel != null)
					this._SourceModel.AssignProject(this);
				return this._SourceModel;
			}
		}
		/// <summary>
		/// Null without a model; read without syncing, so callers that need current symbols sync
		/// first.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public HybridObjectStorage ProjectSymbols {
			get {
				if(this.SourceModel == null)
					return null;
				return this.SourceModel.ProjectSymbols;
			}
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Hashtable FileTables {
			get {
				if(this.SourceModel == null)
					return null;
				return this.SourceModel.FileTables;
			}
		}

		public override IProjectElement Project {
			get { return this; }
		}

		public bool IsMiscProject {
			get {
				return EnvDTEUtils.IsMiscProject(Kind);
			}
		}

		public bool IsUnmodeledProject {
			get {
				return EnvDTEUtils.IsUnmodeledProject(Kind);
			}
		}

		public bool IsValidProject {
			get {
				return EnvDTEUtils.IsValidProject(Kind);
			}
		}

		public override LanguageElementType ElementType {
			get { return LanguageElementType.Project; }
		}

		#region AdditinalProperties
		public StringCollection ImportedNamespaces {
			get { return this._ImportedNamespaces; }
		}
		public StringCollection ImportedConfigNamespaces {
			get { return this._ImportedConfigNamespaces; }
		}

		public string RootNamespace {
			get {
				return this._RootNamespace;
			}
		}
		/// <summary>
		/// True for any non-null root namespace, an empty one included.
		/// </summary>
		public bool HasRootNamespace {
			get {
				return this._RootNamespace != null;
			}
		}
		/// <summary>
		/// Web sites always report empty. Otherwise the value is read from the IDE project property
		/// on first request and cached only when found, so a missing property is asked for again on
		/// each read.
		/// </summary>
		public string DefaultNamespace {
			get {
				if(IsWebSite)
					return string.Empty;
				if(this._DefaultNamespace != null)
					return this._DefaultNamespace;

				string defaultNamespace = GetPropertyValue(STR_DefaultNamespace);
				if(defaultNamespace != null)
					this._DefaultNamespace = defaultNamespace;
				return this._DefaultNamespace;
			}
		}

        /// <summary>
        /// Read from the IDE once and cached even when null; SetAssemblyName or
        /// UpdateCachedPropertiesValues reset it.
        /// </summary>
        public string AssemblyName {
			get {
                if (this._AssemblyNameLoaded)
                    return this._AssemblyName;

                this._AssemblyName = GetPropertyValue(STR_AssemblyName);
				this._AssemblyNameLoaded = true;
				return this._AssemblyName;
			}
		}

		/// <summary>
		/// Reflects only the cached field: false until DefaultNamespace has found a value or
		/// SetDefaultNamespace has set one.
		/// </summary>
		public bool HasDefaultNamespace {
			get {
				return this._DefaultNamespace != null;
			}
		}

		/// <summary>
		/// The element's own language decides when both the service and the element exist, so
		/// lookups across languages use the right case rule; otherwise the project's rule applies.
		/// </summary>
		public bool IsCaseSensitive(IElement element) {
			if(!ParserServices.HasLanguageService || element == null)
				return this.IsCaseSensitiveLanguage;

			return ParserServices.LanguageService.IsLanguageCaseSensitive(element);
		}
		/// <summary>
		/// Computed once: true without a language service, else the service's rule for Language; a
		/// later change of Language does not update it.
		/// </summary>
		public bool IsCaseSensitiveLanguage {
			get {
				if(_IsCaseSensitiveLanguageSet)
					return this._IsCaseSensitiveLanguage;

				_IsCaseSensitiveLanguageSet = true;
				if(!ParserServices.HasLanguageService) {
					this._IsCaseSensitiveLanguage = true;
					return this._IsCaseSensitiveLanguage;
				}

				ILanguageService langService = ParserServices.LanguageService;
				this._IsCaseSensitiveLanguage = langService.IsCaseSensitiveLanguage(this.Language);

				return this._IsCaseSensitiveLanguage;
			}
		}

		/// <summary>
		/// Project type GUIDs are matched as substrings of the upper-cased list, so each constant
		/// here must be written in upper case with braces.
		/// </summary>
		public bool IsWpfProject {
			get {
				return ContainsProjectTypeGuid("{60DC8134-EBA5-43B8-BCC9-BB4BC16C2548}");
			}
		}
		public bool IsSilverlightProject {
			get {
				return ContainsProjectTypeGuid("{A1591282-1198-4647-A2B1-27E5FF5F6F3B}");
			}
		}
		public bool IsMvc1Project {
			get {
				return ContainsProjectTypeGuid("{603C0E0B-DB56-11DC-BE95-000D561079B0}");
			}
		}
		public bool IsMvc2Project {
			get {
				return ContainsProjectTypeGuid("{F85E285D-A4E0-4152-9332-AB1D724D3325}");
			}
		}
		public bool IsMvc3Project {
			get {
				return ContainsProjectTypeGuid("{E53F8FEA-EAE0-44A6-8774-FFD645390401}");
			}
		}
		public string Language {
			get { return _Language; }
			set { _Language = value; }
		}
		#endregion Additional Properties

		#region IsCLRProject
		public virtual bool SupportsCLRSettings {
			get {
				return false;
			}
		}
		private EnvDTE.Property GetCLRSupportProperty() {
			// The solution service is used only when it exists and SupportsCLRSettings is
			// true.
			if(!this.SupportsCLRSettings || !ParserServices.HasSolutionService)
				return null;

			// The IDE project is found by this element's Name, and any failure while reading the
			// active configuration's property yields null.
			Project project = ParserServices.SolutionService.FindEnvDTEProject(this.Name);
			if(project == null)
				return null;

			try {
				return project.ConfigurationManager.ActiveConfiguration.Properties.Item("ManagedExtensions");
			} catch { }

			return null;
		}
		/// <summary>
		/// Walks the IDE project's properties from index 1 and returns the first with that exact
		/// name, as a string; a value of another type, a missing project or any exception gives
		/// null.
		/// </summary>
		private string GetPropertyValue(string propertyName) {
			try {
				if(!ParserServices.HasSolutionService)
					return null;

				Project project = ParserServices.SolutionService.FindEnvDTEProject(this.Name);
				if(project == null)
					return null;

				Properties properties = project.Properties;
				if(properties == null)
					return null;

				for(int i = 1; i <= properties.Count; i++) {
					EnvDTE.Property property = properties.Item(i);
					if(property != null && property.Name == propertyName)
						return property.Value as string;
				}
			} catch { }

			return null;
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public void SetCLRSupport(CLRSupportType type) {
			this._CLRSupport = type;
		}
		/// <summary>
		/// With no property, support resets to None; a property whose value does not cast to
		/// CLRSupportType leaves the previous value in place.
		/// </summary>
		private void UpdateCLRSupportType() {
			CLRSupportType type = CLRSupportType.None;

			EnvDTE.Property property = GetCLRSupportProperty();
			if(property == null) {
				this._CLRSupport = type;
				return;
			}

			try {
				this._CLRSupport = (CLRSupportType)property.Value;
			} catch { }
		}

		/// <summary>
		/// The getter returns the field while the setter writes only the IDE property, so a new
		/// value shows here only after UpdateCLRSupportType runs again, as it does when the project
		/// file changes.
		/// </summary>
		public CLRSupportType CLRSupport {
			get { return this._CLRSupport; }
			set {
				EnvDTE.Property property = GetCLRSupportProperty();
				if(property == null)
					return;

				try {
					property.Value = value;
				} catch { }
			}
		}

		/// <summary>
		/// The setter acts only for projects with CLR settings and only on a real change: true sets
		/// Native and false sets None.
		/// </summary>
		public bool HasNativeCompileOptions {
			get { return this.CLRSupport == CLRSupportType.Native; }
			set {
				if(!this.SupportsCLRSettings)
					return;
				CLRSupportType currentValue = this.CLRSupport;
				if(value && currentValue == CLRSupportType.Native)
					return;
				if(!value && currentValue != CLRSupportType.Native)
					return;

				if(value)
					this.CLRSupport = CLRSupportType.Native;
				else
					this.CLRSupport = CLRSupportType.None;
			}
		}

		/// <summary>
		/// The setter checks the language service's CLR capability rather than the project's; false
		/// clears support only when it was OldSyntax.
		/// </summary>
		public bool HasOldSyntaxCompileOptions {
			get {
				return this.CLRSupport == CLRSupportType.OldSyntax;
			}
			set {
				if(ParserServices.LanguageService == null || !ParserServices.LanguageService.SupportsCLRSettings)
					return;
				if(value)
					this.CLRSupport = CLRSupportType.OldSyntax;
				else if(this.CLRSupport == CLRSupportType.OldSyntax)
					this.CLRSupport = CLRSupportType.None;
			}
		}
		#endregion IsCLRProject

		[Obsolete("Use AllOpenFiles instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public IEnumerable AllSourceFiles { get { return AllOpenFiles; } }

		public IEnumerable AllOpenFiles {
			get {
				LanguageElementCollection sourceFiles = this.GetOpenFiles();
				return sourceFiles;
			}
		}
		/// <summary>
		/// Lazy walk over every disk file's namespaces; the typed foreach casts each item, so the
		/// lists must hold only SourceFile and Namespace objects.
		/// </summary>
		public IEnumerable AllNamespaces {
			get {
				foreach(SourceFile file in this.AllFiles) {
					foreach(Namespace namespaceNode in file.AllNamespaces)
						yield return namespaceNode;
				}
			}
		}

		/// <summary>
		/// Lazy walk over every disk file's type declarations, with the same typed casts as
		/// AllNamespaces.
		/// </summary>
		public IEnumerable AllTypes {
			get {
				foreach(SourceFile file in this.AllFiles) {
					foreach(TypeDeclaration declaration in file.AllTypes)
						yield return declaration;
				}
			}
		}

		public static bool UsingCodeModel {
			get { return ProjectElement._UsingCodeModel; }
			set {
				if(_UsingCodeModel == value)
					return;
				_UsingCodeModel = value;
			}
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public static bool UseSourceModelCache {
			get {
				return _UseSourceModelCache;
			}
			set { _UseSourceModelCache = value; }
		}

		public bool HasProjectFile {
			get { return _HasProjectFile; }
			set { _HasProjectFile = value; }
		}

		public bool IsWebSite {
			get {
				return this._IsWebSite;
			}
			internal set {
				this._IsWebSite = value;
			}
		}

		public bool IsWebApplication {
			get {
				return ContainsProjectTypeGuid("{349C5851-65DF-11DA-9384-00065B846F21}");
			}
		}

		public OptionStrict OptionStrict {
			get { return _OptionStrict; }
			set { _OptionStrict = value; }
		}
		public OptionInfer OptionInfer {
			get { return _OptionInfer; }
			set { _OptionInfer = value; }
		}
		public OptionExplicit OptionExplicit {
			get { return _OptionExplicit; }
			set { _OptionExplicit = value; }
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public FrameworkVersion TargetFramework {
			get { return _TargetFramework; }
			set { _TargetFramework = value; }
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public bool NotImportStdLib {
			get { return _NotImportStdLib; }
			set { _NotImportStdLib = value; }
		}
		#endregion
		#region IProjectElement Members
		/// <summary>
		/// Array form of the name filter for the interface.
		/// </summary>
		FilteredSourceFile[] IProjectElement.FilterDiskFiles(string name) {
			NodeList list = FilterDiskFiles(name);
			if(list == null)
				return new FilteredSourceFile[0];
			return (FilteredSourceFile[])list.ToArray(typeof(FilteredSourceFile));
		}

		FilteredSourceFile[] IProjectElement.FilterDiskFiles(StringCollection names) {
			NodeList list = FilterDiskFiles(names);
			if(list == null)
				return new FilteredSourceFile[0];
			return (FilteredSourceFile[])list.ToArray(typeof(FilteredSourceFile));
		}

		/// <summary>
		/// Copies all disk files into a new collection, so callers can change it without touching
		/// the project's list.
		/// </summary>
		ISourceFileCollection IProjectElement.GetAllFiles() {
			LiteSourceFileCollection result = new LiteSourceFileCollection();
			NodeList list = this.AllFiles;
			if(list == null)
				return result;
			result.AddRange(list);
			return result;
		}

		IElement IProjectElement.FindByFullNameInsideAssemblies(string fullName, bool cache, bool caseSensitive) {
			return this.FindByFullNameInsideAssemblies(fullName, cache, caseSensitive);
		}

		IElement IProjectElement.FindElementInsideDefaultNamespace(string name) {
			return FindElementInsideDefaultNamespace(name);
		}

		IElement IProjectElement.FindElementInsideDefaultNamespace(string name, bool isCaseSensitive) {
			return FindElementInsideDefaultNamespace(name, isCaseSensitive);
		}

		IElement IProjectElement.FindElementInsideNamespace(string namespaceFullName, string name) {
			return FindElementInsideNamespace(namespaceFullName, name);
		}
		IElement IProjectElement.FindElementInsideNamespace(string namespaceFullName, string name, bool isCaseSensitive) {
			return FindElementInsideNamespace(namespaceFullName, name, isCaseSensitive);
		}
		IElement IProjectElement.FindElementInsideParentNamespace(string namespaceFullName, string name) {
			return FindElementInsideParentNamespace(namespaceFullName, name);
		}
		IElement IProjectElement.FindElementInsideParentNamespace(string namespaceFullName, string name, bool isCaseSensitive) {
			return FindElementInsideParentNamespace(namespaceFullName, name, isCaseSensitive);
		}

		IElement IProjectElement.FindTypeOrNamespaceByFullName(string fullName, bool searchInAssemblies, bool cache) {
			return this.FindElementByFullName(fullName, searchInAssemblies, cache);
		}

		StringCollection IProjectElement.GetFileImportedNamespaces(ISourceFile file) {
			return this.GetFileImportedNamespaces(file as SourceFile);
		}

		IElementCollection IProjectElement.GetModuleMembers(string name) {
			return GetModuleMembers(name);
		}

		ISourceFile IProjectElement.FindDiskFile(string path) {
			return FindDiskFile(path);
		}
		ISourceFile IProjectElement.FindDiskFile(ISourceFile file) {
			return FindDiskFile(file as SourceFile);
		}
		#endregion

		public override int GetImageIndex() {
			return 135;
		}

		#region IProjectElement Members


		ISolutionElement IProjectElement.Solution {
			get { return this.Solution; }
		}

		/// <summary>
		/// Projects without a project file may use ASP imported namespaces.
		/// </summary>
		bool IProjectElement.CanUseAspImportedNamespaces {
			get {
				return !this.HasProjectFile;
			}
		}

		string IProjectElement.FilePath {
			get { return base.FilePath; }
		}

		#endregion

		/// <summary>
		/// Empty array when there is no model.
		/// </summary>
		public string[] FriendAssemblyNames {
			get {
				if(this.SourceModel == null)
					return new string[0];
				return this.SourceModel.FriendAssemblyNames;
			}
		}
		#region DXOption
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual FilesCacheBase ParsedFilesCache {
			get {
				return null;
			}
		}
		#endregion DXOption
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		internal string FullPathPropertyValue {
			get { return this._FullPathPropertyValue; }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public bool NeedLoadCoreAssembly {
			get { return this._NeedLoadCoreAssembly; }
			set { this._NeedLoadCoreAssembly = value; }
		}

		/// <summary>
		/// Upper-cases the project's list but not the argument, then tests by substring; null or
		/// empty on either side gives false.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public bool ContainsProjectTypeGuid(string projectTypeGuid) {
			if(string.IsNullOrEmpty(projectTypeGuid))
				return false;

			string projectTypeGuids = this.ProjectTypeGuids;
			if(string.IsNullOrEmpty(projectTypeGuids))
				return false;

			projectTypeGuids = projectTypeGuids.ToUpper();
			return projectTypeGuids.Contains(projectTypeGuid);
		}

		private delegate FilteredSourceFile DiskFileFilterPredicate(SourceFile file, FileReferencesCache table);

		public event EventHandler<SourceFileRemovedEventArgs> SourceFileRemoved;
		public event EventHandler<SourceFileRenamedEventArgs> SourceFileRenamed;

		IProjectSourceModelCache IProjectElement.SourceModel {
			get { return this.SourceModel; }
		}

		IElement IProjectElement.GetParent(LanguageElementType languageElementType) {
			return base.GetParent(languageElementType);
		}
	}
}
