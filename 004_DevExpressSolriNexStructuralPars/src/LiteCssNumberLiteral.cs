/*
 * CSS number literal whose Value is an object; serialization writes a one-byte tag naming the
 * value's kind, then the value itself if it has one.
 */
using System;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssNumberLiteral : LiteCssTerm, ICssNumberLiteral {
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssNumberLiteral liteSource = source as LiteCssNumberLiteral;
			if (liteSource == null)
				return;
			Value = liteSource.Value;
		}
		
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// Tag values follow the private enum order, with 0 for None, 1 for String and 2 for
			// Decimal; an unrecognized byte matches no case and leaves Value unchanged.
			ValueType valueType = (ValueType)reader.ReadByte();
			switch (valueType) {
				case ValueType.Decimal:
					Value = reader.ReadDecimal();
					break;
				case ValueType.String:
					Value = reader.ReadString();
					break;
				case ValueType.None:
					Value = null;
					break;
			}
		}
		
		private enum ValueType : byte {
			None,
			String,
			Decimal
		};
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// Any Value that is neither a string nor a decimal, such as an int, is written with
			// the None tag and comes back as null. For example, 12.5m writes tag 2 followed by the
			// 16-byte decimal.
			ValueType valueType = ValueType.None;
			if (Value != null) {
				if (Value is string)
					valueType = ValueType.String;
				else if (Value is decimal)
					valueType = ValueType.Decimal;
			}
			writer.Write((byte)valueType);
			switch (valueType) {
				case ValueType.Decimal:
					writer.Write((decimal)Value);
					break;
				case ValueType.String:
					writer.Write((string)Value);
					break;
			}
		}
		
		#region ICssNumberLiteral Members 
		public object Value { get; set;	}
		#endregion
		public override LanguageElementType ElementType { get { return LanguageElementType.NumberLiteral; } }
	}
}
