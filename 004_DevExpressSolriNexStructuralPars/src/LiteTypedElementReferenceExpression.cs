/*
 * Holds a reference's type character beside the data of its base reference, and keeps it through
 * cloning and binary storage. Clone makes an empty instance and fills it through CloneDataFrom.
 * WriteData and ReadData put the character after the base's data, so the two methods must keep the
 * same order.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference written with a Visual Basic type character (Count%, Name$): the name without
	/// it, and the character.
	/// </summary>
	[Serializable]
	internal class LiteTypedElementReferenceExpression : LiteElementReferenceExpression, ITypedElementReferenceExpression {
		char _TypeCharacter;

		public LiteTypedElementReferenceExpression() {
		}
		public LiteTypedElementReferenceExpression(string name, bool isModified, char typeCharacter)
			: base(name, isModified) {
			_TypeCharacter = typeCharacter;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			// When the source is another kind of element, only the base data is copied and the
			// character stays as it was, which is '\0' in a fresh clone.
			LiteTypedElementReferenceExpression reference = source as LiteTypedElementReferenceExpression;
			if(reference != null)
				_TypeCharacter = reference._TypeCharacter;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteTypedElementReferenceExpression result = new LiteTypedElementReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_TypeCharacter);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_TypeCharacter = reader.ReadChar();
		}
		public char TypeCharacter {
			get { return _TypeCharacter; }
		}
	}
}
