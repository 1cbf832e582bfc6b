namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Flags that tie a method to a property or event. Each is a single bit, so several checks can
    /// be true for one value.
    /// </summary>
    internal static class CorMethodSemanticsAttr {

        public const uint msSetter   = 0x0001; // Setter for property
        public const uint msGetter   = 0x0002; // Getter for property
        public const uint msOther    = 0x0004; // Other method for property or event
        public const uint msAddOn    = 0x0008; // AddOn method for event
        public const uint msRemoveOn = 0x0010; // RemoveOn method for event
        public const uint msFire     = 0x0020; // Fire method for event

        public static bool IsMsSetter(uint value) {
            return (value & msSetter) == msSetter;
        }

        public static bool IsMsGetter(uint value) {
            return (value & msGetter) == msGetter;
        }

        public static bool IsMsOther(uint value) {
            return (value & msOther) == msOther;
        }

        public static bool IsMsAddOn(uint value) {
            return (value & msAddOn) == msAddOn;
        }

        public static bool IsMsRemoveOn(uint value) {
            return (value & msRemoveOn) == msRemoveOn;
        }

        public static bool IsMsFire(uint value) {
            return (value & msFire) == msFire;
        }

    }

}
