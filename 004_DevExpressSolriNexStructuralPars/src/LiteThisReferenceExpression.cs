/*
 * Leaf expression nodes for a this reference and for MyClass, with no children to visit, enumerate
 * or replace. The name is kept in a field of this class because the base ignores names.
 * LiteElement.Read assigns the stored name through the Name setter and LiteElement.Write emits it,
 * so WriteData adds nothing. LiteMyClassExpression differs only in its element type and in cloning
 * into its own type.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteThisReferenceExpression : LiteExpression, IThisReferenceExpression {
		#region Fields
		string _Name;
		#endregion
		#region Ctors
		public LiteThisReferenceExpression() { }
		public LiteThisReferenceExpression(string name) { _Name = name; }
		#endregion
		#region Overrides
		protected override void Accept(IElementVisitor visitor) { ; }
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() { yield break; }
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			// The base copies flags, file and name range; the name is held here.
			base.CloneDataFrom(source, options);
			if(source is LiteThisReferenceExpression)
				_Name = source.Name;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) { ; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteThisReferenceExpression result = new LiteThisReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			// The resolver overload is chosen by the static type here, so a LiteMyClassExpression
			// resolves through the same call.
			return resolver.Resolve(this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
		#region Properties
		public override string Name { get { return _Name; } set { _Name = value; } }
		public override LanguageElementType ElementType { get { return LanguageElementType.This; } }
		public override int ImageIndex { get { return 99; } }
		#endregion
	}
	[Serializable]
	internal class LiteMyClassExpression : LiteThisReferenceExpression, IMyClassExpression {
		#region Ctors
		public LiteMyClassExpression() { }
		#endregion
		#region Overrides
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			// Copies what the this reference copies.
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Created as this type so the clone keeps the MyClass element type; the name and flags
			// come from CloneDataFrom.
			LiteMyClassExpression result = new LiteMyClassExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Properties
		public override LanguageElementType ElementType { get { return LanguageElementType.MyClass; } }
		#endregion
	}
}
