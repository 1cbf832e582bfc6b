/*
 * Document-level adornment for the target picker that binds only to the one text view it was
 * created for and renders each binding with TargetPickerTextViewAdornment.
 */
namespace DevExpress.SolriNex.PlugInCore {
    using DevExpress.SolriNex.Core;
    using DevExpress.ZenmeRix.Adornments;

    public class TargetPickerDocumentAdornment : TextDocumentAdornment {
        private TextView _PickerView;
        // Methods
        public TargetPickerDocumentAdornment(string feature, TextView pickerView, DocPoint start, DocPoint end) : base(feature, start, end) {
            this._PickerView = pickerView;
        }
        protected override IElementFrame CreateBinding(TextView view, DocPoint start, DocPoint end) {
            // Other views get no frame, so the marker appears only in the picker's own view.
            if (view != this._PickerView)
                return null;
            return base.CreateBinding(view, start, end);
        }
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
            return new TargetPickerTextViewAdornment(feature, binding);
        }
        protected override void OnRemovedFromHolder(DocumentAdornmentsHolder holder) {
            // Releases the view reference when the adornment leaves its holder, before the base
            // removal logic runs.
            _PickerView = null;
            base.OnRemovedFromHolder(holder);
        }
    }
}
