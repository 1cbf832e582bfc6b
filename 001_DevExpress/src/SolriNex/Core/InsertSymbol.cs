/*
 * Marks an insertion point in opaque light blue. For each text view it wraps the current Range in
 * an InsertSymbolDocAdornment and returns the view adornment that creates, or null when that is
 * not a CodeViewAdornment.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class InsertSymbol : SimpleViewAdornment
    {
        public InsertSymbol()
        {
            FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(255, 1, 192, 255);
        }

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
        {
            InsertSymbolDocAdornment adornment = new InsertSymbolDocAdornment(Range);
            return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
        }
    }
}
