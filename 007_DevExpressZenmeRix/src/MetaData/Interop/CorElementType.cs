namespace DevExpress.ZenmeRix.MetaData.Interop {

    /// <summary>
    /// Element type codes that open each type entry in a signature blob.
    /// </summary>
    internal static class CorElementType {

#region CorElementType
        public const uint ELEMENT_TYPE_END            = 0x00;
        public const uint ELEMENT_TYPE_VOID           = 0x01;
        public const uint ELEMENT_TYPE_BOOLEAN        = 0x02;
        public const uint ELEMENT_TYPE_CHAR           = 0x03;
        public const uint ELEMENT_TYPE_I1             = 0x04;
        public const uint ELEMENT_TYPE_U1             = 0x05;
        public const uint ELEMENT_TYPE_I2             = 0x06;
        public const uint ELEMENT_TYPE_U2             = 0x07;
        public const uint ELEMENT_TYPE_I4             = 0x08;
        public const uint ELEMENT_TYPE_U4             = 0x09;
        public const uint ELEMENT_TYPE_I8             = 0x0a;
        public const uint ELEMENT_TYPE_U8             = 0x0b;
        public const uint ELEMENT_TYPE_R4             = 0x0c;
        public const uint ELEMENT_TYPE_R8             = 0x0d;
        public const uint ELEMENT_TYPE_STRING         = 0x0e;
        public const uint ELEMENT_TYPE_PTR            = 0x0f;
        public const uint ELEMENT_TYPE_BYREF          = 0x10;
        public const uint ELEMENT_TYPE_VALUETYPE      = 0x11;
        public const uint ELEMENT_TYPE_CLASS          = 0x12;
        public const uint ELEMENT_TYPE_VAR            = 0x13;
        public const uint ELEMENT_TYPE_ARRAY          = 0x14;
        public const uint ELEMENT_TYPE_GENERICINST    = 0x15;
        public const uint ELEMENT_TYPE_TYPEDBYREF     = 0x16;

        public const uint ELEMENT_TYPE_I              = 0x18;
        public const uint ELEMENT_TYPE_U              = 0x19;
        public const uint ELEMENT_TYPE_FNPTR          = 0x1B;
        public const uint ELEMENT_TYPE_OBJECT         = 0x1C;
        public const uint ELEMENT_TYPE_SZARRAY        = 0x1D; // Shortcut for single dimension zero lower bound array
                                                              // SZARRAY is only an element type, not a type. Ie. there are no SZARRAY encodings.
        public const uint ELEMENT_TYPE_MVAR           = 0x1e;

        // This is only for binding
        public const uint ELEMENT_TYPE_CMOD_REQD      = 0x1F; // required C modifier : E_T_CMOD_REQD <mdTypeRef/mdTypeDef>
        public const uint ELEMENT_TYPE_CMOD_OPT       = 0x20; // optional C modifier : E_T_CMOD_OPT  <mdTypeRef/mdTypeDef>

        // This is for signatures generated internally (which will not be persisted in any way).
        public const uint ELEMENT_TYPE_INTERNAL       = 0x21; // INTERNAL <typehandle>

        // Note that this is the max of base type excluding modifiers
        public const uint ELEMENT_TYPE_MAX            = 0x22;   // first invalid element type


        /// <summary>
        /// Bit 0x40 marks sentinel, pinned and the HFA entries. None of these is a base type, and
        /// all lie above ELEMENT_TYPE_MAX.
        /// </summary>
        public const uint ELEMENT_TYPE_MODIFIER       = 0x40;
        public const uint ELEMENT_TYPE_SENTINEL       = 0x01 | ELEMENT_TYPE_MODIFIER; // sentinel for varargs
        public const uint ELEMENT_TYPE_PINNED         = 0x05 | ELEMENT_TYPE_MODIFIER;

        // R4 HFA (Hetrogenous Floating-point Aggregate) is only an element type, not a type. Ie. there are no R4 HFA encodings.
        public const uint ELEMENT_TYPE_R4_HFA         = (0x06 | ELEMENT_TYPE_MODIFIER);

        // R8 HFA (Hetrogenous Floating-point Aggregate) is only an element type, not a type. Ie. there are no R8 HFA encodings.
        public const uint ELEMENT_TYPE_R8_HFA         = (0x07 | ELEMENT_TYPE_MODIFIER);

        // Short names the signature readers use.
        public const uint Void = ELEMENT_TYPE_VOID;
        public const uint ByRef = ELEMENT_TYPE_BYREF;
        public const uint TypedByRef = ELEMENT_TYPE_TYPEDBYREF;
        public const uint Pinned = ELEMENT_TYPE_PINNED;
        public const uint Sentinel = ELEMENT_TYPE_SENTINEL;
        public const uint Required = ELEMENT_TYPE_CMOD_REQD;
        public const uint Optional = ELEMENT_TYPE_CMOD_OPT;
#endregion

        /// <summary>
        /// Pointer and by-ref wrap another type but lack the 0x40 bit, so they are listed by value.
        /// Example: 0x0f gives true, 0x41 gives true, 0x12 gives false.
        /// </summary>
        public static bool IsModifierType(uint value) {
            if (value == ELEMENT_TYPE_PTR || value == ELEMENT_TYPE_BYREF) {
                return true;
            }
            return (value & ELEMENT_TYPE_MODIFIER) == ELEMENT_TYPE_MODIFIER;
        }

    }

}
