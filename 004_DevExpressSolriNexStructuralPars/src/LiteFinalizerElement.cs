/*
 * Represents a finalizer as a method element with no extra stored data. It differs from its base
 * only by reporting the Finalizer method type and does not override IsDestructor.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteFinalizerElement : LiteMethodElement, IMethodElement {
		public LiteFinalizerElement() {
		}
		public LiteFinalizerElement(string name)
			: base(name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteFinalizerElement result = new LiteFinalizerElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override MethodTypeEnum MethodType { get { return MethodTypeEnum.Finalizer; } }
	}
}
