/*
 * Abstract base for a reference held by a project. Subclasses supply every reference detail. The
 * base keeps the owning Project, which the constructor requires to be non-null. It also offers a
 * Remove that only logs an error unless a subclass overrides it.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public abstract class Reference
    {
        private Project _Project;
        public abstract string Name { get; }
        public abstract int BuildNumber { get; }
        public abstract bool CopyLocal { get; set; }
        public abstract string Culture { get; }
        public abstract string Description { get; }
        public abstract string Identity { get; }
        public abstract int MajorVersion { get; }
        public abstract int MinorVersion { get; }
        public abstract string Path { get; }
        public abstract string PublicKeyToken { get; }
        public abstract int RevisionNumber { get; }
        public abstract bool StrongName { get; }
        public abstract ReferenceType Type { get; }
        public abstract string Version { get; }
        public abstract bool SupportsSpecificVersion { get; }
        public abstract bool SpecificVersion { get; set; }

        protected internal Reference(Project project)
            : base()
        {
            if (project == null)
                throw new ArgumentNullException("project");
            _Project = project;
        }
        /// <summary>
        /// Default for project types that cannot remove references. It logs an error with a stack
        /// trace naming the project type and leaves the reference in place.
        /// </summary>
        public virtual void Remove()
        {
            Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot not remove a reference from a project of type, {0}.", _Project.Type);            
        }
        public Project Project
        {
            get
            {
                return _Project;
            }
        }
    }
}
