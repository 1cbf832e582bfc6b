/*
 * Abstract CSS term that adds a delimiter and a preceding sign. Both are copied on clone and
 * serialized as two bytes after the base element data, delimiter first and then sign, and ReadData
 * must follow the same order.
 */
using System.IO;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal abstract class LiteCssTerm : LiteCssElement, ICssTerm {
		/// <summary>
		/// The term fields are copied only when the source is also a term.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssTerm liteSource = source as LiteCssTerm;
			if (liteSource == null)
				return;
			Delimiter = liteSource.Delimiter;
			Sign = liteSource.Sign;
		}
		
		protected LiteCssTerm() {
		}
		
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Delimiter = (ExpressionDelimiter)reader.ReadByte();
			Sign = (PrecedingSign)reader.ReadByte();
		}
		
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((byte)Delimiter);
			writer.Write((byte)Sign);
		}
		
		#region ICssTerm Members 
		public ExpressionDelimiter Delimiter { get; set; }
		public PrecedingSign Sign { get; set; }
		#endregion
	}
}
