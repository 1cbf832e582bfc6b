/*
 * Stores COM class and interface identifiers for the metadata dispenser and import interfaces.
 * Each appears twice, as a const string and as a parsed System.Guid, and the two members of each
 * pair hold the same text.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {

    internal static class Guids {

        /// <summary>
        /// The string form is a compile-time constant, so it can serve as an attribute argument
        /// such as a GuidAttribute value. A System.Guid cannot be declared const.
        /// </summary>
        public const string CorMetaDataDispenser =
            "E5CB7A31-7512-11d2-89CE-0080C792E5D8";
        /// <summary>
        /// Parsed once during type initialization, and Guid parsing ignores hex case, so the
        /// mixed-case text is accepted. Editing one form of a pair without its twin would make the
        /// two disagree.
        /// </summary>
        public static readonly System.Guid CLSID_CorMetaDataDispenser =
            new System.Guid("E5CB7A31-7512-11d2-89CE-0080C792E5D8");

        public const string IGlobalInterfaceTable =
            "00000146-0000-0000-C000-000000000046";
        public static readonly System.Guid IID_IGlobalInterfaceTable =
            new System.Guid("00000146-0000-0000-C000-000000000046");

        public const string IMetaDataAssemblyImport =
            "EE62470B-E94B-424e-9B7C-2F00C9249F93";
        public static readonly System.Guid IID_IMetaDataAssemblyImport =
            new System.Guid("EE62470B-E94B-424e-9B7C-2F00C9249F93");

        public const string IMetaDataDispenser =
            "B81FF171-20F3-11d2-8DCC-00A0C9B09C19";
        public static readonly System.Guid IID_IMetaDataDispenser =
            new System.Guid("B81FF171-20F3-11d2-8DCC-00A0C9B09C19");

        public const string IMetaDataDispenserEx =
            "31BCFCE2-DAFB-11D2-9F81-00C04F79A0A3";
        public static readonly System.Guid IID_IMetaDataDispenserEx =
            new System.Guid("31BCFCE2-DAFB-11D2-9F81-00C04F79A0A3");

        public const string IMetaDataImport =
            "7DAC8207-D3AE-4c75-9B67-92801A497D44";
        public static readonly System.Guid IID_IMetaDataImport =
            new System.Guid("7DAC8207-D3AE-4c75-9B67-92801A497D44");

        public const string IMetaDataImport2 =
            "FCE5EFA0-8BBA-4f8e-A036-8F2022B08466";
        public static readonly System.Guid IID_IMetaDataImport2 =
            new System.Guid("FCE5EFA0-8BBA-4f8e-A036-8F2022B08466");

        public const string IMetaDataTables =
            "D8F579AB-402D-4b8e-82D9-5D63B1065C68";
        public static readonly System.Guid IID_IMetaDataTables =
            new System.Guid("D8F579AB-402D-4b8e-82D9-5D63B1065C68");

    }

}
