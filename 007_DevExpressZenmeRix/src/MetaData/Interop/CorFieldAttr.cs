namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Field attribute flags. The low three bits are an access code, not separate flags; the rest
    /// are single bits.
    /// </summary>
    internal static class CorFieldAttr {
    
        // member access mask - Use this mask to retrieve accessibility information.
        public const uint fdFieldAccessMask      = 0x0007;
        /// <summary>
        /// Access values 0 to 6 are compared after masking with fdFieldAccessMask. 7 fits in the
        /// mask but has no meaning here.
        /// </summary>
        public const uint fdPrivateScope         = 0x0000;     // Member not referenceable.
        public const uint fdPrivate              = 0x0001;     // Accessible only by the parent type.
        public const uint fdFamANDAssem          = 0x0002;     // Accessible by sub-types only in this Assembly.
        public const uint fdAssembly             = 0x0003;     // Accessibly by anyone in the Assembly.
        public const uint fdFamily               = 0x0004;     // Accessible only by type and sub-types.
        public const uint fdFamORAssem           = 0x0005;     // Accessibly by sub-types anywhere, plus anyone in assembly.
        public const uint fdPublic               = 0x0006;     // Accessibly by anyone who has visibility to this scope.

        public const uint fdStatic               = 0x0010;   // Defined on type, else per instance.
        public const uint fdInitOnly             = 0x0020;   // Field may only be initialized, not written to after init.
        public const uint fdLiteral              = 0x0040;   // Value is compile time constant.
        public const uint fdNotSerialized        = 0x0080;   // Field does not have to be serialized when type is remoted.

        public const uint fdSpecialName          = 0x0200;   // field is special.  Name describes how.

        // interop attributes
        public const uint fdPinvokeImpl          = 0x2000;     // Implementation is forwarded through PinvokeImpl.

        // Reserved flags for runtime use only.
        public const uint fdReservedMask         = 0x9500;
        /// <summary>
        /// fdRTSpecialName, fdHasFieldMarshal and fdHasDefault together with fdHasFieldRVA make up
        /// fdReservedMask.
        /// </summary>
        public const uint fdRTSpecialName        = 0x0400;     // Runtime(metadata internal APIs) should check name encoding.
        public const uint fdHasFieldMarshal      = 0x1000;     // Field has marshalling information.
        public const uint fdHasDefault           = 0x8000;     // Field has default.
        public const uint fdHasFieldRVA          = 0x0100;     // Field has RVA.

        /// <summary>
        /// Access checks mask first, so a static public field (0x16) still counts as public.
        /// </summary>
        public static bool IsFdPrivateScope(uint value) {
            return (value & fdFieldAccessMask) == fdPrivateScope;
        }

        public static bool IsFdPrivate(uint value) {
            return (value & fdFieldAccessMask) == fdPrivate;
        }

        public static bool IsFdFamANDAssem(uint value) {
            return (value & fdFieldAccessMask) == fdFamANDAssem;
        }

        public static bool IsFdAssembly(uint value) {
            return (value & fdFieldAccessMask) == fdAssembly;
        }

        public static bool IsFdFamily(uint value) {
            return (value & fdFieldAccessMask) == fdFamily;
        }

        public static bool IsFdFamORAssem(uint value) {
            return (value & fdFieldAccessMask) == fdFamORAssem;
        }

        public static bool IsFdPublic(uint value) {
            return (value & fdFieldAccessMask) == fdPublic;
        }

        /// <summary>
        /// Single-bit checks ignore all other bits.
        /// </summary>
        public static bool IsFdStatic(uint value) {
            return (value & fdStatic) == fdStatic;
        }

        public static bool IsFdInitOnly(uint value) {
            return (value & fdInitOnly) == fdInitOnly;
        }

        public static bool IsFdLiteral(uint value) {
            return (value & fdLiteral) == fdLiteral;
        }

        public static bool IsFdNotSerialized(uint value) {
            return (value & fdNotSerialized) == fdNotSerialized;
        }

        public static bool IsFdPinvokeImpl(uint value) {
            return (value & fdPinvokeImpl) == fdPinvokeImpl;
        }

        public static bool IsFdSpecialName(uint value) {
            return (value & fdSpecialName) == fdSpecialName;
        }

        public static bool IsFdHasFieldRVA(uint value) {
            return (value & fdHasFieldRVA) == fdHasFieldRVA;
        }

        public static bool IsFdRTSpecialName(uint value) {
            return (value & fdRTSpecialName) == fdRTSpecialName;
        }

        public static bool IsFdHasFieldMarshal(uint value) {
            return (value & fdHasFieldMarshal) == fdHasFieldMarshal;
        }

        public static bool IsFdHasDefault(uint value) {
            return (value & fdHasDefault) == fdHasDefault;
        }

        /// <summary>
        /// A masked value of 7 is the only input that reaches the exception, since the mask allows
        /// nothing above 7.
        /// </summary>
        public static Visibility GetVisibility(uint value) {
            switch (value & fdFieldAccessMask) {
                case fdPrivateScope: return Visibility.NotReferenceable;
                case fdPrivate: return Visibility.Private;
                case fdFamANDAssem: return Visibility.FamilyAndAssembly;
                case fdAssembly: return Visibility.Assembly;
                case fdFamily: return Visibility.Family;
                case fdFamORAssem: return Visibility.FamilyOrAssembly;
                case fdPublic: return Visibility.Public;
                default:
                    throw new System.ArgumentException("Specified field attributes have invalid visibility.");
            }
        }

    }

}
