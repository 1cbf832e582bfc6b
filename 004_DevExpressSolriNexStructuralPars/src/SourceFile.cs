using System.Collections;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The root node of a parsed file in the full source tree: the path it was read from and the
	/// project it belongs to.
	/// </summary>
	public partial class SourceFile : LanguageElement, ISourceFile, IAspSourceFile {
		private string _FilePath;
		private IProjectElement _Project;
		private StringCollection _IncludedScriptFiles = new StringCollection();
		private StringCollection _IncludedStyleSheetFiles = new StringCollection();
		private SortedList _UsingList = new SortedList();
		private SortedList _AssemblyList = new SortedList();
		private CommentCollection _AllComments = new CommentCollection();
		public SourceFile(string filePath) {
			_FilePath = filePath;
			Name = filePath;
			Index = -1;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SourceFile; }
		}
		public string FilePath {
			get { return _FilePath; }
		}
		/// <summary>
		/// The project the file was assigned to; otherwise the project it sits in.
		/// </summary>
		public new IProjectElement Project {
			get { return _Project ?? base.Project; }
		}
		public void AssignProject(IProjectElement project) {
			_Project = project;
		}
		/// <summary>
		/// The language of the code of an ASP.NET page; Unknown for other files.
		/// </summary>
		public DotNetLanguageType AspPageLanguage { get; set; }
		/// <summary>
		/// The class an ASP.NET page derives from (Inherits of its directive).
		/// </summary>
		public string AspPageBaseType { get; set; }
		public string CodeBehindFileName { get; set; }
		/// <summary>
		/// An ASP.NET page, control, master page, handler or service, by its extension.
		/// </summary>
		public bool IsAspFile {
			get {
				string extension = System.IO.Path.GetExtension(_FilePath ?? string.Empty).ToLowerInvariant();
				return System.Array.IndexOf(AspFileExtensions, extension) >= 0;
			}
		}
		static readonly string[] AspFileExtensions = { ".aspx", ".ascx", ".asax", ".asmx", ".ashx", ".master" };
		/// <summary>
		/// The project holds the file as a link to a file elsewhere.
		/// </summary>
		public bool IsLink { get; set; }
		/// <summary>
		/// The file is made by a custom tool from another (a designer or generated file).
		/// </summary>
		public bool IsCustomToolOutput { get; set; }
		/// <summary>
		/// The project symbols of the file are built (set when its symbols are added).
		/// </summary>
		public bool SymbolsBuilt { get; set; }
		/// <summary>
		/// The position of the file in its project's list of files; -1 when it has none.
		/// </summary>
		public int Index { get; private set; }
		public void SetIndex(int index) {
			Index = index;
		}
		/// <summary>
		/// The script and style sheet files a page includes (&lt;script src&gt;, &lt;link href&gt;).
		/// </summary>
		/// <summary>
		/// Every comment of the file, in order.
		/// </summary>
		public CommentCollection AllComments {
			get { return _AllComments; }
		}
		public StringCollection IncludedScriptFiles {
			get { return _IncludedScriptFiles; }
		}
		public StringCollection IncludedStyleSheetFiles {
			get { return _IncludedStyleSheetFiles; }
		}
		/// <summary>
		/// The namespaces the file imports and the assemblies it names, by name.
		/// </summary>
		public SortedList UsingList {
			get { return _UsingList; }
		}
		public SortedList AssemblyList {
			get { return _AssemblyList; }
		}
		/// <summary>
		/// The namespaces declared in the file, nested ones included, in order.
		/// </summary>
		public LanguageElementCollection AllNamespaces {
			get { return CollectAll<Namespace>(); }
		}
		/// <summary>
		/// The types declared in the file, nested ones included, in order.
		/// </summary>
		public LanguageElementCollection AllTypes {
			get { return CollectAll<TypeDeclaration>(); }
		}
		LanguageElementCollection CollectAll<T>() where T : LanguageElement {
			LanguageElementCollection result = new LanguageElementCollection();
			Collect<T>(this, result);
			return result;
		}
		static void Collect<T>(LanguageElement element, LanguageElementCollection result) where T : LanguageElement {
			for(int i = 0; i < element.NodeCount; i++) {
				LanguageElement node = (LanguageElement)element.Nodes[i];
				if(node is T)
					result.Add(node);
				Collect<T>(node, result);
			}
		}
	}
}
