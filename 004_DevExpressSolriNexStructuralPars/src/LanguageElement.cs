using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A node of the full source tree, as the parsers build it and IElement.ToLanguageElement
	/// restores it. Nodes holds the code children in order; DetailNodes holds the parts of the
	/// declaration itself (attributes, parameters, type arguments). Both are parented to this node.
	/// </summary>
	public abstract partial class LanguageElement : BaseElement, IElement, IElementModifier, IDocumentElement {
		private string _Name = string.Empty;
		private LanguageElement _Parent;
		private NodeList _Nodes;
		private NodeList _DetailNodes;
		private SourceRange _Range;
		private SourceRange _NameRange;
		private bool _IsFakeNode;

		public abstract LanguageElementType ElementType { get; }
		public virtual int ImageIndex { get { return GetImageIndex(); } }
		/// <summary>
		/// The index of the element's image in the editor's image list; -1 for none.
		/// </summary>
		public virtual int GetImageIndex() {
			return -1;
		}
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public LanguageElement Parent { get { return _Parent; } }
		public override NodeList Nodes {
			get {
				if(_Nodes == null)
					_Nodes = new NodeList();
				return _Nodes;
			}
		}
		public override NodeList DetailNodes {
			get {
				if(_DetailNodes == null)
					_DetailNodes = new NodeList();
				return _DetailNodes;
			}
		}
		public int NodeCount { get { return _Nodes == null ? 0 : _Nodes.Count; } }
		public int DetailNodeCount { get { return _DetailNodes == null ? 0 : _DetailNodes.Count; } }
		/// <summary>
		/// The nodes and detail nodes, through the whole subtree, forget their parent and the element
		/// forgets them.
		/// </summary>
		public override void CleanUpOwnedReferences() {
			NodeList[] lists = { _Nodes, _DetailNodes };
			foreach(NodeList list in lists)
				if(list != null)
					foreach(LanguageElement node in list) {
						node.CleanUpOwnedReferences();
						if(node._Parent == this)
							node._Parent = null;
					}
			_Nodes = null;
			_DetailNodes = null;
		}
		public SourceRange Range {
			get { return _Range; }
			set { _Range = value; }
		}
		public SourceRange NameRange {
			get { return _NameRange; }
			set { _NameRange = value; }
		}

		/// <summary>
		/// Takes the name, ranges and fake flag of the source; a class that clones by creating a new
		/// instance (ProjectElement) adds its own data.
		/// </summary>
		protected override void CloneDataFrom(BaseElement source, ElementCloneOptions options) {
			LanguageElement element = source as LanguageElement;
			if(element == null)
				return;
			_Name = element._Name;
			_Range = element._Range;
			_NameRange = element._NameRange;
			_IsFakeNode = element._IsFakeNode;
		}
		/// <summary>
		/// The name as stored, for the classes that set it without the Name setter.
		/// </summary>
		protected string InternalName {
			get { return _Name; }
			set { _Name = value; }
		}
		/// <summary>
		/// The nodes; NodeList.Empty while there are none (PrepareNodeList makes the list).
		/// </summary>
		protected NodeList InnerNodes {
			get { return _Nodes ?? NodeList.Empty; }
		}
		protected void PrepareNodeList() {
			if(_Nodes == null)
				_Nodes = new NodeList();
		}
		protected void PrepareDetailNodeList() {
			if(_DetailNodes == null)
				_DetailNodes = new NodeList();
		}
		public void SetParent(LanguageElement parent) {
			_Parent = parent;
		}
		public void AddNode(LanguageElement node) {
			if(node == null)
				return;
			Nodes.Add(node);
			node.SetParent(this);
		}
		public void AddNodes(NodeList nodes) {
			if(nodes == null)
				return;
			for(int i = 0; i < nodes.Count; i++)
				AddNode(nodes[i] as LanguageElement);
		}
		/// <summary>
		/// Adds the elements to a list the node keeps of its parts (its arguments, ...) and makes
		/// them detail nodes.
		/// </summary>
		protected void AddDetailNodes(NodeList list, NodeList nodes) {
			if(nodes == null)
				return;
			for(int i = 0; i < nodes.Count; i++) {
				list.Add(nodes[i]);
				AddDetailNode(nodes[i] as LanguageElement);
			}
		}
		/// <summary>
		/// Adds the element to a list the node keeps of its parts and makes it a detail node.
		/// </summary>
		protected void AddDetailNodeTo(NodeList list, LanguageElement node) {
			if(node == null)
				return;
			list.Add(node);
			AddDetailNode(node);
		}
		public void AddDetailNodes(NodeList nodes) {
			if(nodes == null)
				return;
			for(int i = 0; i < nodes.Count; i++)
				AddDetailNode(nodes[i] as LanguageElement);
		}
		public void AddDetailNode(LanguageElement node) {
			if(node == null)
				return;
			DetailNodes.Add(node);
			node.SetParent(this);
		}
		public void InsertNode(int index, LanguageElement node) {
			if(node == null)
				return;
			Nodes.Insert(index, node);
			node.SetParent(this);
		}
		public void InsertDetailNode(int index, LanguageElement node) {
			if(node == null)
				return;
			DetailNodes.Insert(index, node);
			node.SetParent(this);
		}
		/// <summary>
		/// Where the whole block of the element starts and ends (a declaration's widens to what it carries).
		/// </summary>
		public virtual void GetFullBlockCoordinates(out int startLine, out int startOffset, out int endLine, out int endOffset, BlockElements elements) {
			startLine = _Range.Top.Line;
			startOffset = _Range.Top.Offset;
			endLine = _Range.Bottom.Line;
			endOffset = _Range.Bottom.Offset;
		}
		/// <summary>
		/// Removes the body: every node goes, the detail nodes (attributes, parameters, type)
		/// stay.
		/// </summary>
		public void RemoveAllNodes() {
			while(NodeCount > 0)
				RemoveNode((LanguageElement)Nodes[NodeCount - 1]);
		}
		public void RemoveNode(LanguageElement node) {
			if(_Nodes != null && _Nodes.Contains(node)) {
				_Nodes.Remove(node);
				OnNodeReplaced(node, null);
			}
		}
		public void RemoveDetailNode(LanguageElement node) {
			if(_DetailNodes != null && _DetailNodes.Contains(node)) {
				_DetailNodes.Remove(node);
				OnNodeReplaced(node, null);
			}
		}
		/// <summary>
		/// Puts newNode where oldNode stands among the nodes; the properties that held oldNode hold
		/// newNode (OnNodeReplaced).
		/// </summary>
		public void ReplaceNode(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceIn(_Nodes, oldNode, newNode);
		}
		public void ReplaceDetailNode(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceIn(_DetailNodes, oldNode, newNode);
		}
		/// <summary>
		/// Puts all the elements of newNodes, in order, where oldNode stands among the detail nodes.
		/// </summary>
		public void ReplaceDetailNode(LanguageElement oldNode, NodeList newNodes) {
			int index = _DetailNodes == null ? -1 : _DetailNodes.IndexOf(oldNode);
			if(index < 0)
				return;
			RemoveDetailNode(oldNode);
			for(int i = 0; i < newNodes.Count; i++)
				InsertDetailNode(index + i, (LanguageElement)newNodes[i]);
		}
		/// <summary>
		/// Puts all the elements of newNodes, in order, where oldNode stands among the nodes.
		/// </summary>
		public void ReplaceNodes(LanguageElement oldNode, NodeList newNodes) {
			int index = _Nodes == null ? -1 : _Nodes.IndexOf(oldNode);
			if(index < 0)
				return;
			RemoveNode(oldNode);
			for(int i = 0; i < newNodes.Count; i++)
				InsertNode(index + i, (LanguageElement)newNodes[i]);
		}
		void ReplaceIn(NodeList list, LanguageElement oldNode, LanguageElement newNode) {
			int index = list == null ? -1 : list.IndexOf(oldNode);
			if(index < 0)
				return;
			if(newNode == null)
				list.RemoveAt(index);
			else {
				list[index] = newNode;
				newNode.SetParent(this);
			}
			OnNodeReplaced(oldNode, newNode);
		}
		/// <summary>
		/// Called when a node or detail node of this element is replaced (newNode null: removed) and
		/// when a clone takes the copies of the original's nodes; the classes that keep a node in a
		/// property of their own (a qualifier, an operand) point the property at newNode here.
		/// </summary>
		protected virtual void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
		}
		/// <summary>
		/// Called on a fresh clone: the classes that keep lists of their parts give the clone lists
		/// of its own (CopyList), which OnNodeReplaced then points at the copied parts.
		/// </summary>
		protected virtual void CopyLists() {
		}
		protected static T CopyList<T>(T list) where T : NodeList, new() {
			if(list == null)
				return null;
			T result = new T();
			result.AddRange(list);
			return result;
		}
		protected static T Replaced<T>(T part, LanguageElement oldNode, LanguageElement newNode) where T : LanguageElement {
			return part == oldNode ? newNode as T : part;
		}
		protected static void ReplaceInList(NodeList list, LanguageElement oldNode, LanguageElement newNode) {
			int index = list == null ? -1 : list.IndexOf(oldNode);
			if(index < 0)
				return;
			if(newNode == null)
				list.RemoveAt(index);
			else
				list[index] = newNode;
		}
		/// <summary>
		/// Sets a part kept in a property (an operand, a clause) and makes it a detail node in the
		/// place of the previous one.
		/// </summary>
		protected void SetDetail<T>(ref T part, T value) where T : LanguageElement {
			T old = part;
			part = value;
			if(old != null && old != value && old.Parent == this)
				RemoveDetailNode(old);
			if(value != null && (_DetailNodes == null || !_DetailNodes.Contains(value)))
				AddDetailNode(value);
		}
		public void SetRange(SourceRange range) {
			_Range = range;
		}
		public bool IsDetailNode {
			get { return _Parent != null && _Parent._DetailNodes != null && _Parent._DetailNodes.Contains(this); }
		}
		public LanguageElement LastDetail {
			get { return DetailNodeCount == 0 ? null : (LanguageElement)_DetailNodes[_DetailNodes.Count - 1]; }
		}

		/// <summary>
		/// A copy of this node and, through the clones of its nodes and detail nodes, of its subtree.
		/// </summary>
		public LanguageElement Clone() {
			return (LanguageElement)Clone(ElementCloneOptions.Default);
		}
		public override BaseElement Clone(ElementCloneOptions options) {
			LanguageElement clone = (LanguageElement)MemberwiseClone();
			clone._Parent = null;
			clone._Nodes = null;
			clone._DetailNodes = null;
			clone.CopyLists();
			for(int i = 0; options.CloneNodes && i < NodeCount; i++) {
				LanguageElement node = (LanguageElement)_Nodes[i];
				LanguageElement copy = (LanguageElement)node.Clone(options);
				clone.AddNode(copy);
				clone.OnNodeReplaced(node, copy);
			}
			for(int i = 0; i < DetailNodeCount; i++) {
				LanguageElement node = (LanguageElement)_DetailNodes[i];
				LanguageElement copy = (LanguageElement)node.Clone(options);
				clone.AddDetailNode(copy);
				clone.OnNodeReplaced(node, copy);
			}
			return clone;
		}

		#region IElement
		/// <summary>
		/// Starts at Parent, so the element itself never matches.
		/// </summary>
		public LanguageElement GetParent(LanguageElementType type, params LanguageElementType[] types) {
			for(LanguageElement result = _Parent; result != null; result = result._Parent) {
				if(result.ElementType == type || System.Array.IndexOf(types, result.ElementType) >= 0)
					return result;
			}
			return null;
		}
		IElement IElement.GetParent(LanguageElementType type, params LanguageElementType[] types) {
			return GetParent(type, types);
		}
		IElement IElement.GetParentStatementOrVariable() {
			return GetParentStatementOrVariable();
		}
		public LanguageElement GetParentStatementOrVariable() {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent is IStatement || parent is IBaseVariable)
					return parent;
			return null;
		}
		/// <summary>
		/// Depth-first over Nodes; the first element with exactly this name wins.
		/// </summary>
		public LanguageElement FindChildByName(string name) {
			for(int i = 0; i < NodeCount; i++) {
				LanguageElement current = (LanguageElement)_Nodes[i];
				if(current.Name == name)
					return current;
				LanguageElement child = current.FindChildByName(name);
				if(child != null)
					return child;
			}
			return null;
		}
		public bool IsParentedBy(IElement element) {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent == element)
					return true;
			return false;
		}
		public IElementCollection Children {
			get {
				IElementCollection result = new IElementCollection();
				if(_Nodes != null)
					result.AddRange(_Nodes);
				return result;
			}
		}
		public IEnumerable<IElement> AllChildren {
			get {
				for(int i = 0; i < DetailNodeCount; i++)
					yield return (IElement)_DetailNodes[i];
				for(int i = 0; i < NodeCount; i++)
					yield return (IElement)_Nodes[i];
			}
		}
		public virtual IElementCollection CodeChildren { get { return Children; } }
		public LanguageElement NextSibling { get { return GetSibling(1); } }
		public LanguageElement PreviousSibling { get { return GetSibling(-1); } }
		IElement IElement.NextSibling { get { return NextSibling; } }
		IElement IElement.PreviousSibling { get { return PreviousSibling; } }
		/// <summary>
		/// The next node of the same parent; the full tree holds only code nodes among them.
		/// </summary>
		public LanguageElement NextCodeSibling { get { return NextSibling; } }
		/// <summary>
		/// True for the parts that complete the statement before them (else, catch, finally).
		/// </summary>
		public virtual bool CompletesPrevious { get { return false; } }
		LanguageElement GetSibling(int step) {
			if(_Parent == null || _Parent._Nodes == null)
				return null;
			int index = _Parent._Nodes.IndexOf(this);
			if(index < 0)
				return null;
			index += step;
			if(index < 0 || index >= _Parent._Nodes.Count)
				return null;
			return (LanguageElement)_Parent._Nodes[index];
		}
		/// <summary>
		/// Where the element is declared, as its full name gives it (Namespace.Type.Member).
		/// </summary>
		public string Location {
			get { return FullName; }
		}
		public string FullName {
			get {
				if(_Parent == null || _Parent is IProjectElement || _Parent is ISourceFile || string.IsNullOrEmpty(_Parent.FullName))
					return Name;
				return _Parent.FullName + '.' + Name;
			}
		}
		public string RootNamespaceFullName {
			get {
				IProjectElement project = Project;
				if(project == null || !project.HasRootNamespace)
					return FullName;
				string fullName = FullName;
				return string.IsNullOrEmpty(fullName) ? project.RootNamespace : project.RootNamespace + "." + fullName;
			}
		}
		public ITypeElement ParentType {
			get {
				return GetParent(LanguageElementType.Class, LanguageElementType.ManagedClass, LanguageElementType.InterfaceClass, LanguageElementType.ValueClass,
					LanguageElementType.Interface, LanguageElementType.ManagedStruct, LanguageElementType.InterfaceStruct, LanguageElementType.Structure,
					LanguageElementType.Struct, LanguageElementType.Module, LanguageElementType.Delegate, LanguageElementType.Enum, LanguageElementType.Enumeration,
					LanguageElementType.Union) as ITypeElement;
			}
		}
		public IEventElement ParentEvent { get { return GetParent(LanguageElementType.Event) as IEventElement; } }
		public IMemberElement ParentMember { get { return GetParent(LanguageElementType.Method, LanguageElementType.Property, LanguageElementType.Event) as IMemberElement; } }
		public IMethodElement ParentMethod { get { return GetParent(LanguageElementType.Method) as IMethodElement; } }
		public IPropertyElement ParentProperty { get { return GetParent(LanguageElementType.Property) as IPropertyElement; } }
		public INamespaceElement ParentNamespace { get { return GetParent(LanguageElementType.Namespace) as INamespaceElement; } }
		static readonly LanguageElementType[] MethodOrAccessorTypes = {
			LanguageElementType.Method, LanguageElementType.Getter, LanguageElementType.Setter, LanguageElementType.Add,
			LanguageElementType.Remove, LanguageElementType.Raise, LanguageElementType.Get, LanguageElementType.Set,
			LanguageElementType.EventAdd, LanguageElementType.EventRemove
		};
		public IElement ParentMethodOrAccessor {
			get {
				LanguageElementType type = ElementType;
				if(System.Array.IndexOf(MethodOrAccessorTypes, type) >= 0)
					return this;
				return GetParent(MethodOrAccessorTypes[0], MethodOrAccessorTypes);
			}
		}
		public IElement ParentMethodOrPropertyOrEvent { get { return (IElement)ParentMethod ?? (IElement)ParentProperty ?? ParentEvent; } }
		public virtual IProjectElement Project {
			get {
				IProjectElement project = GetParent(LanguageElementType.Project) as IProjectElement;
				if(project != null)
					return project;
				ISourceFile file = GetParent(LanguageElementType.SourceFile) as ISourceFile;
				return file != null ? file.Project : null;
			}
		}
		/// <summary>
		/// A project's solution is its parent (null when it has none); any other element's is its project's.
		/// </summary>
		public virtual ISolutionElement Solution {
			get {
				IProjectElement project = Project;
				if(project == this)
					return _Parent as ISolutionElement;
				return project != null ? project.Solution : null;
			}
		}
		public IAssemblyModel AssemblyModel {
			get {
				for(IElement parent = _Parent; parent != null; parent = parent.Parent)
					if(parent is IAssemblyModel)
						return (IAssemblyModel)parent;
				return null;
			}
		}
		public ISourceFile FirstFile { get { return this as ISourceFile ?? GetParent(LanguageElementType.SourceFile) as ISourceFile; } }
		public TextRange FirstRange { get { return new TextRange(_Range.Start, _Range.End); } }
		public TextRange FirstNameRange { get { return new TextRange(_NameRange.Start, _NameRange.End); } }
		public bool InReferencedAssembly { get { return AssemblyModel != null; } }
		public bool IsMember() { return (this is IMemberElement) && !(this is ITypeElement); }
		bool IElement.IsMember { get { return IsMember(); } }
		public bool IsTypeOrNamespace() { return ElementFilters.IsTypeOrNamespace(this); }
		public bool IsNestedType { get { return (this is ITypeElement) && (ParentType != null); } }
		public virtual bool IsTypeDeclaration { get { return false; } }
		public virtual bool IsFakeNode { get { return _IsFakeNode; } }
		/// <summary>
		/// Whether the editor's outlining shows the element expanded; until it says so, the editor's collapsed
		/// regions decide whether the element's lines show.
		/// </summary>
		public bool Expanded { get; set; }
		/// <summary>
		/// Marks a node that the parser made up rather than read from the code.
		/// </summary>
		public void SetFakeFlag(bool isFake) {
			_IsFakeNode = isFake;
		}
		/// <summary>
		/// The file the node stands in; null for a node outside a file.
		/// </summary>
		public SourceFile FileNode {
			get { return this as SourceFile ?? GetParent(LanguageElementType.SourceFile) as SourceFile; }
		}
		/// <summary>
		/// The document the node's file is open in; null when it isn't open.
		/// </summary>
		public IDocument Document {
			get {
				SourceFile file = FileNode;
				return file == null ? null : file.Document;
			}
		}
		/// <summary>
		/// The number of ancestors (0 for a root).
		/// </summary>
		public int LevelsDeep {
			get {
				int result = 0;
				for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
					result++;
				return result;
			}
		}
		/// <summary>
		/// True when this node is an ancestor of the element.
		/// </summary>
		public bool Parents(LanguageElement element) {
			for(LanguageElement parent = element == null ? null : element._Parent; parent != null; parent = parent._Parent)
				if(parent == this)
					return true;
			return false;
		}
		public bool IsSibling(LanguageElement element) {
			return element != null && element != this && _Parent != null && element._Parent == _Parent;
		}
		/// <summary>
		/// The node's range holds the range or point.
		/// </summary>
		public bool Contains(SourceRange range) {
			return _Range.Contains(range);
		}
		public bool Contains(SourcePoint point) {
			return _Range.Contains(point);
		}
		public LanguageElement FirstChild {
			get { return NodeCount == 0 ? null : (LanguageElement)_Nodes[0]; }
		}
		/// <summary>
		/// The first of the nodes of the element type; null when none is.
		/// </summary>
		public LanguageElement FindChildByElementType(LanguageElementType type) {
			for(int i = 0; i < NodeCount; i++) {
				LanguageElement node = (LanguageElement)_Nodes[i];
				if(node.ElementType == type)
					return node;
			}
			return null;
		}
		public LanguageElement GetNextCodeElementSibling() {
			return NextSibling;
		}
		public LanguageElement GetPreviousCodeElementSibling() {
			return PreviousSibling;
		}
		/// <summary>
		/// The type (class, interface, struct, module) the node stands in.
		/// </summary>
		public TypeDeclaration GetParentClassInterfaceStructOrModule() {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent is TypeDeclaration)
					return (TypeDeclaration)parent;
			return null;
		}
		public Method GetParentMethod() {
			return GetParent(LanguageElementType.Method) as Method;
		}
		public Property GetParentProperty() {
			return GetParent(LanguageElementType.Property) as Property;
		}
		public Event GetParentEvent() {
			return GetParent(LanguageElementType.Event) as Event;
		}
		/// <summary>
		/// The event accessor (add, remove) the node stands in.
		/// </summary>
		public Accessor GetParentEventAccessor() {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent is EventAccessor)
					return (Accessor)parent;
			return null;
		}
		/// <summary>
		/// The node among this node's nodes whose range holds the point; null when none does.
		/// </summary>
		public LanguageElement GetChildAt(SourcePoint point) {
			for(int i = 0; i < NodeCount; i++) {
				LanguageElement node = (LanguageElement)_Nodes[i];
				if(node.Range.Contains(point))
					return node;
			}
			return null;
		}
		/// <summary>
		/// The innermost node of the subtree whose range holds the point: this node when none of
		/// its parts does, null when the point is outside its range.
		/// </summary>
		public LanguageElement GetNodeAt(SourcePoint point) {
			if(!Range.Contains(point))
				return null;
			LanguageElement result = GetNodeAt(_DetailNodes, point) ?? GetNodeAt(_Nodes, point);
			return result ?? this;
		}
		static LanguageElement GetNodeAt(NodeList list, SourcePoint point) {
			if(list == null)
				return null;
			for(int i = 0; i < list.Count; i++) {
				LanguageElement node = ((LanguageElement)list[i]).GetNodeAt(point);
				if(node != null)
					return node;
			}
			return null;
		}
		/// <summary>
		/// Takes the element out of its parent, from the nodes or the detail nodes.
		/// </summary>
		public static void RemoveChildElement(LanguageElement element) {
			LanguageElement parent = element == null ? null : element._Parent;
			if(parent == null)
				return;
			if(parent._Nodes != null && parent._Nodes.Contains(element))
				parent.RemoveNode(element);
			else
				parent.RemoveDetailNode(element);
			element._Parent = null;
		}

		IElement IElement.Parent { get { return _Parent; } }
		IElement IElement.Clone() { return Clone(); }
		IElement IElement.Clone(ElementCloneOptions options) { return (IElement)Clone(options); }
		LanguageElement IElement.ToLanguageElement() { return this; }
		/// <summary>
		/// Visits the code children in order.
		/// </summary>
		void IElement.Accept(IElementVisitor visitor) {
			for(int i = 0; i < NodeCount; i++)
				visitor.Visit((IElement)_Nodes[i]);
		}
		/// <summary>
		/// A declaration is its own declaration; reference nodes resolve theirs.
		/// </summary>
		public virtual IElement GetDeclaration() { return this; }
		/// <summary>
		/// The declaration; with restore a lite declaration (from the symbol cache) is given as the full-tree node it
		/// was built from, as LiteModelUtils.GetDeclaration gives it.
		/// </summary>
		public IElement GetDeclaration(bool restore) {
			IElement declaration = GetDeclaration();
			if(restore && declaration is LiteElement && !declaration.InReferencedAssembly) {
				IElement restored = declaration.ToLanguageElement();
				if(restored != null)
					return restored;
			}
			return declaration;
		}
		IElement IElement.GetDeclaration(bool restore) { return GetDeclaration(restore); }
		IElementCollection IElement.FindAllReferences() { return LiteModelUtils.FindAllReferences(this); }
		IElementCollection IElement.FindAllReferences(IElement scope) { return LiteModelUtils.FindAllReferences(scope, this); }
		IElement IElement.FindChildByName(string name) { return FindChildByName(name); }
		/// <summary>
		/// The file the node stands in (none for a node outside a file).
		/// </summary>
		ISourceFileCollection IElement.Files {
			get {
				LiteSourceFileCollection files = new LiteSourceFileCollection();
				if(FileNode != null)
					files.Add(FileNode);
				return files;
			}
		}
		/// <summary>
		/// A full-tree element stands in one place: Ranges holds its Range, NameRanges its NameRange.
		/// </summary>
		public ITextRangeCollection Ranges { get { return ToCollection(FirstRange); } }
		public ITextRangeCollection NameRanges { get { return ToCollection(FirstNameRange); } }
		static TextRangeCollection ToCollection(TextRange range) {
			TextRangeCollection result = new TextRangeCollection();
			result.Add(range);
			return result;
		}
		#endregion

		#region IElementModifier
		public void SetName(string name) {
			Name = name;
		}
		void IElementModifier.SetParent(IElement parent) {
			SetParent(parent as LanguageElement);
		}
		void IElementModifier.InsertChild(int index, IElement child) {
			InsertNode(index, (LanguageElement)child);
		}
		void IElementModifier.ReplaceChild(IElement oldNode, IElement newNode) {
			ReplaceNode((LanguageElement)oldNode, (LanguageElement)newNode);
		}
		/// <summary>
		/// Full-tree nodes are never fake; the flag belongs to the lite elements.
		/// </summary>
		void IElementModifier.SetFakeNode(bool isFakeNode) {
		}
		#endregion
	}
}
