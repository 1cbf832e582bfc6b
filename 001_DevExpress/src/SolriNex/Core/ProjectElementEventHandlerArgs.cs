/*
 * Carries one ProjectElement as event data, set in the constructor and exposed read-only.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class ProjectElementEventHandlerArgs : EventArgs
    {
        private ProjectElement _ProjectElement;

        public ProjectElementEventHandlerArgs(ProjectElement projectElement)
            : base()
        {
            _ProjectElement = projectElement;
        }
        public ProjectElement ProjectElement
        {
            get { return _ProjectElement; }
        }
    }
}
