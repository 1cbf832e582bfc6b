/*
 * Parameter attribute flags with one-bit tests. Each helper checks its own bit independently, so
 * several can hold at once: IsPdIn(0x0003) and IsPdOut(0x0003) are both true.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {

    internal static class CorParamAttr {

        public const uint pdIn                   = 0x0001;     // Param is [In]
        public const uint pdOut                  = 0x0002;     // Param is [out]
        public const uint pdOptional             = 0x0010;     // Param is optional

        // Reserved flags for Runtime use only.
        public const uint pdReservedMask         = 0xf000;
        /// <summary>
        /// Both bits lie inside pdReservedMask 0xf000.
        /// </summary>
        public const uint pdHasDefault           = 0x1000;     // Param has default value.
        public const uint pdHasFieldMarshal      = 0x2000;     // Param has FieldMarshal.
        /// <summary>
        /// Shares no bits with the flags above, since 0xcfe0 &amp; 0x3013 is 0.
        /// </summary>
        public const uint pdUnused               = 0xcfe0;

        public static bool IsPdIn(uint value) {
            return (value & pdIn) == pdIn;
        }

        public static bool IsPdOut(uint value) {
            return (value & pdOut) == pdOut;
        }

        public static bool IsPdOptional(uint value) {
            return (value & pdOptional) == pdOptional;
        }

        public static bool IsPdHasDefault(uint value) {
            return (value & pdHasDefault) == pdHasDefault;
        }

        public static bool IsPdHasFieldMarshal(uint value) {
            return (value & pdHasFieldMarshal) == pdHasFieldMarshal;
        }

    }

}
