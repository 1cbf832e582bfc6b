namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Method attribute flags. The low three bits are an access code and bit 0x100 picks the vtable
    /// slot; the rest are single bits.
    /// </summary>
    internal static class CorMethodAttr {

        // member access mask - Use this mask to retrieve accessibility information.
        public const uint mdMemberAccessMask    = 0x0007;
        /// <summary>
        /// Access values 0 to 6 apply after masking with mdMemberAccessMask; 7 has no meaning.
        /// </summary>
        public const uint mdPrivateScope        = 0x0000;     // Member not referenceable.
        public const uint mdPrivate             = 0x0001;     // Accessible only by the parent type.
        public const uint mdFamANDAssem         = 0x0002;     // Accessible by sub-types only in this Assembly.
        public const uint mdAssem               = 0x0003;     // Accessibly by anyone in the Assembly.
        public const uint mdFamily              = 0x0004;     // Accessible only by type and sub-types.
        public const uint mdFamORAssem          = 0x0005;     // Accessibly by sub-types anywhere, plus anyone in assembly.
        public const uint mdPublic              = 0x0006;     // Accessibly by anyone who has visibility to this scope.

        // method contract attributes.
        public const uint mdStatic              = 0x0010;   // Defined on type, else per instance.
        public const uint mdFinal               = 0x0020;   // Method may not be overridden.
        public const uint mdVirtual             = 0x0040;   // Method virtual.
        public const uint mdHideBySig           = 0x0080;   // Method hides by name+sig, else just by name.

        // vtable layout mask - Use this mask to retrieve vtable attributes.
        public const uint mdVtableLayoutMask    = 0x0100;
        /// <summary>
        /// ReuseSlot is zero, so it is the absence of NewSlot and not a bit of its own.
        /// </summary>
        public const uint mdReuseSlot           = 0x0000;     // The default.
        public const uint mdNewSlot             = 0x0100;     // Method always gets a new slot in the vtable.
        public const uint mdCheckAccessOnOverride = 0x0200;   // Overridability is the same as the visibility.
        public const uint mdAbstract            = 0x0400;   // Method does not provide an implementation.
        public const uint mdSpecialName         = 0x0800;   // Method is special.  Name describes how.

        // interop attributes
        public const uint mdPinvokeImpl         = 0x2000;     // Implementation is forwarded through PinvokeImpl.
        /// <summary>
        /// Bit 0x0008 lies between the access mask and mdStatic, so it does not clash with either.
        /// </summary>
        public const uint mdUnmanagedExport     = 0x0008;     // Managed method exported via thunk to unmanaged code.

        // Reserved flags for runtime use only.
        public const uint mdReservedMask        = 0xd000;
        /// <summary>
        /// mdRTSpecialName, mdHasSecurity and mdRequireSecObject make up mdReservedMask, 0xd000.
        /// </summary>
        public const uint mdRTSpecialName       = 0x1000;     // Runtime should check name encoding.
        public const uint mdHasSecurity         = 0x4000;     // Method has security associate with it.
        public const uint mdRequireSecObject    = 0x8000;     // Method calls another method containing security code.

        public static bool IsMdPrivateScope(uint value) {
            return (value & mdMemberAccessMask) == mdPrivateScope;
        }

        public static bool IsMdPrivate(uint value) {
            return (value & mdMemberAccessMask) == mdPrivate;
        }

        public static bool IsMdFamANDAssem(uint value) {
            return (value & mdMemberAccessMask) == mdFamANDAssem;
        }

        public static bool IsMdAssem(uint value) {
            return (value & mdMemberAccessMask) == mdAssem;
        }

        public static bool IsMdFamily(uint value) {
            return (value & mdMemberAccessMask) == mdFamily;
        }

        public static bool IsMdFamORAssem(uint value) {
            return (value & mdMemberAccessMask) == mdFamORAssem;
        }

        public static bool IsMdPublic(uint value) {
            return (value & mdMemberAccessMask) == mdPublic;
        }

        public static bool IsMdStatic(uint value) {
            return (value & mdStatic) == mdStatic;
        }

        public static bool IsMdFinal(uint value) {
            return (value & mdFinal) == mdFinal;
        }

        public static bool IsMdVirtual(uint value) {
            return (value & mdVirtual) == mdVirtual;
        }

        public static bool IsMdHideBySig(uint value) {
            return (value & mdHideBySig) == mdHideBySig;
        }

        /// <summary>
        /// True whenever bit 0x100 is clear, so every method without NewSlot reports ReuseSlot.
        /// </summary>
        public static bool IsMdReuseSlot(uint value) {
            return (value & mdVtableLayoutMask) == mdReuseSlot;
        }

        public static bool IsMdNewSlot(uint value) {
            return (value & mdVtableLayoutMask) == mdNewSlot;
        }

        public static bool IsMdCheckAccessOnOverride(uint value) {
            return (value & mdCheckAccessOnOverride) == mdCheckAccessOnOverride;
        }

        public static bool IsMdAbstract(uint value) {
            return (value & mdAbstract) == mdAbstract;
        }

        public static bool IsMdSpecialName(uint value) {
            return (value & mdSpecialName) == mdSpecialName;
        }

        public static bool IsMdPinvokeImpl(uint value) {
            return (value & mdPinvokeImpl) == mdPinvokeImpl;
        }

        public static bool IsMdUnmanagedExport(uint value) {
            return (value & mdUnmanagedExport) == mdUnmanagedExport;
        }

        public static bool IsMdRTSpecialName(uint value) {
            return (value & mdRTSpecialName) == mdRTSpecialName;
        }

        /// <summary>
        /// Needs both the runtime special-name bit and the exact name, compared ordinally. A method
        /// named ".ctor" without the flag gives false.
        /// </summary>
        public static bool IsMdInstanceInitializer(uint value, string name) {
            return ((value & mdRTSpecialName) == mdRTSpecialName && string.CompareOrdinal(name, ".ctor") == 0);
        }

        /// <summary>
        /// Same rule as above for the type initializer name.
        /// </summary>
        public static bool IsMdClassConstructor(uint value, string name) {
            return ((value & mdRTSpecialName) == mdRTSpecialName && string.CompareOrdinal(name, ".cctor") == 0);
        }

        public static bool IsMdHasSecurity(uint value) {
            return (value & mdHasSecurity) == mdHasSecurity;
        }

        public static bool IsMdRequireSecObject(uint value) {
            return (value & mdRequireSecObject) == mdRequireSecObject;
        }

        /// <summary>
        /// Unlike type visibility, access code 0 maps to NotReferenceable here. A masked value of 7
        /// throws.
        /// </summary>
        public static Visibility GetVisibility(uint value) {
            switch (value & mdMemberAccessMask) {
                case mdPrivateScope: return Visibility.NotReferenceable;
                case mdPrivate: return Visibility.Private;
                case mdFamANDAssem: return Visibility.FamilyAndAssembly;
                case mdAssem: return Visibility.Assembly;
                case mdFamily: return Visibility.Family;
                case mdFamORAssem: return Visibility.FamilyOrAssembly;
                case mdPublic: return Visibility.Public;
                default:
                    throw new System.ArgumentException("Specified field attributes have invalid visibility.");
            }
        }

    }

}
