namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The walks of the full tree by position and by kind that the source-model services make: the
	/// node at or before a point, the next node in document order, the nearest element of a kind.
	/// </summary>
	public abstract partial class LanguageElement {
		/// <summary>
		/// True for a node that declares a name that code can refer to (a member, a variable, a #define).
		/// </summary>
		public virtual bool DeclaresIdentifier {
			get { return this is Member || this is Namespace; }
		}
		/// <summary>
		/// The name of the declared type; empty for a node that declares none.
		/// </summary>
		public virtual string GetTypeName() {
			Member member = this as Member;
			return member == null || member.MemberType == null ? string.Empty : member.MemberType;
		}
		/// <summary>
		/// The parse found errors in the node's code.
		/// </summary>
		public bool HasErrors { get; set; }
		public void SetEnd(SourcePoint end) {
			_Range = new SourceRange(_Range.Start, end);
		}
		/// <summary>
		/// The document the node stands in: itself when it is one, else its nearest parent document.
		/// </summary>
		public VisualStudioDocument GetParentDocument() {
			return GetSelfOrParent<VisualStudioDocument>();
		}
		/// <summary>
		/// The roots of the regions and compiler directives and the strings of the node's file; null outside a file.
		/// </summary>
		public void GetSourceFileSupportLists(out RegionDirective regions, out TextStringCollection strings, out CompilerDirective directives) {
			SourceFile file = FileNode;
			regions = file == null ? null : file.RegionRootNode;
			strings = file == null ? null : file.TextStrings;
			directives = file == null ? null : file.CompilerDirectiveRootNode;
		}
		/// <summary>
		/// The place of the node among its parent's nodes; -1 without a parent.
		/// </summary>
		public int Index {
			get { return _Parent == null || _Parent._Nodes == null ? -1 : _Parent._Nodes.IndexOf(this); }
		}
		/// <summary>
		/// A type, or a member of a type or of a namespace, takes a documentation comment.
		/// </summary>
		public bool CanBeDocumented {
			get { return this is Member && (_Parent is TypeDeclaration || _Parent is Namespace || _Parent is SourceFile); }
		}
		public LanguageElement GetElementThatCanBeDocumented() {
			for(LanguageElement element = this; element != null; element = element._Parent)
				if(element.CanBeDocumented)
					return element;
			return null;
		}
		/// <summary>
		/// The nearest parent method or property accessor; the nearest method, property or event.
		/// </summary>
		public LanguageElement GetParentMethodOrPropertyAccessor() {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent is Method || parent is PropertyAccessor)
					return parent;
			return null;
		}
		public LanguageElement GetParentMethodOrPropertyOrEvent() {
			for(LanguageElement parent = _Parent; parent != null; parent = parent._Parent)
				if(parent is Method || parent is Property || parent is Event)
					return parent;
			return null;
		}
		/// <summary>
		/// The node's nodes, in order.
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator() {
			return InnerNodes.GetEnumerator();
		}
		public int StartLine { get { return _Range.Start.Line; } }
		public int StartOffset { get { return _Range.Start.Offset; } }
		/// <summary>
		/// The range the node's own code takes; the full tree keeps no other range for it.
		/// </summary>
		public SourceRange InternalRange { get { return _Range; } }
		/// <summary>
		/// The range of the node with its whole block.
		/// </summary>
		public SourceRange GetFullBlockRange() {
			ParentingStatement statement = this as ParentingStatement;
			if(statement != null && !statement.BlockRange.IsEmpty && _Range.End < statement.BlockRange.End)
				return new SourceRange(_Range.Start, statement.BlockRange.End);
			return _Range;
		}
		/// <summary>
		/// The range of the node with its whole block, for the block parts named; the tree keeps
		/// no range of those parts apart from the block's.
		/// </summary>
		public SourceRange GetFullBlockRange(BlockElements elements) {
			return GetFullBlockRange();
		}
		/// <summary>
		/// The element's range lies in this node's range.
		/// </summary>
		public bool Contains(LanguageElement element) {
			return element != null && Contains(element.Range);
		}
		public bool Contains(int line, int offset) {
			return Contains(new SourcePoint(line, offset));
		}
		public LanguageElement GetChildAt(int line, int offset) {
			return GetChildAt(new SourcePoint(line, offset));
		}
		public LanguageElement GetNodeAt(int line, int offset) {
			return GetNodeAt(new SourcePoint(line, offset));
		}
		public LanguageElement LastChild {
			get { return NodeCount == 0 ? null : (LanguageElement)_Nodes[NodeCount - 1]; }
		}
		public LanguageElement PreviousCodeSibling { get { return PreviousSibling; } }
		/// <summary>
		/// The next sibling that stands alone: the parts that complete the statement before them
		/// (else, catch, finally) are passed over.
		/// </summary>
		public LanguageElement NextStandaloneCodeSibling() {
			LanguageElement sibling = NextSibling;
			while(sibling != null && sibling.CompletesPrevious)
				sibling = sibling.NextSibling;
			return sibling;
		}
		/// <summary>
		/// The last of the nodes that start before the point; null when none does.
		/// </summary>
		public LanguageElement GetChildBefore(int line, int offset) {
			SourcePoint point = new SourcePoint(line, offset);
			LanguageElement result = null;
			for(int i = 0; i < NodeCount; i++) {
				LanguageElement node = (LanguageElement)_Nodes[i];
				if(!(node.Range.Start < point))
					break;
				result = node;
			}
			return result;
		}
		/// <summary>
		/// The first sibling after this node that starts at or after the point.
		/// </summary>
		public LanguageElement GetSiblingAfter(int line, int offset) {
			SourcePoint point = new SourcePoint(line, offset);
			LanguageElement sibling = NextSibling;
			while(sibling != null && sibling.Range.Start < point)
				sibling = sibling.NextSibling;
			return sibling;
		}
		/// <summary>
		/// The next node in document order: the first node, else the next sibling of this node or
		/// of the nearest parent that has one.
		/// </summary>
		public LanguageElement NextNode {
			get {
				if(NodeCount > 0)
					return FirstChild;
				for(LanguageElement element = this; element != null; element = element._Parent) {
					LanguageElement sibling = element.NextSibling;
					if(sibling != null)
						return sibling;
				}
				return null;
			}
		}
		/// <summary>
		/// The innermost parenting statement (a block) whose range holds the point.
		/// </summary>
		public ParentingStatement GetNearestParentingStatement(SourcePoint point) {
			LanguageElement node = GetNodeAt(point);
			for(; node != null; node = node._Parent)
				if(node is ParentingStatement)
					return (ParentingStatement)node;
			return null;
		}
		/// <summary>
		/// True when code in scope can see this node: scope stands in the node's parent.
		/// </summary>
		public bool IsVisibleFrom(LanguageElement scope) {
			if(scope == null || _Parent == null)
				return false;
			for(LanguageElement element = scope; element != null; element = element._Parent)
				if(element == _Parent)
					return true;
			return false;
		}
		/// <summary>
		/// This node or its nearest parent of the type; null when there is none.
		/// </summary>
		T GetSelfOrParent<T>() where T : LanguageElement {
			for(LanguageElement element = this; element != null; element = element._Parent)
				if(element is T)
					return (T)element;
			return null;
		}
		public Method GetMethod() { return GetSelfOrParent<Method>(); }
		public Property GetProperty() { return GetSelfOrParent<Property>(); }
		public PropertyAccessor GetPropertyAccessor() { return GetSelfOrParent<PropertyAccessor>(); }
		public Event GetEvent() { return GetSelfOrParent<Event>(); }
		public EventAccessor GetEventAccessor() { return GetSelfOrParent<EventAccessor>(); }
		public Class GetClass() { return GetSelfOrParent<Class>(); }
		public Struct GetStruct() { return GetSelfOrParent<Struct>(); }
		public Interface GetInterface() { return GetSelfOrParent<Interface>(); }
		public Namespace GetNamespace() { return GetSelfOrParent<Namespace>(); }
		public ManagedClass GetManagedClass() { return GetSelfOrParent<ManagedClass>(); }
		public ValueClass GetValueClass() { return GetSelfOrParent<ValueClass>(); }
		public InterfaceClass GetInterfaceClass() { return GetSelfOrParent<InterfaceClass>(); }
		public ManagedStruct GetManagedStruct() { return GetSelfOrParent<ManagedStruct>(); }
		public ValueStruct GetValueStruct() { return GetSelfOrParent<ValueStruct>(); }
		public InterfaceStruct GetInterfaceStruct() { return GetSelfOrParent<InterfaceStruct>(); }
		/// <summary>
		/// The anonymous method or lambda the node stands in.
		/// </summary>
		public LanguageElement GetAnonymousExpression() {
			for(LanguageElement element = this; element != null; element = element._Parent)
				if(element is AnonymousMethodExpression || element is LambdaExpression)
					return element;
			return null;
		}
	}
	/// <summary>
	/// A property's get or set accessor.
	/// </summary>
	public abstract class PropertyAccessor : Accessor {
	}
}
