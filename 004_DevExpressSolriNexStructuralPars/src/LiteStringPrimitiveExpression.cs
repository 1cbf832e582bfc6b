/*
 * Represents a string literal that adds a verbatim flag to the primitive-expression base. The flag
 * is copied on clone, written as one Boolean after the base data and read back in the same order.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteStringPrimitiveExpression : LitePrimitiveExpression {
		/// <summary>
		/// False by default; a clone of a source that is not a string literal keeps it false,
		/// because CloneDataFrom returns before copying it.
		/// </summary>
		bool _IsVerbatimString;
		public LiteStringPrimitiveExpression() {
		}
		public LiteStringPrimitiveExpression(PrimitiveType primitiveType) : base(primitiveType) {
		}
		public LiteStringPrimitiveExpression(object value) : base(value) {
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteStringPrimitiveExpression))
				return;
			LiteStringPrimitiveExpression stringExpression = (LiteStringPrimitiveExpression)source;
			_IsVerbatimString = stringExpression._IsVerbatimString;
		}
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteStringPrimitiveExpression result = new LiteStringPrimitiveExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region ILiteSerializable implementation
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// One Boolean after the base data; the ReadBoolean in ReadData must stay at the same
			// position.
			writer.Write(_IsVerbatimString);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_IsVerbatimString = reader.ReadBoolean();
		}
		#endregion
		#region ILiteStringExpression implementation
		public override bool IsVerbatimString { 
			get { return _IsVerbatimString; }
			set { _IsVerbatimString = value; } 
		}
		#endregion
	}
}
