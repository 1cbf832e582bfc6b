/*
 * Represents a destructor as a method element that stores no data beyond its base class. It
 * changes only how it identifies itself, through IsDestructor and the Destructor method type.
 */
using System.ComponentModel;
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteDestructorElement : LiteMethodElement, IMethodElement {
		public LiteDestructorElement() {
		}
		public LiteDestructorElement(string name)
			: base(name) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteDestructorElement result = new LiteDestructorElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override bool IsDestructor { get { return true; } }
		public override MethodTypeEnum MethodType { get { return MethodTypeEnum.Destructor; } }
	}
}
