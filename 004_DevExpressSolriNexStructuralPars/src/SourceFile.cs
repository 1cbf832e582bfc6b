using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The root node of a parsed file in the full source tree: the path it was read from and the
	/// project it belongs to.
	/// </summary>
	public partial class SourceFile : VisualStudioDocument, ISourceFile, IAspSourceFile, ITextStrings, IAliasList {
		private string _FilePath;
		private StringCollection _IncludedScriptFiles = new StringCollection();
		private StringCollection _IncludedStyleSheetFiles = new StringCollection();
		private SortedList _UsingList = new SortedList();
		private SortedList _AssemblyList = new SortedList();
		private Hashtable _AliasHash = new Hashtable();
		private CommentCollection _AllComments = new CommentCollection();
		private MacroInfoCollection _MacroRanges = new MacroInfoCollection();
		/// <summary>
		/// A node that stands for no file of its own (a project's source model, an assembly model).
		/// </summary>
		protected SourceFile()
			: this(string.Empty) {
		}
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
		/// The file was renamed or moved on disk.
		/// </summary>
		public void SetFilePath(string filePath) {
			_FilePath = filePath;
			Name = filePath;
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
		/// The host document open on the file; null while the file is only on disk.
		/// </summary>
		public IDocument Document { get; private set; }
		public void SetDocument(IDocument document) {
			Document = document;
		}
		/// <summary>
		/// The file is open in the editor (its node is the open document's).
		/// </summary>
		public bool IsOpened { get; private set; }
		public void Open() {
			IsOpened = true;
		}
		/// <summary>
		/// The editor closed the file: it lets go of the document and is a disk file again.
		/// </summary>
		public void Close() {
			IsOpened = false;
			Document = null;
		}
		/// <summary>
		/// The file is to be read again before its symbols are taken (its text or macros changed).
		/// </summary>
		public bool NeedReload { get; set; }
		/// <summary>
		/// The file's project symbols are out of date; SymbolsInvalidating while they are being cleared.
		/// </summary>
		public bool SymbolsInvalidated { get; set; }
		public bool SymbolsInvalidating { get; set; }
		/// <summary>
		/// The file was parsed when it had no project, so it lacks the project's options and defines.
		/// </summary>
		public bool WasParsedWithNullProject { get; set; }
		/// <summary>
		/// A search is reading the file on another thread.
		/// </summary>
		public bool IsThreadHandling { get; set; }
		/// <summary>
		/// What the project does with the file when it builds (compile, content, ...), read when it was loaded.
		/// </summary>
		public SourceFileBuildAction LoadBuildAction { get; set; }
		public OptionStrict OptionStrict { get; set; }
		public OptionExplicit OptionExplicit { get; set; }
		public OptionInfer OptionInfer { get; set; }
		/// <summary>
		/// The names of the macros the file uses (C++): a change of one of them invalidates the file.
		/// </summary>
		public List<string> MacrosCalls { get; set; }
		public void RemoveMacrosCalls() {
			MacrosCalls = null;
		}
		/// <summary>
		/// Where the file uses macros, by the range of each use.
		/// </summary>
		public MacroInfoCollection MacroRanges {
			get { return _MacroRanges; }
		}
		/// <summary>
		/// The server code of a markup page (its code embeddings), parsed as one tree; null for other files.
		/// </summary>
		public LanguageElement Code { get; set; }
		/// <summary>
		/// The roots of the file's regions and compiler directives, and its strings, which a parse of a part of
		/// the file goes on from.
		/// </summary>
		public RegionDirective RegionRootNode { get; set; }
		public CompilerDirective CompilerDirectiveRootNode { get; set; }
		public TextStringCollection TextStrings { get; set; }
		/// <summary>
		/// Takes the content of the other file's node (a copy of its tree) and what its parse found, keeping its
		/// own path and project.
		/// </summary>
		public void Synchronize(SourceFile file) {
			if(file == null || file == this)
				return;
			while(NodeCount > 0)
				RemoveNode((LanguageElement)Nodes[NodeCount - 1]);
			for(int i = 0; i < file.NodeCount; i++)
				AddNode(((LanguageElement)file.Nodes[i]).Clone());
			Document = file.Document;
			Code = file.Code;
			RegionRootNode = file.RegionRootNode;
			CompilerDirectiveRootNode = file.CompilerDirectiveRootNode;
			TextStrings = file.TextStrings;
			OptionStrict = file.OptionStrict;
			OptionExplicit = file.OptionExplicit;
			OptionInfer = file.OptionInfer;
			MacrosCalls = file.MacrosCalls;
			_MacroRanges = file._MacroRanges;
			_AllComments = file._AllComments;
		}
		/// <summary>
		/// Builds the project symbols the file holds (a project's source model builds those of all its files).
		/// </summary>
		public virtual void BuildProjectSymbols() {
		}
		/// <summary>
		/// Loads what the file keeps in the disk cache (an assembly model its metadata); a parsed file has nothing
		/// there.
		/// </summary>
		public virtual void LoadCache() {
		}
		/// <summary>
		/// The file's content may be out of date (an assembly model checks its file on disk).
		/// </summary>
		public virtual void Invalidate() {
		}
		/// <summary>
		/// The assemblies allowed to see the internals of the file's assembly (InternalsVisibleTo).
		/// </summary>
		public virtual string[] FriendAssemblyNames {
			get { return new string[0]; }
		}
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
			set { _UsingList = value; }
		}
		public SortedList AssemblyList {
			get { return _AssemblyList; }
			set { _AssemblyList = value; }
		}
		public Hashtable AliasHash {
			get { return _AliasHash; }
		}
		/// <summary>
		/// The aliases of AliasHash as names: each alias name with the name it stands for.
		/// </summary>
		public NameValueCollection AliasList {
			get {
				NameValueCollection result = new NameValueCollection();
				foreach(DictionaryEntry alias in _AliasHash)
					result.Add(System.Convert.ToString(alias.Key), System.Convert.ToString(alias.Value));
				return result;
			}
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
