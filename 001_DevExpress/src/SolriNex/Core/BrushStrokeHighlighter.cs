/*
 * Editor adornment with a translucent fill color; when a text view asks for it, a
 * BrushStrokeDocAdornment is built over the same Range and its view adornment is returned.
 */
using System;

using DevExpress.ZenmeRix.Platform.SolriNex.Editor.Adornments;
using DevExpress.SolriNex.StructuralParser;

using DevExpress.ZenmeRix.Adornments;

using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.Core {
	public class BrushStrokeHighlighter : SimpleViewAdornment {
		public BrushStrokeHighlighter() {
			FillColor = Color.FromArgb(64, 5, 255, 123);
		}

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView) {
            var doc = new DevExpress.ZenmeRix.Adornments.BrushStrokeDocAdornment(Range);
            // A result that is not a CodeViewAdornment comes back as null from the as cast, not as
            // an exception.
            return doc.CreateTextViewAdornment(textView) as DevExpress.ZenmeRix.Adornments.CodeViewAdornment;
        }
	}
}
