/*
 * Editor adornment with a translucent fill color that, per text view, builds an
 * Arrow180DocAdornment over its Range and hands back that adornment's view form.
 */
using System;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.SolriNex.Editor.Adornments;

using DevExpress.ZenmeRix.Adornments;

using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.Core {
	public class Arrow180 : SimpleViewAdornment {
		public Arrow180() {
			FillColor = Color.FromArgb(64, 5, 255, 123);
		}

        protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView) {
            var doc = new DevExpress.ZenmeRix.Adornments.Arrow180DocAdornment(Range);
            // If the created adornment is not a CodeViewAdornment, the as cast returns null rather
            // than throwing.
            return doc.CreateTextViewAdornment(textView) as DevExpress.ZenmeRix.Adornments.CodeViewAdornment;
        }
	}
}
