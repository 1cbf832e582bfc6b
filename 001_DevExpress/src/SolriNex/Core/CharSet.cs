/*
 * Byte-backed character set identifiers, listed alphabetically rather than by value; ANSI is zero,
 * Default is one, and OEM sits at the byte maximum, 255.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CharSet : byte
    {
        ANSI    =   0,
        Arabic  = 178,
        Baltic  = 186,
        ChineseBig5 = 136,
        Default =   1,
        EastEurope = 238,
        GB2312  = 134,
        Greek   = 161,
        Hangeul = 129,
        Hebrew  = 177,
        Johab   = 130,
        Mac     =  77,
        OEM     = 255,
        Russian = 204,
        ShiftJIS = 128,
        Symbol  =   2,
        Thai    = 222,
        Turkish = 162,
        Vietnamese = 163
    }
}
