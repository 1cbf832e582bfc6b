/*
 * The prototype form of the finalizer element keeps the finalizer method type and stored data but
 * reports the method prototype element type instead.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteFinalizerPrototype : LiteFinalizerElement, IMethodPrototypeElement {
		public LiteFinalizerPrototype() {
		}
		public LiteFinalizerPrototype(string name)
			: base(name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteFinalizerPrototype result = new LiteFinalizerPrototype();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Reads and writes only base data, so the stream layout is the same as the finalizer's.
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
