using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The type C# calls dynamic: a class without members of its own, whose operations are
	/// bound at run time; the resolver gives it for expressions of that type.
	/// </summary>
	[Serializable]
	class LiteDynamicTypeElement : LiteClassElement, IDynamicTypeElement {
		const string STR_Dynamic = "dynamic";

		public LiteDynamicTypeElement()
			: base(STR_Dynamic) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteDynamicTypeElement result = new LiteDynamicTypeElement();
			result.CloneDataFrom(this, options);
			return result;
		}
	}
}
