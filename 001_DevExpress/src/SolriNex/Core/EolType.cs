/*
 * Line ending kinds; Unknown is minus one and CRLF is zero.
 */
namespace DevExpress.SolriNex.Core
{
    public enum EolType
    {
        Unknown = -1,
        CRLF = 0,
        CR = 1,
        LF = 2,
        UniLineSep = 3,
        UniParaSep = 4,
        EOF = 5,
        None = 6,
    }
}
