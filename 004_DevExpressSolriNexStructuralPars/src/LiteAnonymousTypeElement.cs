/*
 * Represents an anonymous type in the lite structural model by giving the base type element a
 * fixed placeholder name and reporting the class element type. Serialization adds nothing beyond
 * the base data.
 */
using System;
using System.ComponentModel;
namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteAnonymousTypeElement : LiteTypeElement, IAnonymousTypeElement {
		public LiteAnonymousTypeElement()
			: base("<$AnonymousTypeElement$>") {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Clone starts from an empty instance and lets CloneDataFrom copy the inherited state
			// according to the options.
			var result = new LiteAnonymousTypeElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Class; }
		}
		public override int ImageIndex {
			get { return 5; ; }
		}
	}
}
