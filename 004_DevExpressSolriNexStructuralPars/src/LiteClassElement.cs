/*
 * Represents a class type that adds no state of its own, so serialization defers to the
 * type-element base. Clone starts from an empty instance and copies through CloneDataFrom.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteClassElement : LiteTypeElement, IClassElement {
		public LiteClassElement()
			: base() {
		}
		/// <summary>
		/// The name is handed straight to the base type element.
		/// </summary>
		public LiteClassElement(string name)
			: base(name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			var result = new LiteClassElement();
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
			get { return 5; }
		}
	}
}
