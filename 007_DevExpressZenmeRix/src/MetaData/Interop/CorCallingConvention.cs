/*
 * Constants for the calling-convention value of a metadata signature, and helpers that split it.
 * The low four bits hold the kind (DEFAULT, VARARG, FIELD, PROPERTY and so on) and the higher bits
 * hold the HASTHIS, EXPLICITTHIS and GENERIC flags, so one value carries both.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {

    internal static class CorCallingConvention {

        public const uint IMAGE_CEE_CS_CALLCONV_DEFAULT          = 0x0;
        public const uint IMAGE_CEE_UNMANAGED_CALLCONV_C         = 0x1;
        public const uint IMAGE_CEE_UNMANAGED_CALLCONV_STDCALL   = 0x2;
        public const uint IMAGE_CEE_UNMANAGED_CALLCONV_THISCALL  = 0x3;
        public const uint IMAGE_CEE_UNMANAGED_CALLCONV_FASTCALL  = 0x4;
        public const uint IMAGE_CEE_CS_CALLCONV_VARARG           = 0x5;
        public const uint IMAGE_CEE_CS_CALLCONV_FIELD            = 0x6;
        public const uint IMAGE_CEE_CS_CALLCONV_LOCAL_SIG        = 0x7;
        public const uint IMAGE_CEE_CS_CALLCONV_PROPERTY         = 0x8;
        public const uint IMAGE_CEE_CS_CALLCONV_UNMGD            = 0x9;
        public const uint IMAGE_CEE_CS_CALLCONV_GENERICINST      = 0xa;
        public const uint IMAGE_CEE_CS_CALLCONV_NATIVEVARARG     = 0xb;
        public const uint IMAGE_CEE_CS_CALLCONV_MAX              = 0xc;

        /// <summary>
        /// Worked example: 0x30 = HASTHIS 0x20 | GENERIC 0x10 | DEFAULT 0x0.
        /// GetCallingConvention(0x30) = 0x30 &amp; 0x0f = 0, HasThis and Generic are true, and
        /// ExplicitThis is false.
        /// </summary>
        public const uint IMAGE_CEE_CS_CALLCONV_MASK             = 0x0f;
        public const uint IMAGE_CEE_CS_CALLCONV_HASTHIS          = 0x20;
        public const uint IMAGE_CEE_CS_CALLCONV_EXPLICITTHIS     = 0x40;
        public const uint IMAGE_CEE_CS_CALLCONV_GENERIC          = 0x10;

        /// <summary>
        /// Same numbers 1 to 4 as the IMAGE_CEE_UNMANAGED_CALLCONV names above.
        /// </summary>
        public const uint IMAGE_CEE_CS_CALLCONV_C                = 0x1;
        public const uint IMAGE_CEE_CS_CALLCONV_STDCALL          = 0x2;
        public const uint IMAGE_CEE_CS_CALLCONV_THISCALL         = 0x3;
        public const uint IMAGE_CEE_CS_CALLCONV_FASTCALL         = 0x4;

        // Short names the signature readers use.
        public const uint DEFAULT   = IMAGE_CEE_CS_CALLCONV_DEFAULT;
        public const uint C         = IMAGE_CEE_CS_CALLCONV_C;
        public const uint STDCALL   = IMAGE_CEE_CS_CALLCONV_STDCALL;
        public const uint THISCALL  = IMAGE_CEE_CS_CALLCONV_THISCALL;
        public const uint FASTCALL  = IMAGE_CEE_CS_CALLCONV_FASTCALL;
        public const uint VARARG    = IMAGE_CEE_CS_CALLCONV_VARARG;
        public const uint FIELD     = IMAGE_CEE_CS_CALLCONV_FIELD;
        public const uint LOCAL_SIG = IMAGE_CEE_CS_CALLCONV_LOCAL_SIG;
        public const uint PROPERTY  = IMAGE_CEE_CS_CALLCONV_PROPERTY;

        /// <summary>
        /// The result ranges from 0 to 15. Values from 0xc to 0xf are passed through unchecked, so
        /// callers must handle kinds they do not know.
        /// </summary>
        public static uint GetCallingConvention(uint value) {
            return value & IMAGE_CEE_CS_CALLCONV_MASK;
        }

        /// <summary>
        /// The flag tests look at one bit each and ignore the kind bits, so any combination of the
        /// three can be true together.
        /// </summary>
        public static bool HasThis(uint value) {
            return (value & IMAGE_CEE_CS_CALLCONV_HASTHIS) == IMAGE_CEE_CS_CALLCONV_HASTHIS;
        }

        public static bool ExplicitThis(uint value) {
            return (value & IMAGE_CEE_CS_CALLCONV_EXPLICITTHIS) == IMAGE_CEE_CS_CALLCONV_EXPLICITTHIS;
        }

        public static bool Generic(uint value) {
            return (value & IMAGE_CEE_CS_CALLCONV_GENERIC) == IMAGE_CEE_CS_CALLCONV_GENERIC;
        }

    }

}
