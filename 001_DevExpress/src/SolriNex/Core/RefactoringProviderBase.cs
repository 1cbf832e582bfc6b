/*
 * Abstract base for refactoring providers: derived classes supply execution, cancellation, preview
 * and availability logic, while the base holds configuration flags and a cached availability
 * value. Availability is handled two ways. GetAvailability is computed live and read through
 * IsAvailable and the obsolete Availability property. SetLastAvailability and the IsAvailable
 * setter store a value that is read back through LastAvailability. Nested providers skip
 * activation and deactivation, and the obsolete members either forward to their replacements or
 * share a backing field with them.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public abstract class RefactoringProviderBase : ProviderBase
    {
        /// <summary>
        /// Defaults to applying the provider at once when it is the only one available;
        /// GetExclusiveAvailabilityBehavior is virtual, so a subclass can decide this per call
        /// instead.
        /// </summary>
        private ExclusiveAvailabilityBehavior _ExclusiveAvailabilityBehavior = ExclusiveAvailabilityBehavior.ApplyProvider;
        private bool _SupportsAsyncMode;
        private bool _IsNestedProvider;

        /// <summary>
        /// Cached value written only by SetLastAvailability and the IsAvailable setter; nothing in
        /// this class updates it from GetAvailability.
        /// </summary>
        private RefactoringAvailability _LastAvailability;

        // Runtime available abstract methods
        public abstract void     Execute();
        public abstract void     Cancel();
        [Obsolete("Use ShowContentPreview instead.")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public abstract void     ShowRefactoringPreview(Rectangle menuRect);
        [Obsolete("Use ShowContentPreview instead.")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public abstract void     ShowRefactoringPreview(Rectangle menuRect, out Rectangle[] previewRectangles, out HintSurface hintLegend);
        [Obsolete ("Use HideContentPreview instead.")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public abstract void     HideRefactoringPreview(Rectangle menuRect);
        public abstract RefactoringAvailability GetAvailability();

        // Runtime available non-abstract methods
        protected void SetLastAvailability(RefactoringAvailability availability)
        {
            _LastAvailability = availability;
        }

        /// <summary>
        /// Nested providers return without calling ActivateRefactoring, and Deactivate below
        /// follows the same rule, so a nested provider is never passed to either call from here.
        /// </summary>
        public void Activate()
        {
            if (IsNestedProvider)
                return;
            SolriNex.Refactoring.ActivateRefactoring(this);
        }
        public void Deactivate()
        {
            if (IsNestedProvider)
                return;
            SolriNex.Refactoring.DeactivateRefactoring(this);
        }

        /// <summary>
        /// Returns the stored property by default; an override can compute the behavior from
        /// current state instead.
        /// </summary>
        public virtual ExclusiveAvailabilityBehavior GetExclusiveAvailabilityBehavior()
        {
            return this.ExclusiveAvailabilityBehavior;
        }
        
        public RefactoringAvailability LastAvailability { get { return _LastAvailability; } }

        [DefaultValue(ExclusiveAvailabilityBehavior.ApplyProvider)]
        [Description("Determines what will happen when the Refactor Action is invoked without parameters " +
                     " and this is the only provider available. Default behavior is to immediately apply " +
                     "the provider. However for certain providers having unexpected or potentially surprising " +
                     "side-effects, it may make more sense to show the Refactor menu, which provides an " +
                     "opportunity to review  impact (through the preview hint) before committing.")]
        public ExclusiveAvailabilityBehavior ExclusiveAvailabilityBehavior
        {
            get { return _ExclusiveAvailabilityBehavior; }
            set { _ExclusiveAvailabilityBehavior = value; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool IsAvailable
        {
            // Calls GetAvailability on every read and never consults the stored value, so a value
            // written through the setter is not what the getter returns. Any state other than
            // NotAvailable counts as available.
            get { return (GetAvailability() != RefactoringAvailability.NotAvailable); }
            set
            {
                // Reduces the bool to one of two states, for example true stores Available, so
                // LastAvailability loses any finer state after this setter runs.
                if (value)
                   _LastAvailability = RefactoringAvailability.Available;
                else
                   _LastAvailability = RefactoringAvailability.NotAvailable;
            }
        }

        [Description("Set SupportsAsyncMode to true if your CheckAvailability event handler takes a long time to process and can be called in a non-UI thread.")]
        public bool SupportsAsyncMode
        {
            get { return _SupportsAsyncMode; }
            set { _SupportsAsyncMode = value; }
        }
        
        /// <summary>
        /// Shares _IsNestedProvider with IsNestedProvider, so setting either property changes both.
        /// </summary>
        [Browsable(false), Obsolete("Use IsNestedProvider instead."), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool IsNestedRefactoring
        {
            get { return _IsNestedProvider; }
            set { _IsNestedProvider = value; }
        }
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool IsNestedProvider
        {
            get { return _IsNestedProvider; }
            set { _IsNestedProvider = value; }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use RefactoringProviderBase.GetAvailability instead.")]
        public RefactoringAvailability Availability { get { return GetAvailability(); } }

        /// <summary>
        /// Forwards straight to Execute without checking availability first.
        /// </summary>
        [Obsolete("Use Apply instead."), EditorBrowsable(EditorBrowsableState.Never)]
        public void ExecuteRefactoring()
        {
            Execute();
        }
        [Obsolete("Use Cancel instead."), EditorBrowsable(EditorBrowsableState.Never)]
        public void CancelRefactoring()
        {
            Cancel();
        }
    }
}
