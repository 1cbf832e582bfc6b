/*
 * Holds a literal value together with its PrimitiveType, and turns the pair into bytes and back.
 * WriteValue writes a null flag and then the value, in one fixed encoding chosen by the primitive
 * type. ReadValue reads the same flag and decodes by the same type, so both must be given the same
 * PrimitiveType. WriteData stores the type as a byte before the value, which lets ReadData know
 * the type before it decodes.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LitePrimitiveExpression : LitePrimitiveExpressionBase {
		private object _Value;
		private PrimitiveType _PrimitiveType;
		public LitePrimitiveExpression()
			: base() {
		}
		public LitePrimitiveExpression(PrimitiveType primitiveType)
			: base() {
			_PrimitiveType = primitiveType;
		}
		public LitePrimitiveExpression(object value)
			: this(PrimitiveType.Unknown) {
			Value = value;
		}

		internal static void WriteValue(BinaryWriter writer, PrimitiveType primitiveType, object value) {
			// A true flag means null and nothing else follows; ReadValue stops at that flag.
			if (value == null) {
				writer.Write(true);
				return;
			}
			writer.Write(false);
			// Each cast needs a value of the matching CLR type, so for example a string stored
			// under Boolean throws InvalidCastException. Types with no case, such as Unknown,
			// write only the false flag, and ReadValue then returns null. So a value set through
			// the object constructor reads back as null.
			switch (primitiveType) {
				case PrimitiveType.Boolean:
					writer.Write((Boolean)value);
					break;
				case PrimitiveType.Decimal:
					writer.Write((Decimal)value);
					break;
				case PrimitiveType.Char:
					if(value is string) {
						// A Char literal may hold a string, so an extra flag records which form
						// follows.
						writer.Write(true);
						writer.Write((string)value);
					} else {
						writer.Write(false);
						writer.Write((Char)value);
					}
					break;
				case PrimitiveType.DateTime:
					// Only the ticks are kept, so the DateTime reads back with Kind Unspecified.
					writer.Write(((DateTime)value).Ticks);
					break;
				case PrimitiveType.Float:
				case PrimitiveType.Real:
					// Kept as double, which holds NaN, the infinities and values beyond decimal's
					// range.
					writer.Write(Convert.ToDouble(value));
					break;
				case PrimitiveType.Integer:
				case PrimitiveType.UInt:
				case PrimitiveType.Long:
				case PrimitiveType.SByte:
				case PrimitiveType.ULong:
				case PrimitiveType.Short:
				case PrimitiveType.UShort:
				case PrimitiveType.Byte:
					// Every integral kind is widened to decimal, so reading returns a decimal, not
					// the original type; for example an int 5 reads back as 5m.
					writer.Write(Convert.ToDecimal(value));
					break;
				case PrimitiveType.String:
					writer.Write((String)value);
					break;
			}
		}
		internal static object ReadValue(BinaryReader reader, PrimitiveType primitiveType) {
			bool isNull = reader.ReadBoolean();
			if (isNull) return null;
			switch (primitiveType) {
				case PrimitiveType.Boolean:
					return reader.ReadBoolean();
				case PrimitiveType.Decimal:
					return reader.ReadDecimal();
				case PrimitiveType.Char: {
						bool isString = reader.ReadBoolean();
						if (isString)
							return (object)reader.ReadString();
						else
							return (object)reader.ReadChar();
					}
				case PrimitiveType.DateTime: {
						long ticks = reader.ReadInt64();
						DateTime dt = new DateTime(ticks);
						return dt;
					}
				case PrimitiveType.Float:
				case PrimitiveType.Real:
					return reader.ReadDouble();
				case PrimitiveType.UInt:
				case PrimitiveType.ULong:
				case PrimitiveType.Short:
				case PrimitiveType.UShort:
					return reader.ReadDecimal();
				case PrimitiveType.Integer:
				case PrimitiveType.Long:
				case PrimitiveType.SByte:
				case PrimitiveType.Byte:
					return reader.ReadDecimal();
				case PrimitiveType.String:
					return reader.ReadString();
			}
			return null;
		}

		#region LiteElement overrides
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LitePrimitiveExpression)) return;
			LitePrimitiveExpression src = (LitePrimitiveExpression)source;
			_PrimitiveType = src._PrimitiveType;
			// The value reference is shared with the source, not cloned.
			_Value = src._Value;
		}
		#endregion

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LitePrimitiveExpression clone = new LitePrimitiveExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((byte)_PrimitiveType);
			LitePrimitiveExpression.WriteValue(writer, _PrimitiveType, _Value);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_PrimitiveType = (PrimitiveType)reader.ReadByte();
			_Value = LitePrimitiveExpression.ReadValue(reader, _PrimitiveType);
		}
		#endregion

		public override object Value {
			get { return _Value; }
			set { _Value = value; }
		}

		public override PrimitiveType PrimitiveType { get { return _PrimitiveType; } }
	}
}
