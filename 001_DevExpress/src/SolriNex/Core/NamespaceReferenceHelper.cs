/*
 * Adds a namespace reference to a text document only when the name is not already reachable, and
 * picks the line where it goes. DeclareReference trims the name and branches on file kind. ASP.NET
 * pages get an import directive after the last top-level import, or at the html tag. Code files
 * get a using-style directive after existing references, below leading option or include
 * directives, below a stdafx.h include and below a comment at that spot. "Reachable" covers
 * references already in the file, namespaces the project imports for the file and, for code files,
 * the project root namespace. Separate entry points read namespaces from a project's global and
 * local config files.
 */
using System;
using System.IO;
using System.Xml;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;

using DevExpress.SolriNex.StructuralParser;
using XmlNode = System.Xml.XmlNode;
using XmlAttribute = System.Xml.XmlAttribute;

namespace DevExpress.SolriNex.Core {
	[EditorBrowsable(EditorBrowsableState.Never)]
	public partial class NamespaceReferenceHelper
	{
		#region initializers

		/// <summary>
		/// The private constructor blocks instances, since every member is static.
		/// </summary>
		private NamespaceReferenceHelper()
		{
		}
		#endregion
		/// <summary>
		/// Placeholder token that ReplaceRootNamespace swaps for the active project's root
		/// namespace.
		/// </summary>
		static string STR_RootNamespace = "«RootNamespace»";

		#region support methods

		#region general utility
		/// <summary>
		/// Scans the keys one by one instead of using SortedList lookup, so ignoreCase can be
		/// honoured; a null list or a null or empty name gives false.
		/// </summary>
		static bool ContainsName(SortedList list, string name, bool ignoreCase)
		{
			if(list == null || name == null || name.Length == 0)
				return false;
			foreach(string key in list.Keys)
				if(string.Compare(key, name, ignoreCase) == 0)
					return true;
			return false;
		}
		#endregion

		#region ASP.NET namespace referencing
		
		#region general utility
		/// <summary>
		/// Keeps only the AspImportDirective elements that enumerating scope yields, in the same
		/// order.
		/// </summary>
		static AspImportDirective[] GetAspNamespaceReferences(LanguageElement scope)
		{
			ArrayList directives = new ArrayList();
			foreach(LanguageElement element in scope)
			{
				if(element is AspImportDirective)
					directives.Add(element);
			}
			return (AspImportDirective[])directives.ToArray(typeof(AspImportDirective));
		}

		/// <summary>
		/// The comparison ignores case unless the language is case-sensitive; directives with a
		/// null Namespace are skipped.
		/// </summary>
		static bool ContainsName(AspImportDirective[] directives, string name, bool isCaseSensetiveLanguage)
		{
			if(directives == null || directives.Length == 0)
				return false;
			int count = directives.Length;
			for (int i = 0; i < count; i++)
				if(directives[i].Namespace != null)
					if(string.Compare(directives[i].Namespace, name, !isCaseSensetiveLanguage) == 0)
						return true;
			return false;
		}

		#endregion

		#region insertion point

		/// <summary>
		/// Only the file's direct child nodes are searched, and the first html element found wins.
		/// </summary>
		static HtmlElement GetHtmlTag(LanguageElement file)
		{
			for(int i = 0; i < file.NodeCount; i++)
			{
				HtmlElement htmlTag = file.Nodes[i] as HtmlElement;
				if(htmlTag != null && htmlTag.HtmlElementType == HtmlElementType.Html)
					return htmlTag;
			}
			return null;
		}
		static SourcePoint GetAspImportDirectiveInsPoint(LanguageElement file, AspImportDirective[] directives)
		{
			SourcePoint result = new SourcePoint(1, 1);
			HtmlElement htmlTag = GetHtmlTag(file);
			if(htmlTag != null)
				result = htmlTag.Range.Start;
			if(directives == null || directives.Length == 0)
				return result;
			int count = directives.Length;
			int maxLineNum = -1;
			for (int i = 0; i < count; i++)
			{
				AspImportDirective directive = directives[i];
				if(directive.Parent is SourceFile)
					if(directive.EndLine > maxLineNum)
						maxLineNum = directive.EndLine;
			}
			if(maxLineNum == -1)
				return result;
			maxLineNum ++;
			return new SourcePoint(maxLineNum, 1);
		}
		#endregion

		#region web.config file parser

