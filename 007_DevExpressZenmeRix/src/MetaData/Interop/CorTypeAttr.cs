namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Type attribute flags, built from three masked fields (visibility, layout, string format),
    /// one semantics bit and several single flags.
    /// </summary>
    internal static class CorTypeAttr {

        // Use this mask to retrieve the type visibility information.
        public const uint tdVisibilityMask       = 0x00000007;
        /// <summary>
        /// Visibility codes 0 and 1 are top-level types; 2 to 7 are nested types. IsTdNested
        /// depends on that order.
        /// </summary>
        public const uint tdNotPublic            = 0x00000000;     // Class is not public scope.
        public const uint tdPublic               = 0x00000001;     // Class is public scope.
        public const uint tdNestedPublic         = 0x00000002;     // Class is nested with public visibility.
        public const uint tdNestedPrivate        = 0x00000003;     // Class is nested with private visibility.
        public const uint tdNestedFamily         = 0x00000004;     // Class is nested with family visibility.
        public const uint tdNestedAssembly       = 0x00000005;     // Class is nested with assembly visibility.
        public const uint tdNestedFamANDAssem    = 0x00000006;     // Class is nested with family and assembly visibility.
        public const uint tdNestedFamORAssem     = 0x00000007;     // Class is nested with family or assembly visibility.

        // Use this mask to retrieve class layout information
        public const uint tdLayoutMask           = 0x00000018;
        public const uint tdAutoLayout           = 0x00000000;     // Class fields are auto-laid out
        public const uint tdSequentialLayout     = 0x00000008;     // Class fields are laid out sequentially
        public const uint tdExplicitLayout       = 0x00000010;     // Layout is supplied explicitly
        // end layout mask

        // Use this mask to retrieve class semantics information.
        public const uint tdClassSemanticsMask   = 0x00000020;
        /// <summary>
        /// Class is zero, so every type that lacks the interface bit counts as a class, value types
        /// included.
        /// </summary>
        public const uint tdClass                = 0x00000000;     // Type is a class.
        public const uint tdInterface            = 0x00000020;     // Type is an interface.
        // end semantics mask

        // Special semantics in addition to class semantics.
        public const uint tdAbstract             = 0x00000080;     // Class is abstract
        public const uint tdSealed               = 0x00000100;     // Class concrete and may not be extended
        public const uint tdSpecialName          = 0x00000400;     // Class name is special.  Name describes how.

        // Implementation attributes.
        public const uint tdImport               = 0x00001000;     // Class / interface is imported
        public const uint tdSerializable         = 0x00002000;     // The class is Serializable.

        // Use tdStringFormatMask to retrieve string information for native interop
        public const uint tdStringFormatMask     = 0x00030000;
        public const uint tdAnsiClass            = 0x00000000;     // LPTSTR is interpreted as ANSI.
        public const uint tdUnicodeClass         = 0x00010000;     // LPTSTR is interpreted as UNICODE.
        public const uint tdAutoClass            = 0x00020000;     // LPTSTR is interpreted automatically.

        public const uint tdBeforeFieldInit      = 0x00100000;     // Initialize the class any time before first static field access.

        // Flags reserved for runtime use.
        public const uint tdReservedMask         = 0x00040800;
        /// <summary>
        /// tdRTSpecialName and tdHasSecurity make up tdReservedMask, 0x40800.
        /// </summary>
        public const uint tdRTSpecialName        = 0x00000800;     // Runtime should check name encoding.
        public const uint tdHasSecurity          = 0x00040000;     // Class has security associate with it.

        public static bool IsTdNotPublic(uint value) {
            return (value & tdVisibilityMask) == tdNotPublic;
        }

        public static bool IsTdPublic(uint value) {
            return (value & tdVisibilityMask) == tdPublic;
        }

        public static bool IsTdNestedPublic(uint value) {
            return (value & tdVisibilityMask) == tdNestedPublic;
        }

        public static bool IsTdNestedPrivate(uint value) {
            return (value & tdVisibilityMask) == tdNestedPrivate;
        }

        public static bool IsTdNestedFamily(uint value) {
            return (value & tdVisibilityMask) == tdNestedFamily;
        }

        public static bool IsTdNestedAssembly(uint value) {
            return (value & tdVisibilityMask) == tdNestedAssembly;
        }

        public static bool IsTdNestedFamANDAssem(uint value) {
            return (value & tdVisibilityMask) == tdNestedFamANDAssem;
        }

        public static bool IsTdNestedFamORAssem(uint value) {
            return (value & tdVisibilityMask) == tdNestedFamORAssem;
        }

        /// <summary>
        /// Works because every nested code is at least 2. Example: 0x00100003 masks to 3, so the
        /// type is nested.
        /// </summary>
        public static bool IsTdNested(uint value) {
            return (value & tdVisibilityMask) >= tdNestedPublic;
        }

        public static bool IsTdAutoLayout(uint value) {
            return (value & tdLayoutMask) == tdAutoLayout;
        }

        public static bool IsTdSequentialLayout(uint value) {
            return (value & tdLayoutMask) == tdSequentialLayout;
        }

        public static bool IsTdExplicitLayout(uint value) {
            return ((value & tdLayoutMask) == tdExplicitLayout);
        }

        public static bool IsTdClass(uint value) {
            return (value & tdClassSemanticsMask) == tdClass;
        }

        public static bool IsTdInterface(uint value) {
            return (value & tdClassSemanticsMask) == tdInterface;
        }

        public static bool IsTdAbstract(uint value) {
            return (value & tdAbstract) == tdAbstract;
        }

        public static bool IsTdSealed(uint value) {
            return (value & tdSealed) == tdSealed;
        }

        public static bool IsTdSpecialName(uint value) {
            return (value & tdSpecialName) == tdSpecialName;
        }

        public static bool IsTdImport(uint value) {
            return (value & tdImport) == tdImport;
        }

        public static bool IsTdSerializable(uint value) {
            return (value & tdSerializable) == tdSerializable;
        }

        public static bool IsTdAnsiClass(uint value) {
            return (value & tdStringFormatMask) == tdAnsiClass;
        }

        public static bool IsTdUnicodeClass(uint value) {
            return (value & tdStringFormatMask) == tdUnicodeClass;
        }

        public static bool IsTdAutoClass(uint value) {
            return (value & tdStringFormatMask) == tdAutoClass;
        }

        public static bool IsTdBeforeFieldInit(uint value) {
            return (value & tdBeforeFieldInit) == tdBeforeFieldInit;
        }

        public static bool IsTdRTSpecialName(uint value) {
            return (value & tdRTSpecialName) == tdRTSpecialName;
        }

        public static bool IsTdHasSecurity(uint value) {
            return (value & tdHasSecurity) == tdHasSecurity;
        }

        /// <summary>
        /// A type that is not public maps to Assembly, since it can be seen inside its assembly.
        /// Every masked value 0 to 7 has a case, so the exception branch is never reached.
        /// </summary>
        public static Visibility GetVisibility(uint value) {
            switch (value & tdVisibilityMask) {
                case tdNotPublic: return Visibility.Assembly;
                case tdPublic: return Visibility.Public;
                case tdNestedPublic: return Visibility.Public;
                case tdNestedPrivate: return Visibility.Private;
                case tdNestedFamily: return Visibility.Family;
                case tdNestedAssembly: return Visibility.Assembly;
                case tdNestedFamORAssem: return Visibility.FamilyOrAssembly;
                case tdNestedFamANDAssem: return Visibility.FamilyAndAssembly;
                default:
                    throw new System.ArgumentException("value is invalid", "value");
            }
        }

    }

}
