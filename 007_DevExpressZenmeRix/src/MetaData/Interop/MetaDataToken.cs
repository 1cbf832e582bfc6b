/*
 * Builds, splits and classifies 32-bit metadata tokens, whose top byte is the table type and whose
 * low 24 bits are the row id. The static constructor maps each coded-token column type (0x40 to
 * 0x4C, the TableColumnType coded constants) to an ordered list of target token types. GetRefTypes
 * reads that map, and GetBitOffset turns a list's length into the number of low tag bits.
 * CompressToken and TokenFromCodedToken use both to encode and decode coded indexes, and since an
 * entry's position in its list is its tag value, the order of each list matters.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.MetaData.Interop {
	internal static class MetaDataToken {
		public const uint mdtModule = 0x00000000;
		public const uint mdtTypeRef = 0x01000000;
		public const uint mdtTypeDef = 0x02000000;
		public const uint mdtFieldDef = 0x04000000;
		public const uint mdtField = mdtFieldDef;
		public const uint mdtMethodDef = 0x06000000;
		public const uint mdtParamDef = 0x08000000;
		public const uint mdtInterfaceImpl = 0x09000000;
		public const uint mdtMemberRef = 0x0a000000;
		public const uint mdtConstant = 0x0b000000;
		public const uint mdtCustomAttribute = 0x0c000000;
		public const uint mdtPermission = 0x0e000000;
		public const uint mdtSignature = 0x11000000;
		public const uint mdtEvent = 0x14000000;
		public const uint mdtProperty = 0x17000000;
		public const uint mdtModuleRef = 0x1a000000;
		public const uint mdtTypeSpec = 0x1b000000;
		public const uint mdtAssembly = 0x20000000;
		public const uint mdtAssemblyRef = 0x23000000;
		public const uint mdtFile = 0x26000000;
		public const uint mdtExportedType = 0x27000000;
		public const uint mdtManifestResource = 0x28000000;
		public const uint mdtGenericParam = 0x2a000000;
		public const uint mdtMethodSpec = 0x2b000000;
		public const uint mdtGenericParamConstraint = 0x2c000000;
		public const uint mdtString = 0x70000000;
		public const uint mdtName = 0x71000000;
		public const uint mdtBaseType = 0x72000000;
		/// <summary>
		/// Written only in the static constructor; later lookups only read it.
		/// </summary>
		static Dictionary<uint, uint[]> _MetadataTokensDictionary;
		static MetaDataToken() {
			_MetadataTokensDictionary = new Dictionary<uint, uint[]>();
			_MetadataTokensDictionary.Add(0x40, new uint[]{ 
				MetaDataToken.mdtTypeDef,
				MetaDataToken.mdtTypeRef,
				MetaDataToken.mdtTypeSpec});
			_MetadataTokensDictionary.Add(0x41, new uint[]{ 
				MetaDataToken.mdtFieldDef,
				MetaDataToken.mdtParamDef,
				MetaDataToken.mdtProperty});
			// Nineteen entries, so GetBitOffset gives 5 tag bits; the zero entry holds its tag
			// position so the entries after it keep their indexes.
			_MetadataTokensDictionary.Add(0x4B, new uint[]{ 
				MetaDataToken.mdtMethodDef,
				MetaDataToken.mdtFieldDef,
				MetaDataToken.mdtTypeRef,
				MetaDataToken.mdtTypeDef,
				MetaDataToken.mdtParamDef,
				MetaDataToken.mdtInterfaceImpl,
				MetaDataToken.mdtMemberRef,
				0,					// 000, reserved
                MetaDataToken.mdtPermission,
				MetaDataToken.mdtProperty,
				MetaDataToken.mdtEvent,
				MetaDataToken.mdtSignature,
				MetaDataToken.mdtModuleRef,
				MetaDataToken.mdtTypeSpec,
				MetaDataToken.mdtAssembly,
				MetaDataToken.mdtAssemblyRef,
				MetaDataToken.mdtFile,
				MetaDataToken.mdtExportedType,
				MetaDataToken.mdtManifestResource,
			});
			_MetadataTokensDictionary.Add(0x45, new uint[]{
				MetaDataToken.mdtFieldDef,
				MetaDataToken.mdtParamDef
			});
			_MetadataTokensDictionary.Add(0x46, new uint[]{
				MetaDataToken.mdtTypeDef,
				MetaDataToken.mdtMethodDef,
				MetaDataToken.mdtAssembly
			});
			_MetadataTokensDictionary.Add(0x47, new uint[]{
				MetaDataToken.mdtTypeDef,
				MetaDataToken.mdtTypeRef,
				MetaDataToken.mdtModuleRef,
				MetaDataToken.mdtMethodDef,
				MetaDataToken.mdtTypeSpec
			});
			_MetadataTokensDictionary.Add(0x43, new uint[]{
				MetaDataToken.mdtEvent,
				MetaDataToken.mdtProperty});
			_MetadataTokensDictionary.Add(0x48, new uint[]{
				MetaDataToken.mdtMethodDef,
				MetaDataToken.mdtMemberRef
			});
			_MetadataTokensDictionary.Add(0x49, new uint[]{
				MetaDataToken.mdtFieldDef,
                MetaDataToken.mdtMethodDef
			});
			_MetadataTokensDictionary.Add(0x4A, new uint[]{
				MetaDataToken.mdtFile,
				MetaDataToken.mdtAssemblyRef,
				MetaDataToken.mdtExportedType
			});
			// The zero entries hold unused tag positions so MethodDef decodes from tag 2 and
			// MemberRef from tag 3; five entries give 3 tag bits.
			_MetadataTokensDictionary.Add(0x42, new uint[]{
                0x00,  // is not used
                0x00,  // is not used
				MetaDataToken.mdtMethodDef,
                MetaDataToken.mdtMemberRef,
                0x00   // is not used
            });
			// Tag 0 is unused; four entries give 2 tag bits.
			_MetadataTokensDictionary.Add(0x44, new uint[]{
				0x00,  // is not used
                MetaDataToken.mdtModuleRef,
				MetaDataToken.mdtAssemblyRef,
				MetaDataToken.mdtTypeRef
			});
			_MetadataTokensDictionary.Add(0x4C, new uint[]{
				MetaDataToken.mdtTypeDef,
				MetaDataToken.mdtMethodDef
			});
		}
		public static uint TokenFromRid(uint rid, uint tktype) {
			// OR-ing assumes rid fits in the low 24 bits and tktype sets only the top byte; rid 5
			// with mdtTypeRef gives 0x01000005.
			return rid | tktype;
		}
		public static uint RidFromToken(uint tk) {
			return tk & 0x00FFFFFF;
		}
		public static uint TypeFromToken(uint tk) {
			return tk & 0xFF000000;
		}
		public static bool IsNilToken(uint tk) {
			// Nil means row id 0, whatever the type byte holds.
			return (tk & 0x00FFFFFF) == 0;
		}
		public static uint GetNilToken(uint tktype) {
			return MetaDataToken.TokenFromRid(0, tktype);
		}
		public static bool IsTypeToken(uint tk) {
			uint tktype = MetaDataToken.TypeFromToken(tk);
			return (tktype == MetaDataToken.mdtTypeDef
				|| tktype == MetaDataToken.mdtTypeRef
				|| tktype == MetaDataToken.mdtTypeSpec);
		}
		/// <summary>
		/// Uses the position of refType in the type's list as the tag and shifts rid left past the
		/// tag bits. Example: type 0x40 has three entries (2 bits), mdtTypeRef sits at position 1,
		/// so rid 5 gives (5 &lt;&lt; 2) | 1 = 0x15. If refType is not in the list, tag 0 is used.
		/// </summary>
		public static uint CompressToken(uint type, uint refType, uint rid) {
			int tk = (int)rid;
			uint[] refTypes = MetaDataToken.GetRefTypes(type);
			int ir = 0;
			for (int n = 0; n < refTypes.Length; n++) {
				if (refTypes[n] == refType) {
					ir = n;
					break;
				}
			}
			int bitoffset = MetaDataToken.GetBitOffset(refTypes);
			tk = tk << bitoffset;
			tk = tk | ir;
			return (uint)tk;
		}
		/// <summary>
		/// Reverse of CompressToken: the low tag bits index the ref type list and the remaining
		/// bits are the row id, so 0x15 with type 0x40 yields mdtTypeRef and rid 5. For a type
		/// outside the coded range GetRefTypes finds no list, so the token passes through as rid
		/// with the type itself as refType.
		/// </summary>
		private static void ParseToken(uint token, uint type, out uint refType, out uint rid) {
			refType = 0;
			rid = 0;
			if (!TableColumnType.IsCodedTokenType(type)) {
				refType = type;
				rid = token;
			}
			uint[] refTypes = MetaDataToken.GetRefTypes(type);
			if (refTypes != null && refTypes.Length > 0) {
				int bitoffset = MetaDataToken.GetBitOffset(refTypes);
				// ~(-1 << bitoffset) masks the low bitoffset bits, e.g. 3 for 2 bits.
				refType = refTypes[(token & ~(-1 << bitoffset))];
				rid = (token >> bitoffset);
			}
		}
		public static uint[] GetRefTypes(uint type) {
			uint[] refTypes;
			// Yields null when the type has no entry, which includes every type outside 0x40 to
			// 0x4C.
			MetaDataToken._MetadataTokensDictionary.TryGetValue(type, out refTypes);
			return refTypes;
		}
		private static int GetNumberOfRefTypes(uint type) {
			if (TableColumnType.IsCodedTokenType(type))
				return MetaDataToken.GetRefTypes(type).Length;
			else
				return 0;
		}
		public static int GetBitOffset(uint[] refTypes) {
			// Bits needed to number the list: up to 2 entries use 1 bit, up to 4 use 2, up to 8
			// use 3, and longer lists use 5, which covers the 19 entries of 0x4B.
			if (refTypes.Length <= 2)
				return 1;
			else if (refTypes.Length <= 4)
				return 2;
			else if (refTypes.Length <= 8)
				return 3;
			else
				return 5;
		}
		/// <summary>
		/// Returns 0 for a column type outside the coded range; otherwise decodes with ParseToken
		/// and rebuilds a full token, e.g. 0x15 with type 0x40 gives 0x01000005.
		/// </summary>
		public static uint TokenFromCodedToken(uint token, uint type) {
			if (!TableColumnType.IsCodedTokenType(type))
				return 0;
			uint rid, reftype;
			ParseToken(token, type, out reftype, out rid);
			return MetaDataToken.TokenFromRid(rid, reftype);
		}
		/// <summary>
		/// endRid is exclusive and must not be below startRid; type 0x06000000 with rids 3 and 6
		/// gives the three tokens 0x06000003 to 0x06000005.
		/// </summary>
		public static uint[] TokensFromRids(uint type, uint startRid, uint endRid) {
			uint[] tokens = new uint[endRid - startRid];
			for (uint i = 0; i < endRid - startRid; i++)
				tokens[i] = MetaDataToken.TokenFromRid(startRid + i, type);
			return tokens;
		}
	}
}
