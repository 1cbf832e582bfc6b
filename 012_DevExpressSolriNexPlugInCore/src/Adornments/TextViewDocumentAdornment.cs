/*
 * Base for adornments tied to a document range given as DocPoints. CreateTextViewAdornment binds
 * the inherited Start and End in the view through CreateBinding, then passes that binding to the
 * NewAdornment that subclasses override.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Workspace;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Controls.Rendering;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
	public abstract class TextViewDocumentAdornment : TextDocumentAdornment, ITextViewDocumentAdornment {
		/// <summary>
		/// SteelBlue is the color used when a subclass constructor does not assign one.
		/// </summary>
		protected Color _Color = Colors.SteelBlue;
        public TextViewDocumentAdornment(string feature, DocPoint start, DocPoint end) : base(feature, start, end) {
		}
        public AnimatedAdornment CreateTextViewAdornment(TextView view) {
            IElementFrame binding = CreateBinding(view, Start, End);
            // A result that is not an AnimatedAdornment becomes null, as in
            // TextBlockDocumentAdornment.
            return NewAdornment(Feature, binding) as AnimatedAdornment;
		}
	}
}
