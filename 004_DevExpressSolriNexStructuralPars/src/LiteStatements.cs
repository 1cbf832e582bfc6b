/*
 * Statement nodes, including a fake statement that only groups children. GetBlockChildren flattens
 * a statement's code children: a LiteFakeStatement among them is replaced by its own children, so
 * the wrapper contributes its contents rather than itself. LiteFakeStatement holds one lazily
 * created child list, which is shared by visiting, enumeration, insertion, replacement, cloning
 * and read/write. The checked, unchecked and unsafe statements derive from it and change only
 * ElementType and ImageIndex, so they inherit that list handling and cloning.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	abstract class LiteStatement : LiteSolidElement, IStatement {
		#region IStatement Members
		/// <summary>
		/// Builds a new list eagerly. With code children A, F and D, where F is a fake statement
		/// whose AllChildren yields B and C, the result is A, B, C, D. F's children are added as
		/// returned, without flattening them further.
		/// </summary>
		public IEnumerable<IElement> GetBlockChildren() {
			List<IElement> result = new List<IElement>();
			foreach(IElement child in CodeChildren) {
				LiteFakeStatement fakeStatement = child as LiteFakeStatement;
				if(fakeStatement == null)
					result.Add(child);
				else
					result.AddRange(fakeStatement.AllChildren);
			}
			return result;
		}
		#endregion
		#region FileSystem
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Statement; }
		}
		/// <summary>
		/// Stored as a bit in the inherited _Flags rather than in a field of its own, so it is
		/// read, written and copied wherever _Flags is.
		/// </summary>
		public bool HasDelimitedBlock {
			get { return LiteElementHelper.BitIsSet(_Flags, 1); }
			set { LiteElementHelper.ChangeBit(ref _Flags, 1, value); }
		}
	}
	[Serializable]
	class LiteFakeStatement : LiteStatement {
		#region Class Data
		IElementCollection _ChildList;
		#endregion
		#region Intrinsic
		public LiteFakeStatement() {
		}
		#endregion
		#region Services
		protected override void Accept(IElementVisitor visitor) {
			if(_ChildList != null)
				LiteModelUtils.VisitNodeList(_ChildList, visitor);
		}
		protected override void InsertChild(int index, IElement child) {
			// A child that is not a LiteElement is ignored. Unlike AddChild, this does not create
			// the list, so an insert into a statement without children adds nothing.
			LiteElement liteChild = child as LiteElement;
			if(liteChild == null)
				return;
			if(_ChildList != null) {
				_ChildList.Insert(index, liteChild);
				liteChild.SetParent(this);
			}
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_ChildList != null)
				foreach(IElement child in _ChildList)
					yield return child;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteFakeStatement))
				return;
			LiteFakeStatement node = (LiteFakeStatement)source;
			// The child list is deep-cloned, then handed to SetParent so the copies hang under
			// this node.
			if(node._ChildList != null) {
				_ChildList = node._ChildList.DeepClone(options);
				SetParent(_ChildList);
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Nothing changes when oldElement is not in the list.
			if(LiteElementHelper.Contains(_ChildList, oldElement))
				LiteElementHelper.Replace(_ChildList, oldElement, newElement);
		}
		public override void AddChild(LiteElement element) {
			if(element == null)
				return;
			LiteElementHelper.AddElement(this, ChildList, element);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Creating the runtime type lets each subclass clone as itself without overriding
			// Clone, but every subclass needs a parameterless constructor.
			LiteFakeStatement result = (LiteFakeStatement)Activator.CreateInstance(GetType());
			result.CloneDataFrom(this, options);
			return result;
		}
		#region FileSystem
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// Reads the child list after the base data, in the same order WriteData writes it.
			ReadElements(ref _ChildList, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _ChildList);
		}
		#endregion
		#endregion
		#region Accessors
		IElementCollection ChildList {
			get {
				if(_ChildList == null)
					_ChildList = new IElementCollection();
				return _ChildList;
			}
		}
		#endregion
		/// <summary>
		/// Subclasses override this to report their own statement kind.
		/// </summary>
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Statement; }
		}
		public override int ImageIndex {
			get { return 86; }
		}
	}
	[Serializable]
	class LiteUncheckedStatement : LiteFakeStatement,
								  IUncheckedStatement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UncheckedStatement; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
	}
	[Serializable]
	class LiteCheckedStatement : LiteFakeStatement,
								ICheckedStatement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CheckedStatement; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
	}
	[Serializable]
	class LiteUnsafeStatement : LiteFakeStatement,
							   IUnsafeStatement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UnsafeStatement; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
	}
}
