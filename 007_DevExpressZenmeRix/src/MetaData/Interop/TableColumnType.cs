/*
 * Classifies metadata column type codes by range: 0 to 0x3F are row-id columns, 0x40 to 0x5F coded
 * tokens, 0x60 to 0x64 fixed-size values, and 0x65 and above heap indexes. The named coded-token
 * constants 0x40 to 0x4C are the keys MetaDataToken uses for its ref type lists.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {
	internal static class TableColumnType {
		public const uint iRidMax = 0x3f;
		public const uint iCodedToken = 0x40;
		public const uint iCodedTokenMax = 0x5f;
		public const uint iSHORT = 0x60;
		public const uint iUSHORT = 0x61;
		public const uint iLONG = 0x62;
		public const uint iULONG = 0x63;
		public const uint iBYTE = 0x64;
		public const uint iSTRING = 0x65;
		public const uint iGUID = 0x66;
		public const uint iBLOB = 0x67;
		/// <summary>
		/// Shares 0x40 with iCodedToken, the first value of the coded range.
		/// </summary>
		public const uint iTypeDefOrRef = 0x40;
		public const uint iHasConstant = 0x41;
		public const uint iCustomAttributeType = 0x42;
		public const uint iHasSemantic = 0x43;
		public const uint iResolutionScope = 0x44;
		public const uint iHasFieldMarshal = 0x45;
		public const uint iHasDeclSecurity = 0x46;
		public const uint iMemberRefParent = 0x47;
		public const uint iMethodDefOrRef = 0x48;
		public const uint iMemberForwarded = 0x49;
		public const uint iImplementation = 0x4A;
		public const uint iHasCustomAttribute = 0x4B;
		public const uint iTypeOrMethodDef = 0x4C;
		public static bool IsRidType(uint value) {
			return value <= TableColumnType.iRidMax;
		}
		public static bool IsCodedTokenType(uint value) {
			return value > TableColumnType.iRidMax && value <= TableColumnType.iCodedTokenMax;
		}
		public static bool IsRidOrToken(uint value) {
			return value <= TableColumnType.iCodedTokenMax;
		}
		public static bool IsHeapType(uint value) {
			return value >= TableColumnType.iSTRING;
		}
		public static bool IsFixedType(uint value) {
			// Fixed types are 0x60 through 0x64, from iSHORT to iBYTE.
			return value < TableColumnType.iSTRING && value > TableColumnType.iCodedTokenMax;
		}
	}
}
