/*
 * Exposes code-difference visualizers as the service named "Difference": CreateVisualizer returns
 * a new CodeDiffVisualizer, and Show creates one, shows the old code against the given range of a
 * text view and returns it.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public sealed class CodeDifferenceServices : Service
	{
		internal CodeDifferenceServices() { }
        protected internal override string Name { get { return "Difference"; } }
        public ICodeDiffVisualizer CreateVisualizer()
        {
            return new CodeDiffVisualizer();
        }
        public ICodeDiffVisualizer Show(TextView view, SourceRange range, string oldCode)
        {
            ICodeDiffVisualizer visualizer = CreateVisualizer();
            if (visualizer == null)
                return visualizer;
            visualizer.Show(view, range, oldCode);
            return visualizer;
        }
	}
}
