/*
 * Arrow end styles: six plain ends, values zero to five, then six matching tail variants, values
 * six to eleven.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ArrowEndStyle
    {
        NoArrow,
        Arrow,
        OpenArrow,
        StealthArrow,
        DiamondArrow,
        OvalArrow,
        NoArrowTail,
        ArrowTail,
        OpenArrowTail,
        StealthArrowTail,
        DiamondArrowTail,
        OvalArrowTail,
    }
}
