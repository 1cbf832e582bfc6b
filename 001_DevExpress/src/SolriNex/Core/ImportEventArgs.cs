/*
 * Names the project and the import that an import event concerns. Both are set once by the
 * internal constructor and exposed read-only.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class ImportEventArgs : EventArgs
    {
        // Private data members
        private Project _Project;
        private string _Import;

        // Initializing methods
        internal ImportEventArgs(Project project, string import)
        {
            _Project = project;
            _Import = import;
        }
        // Properties
        public Project Project { get { return _Project; } }
        public string Import { get { return _Import; } }
    }
}