		static string GetNamespaceFromXmlNode(XmlNode node)
		{
			// The element name must be exactly "add", but the attribute name "namespace" is
			// matched without regard to case, and the first such attribute wins.
			if(node == null || node.Name != "add")
				return null;

			for (int i = 0; i < node.Attributes.Count; i++)
			{
				XmlAttribute attribute = node.Attributes[i];
				if(string.Compare(attribute.Name, "namespace", true) == 0)
					return attribute.Value;
			}
			return null;
		}
		/// <summary>
		/// Depth-first search in document order for the first node named "namespaces", in any case.
		/// </summary>
		static XmlNode GetNamespaceNode(XmlNode node)
		{
			if(node == null)
				return null;
			if(string.Compare(node.Name, "namespaces", true) == 0)
				return node;
			return GetNamespaceNode(node.ChildNodes);
		}
		static XmlNode GetNamespaceNode(XmlNodeList nodes)
		{
			if(nodes == null || nodes.Count == 0)
				return null;
			for (int i = 0; i < nodes.Count; i++)
			{
				XmlNode result = GetNamespaceNode(nodes[i]);
				if(result != null)
					return result;
			}
			return null;
		}
		/// <summary>
		/// For example, an add element with namespace="System.Linq" under the first namespaces
		/// element adds System.Linq. Empty values are dropped, and duplicates are not filtered out.
		/// </summary>
		static void CollectNamespacesFromXmlDocument(StringCollection coll, XmlDocument document)
		{
			if(coll == null || document == null)
				return;
			XmlNodeList rootNodes = document.ChildNodes;
			if(rootNodes == null || rootNodes.Count == 0)
				return;
			XmlNode namespaceNode = GetNamespaceNode(rootNodes);
			if(namespaceNode == null || namespaceNode.ChildNodes == null)
				return;
			
			for (int i = 0; i < namespaceNode.ChildNodes.Count; i++)
			{
				XmlNode namespaceSubNode = namespaceNode.ChildNodes[i];
				string namespaceName = GetNamespaceFromXmlNode(namespaceSubNode);
				if(namespaceName != null && namespaceName.Length > 0)
					coll.Add(namespaceName);
			}
		}
		static void CollectNamespacesFromConfig(StringCollection coll, string path)
		{
			// A missing file is skipped without error.
			if(path == null || path.Length == 0 || !File.Exists(path))
				return;
			XmlTextReader reader = new XmlTextReader(path);
			// DTD processing is ignored and no resolver is set on the reader or the document, so
			// external entities are not fetched.
			reader.DtdProcessing = DtdProcessing.Ignore;
			reader.XmlResolver = null;
			try
			{
				XmlDocument document = new XmlDocument();
				document.XmlResolver = null;
				// Malformed XML makes Load throw to the caller, but the finally still closes the
				// reader.
				document.Load(reader);
				CollectNamespacesFromXmlDocument(coll, document);
			}
			finally
			{
				reader.Close();
			}
		}
		static void CollectNamespacesFromConfig(StringCollection coll, ProjectElement project, bool isGlobalConfig)
		{
			if(coll == null)
				return;
			// WebConfigHelper turns the project and the global flag into a file path.
			string path = WebConfigHelper.GetConfigPath(project, isGlobalConfig);
			CollectNamespacesFromConfig(coll, path);
		}
		#endregion
		/// <summary>
		/// ASP.NET insertion checks existing import directives first, then the namespaces the
		/// project imports for the file, and inserts only if neither holds the name. An empty
		/// insertion point or empty directive text stops without any edit.
		/// </summary>
		static void DeclareAspNamespaceReference(TextDocument doc, string namespaceName)
		{
			if(doc == null)
				return;
			LanguageElement fileNode = doc.FileNode;
			if(fileNode == null)
				return;
			bool isCaseSensetiveLanguage = false;
			if(doc.LanguageExtension != null)
				isCaseSensetiveLanguage = doc.LanguageExtension.IsCaseSensitive;
			AspImportDirective[] directives = GetAspNamespaceReferences(fileNode);
			if(ContainsName(directives, namespaceName, isCaseSensetiveLanguage))
				return;
			// ContainsName takes a case-sensitive flag while ContainsInImportedNamespaces takes
			// ignoreCase, hence the negation here.
			if(ContainsInImportedNamespaces(doc, namespaceName, !isCaseSensetiveLanguage))
				return;
			SourcePoint insPoint = GetAspImportDirectiveInsPoint(fileNode, directives);
			if(insPoint.IsEmpty)
				return;
			string referenceString = SolriNex.Language.GetUsingDirective(namespaceName, doc.LanguageExtension);
			if(SolriNex.StrUtil.IsNullOrEmpty(referenceString))
				return;
			// The directive gets its own line by appending CRLF at column 1.
			doc.InsertText(insPoint, referenceString + "\r\n");
		}

