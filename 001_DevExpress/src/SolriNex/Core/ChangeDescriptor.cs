/*
 * Describes one pending change to a code element in a given file and finds the source files whose
 * code refers to that element. The constructor builds a shallow copy of the element and its
 * ancestors. For a deleted member, or a new one not yet in the project symbols, that copy is put
 * into a fake source file, searched for cascade references, and then its symbols are cleared
 * again. The files holding the references become ChangeDescriptorItem entries, computed on the
 * first read of AffectedItems and cached, which callers can then check, merge or remove. Excludes
 * tests whether two descriptors target the same element in the same file.
 */
using System;
using System.Collections.Generic;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
	#region ChangeDescriptor
	public class ChangeDescriptor {
		string _Path;
		/// <summary>
		/// Copy of the element passed to the constructor; this is the element the reference search
		/// runs on.
		/// </summary>
		LanguageElement _Element;
		/// <summary>
		/// Outermost copy in the ancestor chain, the node Inject adds to the fake file and the node
		/// Clear uses to find that file again.
		/// </summary>
		LanguageElement _Root;
		ChangeDescriptorType _ChangeType;
		/// <summary>
		/// Stays null until AffectedItems or AffectedItemsArray is first read; AddNewItems,
		/// RemoveIdenticalItems and RemoveItem do nothing while it is null.
		/// </summary>
		List<ChangeDescriptorItem> _Items;
		
		/// <summary>
		/// _Root is filled through the out parameter, and both _Element and _Root stay null when
		/// element is null.
		/// </summary>
		public ChangeDescriptor(string path, IElement element) {
			_Path = path;
			_Element = BuildElementWithParents(element, out _Root);
		}
		/// <summary>
		/// Makes a detached copy of one element: a LanguageElement is cloned, and any other
		/// IElement is converted with ElementConverter.Build; null input gives null.
		/// </summary>
		LanguageElement CreateElementForInject(IElement element) {
			if (element == null)
				return null;
			LanguageElement newElement = null;
			if (element is LanguageElement) {
				ElementCloneOptions options = new ElementCloneOptions();
				// Asks for a copy without its child nodes, so the only links between the copies
				// are the ones BuildElementWithParents adds.
				options.CloneNodes = false;
				newElement = (element as LanguageElement).Clone(options) as LanguageElement;
			}
			else newElement = ElementConverter.Build(element, false);
			if (newElement != null) {
				// Both ranges are reset to SourceRange(1, 1) so the copy does not keep the
				// positions it had in its original file.
				newElement.SetRange(new SourceRange(1, 1));
				newElement.NameRange = new SourceRange(1, 1);
			}
			return newElement;
		}

		/// <summary>
		/// Walks from origin up through its parents, copying each one and nesting the previous copy
		/// inside the next. For member M in class C in namespace N this makes copies M', C' and N',
		/// with C' holding M' and N' holding C'; M' is returned and N' comes back in root.
		/// </summary>
		LanguageElement BuildElementWithParents(IElement origin, out LanguageElement root) {
			root = null;
			if (origin == null)
				return null;
			LanguageElement result = null;
			IElement current = origin;
			// The walk stops at the SourceFile, so the file is never copied; Inject supplies a
			// fake file instead.
			while (current != null && !(current is SourceFile)) {
				LanguageElement currentElement = CreateElementForInject(current);
				if (result == null)
					result = currentElement;
				if (root != null)
					currentElement.AddNode(root);
				root = currentElement;
				current = current.Parent;
			}
			return result;
		}

		/// <summary>
		/// Looks up the real file by _Path in the active solution; the result is null when the path
		/// is empty, no solution is open, or no file matches.
		/// </summary>
		SourceFile GetFile() {
			if (String.IsNullOrEmpty(_Path)) return null;
			SolutionElement solution = SolriNex.Source.ActiveSolution;
			if (solution == null) return null;
			return solution.FindSourceFile(_Path);
		}
		/// <summary>
		/// Puts the copied chain into a new fake file that mirrors the real one and builds project
		/// symbols for it. Returns false when there is no copy or the real file cannot be found.
		/// </summary>
		private bool Inject() {
			if (_Root == null) return false;
			SourceFile sourceFile = GetFile();
			if(sourceFile == null) return false;
			_Element.SetFakeFlag(true);
			// The name is a fresh GUID in braces format, so each injection gets its own fake file.
			SourceFile source = new SourceFile(Guid.NewGuid().ToString("B"));
			source.Synchronize(sourceFile);
			source.SetFakeFlag(true);
			source.AddNode(_Root);
			ProjectElement project = sourceFile.Project as ProjectElement;
			if (project != null) {
				source.AssignProject(project);
				// Building symbols for the fake file makes the injected copy visible to the
				// reference search.
				project.SourceModel.ForceBuildProjectSymbols(source);
			}
			return true;
		}

		/// <summary>
		/// Undoes Inject by clearing the project symbols built for the fake file; it returns
		/// quietly when the copy, the real file, the fake file or the project is missing.
		/// </summary>
		void Clear() {
			if (_Root == null)
				return;
			SourceFile sourceFile = GetFile();
			if (sourceFile == null)
				return;
			SourceFile source = _Root.FileNode;
			if (source == null)
				return;
			ProjectElement project = sourceFile.Project as ProjectElement;
			if (project != null) {
				project.SourceModel.ClearProjectSymbols(source);
			}
		}

		/// <summary>
		/// Collects every file in every project of the active solution that has a cached Error
		/// issue; returns null when no solution is open.
		/// </summary>
		IElementCollection GetFilesWithSolutionIssues() {
			ISourceModelService sourceService = ParserServices.SourceModelService;
			SolutionElement solution = sourceService.ActiveSolution;
			if (solution == null) return null;			
			IElementCollection result = new IElementCollection();
			foreach (ProjectElement project in solution.ProjectElements)
				GetFilesWithSolutionIssues(result, project);
			return result;
		}

		void GetFilesWithSolutionIssues(IElementCollection scopes, ProjectElement project) {
			if (scopes == null || project == null) return;
			foreach (SourceFile source in project.AllFiles)
				if (HasSolutionIssues(source))
					scopes.Add(source as IElement);
		}
		bool IsSolutionIssue(CodeIssue issue) { return (issue != null) && (issue.Type == CodeIssueType.Error); }
		bool HasSolutionIssues(SourceFile fileNode) {
			IEnumerable<CodeIssue> result = SolriNex.Issues.GetCachedCodeIssues(fileNode);
			if (result == null) return false;
			foreach (CodeIssue issue in result)
				if (IsSolutionIssue(issue))
					return true;
			return false;
		}
		
		/// <summary>
		/// Searches the whole active solution for cascade references to element.
		/// </summary>
		IElementCollection FindCascadeReferences(IElement element) {
			if (element == null) return null;
			IElement root = ParserServices.SourceModelService.ActiveSolution;
			CascadeReferenceSearcher searcher = new CascadeReferenceSearcher();
			return searcher.FindCascadeReferences(root, element);
		}

		/// <summary>
		/// The copy is injected only for the search, and the finally block clears its symbols even
		/// when the search throws.
		/// </summary>
		IElementCollection FindDeletedMemberReferences() {
			Inject();
			try {
				return FindCascadeReferences(_Element);
			}
			finally {
				Clear();
			}
		}

		/// <summary>
		/// Finds the real element that matches target in the project symbols. A type is found by
		/// its full name. A member is found through its parent type's full name, then by name, and
		/// the resolver picks the overload that matches. Any other kind of element, or a failed
		/// step, gives null.
		/// </summary>
		IElement GetElementFromCache(IElement target) {
			if (target == null) return null;
			SourceFile sourceFile = GetFile();
			if (sourceFile == null) return null;
			ProjectElement project = sourceFile.Project as ProjectElement;
			if (project == null) return null;
			if (target is ITypeElement) 
				return project.FindElementByFullName(target.FullName);
			if (target is IMemberElement) {
				IElement parent = target.Parent;
				if (parent == null) return null;
				ITypeElement type = project.FindElementByFullName(parent.FullName) as ITypeElement;
				if (type == null) return null;
				IMemberElementCollection result = type.FindMembers(target.Name);
				if ((result != null) && (result.Count > 0) && (ParserServices.SourceTreeResolver != null)) {
					IElementCollection col = new IElementCollection();
					col.AddRange(result);
					return ParserServices.SourceTreeResolver.FindMatchingMember(col, target as IMemberElement);
				}
			}
			return null;
		}

		/// <summary>
		/// When the element already exists in the project, the search starts from that element;
		/// otherwise the copy is injected just for the search, as for a deleted member.
		/// </summary>
		IElementCollection FindNewMemberReferences() {
			IElement targetElement = GetElementFromCache(_Element);
			if (targetElement != null)
				return FindCascadeReferences(targetElement);
			Inject();
			try {
				return FindCascadeReferences(_Element);
			}
			finally {
				Clear();
			}
		}
		/// <summary>
		/// Every ChangeType other than DeletedMember takes the new-member path.
		/// </summary>
		IElementCollection FindReferences() {
			if (ChangeType == ChangeDescriptorType.DeletedMember)
				return FindDeletedMemberReferences();
			else return FindNewMemberReferences();
		}
		/// <summary>
		/// Yields each reference's first file once, in first-seen order, skipping null files; the
		/// dictionary only serves as a set. It yields nothing for a null or empty collection.
		/// </summary>
		IEnumerable<SourceFile> GetFiles(IElementCollection references) {			
			if ((references != null) && (references.Count > 0)) {
				Dictionary<ISourceFile, ISourceFile> dic = new Dictionary<ISourceFile, ISourceFile>();
				foreach (IElement element in references) {
					ISourceFile file = element.FirstFile;
					if ((file == null) || dic.ContainsKey(file)) continue;
					dic.Add(file, file);
					yield return file as SourceFile;
				}
			}
		}
		IEnumerable<SourceFile> GetAffectedFiles() {
			IElementCollection references = FindReferences();
			return GetFiles(references);
		}

		/// <summary>
		/// Wraps each affected file in a ChangeDescriptorItem owned by this descriptor; new items
		/// start unchecked.
		/// </summary>
		List<ChangeDescriptorItem> GetAffectedItems() {
			IEnumerable<SourceFile> files = GetAffectedFiles();
			List<ChangeDescriptorItem> result = new List<ChangeDescriptorItem>();
			if (files == null) return result;
			foreach (SourceFile file in files)
				result.Add(new ChangeDescriptorItem(this, file));
			return result;
		}
		/// <summary>
		/// Case-insensitive comparison of full names; either side being null gives false.
		/// </summary>
		bool CheckExcludesTypeOrNamespace(IElement first, IElement second) {
			if (first == null || second == null) return false;
			return string.Compare(first.FullName, second.FullName, true) == 0;			
		}
		/// <summary>
		/// Members match when their parents have the same full name and SignatureHelper finds their
		/// parameter signatures equal.
		/// </summary>
		bool CheckExcludesMember(IMemberElement first, IMemberElement second) {
			if (first == null || second == null) return false;
			IElement firstParent = (first as IElement).Parent;
			IElement secondParent = (second as IElement).Parent;
			if (!CheckExcludesTypeOrNamespace(firstParent, secondParent))
				return false;
			ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
			return SignatureHelper.SignaturesMatch(resolver, first as IWithParameters, second as IWithParameters);
		}
		/// <summary>
		/// True when both descriptors have the same path, ignoring case, and target the same
		/// element. Types and namespaces are compared by full name and members by parent and
		/// signature; any other kind of element gives false.
		/// </summary>
		public bool Excludes(ChangeDescriptor change) {
			if (change == null) return false;
			if (string.Compare(_Path, change._Path, true) != 0)
				return false;
			if (_Element == null || change._Element == null) return false; 
			if (_Element.IsTypeOrNamespace())
				return CheckExcludesTypeOrNamespace(_Element, change._Element);
			if (_Element.IsMember())
				return CheckExcludesMember(_Element as IMemberElement, change._Element as IMemberElement);
			return false;
		}
		/// <summary>
		/// Adds only items whose file path, ignoring case, is not already present. Each added item
		/// is moved to this descriptor and unchecked.
		/// </summary>
		public void AddNewItems(IEnumerable<ChangeDescriptorItem> items) {
			if (items == null) return;
			if (_Items == null) return;
			foreach (ChangeDescriptorItem item in items) {
				ChangeDescriptorItem curItem = _Items.Find(delegate(ChangeDescriptorItem check) {
					return (check != null) && check.IsEqualTo(item);
				});
				if (curItem == null) {
					_Items.Add(item);
					item.SetChange(this);
					item.IsChecked = false;
				}
			}
		}

		/// <summary>
		/// Removes this descriptor's own items that match the given ones by file path, not the
		/// given instances.
		/// </summary>
		public void RemoveIdenticalItems(IEnumerable<ChangeDescriptorItem> items) {
			if (items == null) return;
			if (_Items == null) return;
			foreach (ChangeDescriptorItem item in items) {
				ChangeDescriptorItem curItem = _Items.Find(delegate(ChangeDescriptorItem check) {
					return (check != null) && check.IsEqualTo(item);
				});
				if (curItem != null)
					RemoveItem(curItem);
			}
		}

		public void RemoveItem(ChangeDescriptorItem item) {
			if (item == null) return;
			if (_Items == null) return;
			_Items.Remove(item);
		}
		public ChangeDescriptorType ChangeType { get { return _ChangeType; } set {_ChangeType = value; } }
		/// <summary>
		/// The first read runs the reference search and caches the result, so later changes to
		/// ChangeType or to the code do not refresh it.
		/// </summary>
		public IEnumerable<ChangeDescriptorItem> AffectedItems {
			get {
				if (_Items == null)
					_Items = GetAffectedItems();
				return _Items;
			}
		}
		/// <summary>
		/// Returns a new array each time, so changes to the array do not reach the cached list.
		/// </summary>
		public ChangeDescriptorItem[] AffectedItemsArray {
			get {
				if (_Items == null)
					_Items = GetAffectedItems();
				return _Items.ToArray();
			}
		}
		/// <summary>
		/// Filters lazily, so enumerating it may trigger the reference search.
		/// </summary>
		public IEnumerable<ChangeDescriptorItem> CheckedItems {
			get {
				foreach (ChangeDescriptorItem item in AffectedItems) 
					if (item.IsChecked)
						yield return item;
			}
		}
		public IEnumerable<ChangeDescriptorItem> UnCheckedItems {
			get {
				foreach (ChangeDescriptorItem item in AffectedItems)
					if (!item.IsChecked)
						yield return item;
			}
		}
	}
	#endregion
	#region ChangeDescriptorItem
	public class ChangeDescriptorItem {
		ChangeDescriptor _Change;
		SourceFile _FileNode;
		IElement _Scope;
		bool _IsChecked;
		public ChangeDescriptorItem(ChangeDescriptor change, SourceFile fileNode) {
			_Change = change;
			_FileNode = fileNode;
		}
		internal void SetChange(ChangeDescriptor change) {
			if (change == null) return;
			_Change = change;
		}
		/// <summary>
		/// Two items are equal when both have a file and their FilePath values match, ignoring
		/// case.
		/// </summary>
		public bool IsEqualTo(ChangeDescriptorItem item) {
			if (item == null) return false;
			SourceFile firstFile = FileNode;
			SourceFile secondFile = item.FileNode;
			if (firstFile == null || secondFile == null) return false;
			return String.Compare(firstFile.FilePath, secondFile.FilePath, true) == 0;
		}
		public ChangeDescriptor Change { get { return _Change; } }
		public SourceFile FileNode { get { return _FileNode; } }
		public IElement Scope { get { return _Scope; } set { _Scope = value; } }
		public bool IsChecked { get { return _IsChecked; } set { _IsChecked = value; } }
	}
	#endregion
}
