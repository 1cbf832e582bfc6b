/*
 * Draws reverse arrows over a range with a translucent pale red fill and a darker red outline. For
 * each text view it wraps the current Range in a ReverseArrowsDocAdornment and returns the
 * resulting view adornment, or null if that is not a CodeViewAdornment.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class ReverseArrows : SimpleViewAdornment
    {
        public ReverseArrows()
        {
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(100, 255, 227, 227);
            OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(211, 150, 0, 0);
        }

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
            ReverseArrowsDocAdornment adornment = new ReverseArrowsDocAdornment(Range);
            return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }
    }
}
