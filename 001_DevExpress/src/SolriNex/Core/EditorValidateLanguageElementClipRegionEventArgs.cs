/*
 * Holds the data for validating the clip region of one language element during a node iteration.
 * It links the element from the iteration base with the clip region arguments that collect
 * validated areas.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class EditorValidateLanguageElementClipRegionEventArgs : NodeIterationEventArgs
    {
        private EditorValidateClipRegionEventArgs _ValidateClipRegionArgs;

        internal EditorValidateLanguageElementClipRegionEventArgs() { }
        internal EditorValidateLanguageElementClipRegionEventArgs(EditorValidateClipRegionEventArgs validateClipRegionArgs)
        {
            SetValues(validateClipRegionArgs);
        }
        protected internal override void ClearValues()
        {
            base.ClearValues();
            _ValidateClipRegionArgs = null;
        }
        protected internal void SetValues(EditorValidateClipRegionEventArgs validateClipRegionArgs)
        {
            // Only the clip region arguments are stored; the base receives null for its own value.
            base.SetValues(null);
            _ValidateClipRegionArgs = validateClipRegionArgs;
        }
        protected internal override void SetStopIteration(bool value)
        {
            // False is always forwarded, so handlers cannot stop the iteration through this call.
            base.SetStopIteration(false);
        }

        public override string ToString()
        {
            if (LanguageElement == null) return base.ToString();
            SourceRange range = LanguageElement.Range;
            return string.Format("[{0},{1},{2},{3}], {4}", range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, LanguageElement.Name);
        }
        // Properties
        public EditorValidateClipRegionEventArgs ValidateClipRegionArgs { get { return _ValidateClipRegionArgs; } }
    }
}