		#endregion

		#region non-ASP.NET namespace referencing

		#region interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool ContainsInImportedNamespaces(SourceFile file, string namespaceName, bool ignoreCase) {
			if(file == null)
				return false;
			IProjectElement project = file.Project;
			if(project == null)
				return false;
			StringCollection options = project.GetFileImportedNamespaces(file);
			if(options == null)
				return false;
			foreach(string name in options)
				if(string.Compare(namespaceName, name, ignoreCase) == 0)
					return true;
			return false;
		}
		/// <summary>
		/// An empty point means nothing needs declaring. ContainsReference always ignores case
		/// here, while the imported-namespace check follows ignoreCase.
		/// </summary>
		public static SourcePoint GetDeclarationPoint(SourceFile file, string namespaceName, bool ignoreCase) {
			if(NamespaceReferenceHelper.ContainsReference(file, namespaceName) || ContainsInImportedNamespaces(file, namespaceName, ignoreCase))
				return SourcePoint.Empty;
			else
				return GetDeclarationPoint(file);
		}

		public static SourcePoint GetDeclarationPoint(SourceFile file) {
			if(file == null)
				return SourcePoint.Empty;
			int startLine = GetAppropriateStartLine(file);
			int currentLine = 0;
			LanguageElementType[] filter = NamespaceReferenceHelper.GetFileRootFilter();
			ElementEnumerable children = new ElementEnumerable(file, filter, false);
			foreach(LanguageElement subElement in children) {
				if(subElement.ElementType == LanguageElementType.Declare){
					currentLine = ((DocumentElement)subElement).StartLine;
					continue;
				}
				if(currentLine != 0){
					startLine = currentLine + 1;
					break;
				}
				SourceRange range = subElement.GetFullBlockRange();
				startLine = range.Start.Line - 1;
				if(startLine < 1)
					startLine = 1;
				break;
			}
			return new SourcePoint(startLine, 1);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool ContainsInImportedNamespaces(TextDocument doc, string namespaceName, bool ignoreCase) {
			if(doc == null)
				return false;
			ProjectElement project = doc.ProjectElement;
			SourceFile file = doc.FileNode as SourceFile;
			if(project == null || file == null)
				return false;
			StringCollection options = project.GetFileImportedNamespaces(file);
			if(options == null)
				return false;
			foreach(string name in options)
				if(string.Compare(namespaceName, name, ignoreCase) == 0)
					return true;
			return false;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool IsRootNamespace(TextDocument doc, string namespaceName, bool ignoreCase)
		{
			ProjectElement project = doc.ProjectElement;
			if(project == null || project.RootNamespace == null)
				return false;
			return string.Compare(namespaceName, project.RootNamespace, ignoreCase) == 0;
		}
		#endregion
		#region support methods
		/// <summary>
		/// The kinds of element that stand at a file's root: namespace references and line directives, then the
		/// namespaces and types.
		/// </summary>
		static LanguageElementType[] GetFileRootFilter()
		{
			return new LanguageElementType[] {
				LanguageElementType.Declare, LanguageElementType.NamespaceReference, LanguageElementType.LineDirective,
				LanguageElementType.Namespace, LanguageElementType.Class, LanguageElementType.Struct,
				LanguageElementType.Interface, LanguageElementType.Enum, LanguageElementType.Delegate,
				LanguageElementType.Module, LanguageElementType.Union };
		}
		/// <summary>
		/// Option and include directives must stay above any inserted reference.
		/// </summary>
		static bool DirectiveShouldBeFirst(CompilerDirective directive)
		{
			return directive is OptionDirective || directive is IncludeDirective;
		}
		static int GetAppropriateStartLine(SourceFile fileNode)
		{
			int result = 1;
			if(fileNode == null)
				return result;
			int line = 0;
			if(fileNode.NodeCount > 0)
				for(int i = 0; i < fileNode.NodeCount; i++)
				{
					CodeElement node = fileNode.Nodes[i] as CodeElement;
					if (node != null)
					{
						SourcePoint point = node.Range.Start;
						line = point.Line;
						break;
					}
				}
			CompilerDirective lastFilteredDirective = null;
			for (int i = 0; i < fileNode.CompilerDirectives.Count; i++)
			{
				CompilerDirective directive = fileNode.CompilerDirectives[i];
				if(directive != null)
				{
					SourcePoint point = directive.Range.Start;
					if(point.Line < line && DirectiveShouldBeFirst(directive))
						lastFilteredDirective = directive;
				}
			}
			if(lastFilteredDirective != null)
				return lastFilteredDirective.EndLine + 1;
			return result;
		}
		public static bool ContainsReference(SourceFile file, string referenceName)
		{
			// Declare names are matched without regard to case, whatever the language.
			if(file == null || string.IsNullOrEmpty(referenceName))
				return false;
			LanguageElementType[] filter = NamespaceReferenceHelper.GetFileRootFilter();
			ElementEnumerable children = new ElementEnumerable(file, filter, false);
			foreach(LanguageElement subElement in children)
				if(subElement.ElementType == LanguageElementType.Declare && string.Compare(subElement.Name, referenceName, true) == 0)
					return true;
			return false;
		}
		#endregion

		#region not-ASP.NET general utility
		/// <summary>
		/// Works like GetDeclarationPoint, but line directives count as well as Declares, then it
		/// adjusts for the caret and for a comment.
		/// </summary>
		static int GetCodeDeclarationLine(TextDocument doc)
		{
			SourceFile file = doc.FileNode as SourceFile;
			int result = GetAppropriateStartLine(file);
			if(file == null)
				return result;
			int currentLine = 0;
			LanguageElementType[] filter = NamespaceReferenceHelper.GetFileRootFilter();
			ElementEnumerable children = new ElementEnumerable(file, filter, false);
			foreach(LanguageElement subElement in children) {
				LanguageElementType src = subElement.ElementType;
				if(src == LanguageElementType.Declare || src == LanguageElementType.LineDirective) {
					currentLine = ((DocumentElement)subElement).StartLine;
					continue;
				}
				if(currentLine != 0){
					result = currentLine + 1;
					break;
				}
				SourceRange range = subElement.GetFullBlockRange();
				result = range.Start.Line - 1;
				if(result < 1)
					result = 1;
				break;
			}

			TextView activeView = doc.LastActiveView;
			// If we are declaring right on the line we currently have active, test for a comment above the caret we can push below the declaration.
			if(activeView != null) {
				int activeLine = activeView.Caret.Line;

				if(currentLine > result && currentLine < activeLine)
					result = currentLine + 1;
			}

			// A Comment found at column 1 of the chosen line pushes the insert to the line after
			// the comment ends.
			Comment comment = file.GetChildAt(new SourcePoint(result, 1)) as Comment;
			if(comment != null)
				result = comment.Range.End.Line + 1;	// Place using statements below comments that preceed, but are not a doc-comment attached to the preceeding type.
				
			return result;
		}
		static bool DocumentContainsCodeNamespaceReference(TextDocument doc, string namespaceName, bool isCaseSensetiveLanguage)
		{
			// A null NamespaceReferences list is treated as already containing the name, so
			// nothing is inserted.
			SortedList sort = doc.NamespaceReferences;
			SortedList sortInclude = doc.IncludeDirectives;
			if(sort == null || ContainsName(sort, namespaceName, !isCaseSensetiveLanguage))
				return true;
			if(ContainsInImportedNamespaces(doc, namespaceName, !isCaseSensetiveLanguage))
				return true;
			if(IsRootNamespace(doc, namespaceName, !isCaseSensetiveLanguage))
				return true;
			// A name starting with "#" is checked as an include: "# foo.h" looks for "foo.h" among
			// IncludeDirectives.
			if(namespaceName.Length != 0 && namespaceName.IndexOf("#") == 0) {
				string checknamespaceName = namespaceName.Remove(0,1).Trim();
				if(ContainsName(sortInclude, checknamespaceName, !isCaseSensetiveLanguage))
					return true;
			}
			return false;
		}
		static bool InActiveNamespace(TextDocument doc, string namespaceName, bool isCaseSensetiveLanguage)
		{
			TextDocument activeDoc = SolriNex.Documents.ActiveTextDocument;
			// Only applies to the active document, whose current namespace is compared with the
			// name.
			if(activeDoc == null || activeDoc != doc)
				return false;
			return string.Compare(SolriNex.Source.ActiveNamespaceName, namespaceName, !isCaseSensetiveLanguage) == 0;
		}
		static string ReplaceRootNamespace(string namespaceName)
		{
			if(namespaceName == null || namespaceName == string.Empty)
				return namespaceName;
			// The substitution uses the active project, not the document's project.
			ProjectElement project = SolriNex.Source.ActiveProject;
			if(project == null)
				return namespaceName;
			string projectRootNamespace = project.RootNamespace;
			if(projectRootNamespace == null || projectRootNamespace == string.Empty)
				return namespaceName;
			return namespaceName.Replace(STR_RootNamespace, projectRootNamespace);
		}
		#endregion stdafx support

		/// <summary>
		/// Only for C++; returns the end line of the first stdafx.h include, or -1 when there is
		/// none.
		/// </summary>
		static int GetIncludeStdafxLine(SourceFile fileNode)
		{
			if(!SolriNex.Language.IsCPlusPlus)
				return -1;
			if(fileNode == null)
				return -1;
			for(int i = 0; i < fileNode.CompilerDirectives.Count; i++) {
				IncludeDirective include = fileNode.CompilerDirectives[i] as IncludeDirective;
				if(include == null)
					continue;
				if(include.Name == null)
					continue;
				if(include.Name == string.Empty)
					continue;
				string newname = include.Name.ToLower();
				if(string.Compare(newname, "stdafx.h", true) == 0)
					return include.EndLine;
			}
			return -1;
		}
		static void DeclareCodeNamespaceReference(TextDocument doc, string namespaceName) {
			if(doc == null)
				return;
			int stdafxLine = GetIncludeStdafxLine(doc.FileNode as SourceFile);
			LanguageExtensionBase langEx = doc.LanguageExtension;
			bool isCaseSensetiveLanguage = langEx != null && langEx.IsCaseSensitive;
			// The placeholder is replaced before the containment checks, so they compare the real
			// namespace name.
			namespaceName = ReplaceRootNamespace(namespaceName);
			if(DocumentContainsCodeNamespaceReference(doc, namespaceName, isCaseSensetiveLanguage) || InActiveNamespace(doc, namespaceName, isCaseSensetiveLanguage))
				return;
			int declarationLine = GetCodeDeclarationLine(doc);
			if(declarationLine <= stdafxLine)
				declarationLine = stdafxLine + 1;
			string declareString = SolriNex.Language.GetUsingDirective(namespaceName);
			if (!string.IsNullOrEmpty(declareString)) {
				SourcePoint point = new SourcePoint(declarationLine, 1);
				doc.InsertText(point, declareString + "\r\n");
			}
		}

		#endregion

		#endregion

		#region IncludeXXX support (interface)
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static StringCollection GetAspImportedNamespaces()
		{
			// Reads the config files of the active project.
			ProjectElement project = SolriNex.Source.ActiveProject;
			return GetAspImportedNamespaces(project);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static StringCollection GetAspImportedNamespaces(ProjectElement project)
		{
			// Reads the global config first, then each local config path; missing files add
			// nothing, and an absent project gives an empty collection.
			StringCollection result = new StringCollection();
			if(project == null)
				return result;
			CollectNamespacesFromConfig(result, project, true);
			string[] paths = WebConfigHelper.GetLocalConfigPaths(project);
			if(paths != null)
			{
				for(int i = 0, count = paths.Length; i < count; i++)
					CollectNamespacesFromConfig(result, paths[i]);
			}
			return result;
		}
		#endregion

		#region DocumentXXX support (public interface)
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void DeclareReference(string namespaceName)
		{
			// Targets whichever text document is active; a null document ends in a no-op.
			TextDocument doc = SolriNex.Documents.ActiveTextDocument;
			DeclareReference(doc, namespaceName);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void DeclareReference(TextDocument document, string namespaceName)
		{
			if (document == null)
				return;
			if(namespaceName == null)
				return;
			// The name is trimmed first, and a null or blank name does nothing; aspx files take
			// the import-directive path and other files take the code-directive path.
			namespaceName = namespaceName.Trim();
			if(namespaceName == "")
				return;
			if(SourceModelUtils.IsAspxFile(document.FileNode as SourceFile))
				DeclareAspNamespaceReference(document, namespaceName);
			else
				DeclareCodeNamespaceReference(document, namespaceName);
		}
		#endregion
	}
}
