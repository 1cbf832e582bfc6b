using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The primitive types of the .NET languages: their full names, value ranges and defaults, and
	/// the types a constant or an operator's result takes (numeric promotion as C# defines it).
	/// </summary>
	public static class PrimitiveTypeUtils {
		static readonly Dictionary<string, PrimitiveType> _TypesByName = new Dictionary<string, PrimitiveType>();
		static readonly Dictionary<PrimitiveType, string> _NamesByType = new Dictionary<PrimitiveType, string>();
		/// <summary>
		/// The integral types in the order a constant tries them when the smallest fitting type is
		/// wanted.
		/// </summary>
		static readonly PrimitiveType[] _IntegralTypes = {
			PrimitiveType.SByte, PrimitiveType.Byte, PrimitiveType.Int16, PrimitiveType.UInt16,
			PrimitiveType.Int32, PrimitiveType.UInt32, PrimitiveType.Int64, PrimitiveType.UInt64
		};

		static PrimitiveTypeUtils() {
			Add(PrimitiveType.Object, typeof(object));
			Add(PrimitiveType.String, typeof(string));
			Add(PrimitiveType.Boolean, typeof(bool));
			Add(PrimitiveType.Char, typeof(char));
			Add(PrimitiveType.DateTime, typeof(DateTime));
			Add(PrimitiveType.Decimal, typeof(decimal));
			Add(PrimitiveType.Double, typeof(double));
			Add(PrimitiveType.Single, typeof(float));
			Add(PrimitiveType.SByte, typeof(sbyte));
			Add(PrimitiveType.Byte, typeof(byte));
			Add(PrimitiveType.Int16, typeof(short));
			Add(PrimitiveType.UInt16, typeof(ushort));
			Add(PrimitiveType.Int32, typeof(int));
			Add(PrimitiveType.UInt32, typeof(uint));
			Add(PrimitiveType.Int64, typeof(long));
			Add(PrimitiveType.UInt64, typeof(ulong));
			Add(PrimitiveType.Void, typeof(void));
		}
		static void Add(PrimitiveType type, Type systemType) {
			_TypesByName[systemType.FullName] = type;
			_NamesByType[type] = systemType.FullName;
		}

		public static bool IsPrimitiveType(string fullName) {
			PrimitiveType type = ToPrimitiveType(fullName);
			return type != PrimitiveType.Unknown && type != PrimitiveType.Void;
		}
		/// <summary>
		/// The full name of a primitive type (System.Int32 for Int, Integer and Int32); the
		/// metadata constant kinds name the type of their value. Null for a kind with no type.
		/// </summary>
		public static string GetFullTypeName(PrimitiveType type) {
			string name;
			if(_NamesByType.TryGetValue(ToValueType(type), out name))
				return name;
			return null;
		}
		/// <summary>
		/// Unknown for a name that is not a primitive type's full name.
		/// </summary>
		public static PrimitiveType ToPrimitiveType(string fullName) {
			PrimitiveType type;
			if(fullName != null && _TypesByName.TryGetValue(fullName, out type))
				return type;
			return PrimitiveType.Unknown;
		}
		public static PrimitiveType ToPrimitiveType(IElement type) {
			return type == null ? PrimitiveType.Unknown : ToPrimitiveType(type.FullName);
		}
		internal static PrimitiveType ToValueType(PrimitiveType type) {
			switch(type) {
				case PrimitiveType.ByteExpression: return PrimitiveType.Byte;
				case PrimitiveType.SByteExpression: return PrimitiveType.SByte;
				case PrimitiveType.CharExpression: return PrimitiveType.Char;
				case PrimitiveType.Int16Expression: return PrimitiveType.Int16;
				case PrimitiveType.UInt16Expression: return PrimitiveType.UInt16;
				case PrimitiveType.Int32Expression:
				case PrimitiveType.SmallInt:
				case PrimitiveType.IntegerUnknown: return PrimitiveType.Int32;
				case PrimitiveType.UInt32Expression: return PrimitiveType.UInt32;
				case PrimitiveType.Int64Expression: return PrimitiveType.Int64;
				case PrimitiveType.UInt64Expression: return PrimitiveType.UInt64;
				case PrimitiveType.SingleExpression: return PrimitiveType.Single;
				case PrimitiveType.DoubleExpression: return PrimitiveType.Double;
				case PrimitiveType.StringExpression: return PrimitiveType.String;
			}
			return type;
		}

		public static bool IsIntegerType(PrimitiveType type) {
			return Array.IndexOf(_IntegralTypes, ToValueType(type)) >= 0;
		}
		/// <summary>
		/// The smallest and largest values of a numeric type (char counts as its code); zero and
		/// zero for a type without a range.
		/// </summary>
		public static void GetMinAndMaxValues(PrimitiveType type, out decimal minValue, out decimal maxValue) {
			minValue = 0;
			maxValue = 0;
			switch(ToValueType(type)) {
				case PrimitiveType.SByte: minValue = sbyte.MinValue; maxValue = sbyte.MaxValue; break;
				case PrimitiveType.Byte: minValue = byte.MinValue; maxValue = byte.MaxValue; break;
				case PrimitiveType.Int16: minValue = short.MinValue; maxValue = short.MaxValue; break;
				case PrimitiveType.UInt16: minValue = ushort.MinValue; maxValue = ushort.MaxValue; break;
				case PrimitiveType.Char: minValue = char.MinValue; maxValue = char.MaxValue; break;
				case PrimitiveType.Int32: minValue = int.MinValue; maxValue = int.MaxValue; break;
				case PrimitiveType.UInt32: minValue = uint.MinValue; maxValue = uint.MaxValue; break;
				case PrimitiveType.Int64: minValue = long.MinValue; maxValue = long.MaxValue; break;
				case PrimitiveType.UInt64: minValue = ulong.MinValue; maxValue = ulong.MaxValue; break;
				case PrimitiveType.Single:
				case PrimitiveType.Double:
				case PrimitiveType.Decimal: minValue = decimal.MinValue; maxValue = decimal.MaxValue; break;
			}
		}
		static bool Fits(decimal value, PrimitiveType type) {
			decimal min, max;
			GetMinAndMaxValues(type, out min, out max);
			return value >= min && value <= max && decimal.Truncate(value) == value;
		}
		public static bool IsInt(decimal value) {
			return Fits(value, PrimitiveType.Int32);
		}
		public static bool IsLong(decimal value) {
			return Fits(value, PrimitiveType.Int64);
		}
		public static bool IsULong(decimal value) {
			return Fits(value, PrimitiveType.UInt64);
		}
		static bool TryGetDecimal(object value, out decimal result) {
			result = 0;
			if(value == null || value is string || value is bool || value is DateTime)
				return false;
			try {
				result = Convert.ToDecimal(value);
				return true;
			} catch(OverflowException) {
				return false;
			} catch(InvalidCastException) {
				return false;
			}
		}
		/// <summary>
		/// The integral types whose range holds a constant value, smallest first (300 gives Int16,
		/// UInt16, Int32, UInt32, Int64 and UInt64): the types the constant converts to implicitly.
		/// Empty for a value that is not an integer.
		/// </summary>
		public static List<PrimitiveType> GetPrimitiveTypes(object value) {
			List<PrimitiveType> result = new List<PrimitiveType>();
			decimal number;
			if(!TryGetDecimal(value, out number))
				return result;
			foreach(PrimitiveType type in _IntegralTypes)
				if(Fits(number, type))
					result.Add(type);
			return result;
		}
		/// <summary>
		/// The types a literal may take as an operand of an arithmetic or bitwise operator: an
		/// integer literal the first of Int, UInt, Long and ULong that holds it and the wider ones
		/// (as C# types integer literals), any other literal its own type.
		/// </summary>
		public static List<PrimitiveType> GetBinaryOperatorPossibleTypes(object value, PrimitiveType type) {
			List<PrimitiveType> result = new List<PrimitiveType>();
			PrimitiveType valueType = ToValueType(type);
			decimal number;
			if(IsIntegerType(valueType) && TryGetDecimal(value, out number)) {
				PrimitiveType[] literalTypes = { PrimitiveType.Int32, PrimitiveType.UInt32, PrimitiveType.Int64, PrimitiveType.UInt64 };
				foreach(PrimitiveType literalType in literalTypes)
					if(Fits(number, literalType))
						result.Add(literalType);
				return result;
			}
			if(valueType != PrimitiveType.None && valueType != PrimitiveType.Unknown)
				result.Add(valueType);
			return result;
		}
		/// <summary>
		/// The type of a binary arithmetic operator's result with these operand types (C# binary
		/// numeric promotion): decimal, double or float if either is one, else ulong, long or uint
		/// (long for uint with a signed type), else int. Unknown when either is not numeric.
		/// </summary>
		public static PrimitiveType PromoteTypes(IElement firstType, IElement secondType) {
			return PromoteTypes(ToPrimitiveType(firstType), ToPrimitiveType(secondType));
		}
		public static PrimitiveType PromoteTypes(PrimitiveType first, PrimitiveType second) {
			if(!IsNumeric(first) || !IsNumeric(second))
				return PrimitiveType.Unknown;
			if(first == PrimitiveType.Decimal || second == PrimitiveType.Decimal)
				return PrimitiveType.Decimal;
			if(first == PrimitiveType.Double || second == PrimitiveType.Double)
				return PrimitiveType.Double;
			if(first == PrimitiveType.Single || second == PrimitiveType.Single)
				return PrimitiveType.Single;
			if(first == PrimitiveType.UInt64 || second == PrimitiveType.UInt64)
				return PrimitiveType.UInt64;
			if(first == PrimitiveType.Int64 || second == PrimitiveType.Int64)
				return PrimitiveType.Int64;
			if(first == PrimitiveType.UInt32 || second == PrimitiveType.UInt32) {
				if(IsSigned(first) || IsSigned(second))
					return PrimitiveType.Int64;
				return PrimitiveType.UInt32;
			}
			return PrimitiveType.Int32;
		}
		/// <summary>
		/// The type of a unary operator's result (C# unary numeric promotion): +, - and ~ make the
		/// small integral types and char int, - makes uint long; ! and the others keep the type.
		/// </summary>
		public static PrimitiveType PromoteType(IElement type, UnaryOperatorType unaryOperator) {
			PrimitiveType operand = ToPrimitiveType(type);
			switch(unaryOperator) {
				case UnaryOperatorType.Plus:
				case UnaryOperatorType.Addition:
				case UnaryOperatorType.Negate:
				case UnaryOperatorType.Negation:
				case UnaryOperatorType.Subtraction:
				case UnaryOperatorType.BitwiseNot:
					break;
				default:
					return operand;
			}
			bool minus = unaryOperator == UnaryOperatorType.Negate || unaryOperator == UnaryOperatorType.Negation
				|| unaryOperator == UnaryOperatorType.Subtraction;
			switch(operand) {
				case PrimitiveType.SByte:
				case PrimitiveType.Byte:
				case PrimitiveType.Int16:
				case PrimitiveType.UInt16:
				case PrimitiveType.Char:
					return PrimitiveType.Int32;
				case PrimitiveType.UInt32:
					return minus ? PrimitiveType.Int64 : PrimitiveType.UInt32;
			}
			return operand;
		}
		static bool IsNumeric(PrimitiveType type) {
			return IsIntegerType(type) || type == PrimitiveType.Char || type == PrimitiveType.Single
				|| type == PrimitiveType.Double || type == PrimitiveType.Decimal;
		}
		static bool IsSigned(PrimitiveType type) {
			return type == PrimitiveType.SByte || type == PrimitiveType.Int16 || type == PrimitiveType.Int32 || type == PrimitiveType.Int64;
		}
		/// <summary>
		/// The value a variable of a primitive value type starts with (false, '\0', 0 of the type,
		/// DateTime.MinValue); null for a reference type such as String or Object, and for a name
		/// that is not primitive.
		/// </summary>
		public static object GetDefaultValue(string fullName) {
			return GetDefaultValue(ToPrimitiveType(fullName));
		}
		public static object GetDefaultValue(PrimitiveType type) {
			switch(type) {
				case PrimitiveType.Boolean: return false;
				case PrimitiveType.Char: return '\0';
				case PrimitiveType.DateTime: return DateTime.MinValue;
				case PrimitiveType.Decimal: return 0m;
				case PrimitiveType.Double: return 0d;
				case PrimitiveType.Single: return 0f;
				case PrimitiveType.SByte: return (sbyte)0;
				case PrimitiveType.Byte: return (byte)0;
				case PrimitiveType.Int16: return (short)0;
				case PrimitiveType.UInt16: return (ushort)0;
				case PrimitiveType.Int32: return 0;
				case PrimitiveType.UInt32: return 0u;
				case PrimitiveType.Int64: return 0L;
				case PrimitiveType.UInt64: return 0UL;
			}
			return null;
		}
	}
}
