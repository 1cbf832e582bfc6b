/*
 * Object collection initializer node that keeps the initializer list and its serialization from
 * LiteObjectInitializerExpression, overriding only the element type and making clones of its own
 * type.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteObjectCollectionInitializer : LiteObjectInitializerExpression {
		public LiteObjectCollectionInitializer() { }

		public override LanguageElementType ElementType {
			get { return LanguageElementType.ObjectCollectionInitializer; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteObjectCollectionInitializer result = new LiteObjectCollectionInitializer();
			result.CloneDataFrom(this, options);
			return result;
		}
	}
}
