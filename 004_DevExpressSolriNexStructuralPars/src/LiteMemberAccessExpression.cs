/*
 * Models a member access expression as a leaf node. It visits nothing, reports no children,
 * ignores child replacement and adds no data to cloning or serialization, so everything it carries
 * comes from LiteExpression. Its one added lookup, ParentWith, walks up to an enclosing with
 * statement.
 */
using System;
using System.Collections.Generic;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteMemberAccessExpression : LiteExpression, IMemberAccessExpression {
		public LiteMemberAccessExpression()
			: base() {
		}

		#region LiteElement overrides
		protected override void Accept(IElementVisitor visitor) {
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			yield break;
		}
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
		}

		public override LanguageElementType ElementType {
			get { return LanguageElementType.MemberAccessExpression; }
		}
		public override int ImageIndex {
			get {
				return 58;
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) { }
		#endregion

		public IWithStatement ParentWith {
			// Returns null when GetParent finds nothing, or finds an element that isn't an
			// IWithStatement, since the as cast then yields null.
			get { return GetParent(LanguageElementType.WithStatement) as IWithStatement; }
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// A new empty node receives the base data through CloneDataFrom.
			LiteMemberAccessExpression clone = new LiteMemberAccessExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
	}
}
