/*
 * Codes for the action of a declarative security entry. The action sits in the low four bits, and
 * each Is* helper masks those bits and compares for an exact match, so higher bits never affect
 * the result.
 */
namespace DevExpress.ZenmeRix.MetaData.Interop {

    internal static class CorDeclSecurity {

        /// <summary>
        /// dclMaximumValue and dclNonCasInheritance are both 0x0f, the same as the mask. So
        /// IsDclMaximumValue is true exactly when the low four bits are all set, e.g. 0x1f.
        /// </summary>
        public const uint dclActionMask          = 0x0000000f;
        public const uint dclActionNil           = 0x00000000;
        public const uint dclRequest             = 0x00000001;
        public const uint dclDemand              = 0x00000002;
        public const uint dclAssert              = 0x00000003;
        public const uint dclDeny                = 0x00000004;
        public const uint dclPermitOnly          = 0x00000005;
        public const uint dclLinktimeCheck       = 0x00000006;
        public const uint dclInheritanceCheck    = 0x00000007;
        public const uint dclRequestMinimum      = 0x00000008;
        public const uint dclRequestOptional     = 0x00000009;
        public const uint dclRequestRefuse       = 0x0000000a;
        public const uint dclPrejitGrant         = 0x0000000b;
        public const uint dclPrejitDenied        = 0x0000000c;
        public const uint dclNonCasDemand        = 0x0000000d;
        public const uint dclNonCasLinkDemand    = 0x0000000e;
        public const uint dclNonCasInheritance   = 0x0000000f;
        public const uint dclMaximumValue        = 0x0000000f;

        /// <summary>
        /// True for 0 and for any value whose low four bits are zero, e.g. 0x10. Example for the
        /// others: 0x12 &amp; 0x0f = 2, so IsDclDemand(0x12) is true.
        /// </summary>
        public static bool IsDclActionNil(uint value) {
            return (value & dclActionMask) == dclActionNil;
        }

        public static bool IsDclRequest(uint value) {
            return (value & dclActionMask) == dclRequest;
        }

        public static bool IsDclDemand(uint value) {
            return (value & dclActionMask) == dclDemand;
        }

        public static bool IsDclAssert(uint value) {
            return (value & dclActionMask) == dclAssert;
        }

        public static bool IsDclDeny(uint value) {
            return (value & dclActionMask) == dclDeny;
        }

        public static bool IsDclPermitOnly(uint value) {
            return (value & dclActionMask) == dclPermitOnly;
        }

        public static bool IsDclLinktimeCheck(uint value) {
            return (value & dclActionMask) == dclLinktimeCheck;
        }

        public static bool IsDclInheritanceCheck(uint value) {
            return (value & dclActionMask) == dclInheritanceCheck;
        }

        public static bool IsDclMaximumValue(uint value) {
            return (value & dclActionMask) == dclMaximumValue;
        }

    }

}
