using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A run of child elements carried as one node (the children of a member written or read in
	/// one piece). It does not own them: they keep the element they belong to as their parent, so
	/// the collection is never made their parent (LiteElement.SetParent asserts so).
	/// </summary>
	[Serializable]
	internal class LiteChildCollection : LiteSolidElement {
		IElementCollection _Children;

		public LiteChildCollection() {
		}
		public LiteChildCollection(IElementCollection children) {
			_Children = children;
		}
		public IElementCollection Items {
			get { return _Children ?? EmptyLiteElements.EmptyIElementCollection; }
		}
		protected override void Accept(IElementVisitor visitor) {
			if(_Children != null)
				LiteModelUtils.VisitNodeList(_Children, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			return Items;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteChildCollection collection = source as LiteChildCollection;
			if(collection != null && collection._Children != null)
				_Children = collection._Children.DeepClone(options);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteChildCollection result = new LiteChildCollection();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			int index = _Children == null ? -1 : _Children.IndexOf(oldElement);
			if(index < 0)
				return;
			if(newElement == null)
				_Children.RemoveAt(index);
			else
				_Children[index] = newElement;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Children);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The format LiteElement.Write gives a list (a count, then the list's kind byte and the
			// items); the items are kept as read, without taking them as children of this node.
			_Children = null;
			int count = reader.ReadInt32();
			if(count == 0)
				return;
			reader.ReadByte();
			_Children = new IElementCollection(count);
			for(int i = 0; i < count; i++)
				_Children.Add(LiteElement.Read(reader, FirstFile as SourceFile));
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Unknown; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
	}
}
