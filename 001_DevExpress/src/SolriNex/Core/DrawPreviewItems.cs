/*
 * Preview drawing flags, one bit each; Everything combines only StrikeThrough and InsertSymbol,
 * giving the value three, not every bit defined here.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    [Flags]
    internal enum DrawPreviewItems
    {
        Everything = StrikeThrough | InsertSymbol,
        StrikeThrough = 0x00000001,
        InsertSymbol = 0x00000002,
        BrushStrokeHighlighter = 0x00000004,
        Underline = 0x00000008,
        Arrow90 = 0x00000010,
        Arrow180 = 0x00000020,
        CurvedCodeArrow = 0x00000040,
        ReverseArrows = 0x00000080,
    }
}
