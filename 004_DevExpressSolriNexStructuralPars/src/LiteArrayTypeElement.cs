/*
 * Models an array type as an element type plus a rank. Serialization appends only the rank after
 * the base data, so ReadData must read it back in the same position.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteArrayTypeElement : LiteTypeElement, IArrayTypeElement {
		/// <summary>
		/// Set only by the constructor and never written by WriteData, so after ReadData it keeps
		/// whatever the constructor gave it.
		/// </summary>
		ITypeElement _BaseType;
		int _Rank;
		public LiteArrayTypeElement() {
		}
		public LiteArrayTypeElement(ITypeElement baseType, int rank) {
			_BaseType = baseType;
			_Rank = rank;
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_Rank);
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			// Reads the rank right after the base fields, mirroring the single Write call in
			// WriteData.
			_Rank = reader.ReadInt32();
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ArrayType; }
		}
		public override int ImageIndex {
			get { return 5; }
		}
		public ITypeElement BaseType {
			get { return _BaseType; }
		}
		public int Rank {
			get { return _Rank; }
		}
	}
}
