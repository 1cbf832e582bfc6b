/*
 * Represents a variable declaration statement marked volatile. It inherits all the declaration
 * data, adds nothing to serialization, and differs only in its element type and in IsVolatile
 * returning true.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteVolatileStatement : LiteVariableDeclarationStatement {
		public LiteVolatileStatement()
			: base() {
		}
		public LiteVolatileStatement(string name, LiteTypeReferenceExpression type)
			: base(name, type) {
		}
		/// <summary>
		/// Clone starts from an empty instance and copies the declaration data through
		/// CloneDataFrom.
		/// </summary>
		public override LiteElement Clone(ElementCloneOptions options) {
			var result = new LiteVolatileStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.VolatileStatement; }
		}
		public override bool IsVolatile {
			get { return true; }
		}
	}
}
