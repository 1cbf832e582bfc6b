/*
 * Expands a 64-bit value into 64 booleans, index k true when bit k is set; 5 sets indexes 0 and 2.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    internal static class Bits {
        internal static bool[] ToArray(ulong value) {
            bool[] bits = new bool[64];
            for(byte k = 0; k < 64; k++) {
                ulong mask = 1ul << k;
                bits[k] = (value & mask) >> k == 1;
            }
            return bits;
        }
    }
}
