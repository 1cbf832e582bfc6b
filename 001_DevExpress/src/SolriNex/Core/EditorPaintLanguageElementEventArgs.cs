/*
 * Holds the data for painting one language element during a node iteration. It pairs the element
 * supplied by the iteration base with the editor paint arguments of the pass.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class EditorPaintLanguageElementEventArgs : NodeIterationEventArgs
    {
        private EditorPaintEventArgs _PaintArgs;

        internal EditorPaintLanguageElementEventArgs() { }
        internal EditorPaintLanguageElementEventArgs(EditorPaintEventArgs paintArgs)
        {
            SetValues(paintArgs);
        }
        protected internal override void ClearValues()
        {
            base.ClearValues();
            _PaintArgs = null;
        }
        protected internal void SetValues(EditorPaintEventArgs paintArgs)
        {
            base.SetValues(null);
            _PaintArgs = paintArgs;
        }
        protected internal override void SetStopIteration(bool value)
        {
            // False is forwarded whatever a handler passes, so paint handlers cannot stop the
            // iteration this way.
            base.SetStopIteration(false);
        }

        public override string ToString()
        {
            if (LanguageElement == null) return base.ToString();
            SourceRange range = LanguageElement.Range;
            return String.Format("[{0},{1},{2},{3}], {4}", range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, LanguageElement.Name);
        }
        // Properties
        public EditorPaintEventArgs PaintArgs { get { return _PaintArgs; } }
    }
}
