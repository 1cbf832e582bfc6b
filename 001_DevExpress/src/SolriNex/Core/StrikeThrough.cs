/*
 * Strikes through a range in semi-transparent red. For each text view it wraps the current Range
 * in a StrikeThroughDocAdornment and returns the view adornment that creates, or null when that is
 * not a CodeViewAdornment.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class StrikeThrough : SimpleViewAdornment
    {
        public StrikeThrough()
        {
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(186, 255, 19, 19);
        }

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
            StrikeThroughDocAdornment adornment = new StrikeThroughDocAdornment(Range);
            return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }
    }
}
