/*
 * The prototype form of the destructor element inherits the destructor flags and stored data
 * unchanged and only reports the method prototype element type.
 */
using System.ComponentModel;
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteDestructorPrototype : LiteDestructorElement, IMethodPrototypeElement {
		public LiteDestructorPrototype() {
		}
		public LiteDestructorPrototype(string name)
			: base(name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteDestructorPrototype result = new LiteDestructorPrototype();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Only base data is read and written, which keeps the stream layout of the destructor
		/// element.
		/// </summary>
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.MethodPrototype; } }
	}
}
