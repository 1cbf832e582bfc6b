/*
 * Marks a simple type reference as dynamic: IsDynamic is fixed to true, and Clone builds an
 * instance of this class so the copy stays dynamic.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;

	[Serializable]
	internal class LiteDynamicTypeReferenceExpression : LiteSimpleTypeReferenceExpression {
		public LiteDynamicTypeReferenceExpression() { }

		#region IElement interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteDynamicTypeReferenceExpression element = new LiteDynamicTypeReferenceExpression();
			element.CloneDataFrom(this, options);
			return element;
		}
		#endregion

		public override bool IsDynamic { get { return true; } }
	}
}
