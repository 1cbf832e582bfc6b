/*
 * Holds interface and service identifiers as string constants. Because they are const strings,
 * they can appear in attribute arguments, which accept only constant values.
 */
namespace DevExpress.SolriNex.Interop.VSIP8
{
    /// <summary>
    /// Sealed, and with a private constructor, it cannot be instantiated or subclassed from outside
    /// and serves only to hold these constants.
    /// </summary>
    public sealed class Guids
    {
        public const string IVsExpansion = "798CC43B-7714-4dc1-925A-47863C24630D";
        public const string IVsExpansionClient = "9DD0F39A-9502-4068-93B7-B6ADAB33ECD8";
        public const string IVsExpansionEvents = "08107089-905F-47ab-989F-E365C5087402";
        public const string IVsExpansionFunction = "563011A2-1611-48ed-B3B1-189060064F66";
        public const string IVsExpansionSession = "3DFA7603-3B51-4484-81CD-FF1470123C7C";
        public const string IVsExpansionEnumeration = "341E80BE-5B26-4dee-A111-32A8373D1B51";
        public const string IVsExpansionManager = "CA09E5EA-FEE7-4b52-AFE6-8EA2EC53F681";
        public const string IVsFontAndColorCacheManager = "55D3D8C8-F08C-4b31-B70D-FCC52468A5B2";
        public const string IVsHiColorItem = "16C240B3-4773-43c2-932A-1E8DD2F6F0F8";
        public const string IVsInsertionUI = "BB73A6E1-B824-42a1-9AB1-2F254386DFFC";
        public const string IVsTextViewEx = "EAF1EA5B-EB6D-4852-9D87-666E09BC4BEE";
        public const string IVsTextLineMarkerEx = "1C31EE6E-FC66-4fc8-8CC5-6A4134369F4E";
        public const string IVsTextMarkerClientEx = "BA48A96D-40E9-4723-BDD8-B99072A1A426";
        public const string IVsTextMarkerClientAdvanced = "C4B874D3-1491-4f13-8B9E-17249EC4902B";
        public const string IVsCompletionSetEx = "3F710016-58D5-4887-AD76-936D1A45A588";
        public const string IVsSmartTagData = "8C2A8A68-8844-4e55-B0A1-805B4DA0DEB2";
        public const string IVsSmartTagTipWindow = "E2DECE2A-3A77-4fd3-A4B2-FA5EC4EA41D9";

        // Items
        public const string SVsFontAndColorCacheManager = "FB5F088F-1C86-4648-B01C-0A1C40840C51";
        /// <summary>
        /// These ids, listed after the interface ids, are values separate from the matching
        /// I-prefixed interface ids above. Querying with one where the other is expected asks for a
        /// different identifier.
        /// </summary>
        public const string VsExpansionManager = "4970C2BC-AF33-4a73-A34F-18B0584C40E4";
        public const string VsSmartTagTipWindow = "5A46C6DE-1FE4-43b8-8E1E-598AE65F184A";

        /// <summary>
        /// Blocks instantiation; every member of the class is a constant accessed through the type
        /// name.
        /// </summary>
        private Guids()
        {
        }
    }
}
