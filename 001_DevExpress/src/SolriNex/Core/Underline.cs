/*
 * Underlines a range in semi-transparent green. For each text view it wraps the current Range in
 * an UnderlineDocAdornment and returns the view adornment that creates, or null when that is not a
 * CodeViewAdornment.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class Underline : SimpleViewAdornment
    {
        public Underline()
        {
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(134, 19, 255, 19);
        }

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
            UnderlineDocAdornment adornment = new UnderlineDocAdornment(Range);
            return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }
    }
}
