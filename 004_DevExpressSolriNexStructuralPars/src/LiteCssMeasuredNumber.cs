/*
 * Abstract CSS number with a measure unit: it extends the number literal by one CssMeasureUnit,
 * which is copied on clone and written as one byte after the number's value, so ReadData must read
 * it in that same position.
 */
using System.IO;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal abstract class LiteCssMeasuredNumber : LiteCssNumberLiteral, ICssMeasuredNumber {
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssMeasuredNumber liteSource = source as LiteCssMeasuredNumber;
			if (liteSource == null)
				return;
			Unit = liteSource.Unit;
		}
		
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Unit = (CssMeasureUnit)reader.ReadByte();
		}
		
		protected LiteCssMeasuredNumber() {
		}
		
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((byte)Unit);
		}
		
		#region ICssMeasuredNumber Members 
		public CssMeasureUnit Unit { get; set; }
		#endregion
	}
}
