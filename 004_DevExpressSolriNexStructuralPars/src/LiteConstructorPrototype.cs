/*
 * A variant of the constructor element that keeps all of its behaviour, including the optional
 * initializer, but reports itself as a method prototype.
 */
using System.ComponentModel;
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteConstructorPrototype : LiteConstructorElement, IMethodPrototypeElement {

		public LiteConstructorPrototype() {
		}
		public LiteConstructorPrototype(string name)
			: base(name) {
		}
		public LiteConstructorPrototype(string name, LiteConstructorInitializerElement initializer)
			: base(name, initializer) {
		}
		/// <summary>
		/// Adds no data of its own, so its binary form matches that of the constructor element.
		/// </summary>
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteConstructorPrototype result = new LiteConstructorPrototype();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.MethodPrototype; } }
	}
}
