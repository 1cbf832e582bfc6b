namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Flags on a file entry of an assembly manifest. Only bit 0 is read.
    /// </summary>
    internal static class CorFileFlags {

        public const uint ffContainsMetaData     = 0x0000;   // This is not a resource file
        public const uint ffContainsNoMetaData   = 0x0001;   // This is a resource file or other non-metadata-containing file

        /// <summary>
        /// True when bit 0 is clear; higher bits are ignored.
        /// </summary>
        public static bool IsFfContainsMetaData(uint value) {
            return (value & ffContainsNoMetaData) == ffContainsMetaData;
        }

        public static bool IsFfContainsNoMetaData(uint value) {
            return (value & ffContainsNoMetaData) == ffContainsNoMetaData;
        }

    }

}
