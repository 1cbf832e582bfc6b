/*
 * Typed view over a generic node list that exposes its entries as type reference expressions, and
 * makes copies of the same concrete class through the CreateInstance override.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser {
	internal class ITypeReferenceExpressionCollectionImpl : NodeList, ITypeReferenceExpressionCollection {
		protected override NodeList CreateInstance() {
			return new ITypeReferenceExpressionCollectionImpl();
		}
		#region ITypeReferenceExpressionCollection Members

		int ITypeReferenceExpressionCollection.IndexOf(ITypeReferenceExpression t) {
			return base.IndexOf(t);
		}
		ITypeReferenceExpression ITypeReferenceExpressionCollection.this[int index] {
			// An entry that is not a type reference comes back as null here instead of raising a
			// cast exception.
			get { return this[index] as ITypeReferenceExpression; }
		}
		#endregion
	}
}
