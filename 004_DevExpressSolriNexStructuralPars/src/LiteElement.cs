/*
 * Abstract base for the lightweight syntax-tree nodes: it keeps the parent link, walks ancestors
 * to find enclosing types, members, namespaces, projects and assembly models, and builds names
 * from the parent chain. Subclasses supply children in two ways: Accept feeds a collector visitor
 * for Children, and GetAllChildren feeds AllChildren. Serialization writes each element as a type
 * byte, a name string and then the subclass data, and Read reverses this by creating an instance
 * from the type byte through a registry before filling it. Collections are written as a count, a
 * collection type byte and the elements, and the type byte is left out when the count is zero.
 */
using System;
using System.IO;
using System.Collections;
using System.Diagnostics;
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LiteElement : IElement, ICloneable, IElementModifier {
		#region Fields
		/// <summary>
		/// Changed only by SetParent; subclasses call it when they attach a child.
		/// </summary>
		private IElement _Parent;
		#endregion

		#region Abstract Methods
		protected abstract void Accept(IElementVisitor visitor);
		protected abstract IEnumerable<IElement> GetAllChildren();
		public abstract void ReplaceChild(LiteElement oldElement, LiteElement newElement);
		public abstract void AddLocation(SourceFile file, TextRange range, TextRange nameRange);
		public abstract void RemoveLocation(SourceFile file);
		public abstract void RemoveLocationAt(int index);
		#endregion

		#region Properties
		public abstract ISourceFile FirstFile { get; }
		public abstract TextRange FirstRange { get; }
		public abstract TextRange FirstNameRange { get; }
		public abstract LanguageElementType ElementType { get; }
		public abstract int ImageIndex { get; }
		#endregion.

		#region Methods
		object ICloneable.Clone() { return Clone(); }
		IElement IElement.Clone() { return Clone(); }
		IElement IElement.Clone(ElementCloneOptions options) { return Clone(options); }
		void IElement.Accept(IElementVisitor visitor) { Accept(visitor); }
		IElement IElement.GetDeclaration() { return LiteModelUtils.GetDeclaration(this); }
		IElement IElement.GetDeclaration(bool restore) { return LiteModelUtils.GetDeclaration(this, restore); }
		LanguageElement IElement.ToLanguageElement() {
			// Elements under an assembly model are built by the converter; all others are restored
			// through the restorer.
			if(InReferencedAssembly)
				return ElementConverter.Build(this);
			return LanguageElementRestorer.ConvertToLanguageElement(this);
		}
		IElementCollection IElement.FindAllReferences() { return LiteModelUtils.FindAllReferences(this); }
		IElementCollection IElement.FindAllReferences(IElement scope) {
			return LiteModelUtils.FindAllReferences(scope, this);
		}
		/// <summary>
		/// Scans the parent's AllChildren by reference. The first child gets null because previous
		/// is still null when it matches, and an element not found among its parent's children also
		/// gets null.
		/// </summary>
		IElement GetPreviousSibling() {
			IElement parent = this.Parent;
			if(parent == null)
				return null;
			IEnumerable<IElement> children = parent.AllChildren;
			if(children == null)
				return null;
			IElement previous = null;
			foreach(IElement current in children) {
				if(current == this)
					return previous;
				previous = current;
			}
			return null;
		}
		/// <summary>
		/// Returns the item that follows the match; when this element is the last child the loop
		/// ends and null is returned.
		/// </summary>
		IElement GetNextSibling() {
			IElement parent = this.Parent;
			if(parent == null)
				return null;
			IEnumerable<IElement> children = parent.AllChildren;
			if(children == null)
				return null;
			IElement previous = null;
			foreach(IElement current in children) {
				if(previous == this)
					return current;
				previous = current;
			}
			return null;
		}
		protected virtual void CloneDataFrom(LiteElement source, ElementCloneOptions options) { }
		protected virtual string GetSignaturePart() { return LiteModelUtils.GetSignaturePart(this); }
		/// <summary>
		/// Makes this element the parent of every LiteElement in the list and skips items of other
		/// types.
		/// </summary>
		protected void SetParent(NodeList list) {
			Debug.Assert(!(this is LiteChildCollection));
			if(list == null)
				return;
			int count = list.Count;
			for(int i = 0; i < list.Count; i++) {
				LiteElement current = list[i] as LiteElement;
				if(current != null)
					current.SetParent(this);
			}
		}
		/// <summary>
		/// Uses the parent's Children list, unlike the sibling properties, which use AllChildren.
		/// For example, index 2 with step -1 gives index 1, and a result outside 0 to Count-1 gives
		/// null.
		/// </summary>
		protected IElement GetSibling(int step) {
			IElement parent = this.Parent;
			if(parent == null)
				return null;
			IElementCollection siblings = parent.Children;
			if(siblings == null)
				return null;
			int indexInParent = siblings.IndexOf(this);
			if(indexInParent < 0)
				return null;
			int index = indexInParent + step;
			if((index < 0) || (index >= siblings.Count))
				return null;
			return siblings[index];
		}
		/// <summary>
		/// Insertion happens only when CodeChildren is a real collection; null or
		/// IElementCollection.Empty leave the tree unchanged, and a child that is not a LiteElement
		/// is ignored.
		/// </summary>
		protected virtual void InsertChild(int index, IElement child) {
			LiteElement childElement = child as LiteElement;
			if(childElement == null)
				return;
			IElementCollection children = this.CodeChildren;
			if((children != null) && (children != IElementCollection.Empty)) {
				children.Insert(index, childElement);
				childElement.SetParent(this);
			}
		}
		public virtual void AddChild(LiteElement element) { }
		public void SetParent(IElement parent) { _Parent = parent; }
		#endregion

		#region IElementModifier implementation
		void IElementModifier.SetName(string name) { Name = name; }
		void IElementModifier.InsertChild(int index, IElement child) { InsertChild(index, child);}
		#endregion
		#region Api.Members for IElement
		#region Related elements
		/// <summary>
		/// Starts from the parent, never from this element, and returns the nearest ancestor whose
		/// type is type or any of types. Returns null when the root is reached without a match.
		/// </summary>
		public IElement GetParent(LanguageElementType type, params LanguageElementType[] types) {
			IElement result = Parent;
			while(result != null) {
				if(result.ElementType == type)
					return result;
				else {
					int count = types.Length;
					for(int i = 0; i < count; i++)
						if(result.ElementType == types[i])
							return result;
				}
				result = result.Parent;
			}
			return null;
		}
		/// <summary>
		/// Recurses through the ancestors until one is a statement or a base variable.
		/// </summary>
		public IElement GetParentStatementOrVariable() {
			IElement parent = Parent;
			if(parent == null)
				return null;
			if((parent is IStatement) || (parent is IBaseVariable))
				return parent;
			return parent.GetParentStatementOrVariable();
		}
		/// <summary>
		/// Searches depth first: each child is checked, then its whole subtree, before the next
		/// child, and the first exact name match wins.
		/// </summary>
		public IElement FindChildByName(string name) {
			for(int i = 0; i < this.Children.Count; i++) {
				IElement current = Children[i];
				if(current.Name == name)
					return current;
				IElement child = current.FindChildByName(name);
				if(child != null)
					return child;
			}
			return null;
		}
		public bool IsParentedBy(IElement element) {
			IElement parentElement = Parent;
			while(parentElement != null) {
				if(parentElement == element)
					return true;
				parentElement = parentElement.Parent;
			}
			return false;
		}
		/// <summary>
		/// Returns the nearest ancestor that is an assembly model; InReferencedAssembly depends on
		/// this result being non-null.
		/// </summary>
		public IAssemblyModel GetAssemblyModel() {
			IElement parentElement = Parent;
			while(parentElement != null) {
				if(parentElement is IAssemblyModel)
					return parentElement as IAssemblyModel;
				else
					parentElement = parentElement.Parent;
			}
			return null;
		}
		#endregion
		#region Others
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void SetFakeFlag(bool isFakeNode) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual LiteElement Clone() {
			return Clone(ElementCloneOptions.Default);
		}
		/// <summary>
		/// Returns null here; subclasses that support cloning override it and copy their state
		/// through CloneDataFrom.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual LiteElement Clone(ElementCloneOptions options) {
			return null;
		}
		#endregion
		#endregion
		#region Serialization
		/// <summary>
		/// Format: an Int32 count, then, for a non-empty list, a byte collection type and each
		/// element in order. ReadElements reads the same layout and stops after the count when it
		/// is zero.
		/// </summary>
		internal static void Write(BinaryWriter writer, ISerializableCollection list) {
			if(list == null || list.Count == 0) {
				writer.Write(0);
				return;
			}
			int count = list.Count;
			writer.Write(count);
			writer.Write((byte)list.CollectionType);
			foreach(object element in list) {
				LiteElement serializable = element as LiteElement;
				serializable.Write(writer);
			}
		}
		protected virtual void WriteElementType(LiteElement element, BinaryWriter writer) {
			writer.Write((byte)LiteElementRegistry.GetElementType(element));
		}
		protected void WriteElementName(LiteElement element, BinaryWriter writer) {
			writer.Write(element.Name);
		}
		/// <summary>
		/// Writes four Int32 values in the order start line, start offset, end line, end offset,
		/// which is the order ReadRange expects.
		/// </summary>
		protected void WriteRange(BinaryWriter writer, TextRange range) {
			writer.Write(range.Start.Line);
			writer.Write(range.Start.Offset);
			writer.Write(range.End.Line);
			writer.Write(range.End.Offset);
		}
		protected void WriteRanges(BinaryWriter writer, TextRangeCollection ranges) {
			int count = (ranges != null ? ranges.Count : 0);
			writer.Write(count);
			for(int i = 0; i < count; i++)
				WriteRange(writer, ranges[i]);
		}
		protected void WriteFile(BinaryWriter writer, ISourceFile file) {
			LiteDataWriter literWriter = writer as LiteDataWriter;
			if(literWriter == null)
				return;
			literWriter.WriteFile(file);
		}
		/// <summary>
		/// When the writer is not a LiteDataWriter, the count is written as 0 because WriteFile
		/// would write nothing, so the reader must not expect any files.
		/// </summary>
		protected void WriteFiles(BinaryWriter writer, LiteSourceFileCollection files) {
			int count = (files != null ? files.Count : 0); 
			LiteDataWriter literWriter = writer as LiteDataWriter;
			if(literWriter == null)
				count = 0;
			writer.Write(count);
			for(int i = 0; i < count; i++)
				WriteFile(writer, files[i] as ISourceFile);
		}
		public virtual void WriteData(BinaryWriter writer) { }
		/// <summary>
		/// The type byte comes first so Read can create the right instance, then the name, then the
		/// subclass data. Each ReadData override must read in the order its WriteData writes.
		/// </summary>
		public virtual void Write(BinaryWriter writer) {
			WriteElementType(this, writer);
			WriteElementName(this, writer);
			WriteData(writer);
		}
		/// <summary>
		/// A null element is written as the None type byte alone, and Read turns that back into
		/// null.
		/// </summary>
		public static void Write(BinaryWriter writer, LiteElement element) { 
			if(element == null) {
				writer.Write((byte)LiteElementType.None);
				return;
			}
			element.Write(writer);
		}
		static LiteElement CreateInstance(LiteElementType elementType) {
			return LiteElementRegistry.CreateInstance(elementType);
		}
		static LiteElementType ReadElementType(BinaryReader reader) {
			return (LiteElementType)reader.ReadByte();
		}
		protected static string ReadElementName(BinaryReader reader) { return reader.ReadString(); }
		/// <summary>
		/// Items are parented to the given parent rather than to this element. When count is 0, the
		/// collection argument keeps whatever value it already had.
		/// </summary>
		internal static void ReadElements<T>(ref T collection, LiteElement parent, BinaryReader reader, SourceFile parsedFile) where T : class, ISerializableCollection {
			int count = reader.ReadInt32();
			if(count == 0)
				return;
			CollectionType type = (CollectionType)reader.ReadByte();
			collection = LiteCollectionRegistry.CreateInstance(type, count) as T;
			for(int i = 0; i < count; i++) {
				LiteElement item = Read(reader, parsedFile);
				LiteElementHelper.AddElement(parent, collection, item);
			}
		}
		protected virtual void ReadElements<T>(ref T collection, BinaryReader reader) where T : class, ISerializableCollection {
			this.ReadElements(ref collection, reader, null);
		}
		protected virtual void ReadElements<T>(ref T collection, BinaryReader reader, SourceFile parsedFile) where T : class, ISerializableCollection {
			int count = reader.ReadInt32();
			if(count == 0)
				return;
			CollectionType type = (CollectionType)reader.ReadByte();
			collection = LiteCollectionRegistry.CreateInstance(type, count) as T;
			for(int i = 0; i < count; i++) {
				LiteElement item = Read(reader, parsedFile);
				LiteElementHelper.AddElement(this, collection, item);
			}
		}
		/// <summary>
		/// Works like ReadElements, except that every item is read with no parsed file.
		/// </summary>
		protected virtual void ReadMemberElements<T>(ref T collection, BinaryReader reader) where T : class, ISerializableCollection {
			int count = reader.ReadInt32();
			if(count == 0)
				return;
			CollectionType type = (CollectionType)reader.ReadByte();
			collection = LiteCollectionRegistry.CreateInstance(type, count) as T;
			for(int i = 0; i < count; i++) {
				LiteElement item = Read(reader, null);
				LiteElementHelper.AddElement(this, collection, item);
			}
		}
		protected ISourceFile ReadFile(BinaryReader reader) {
			LiteDataReader dataReader = reader as LiteDataReader;
			if(dataReader == null)
				return null;
			return dataReader.ReadFile();
		}
		/// <summary>
		/// Files that read as null, as happens when the reader is not a LiteDataReader, are
		/// skipped, so the result can hold fewer than count items.
		/// </summary>
		protected LiteSourceFileCollection ReadFiles(BinaryReader reader) {
			int count = reader.ReadInt32();
			LiteSourceFileCollection files = new LiteSourceFileCollection(count);
			for(int i = 0; i < count; i++) {
				ISourceFile file = ReadFile(reader);
				if(file != null)
					files.Add(file);
			}
			return files;
		}
		protected TextRange ReadRange(BinaryReader reader) {
			int startLine = reader.ReadInt32();
			int startOffset = reader.ReadInt32();
			int endLine = reader.ReadInt32();
			int endOffset = reader.ReadInt32();
			// Four zeros map back to TextRange.Empty. For example, a written 0,0,0,0 reads as
			// Empty, while 1,0,1,5 becomes a real range.
			if(startLine == 0 && startOffset == 0 && endLine == 0 && endOffset == 0)
				return TextRange.Empty;
			return new TextRange(startLine, startOffset, endLine, endOffset);
		}
		protected TextRangeCollection ReadRanges(BinaryReader reader) {
			int count = reader.ReadInt32();
			TextRangeCollection ranges = new TextRangeCollection(count);
			for(int i = 0; i < count; i++) {
				TextRange range = ReadRange(reader);
				ranges.Add(range);
			}
			return ranges;
		}
		public virtual void ReadData(BinaryReader reader) { }
		/// <summary>
		/// The file is attached before ReadData so that subclass readers can pass FirstSourceFile
		/// to the nested elements they read.
		/// </summary>
		public static LiteElement Read(BinaryReader reader, SourceFile parsedFile) {
			LiteElementType elementType = ReadElementType(reader);
			if(elementType == LiteElementType.None)
				return null;
			LiteElement element = CreateInstance(elementType);
			element.Name = ReadElementName(reader);
			LiteSolidElement solidElement = element as LiteSolidElement;
			if(solidElement != null)
				solidElement.SetFile(parsedFile);
			element.ReadData(reader);
			return element;
		}
		public static LiteElement Read(BinaryReader reader) {
			return Read(reader, null);
		}
		#endregion
		#region Properties
		#region IElement Implementation
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsFakeNode { get { return false; } }
		public virtual string Name { get { return String.Empty; } set { } }
		public IElement Parent { get { return _Parent; } }
		/// <summary>
		/// Nearest ancestor of any class, struct, interface, module, delegate, enum or union kind.
		/// </summary>
		public ITypeElement ParentType { get { return GetParent(LanguageElementType.Class, LanguageElementType.ManagedClass, LanguageElementType.InterfaceClass, LanguageElementType.ValueClass,
			LanguageElementType.Interface, LanguageElementType.ManagedStruct, LanguageElementType.InterfaceStruct, LanguageElementType.Structure,
			LanguageElementType.Module, LanguageElementType.Delegate, LanguageElementType.Enum, LanguageElementType.Union) as ITypeElement; } }
		public IEventElement ParentEvent { get { return GetParent(LanguageElementType.Event) as IEventElement; } }
		public IMemberElement ParentMember { get { return GetParent(LanguageElementType.Method, LanguageElementType.Property, LanguageElementType.Event) as IMemberElement; } }
		public IMethodElement ParentMethod { get { return GetParent(LanguageElementType.Method) as IMethodElement; } }
		public IPropertyElement ParentProperty { get { return GetParent(LanguageElementType.Property) as IPropertyElement; } }
		public INamespaceElement ParentNamespace { get { return GetParent(LanguageElementType.Namespace) as INamespaceElement; } }
		public IElement ParentMethodOrAccessor {
			get {
				// An element that is itself a method or accessor returns itself; otherwise the
				// nearest method or accessor ancestor is returned.
				if((ElementType == LanguageElementType.Method) || (ElementType == LanguageElementType.Getter) || (ElementType == LanguageElementType.Setter)
					|| (ElementType == LanguageElementType.Add) || (ElementType == LanguageElementType.Remove) || (ElementType == LanguageElementType.Raise))
					return this;
				return GetParent(LanguageElementType.Method, LanguageElementType.Getter, LanguageElementType.Setter, LanguageElementType.Add, LanguageElementType.Remove, LanguageElementType.Raise);
			}
		}
		/// <summary>
		/// The lookups run in a fixed order, so any method ancestor wins over a nearer property or
		/// event.
		/// </summary>
		public IElement ParentMethodOrPropertyOrEvent { get { return (IElement)ParentMethod ?? (IElement)ParentProperty ?? ParentEvent; } }
		/// <summary>
		/// A project ancestor wins; otherwise the result is the project of the enclosing source
		/// file, or null if there is neither.
		/// </summary>
		public IProjectElement Project { get { IProjectElement project; if((project = GetParent(LanguageElementType.Project) as IProjectElement) != null) return project; ISourceFile file; if((file = GetParent(LanguageElementType.SourceFile) as ISourceFile) != null) return file.Project; return null; } }
		public ISolutionElement Solution { get { IProjectElement project = Project; return project != null ? project.Solution : null; } }
		public IAssemblyModel AssemblyModel { get { return GetAssemblyModel(); } }
		public IElementCollection Children {
			get {
				// A new collection is gathered on each access, so callers that use it repeatedly
				// should keep the result.
				ElementCollectorVisitor collector = new ElementCollectorVisitor();
				Accept(collector);
				return collector.Collection;
			}
		}
		public IEnumerable<IElement> AllChildren { get { return GetAllChildren(); } }
		public virtual IElementCollection CodeChildren { get { return EmptyLiteElements.EmptyIElementCollection; } }
		public virtual ISourceFileCollection Files { get { return null; } }
		public virtual ITextRangeCollection Ranges { get { return null; } }
		public virtual ITextRangeCollection NameRanges { get { return null; } }
		public string FullName {
			get {
				// Built from the parent's FullName, skipping project and source-file parents. For
				// example, parent "N.C" and signature "M" give "N.C.M", and an expression with an
				// empty signature gives the parent name, " - " and its ToString text.
				string signaturePart = GetSignaturePart();
				if(Parent == null)
					return signaturePart;
				string parentNamespace = null;
				if(Parent != null && !(Parent is IProjectElement) && !(Parent is ISourceFile)) {
					parentNamespace = Parent.FullName;
				}
				if(parentNamespace == null || parentNamespace.Length == 0)
					return signaturePart;
				if(this is IExpression && String.IsNullOrEmpty(signaturePart))
					return parentNamespace + " - " + this;
				return parentNamespace + '.' + signaturePart;
			}
		}
		public string RootNamespaceFullName {
			get {
				string fullName = FullName;
				IProjectElement project = Project;
				if(project == null)
					return fullName;
				// For example, root namespace "App" and full name "N.C" give "App.N.C"; an empty
				// full name becomes just the root namespace.
				if(project.HasRootNamespace) {
					if(fullName == null || fullName.Length == 0)
						fullName = project.RootNamespace;
					else
						fullName = String.Format("{0}.{1}", project.RootNamespace, fullName);
				}
				return fullName;
			}
		}
		public virtual IElement NextSibling { get { return GetNextSibling(); } }
		public virtual IElement PreviousSibling { get { return GetPreviousSibling(); } }
		public bool InReferencedAssembly { get { return AssemblyModel != null; } }
		/// <summary>
		/// Types are member elements too, so they are excluded here.
		/// </summary>
		public bool IsMember { get { return (this is IMemberElement) && !(this is ITypeElement); } }
		public bool IsNestedType { get { return (this is ITypeElement) && (ParentType != null); } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsTypeDeclaration { get { return false; } }
		#endregion
		#region IElementModifier implementation
		void IElementModifier.ReplaceChild(IElement oldNode, IElement newNode) { ReplaceChild(oldNode as LiteElement, newNode as LiteElement); }
		void IElementModifier.SetFakeNode(bool isFakeNode) { SetFakeFlag(isFakeNode); }
		#endregion
		#endregion
	}
}
