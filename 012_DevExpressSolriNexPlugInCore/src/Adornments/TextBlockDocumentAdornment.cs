/*
 * Base for block adornments that are addressed by source points rather than document points.
 * CreateTextViewAdornment asks the global BindingManager for a binding of the start and end points
 * in a view, then hands it to the subclass's NewAdornment.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Workspace;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Controls.Rendering;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
    public abstract class TextBlockDocumentAdornment : AdornmentBase, ITextViewDocumentAdornment {
	    protected SourcePoint _StartPoint;
	    protected SourcePoint _EndPoint;
		protected abstract TextViewAdornment NewAdornment(string feature, IElementFrame binding);
		protected Color _Color = Colors.SteelBlue;
		
		/// <summary>
		/// This constructor leaves _StartPoint and _EndPoint unassigned, so a subclass using it has
		/// to set them before an adornment is created.
		/// </summary>
		public TextBlockDocumentAdornment(string feature) : base(feature) {
		}
        public TextBlockDocumentAdornment(string feature, SourcePoint start, SourcePoint end) : base(feature) {
			_StartPoint = start;
			_EndPoint = end;
		}
        public virtual AnimatedAdornment CreateTextViewAdornment(TextView view) {
            BindingManager bindingManager = DevExpress.SolriNex.Core.SolriNex.Adornments.BindingManager;
			// With no BindingManager available, no adornment is built and the caller gets null.
			if (bindingManager == null)
				return null;
			IElementFrame binding = bindingManager.CreateBlockPointsBinding(view, _StartPoint, _EndPoint);
            // The as cast yields null when the subclass returns something that is not an
            // AnimatedAdornment.
            return NewAdornment(Feature, binding) as AnimatedAdornment;
		}
	}
}
