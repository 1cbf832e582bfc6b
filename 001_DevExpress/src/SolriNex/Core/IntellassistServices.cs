/*
 * Forwards intellassist commands and state queries to one static engine that InterfaceRegistration
 * sets and clears. While no engine is present, the commands do nothing and both state properties
 * report false. The engine can be set only once: assigning a non-null engine over another non-null
 * engine throws, so the current engine must be cleared to null before it is replaced.
 */
namespace DevExpress.SolriNex.Core
{
    using System;
    using System.Xml.XPath;
    using System.ComponentModel;
    using EnvDTE;
    using DevExpress.SolriNex.VisualStudio;
    using DevExpress.SolriNex.StructuralParser;

    /// <summary>
    /// Provides easy access to SolriNex services.
    /// </summary>
    public sealed class IntellassistServices : Service, IIntellassistEngine
    {
        /// <summary>
        /// Static, so every instance of this service shares the same engine.
        /// </summary>
        private static IIntellassistEngine _Engine;

        internal static IIntellassistEngine Engine
        {
            get { return _Engine; }
            set
            {
                // Null may always be assigned, which is how an engine is unregistered; a second
                // non-null engine is refused.
                if (_Engine != null && value != null)
                    throw new InvalidOperationException("IntellassistServices.Engine is already set.");
                else
                    _Engine = value;
            }
        }
        internal IntellassistServices() { }
        #region Service implementation
        protected internal override string Name { get { return "Intellassist"; } }
        #endregion Service implementation

        /// <summary>
        /// Guards each member below, so calls made without an engine are harmless.
        /// </summary>
        private bool EngineValid
        {
            get { return _Engine != null; }
        }

        #region IIntellassistEngine Members
        public void Cancel()
        {
            if (EngineValid)
                _Engine.Cancel();
        }

        public void Suspend()
        {
            if (EngineValid)
                _Engine.Suspend();
        }

        public void Resume()
        {
            if (EngineValid)
                _Engine.Resume();
        }

        public bool Active
        {
            // Short-circuits, so the engine is not touched when none is registered.
            get { return EngineValid && _Engine.Active; }
        }

        public bool Suspended
        {
            get { return EngineValid && _Engine.Suspended; }
        }
        #endregion IIntellassistEngine Members

        #region Obsolete
        /// <summary>
        /// Kept only as an alias that returns Active.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Intellassist.Active")]
        public bool IsActive
        {
            get { return Active; }
        }
        #endregion
    }
}
